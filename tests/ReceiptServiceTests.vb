''' <summary>
''' Seeds three accounts, then saves, validates, lists and deletes fee inputs, fee structures, fee
''' items, payment types, cash drawers and adjustment types. Deletion refuses a fee input that is in
''' use, but makes a used payment type or cash drawer inactive. Fee setup is exported to JSON and
''' imported into a second, empty database.
''' </summary>
Public Class ReceiptServiceTests
    Private ReadOnly _db As New TestDatabase()
    Private ReadOnly _service As Services.ReceiptService

    Public Sub New()
        ' The ids are 1 to 3: Recording (type 1, active), Escrow (type 2) and Old (inactive).
        _db.Run("INSERT INTO Accounts (Name, AccountType, IsActive) VALUES ('Recording', 1, 1), ('Escrow', 2, 1), ('Old', 1, 0)")
        _service = New Services.ReceiptService(_db.ConnectionString)
    End Sub

    <Fact>
    Public Sub FeeInputs_HaveUniqueCodes_ConvertAndDeleteOnlyWhenUnused()
        Dim pages As New FeeInput With {.Name = "Pages", .Code = "P"}
        Assert.Empty(_service.SaveFeeInput(pages, True))
        Assert.Equal("Pages", _service.GetFeeInputEntity(pages.FeeInputId).Name)
        ' The code lookup ignores case; an unknown code gives an empty string.
        Assert.Equal("Pages", _service.ConvertFeeInputCodeToName("p"c))
        Assert.Equal("", _service.ConvertFeeInputCodeToName("X"c))
        ' 'p' matches P regardless of case, so only X is unmatched.
        Assert.Equal({"X"}, _service.GetUnmatchedFeeInputs(New List(Of String) From {"p", "X"}))
        _db.Run("INSERT INTO FeeItems (FeeStructureId, FeeInputId) VALUES (1, 1)")
        ' A fee item uses input 1, so the delete reports one problem and keeps the input.
        Assert.Single(_service.DeleteFeeInput(1, "P"))
        _db.Run("DELETE FROM FeeItems")
        Assert.Empty(_service.DeleteFeeInput(1, "P"))
        ' Once unused, the input is deleted and reads as Nothing.
        Assert.Null(_service.GetFeeInputEntity(1))
    End Sub

    <Fact>
    Public Sub FeeStructuresAndItems_AreSavedValidatedAndListed()
        _db.Run("INSERT INTO CustomFields (Name) VALUES ('Parcel'); INSERT INTO FeeInputs (Name, Code) VALUES ('Pages', 'P')")
        Assert.Empty(_service.SaveFeeStructure(New FeeStructure With {.Name = "Deed"}, True))
        Dim item As New FeeItem With {.FeeStructureId = 1, .Amount = 10, .AccountId = 1}
        Assert.Empty(_service.SaveFeeItem(item, True))
        ' Three problems are expected for this item: structure 9 does not exist, it uses account
        ' 2, and the amount is negative.
        Assert.Equal(3, _service.ValidateFeeItem(New FeeItem With {.FeeStructureId = 9, .AccountId = 2, .Amount = -1}).Count)
        _service.UpdateFeeItemActiveStatus(item.FeeItemId, False)
        Assert.Equal(0, _db.Scalar(Of Integer)("SELECT IsActive FROM FeeItems"))
        ' Matching ignores case and returns the stored name; Plat has no structure.
        Assert.Equal({"Deed"}, _service.GetMatchingFeeStructures(New List(Of String) From {"deed", "Plat"}))
        Dim info = _service.GetFeeStructuresListInitializationInfo()
        ' The custom field choices start with a blank entry.
        Assert.Equal({"", "Parcel"}, info.FeeInputInputInitializationInfo.CustomFields.Select(Function(c) c.DisplayText))
        Assert.Equal("P", info.FeeInputs.Single().Code)
        Assert.Equal("Deed", info.FeeStructures.Single().Name)
    End Sub

    <Fact>
    Public Sub DeleteFeeStructure_TakesItsItemsWithIt()
        _db.Run("INSERT INTO FeeStructures (Name) VALUES ('Deed'); INSERT INTO FeeItems (FeeStructureId) VALUES (1)")
        ' Deleting the structure also removes its items.
        Assert.True(_service.DeleteFeeStructure(1).WasDeleted)
        Assert.Equal(0, _db.Scalar(Of Integer)("SELECT COUNT(*) FROM FeeItems"))
    End Sub

    <Fact>
    Public Sub FeeSetupExport_ReadBackIntoAnEmptyDatabase_GivesTheSameSetup()
        ' Structure 1 uses input P only, and structure 2 uses input L.
        _db.Run("INSERT INTO FeeInputs (Name, Code) VALUES ('Pages', 'P'), ('Lots', 'L'); INSERT INTO FeeStructures (Name) VALUES ('Deed'), ('Plat'); INSERT INTO FeeItems (FeeStructureId, FeeInputId, Amount, AccountId, IsActive, ShowAsReceiptItem) VALUES (1, 1, 1.5, 1, 1, 1), (1, NULL, 10, 1, 0, 0), (2, 2, 4, 1, 1, 0)")
        Dim ids As New List(Of Integer) From {1}
        Dim json = Text.Json.JsonSerializer.Serialize(_service.GetFeeInputSetupDataForExport(ids))
        Dim file = Text.Json.JsonSerializer.Deserialize(Of DocuProCommon.ExportClasses.FeeStructures.FeeSetupExport)(json)
        ' Only inputs used by the exported structures are included, so L is left out.
        Assert.Equal("P", file.FeeInputs.Single().Code)
        ' A second, empty TestDatabase is the import target.
        Dim target As New Services.ReceiptService(New TestDatabase().ConnectionString)
        ' Inputs are imported before the structures. The final check requires the re-export to
        ' serialize to exactly the same JSON.
        target.AddMissingFeeInputsFromFeeStructureImport(file.FeeInputs)
        target.AddFeeStructureEntities(file.FeeStructures)
        Assert.Equal(json, Text.Json.JsonSerializer.Serialize(target.GetFeeInputSetupDataForExport(ids)))
    End Sub

    <Fact>
    Public Sub PaymentTypes_AreSavedFilteredAndDeletedWhenUnusedElseMadeInactive()
        Assert.Empty(_service.SavePaymentType(New PaymentType With {.Name = "Check", .RequiresReference = True, .IsRefund = True}, True))
        Assert.Empty(_service.SavePaymentType(New PaymentType With {.Name = "Cash", .IsCash = True}, True))
        ' Cash was saved second, so its id is 2.
        Assert.Equal(2, _service.GetCashPaymentTypeID())
        Assert.True(_service.IsReferenceRequiredForPaymentType(1))
        Assert.Equal("Check", _service.GetPaymentTypes(New PaymentTypeCriteria With {.OnlyIncludeFlaggedAsRefund = True}).Single().Name)
        _db.Run("INSERT INTO Transactions (Amount, PaymentTypeId) VALUES (5, 2)")
        ' Payment type 2 is used by a transaction, so it is made inactive and the message says so.
        Assert.Contains("inactive", _service.DeletePaymentType(2).Single().Message)
        ' Payment type 1 is unused and is deleted outright.
        Assert.Empty(_service.DeletePaymentType(1))
        ' Default criteria still list the inactive Cash type.
        Assert.Equal("Cash", _service.GetPaymentTypes(New PaymentTypeCriteria()).Single().Name)
        Assert.Equal(0, _db.Scalar(Of Integer)("SELECT IsActive FROM PaymentTypes"))
    End Sub

    <Fact>
    Public Sub CashDrawers_AreDeletedWhenUnusedElseMadeInactive()
        Assert.Empty(_service.SaveCashDrawer(New CashDrawer With {.Name = "Front"}, True))
        _db.Run("INSERT INTO CashDrawers (Name) VALUES ('Back'); INSERT INTO Transactions (Amount, CashDrawerId) VALUES (5, 1)")
        ' Drawer 1 is used by a transaction and is made inactive; drawer 2 is unused and is
        ' deleted.
        Assert.True(_service.DeleteCashDrawer(1).WasMadeInactive)
        Assert.True(_service.DeleteCashDrawer(2).WasDeleted)
        ' Unlike payment types, default criteria leave out inactive drawers.
        Assert.Empty(_service.GetCashDrawers(New CashDrawerCriteria()))
        Assert.Equal("Front", _service.GetCashDrawers(New CashDrawerCriteria With {.IncludeInactive = True}).Single().Name)
    End Sub

    <Fact>
    Public Sub AdjustmentTypes_OfferRefundTypesAndRevenueAccounts()
        _db.Run("INSERT INTO PaymentTypes (Name, IsRefund) VALUES ('Cash', 0), ('Refund', 1)")
        Dim info = _service.GetEditReceiptAdjustmentTypeInitializationInfo()
        ' Only refund-flagged payment types follow the blank entry.
        Assert.Equal({"", "Refund"}, info.PaymentTypes.Select(Function(i) i.DisplayText))
        ' Only the active type 1 account is offered, so Escrow and Old are absent.
        Assert.Equal({"", "Recording"}, info.RevenueAccounts.Select(Function(i) i.DisplayText))
        Assert.Empty(_service.SaveReceiptAdjustmentType(New ReceiptAdjustmentType With {.Name = "Refund", .AccountId = 1}, True))
        Assert.Empty(_service.SaveReceiptAdjustmentType(New ReceiptAdjustmentType With {.Name = "Escrow", .AccountId = 2}, True))
        Assert.True(_service.IsRevenueAccountSetupForAdjustmentType(1))
        ' Adjustment type 2 posts to Escrow, which is not a revenue account.
        Assert.False(_service.IsRevenueAccountSetupForAdjustmentType(2))
        _service.DeleteReceiptAdjustmentType(2)
        ' After type 2 is deleted, passing Nothing lists the one remaining type.
        Assert.Equal("Refund", _service.GetReceiptAdjustmentTypes(Nothing).Single().Name)
    End Sub
End Class
