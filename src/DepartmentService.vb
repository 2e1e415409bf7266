' Supports department maintenance by forwarding calls to a DepartmentProcessor. An
' InstrumentProcessor is used only to fill the instrument choices on the edit form. Both sit
' behind Lazy factories that use the connection-string constructor when a string was supplied, and
' the parameterless one when it is null, empty or whitespace. Apart from assembling the edit form
' and guarding the argument of GetDepartmentName, each method returns the processor's result
' unchanged.
Imports DocuProCommon.Core
Imports DocuProCommon.Criteria
Imports DocuProCommon.POCO
Imports DocuProCommon.POCO.InitializationInfo
Imports DocuProCommon.POCO.Lookups
Imports Processors

Public Class DepartmentService

#Region "Fields"

     Private _departmentProcessor As System.Lazy(Of DepartmentProcessor)
     Private _instrumentProcessor As System.Lazy(Of InstrumentProcessor)

     Private ReadOnly _connectionString As String = String.Empty

#End Region

#Region "Constructor"

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(ByVal connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

    Private Sub _InitializeProcessors()
        _departmentProcessor = New System.Lazy(Of DepartmentProcessor)(AddressOf _LoadDepartmentProcessor)
        ' Creating the Lazy wrappers builds neither processor, so a service used only for
        ' department lists never constructs the instrument processor.
        _instrumentProcessor = New System.Lazy(Of InstrumentProcessor)(AddressOf _LoadInstrumentProcessor)
    End Sub

    Private Function _LoadDepartmentProcessor() As DepartmentProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New DepartmentProcessor
        Else
            Return New DepartmentProcessor(_connectionString)
        End If
    End Function

    Private Function _LoadInstrumentProcessor() As InstrumentProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New InstrumentProcessor
        Else
            Return New InstrumentProcessor(_connectionString)
        End If
    End Function


#End Region

    Public Function DeleteDepartmentAlongWithOptions(ByVal departmentId As Integer) As List(Of ValidationItem)
        Return _departmentProcessor.Value.DeleteDepartmentAlongWithOptions(departmentId)
    End Function

    Public Function GetEditDepartmentInitializationInfo(ByVal departmentId As Integer) As EditDepartmentInitializationInfo
        Dim response As New EditDepartmentInitializationInfo

        ' Combines the department from one processor with the instrument choices the other returns
        ' for a default InstrumentCriteria. departmentId is not checked here.
        response.Department = _DepartmentProcessor.Value.GetDepartment(departmentId)
        response.Instruments = _InstrumentProcessor.Value.GetInstrumentsForSelection(New InstrumentCriteria)

        Return response
    End Function

    Public Function GetDepartmentsList() As List(Of DepartmentListItem)
        Return _DepartmentProcessor.Value.GetDepartmentsList
    End Function

    Public Function GetDepartmentName(ByVal departmentId As Integer) As String
        ' The argument check runs before the lazy department processor is first touched. No other
        ' method in this class checks its ids before forwarding them.
        Argument.IsNumericAndGreaterThanZero(departmentId, "departmentId")
        Return _DepartmentProcessor.Value.GetDepartmentName(departmentId)
    End Function


    Public Function GetDepartmentsThatResetIncrementalAnnually() As List(Of String)
        Return _DepartmentProcessor.Value.GetDepartmentsThatResetIncrementalAnnually()
    End Function

    Public Function GetFeeStructureForDepartmentAndInstrument(ByVal departmentId As Integer, ByVal instrumentId As Integer) As FeeStructure
        Return _DepartmentProcessor.Value.GetFeeStructureForDepartmentAndInstrument(departmentId, instrumentId)
    End Function


    Public Sub ResetNextAvailableDocumentNumberForApplicableDepartments()
        _DepartmentProcessor.Value.ResetNextAvailableDocumentNumberForApplicableDepartments()
    End Sub

    Public Function GetDepartmentsForSelection(ByVal criteria As DepartmentCriteria) As List(Of StandardComboBoxItem)
        Return _DepartmentProcessor.Value.GetDepartmentsForSelection(criteria)
    End Function

    Public Function SaveDepartment(ByVal department As Department, ByVal doValidation As Boolean) As List(Of ValidationItem)
        Return _DepartmentProcessor.Value.SaveDepartment(department, doValidation)
    End Function

End Class
