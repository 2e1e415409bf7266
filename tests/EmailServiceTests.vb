Public Class EmailServiceTests
    Private ReadOnly _db As New TestDatabase()

    <Fact>
    Public Sub FormInfo_ReadsUserAndSystemOptionsSeparately()
        _db.Run("INSERT INTO Options VALUES ('email_address', 5, 'me@county.gov'), ('email_address', NULL, 'desk@county.gov'), ('email_default_body', NULL, 'Attached'), ('email_ssl', 5, 'Yes'), ('email_auth', 5, 'N')")
        Dim service As New Services.EmailService(_db.ConnectionString)
        Dim info As DocuProCommon.Email.InitializationInfo.EmailSearchResultImagesInitializationInfo = service.GetEmailSearchResultsFormInitializationInfo(5)
        Assert.Equal("me@county.gov", info.EmailFromAddress)
        Assert.Equal("Attached", info.DefaultEmailBody)
        Assert.True(info.EmailUsingSSL)
        Assert.False(info.EmailRequiresAuthorization)
        Assert.False(info.SendEmailConfirmations)
        Dim other As DocuProCommon.Email.InitializationInfo.EmailSearchResultImagesInitializationInfo = service.GetEmailSearchResultsFormInitializationInfo(6)
        Assert.Equal("", other.EmailFromAddress)
        Assert.Equal("", other.EmailServer)
    End Sub
End Class
