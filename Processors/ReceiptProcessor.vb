Public Class ReceiptProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub AddFeeStructureEntities(feeStructureEntities As List(Of FeeStructureEntity))
        Throw New NotImplementedException()
    End Sub

    Public Sub AddMissingFeeInputsFromFeeStructureImport(feeInputsToAdd As List(Of FeeInputExport))
        Throw New NotImplementedException()
    End Sub

    Public Function ConvertFeeInputCodeToName(feeInputCode As Char) As String
        Throw New NotImplementedException()
    End Function

    Public Function DeleteCashDrawer(cashDrawerId As Integer) As DeleteModelThatCanBeMadeInactiveResult
        Throw New NotImplementedException()
    End Function

    Public Function DeleteFeeInput(feeInputId As Integer, feeInputCode As String) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function DeleteFeeStructure(feeStructureId As Integer) As DeleteModelThatCanBeMadeInactiveResult
        Throw New NotImplementedException()
    End Function

    Public Function DeletePaymentType(paymentTypeID As Integer) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Sub DeleteReceiptAdjustmentType(receiptAdjustmentTypeID As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function GetCashDrawers(criteria As CashDrawerCriteria) As List(Of CashDrawer)
        Throw New NotImplementedException()
    End Function

    Public Function GetCashDrawersForSelection(criteria As CashDrawerCriteria) As List(Of StandardComboBoxItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetCashPaymentTypeID() As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetPaymentTypes(criteria As PaymentTypeCriteria) As List(Of PaymentType)
        Throw New NotImplementedException()
    End Function

    Public Function GetPaymentTypesForSelection(criteria As PaymentTypeCriteria) As List(Of StandardComboBoxItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeInputs() As List(Of FeeInput)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeStructures() As List(Of FeeStructure)
        Throw New NotImplementedException()
    End Function

    Public Function GetCustomFieldsForSelection(includeBlankEntry As Boolean) As List(Of StandardComboBoxItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeInputsForExport(feeStructureIds As List(Of Integer)) As List(Of FeeInputExport)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeStructuresForExport(feeStructureIds As List(Of Integer)) As List(Of FeeStructureEntity)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeInputEntity(feeInputId As Integer) As FeeInputEntity
        Throw New NotImplementedException()
    End Function

    Public Function GetMatchingFeeStructures(feeStructureNamesToFind As List(Of String)) As List(Of String)
        Throw New NotImplementedException()
    End Function

    Public Function GetReceiptAdjustmentTypes(criteria As ReceiptAdjustmentTypeCriteria) As List(Of ReceiptAdjustmentType)
        Throw New NotImplementedException()
    End Function

    Public Function GetReceiptAdjustmentTypesForSelection(criteria As ReceiptAdjustmentTypeCriteria) As List(Of StandardComboBoxItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetUnmatchedFeeInputs(feeInputCodesToCheck As List(Of String)) As List(Of String)
        Throw New NotImplementedException()
    End Function

    Public Function IsReferenceRequiredForPaymentType(paymentTypeId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function IsRevenueAccountSetupForAdjustmentType(adjustmentTypeId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function SaveCashDrawer(cashDrawer As CashDrawer, doValidation As Boolean) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function SaveFeeInput(ByRef feeInput As FeeInput, doValidation As Boolean) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function SaveFeeItem(feeItem As FeeItem, doValidation As Boolean) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function SaveFeeStructure(feeStructure As FeeStructure, doValidation As Boolean) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function SavePaymentType(paymentType As PaymentType, doValidation As Boolean) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function SaveReceiptAdjustmentType(receiptAdjustmentType As ReceiptAdjustmentType, doValidation As Boolean) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Sub UpdateFeeItemActiveStatus(feeItemId As Integer, isActive As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Function ValidateFeeItem(feeItem As FeeItem) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetReceiptById(receiptId As Integer) As ReceiptEntity
        Throw New NotImplementedException()
    End Function

    Public Sub UpdateReceipt(ByRef receipt As ReceiptEntity)
        Throw New NotImplementedException()
    End Sub

    Public Sub AddEventLogReceiptDetail(receiptEvent As EventLogReceiptDetailsEntity)
        Throw New NotImplementedException()
    End Sub

    Public Function DoesPoaHaveReceipt(poaId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub DeleteReceipt(receiptId As Integer, reverseAutoNumber As Boolean)
        Throw New NotImplementedException()
    End Sub

    Public Sub DeleteExistingPoaTransactions(poaId As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function GetFeeItemIDsUsedForReceiptItem(receiptItemID As Integer) As List(Of Integer)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeInputsForReceipt(receiptItemId As Long) As List(Of ReceiptInputEntity)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeItemsToBeViewedAsReceiptLineItems(receiptId As Object) As List(Of FeeItemAsReceiptItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetAccountsWithAdjustmentsOnlySummary(criteria As TransactionCriteria) As List(Of RevenueAccountAdjustmentReportItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetAdjustmentReceipt(receiptId As Long) As AdjustmentReceipt
        Throw New NotImplementedException()
    End Function

    Public Function GetAdjustmentTotal(criteria As TransactionCriteria) As Decimal
        Throw New NotImplementedException()
    End Function

    Public Function GetReceiptReportFeeItems(receiptID As Integer) As List(Of ReceiptFeeItemBreakdown)
        Throw New NotImplementedException()
    End Function

    Public Function GetReceiptTransactionsInfo(receiptId As Integer) As List(Of VoidTransactionInfo)
        Throw New NotImplementedException()
    End Function

    Public Function GetReceiptTypes(includeBlankEntryFirst As Boolean) As List(Of String)
        Throw New NotImplementedException()
    End Function

    Public Function GetSupportReceiptDetails(receiptId As Long) As SupportReceiptDetailsGridItem
        Throw New NotImplementedException()
    End Function

    Public Function GetSupportTransactionItemsForReciept(receiptId As Long) As List(Of SupportTransactionGridItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetSupportReceiptItemsForReceipt(receiptId As Long) As List(Of SupportReceiptItemGridItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetVoidReceipt(receiptId As Integer) As AdjustmentReceipt
        Throw New NotImplementedException()
    End Function

    Public Function SaveReceiptAdjustment(adjustment As AdjustmentReceipt, userId As Integer, workstation As String) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Sub VoidAdjustmentAndRelatedTransactions(args As VoidAdjustmentArgs)
        Throw New NotImplementedException()
    End Sub
End Class
