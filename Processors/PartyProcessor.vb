Public Class PartyProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetPartiesByDocumentId(criteria As PartyCriteria) As List(Of Party)
        Throw New NotImplementedException()
    End Function
End Class
