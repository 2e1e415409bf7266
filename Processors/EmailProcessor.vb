Public Class EmailProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function AreAnyEmailAddressesInvalid(emailAddresses As List(Of String)) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function IsEmailAddressValid(emailAddress As String) As Boolean
        Throw New NotImplementedException()
    End Function
End Class
