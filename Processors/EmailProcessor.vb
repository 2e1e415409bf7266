''' <summary>
''' Checks e-mail addresses by parsing each with MailAddress.TryCreate, and treats a list as bad
''' when any one of its entries fails that single-address test.
''' </summary>
Public Class EmailProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function AreAnyEmailAddressesInvalid(emailAddresses As List(Of String)) As Boolean
        ' Any stops at the first invalid entry. An empty list gives False, and a Nothing list
        ' throws ArgumentNullException.
        Return emailAddresses.Any(Function(a) Not IsEmailAddressValid(a))
    End Function

    ''' <summary>A single bare address, such as clerk@county.gov; no display name, no list.</summary>
    Public Function IsEmailAddressValid(emailAddress As String) As Boolean
        Dim parsed As System.Net.Mail.MailAddress = Nothing
        ' Comparing the parsed Address with the trimmed input rejects text that the parser accepts
        ' but reshapes. Blank input stops before TryCreate runs.
        Return Not String.IsNullOrWhiteSpace(emailAddress) AndAlso System.Net.Mail.MailAddress.TryCreate(emailAddress.Trim(), parsed) AndAlso parsed.Address = emailAddress.Trim()
    End Function
End Class
