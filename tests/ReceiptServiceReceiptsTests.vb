''' <summary>
''' Seeds receipt 1 (number 7) with two receipt items, fee item amounts, an input quantity and a 26
''' transaction. Tests then read and update receipts, report fee details, and save, total, void and
''' delete adjustment receipts. Adjustments are counted over the month range held in _may.
''' </summary>
Public Class ReceiptServiceReceiptsTests
    Private ReadOnly _db As New TestDatabase()
    Private ReadOnly _service As Services.ReceiptService
    ''' <summary>
    ''' The seeded transaction and every adjustment date used below fall inside this range.
    ''' </summary>
    Private ReadOnly _may As New TransactionCriteria With {.StartDate = #5/1/2024#, .EndDate = #5/31/2024#}

    Public Sub New()
        ' Receipt item 1's fee amounts add to 16 and item 2's to 10, which together match the 26
        ' transaction. Adjustment type 2 (Refund) posts to the Refunds account.
        _db.Run("INSERT INTO Customers (CustomerId, Name) VALUES (1, 'Acme'); INSERT INTO Accounts (AccountId, Name) VALUES (1, 'Recording'), (2, 'Refunds'); INSERT INTO ReceiptAdjustmentTypes VALUES (1, 'Correction', 1, 0), (2, 'Refund', 2, 1); " &
                "INSERT INTO FeeItems (FeeItemId, FeeStructureId, Name) VALUES (1, 1, 'Base'); INSERT INTO ReceiptItems VALUES (1, 1, NULL, 1), (2, 1, NULL, 1); " &
                "INSERT INTO Receipts (ReceiptId, ReceiptNumber, CustomerId) VALUES (1, 7, 1); INSERT INTO ReceiptInputs VALUES (1, 1, 1, 3); INSERT INTO ReceiptFeeItems VALUES (1, 1, 1, 10), (2, 1, 2, 6), (3, 2, 1, 10); " &
                "INSERT INTO Transactions (ReceiptId, Amount, AccountId, TransactionDate) VALUES (1, 26, 1, '2024-05-01 09:00:00')")
        _service = New Services.ReceiptService(_db.ConnectionString)
    End Sub

    <Fact>
    Public Sub Receipts()
        Dim receipt = _service.GetReceiptById(1)
        ' Each receipt item's amount is the sum of its fee item rows.
        Assert.Equal({16D, 10D}, receipt.ReceiptItems.Select(Function(i) i.Amount))
        receipt.Workstation = "WS2"
        _service.UpdateReceipt(receipt)
        Assert.Equal("WS2", _service.GetReceiptById(1).Workstation)
        ' The list starts with an empty entry, then the two receipt type names.
        Assert.Equal(",Standard,Adjustment", String.Join(",", _service.GetReceiptTypes(True)))
        _service.AddEventLogReceiptDetail(New EventLogReceiptDetailsEntity With {.ReceiptId = 1, .Description = "Printed"})
        ' The entity gives no EventDate, so the stored date must be filled in on save.
        Assert.Equal(1, _db.Scalar(Of Integer)("SELECT COUNT(*) FROM EventLogReceiptDetails WHERE EventDate > '2024'"))
        Dim details = _service.GetSupportReceiptDetails(1, ReceiptTypes.Standard)
        ' The details give the customer, the 26 total, the transaction's account name, and one
        ' detail line per receipt item. The transaction info reports the same 26.
        Assert.Equal(("Acme", 26D, "Recording", 2, 26D), (details.ReceiptDetails(0).CustomerName, details.ReceiptDetails(0).Total, details.Transactions.Single().Account, details.ReceiptDetailItems.Count, _service.GetReceiptTransactionsInfo(1)(0).Amount))
    End Sub

    <Fact>
    Public Sub ReceiptFeeDetail()
        _service.SaveFeeItem(New FeeItem With {.FeeStructureId = 1, .Name = "Page", .FeeInputId = 1, .ShowAsReceiptItem = True}, False)
        ' Base is 20 because fee item 1 carries 10 on each receipt item. Page is 6, from receipt
        ' item 1 only.
        Assert.Equal({"Base 20", "Page 6"}, _service.GetReceiptReportFeeItems(1).Select(Function(f) f.Name & " " & f.Amount))
        Dim line = _service.GetFeeItemsToBeViewedAsReceiptLineItems(1).Single()
        ' The new fee item gets id 2. Its quantity of 3 comes from the seeded receipt input, and
        ' its amount is 6.
        Assert.Equal((2, 3D, 6D), (line.FeeItemId, line.Quantity.Value, line.Amount))
        Assert.Equal({1, 2}, _service.GetFeeItemIDsUsedForReceiptItem(1))
        Assert.Equal(3D, _service.GetFeeInputsForReceipt(1).Single().Quantity)
    End Sub

    <Fact>
    Public Sub Adjustments_CountInTotalsAndAdjustmentsOnlySummaryUntilVoided()
        ' A refund is negative and needs a payment type and a cash drawer, as the validation test
        ' shows.
        Dim refund As New AdjustmentReceipt With {.ReceiptAdjustmentTypeId = 2, .Amount = -5D, .PaymentTypeId = 1, .CashDrawerId = 1, .ReceiptDate = #5/31/2024 10:00:00 AM#}
        ' An empty result means there were no validation problems and the adjustment was saved.
        Assert.Empty(_service.SaveReceiptAdjustment(refund, 1, "WS1"))
        _service.SaveReceiptAdjustment(New AdjustmentReceipt With {.ReceiptAdjustmentTypeId = 1, .Amount = 3D, .ReceiptDate = #5/2/2024#}, 1, "WS1")
        Dim saved = _service.GetAdjustmentReceipt(refund.ReceiptId)
        ' The refund is numbered 8, one past the seeded receipt's 7.
        Assert.Equal((8, "Refund", -5D), (saved.ReceiptNumber, saved.AdjustmentTypeName, saved.Amount))
        Dim item = _service.GetAccountsWithAdjustmentsOnlySummary(_may).Single()
        ' Recording also holds the seeded 26, so only Refunds appears in the adjustments-only
        ' summary. The adjustment total is -5 plus 3, which is -2.
        Assert.Equal(("Refunds", -5D, -2D), (item.AccountName, item.Total, _service.GetAdjustmentTotal(_may)))
        _service.VoidAdjustmentAndRelatedTransactions(New DocuProCommon.Arguments.VoidAdjustmentArgs With {.ReceiptId = refund.ReceiptId})
        ' After voiding, the refund is marked void and only the correction's 3 remains in the
        ' total.
        Assert.Equal((True, 3D), (_service.GetVoidReceipt(refund.ReceiptId).VoidReceipt.IsVoid, _service.GetAdjustmentTotal(_may)))
        Assert.Empty(_service.GetAccountsWithAdjustmentsOnlySummary(_may))
    End Sub

    <Fact>
    Public Sub SaveReceiptAdjustment_Validates()
        ' Joins the property names of the returned problems in the order they are reported.
        Dim problems = Function(a As AdjustmentReceipt) String.Join(",", _service.SaveReceiptAdjustment(a, 1, "WS1").Select(Function(v) v.PropertyName))
        ' Type 9 does not exist and no amount is given.
        Assert.Equal("ReceiptAdjustmentTypeId,Amount", problems(New AdjustmentReceipt With {.ReceiptAdjustmentTypeId = 9}))
        ' The refund type requires a payment type and a cash drawer.
        Assert.Equal("PaymentTypeId,CashDrawerId", problems(New AdjustmentReceipt With {.ReceiptAdjustmentTypeId = 2, .Amount = 5D}))
        ' The correction type needs neither.
        Assert.Equal("", problems(New AdjustmentReceipt With {.ReceiptAdjustmentTypeId = 1, .Amount = 5D}))
    End Sub

    <Fact>
    Public Sub DeleteReceipt_ReissuesTheLastNumberOnlyWhenAsked()
        _db.Run("INSERT INTO ReceiptNumbers VALUES (7)")
        ' True deletes receipt 1 with its items, inputs and transactions, and lets number 7 be
        ' issued again.
        _service.DeleteReceipt(1, True)
        Assert.Null(_service.GetReceiptById(1))
        Assert.Equal(0, _db.Scalar(Of Integer)("SELECT (SELECT COUNT(*) FROM ReceiptItems) + (SELECT COUNT(*) FROM ReceiptInputs) + (SELECT COUNT(*) FROM Transactions)"))
        Dim adjustment As New AdjustmentReceipt With {.ReceiptAdjustmentTypeId = 1, .Amount = 1D}
        _service.SaveReceiptAdjustment(adjustment, 1, "WS1")
        ' The next adjustment receives the reissued 7.
        Assert.Equal(7, adjustment.ReceiptNumber)
        _service.DeleteReceipt(adjustment.ReceiptId, False)
        ' With False, the last number stays at 7 rather than being rolled back.
        Assert.Equal(7, _db.Scalar(Of Integer)("SELECT LastReceiptNumber FROM ReceiptNumbers"))
    End Sub

    <Fact>
    Public Sub PoaTransactions_StayWhileAReceiptBelongsToThePoa()
        ' POA 5 has a transaction but no receipt. Receipt 1 now belongs to POA 6.
        _db.Run("INSERT INTO Transactions (PoaId, Amount) VALUES (5, 100), (6, 50); UPDATE Receipts SET PoaId = 6")
        Assert.Equal((False, True), (_service.DoesPoaHaveReceipt(5), _service.DoesPoaHaveReceipt(6)))
        _service.DeleteExistingPoaTransactions(5)
        _service.DeleteExistingPoaTransactions(6)
        ' POA 6's transaction stays because a receipt belongs to it; POA 5's is deleted.
        Assert.Equal("6", _db.Scalar(Of String)("SELECT group_concat(PoaId) FROM Transactions"))
    End Sub

    <Fact>
    Public Sub AdjustmentForm_DateTimeFlags()
        ' Without the default_receipttime option, the form leaves the date and time blank.
        Assert.True(_service.GetReceiptAdjustmentInitializationInfo(1).LeaveReceiptDateTimeBlank)
        _db.Run("INSERT INTO Options VALUES ('default_receipttime', NULL, 'Y')")
        Dim form = _service.GetReceiptAdjustmentInitializationInfo(1)
        ' The value 'Y' sets the date and time on open only.
        Assert.Equal((True, False, False), (form.SetReceiptDateTimeOnOpen, form.SetReceiptDateTimeOnSave, form.LeaveReceiptDateTimeBlank))
    End Sub
End Class
