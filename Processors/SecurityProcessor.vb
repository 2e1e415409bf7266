''' <summary>
''' Answers login and permission checks against the Users and UserSecurityKeys tables. Each check
''' counts matching rows and returns True when there is at least one.
''' </summary>
Public Class SecurityProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function IsValidUser(userName As String, password As String) As Boolean
        ' The name is matched regardless of case through COLLATE NOCASE, while the password must
        ' match exactly and the user must be active.
        Return QueryFirst(Of Integer)("SELECT COUNT(*) FROM Users WHERE UserName = @userName COLLATE NOCASE AND Password = @password AND IsActive = 1", New With {userName, password}) > 0
    End Function

    Public Function IsUserAuthorized(userName As String, securityKey As String) As Boolean
        ' This overload reaches the keys through the user's name, matched without case. Unlike
        ' IsValidUser, neither overload looks at IsActive.
        Return QueryFirst(Of Integer)("SELECT COUNT(*) FROM UserSecurityKeys k JOIN Users u ON u.UserId = k.UserId WHERE u.UserName = @userName COLLATE NOCASE AND k.SecurityKey = @securityKey", New With {userName, securityKey}) > 0
    End Function

    Public Function IsUserAuthorized(userId As Integer, securityKey As String) As Boolean
        Return QueryFirst(Of Integer)("SELECT COUNT(*) FROM UserSecurityKeys WHERE UserId = @userId AND SecurityKey = @securityKey", New With {userId, securityKey}) > 0
    End Function
End Class
