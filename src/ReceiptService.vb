Imports DocuProCommon.Criteria
Imports DocuProCommon.Entities
Imports DocuProCommon.POCO
Imports DocuProCommon.Enums
Imports DocuProCommon.Arguments
Imports DocuProCommon.Reports.POCO
Imports DocuProCommon.ExportClasses.FeeStructures
Imports DocuProCommon.Core
Imports Processors
Imports DocuProCommon.POCO.InitializationInfo

''' <summary>
''' Service facade for receipts, fee setup, payment types, cash drawers and adjustments. Most
''' members pass straight through to the receipt processor. A few build screen initialization info
''' from several processors.
''' </summary>
Public Class ReceiptService

#Region "Instance Variables"

    'Processors
    Private _receiptProcessor As Lazy(Of ReceiptProcessor)
    Private _accountProcessor As Lazy(Of AccountProcessor)
    Private _securityProcessor As Lazy(Of SecurityProcessor)
    Private _utilitiesProcessor As Lazy(Of UtilitiesProcesor)

    ''' <summary>
    ''' Stays Nothing when the parameterless constructor is used, so each processor falls back to
    ''' its parameterless constructor.
    ''' </summary>
    Private ReadOnly _connectionString As String

#End Region

#Region "Constructor"

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

    ''' <summary>
    ''' The account, utilities and security processors are only reached from the two initialization
    ''' info methods that use them. Ordinary receipt calls never construct them.
    ''' </summary>
    Private Sub _InitializeProcessors()
        _receiptProcessor = New Lazy(Of ReceiptProcessor)(AddressOf _LoadReceiptProcessor)
        _accountProcessor = New Lazy(Of AccountProcessor)(AddressOf _LoadAccountProcessor)
        _utilitiesProcessor = New Lazy(Of UtilitiesProcesor)(AddressOf _LoadUtilitiesProcessor)
        _securityProcessor = New Lazy(Of SecurityProcessor)(AddressOf _LoadSecuirtyProcessor)
    End Sub

#End Region

#Region "Load Lazy Processors"

    Private Function _LoadAccountProcessor() As AccountProcessor
        If (String.IsNullOrWhiteSpace(_connectionString)) Then
            Return New AccountProcessor()
        Else
            Return New AccountProcessor(_connectionString)
        End If
    End Function

    Private Function _LoadReceiptProcessor() As ReceiptProcessor
        If (String.IsNullOrWhiteSpace(_connectionString)) Then
            Return New ReceiptProcessor()
        Else
            Return New ReceiptProcessor(_connectionString)
        End If
    End Function

    Private Function _LoadSecuirtyProcessor() As SecurityProcessor
        If (String.IsNullOrWhiteSpace(_connectionString)) Then
            Return New SecurityProcessor()
        Else
            Return New SecurityProcessor(_connectionString)
        End If
    End Function

    Private Function _LoadUtilitiesProcessor() As UtilitiesProcesor
        If (String.IsNullOrWhiteSpace(_connectionString)) Then
            Return New UtilitiesProcesor()
        Else
            Return New UtilitiesProcesor(_connectionString)
        End If
    End Function

#End Region

#Region "Services"

    ''' <summary>
    ''' Retrieve a receipt by its ID
    ''' </summary>
    ''' <param name="receiptId"></param>
    ''' <returns></returns>
    Public Function GetReceiptById(receiptId As integer) As ReceiptEntity
        ' receiptId is passed on unchecked, so the processor decides what an unknown ID returns.
        Return _receiptProcessor.value.GetReceiptById(receiptId)
    End Function

    ''' <summary>
    ''' Updates a receipt's details
    ''' </summary>
    ''' <param name="receipt"></param>
    Public Sub UpdateReceipt(ByRef receipt As ReceiptEntity)
        ' Kept ByRef and passed on as is. Any reassignment made through a ByRef parameter further
        ' down then reaches the caller's own variable.
        _receiptProcessor.value.UpdateReceipt(receipt)
    End Sub

    ''' <summary>
    ''' Adds new requisites and fee inputs to receipt items
    ''' from those linked to 
    ''' the line can result in more than one fee structure or more than 
    ''' one fee input being processed from being linked to the same receipt item
    ''' </summary>
    ''' <param name="feeStructureEntities"></param>
    ''' <remarks>
    ''' Note that this uses the property "ExportLineNumber" from the
    ''' fee structure and fee input entity to set the receiptitemID
    ''' property for the newly created entities.
    ''' </remarks>
    Public Sub AddFeeStructureEntities(feeStructureEntities As List(Of FeeStructureEntity))
        _receiptProcessor.value.AddFeeStructureEntities(feeStructureEntities)
    End Sub

    ''' <summary>
    ''' The rows are handed on as given; none are filtered or deduplicated here.
    ''' </summary>
    Public Sub AddMissingFeeInputsFromFeeStructureImport(feeInputsToAdd As List(Of FeeInputExport))
        _receiptProcessor.value.AddMissingFeeInputsFromFeeStructureImport(feeInputsToAdd)
    End Sub

    ''' <summary>
    ''' Adds an event log receipt detail to the system
    ''' </summary>
    ''' <param name="receiptEvent"></param>
    Public Sub AddEventLogReceiptDetail(receiptEvent As EventLogReceiptDetailsEntity)
        _receiptProcessor.value.AddEventLogReceiptDetail(receiptEvent)
    End Sub

    ''' <summary>
    ''' Coverts a code to a name for fee items
    ''' </summary>
    ''' <param name="feeInputCode"></param>
    ''' <returns></returns>
    Public Function ConvertFeeInputCodeToName(feeInputCode As Char) As String
        ' Takes a single Char, while DeleteFeeInput takes the code as a String.
        Return _receiptProcessor.value.ConvertFeeInputCodeToName(feeInputCode)
    End Function

    ''' <summary>
    ''' Delete or deactivate a cash drawer
    ''' </summary>
    ''' <param name="cashDrawerId"></param>
    ''' <returns></returns>
    Public Function DeleteCashDrawer(cashDrawerId As Integer) As DeleteModelThatCanBeMadeInactiveResult
        Return _receiptProcessor.Value.DeleteCashDrawer(cashDrawerId)
    End Function

    Public Function DeleteFeeInput(feeInputId As Integer, feeInputCode As String) As List(Of ValidationItem)
        Return _receiptProcessor.Value.DeleteFeeInput(feeInputId, feeInputCode)
    End Function

    Public Function DeleteFeeStructure(feeStructureId As Integer) As DeleteModelThatCanBeMadeInactiveResult
        Return _receiptProcessor.value.DeleteFeeStructure(feeStructureId)
    End Function

    ''' <summary>
    ''' Delete or deactivate a payment type
    ''' </summary>
    ''' <param name="paymentTypeID"></param>
    ''' <returns></returns>
    Public Function DeletePaymentType(paymentTypeID As Integer) As List(Of ValidationItem)
        Return _receiptProcessor.Value.DeletePaymentType(paymentTypeID)
    End Function

    ''' <summary>
    ''' Delete a receipt adjustment type
    ''' </summary>
    ''' <param name="receiptAdjustmentTypeID"></param>
    Public Sub DeleteReceiptAdjustmentType(receiptAdjustmentTypeID As Integer)
        _receiptProcessor.value.DeleteReceiptAdjustmentType(receiptAdjustmentTypeID)
    End Sub

    ''' <summary>
    ''' Determines if a POA has any receipts
    ''' </summary>
    ''' <param name="poaId"></param>
    ''' <returns></returns>
    Public Function DoesPoaHaveReceipt(ByVal poaId As Integer) As Boolean
        Return _receiptProcessor.Value.DoesPoaHaveReceipt(poaId)
    End Function

    ''' <summary>
    ''' Delete a receipt
    ''' </summary>
    ''' <param name="receiptId"></param>
    ''' <param name="reverseAutoNumber"></param>
    Public Sub DeleteReceipt(receiptId As Integer, reverseAutoNumber As Boolean)
        ' reverseAutoNumber is passed through untouched; this layer sets no default for it.
        _receiptProcessor.Value.DeleteReceipt(receiptId, reverseAutoNumber)
    End Sub

    ''' <summary>
    ''' Remove all transactions associated with the specified POA if there are no receipts associated with the POA
    ''' </summary>
    ''' <param name="poaId"></param>
    Public Sub DeleteExistingPoaTransactions(poaId As Integer)
        _receiptProcessor.Value.DeleteExistingPoaTransactions(poaId)
    End Sub

    ''' <summary>
    ''' Gets a collection of cash drawers
    ''' </summary>
    ''' <returns></returns>
    Public Function GetCashDrawers(criteria As CashDrawerCriteria) As List(Of CashDrawer)
        ' The criteria is checked here, before the lazy processor is first used.
        ' GetReceiptAdjustmentTypes does not check its criteria.
        Argument.IsNotNull(criteria, "criteria")
        Return _receiptProcessor.Value.GetCashDrawers(criteria)
    End Function

    ''' <summary>
    ''' Gets the cash payment type ID
    ''' </summary>
    ''' <returns></returns>
    Public Function GetCashPaymentTypeID() As Integer
        Return _receiptProcessor.Value.GetCashPaymentTypeID()
    End Function

    ''' <summary>
    ''' Gets the initial setup required
    ''' for the edit receipt adjustment type screen
    ''' </summary>
    ''' <returns></returns>
    Public Function GetEditReceiptAdjustmentTypeInitializationInfo() As EditReceiptAdjustmentTypeInitializationInfo
        Dim response As New InitializationInfo.EditReceiptAdjustmentTypeInitializationInfo

        ' Get payment types for selection
        Dim paymentTypeCriteria As New PaymentTypeCriteria()
        ' An initial entry with empty text goes ahead of the payment types, and only types flagged
        ' as refunds are listed.
        paymentTypeCriteria.IncludeInitialEntry = True
        paymentTypeCriteria.InitialEntryText = ""
        paymentTypeCriteria.OnlyIncludeFlaggedAsRefund = True
        response.PaymentTypes = _receiptProcessor.Value.GetPaymentTypesForSelection(paymentTypeCriteria)

        ' Get accounts for selection
        Dim accountCriteria As New AccountCriteria()
        ' Only active revenue accounts are offered, again after an initial entry with empty text.
        accountCriteria.IncludeInactive = False
        accountCriteria.RevenueAccountTypeFilter = RevenueAccountTypes.Revenue
        accountCriteria.IncludeInitialEntry = True
        accountCriteria.InitialEntryText = ""
        response.RevenueAccounts = _accountProcessor.Value.GetAccountsForSelection(accountCriteria)

        Return response

    End Function

    ''' <summary>
    ''' Gets a collection of fee inputs
    ''' </summary>
    ''' <returns></returns>
    Public Function GetFeeInputs() As List(Of FeeInput)
        Return _receiptProcessor.Value.GetFeeInputs()
    End Function

    ''' <summary>
    ''' Gets a collection of fee structures
    ''' </summary>
    ''' <returns></returns>
    Public Function GetFeeStructures() As List(Of FeeStructure)
        Return _receiptProcessor.Value.GetFeeStructures()
    End Function

    Public Function GetFeeStructuresListInitializationInfo() As DocuProCommon.POCO.InitializationInfo.FeeStructuresListInitializationInfo
        Dim response As New DocuProCommon.POCO.InitializationInfo.FeeStructuresListInitializationInfo

        ' Created here so the next line has an object to fill. The container is not relied on to
        ' create it.
        response.FeeInputInputInitializationInfo = New InitializationInfo.EditFeeInputInitializationInfo()

        response.FeeInputInputInitializationInfo.CustomFields = _receiptProcessor.Value.GetCustomFieldsForSelection(True)
        ' This is the same list that GetFeeInputs returns.
        response.FeeInputs = _receiptProcessor.Value.GetFeeInputs()

        ' Get fee structures
        response.FeeStructures = _receiptProcessor.Value.GetFeeStructures()

        Return response
    End Function

    ''' <summary>
    ''' Return a collection of fee inputs and structures for export
    ''' </summary>
    ''' <param name="feeStructureIds"></param>
    ''' <returns></returns>
    Public Function GetFeeInputSetupDataForExport(feeStructureIds As List(Of Integer)) As FeeSetupExport
        Dim export As New FeeSetupExport()
        ' The same ID list is passed to both queries, so inputs and structures are selected by one
        ' set of fee structure IDs.
        export.FeeInputs = _receiptProcessor.Value.GetFeeInputsForExport(feeStructureIds)
        export.FeeStructures = _receiptProcessor.Value.GetFeeStructuresForExport(feeStructureIds)
        Return export
    End Function

    ''' <summary>
    ''' Gets the fee item IDs used for a receipt item
    ''' </summary>
    ''' <param name="receiptItemID"></param>
    ''' <returns></returns>
    Public Function GetFeeItemIDsUsedForReceiptItem(receiptItemID As Integer) As List(Of Integer)
        Return _receiptProcessor.Value.GetFeeItemIDsUsedForReceiptItem(receiptItemID)
    End Function

    ''' <summary>
    ''' Gets a fee input entity for this receipt
    ''' </summary>
    ''' <param name="feeInputId"></param>
    ''' <returns></returns>
    Public Function GetFeeInputEntity(feeInputId As Integer) As FeeInputEntity
        Return _receiptProcessor.Value.GetFeeInputEntity(feeInputId)
    End Function

    ''' <summary>
    ''' Gets a collection of fee inputs for a particular receipt entry
    ''' </summary>
    ''' <param name="receiptItemId"></param>
    ''' <returns></returns>
    Public Function GetFeeInputsForReceipt(receiptItemId As Long) As List(Of ReceiptInputEntity)
        Return _receiptProcessor.Value.GetFeeInputsForReceipt(receiptItemId)
    End Function

    ''' <summary>
    ''' Gets a collection of fee input items saved for fee items that are meant to appear as receipt items
    ''' </summary>
    ''' <param name="receiptId"></param>
    ''' <returns></returns>
    Public Function GetFeeItemsToBeViewedAsReceiptLineItems(receiptId As Object) As List(Of FeeItemAsReceiptItem)
        ' receiptId is typed Object and passed on without conversion, so the processor decides
        ' which values it accepts.
        Return _receiptProcessor.Value.GetFeeItemsToBeViewedAsReceiptLineItems(receiptId)
    End Function

    ''' <summary>
    ''' Gets the IDs of the fee structures if they exist
    ''' </summary>
    ''' <param name="feeStructureNamesToFind">List of structure codes</param>
    ''' <returns></returns>
    Public Function GetMatchingFeeStructures(feeStructureNamesToFind As List(Of String)) As List(Of String)
        Return _receiptProcessor.Value.GetMatchingFeeStructures(feeStructureNamesToFind)
    End Function

    ''' <summary>
    ''' Genereates low level details of accounts with adjustments only
    ''' </summary>
    ''' <param name="criteria"></param>
    ''' <returns></returns>
    Public Function GetAccountsWithAdjustmentsOnlySummary(criteria As TransactionCriteria) As List(Of RevenueAccountAdjustmentReportItem)
        Argument.IsNotNull(criteria, "criteria")
        Return _receiptProcessor.Value.GetAccountsWithAdjustmentsOnlySummary(criteria)
    End Function

    ''' <summary>
    ''' Get the details for an adjustment
    ''' </summary>
    ''' <param name="receiptId"></param>
    ''' <returns></returns>
    Public Function GetAdjustmentReceipt(receiptId As Long) As AdjustmentReceipt
        Return _receiptProcessor.Value.GetAdjustmentReceipt(receiptId)
    End Function

    ''' <summary>
    ''' Generates a total of transactions matching criteria for adjustments
    ''' </summary>
    ''' <param name="criteria"></param>
    ''' <returns></returns>
    Public Function GetAdjustmentTotal(criteria As TransactionCriteria) As Decimal
        Argument.IsNotNull(criteria, "criteria")
        Return _receiptProcessor.Value.GetAdjustmentTotal(criteria)
    End Function

    ''' <summary>
    ''' Gets a collection of payment types
    ''' </summary>
    ''' <returns></returns>
    Public Function GetPaymentTypes(criteria As PaymentTypeCriteria) As List(Of PaymentType)
        Argument.IsNotNull(criteria, "criteria")
        Return _receiptProcessor.Value.GetPaymentTypes(criteria)
    End Function

    ''' <summary>
    ''' Gets all the info required to present the screen to edit a receipt adjustment
    ''' </summary>
    ''' <param name="userId"></param>
    ''' <returns>ReceiptAdjustmentFormInitializationInfo</returns>
    ''' <remarks></remarks>
    Public Function GetReceiptAdjustmentInitializationInfo(userId As Integer) As DocuProCommon.POCO.InitializationInfo.ReceiptAdjustmentFormInitializationInfo
        Dim response As New DocuProCommon.POCO.InitializationInfo.ReceiptAdjustmentFormInitializationInfo

        ' Build the criterias
        Dim adjTypeCriteria As New ReceiptAdjustmentTypeCriteria()
        Dim paymentTypeCriteria As New PaymentTypeCriteria()
        Dim cashDrawerCriteria As New CashDrawerCriteria()

        ' Fill the criterias
        adjTypeCriteria.IncludeInitialEntry = True
        paymentTypeCriteria.IncludeInitialEntry = True

        paymentTypeCriteria.OnlyIncludeFlaggedAsRefund = True
        ' Only active cash drawers are offered.
        cashDrawerCriteria.IncludeInactive = False

        response.AdjustmentTypes = _receiptProcessor.Value.GetReceiptAdjustmentTypesForSelection(adjTypeCriteria)
        response.CashDrawers = _receiptProcessor.Value.GetCashDrawersForSelection(cashDrawerCriteria)
        response.PaymentTypes = _receiptProcessor.Value.GetPaymentTypesForSelection(paymentTypeCriteria)
        response.UseLongTimeFormat = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "use_long_time_format"})
        response.SetReceiptDateTimeOnSave = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "receipttime_on_save"})
        response.SetReceiptDateTimeOnOpen = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "default_receipttime"})
        ' This must stay after the two lines above because it reads both flags. When on-save and
        ' on-open are both False and the property is not already True, it becomes True. If either
        ' flag is True, it becomes False.
        response.LeaveReceiptDateTimeBlank = if(response.SetReceiptDateTimeOnSave = False AndAlso response.SetReceiptDateTimeOnOpen = False AndAlso response.LeaveReceiptDateTimeBlank = False, True, False)
        response.LeaveReceiptTimeBlank = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "default_receiptdate"})

        ' Voiding one's own adjustments and voiding other users' adjustments are separate
        ' permissions. Both are checked for userId, which is not validated here.
        response.CanVoidOwnAdjustment = _securityProcessor.Value.IsUserAuthorized(userId, "adj_void_own")
        response.CanVoidOthersAdjustment = _securityProcessor.Value.IsUserAuthorized(userId, "adj_void_otheruser")

        Return response
    End Function

    ''' <summary>
    ''' Gets a collection of receipt adjustment types
    ''' </summary>
    ''' <returns></returns>
    Public Function GetReceiptAdjustmentTypes(criteria As ReceiptAdjustmentTypeCriteria) As List(Of ReceiptAdjustmentType)
        ' The criteria is passed on unchecked, unlike GetPaymentTypes and GetCashDrawers.
        Return _receiptProcessor.Value.GetReceiptAdjustmentTypes(criteria)
    End Function

    ''' <summary>
    ''' Gets aggregated fee items required for the 
    ''' receipts summary report
    ''' </summary>
    ''' <param name="receiptID"></param>
    ''' <returns></returns>
    Public Function GetReceiptReportFeeItems(receiptID As Integer) As List(Of ReceiptFeeItemBreakdown)
        Return _receiptProcessor.Value.GetReceiptReportFeeItems(receiptID)
    End Function

    ''' <summary>
    ''' Get void transactions for a specific receipt
    ''' </summary>
    ''' <param name="receiptId"></param>
    ''' <returns></returns>
    Public Function GetReceiptTransactionsInfo(receiptId As Integer) As List(Of VoidTransactionInfo)
        Return _receiptProcessor.Value.GetReceiptTransactionsInfo(receiptId)
    End Function

    ''' <summary>
    ''' Gets a collection of receipt types
    ''' </summary>
    ''' <returns></returns>
    Public Function GetReceiptTypes(includeBlankEntryFirst As Boolean) As List(Of String)
        Return _receiptProcessor.Value.GetReceiptTypes(includeBlankEntryFirst)
    End Function

    ''' <summary>
    ''' Gets all the requisites (listings), transactions and fee items for a specific receipt
    ''' </summary>
    ''' <param name="receiptId"></param>
    ''' <returns></returns>
    Public Function GetSupportReceiptDetails(receiptId As Long, receiptType As ReceiptTypes) As SupportReceiptDetails
        Dim response As New SupportReceiptDetails

        ' ReceiptDetails always holds exactly one entry, the single detail row wrapped in a list.
        ' The row is added even if the processor returns Nothing.
        response.ReceiptDetails = New List(Of SupportReceiptDetailsGridItem)()
        response.ReceiptDetails.Add(_receiptProcessor.Value.GetSupportReceiptDetails(receiptId))

        ' Transactions and receipt items are read by receipt ID only.
        response.Transactions = _receiptProcessor.Value.GetSupportTransactionItemsForReciept(receiptId)
        response.ReceiptDetailItems = _receiptProcessor.Value.GetSupportReceiptItemsForReceipt(receiptId)

        Return response
    End Function

    ''' <summary>
    ''' Compares a list of fee input codes and checks if they are setup in the system
    ''' </summary>
    ''' <param name="feeInputCodesToCheck"></param>
    ''' <returns></returns>
    Public Function GetUnmatchedFeeInputs(feeInputCodesToCheck As List(Of String)) As List(Of String)
        Return _receiptProcessor.Value.GetUnmatchedFeeInputs(feeInputCodesToCheck)
    End Function

    ''' <summary>
    ''' Gets all info required for the VoidAdjustment screen
    ''' </summary>
    ''' <param name="receiptId"></param>
    ''' <returns></returns>
    Public Function GetVoidReceipt(receiptId As Integer) As DocuProCommon.POCO.InitializationInfo.VoidAdjustmentInitializationInfo
        Dim response As New DocuProCommon.POCO.InitializationInfo.VoidAdjustmentInitializationInfo
        ' Only VoidReceipt is filled; the other members keep their defaults.
        response.VoidReceipt = _receiptProcessor.Value.GetVoidReceipt(receiptId)

        Return response
    End Function

    ''' <summary>
    ''' Determines if a reference number is required for the specified payment type
    ''' </summary>
    ''' <param name="paymentTypeId"></param>
    ''' <returns></returns>
    Public Function IsReferenceRequiredForPaymentType(paymentTypeId As Integer) As Boolean
        Return _receiptProcessor.Value.IsReferenceRequiredForPaymentType(paymentTypeId)
    End Function

    ''' <summary>
    ''' Determines if an adjustment type is set up with a revenue account
    ''' </summary>
    ''' <param name="adjustmentTypeId"></param>
    ''' <returns></returns>
    Public Function IsRevenueAccountSetupForAdjustmentType(adjustmentTypeId As Integer) As Boolean
        Return _receiptProcessor.Value.IsRevenueAccountSetupForAdjustmentType(adjustmentTypeId)
    End Function

    ''' <summary>
    ''' Saves a cash drawer.
    ''' </summary>
    ''' <param name="cashDrawer"></param>
    ''' <param name="doValidation"></param>
    ''' <returns></returns>
    Public Function SaveCashDrawer(cashDrawer As CashDrawer, doValidation As Boolean) As List(Of ValidationItem)
        Return _receiptProcessor.Value.SaveCashDrawer(cashDrawer, doValidation)
    End Function

    ''' <summary>
    ''' Saves a fee input
    ''' </summary>
    ''' <param name="feeInput"></param>
    ''' <param name="doValidation"></param>
    ''' <returns></returns>
    Public Function SaveFeeInput(ByRef feeInput As FeeInput, doValidation As Boolean) As List(Of ValidationItem)
        ' ByRef for the same reason as UpdateReceipt: the caller's variable is handed on.
        Return _receiptProcessor.Value.SaveFeeInput(feeInput, doValidation)
    End Function

    ''' <summary>
    ''' Saves a fee item
    ''' </summary>
    ''' <param name="feeItem"></param>
    ''' <param name="doValidation"></param>
    ''' <returns></returns>
    Public Function SaveFeeItem(feeItem As FeeItem, doValidation As Boolean) As List(Of ValidationItem)
        Return _receiptProcessor.Value.SaveFeeItem(feeItem, doValidation)
    End Function

    ''' <summary>
    ''' Saves a fee structure
    ''' </summary>
    ''' <param name="feeStructure"></param>
    ''' <param name="doValidation"></param>
    ''' <returns></returns>
    Public Function SaveFeeStructure(feeStructure As FeeStructure, doValidation As Boolean) As List(Of ValidationItem)
        Return _receiptProcessor.Value.SaveFeeStructure(feeStructure, doValidation)
    End Function

    ''' <summary>
    ''' Saves a pyment type
    ''' </summary>
    ''' <param name="paymentType"></param>
    ''' <param name="doValidation"></param>
    ''' <returns></returns>
    Public Function SavePaymentType(paymentType As PaymentType,
                                    doValidation As Boolean) As List(Of ValidationItem)
        Return _receiptProcessor.Value.SavePaymentType(paymentType, doValidation)
    End Function

    ''' <summary>
    ''' Saves a receipt adjustment
    ''' </summary>
    ''' <param name="adjustment"></param>
    ''' <returns>Collection of ValidationItem</returns>
    ''' <remarks></remarks>
    Public Function SaveReceiptAdjustment(adjustment As AdjustmentReceipt, userId As Integer, workstation As String) As List(Of ValidationItem)
        ' Only the adjustment is checked; userId and workstation are passed on as given.
        Argument.IsNotNull(adjustment, "Adjustment")
        Return _receiptProcessor.Value.SaveReceiptAdjustment(adjustment, userId, workstation)
    End Function

    ''' <summary>
    ''' Saves a receipt adjustment type
    ''' </summary>
    ''' <param name="receiptAdjustmentType"></param>
    ''' <param name="doValidation"></param>
    ''' <returns></returns>
    Public Function SaveReceiptAdjustmentType(receiptAdjustmentType As ReceiptAdjustmentType, doValidation As Boolean) As List(Of ValidationItem)
        Return _receiptProcessor.Value.SaveReceiptAdjustmentType(receiptAdjustmentType, doValidation)
    End Function

    ''' <summary>
    ''' Updates the active status of the selected fee item
    ''' </summary>
    ''' <param name="feeItemId"></param>
    ''' <param name="isActive"></param>
    Public Sub UpdateFeeItemActiveStatus(feeItemId As Integer, isActive As Boolean)
        _receiptProcessor.Value.UpdateFeeItemActiveStatus(feeItemId, isActive)
    End Sub

    ''' <summary>
    ''' Validates a fee item
    ''' </summary>
    ''' <param name="feeItem"></param>
    ''' <returns></returns>
    Public Function ValidateFeeItem(feeItem As FeeItem) As List(Of ValidationItem)
        Return _receiptProcessor.Value.ValidateFeeItem(feeItem)
    End Function

    ''' <summary>
    ''' To be used when voiding an adjustment receipt
    ''' </summary>
    ''' <param name="args"></param>
    ''' <remarks></remarks>
    Public Sub VoidAdjustmentAndRelatedTransactions(ByVal args As VoidAdjustmentArgs)
        _receiptProcessor.Value.VoidAdjustmentAndRelatedTransactions(args)
    End Sub

#End Region

End Class
