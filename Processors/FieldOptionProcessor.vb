Public Class FieldOptionProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetFieldOptions(formID As Integer) As List(Of FieldOption)
        Throw New NotImplementedException()
    End Function

    Public Sub SaveFieldOptions(options As List(Of FieldOption))
        Throw New NotImplementedException()
    End Sub
End Class
