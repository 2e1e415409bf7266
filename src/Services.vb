' Two service classes sit in front of a set of data processors. ReportsService gathers report rows
' and report-form setup values, and SecurityService answers user login and permission checks. Each
' class wraps its processors in Lazy(Of T) factories that the constructors wire up, so a processor
' is only built the first time a method reads its Value. Each factory builds the processor with
' the service's connection string if one was given, or with the processor's parameterless
' constructor if not. Many public methods check their arguments and then make a single processor
' call. GetFeeAndReceptionReportData loads its documents first and passes their ids to the
' optional breakdown, party, legal and related-document queries.
Imports DocuProCommon.Enums
Imports DocuProCommon.Criteria
Imports DocuProCommon.Reports.InitializationInfo
Imports DocuProCommon.Reports.Criteria
Imports DocuProCommon.ReportCriteriaForms
Imports DocuProCommon.ReportCriteriaForms.InitializationInfo
Imports DocuProCommon.Reports.POCO
Imports DocuProCommon.Core
Imports Processors

''' <summary>
''' Report-facing service that owns eleven lazily created processors and combines their results into
''' report data and criteria-form setup objects.
''' </summary>
Public Class ReportsService
    ''' <summary>
    ''' Each processor sits behind a Lazy, so creating the service builds no processor. A factory
    ''' runs once, on the first Value read, and every later call reuses that instance. The default
    ''' Lazy mode makes that first creation thread-safe.
    ''' </summary>
    Private _accountProcessor As Lazy(Of AccountProcessor)
    Private _utilitiesProcessor As Lazy(Of UtilitiesProcesor)
    Private _reportsProcessor As Lazy(Of ReportsProcessor)
    Private _securityProcessor As Lazy(Of SecurityProcessor)
    Private _legalsProcessor As Lazy(Of LegalsProcessor)
    Private _relatedDocumentProcessor As Lazy(Of RelatedDocumentProcessor)
    Private _instrumentProcessor As Lazy(Of InstrumentProcessor)
    Private _userProcessor As Lazy(Of UserProcessor)
    Private _departmentProcessor As Lazy(Of DepartmentProcessor)
    Private _customerProcessor As Lazy(Of CustomerProcessor)
    Private _documentProcessor As Lazy(Of DocumentProcessor)
    ''' <summary>
    ''' ReadOnly, so only the constructors can set it. The parameterless constructor leaves it
    ''' Nothing. The factories treat Nothing, empty and whitespace-only values alike and fall back
    ''' to each processor's parameterless constructor.
    ''' </summary>
    Private ReadOnly _connectionString As String

    ''' <summary>
    ''' With no connection string, every processor this instance creates uses its own parameterless
    ''' constructor.
    ''' </summary>
    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(connectionString As String)
        ' The factories read this field only when a processor is first used, so its value applies
        ' to every processor this instance creates later.
        _connectionString = connectionString

        _InitializeProcessors()
    End Sub

    ''' <summary>
    ''' Only binds each Lazy field to its matching _Load factory; nothing is constructed yet. Both
    ''' constructors call this, so a new processor field also needs a line here, or reading its
    ''' Value throws a NullReferenceException.
    ''' </summary>
    Private Sub _InitializeProcessors()
        _accountProcessor = New Lazy(Of AccountProcessor)(AddressOf _LoadAccountProcessor)
        _utilitiesProcessor = New Lazy(Of UtilitiesProcesor)(AddressOf _LoadUtilitiesProcesor)
        _reportsProcessor = New Lazy(Of ReportsProcessor)(AddressOf _LoadReportsProcesor)
        _securityProcessor = New Lazy(Of SecurityProcessor)(AddressOf _LoadSecurityProcessor)
        _legalsProcessor = New Lazy(Of LegalsProcessor)(AddressOf _LoadLegalsProcessor)
        _relatedDocumentProcessor = New Lazy(Of RelatedDocumentProcessor)(AddressOf _LoadRelatedDocumentProcessor)
        _userProcessor = New Lazy(Of UserProcessor)(AddressOf _LoadUserProcessor)
        _instrumentProcessor = New Lazy(Of InstrumentProcessor)(AddressOf _LoadInstrumentProcessor)
        _departmentProcessor = New Lazy(Of DepartmentProcessor)(AddressOf _LoadDepartmentProcessor)
        _customerProcessor = New Lazy(Of CustomerProcessor)(AddressOf _LoadCustomerProcessor)
        _documentProcessor = New Lazy(Of DocumentProcessor)(AddressOf _LoadDocumentProcessor)
    End Sub

    ''' <summary>
    ''' Builds one PartyCriteria from the report options and the already loaded document ids, then
    ''' reuses it for a grantor query and a grantee query by changing only PartyType. When
    ''' ShowAddresses is set, results go to PrimaryGrantors/PrimaryGrantees whatever ShowAllParties
    ''' says. Grantors/Grantees are filled only when ShowAllParties is set and ShowAddresses is not.
    ''' </summary>
    Private Sub _LoadFeeAndReceptionReportPartyData(criteria As FeeAndReceptionReportCriteria(Of FeeAndReceptionReportIntermediateItem), reportData As FeeAndReceptionReportData, documentIds As List(Of Integer))
        Dim partyCriteria = New PartyCriteria With {
            .Deliminate = criteria.TransposeFirstAndLastName,
            .DeliminateChar = criteria.TranspositionDeliminateCharachter,
            .DocumentIds = documentIds,
            .ExcludePrimary = criteria.ExcludePrimary,
            .OnlyPrimary = criteria.OnlyPrimary
        }

        ' Case trace: ShowAllParties=True and ShowAddresses=False fills Grantors and Grantees.
        ' ShowAllParties=False and ShowAddresses=True fills PrimaryGrantors and PrimaryGrantees.
        ' Both True also fills the Primary pair.
        If criteria.ShowAllParties Then
            If criteria.ShowAddresses Then
                partyCriteria.PartyType = PartyTypes.Grantor
                reportData.PrimaryGrantors = _reportsProcessor.Value.GetFeeAndReceptioniReportParties(partyCriteria)

                ' The same criteria object is changed in place. The calls run one after the other,
                ' so the grantor query has returned before PartyType is switched.
                partyCriteria.PartyType = PartyTypes.Grantee
                reportData.PrimaryGrantees = _reportsProcessor.Value.GetFeeAndReceptioniReportParties(partyCriteria)
            Else
                partyCriteria.PartyType = PartyTypes.Grantor
                reportData.Grantors = _reportsProcessor.Value.GetFeeAndReceptioniReportParties(partyCriteria)

                partyCriteria.PartyType = PartyTypes.Grantee
                reportData.Grantees = _reportsProcessor.Value.GetFeeAndReceptioniReportParties(partyCriteria)
            End If
        Else
            If criteria.ShowAddresses Then
                partyCriteria.PartyType = PartyTypes.Grantor
                reportData.PrimaryGrantors = _reportsProcessor.Value.GetFeeAndReceptioniReportParties(partyCriteria)

                partyCriteria.PartyType = PartyTypes.Grantee
                reportData.PrimaryGrantees = _reportsProcessor.Value.GetFeeAndReceptioniReportParties(partyCriteria)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every _Load factory follows this pattern. For example, New ReportsService("   ") behaves
    ''' exactly like New ReportsService(), because whitespace counts as no connection string.
    ''' </summary>
    Private Function _LoadAccountProcessor() As AccountProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New AccountProcessor
        End If

        Return New AccountProcessor(_connectionString)
    End Function

    Private Function _LoadCustomerProcessor() As CustomerProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New CustomerProcessor
        End If

        Return New CustomerProcessor(_connectionString)
    End Function

    Private Function _LoadDepartmentProcessor() As DepartmentProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New DepartmentProcessor
        End If

        Return New DepartmentProcessor(_connectionString)
    End Function

    Private Function _LoadDocumentProcessor() As DocumentProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New DocumentProcessor
        End If

        Return New DocumentProcessor(_connectionString)
    End Function

    Private Function _LoadInstrumentProcessor() As InstrumentProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New InstrumentProcessor
        End If

        Return New InstrumentProcessor(_connectionString)
    End Function

    Private Function _LoadLegalsProcessor() As LegalsProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New LegalsProcessor
        End If

        Return New LegalsProcessor(_connectionString)
    End Function

    Private Function _LoadRelatedDocumentProcessor() As RelatedDocumentProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New RelatedDocumentProcessor
        End If

        Return New RelatedDocumentProcessor(_connectionString)
    End Function

    Private Function _LoadReportsProcesor() As ReportsProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New ReportsProcessor
        End If

        Return New ReportsProcessor(_connectionString)
    End Function

    Private Function _LoadSecurityProcessor() As SecurityProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New SecurityProcessor
        End If

        Return New SecurityProcessor(_connectionString)
    End Function

    Private Function _LoadUserProcessor() As UserProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New UserProcessor
        End If

        Return New UserProcessor(_connectionString)
    End Function

    Private Function _LoadUtilitiesProcesor() As UtilitiesProcesor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New UtilitiesProcesor
        End If

        Return New UtilitiesProcesor(_connectionString)
    End Function

    ''' <summary>
    ''' The id goes straight to the processor with no range check.
    ''' </summary>
    Public Function GetBusinessRegistrationReportItem(businessRegistrationId As Integer) As BusinessRegistrationReportItem
        Return _reportsProcessor.Value.GetBusinessRegistrationReportItem(businessRegistrationId)
    End Function

    ''' <summary>
    ''' The list is checked with Argument.IsNotNull before the processor sees it. Its contents are
    ''' not inspected here.
    ''' </summary>
    Public Function GetBusinessRegistrationRenewalReportData(businessRegistrationIds As List(Of Integer)) As List(Of BusinessRegistrationReportItem)
        Argument.IsNotNull(businessRegistrationIds, "businessRegistrationIds")

        Return _reportsProcessor.Value.GetBusinessRegistrationRenewalReportData(businessRegistrationIds)
    End Function

    Public Function GetCPLRenewalReportItem(cplId As Integer) As CPLRenewalReportItem
        Return _reportsProcessor.Value.GetCPLRenewalReportItem(cplId)
    End Function

    ''' <summary>
    ''' Same guard-then-delegate shape as the business registration renewal method, keyed by CPL
    ''' ids.
    ''' </summary>
    Public Function GetCPLRenewalReportData(cplIds As List(Of Integer)) As List(Of CPLRenewalReportItem)
        Argument.IsNotNull(cplIds, "cplIds")

        Return _reportsProcessor.Value.GetCPLRenewalReportData(cplIds)
    End Function

    ''' <summary>
    ''' Used for Fee and Reception Report
    ''' </summary>
    Public Function GetFeeAndReceptionReportData(criteria As FeeAndReceptionReportCriteria(Of FeeAndReceptionReportIntermediateItem)) As FeeAndReceptionReportData
        ' The documents query must run first, because every optional section below is keyed on the
        ' ids of the documents it returns.
        Argument.IsNotNull(criteria, "criteria")

        Dim reportData As New FeeAndReceptionReportData
        reportData.Documents = _reportsProcessor.Value.GetFeeAndReceptionReportDocuments(criteria)

        ' If no documents match, this list is empty and the enabled optional queries still run,
        ' just with no ids.
        Dim documentIds = reportData.Documents.Select(Function(document) document.DocumentId).ToList

        ' Each section is independent and driven by its own flag. A section whose flag is off
        ' keeps whatever default FeeAndReceptionReportData gives it.
        If criteria.ShowAccountBreakdown Then
            reportData.RevenueAccountsBreakdown = _accountProcessor.Value.GetRevenueAccountBreakdownsByDocumentId(documentIds)
        End If
        ' Either flag is enough to call the helper, which then decides which of the four party
        ' properties to fill.
        If criteria.ShowAddresses Or criteria.ShowAllParties Then
            _LoadFeeAndReceptionReportPartyData(criteria, reportData, documentIds)
        End If
        If criteria.ShowLegals Then
            ' Legals are filtered to the same document set through DocumentIdFilter.
            Dim legalsCriteria = New LegalsCriteria() With {.DocumentIdFilter = documentIds}
            reportData.Legals = _legalsProcessor.Value.GetLegalsByDocumentId(legalsCriteria)
        End If
        If criteria.ShowRelatedDocuments Then
            ' Both directions of the document relationship are loaded, so the report can show
            ' links to and from each document.
            reportData.RelatedToDocuments = _relatedDocumentProcessor.Value.GetRelatedToDocumentsByDocumentId(documentIds)
            reportData.RelatedFromDocuments = _relatedDocumentProcessor.Value.GetRelatedFromDocumentsByDocumentId(documentIds)
        End If

        Return reportData
    End Function

    ''' <summary>
    ''' Returns only the matching ids, without loading the documents or any optional sections.
    ''' </summary>
    Public Function GetFeeAndReceptionReportDocumentIds(criteria As FeeAndReceptionReportCriteria(Of FeeAndReceptionReportIntermediateItem)) As List(Of Integer)
        Argument.IsNotNull(criteria, "criteria")

        Return _reportsProcessor.Value.GetFeeAndReceptionReportDocumentIds(criteria)
    End Function

    ''' <summary>
    ''' The ids are passed straight through with no argument check here.
    ''' </summary>
    Public Function GetFeeAndReceptionReportInstrumentSummaries(documentIds As List(Of Integer)) As List(Of FeeAndReceptionReportInstrumentSummary)
        Return _reportsProcessor.Value.GetFeeAndReceptionReportInstrumentSummaries(documentIds)
    End Function

    ''' <summary>
    ''' Checks that userId is greater than zero and that the server and database names are not
    ''' blank. The two names are used only for the licence check on the "XF" module. Building the
    ''' result reads the utilities, security, document, customer, department and instrument
    ''' processors, so a first call creates all of them.
    ''' </summary>
    Public Function GetFeeAndReceptionReportFormInitializationInfo(userId As Integer, serverName As String, databaseName As String)
        Argument.IsNumericAndGreaterThanZero(userId, "userId")
        Argument.IsNotNullOrWhiteSpace(serverName, "serverName")
        Argument.IsNotNullOrWhiteSpace(databaseName, "databaseName")

        ' Each GetOption or GetBooleanOption call is a separate lookup by option key. The
        ' "show_volcert" key is also read by GetTractIndexReportInitializationInfo, so both forms
        ' get the same setting.
        Return New FeeAndReceptionReportFormInitializationInfo With {
            .AssessorTabLabel = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "assessor_tab_label"}),
            .AuthorizedToViewRestrictedDocuments = _securityProcessor.Value.IsUserAuthorized(userId, "view_res"),
            .BookLabel = _documentProcessor.Value.GetBookLabel(),
            .BookTypes = _documentProcessor.Value.GetBookTypeComboBoxItems(New BookTypeCriteria()),
            .Classes = _utilitiesProcessor.Value.GetClassComboBoxItems(),
            .CountyName = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "county_name"}),
            .Customers = _customerProcessor.Value.GetCustomerDropDownItems(),
            .Departments = _departmentProcessor.Value.GetDepartmentsForSelection(New DepartmentCriteria() With {.UserId = userId}),
            .Disclaimer = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "fnr_disclaimer"}),
            .InstrumentTypes = _instrumentProcessor.Value.GetInstrumentGroupComboBoxItems(New InstrumentGroupCriteria()),
            .IsLicensedForExtendedFieldsModule = _utilitiesProcessor.Value.IsLicensedFor("XF", serverName, databaseName),
            .PageLabel = _documentProcessor.Value.GetPageLabel(),
            .ShowVolumeCert = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "show_volcert"}),
            .UseMetesAndBounds = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "use_metes"}),
            .UseLongTimeFormat = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "use_long_time_format"}),
            .LegalsSubreportInitializationInfo = New FeeAndReceptionLegalsSubreportInitializationInfo With {
                .CustomLabel1 = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "legal_custom1_label"}),
                .CustomLabel2 = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "legal_custom2_label"}),
                .CustomLabel3 = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "legal_custom3_label"}),
                .LegalSubdivisionOnly = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "lgl_subdiv_only"}),
                .ShowCustomLabel1 = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "show_custom1"}),
                .ShowCustomLabel2 = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "show_custom2"}),
                .ShowCustomLabel3 = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "show_custom3"}),
                .UseTownshipSectionRange = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "use_str"})
            }
        }
    End Function

    ''' <summary>
    ''' Guard-then-delegate: the criteria object must not be null, and any filtering it holds is
    ''' applied by the processor.
    ''' </summary>
    Public Function GetReceiptAdjustmentReportItems(criteria As AdjustmentReportCriteria) As List(Of AdjustmentReportItem)
        Argument.IsNotNull(criteria, "criteria")

        Return _reportsProcessor.Value.GetReceiptAdjustmentReportItems(criteria)
    End Function

    ''' <summary>
    ''' The nullable affectsCash is forwarded as given, so whatever Nothing means is up to the
    ''' processor.
    ''' </summary>
    Public Function GetReceiptAdjustmentSummaryItems(adjustmentTransactionIds As List(Of String), affectsCash As Boolean?) As List(Of AdjustmentSummaryItem)
        Argument.IsNotNull(adjustmentTransactionIds, "adjustmentTransactionIds")

        Return _reportsProcessor.Value.GetReceiptAdjustmentSummaryItems(adjustmentTransactionIds, affectsCash)
    End Function

    ''' <summary>
    ''' No validation. Any ReportTypes value is forwarded unchanged.
    ''' </summary>
    Public Function GetReportDefinitionComboBoxItemsByReportType(reportType As ReportTypes) As List(Of DocuProCommon.POCO.Lookups.StandardComboBoxItem)
        Return _reportsProcessor.Value.GetReportDefinitionComboBoxItemsByReportType(reportType)
    End Function

    Public Function GetReportName(reportDefinitionId As Integer) As String
        Return _reportsProcessor.Value.GetReportName(reportDefinitionId)
    End Function

    ''' <summary>
    ''' Looks up the type stored for a definition id. The id is not range-checked here.
    ''' </summary>
    Public Function GetReportTypeForReportDefinition(reportDefinitionId As Integer) As ReportTypes
        Return _reportsProcessor.Value.GetReportTypeForReportDefinition(reportDefinitionId)
    End Function

    ''' <summary>
    ''' The attribute keeps this pass-through method out of code coverage measurement.
    ''' </summary>
    <DocuProCommon.Core.Attributes.ExcludeFromCodeCoverage(ExcludeFromCodeCoverageReasons.PoorProcessorCoverage)>
    Public Function GetRevenueSummaryReportData(criteria As RevenueSummaryReportCriteria(Of RevenueSummaryReportItem)) As List(Of RevenueSummaryReportItem)
        ' The criteria is forwarded without a null check, unlike the other criteria-taking
        ' methods.
        Return _reportsProcessor.Value.GetRevenueSummaryReportData(criteria)
    End Function

    ''' <summary>
    ''' Takes no arguments. The VolCert label comes from the document processor, and whether to show
    ''' it comes from the global option.
    ''' </summary>
    Public Function GetTractIndexReportInitializationInfo() As TractIndexReportInitializationInfo
        Return New TractIndexReportInitializationInfo With {
            .ShowVolCert = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria With {.OptionKey = "show_volcert"}),
            .VolCertLabelText = _documentProcessor.Value.GetVolCertLabel()
        }
    End Function

    ''' <summary>
    ''' userId must be greater than zero. It is used only to scope the saved form-state option.
    ''' </summary>
    Public Function GetUserPrintsCriteriaFormInitializationInfo(userId As Integer) As UserPrintsReportCriteriaFormInitializationInfo
        Argument.IsNumericAndGreaterThanZero(userId, "userId")

        ' The user list is limited to users tracked for prints and includes an "all users" entry.
        ' FormState is read per user because OptionCriteria carries UserId, unlike the global
        ' option keys elsewhere in this class.
        Return New UserPrintsReportCriteriaFormInitializationInfo With {
            .UserFilters = _userProcessor.Value.GetUsersForSelection(New UserCriteria With {.OnlyTrackingPrintsUsers = True, .IncludeAllUserEntry = True}),
            .FormState = _utilitiesProcessor.Value.GetOption(New OptionCriteria With {.UserId = userId, .OptionKey = "rep_state_usrprnt"})
        }
    End Function

    ''' <summary>
    ''' The list is forwarded without a null check. What removal means for the stored records is
    ''' left to the processor.
    ''' </summary>
    Public Sub RemoveSubdefinitionRecordsForReport(subDefinitionIdsToRemove As List(Of Integer))
        _reportsProcessor.Value.RemoveSubdefinitionRecordsForReport(subDefinitionIdsToRemove)
    End Sub

    ''' <summary>
    ''' The criteria is passed to the processor unchecked.
    ''' </summary>
    Public Function GetBirthDeathRecords(criteria As BirthDeathRecordsReportCriteria) As List(Of BirthDeathRecordsData)
        Return _reportsProcessor.Value.GetBirthDeathRecords(criteria)
    End Function
