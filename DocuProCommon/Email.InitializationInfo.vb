Namespace Email.InitializationInfo
    ''' <summary>
    ''' A flat bag of mail and form settings. Every Boolean here defaults to False, EmailPort
    ''' defaults to 0, and each String defaults to Nothing until assigned, so callers must fill in
    ''' every value they rely on.
    ''' </summary>
    Public Class EmailSearchResultImagesInitializationInfo
        Public Property DefaultEmailBody As String
        Public Property DefaultEmailSubject As String
        Public Property EmailDisclaimer As String
        Public Property EmailFromAddress As String
        Public Property EmailFromName As String
        Public Property EmailPassword As String
        Public Property EmailPort As Integer
        Public Property EmailRequiresAuthorization As Boolean
        Public Property EmailServer As String
        Public Property EmailsIncludeDisclaimer As Boolean
        Public Property EmailUsingSSL As Boolean
        Public Property EmailUsername As String
        Public Property FormState As String
        Public Property SendEmailConfirmations As Boolean
    End Class
End Namespace
