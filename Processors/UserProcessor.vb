''' <summary>
''' Reads a user's department ids and builds the user pick list.
''' </summary>
Public Class UserProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetUserDepartments(userId As Integer) As List(Of Integer)
        Return Query(Of Integer)("SELECT DepartmentId FROM UserDepartments WHERE UserId = @userId", New With {userId})
    End Function

    Public Function GetUsersForSelection(criteria As UserCriteria) As List(Of StandardComboBoxItem)
        ' With OnlyTrackingPrintsUsers false, the first test is true for every row; with it true,
        ' only users with TracksPrints = 1 remain. IncludeAllUserEntry asks for a leading "All
        ' Users" item.
        Return ComboBoxItems("SELECT UserId AS Value, UserName AS DisplayText FROM Users WHERE @OnlyTrackingPrintsUsers = 0 OR TracksPrints = 1", criteria, criteria.IncludeAllUserEntry, "All Users")
    End Function
End Class
