''' <summary>
''' Checks the security service's password check and its security-key check, both against users and
''' keys seeded by the constructor. It also checks that blank user names, passwords or keys raise
''' ArgumentException even when the connection points at a database that cannot be opened. Each test
''' gets its own database because xUnit builds a new instance per test.
''' </summary>
Public Class SecurityServiceTests
    Private ReadOnly _db As New TestDatabase()

    Public Sub New()
        ' User 2 has the right password but is inactive.
        _db.Run("INSERT INTO Users (UserId, UserName, Password, IsActive) VALUES (1, 'clerk', 'secret', 1), (2, 'gone', 'secret', 0); INSERT INTO UserSecurityKeys VALUES (1, 'view_res')")
    End Sub

    <Fact>
    Public Sub IsValidUser_AcceptsOnlyAnActiveUserWithThatPassword()
        Dim service As New Services.SecurityService(_db.ConnectionString)
        ' The upper-case name still matches 'clerk', so the user name lookup ignores case.
        Assert.True(service.IsValidUser("CLERK", "secret"))
        Assert.False(service.IsValidUser("clerk", "wrong"))
        Assert.False(service.IsValidUser("gone", "secret"))
    End Sub

    <Fact>
    Public Sub IsUserAuthorized_IsTrueOnlyForAHeldKey()
        Dim service As New Services.SecurityService(_db.ConnectionString)
        Assert.True(service.IsUserAuthorized("clerk", "view_res"))
        Assert.False(service.IsUserAuthorized("clerk", "adj_void_own"))
    End Sub

    <Fact>
    Public Sub BlankArguments_AreRefusedBeforeAnyDatabaseIsOpened()
        ' The database path cannot be opened, so a test only reaches ArgumentException if the
        ' argument checks run before any database access.
        Dim service As New Services.SecurityService("Data Source=/nonexistent/dir/x.db;Mode=ReadOnly")
        Assert.Throws(Of ArgumentException)(Sub() service.IsValidUser(" ", "secret"))
        Assert.Throws(Of ArgumentException)(Sub() service.IsValidUser("clerk", Nothing))
        Assert.Throws(Of ArgumentException)(Sub() service.IsUserAuthorized("clerk", ""))
    End Sub
End Class
