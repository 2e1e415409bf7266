''' <summary>
''' Checks how the email service builds the search-results email form from Options rows and how it
''' judges addresses. Each Options row holds a name, a user id or NULL, and a value. The tests
''' expect per-user rows to drive the sender, SSL and authorization settings, while NULL-user rows
''' supply shared values such as the default body. Address checks need no data at all.
''' </summary>
Public Class EmailServiceTests
    ''' <summary>
    ''' xUnit creates a new class instance for each Fact, so each test gets its own TestDatabase
    ''' object and seeds it from scratch.
    ''' </summary>
    Private ReadOnly _db As New TestDatabase()

    <Fact>
    Public Sub FormInfo_ReadsUserAndSystemOptionsSeparately()
        ' User 5 has its own address, SSL 'Yes' and authorization 'N'. The NULL-user rows hold a
        ' second address and the default body, which exists only as a shared value.
        _db.Run("INSERT INTO Options VALUES ('email_address', 5, 'me@county.gov'), ('email_address', NULL, 'desk@county.gov'), ('email_default_body', NULL, 'Attached'), ('email_ssl', 5, 'Yes'), ('email_auth', 5, 'N')")
        Dim service As New Services.EmailService(_db.ConnectionString)
        Dim info As DocuProCommon.Email.InitializationInfo.EmailSearchResultImagesInitializationInfo = service.GetEmailSearchResultsFormInitializationInfo(5)
        Assert.Equal("me@county.gov", info.EmailFromAddress)
        Assert.Equal("Attached", info.DefaultEmailBody)
        Assert.True(info.EmailUsingSSL)
        Assert.False(info.EmailRequiresAuthorization)
        ' No confirmation option row is seeded, so the flag must default to False.
        Assert.False(info.SendEmailConfirmations)
        ' User 6 has no rows of its own, and the expected sender is empty even though a NULL-user
        ' address exists, so the sender address is read per user only.
        Dim other As DocuProCommon.Email.InitializationInfo.EmailSearchResultImagesInitializationInfo = service.GetEmailSearchResultsFormInitializationInfo(6)
        Assert.Equal("", other.EmailFromAddress)
        Assert.Equal("", other.EmailServer)
    End Sub

    <Fact>
    Public Sub Addresses_AreValidOnlyWhenASingleWellFormedAddress()
        Dim service As New Services.EmailService(_db.ConnectionString)
        Assert.True(service.IsEmailAddressValid("clerk@county.gov"))
        ' DoesNotContain with a predicate passes only if none of these is judged valid: the empty
        ' string, a missing domain, two comma-separated addresses, and a display-name form.
        Assert.DoesNotContain({"", "clerk@", "a@b.gov, c@d.gov", "Clerk <c@d.gov>"}, Function(a) service.IsEmailAddressValid(a))
        ' A single malformed entry is enough to make the whole list report True.
        Assert.True(service.AreAnyEmailAddressesInvalid(New List(Of String) From {"a@county.gov", "b@"}))
    End Sub

    <Fact>
    Public Sub FormInfo_PortIsZeroUnlessAPositiveNumber()
        ' User 1 stores a numeric port; user 2 stores text that cannot parse.
        _db.Run("INSERT INTO Options VALUES ('email_port', 1, '587'), ('email_port', 2, 'abc')")
        Dim service As New Services.EmailService(_db.ConnectionString)
        ' The expected ports are 587 for user 1 and 0 for user 2, because an unparsable value
        ' falls back to zero.
        Assert.Equal({587, 0}, {1, 2}.Select(Function(u) CInt(service.GetEmailSearchResultsFormInitializationInfo(u).EmailPort)))
    End Sub
End Class
