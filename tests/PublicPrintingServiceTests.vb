''' <summary>
''' Saves the public printing department and instrument, checks when they count as set, and checks
''' whether a user may use that department, based on the user's department assignments.
''' </summary>
Public Class PublicPrintingServiceTests
    Private ReadOnly _db As New TestDatabase()
    Private ReadOnly _service As New Services.PublicPrintingService(_db.ConnectionString)

    Public Sub New()
        ' Only user 5 is assigned, and only to department 2.
        _db.Run("INSERT INTO Departments (DepartmentId, Name) VALUES (1, 'Recording'), (2, 'Vitals'); INSERT INTO UserDepartments VALUES (5, 2)")
    End Sub

    <Fact>
    Public Sub Options_SetOnlyWhenBothPositive()
        Assert.False(_service.ArePublicPrintingOptionsSet())
        ' An instrument of 0 does not count as set, even with a valid department.
        _service.SavePublicPrintingOptions(2, 0)
        Assert.False(_service.ArePublicPrintingOptionsSet())
        _service.SavePublicPrintingOptions(2, 4)
        Assert.True(_service.ArePublicPrintingOptionsSet())
        Dim info = _service.GetPublicPrintingOptionsInitializationInfo(5)
        ' A blank entry comes first, then only user 5's departments, so Recording is absent.
        Assert.Equal({"", "Vitals"}, info.Departments.Select(Function(d) d.DisplayText))
        Assert.Equal(4, info.PublicPrintingInstrument)
    End Sub

    <Fact>
    Public Sub Access_OnlyToASetAssignedDepartment()
        ' With no options saved, the refusal reason mentions that they are not set.
        Assert.Contains("not set", _service.DoesUserHaveAccessToPublicPrintingDepartment(5).Reason)
        _service.SavePublicPrintingOptions(2, 4)
        Assert.True(_service.DoesUserHaveAccessToPublicPrintingDepartment(5).CanAccess)
        ' User 6 has no department assignment, so access is refused even though the options are
        ' set.
        Assert.False(_service.DoesUserHaveAccessToPublicPrintingDepartment(6).CanAccess)
    End Sub
End Class
