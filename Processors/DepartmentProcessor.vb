Public Class DepartmentProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function DeleteDepartmentAlongWithOptions(departmentId As Integer) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetDepartment(departmentId As Integer) As Department
        Throw New NotImplementedException()
    End Function

    Public Function GetDepartmentsList() As List(Of DepartmentListItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetDepartmentName(departmentId As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetDepartmentsThatResetIncrementalAnnually() As List(Of String)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeStructureForDepartmentAndInstrument(departmentId As Integer, instrumentId As Integer) As FeeStructure
        Throw New NotImplementedException()
    End Function

    Public Sub ResetNextAvailableDocumentNumberForApplicableDepartments()
        Throw New NotImplementedException()
    End Sub

    Public Function GetDepartmentsForSelection(criteria As DepartmentCriteria) As List(Of StandardComboBoxItem)
        Dim sql = "SELECT DepartmentId AS Value, Name AS DisplayText FROM Departments WHERE IsActive = 1 AND (@UserId IS NULL OR DepartmentId IN (SELECT DepartmentId FROM UserDepartments WHERE UserId = @UserId))"
        If criteria.DepartmentIDFilters IsNot Nothing Then sql &= " AND DepartmentId IN @DepartmentIDFilters"
        Return ComboBoxItems(sql, criteria, criteria.IncludeAdditionalItemFirst)
    End Function

    Public Function SaveDepartment(department As Department, doValidation As Boolean) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function
End Class
