''' <summary>
''' Keeps the receipt setup tables (cash drawers, payment types, fee inputs, fee structures with
''' their items, adjustment types) and the receipts, transactions and reports built on them. Each
''' save runs optional validation and writes through InsertOrUpdate only when the returned list is
''' empty. Deletes of setup rows that are still referenced go through _DeleteOrMakeInactive, which
''' turns the delete into IsActive = 0. For fee structure export, GetFeeStructuresForExport and
''' GetFeeInputsForExport hand out ExportLineNumber-linked data. Import uses GetUnmatchedFeeInputs,
''' AddMissingFeeInputsFromFeeStructureImport and then AddFeeStructureEntities to rebuild it under
''' new keys. Adjustment receipts draw numbers from the ReceiptNumbers counter, which DeleteReceipt
''' can step back.
''' </summary>
Public Class ReceiptProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>Adds each structure, then each item under the new structure whose ExportLineNumber the item carries, with its fee input found by code.</summary>
    Public Sub AddFeeStructureEntities(feeStructureEntities As List(Of FeeStructureEntity))
        Dim newIds As New Dictionary(Of Integer, Integer)
        For Each feeStructure In feeStructureEntities
            feeStructure.FeeStructureId = Insert("INSERT INTO FeeStructures (Name, IsActive) VALUES (@Name, @IsActive)", feeStructure)
            newIds(feeStructure.ExportLineNumber) = feeStructure.FeeStructureId
        Next
        ' Items are inserted only after every structure, so all numbers are already in the map. An
        ' item whose number matches no structure throws KeyNotFoundException.
        For Each item In feeStructureEntities.SelectMany(Function(s) s.FeeItems)
            item.FeeStructureId = newIds(item.ExportLineNumber)
            ' Codes match ignoring case, so an exported 'b' finds input 'B'. Inputs the import
            ' needs must already be in FeeInputs for their codes to resolve.
            item.FeeInputId = QueryFirst(Of Integer?)("SELECT FeeInputId FROM FeeInputs WHERE Code = @FeeInputCode COLLATE NOCASE", item)
            ' Uses the same insert text as SaveFeeItem, so both paths write the same columns.
            item.FeeItemId = Insert(InsertFeeItemSql, item)
        Next
    End Sub

    Public Sub AddMissingFeeInputsFromFeeStructureImport(feeInputsToAdd As List(Of FeeInputExport))
        ' Adds the rows as given, with none of the one-letter or uniqueness checks that
        ' SaveFeeInput applies.
        Execute("INSERT INTO FeeInputs (Name, Code) VALUES (@Name, @Code)", feeInputsToAdd)
    End Sub

    Public Function ConvertFeeInputCodeToName(feeInputCode As Char) As String
        ' The Char is sent as a one-character string, and a null name comes back as "".
        Return If(QueryFirst(Of String)("SELECT Name FROM FeeInputs WHERE Code = @feeInputCode COLLATE NOCASE", New With {.feeInputCode = CStr(feeInputCode)}), "")
    End Function

    Public Function DeleteCashDrawer(cashDrawerId As Integer) As DeleteModelThatCanBeMadeInactiveResult
        ' A drawer referenced by any transaction is kept and made inactive, and one with no
        ' transactions is deleted.
        Return _DeleteOrMakeInactive("CashDrawers", "CashDrawerId", cashDrawerId, "SELECT COUNT(*) FROM Transactions WHERE CashDrawerId = @rowId")
    End Function

    Public Function DeleteFeeInput(feeInputId As Integer, feeInputCode As String) As List(Of ValidationItem)
        ' Adds the use counts from fee items and receipt inputs. For example, 2 fee items and 0
        ' inputs give 2, which blocks the delete. Unlike structures and drawers, an input in use
        ' is never made inactive, only refused, and an empty list means the row was deleted.
        If QueryFirst(Of Integer)("SELECT (SELECT COUNT(*) FROM FeeItems WHERE FeeInputId = @feeInputId) + (SELECT COUNT(*) FROM ReceiptInputs WHERE FeeInputId = @feeInputId)", New With {feeInputId}) > 0 Then
            Return New List(Of ValidationItem) From {New ValidationItem("FeeInputId", $"Fee input '{feeInputCode}' is used by fee items or receipts and can't be deleted.")}
        End If
        Execute("DELETE FROM FeeInputs WHERE FeeInputId = @feeInputId", New With {feeInputId})
        Return New List(Of ValidationItem)
    End Function

    Public Function DeleteFeeStructure(feeStructureId As Integer) As DeleteModelThatCanBeMadeInactiveResult
        ' A structure counts as used when department instruments or receipt items point at it.
        Dim result = _DeleteOrMakeInactive("FeeStructures", "FeeStructureId", feeStructureId, "SELECT (SELECT COUNT(*) FROM DepartmentInstruments WHERE FeeStructureId = @rowId) + (SELECT COUNT(*) FROM ReceiptItems WHERE FeeStructureId = @rowId)")
        ' Its fee items are removed only when the structure row itself was deleted. An inactive
        ' structure keeps its items.
        If result.WasDeleted Then Execute("DELETE FROM FeeItems WHERE FeeStructureId = @feeStructureId", New With {feeStructureId})
        Return result
    End Function

    Public Function DeletePaymentType(paymentTypeID As Integer) As List(Of ValidationItem)
        ' A payment type in use is still changed, to inactive, but the caller gets a single
        ' validation item explaining that instead of an empty list.
        If _DeleteOrMakeInactive("PaymentTypes", "PaymentTypeId", paymentTypeID, "SELECT COUNT(*) FROM Transactions WHERE PaymentTypeId = @rowId").WasDeleted Then Return New List(Of ValidationItem)
        Return New List(Of ValidationItem) From {New ValidationItem("PaymentTypeId", "This payment type is used by transactions; it was made inactive instead of deleted.")}
    End Function

    Public Sub DeleteReceiptAdjustmentType(receiptAdjustmentTypeID As Integer)
        ' Deletes without any check for rows that reference the type.
        Execute("DELETE FROM ReceiptAdjustmentTypes WHERE ReceiptAdjustmentTypeId = @receiptAdjustmentTypeId", New With {.receiptAdjustmentTypeId = receiptAdjustmentTypeID})
    End Sub

    Public Function GetCashDrawers(criteria As CashDrawerCriteria) As List(Of CashDrawer)
        ' IncludeInactive true lists every drawer; false lists only those with IsActive = 1.
        Return Query(Of CashDrawer)("SELECT * FROM CashDrawers WHERE (@IncludeInactive OR IsActive = 1) ORDER BY Name", criteria)
    End Function

    Public Function GetCashDrawersForSelection(criteria As CashDrawerCriteria) As List(Of StandardComboBoxItem)
        ' Same filter as GetCashDrawers but with no ORDER BY, so the order is whatever the
        ' database returns.
        Return ComboBoxItems("SELECT CashDrawerId AS Value, Name AS DisplayText FROM CashDrawers WHERE (@IncludeInactive OR IsActive = 1)", criteria, False)
    End Function

    Public Function GetCashPaymentTypeID() As Integer
        ' When several types are flagged IsCash, the one with the lowest PaymentTypeId is
        ' returned.
        Return QueryFirst(Of Integer)("SELECT PaymentTypeId FROM PaymentTypes WHERE IsCash = 1 ORDER BY PaymentTypeId")
    End Function

    Public Function GetPaymentTypes(criteria As PaymentTypeCriteria) As List(Of PaymentType)
        ' OnlyIncludeFlaggedAsRefund 0 lists all types, inactive ones too, and 1 keeps just refund
        ' types. Compare GetPaymentTypesForSelection, which also requires IsActive = 1.
        Return Query(Of PaymentType)("SELECT * FROM PaymentTypes WHERE (@OnlyIncludeFlaggedAsRefund = 0 OR IsRefund = 1) ORDER BY Name", criteria)
    End Function

    Public Function GetPaymentTypesForSelection(criteria As PaymentTypeCriteria) As List(Of StandardComboBoxItem)
        Return ComboBoxItems("SELECT PaymentTypeId AS Value, Name AS DisplayText FROM PaymentTypes WHERE IsActive = 1 AND (@OnlyIncludeFlaggedAsRefund = 0 OR IsRefund = 1)", criteria, criteria.IncludeInitialEntry, criteria.InitialEntryText)
    End Function

    Public Function GetFeeInputs() As List(Of FeeInput)
        Return Query(Of FeeInput)("SELECT * FROM FeeInputs ORDER BY Name")
    End Function

    Public Function GetFeeStructures() As List(Of FeeStructure)
        Return Query(Of FeeStructure)("SELECT * FROM FeeStructures ORDER BY Name")
    End Function

    Public Function GetCustomFieldsForSelection(includeBlankEntry As Boolean) As List(Of StandardComboBoxItem)
        ' The query has no parameters, so Nothing is passed for them.
        Return ComboBoxItems("SELECT CustomFieldId AS Value, Name AS DisplayText FROM CustomFields", Nothing, includeBlankEntry)
    End Function

    Public Function GetFeeInputsForExport(feeStructureIds As List(Of Integer)) As List(Of FeeInputExport)
        ' DISTINCT lists an input once even when items in several of the chosen structures use it.
        ' These are the codes an import must have before AddFeeStructureEntities can link items.
        Return Query(Of FeeInputExport)("SELECT DISTINCT i.Name, i.Code FROM FeeInputs i JOIN FeeItems f ON f.FeeInputId = i.FeeInputId WHERE f.FeeStructureId IN @feeStructureIds ORDER BY i.Code", New With {feeStructureIds})
    End Function

    ''' <summary>The structures numbered by ExportLineNumber from 1, each with its items carrying that number and their fee input's code.</summary>
    Public Function GetFeeStructuresForExport(feeStructureIds As List(Of Integer)) As List(Of FeeStructureEntity)
        Dim structures = Query(Of FeeStructureEntity)("SELECT * FROM FeeStructures WHERE FeeStructureId IN @feeStructureIds ORDER BY Name", New With {feeStructureIds})
        ' LEFT JOIN keeps an item that has no fee input, with a null FeeInputCode.
        Dim items = Query(Of FeeItemEntity)("SELECT f.*, i.Code AS FeeInputCode FROM FeeItems f LEFT JOIN FeeInputs i ON i.FeeInputId = f.FeeInputId WHERE f.FeeStructureId IN @feeStructureIds ORDER BY f.FeeItemId", New With {feeStructureIds})
        For index = 0 To structures.Count - 1
            Dim feeStructure = structures(index)
            ' ExportLineNumber stands in for the key across export and import, because the
            ' receiving database assigns new FeeStructureIds.
            feeStructure.ExportLineNumber = index + 1
            feeStructure.FeeItems = items.Where(Function(i) i.FeeStructureId = feeStructure.FeeStructureId).ToList()
            ' Every item gets its structure's number, so items of "Lien" carry 2 and
            ' AddFeeStructureEntities can reattach them.
            feeStructure.FeeItems.ForEach(Sub(i) i.ExportLineNumber = feeStructure.ExportLineNumber)
        Next
        Return structures
    End Function

    Public Function GetFeeInputEntity(feeInputId As Integer) As FeeInputEntity
        Return QueryFirst(Of FeeInputEntity)("SELECT * FROM FeeInputs WHERE FeeInputId = @feeInputId", New With {feeInputId})
    End Function

    Public Function GetMatchingFeeStructures(feeStructureNamesToFind As List(Of String)) As List(Of String)
        ' Matches ignoring case and returns names as stored, so asking for "deed" may return
        ' "Deed".
        Return Query(Of String)("SELECT Name FROM FeeStructures WHERE Name COLLATE NOCASE IN @feeStructureNamesToFind", New With {feeStructureNamesToFind})
    End Function

    Public Function GetReceiptAdjustmentTypes(criteria As ReceiptAdjustmentTypeCriteria) As List(Of ReceiptAdjustmentType)
        Return Query(Of ReceiptAdjustmentType)("SELECT * FROM ReceiptAdjustmentTypes ORDER BY Name")
    End Function

    Public Function GetReceiptAdjustmentTypesForSelection(criteria As ReceiptAdjustmentTypeCriteria) As List(Of StandardComboBoxItem)
        ' The query has no parameters, so Nothing is passed for them.
        Return ComboBoxItems("SELECT ReceiptAdjustmentTypeId AS Value, Name AS DisplayText FROM ReceiptAdjustmentTypes", Nothing, criteria.IncludeInitialEntry)
    End Function

    Public Function GetUnmatchedFeeInputs(feeInputCodesToCheck As List(Of String)) As List(Of String)
        ' The database returns codes in their stored case, which is why the comparison below
        ' ignores case too.
        Dim known = Query(Of String)("SELECT Code FROM FeeInputs WHERE Code COLLATE NOCASE IN @feeInputCodesToCheck", New With {feeInputCodesToCheck})
        ' Except removes found codes and also drops duplicates. For example, checking a, B, a, Z
        ' against stored A and B leaves just Z.
        Return feeInputCodesToCheck.Except(known, StringComparer.OrdinalIgnoreCase).ToList()
    End Function

    Public Function IsReferenceRequiredForPaymentType(paymentTypeId As Integer) As Boolean
        Return QueryFirst(Of Boolean)("SELECT RequiresReference FROM PaymentTypes WHERE PaymentTypeId = @paymentTypeId", New With {paymentTypeId})
    End Function

    Public Function IsRevenueAccountSetupForAdjustmentType(adjustmentTypeId As Integer) As Boolean
        ' Counts 1 only when the type has an account and that account is of the revenue type. A
        ' type without an account, or one pointing at another account type, gives False.
        Return QueryFirst(Of Integer)("SELECT COUNT(*) FROM ReceiptAdjustmentTypes t JOIN Accounts a ON a.AccountId = t.AccountId WHERE t.ReceiptAdjustmentTypeId = @adjustmentTypeId AND a.AccountType = @revenue", New With {adjustmentTypeId, .revenue = RevenueAccountTypes.Revenue}) > 0
    End Function

    Public Function SaveCashDrawer(cashDrawer As CashDrawer, doValidation As Boolean) As List(Of ValidationItem)
        ' With doValidation False the list starts empty and the save always runs. Otherwise
        ' ValidateRequiredAndUnique checks the name.
        Dim items = If(doValidation, ValidateRequiredAndUnique("CashDrawers", "CashDrawerId", cashDrawer.CashDrawerId, "Name", cashDrawer.Name), New List(Of ValidationItem))
        ' The key InsertOrUpdate returns is written back, so a newly inserted drawer carries its
        ' id afterward.
        If items.Count = 0 Then cashDrawer.CashDrawerId = InsertOrUpdate(cashDrawer.CashDrawerId, "INSERT INTO CashDrawers (Name, IsActive) VALUES (@Name, @IsActive)", "UPDATE CashDrawers SET Name = @Name, IsActive = @IsActive WHERE CashDrawerId = @CashDrawerId", cashDrawer)
        Return items
    End Function

    Public Function SaveFeeInput(ByRef feeInput As FeeInput, doValidation As Boolean) As List(Of ValidationItem)
        Dim items As New List(Of ValidationItem)
        If doValidation Then
            If String.IsNullOrWhiteSpace(feeInput.Name) Then items.Add(New ValidationItem("Name", "Name is required."))
            ' Code must be exactly one character that Char.IsLetter accepts, so "7", "AB" and
            ' Nothing all fail.
            If feeInput.Code Is Nothing OrElse feeInput.Code.Length <> 1 OrElse Not Char.IsLetter(feeInput.Code(0)) Then
                items.Add(New ValidationItem("Code", "Code must be one letter."))
            Else
                ' Uniqueness is checked only after the format passes, so a bad code reports one
                ' item, not two.
                items.AddRange(ValidateRequiredAndUnique("FeeInputs", "FeeInputId", feeInput.FeeInputId, "Code", feeInput.Code))
            End If
        End If
        If items.Count = 0 Then feeInput.FeeInputId = InsertOrUpdate(feeInput.FeeInputId, "INSERT INTO FeeInputs (Name, Code) VALUES (@Name, @Code)", "UPDATE FeeInputs SET Name = @Name, Code = @Code WHERE FeeInputId = @FeeInputId", feeInput)
        Return items
    End Function

    Public Function SaveFeeItem(feeItem As FeeItem, doValidation As Boolean) As List(Of ValidationItem)
        Dim items = If(doValidation, ValidateFeeItem(feeItem), New List(Of ValidationItem))
        ' Inserts use InsertFeeItemSql, the same text as the import path.
        If items.Count = 0 Then feeItem.FeeItemId = InsertOrUpdate(feeItem.FeeItemId, InsertFeeItemSql, "UPDATE FeeItems SET FeeStructureId = @FeeStructureId, Name = @Name, FeeInputId = @FeeInputId, Amount = @Amount, AccountId = @AccountId, IsActive = @IsActive, ShowAsReceiptItem = @ShowAsReceiptItem WHERE FeeItemId = @FeeItemId", feeItem)
        Return items
    End Function

    Public Function SaveFeeStructure(feeStructure As FeeStructure, doValidation As Boolean) As List(Of ValidationItem)
        Dim items = If(doValidation, ValidateRequiredAndUnique("FeeStructures", "FeeStructureId", feeStructure.FeeStructureId, "Name", feeStructure.Name), New List(Of ValidationItem))
        If items.Count = 0 Then feeStructure.FeeStructureId = InsertOrUpdate(feeStructure.FeeStructureId, "INSERT INTO FeeStructures (Name, IsActive) VALUES (@Name, @IsActive)", "UPDATE FeeStructures SET Name = @Name, IsActive = @IsActive WHERE FeeStructureId = @FeeStructureId", feeStructure)
        Return items
    End Function

    Public Function SavePaymentType(paymentType As PaymentType, doValidation As Boolean) As List(Of ValidationItem)
        Dim items = If(doValidation, ValidateRequiredAndUnique("PaymentTypes", "PaymentTypeId", paymentType.PaymentTypeId, "Name", paymentType.Name), New List(Of ValidationItem))
        If items.Count = 0 Then paymentType.PaymentTypeId = InsertOrUpdate(paymentType.PaymentTypeId, "INSERT INTO PaymentTypes (Name, IsCash, IsRefund, RequiresReference, IsActive) VALUES (@Name, @IsCash, @IsRefund, @RequiresReference, @IsActive)", "UPDATE PaymentTypes SET Name = @Name, IsCash = @IsCash, IsRefund = @IsRefund, RequiresReference = @RequiresReference, IsActive = @IsActive WHERE PaymentTypeId = @PaymentTypeId", paymentType)
        Return items
    End Function

    Public Function SaveReceiptAdjustmentType(receiptAdjustmentType As ReceiptAdjustmentType, doValidation As Boolean) As List(Of ValidationItem)
        Dim items = If(doValidation, ValidateRequiredAndUnique("ReceiptAdjustmentTypes", "ReceiptAdjustmentTypeId", receiptAdjustmentType.ReceiptAdjustmentTypeId, "Name", receiptAdjustmentType.Name), New List(Of ValidationItem))
        ' AccountId is stored without checking its account type.
        ' IsRevenueAccountSetupForAdjustmentType checks that separately.
        If items.Count = 0 Then receiptAdjustmentType.ReceiptAdjustmentTypeId = InsertOrUpdate(receiptAdjustmentType.ReceiptAdjustmentTypeId, "INSERT INTO ReceiptAdjustmentTypes (Name, AccountId, AffectsCash) VALUES (@Name, @AccountId, @AffectsCash)", "UPDATE ReceiptAdjustmentTypes SET Name = @Name, AccountId = @AccountId, AffectsCash = @AffectsCash WHERE ReceiptAdjustmentTypeId = @ReceiptAdjustmentTypeId", receiptAdjustmentType)
        Return items
    End Function

    Public Sub UpdateFeeItemActiveStatus(feeItemId As Integer, isActive As Boolean)
        ' Changes only IsActive, leaving the item's other columns as they are.
        Execute("UPDATE FeeItems SET IsActive = @isActive WHERE FeeItemId = @feeItemId", New With {feeItemId, isActive})
    End Sub

    Public Function ValidateFeeItem(feeItem As FeeItem) As List(Of ValidationItem)
        Dim items As New List(Of ValidationItem)
        ' All three checks always run, so one call can report several problems at once.
        If QueryFirst(Of Integer)("SELECT COUNT(*) FROM FeeStructures WHERE FeeStructureId = @FeeStructureId", feeItem) = 0 Then items.Add(New ValidationItem("FeeStructureId", "The fee item needs a fee structure."))
        ' The account must exist and be of the revenue type. A missing AccountId counts as zero
        ' matches.
        If QueryFirst(Of Integer)("SELECT COUNT(*) FROM Accounts WHERE AccountId = @AccountId AND AccountType = @revenue", New With {feeItem.AccountId, .revenue = RevenueAccountTypes.Revenue}) = 0 Then items.Add(New ValidationItem("AccountId", "The fee item needs a revenue account."))
        ' Zero is allowed, and only a negative amount is rejected.
        If feeItem.Amount < 0 Then items.Add(New ValidationItem("Amount", "The amount can't be below zero."))
        Return items
    End Function

    ''' <summary>Makes the row inactive while usedSql (given @rowId) counts any use, else deletes it.</summary>
    Private Function _DeleteOrMakeInactive(table As String, idColumn As String, rowId As Integer, usedSql As String) As DeleteModelThatCanBeMadeInactiveResult
        ' Any count above zero means the row is in use, so it is made inactive rather than
        ' deleted.
        Dim result As New DeleteModelThatCanBeMadeInactiveResult With {.WasMadeInactive = QueryFirst(Of Integer)(usedSql, New With {rowId}) > 0}
        ' Exactly one of the two flags is set on every result.
        result.WasDeleted = Not result.WasMadeInactive
        ' Table and column names are spliced into the SQL text. Every caller passes fixed names
        ' written in this class, and only rowId goes in as a parameter.
        Execute(If(result.WasDeleted, $"DELETE FROM {table} WHERE {idColumn} = @rowId", $"UPDATE {table} SET IsActive = 0 WHERE {idColumn} = @rowId"), New With {rowId})
        Return result
    End Function

    Public Function GetReceiptById(receiptId As Integer) As ReceiptEntity
        Dim receipt = QueryFirst(Of ReceiptEntity)("SELECT * FROM Receipts WHERE ReceiptId = @receiptId", New With {receiptId})
        ' Items are filled only when the receipt was found; they are the support grid rows, not
        ' full entities.
        If receipt IsNot Nothing Then receipt.ReceiptItems = GetSupportReceiptItemsForReceipt(receiptId)
        Return receipt
    End Function

    Public Sub UpdateReceipt(ByRef receipt As ReceiptEntity)
        ' Writes every listed column, IsVoid included, from the entity as passed.
        Execute("UPDATE Receipts SET ReceiptNumber = @ReceiptNumber, ReceiptType = @ReceiptType, CustomerId = @CustomerId, UserId = @UserId, Workstation = @Workstation, ReceiptDate = @ReceiptDate, IsVoid = @IsVoid, PoaId = @PoaId WHERE ReceiptId = @ReceiptId", receipt)
    End Sub

    Public Sub AddEventLogReceiptDetail(receiptEvent As EventLogReceiptDetailsEntity)
        ' A null EventDate is replaced with the database's local current time, and the new key is
        ' written back onto the entity.
        receiptEvent.EventLogReceiptDetailId = Insert("INSERT INTO EventLogReceiptDetails (ReceiptId, UserId, EventDate, Description) VALUES (@ReceiptId, @UserId, COALESCE(@EventDate, datetime('now', 'localtime')), @Description)", receiptEvent)
    End Sub

    Public Function DoesPoaHaveReceipt(poaId As Integer) As Boolean
        Return QueryFirst(Of Integer)("SELECT COUNT(*) FROM Receipts WHERE PoaId = @poaId", New With {poaId}) > 0
    End Function

    ''' <summary>With reverseAutoNumber, the receipt's number is issued again next when it was the last one issued.</summary>
    Public Sub DeleteReceipt(receiptId As Integer, reverseAutoNumber As Boolean)
        ' Steps the counter back only when this receipt holds the last number issued. For example,
        ' with LastReceiptNumber 105, deleting receipt 105 sets it to 104 so 105 is issued again;
        ' deleting 103 leaves it at 105.
        If reverseAutoNumber Then Execute("UPDATE ReceiptNumbers SET LastReceiptNumber = LastReceiptNumber - 1 WHERE LastReceiptNumber = (SELECT ReceiptNumber FROM Receipts WHERE ReceiptId = @receiptId)", New With {receiptId})
        ' The trailing semicolon lets the fragments below join into one batch.
        Dim ofItems = " WHERE ReceiptItemId IN (SELECT ReceiptItemId FROM ReceiptItems WHERE ReceiptId = @receiptId);"
        ' Child rows go first because they are found through ReceiptItems by ReceiptId. Once the
        ' items are deleted, that subquery would match nothing.
        Execute("DELETE FROM ReceiptItemReturnTos" & ofItems & "DELETE FROM ReceiptFeeItems" & ofItems & "DELETE FROM ReceiptInputs" & ofItems &
                "DELETE FROM ReceiptItems WHERE ReceiptId = @receiptId; DELETE FROM Transactions WHERE ReceiptId = @receiptId; DELETE FROM Receipts WHERE ReceiptId = @receiptId", New With {receiptId})
    End Sub

    Public Sub DeleteExistingPoaTransactions(poaId As Integer)
        ' Removes a POA's transactions only while no receipt refers to that POA. After a receipt
        ' exists they are kept.
        Execute("DELETE FROM Transactions WHERE PoaId = @poaId AND NOT EXISTS (SELECT * FROM Receipts WHERE PoaId = @poaId)", New With {poaId})
    End Sub

    Public Function GetFeeItemIDsUsedForReceiptItem(receiptItemID As Integer) As List(Of Integer)
        Return Query(Of Integer)("SELECT DISTINCT FeeItemId FROM ReceiptFeeItems WHERE ReceiptItemId = @receiptItemId ORDER BY FeeItemId", New With {.receiptItemId = receiptItemID})
    End Function

    Public Function GetFeeInputsForReceipt(receiptItemId As Long) As List(Of ReceiptInputEntity)
        Return Query(Of ReceiptInputEntity)("SELECT * FROM ReceiptInputs WHERE ReceiptItemId = @receiptItemId ORDER BY ReceiptInputId", New With {receiptItemId})
    End Function

    Public Function GetFeeItemsToBeViewedAsReceiptLineItems(receiptId As Object) As List(Of FeeItemAsReceiptItem)
        ' Lists only fee items flagged ShowAsReceiptItem. The LEFT JOIN takes the quantity entered
        ' for that item's fee input, which is null when none was recorded.
        Return Query(Of FeeItemAsReceiptItem)("SELECT rf.ReceiptItemId, rf.FeeItemId, fi.Name, inp.Quantity, rf.Amount FROM ReceiptFeeItems rf JOIN FeeItems fi ON fi.FeeItemId = rf.FeeItemId LEFT JOIN ReceiptInputs inp ON inp.ReceiptItemId = rf.ReceiptItemId AND inp.FeeInputId = fi.FeeInputId " &
                                              "WHERE fi.ShowAsReceiptItem = 1 AND rf.ReceiptItemId IN (SELECT ReceiptItemId FROM ReceiptItems WHERE ReceiptId = @receiptId) ORDER BY rf.ReceiptItemId, fi.Name", New With {receiptId})
    End Function

    ''' <summary>Accounts whose only unvoided transactions in the period are adjustments, with their totals.</summary>
    Public Function GetAccountsWithAdjustmentsOnlySummary(criteria As TransactionCriteria) As List(Of RevenueAccountAdjustmentReportItem)
        ' COUNT of a column skips nulls, so the two counts are equal only when every transaction
        ' for the account in the period has an adjustment type. For example, 3 transactions with 2
        ' adjustments gives 2 against 3, and the account is left out.
        Return Query(Of RevenueAccountAdjustmentReportItem)("SELECT t.AccountId, a.Name AS AccountName, SUM(t.Amount) AS Total FROM Transactions t JOIN Accounts a ON a.AccountId = t.AccountId WHERE " & InPeriod & " GROUP BY t.AccountId, a.Name HAVING COUNT(t.ReceiptAdjustmentTypeId) = COUNT(*) ORDER BY a.Name", criteria)
    End Function

    Public Function GetAdjustmentReceipt(receiptId As Long) As AdjustmentReceipt
        ' The inner join on an adjustment transaction means a receipt without one returns no row.
        ' The LEFT JOIN keeps the row even when the adjustment type is gone.
        Return QueryFirst(Of AdjustmentReceipt)("SELECT r.ReceiptId, r.ReceiptNumber, r.ReceiptDate, r.CustomerId, r.UserId, r.IsVoid, t.ReceiptAdjustmentTypeId, rat.Name AS AdjustmentTypeName, t.Amount, t.PaymentTypeId, t.CashDrawerId FROM Receipts r " &
                                                "JOIN Transactions t ON t.ReceiptId = r.ReceiptId AND t.ReceiptAdjustmentTypeId IS NOT NULL LEFT JOIN ReceiptAdjustmentTypes rat ON rat.ReceiptAdjustmentTypeId = t.ReceiptAdjustmentTypeId WHERE r.ReceiptId = @receiptId", New With {receiptId})
    End Function

    Public Function GetAdjustmentTotal(criteria As TransactionCriteria) As Decimal
        ' COALESCE turns an empty sum into 0, so a period with no adjustments gives 0 and not
        ' null.
        Return QueryFirst(Of Decimal)("SELECT COALESCE(SUM(t.Amount), 0.0) FROM Transactions t WHERE t.ReceiptAdjustmentTypeId IS NOT NULL AND " & InPeriod, criteria)
    End Function

    Public Function GetReceiptReportFeeItems(receiptID As Integer) As List(Of ReceiptFeeItemBreakdown)
        ' Sums a fee item's amounts over all of the receipt's items, so one fee item appears once
        ' per receipt.
        Return Query(Of ReceiptFeeItemBreakdown)("SELECT fi.FeeItemId, fi.Name, fi.AccountId, SUM(rf.Amount) AS Amount FROM ReceiptFeeItems rf JOIN ReceiptItems ri ON ri.ReceiptItemId = rf.ReceiptItemId JOIN FeeItems fi ON fi.FeeItemId = rf.FeeItemId " &
                                                 "WHERE ri.ReceiptId = @receiptId GROUP BY fi.FeeItemId, fi.Name, fi.AccountId ORDER BY fi.Name", New With {.receiptId = receiptID})
    End Function

    Public Function GetReceiptTransactionsInfo(receiptId As Integer) As List(Of VoidTransactionInfo)
        Return Query(Of VoidTransactionInfo)("SELECT * FROM Transactions WHERE ReceiptId = @receiptId ORDER BY TransactionId", New With {receiptId})
    End Function

    Public Function GetReceiptTypes(includeBlankEntryFirst As Boolean) As List(Of String)
        ' GetNames lists the enum names in order of their underlying values.
        Dim names = [Enum].GetNames(GetType(ReceiptTypes)).ToList()
        If includeBlankEntryFirst Then names.Insert(0, "")
        Return names
    End Function

    Public Function GetSupportReceiptDetails(receiptId As Long) As SupportReceiptDetailsGridItem
        ' The total counts only transactions that are not void and is 0 when there are none. The
        ' LEFT JOINs keep the receipt when its customer or user row is missing.
        Return QueryFirst(Of SupportReceiptDetailsGridItem)("SELECT r.ReceiptId, r.ReceiptNumber, r.ReceiptType, r.ReceiptDate, c.Name AS CustomerName, u.UserName, r.Workstation, r.IsVoid, (SELECT COALESCE(SUM(Amount), 0.0) FROM Transactions WHERE ReceiptId = r.ReceiptId AND IsVoid = 0) AS Total " &
                                                            "FROM Receipts r LEFT JOIN Customers c ON c.CustomerId = r.CustomerId LEFT JOIN Users u ON u.UserId = r.UserId WHERE r.ReceiptId = @receiptId", New With {receiptId})
    End Function

    Public Function GetSupportTransactionItemsForReciept(receiptId As Long) As List(Of SupportTransactionGridItem)
        Return Query(Of SupportTransactionGridItem)("SELECT t.TransactionId, t.TransactionDate, t.Amount, p.Name AS PaymentType, cd.Name AS CashDrawer, a.Name AS Account, t.IsVoid FROM Transactions t LEFT JOIN PaymentTypes p ON p.PaymentTypeId = t.PaymentTypeId " &
                                                    "LEFT JOIN CashDrawers cd ON cd.CashDrawerId = t.CashDrawerId LEFT JOIN Accounts a ON a.AccountId = t.AccountId WHERE t.ReceiptId = @receiptId ORDER BY t.TransactionId", New With {receiptId})
    End Function

    Public Function GetSupportReceiptItemsForReceipt(receiptId As Long) As List(Of SupportReceiptItemGridItem)
        ' Each item's amount is the sum of its fee item rows, and 0 when it has none.
        Return Query(Of SupportReceiptItemGridItem)("SELECT ri.ReceiptItemId, ri.DocumentId, d.DocumentNumber, ri.FeeStructureId, fs.Name AS FeeStructureName, (SELECT COALESCE(SUM(Amount), 0.0) FROM ReceiptFeeItems WHERE ReceiptItemId = ri.ReceiptItemId) AS Amount " &
                                                    "FROM ReceiptItems ri LEFT JOIN Documents d ON d.DocumentId = ri.DocumentId LEFT JOIN FeeStructures fs ON fs.FeeStructureId = ri.FeeStructureId WHERE ri.ReceiptId = @receiptId ORDER BY ri.ReceiptItemId", New With {receiptId})
    End Function

    Public Function GetVoidReceipt(receiptId As Integer) As AdjustmentReceipt
        ' Reads the same data as GetAdjustmentReceipt, so it finds only receipts that have an
        ' adjustment transaction.
        Return GetAdjustmentReceipt(receiptId)
    End Function

    ''' <summary>Stores an adjustment receipt, with the next receipt number, and its transaction to the adjustment type's account.</summary>
    Public Function SaveReceiptAdjustment(adjustment As AdjustmentReceipt, userId As Integer, workstation As String) As List(Of ValidationItem)
        Dim items As New List(Of ValidationItem)
        ' Read as a late-bound row, so AffectsCash and AccountId are reached by name below.
        Dim type = QueryFirst(Of Object)("SELECT AccountId, AffectsCash FROM ReceiptAdjustmentTypes WHERE ReceiptAdjustmentTypeId = @ReceiptAdjustmentTypeId", New With {adjustment.ReceiptAdjustmentTypeId})
        If type Is Nothing Then items.Add(New ValidationItem("ReceiptAdjustmentTypeId", "An adjustment type is required."))
        ' Either sign is accepted, and only zero is rejected.
        If adjustment.Amount = 0 Then items.Add(New ValidationItem("Amount", "The amount cannot be zero."))
        ' A payment type and cash drawer are demanded only when the adjustment type affects cash.
        ' A null id counts as 0.
        If type IsNot Nothing AndAlso CBool(type.AffectsCash) Then
            If adjustment.PaymentTypeId.GetValueOrDefault() = 0 Then items.Add(New ValidationItem("PaymentTypeId", "A payment type is required."))
            If adjustment.CashDrawerId.GetValueOrDefault() = 0 Then items.Add(New ValidationItem("CashDrawerId", "A cash drawer is required."))
        End If
        ' All checks are reported together, and nothing is written or numbered while any fail.
        If items.Count > 0 Then Return items

        adjustment.UserId = userId
        adjustment.ReceiptNumber = _NextReceiptNumber()
        ' A null ReceiptDate becomes the local current time in the database.
        adjustment.ReceiptId = Insert("INSERT INTO Receipts (ReceiptNumber, ReceiptType, CustomerId, UserId, Workstation, ReceiptDate) VALUES (@ReceiptNumber, @ReceiptType, @CustomerId, @userId, @workstation, COALESCE(@ReceiptDate, datetime('now', 'localtime')))",
                                      New With {adjustment.ReceiptNumber, .ReceiptType = ReceiptTypes.Adjustment, adjustment.CustomerId, userId, workstation, adjustment.ReceiptDate})
        ' Copying ReceiptId, CustomerId and ReceiptDate from the stored receipt row keeps the
        ' transaction date equal to the receipt date, even when that date came from the default.
        ' The account comes from the adjustment type.
        Execute("INSERT INTO Transactions (ReceiptId, CustomerId, Amount, PaymentTypeId, CashDrawerId, AccountId, ReceiptAdjustmentTypeId, TransactionDate) SELECT ReceiptId, CustomerId, @Amount, @PaymentTypeId, @CashDrawerId, @AccountId, @ReceiptAdjustmentTypeId, ReceiptDate FROM Receipts WHERE ReceiptId = @ReceiptId",
                New With {adjustment.Amount, adjustment.PaymentTypeId, adjustment.CashDrawerId, .AccountId = type.AccountId, adjustment.ReceiptAdjustmentTypeId, adjustment.ReceiptId})
        Return items
    End Function

    Public Sub VoidAdjustmentAndRelatedTransactions(args As VoidAdjustmentArgs)
        ' Marks the receipt and all of its transactions void in one batch without removing rows.
        ' Queries filtering on IsVoid = 0, such as InPeriod, then leave them out.
        Execute("UPDATE Receipts SET IsVoid = 1 WHERE ReceiptId = @ReceiptId; UPDATE Transactions SET IsVoid = 1 WHERE ReceiptId = @ReceiptId", args)
    End Sub

    ''' <summary>
    ''' Shared by AddFeeStructureEntities and SaveFeeItem so both write the same columns.
    ''' </summary>
    Private Const InsertFeeItemSql As String = "INSERT INTO FeeItems (FeeStructureId, Name, FeeInputId, Amount, AccountId, IsActive, ShowAsReceiptItem) VALUES (@FeeStructureId, @Name, @FeeInputId, @Amount, @AccountId, @IsActive, @ShowAsReceiptItem)"

    ''' <summary>
    ''' Expects Transactions aliased as t and criteria with StartDate and EndDate. It also always
    ''' drops void transactions.
    ''' </summary>
    Private Shared ReadOnly InPeriod As String = "t.IsVoid = 0 AND " & InDateRange("t.TransactionDate", "StartDate", "EndDate")

    ''' <summary>Issues the next receipt number; the counter starts from the highest number already on a receipt.</summary>
    Private Function _NextReceiptNumber() As Integer
        ' ReceiptNumbers is seeded only when empty, from the highest receipt number or 0, and then
        ' incremented. For example, with receipts up to 240 the first call returns 241, and later
        ' calls continue from the stored counter.
        Return QueryFirst(Of Integer)("INSERT INTO ReceiptNumbers SELECT (SELECT COALESCE(MAX(ReceiptNumber), 0) FROM Receipts) WHERE NOT EXISTS (SELECT * FROM ReceiptNumbers); UPDATE ReceiptNumbers SET LastReceiptNumber = LastReceiptNumber + 1; SELECT LastReceiptNumber FROM ReceiptNumbers")
    End Function
End Class