End Class
''' <summary>
''' Thin authentication and authorization front for a single SecurityProcessor, created lazily with
''' the same connection-string rule as ReportsService.
''' </summary>
Public Class SecurityService
    Private _securityProcessor As Lazy(Of SecurityProcessor)
    ''' <summary>
    ''' Stays Nothing under the parameterless constructor, which makes the factory use
    ''' SecurityProcessor's parameterless constructor.
    ''' </summary>
    Private ReadOnly _connectionString As String

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(connectionString As String)
        _connectionString = connectionString

        _InitializeProcessors()
    End Sub

    ''' <summary>
    ''' Authorization here is keyed by username. ReportsService instead calls the processor's userId
    ''' overload. Both arguments must be non-blank before the processor is reached.
    ''' </summary>
    Public Function IsUserAuthorized(username As String, securityKey As String) As Boolean
        Argument.IsNotNullOrWhiteSpace(username, "username")
        Argument.IsNotNullOrWhiteSpace(securityKey, "securityKey")

        Return _securityProcessor.Value.IsUserAuthorized(username, securityKey)
    End Function

    ''' <summary>
    ''' The password is passed to the processor exactly as received. It only has to be non-blank
    ''' here.
    ''' </summary>
    Public Function IsValidUser(username As String, password As String) As Boolean
        Argument.IsNotNullOrWhiteSpace(username, "username")
        Argument.IsNotNullOrWhiteSpace(password, "password")

        Return _securityProcessor.Value.IsValidUser(username, password)
    End Function

    ''' <summary>
    ''' Must run in both constructors. Without it the Lazy field stays Nothing and the first
    ''' security call fails.
    ''' </summary>
    Private Sub _InitializeProcessors()
        _securityProcessor = New Lazy(Of SecurityProcessor)(AddressOf _LoadSecurityProcessor)
    End Sub

    ''' <summary>
    ''' A blank or whitespace connection string means the processor is built with its parameterless
    ''' constructor. Otherwise the string is passed in.
    ''' </summary>
    Private Function _LoadSecurityProcessor() As SecurityProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New SecurityProcessor
        End If

        Return New SecurityProcessor(_connectionString)
    End Function
End Class
