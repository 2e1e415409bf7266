''' <summary>
''' Tests saving departments, deleting them with their instrument links and options, the selection
''' list, and the yearly reset of document numbering.
''' </summary>
Public Class DepartmentServiceTests
    Private ReadOnly _db As New TestDatabase()
    Private ReadOnly _service As New Services.DepartmentService(_db.ConnectionString)

    <Fact>
    Public Sub SaveAndDelete_DeleteRefusedWhileDocumentsUseIt()
        ' The two option keys differ only in the id segment, so the delete below must remove
        ' department_2_x and keep department_21_x. Department 1 has a document.
        _db.Run("INSERT INTO Departments (DepartmentId, Name) VALUES (1, 'A'); INSERT INTO Documents (DepartmentId) VALUES (1); INSERT INTO DepartmentInstruments (DepartmentId, InstrumentId) VALUES (2, 5); INSERT INTO Options VALUES ('department_2_x', NULL, ''), ('department_21_x', NULL, '')")
        Dim department As New Department With {.Name = "B"}
        ' Saved as new, the department takes the next id, 2, and the following save with False
        ' updates the same row.
        Assert.Empty(_service.SaveDepartment(department, True))
        department.Name = "C"
        _service.SaveDepartment(department, False)
        Assert.Equal("C", _service.GetEditDepartmentInitializationInfo(2).Department.Name)
        Assert.Equal({"A", "C"}, _service.GetDepartmentsList().Select(Function(d) d.Name))
        Assert.Equal("C", _service.GetDepartmentName(2))
        ' Department 1 is refused because a document uses it. Department 2 is removed along with
        ' its instrument link and its own option only.
        Assert.Single(_service.DeleteDepartmentAlongWithOptions(1))
        Assert.Empty(_service.DeleteDepartmentAlongWithOptions(2))
        Assert.Equal("A 0 department_21_x", _db.Scalar(Of String)("SELECT (SELECT group_concat(Name) FROM Departments) || ' ' || (SELECT COUNT(*) FROM DepartmentInstruments) || ' ' || (SELECT group_concat(OptionKey) FROM Options)"))
    End Sub

    <Fact>
    Public Sub Selection_FiltersAndLeadingEntry()
        _db.Run("INSERT INTO Departments (DepartmentId, Name, IsActive) VALUES (1, 'Plats', 1), (2, 'Deeds', 1), (3, 'Old', 0); INSERT INTO UserDepartments VALUES (7, 1)")
        Dim values = Function(c As DepartmentCriteria) _service.GetDepartmentsForSelection(c).Select(Function(i) i.Value)
        ' Only active departments are listed, in name order: Deeds (2) before Plats (1).
        Assert.Equal({2, 1}, values(New DepartmentCriteria))
        ' User 7 is limited to department 1, which follows a leading entry valued 0.
        Assert.Equal({0, 1}, values(New DepartmentCriteria With {.UserId = 7, .IncludeAdditionalItemFirst = True}))
        ' Department 3 is in the filter but inactive, so only department 2 remains.
        Assert.Equal({2}, values(New DepartmentCriteria With {.DepartmentIDFilters = New List(Of Integer) From {2, 3}}))
    End Sub

    <Fact>
    Public Sub YearlyReset_OnlyFlaggedAndNotYetResetThisYear()
        Dim y = Date.Today.Year
        _db.Run("INSERT INTO Departments (Name, ResetIncrementalAnnually, NextAvailableDocumentNumber, LastIncrementalResetYear) VALUES ('A', 1, 50, @y - 1), ('B', 1, 50, @y), ('C', 0, 50, NULL)", New With {y})
        ' Both flagged departments are listed whatever their last reset year, and C is not
        ' flagged.
        Assert.Equal({"A", "B"}, _service.GetDepartmentsThatResetIncrementalAnnually())
        _service.SaveDepartment(New Department With {.Name = "D", .ResetIncrementalAnnually = True, .NextAvailableDocumentNumber = 500}, False)
        _service.ResetNextAvailableDocumentNumberForApplicableDepartments()
        ' A is flagged and was last reset the year before, so it restarts at 1 and records the
        ' current year. B was already reset this year, C is not flagged, and D ends with 500 and
        ' the current year.
        Assert.Equal($"1 {y},50 {y},50 ,500 {y}", _db.Scalar(Of String)("SELECT group_concat(NextAvailableDocumentNumber || ' ' || ifnull(LastIncrementalResetYear, '')) FROM Departments"))
    End Sub
End Class
