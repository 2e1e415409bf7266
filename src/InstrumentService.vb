' Serves instrument setup data, such as selection lists, fee items, report definitions and forms,
' and writes instrument settings by delegating to an InstrumentProcessor and, for one method, a
' ReportsProcessor. The constructors wrap both processors in Lazy objects, so each is built only
' when first needed and is then reused by every call on this service.
' GetInstrumentOptionsInitializationInfo is the only place the two processors are combined: report
' definition choices come from the reports processor, and the current selection for each report
' type comes from the instrument processor.
Imports DocuProCommon.Criteria
Imports DocuProCommon.Entities
Imports DocuProCommon.Enums
Imports DocuProCommon.OptionsForms.InitializationInfo
Imports DocuProCommon.POCO
Public Class InstrumentService

    ''' <summary>
    ''' Used by every public method; the processor is created on the first Value access.
    ''' </summary>
    Private _instrumentProcessor As Lazy(Of Processors.InstrumentProcessor)
    ''' <summary>
    ''' Read only inside GetInstrumentOptionsInitializationInfo, so a service that never calls that
    ''' method never builds a ReportsProcessor.
    ''' </summary>
    Private _reportsProcessor As Lazy(Of Processors.ReportsProcessor)

    ''' <summary>
    ''' Stays empty when the parameterless constructor is used, which makes both loaders call the
    ''' processors' parameterless constructors.
    ''' </summary>
    Private ReadOnly _connectionString As String = String.Empty

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(ByVal connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

#Region "Progressive loading of processors"
    ''' <summary>
    ''' The factories read _connectionString when Value is first accessed, not here, so each
    ''' processor is built from whatever string the constructor stored.
    ''' </summary>
    Private Sub _InitializeProcessors()

        _instrumentProcessor = New Lazy(Of Processors.InstrumentProcessor)(Function() _LoadInstrumentProcessor())
        _reportsProcessor = New Lazy(Of Processors.ReportsProcessor)(Function() _LoadReportsProcessor())
    End Sub

    Private Function _LoadInstrumentProcessor() As Processors.InstrumentProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then

            Return New Processors.InstrumentProcessor
        Else
            Return New Processors.InstrumentProcessor(_connectionString)
        End If

    End Function

    ''' <summary>
    ''' Follows the same rule as the instrument loader: null, empty or whitespace input, such as an
    ''' empty string, chooses the parameterless ReportsProcessor constructor.
    ''' </summary>
    Private Function _LoadReportsProcessor() As Processors.ReportsProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then

            Return New Processors.ReportsProcessor
        Else
            Return New Processors.ReportsProcessor(_connectionString)
        End If

    End Function
#End Region

#Region "Public methods"
    Public Function GetInstrumentsForSelection(criteria As InstrumentCriteria) As List(Of DocuProCommon.POCO.Lookups.StandardComboBoxItem)
        Return _instrumentProcessor.Value.GetInstrumentsForSelection(criteria)

    End Function

    Public Function GetBookTypeAssociatedInstrumentsList() As List(Of AssociatedInstrument)
        Return _instrumentProcessor.Value.GetBookTypeAssociatedInstrumentsList()

    End Function

    Public Function GetCustomFieldGroupAssociatedInstrumentsList() As List(Of AssociatedInstrument)
        Return _instrumentProcessor.Value.GetCustomFieldGroupAssociatedInstrumentsList()

    End Function

    ''' <summary>
    ''' Takes the instrument id before the department id. UpdateDepartmentInstrumentFeeStructureId
    ''' below takes the department first, so check the argument order when calling either method.
    ''' </summary>
    Public Function GetFeeItemsForDepartmentAndInstrument(instrumentId As Integer, departmentId As Integer) As List(Of FeeItemEntity)
        Return _instrumentProcessor.Value.GetFeeItemsForDepartmentAndInstrument(instrumentId, departmentId)
    End Function

    Public Function GetFeeStructureDepartmentInstruments(feeStructureId As Integer, departmentId As Integer) As List(Of DepartmentInstrument)
        Return _instrumentProcessor.Value.GetFeeStructureDepartmentInstruments(feeStructureId, departmentId)
    End Function

    Public Function GetInstrumentGroupComboBoxItems(criteria As InstrumentGroupCriteria) As List(Of DocuProCommon.POCO.Lookups.StandardComboBoxItem)
        Return _instrumentProcessor.Value.GetInstrumentGroupComboBoxItems(criteria)

    End Function

    Public Function GetInstrumentIDsAssciatedToBookType(bookTypeID As Integer) As List(Of Integer)
        Return _instrumentProcessor.Value.GetInstrumentIDsAssciatedToBookType(bookTypeID)
    End Function

    Public Function GetReportDefinitionsForInstrumentType(instrumentTypeId As Integer) As List(Of ReportDefinition)
        Return _instrumentProcessor.Value.GetReportDefinitionsForInstrumentType(instrumentTypeId)
    End Function

    Public Function GetReportDefinitionIdForInstrumentTypeAndReportType(instrumentId As Integer, reportType As ReportTypes) As Integer
        Return _instrumentProcessor.Value.GetReportDefinitionIdForInstrumentTypeAndReportType(instrumentId, reportType)
    End Function

    Public Function GetInstrumentFormsForInstrumentType(instrumentTypeId As Integer) As List(Of InstrumentForm)

        Return _instrumentProcessor.Value.GetInstrumentFormsForInstrumentType(instrumentTypeId)
    End Function

    ''' <summary>
    ''' Accepts a list of instrument type ids plus a report type, and forwards the same list object
    ''' rather than a copy.
    ''' </summary>
    Public Function GetInstrumentFormsForInstrumentAndReportType(instrumentTypes As List(Of Integer), reportType As ReportTypes) As List(Of InstrumentForm)

        Return _instrumentProcessor.Value.GetInstrumentFormsForInstrumentAndReportType(instrumentTypes, reportType)
    End Function

    ''' <summary>
    ''' Builds the options-form state for three report types: CPL renewal, business registration
    ''' renewal and business registration form. For each type it pairs the report definition options
    ''' returned by the reports processor with the definition id currently chosen for the
    ''' instrument. Calling this touches both Lazy values, so the first call may construct two
    ''' processors, and the same instrumentId is used for all three lookups.
    ''' </summary>
    Public Function GetInstrumentOptionsInitializationInfo(instrumentId As Integer) As InstrumentOptionsInitializationInfo
        Dim initializationInfo As New InstrumentOptionsInitializationInfo

        ' CPL Renewal Format
        initializationInfo.CPLRenewalFormatOptions = _reportsProcessor.Value.GetReportDefinitionComboBoxItemsByReportType(ReportTypes.CPLRenewal)
        initializationInfo.SelectedCPLRenewalFormat = _instrumentProcessor.Value.GetReportDefinitionIdForInstrumentTypeAndReportType(instrumentId, ReportTypes.CPLRenewal)

        ' business registration renewal format
        initializationInfo.BusinessRegistrationRenewalFormatOptions = _reportsProcessor.Value.GetReportDefinitionComboBoxItemsByReportType(ReportTypes.BusinessRegistrationRenewal)
        initializationInfo.SelectedBusinessRegistrationRenewalFormat = _instrumentProcessor.Value.GetReportDefinitionIdForInstrumentTypeAndReportType(instrumentId, ReportTypes.BusinessRegistrationRenewal)

        ' business registration form format
        initializationInfo.BusinessRegistrationFormFormatOptions = _reportsProcessor.Value.GetReportDefinitionComboBoxItemsByReportType(ReportTypes.BusinessRegistrationForm)
        initializationInfo.SelectedBusinessRegistrationFormFormat = _instrumentProcessor.Value.GetReportDefinitionIdForInstrumentTypeAndReportType(instrumentId, ReportTypes.BusinessRegistrationForm)

        Return initializationInfo
    End Function

    Public Function IsInstrumentDocumentType(instrumentId As Integer) As Boolean
        Return _instrumentProcessor.Value.IsInstrumentDocumentType(instrumentId)
    End Function

    Public Sub UpdateDepartmentInstrumentFeeStructureId(departmentId As Integer, instrumentId As Integer, feeStructureId As Integer)
        _instrumentProcessor.Value.UpdateDepartmentInstrumentFeeStructureId(departmentId, instrumentId, feeStructureId)
    End Sub

    ''' <summary>
    ''' reportDefinitionId is nullable and is forwarded as is, so Nothing reaches the processor
    ''' unchanged.
    ''' </summary>
    Public Sub UpdateInstrumentTypeReportDefinition(instrumentTypeId As Integer, reportType As ReportTypes, reportDefinitionId As Integer?)
        _instrumentProcessor.Value.UpdateInstrumentTypeReportDefinition(instrumentTypeId, reportType, reportDefinitionId)
    End Sub
    ''' <summary>
    ''' The arguments are in instrument, department order, matching
    ''' GetFeeItemsForDepartmentAndInstrument.
    ''' </summary>
    Public Function DoesInstrumentHaveFeeItemsForDepartment(instrumentId As Integer, departmentId As Integer) As Boolean
        Return _instrumentProcessor.Value.DoesInstrumentHaveFeeItemsForDepartment(instrumentId, departmentId)
    End Function

    ''' <summary>
    ''' Query to validate instrument is setup to auto book
    ''' </summary>
    ''' <param name="instrumentId"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DoesInstrumentUseAutoBook(instrumentId As Integer) As Boolean
        Return _instrumentProcessor.Value.DoesInstrumentUseAutoBook(instrumentId)
    End Function

#End Region

End Class
