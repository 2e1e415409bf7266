' Exposes document, book type, image and related-document operations by forwarding each call to
' one of several processor objects, each created lazily on first use. Both constructors store an
' optional connection string and then build the lazy wrappers. Every loader uses the processor's
' connection-string constructor when that string is non-blank, and its parameterless constructor
' otherwise. Most public methods are single-call pass-throughs, and some check their arguments
' first. The return-documents form setup is the exception: it combines options, user departments,
' and department and instrument lookups into one initialization object, then resets any saved
' department choice the user can no longer pick.
Imports DocuProCommon
Imports DocuProCommon.Core
Imports DocuProCommon.Criteria
Imports DocuProCommon.Enums
Imports DocuProCommon.POCO.Lookups
''' <summary>
''' Provides services for working with document information.
''' </summary>
Public Class DocumentService

#Region " Base "

#Region " Fields "

    ''' <summary>
    ''' Stays empty under the parameterless constructor, which makes every loader below fall back to
    ''' the processors' parameterless constructors.
    ''' </summary>
    Private ReadOnly _connectionString As String = String.Empty

    ''' <summary>
    ''' These are not ReadOnly because they are assigned in _InitializeProcessors rather than
    ''' directly in a constructor, and VB allows that only in a constructor. Each wrapper builds its
    ''' processor on the first Value access and then reuses that one instance for the life of this
    ''' service.
    ''' </summary>
    Private _documentProcessor As Lazy(Of Processors.DocumentProcessor)
    Private _departmentProcessor As Lazy(Of Processors.DepartmentProcessor)
    Private _utilitiesProcessor As Lazy(Of Processors.UtilitiesProcesor)
    Private _userProcessor As Lazy(Of Processors.UserProcessor)
    Private _instrumentProcessor As Lazy(Of Processors.InstrumentProcessor)
    Private _relatedDocumentProcessor As Lazy(Of Processors.RelatedDocumentProcessor)

#End Region

    ''' <summary>
    ''' Creates an instance of the service.
    ''' </summary>
    Public Sub New()

        ' Without this call every Lazy field would stay Nothing, and the first public method would
        ' throw NullReferenceException.
        _InitializeProcessors()

    End Sub

    ''' <summary>
    ''' Creates an instance of the service.
    ''' </summary>
    Public Sub New(connectionString As String)

        ' The loaders read this only when a Value is first requested, not here, so it must not
        ' change afterwards, which ReadOnly guarantees.
        _connectionString = connectionString
        _InitializeProcessors()

    End Sub

    ''' <summary>
    ''' A Lazy(Of T) built from a factory delegate defaults to thread-safe execution-and-publication
    ''' mode, so concurrent first calls still run each loader only once.
    ''' </summary>
    Private Sub _InitializeProcessors()

        _documentProcessor = New Lazy(Of Processors.DocumentProcessor)(AddressOf _LoadDocumentProcessor)
        _utilitiesProcessor = New Lazy(Of Processors.UtilitiesProcesor)(AddressOf _LoadUtilitiesProcessor)
        _departmentProcessor = New Lazy(Of Processors.DepartmentProcessor)(AddressOf _LoadDepartmentProcessor)
        _userProcessor = New Lazy(Of Processors.UserProcessor)(AddressOf _LoadUserProcessor)
        _instrumentProcessor = New Lazy(Of Processors.InstrumentProcessor)(AddressOf _LoadInstrumentProcessor)
        _relatedDocumentProcessor = New Lazy(Of Processors.RelatedDocumentProcessor)(AddressOf _LoadRelatedDocumentProcessor)

    End Sub

#Region " POCO-Level Processor Instantiation "

    ''' <summary>
    ''' The same rule holds in all six loaders: a null, empty or whitespace-only connection string,
    ''' for example New("  "), selects the parameterless constructor and behaves exactly like New().
    ''' </summary>
    Private Function _LoadDepartmentProcessor() As Processors.DepartmentProcessor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.DepartmentProcessor
        Else
            Return New Processors.DepartmentProcessor(_connectionString)
        End If

    End Function

    Private Function _LoadDocumentProcessor() As Processors.DocumentProcessor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.DocumentProcessor
        Else
            Return New Processors.DocumentProcessor(_connectionString)
        End If

    End Function

    Private Function _LoadInstrumentProcessor() As Processors.InstrumentProcessor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.InstrumentProcessor
        Else
            Return New Processors.InstrumentProcessor(_connectionString)
        End If

    End Function

    Private Function _LoadUserProcessor() As Processors.UserProcessor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.UserProcessor
        Else
            Return New Processors.UserProcessor(_connectionString)
        End If

    End Function

    Private Function _LoadUtilitiesProcessor() As Processors.UtilitiesProcesor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.UtilitiesProcesor
        Else
            Return New Processors.UtilitiesProcesor(_connectionString)
        End If

    End Function

    Private Function _LoadRelatedDocumentProcessor() As Processors.RelatedDocumentProcessor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.RelatedDocumentProcessor
        Else
            Return New Processors.RelatedDocumentProcessor(_connectionString)
        End If

    End Function
#End Region

#End Region

    Public Sub ClearReleasedByOnDocuments(documentsToClearReleasedByField As List(Of String))

        _documentProcessor.Value.ClearReleasedByOnDocuments(documentsToClearReleasedByField)

    End Sub

    Public Sub DeleteBookType(bookTypeID As Integer)

        _documentProcessor.Value.DeleteBookType(bookTypeID)

    End Sub

    ''' <summary>
    ''' This overload checks by numeric id; the overload below asks the same question using the four
    ''' text identifiers instead.
    ''' </summary>
    Public Function DoesDocumentExist(documentId As Integer) As Boolean

        Return _documentProcessor.Value.DoesDocumentExist(documentId)

    End Function

    Public Function DoesDocumentExist(docNumber As String, book As String, page As String, volCert As String) As Boolean

        Return _documentProcessor.Value.DoesDocumentExist(docNumber, book, page, volCert)

    End Function

    ''' <summary>
    ''' This and the next method form an only/any pair, and both pass the id list through with no
    ''' argument check here.
    ''' </summary>
    Public Function DoDocumentsContainOnlyPrivateImages(documentIds As List(Of Integer)) As Boolean

        Return _documentProcessor.Value.DoDocumentsContainOnlyPrivateImages(documentIds)

    End Function

    Public Function DoDocumentsContainAnyPrivateImages(documentIds As List(Of Integer)) As Boolean

        Return _documentProcessor.Value.DoDocumentsContainAnyPrivateImages(documentIds)

    End Function

    Public Function GetAssessorNumbersByDocumentId(criteria As AssessorNumberCriteria) As List(Of POCO.AssessorNumber)

        Return _documentProcessor.Value.GetAssessorNumbersByDocumentId(criteria)

    End Function

    Public Function GetBookLabel() As String

        Return _documentProcessor.Value.GetBookLabel()

    End Function

    Public Function GetBookType(bookTypeID As Integer) As POCO.BookType

        Return _documentProcessor.Value.GetBookType(bookTypeID)

    End Function

    Public Function GetBookTypeAutoRollInfo(currentBookNumber As String, currentPageNumber As String, nextAvailablePage As Integer, autoRoll As Boolean, allowOverage As Boolean, maxPages As Integer, pages As Integer, incrementType As IncrementTypes) As POCO.AutoRollInfo

        Return _documentProcessor.Value.GetBookTypeAutoRollInfo(currentBookNumber, currentPageNumber, nextAvailablePage, autoRoll, allowOverage, maxPages, pages, incrementType)

    End Function

    Public Function GetBookTypesList() As List(Of POCO.BookTypeListItem)

        Return _documentProcessor.Value.GetBookTypesList()

    End Function

    Public Function GetBookTypeComboBoxItems(criteria As BookTypeCriteria) As List(Of POCO.Lookups.StandardComboBoxItem)

        Return _documentProcessor.Value.GetBookTypeComboBoxItems(criteria)

    End Function

    Public Function GetDocumentClasses(documentId As Integer) As List(Of POCO.DocumentClass)

        Return _documentProcessor.Value.GetDocumentClasses(documentId)

    End Function

    Public Function GetDocumentEntity(documentId As Integer) As Entities.DocumentEntity

        Return _documentProcessor.Value.GetDocumentEntity(documentId)

    End Function

    Public Function GetDocumentIDForEPackageAndSequence(packageNumber As String, documentSequence As Integer) As Long

        Return _documentProcessor.Value.GetDocumentIDForEPackageAndSequence(packageNumber, documentSequence)

    End Function

    Public Function GetEarliestDocumentRecordedDate() As Date

        Return _documentProcessor.Value.GetEarliestDocumentRecordedDate()

    End Function

    Public Function GetDocumentsForDocumentGrids(criteria As DocumentSearchCriteria(Of POCO.DocumentsGridDocumentQueryableItem)) As List(Of POCO.DocumentsGridDocument)

        ' This overwrites whatever UseLongTimeFormat the caller set with the stored option. A
        ' Nothing criteria throws NullReferenceException on this line, before the document
        ' processor is touched.
        criteria.UseLongTimeFormat = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria With {.OptionKey = "use_long_time_format"})

        Return _documentProcessor.Value.GetDocumentsForDocumentGrids(criteria)

    End Function
    <Attributes.ExcludeFromCodeCoverage(ExcludeFromCodeCoverageReasons.BuisnessLogicallyAndDesignWise)>
    Public Function GetDocumentsRecordedCount(criteria As DocumentsRecordedCriteria) As Integer

        Return _documentProcessor.Value.GetDocumentsRecordedCount(criteria)

    End Function

    Public Function GetDocumentIdsWithNumbers(criteria As DocumentSearchCriteria(Of POCO.MinimalDocumentSearchResult)) As List(Of POCO.DocumentIDWithNumber)

        ' A Nothing criteria is rejected before .Value is read, so a failed call never creates the
        ' document processor.
        Argument.IsNotNull(criteria, "critera")

        Return _documentProcessor.Value.GetDocumentIdsWithNumbers(criteria)

    End Function

    Public Function GetDocumentImagesForDocuments(criteria As GetDocumentImagesCriteria) As List(Of POCO.DocumentImage)

        Argument.IsNotNull(criteria, "criteria")

        Return _documentProcessor.Value.GetDocumentImagesForDocuments(criteria)

    End Function

    Public Function GetDocumentNumberForDocumentID(documentID As Integer) As String

        Return _documentProcessor.Value.GetDocumentNumberForDocumentID(documentID)

    End Function

    Public Function GetPageLabel() As String

        Return _documentProcessor.Value.GetPageLabel()

    End Function

    Public Function GetPreviousDocumentIdByDocumentNumber(criteria As PreviousDocumentCriteria) As String

        ' The null check must come first because the next line dereferences
        ' criteria.CurrentDocumentNumber. A blank current number is rejected as well.
        Argument.IsNotNull(criteria, "Criteria")
        Argument.IsNotNullOrWhiteSpace(criteria.CurrentDocumentNumber, "Current Document Number")

        Return _documentProcessor.Value.GetPreviousDocumentIdByDocumentNumber(criteria)

    End Function

    ''' <summary>
    ''' Builds everything the return-documents form needs in one object: override days, assessor
    ''' service settings, per-user control state and the user's departments. Instrument groups and
    ''' credentials are added only when an assessor URL is configured.
    ''' </summary>
    Public Function GetReturnDocumentFormInitializationInfo(userId As Integer) As POCO.InitializationInfo.ReturnDocumentsFormInitializationInfo

        Dim instance As New POCO.InitializationInfo.ReturnDocumentsFormInitializationInfo
        Dim assessorServiceUrl As String = Nothing
        ' A blank or missing service type leaves assessorServiceUrl as Nothing, which later makes
        ' IsAssesorServiceDefined False and skips every assessor lookup.
        Dim serviceType As String = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "ea_service_type"})

        instance.OverrideDaysRemaining = _utilitiesProcessor.Value.GetOverrideDaysRemaining()
        If Not String.IsNullOrWhiteSpace(serviceType) Then
            ' Only a case-insensitive exact match on the literal selects that type. Every other
            ' non-blank value, misspellings included, selects the other type; for example, the
            ' literal followed by a trailing space does not match.
            instance.AssessorServiceType = If(Not serviceType.Equals("Eagle", StringComparison.OrdinalIgnoreCase), AssessorServiceTypes.Orion, AssessorServiceTypes.Eagle)
            If instance.AssessorServiceType = AssessorServiceTypes.Eagle Then
                assessorServiceUrl = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "ea_service_url"})
            ElseIf instance.AssessorServiceType = AssessorServiceTypes.Orion Then
                assessorServiceUrl = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "orion_service_url"})
            End If
        End If
        ' This is True only when the URL option for the chosen type is non-blank, so a configured
        ' type with an empty URL still counts as undefined.
        instance.IsAssesorServiceDefined = (Not String.IsNullOrWhiteSpace(assessorServiceUrl))
        ' Unlike the service options above, this is read with the user id, so each user's saved
        ' form state is fetched separately.
        instance.ControlState = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "rtn_doc_state", .UserId = userId})

        'DEPARTMENTS
        Dim departmentCriteria As New DepartmentCriteria()
        With departmentCriteria
            ' The department list is filtered to the ids returned for this user.
            ' IncludeAdditionalItemFirst is passed through for the department processor to act on.
            .DepartmentIDFilters = _userProcessor.Value.GetUserDepartments(userId)
            .IncludeAdditionalItemFirst = True
        End With
        instance.Departments = _departmentProcessor.Value.GetDepartmentsForSelection(departmentCriteria)

        ' When no assessor service is defined, InstrumentGroups, the credentials,
        ' SendImagesToAssessor and SystemUserId all stay at their defaults.
        If instance.IsAssesorServiceDefined Then
            instance.InstrumentGroups = _instrumentProcessor.Value.GetInstrumentGroupComboBoxItems(New InstrumentGroupCriteria())

            ' True is passed as the fallback for a missing option, unlike the other Boolean reads
            ' in this file.
            instance.SendImagesToAssessor = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "ea_service_include_images", .BooleanReturnValueIfOptionDoesntExist = True})
            instance.SystemUserId = _utilitiesProcessor.Value.GetSystemUserId()
            If instance.AssessorServiceType = AssessorServiceTypes.Eagle Then
                instance.AssessorServicePassword = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "ea_service_password"})
                instance.AssessorServiceUsername = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "ea_service_username"})
            ElseIf instance.AssessorServiceType = AssessorServiceTypes.Orion Then
                instance.OrionSiteID = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "orion_service_siteid"})
                instance.OrionUserID = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "orion_service_userid"})
            End If
        End If

        ' The saved state is a pipe-separated list of name=value entries. Any department entry
        ' whose value matches no offered department's display text is reset to an empty value.
        ' Example: "txtNotes=x|cboDepartments=Old" with no "Old" department becomes
        ' "txtNotes=x|cboDepartments=".
        Dim controls() As String = instance.ControlState.Split("|"c)
        If controls.Length > 0 Then
            For Each item In controls
                ' Matching is case-insensitive and by substring, so any entry whose text contains
                ' that name is examined. Entries that do not split into exactly two parts on '='
                ' are left untouched.
                If item.ToLower.Contains("cbodepartments") Then
                    Dim vals() As String = item.Split("="c)
                    If vals.Length = 2 Then
                        ' SingleOrDefault throws InvalidOperationException if two offered
                        ' departments share the same display text, ignoring case.
                        Dim department As DocuProCommon.POCO.Lookups.StandardComboBoxItem = instance.Departments.SingleOrDefault(Function(dept) dept.DisplayText.Equals(vals(1), StringComparison.OrdinalIgnoreCase))
                        If department Is Nothing Then
                            ' String.Replace swaps every occurrence of the entry in the state
                            ' string. The controls array still holds the original entries, so the
                            ' loop continues unaffected.
                            instance.ControlState = instance.ControlState.Replace(item, "cboDepartments=")
                        End If
                    End If
                End If
            Next
        End If


        Return instance

    End Function

    Public Function GetTotalImageCountForDocuments(documentIds As List(Of Integer), includePrivateImages As Boolean) As Integer

        Return _documentProcessor.Value.GetTotalImageCountForDocuments(documentIds, includePrivateImages)

    End Function

    Public Function GetDocumentsByDateDepartment(recordDateStart As Date?, recordDateEnd As Date?, departments As List(Of Integer)) As IEnumerable(Of Entities.DocumentDatesAndDepartmentEntity)

        Return _documentProcessor.Value.GetDocumentsByDateDepartment(recordDateStart, recordDateEnd, departments)

    End Function

    Public Function GetDocumentIdNumberRecordDateForDepartment(departmentId As Integer) As List(Of DocuProCommon.POCO.DocumentIdNumberRecordDate)

        Return _documentProcessor.Value.GetDocumentIdNumberRecordDateForDepartment(departmentId)

    End Function

    Public Function GetDocumentNotes(documentID As Integer) As String

        Return _documentProcessor.Value.GetDocumentNotes(documentID)

    End Function

    Public Function GetUCCDescription(documentId As Integer) As String

        Return _documentProcessor.Value.GetUCCDescription(documentId)

    End Function

    Public Function GetVolCertLabel() As String

        Return _documentProcessor.Value.GetVolCertLabel()

    End Function

    ''' <summary>
    ''' Both guards run before the processor is created; a blank number or a departmentId of zero or
    ''' below is rejected.
    ''' </summary>
    Public Function IsDocumentNumberInUseForDepartment(documentNumberToCheck As String, departmentId As Integer) As Boolean

        Argument.IsNotNullOrWhiteSpace(documentNumberToCheck, "documentNumberToCheck")
        Argument.IsNumericAndGreaterThanZero(departmentId, "departmentId")

        Return _documentProcessor.Value.IsDocumentNumberInUseForDepartment(documentNumberToCheck, departmentId)

    End Function

    Public Function SaveBookType(bookType As POCO.BookType, doValidation As Boolean) As List(Of ValidationItem)

        ' The current book label is read first and handed to the processor together with the book
        ' type and the validation flag.
        Dim bookLabel As String = _documentProcessor.Value.GetBookLabel()

        Return _documentProcessor.Value.SaveBookType(bookType, doValidation, bookLabel)

    End Function

    Public Function HasAnyAutoBook() As Boolean

        Return _documentProcessor.Value.HasAnyAutoBook()

    End Function

    ''' <summary>
    ''' This is the only call routed to the related-document processor, so the document processor is
    ''' not created for it.
    ''' </summary>
    Public Function RelatedExists(documentId As Integer, relatedId As Integer) As Boolean

        Return _relatedDocumentProcessor.Value.RelatedExists(documentId, relatedId)

    End Function

End Class
