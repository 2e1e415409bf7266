''' <summary>
''' Decides whether a user may reach the public printing department by checking the configured
''' department option and then the user's department list. Failure responses carry only a Reason,
''' and success sets CanAccess.
''' </summary>
Public Class PublicPrintingProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function DoesUserHaveAccessToPublicPrintingDepartment(userID As Long) As CanAccessPublicPrintingDepartmentResponse
        ' Val takes the leading number of the option text, so an empty or non-numeric value gives
        ' 0 and counts as not set.
        Dim departmentId = Val(New UtilitiesProcesor(ConnectionString).GetOption(New OptionCriteria With {.OptionKey = "public_printing_department"}))
        If departmentId <= 0 Then Return New CanAccessPublicPrintingDepartmentResponse With {.Reason = "The public printing department is not set."}
        If Not New UserProcessor(ConnectionString).GetUserDepartments(CInt(userID)).Contains(CInt(departmentId)) Then Return New CanAccessPublicPrintingDepartmentResponse With {.Reason = "The user is not assigned to the public printing department."}
        Return New CanAccessPublicPrintingDepartmentResponse With {.CanAccess = True}
    End Function
End Class
