''' <summary>A department's own option rows are the Options rows whose key begins with "department_{id}_".</summary>
Public Class DepartmentProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>
    ''' Refused while any document is recorded in the department; in that case nothing is deleted
    ''' and one item is returned.
    ''' </summary>
    Public Function DeleteDepartmentAlongWithOptions(departmentId As Integer) As List(Of ValidationItem)
        If QueryFirst(Of Integer)("SELECT COUNT(*) FROM Documents WHERE DepartmentId = @departmentId", New With {departmentId}) > 0 Then
            Return New List(Of ValidationItem) From {New ValidationItem("DepartmentId", "Documents are recorded in this department; it cannot be deleted.")}
        End If
        ' For department 7 the prefix is "department_7_"; the trailing underscore keeps department
        ' 70's keys ("department_70_...") from matching.
        Dim optionPrefix = "department_" & departmentId & "_"
        ' substr compares the exact prefix, whereas LIKE would treat each underscore as a
        ' wildcard; the options and link rows go before the department row.
        Execute("DELETE FROM Options WHERE substr(OptionKey, 1, length(@optionPrefix)) = @optionPrefix; DELETE FROM DepartmentInstruments WHERE DepartmentId = @departmentId; DELETE FROM UserDepartments WHERE DepartmentId = @departmentId; DELETE FROM Departments WHERE DepartmentId = @departmentId", New With {departmentId, optionPrefix})
        Return New List(Of ValidationItem)
    End Function

    Public Function GetDepartment(departmentId As Integer) As Department
        Return QueryFirst(Of Department)("SELECT * FROM Departments WHERE DepartmentId = @departmentId", New With {departmentId})
    End Function

    Public Function GetDepartmentsList() As List(Of DepartmentListItem)
        Return Query(Of DepartmentListItem)("SELECT DepartmentId, Name, IsActive FROM Departments ORDER BY Name")
    End Function

    Public Function GetDepartmentName(departmentId As Integer) As String
        Return QueryFirst(Of String)("SELECT Name FROM Departments WHERE DepartmentId = @departmentId", New With {departmentId})
    End Function

    Public Function GetDepartmentsThatResetIncrementalAnnually() As List(Of String)
        ' Only names are returned, in name order.
        Return Query(Of String)("SELECT Name FROM Departments WHERE ResetIncrementalAnnually = 1 ORDER BY Name")
    End Function

    Public Function GetFeeStructureForDepartmentAndInstrument(departmentId As Integer, instrumentId As Integer) As FeeStructure
        ' The fee structure is found through the department-instrument link row, so a pairing
        ' without a link row matches no row.
        Return QueryFirst(Of FeeStructure)("SELECT f.* FROM FeeStructures f JOIN DepartmentInstruments di ON di.FeeStructureId = f.FeeStructureId WHERE di.DepartmentId = @departmentId AND di.InstrumentId = @instrumentId", New With {departmentId, instrumentId})
    End Function

    ''' <summary>A department never reset (no year recorded) counts as reset in an earlier year; a new one is saved as reset in its year.</summary>
    Public Sub ResetNextAvailableDocumentNumberForApplicableDepartments()
        ' Date.Today.Year is the local year; a department last reset in an earlier year gets
        ' NextAvailableDocumentNumber set back to IncrementalStartNumber, and a second run in the
        ' same year changes nothing, since the year was just written.
        Execute("UPDATE Departments SET NextAvailableDocumentNumber = IncrementalStartNumber, LastIncrementalResetYear = @year WHERE ResetIncrementalAnnually = 1 AND (LastIncrementalResetYear IS NULL OR LastIncrementalResetYear < @year)", New With {.year = Date.Today.Year})
    End Sub

    Public Function GetDepartmentsForSelection(criteria As DepartmentCriteria) As List(Of StandardComboBoxItem)
        ' A Nothing UserId lists every active department; otherwise only the departments linked to
        ' that user in UserDepartments are listed.
        Dim sql = "SELECT DepartmentId AS Value, Name AS DisplayText FROM Departments WHERE IsActive = 1 AND (@UserId IS NULL OR DepartmentId IN (SELECT DepartmentId FROM UserDepartments WHERE UserId = @UserId))"
        ' A Nothing filter list adds no condition, while a list limits the result to those ids as
        ' well.
        If criteria.DepartmentIDFilters IsNot Nothing Then sql &= " AND DepartmentId IN @DepartmentIDFilters"
        Return ComboBoxItems(sql, criteria, criteria.IncludeAdditionalItemFirst)
    End Function

    Public Function SaveDepartment(department As Department, doValidation As Boolean) As List(Of ValidationItem)
        ' Only the name is handed to the required-and-unique check.
        Dim problems = If(doValidation, ValidateRequiredAndUnique("Departments", "DepartmentId", department.DepartmentId, "Name", department.Name), New List(Of ValidationItem))
        ' strftime with 'localtime' gives the same local year the annual reset compares against,
        ' and the update leaves LastIncrementalResetYear untouched, so editing a department never
        ' moves its reset.
        If problems.Count = 0 Then department.DepartmentId = InsertOrUpdate(department.DepartmentId, "INSERT INTO Departments (Name, IsActive, ResetIncrementalAnnually, IncrementalStartNumber, NextAvailableDocumentNumber, LastIncrementalResetYear) VALUES (@Name, @IsActive, @ResetIncrementalAnnually, @IncrementalStartNumber, @NextAvailableDocumentNumber, CAST(strftime('%Y', 'now', 'localtime') AS INTEGER))", "UPDATE Departments SET Name = @Name, IsActive = @IsActive, ResetIncrementalAnnually = @ResetIncrementalAnnually, IncrementalStartNumber = @IncrementalStartNumber, NextAvailableDocumentNumber = @NextAvailableDocumentNumber WHERE DepartmentId = @DepartmentId", department)
        Return problems
    End Function
End Class
