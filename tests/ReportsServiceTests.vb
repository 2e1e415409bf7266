Imports DocuProCommon.Reports.Criteria
Imports DocuProCommon.Reports.POCO

Public Class ReportsServiceTests
    ''' <summary>
    ''' xUnit builds a new class instance for each test, so each test gets its own empty database
    ''' from the schema, and seed ids can repeat across tests.
    ''' </summary>
    Private ReadOnly _db As New TestDatabase()

    ''' <summary>
    ''' Seeds five documents, and each one except R-1 and R-3 is shut out by exactly one filter: R-2
    ''' is restricted, R-4 is in department 2, and OLD falls outside the date. The criteria it
    ''' returns select user 1, department 1 and the single day 2026-02-01.
    ''' </summary>
    Private Function _SeedFeeAndReception() As FeeAndReceptionReportCriteria(Of FeeAndReceptionReportIntermediateItem)
        _db.Run("INSERT INTO Users (UserId, UserName) VALUES (1, 'clerk'), (2, 'boss'); INSERT INTO UserSecurityKeys VALUES (2, 'view_res');
            INSERT INTO Instruments (InstrumentId, Name) VALUES (1, 'Deed'), (2, 'Lien');
            INSERT INTO Documents (DocumentId, DocumentNumber, DepartmentId, InstrumentId, RecordedDate, IsRestricted) VALUES (1, 'R-1', 1, 1, '2026-02-01', 0), (2, 'R-2', 1, 2, '2026-02-01 10:00:00', 1), (3, 'R-3', 1, 1, '2026-02-01 11:00:00', 0), (4, 'R-4', 2, 1, '2026-02-01 12:00:00', 0), (5, 'OLD', 1, 1, '2025-01-01', 0);
            INSERT INTO Parties (DocumentId, PartyType, Name, IsPrimary) VALUES (1, 1, 'Smith,John', 1), (1, 1, 'Doe,Jane', 0), (1, 2, 'Bank,First', 1);
            INSERT INTO Legals (DocumentId, Description) VALUES (1, 'Lot 4');
            INSERT INTO RelatedDocuments VALUES (1, 5);
            INSERT INTO Accounts (AccountId, Name, AccountType) VALUES (1, 'Recording', 1), (2, 'Surcharge', 1);
            INSERT INTO FeeItems (FeeItemId, FeeStructureId, AccountId) VALUES (1, 1, 1), (2, 1, 2);
            INSERT INTO Receipts (ReceiptId, IsVoid) VALUES (1, 0), (2, 1); INSERT INTO ReceiptItems (ReceiptItemId, ReceiptId, DocumentId) VALUES (1, 1, 1), (2, 2, 1), (3, 1, 3);
            INSERT INTO ReceiptFeeItems (ReceiptItemId, FeeItemId, Amount) VALUES (1, 1, 10), (1, 2, 2), (2, 1, 50), (3, 1, 7)")
        ' With the start and end on the same day, R-3 at 11:00 is still expected, so the end date
        ' has to cover that whole day. The comma setting turns 'Smith,John' into 'John Smith'.
        Return New FeeAndReceptionReportCriteria(Of FeeAndReceptionReportIntermediateItem) With {.UserId = 1, .RecordedDateStart = #2/1/2026#, .RecordedDateEnd = #2/1/2026#, .DepartmentIds = New List(Of Integer) From {1}, .TransposeFirstAndLastName = True, .TranspositionDeliminateCharachter = ","}
    End Function

    <Fact>
    Public Sub FeeAndReceptionReport_FillsEachSectionFromItsFlag()
        Dim criteria = _SeedFeeAndReception()
        Dim service As New Services.ReportsService(_db.ConnectionString)
        ' With every Show flag still at its default, the legals section comes back as Nothing
        ' rather than as an empty list.
        Assert.Null(service.GetFeeAndReceptionReportData(criteria).Legals)
        criteria.ShowAccountBreakdown = True : criteria.ShowLegals = True : criteria.ShowRelatedDocuments = True : criteria.ShowAllParties = True
        Dim data = service.GetFeeAndReceptionReportData(criteria)
        ' R-2, R-4 and OLD drop out for restriction, department and date.
        Assert.Equal({"R-1", "R-3"}, data.Documents.Select(Function(d) d.DocumentNumber))
        ' 12 = 10 + 2 for R-1, and the voided 50 is left out; R-3 has only its 7.
        Assert.Equal({12D, 7D}, data.Documents.Select(Function(d) d.Fees))
        ' There is one row for each document and account pair, with the void receipt's amounts
        ' left out.
        Assert.Equal({"1 Recording 10", "1 Surcharge 2", "3 Recording 7"}, data.RevenueAccountsBreakdown.Select(Function(b) $"{b.DocumentId} {b.AccountName} {b.Amount:0}"))
        ' Both type-1 parties of R-1 are expected, each with the name turned around at the comma.
        Assert.Equal({"John Smith", "Jane Doe"}, data.Grantors.Select(Function(p) p.Name))
        Assert.Equal("First Bank", data.Grantees.Single().Name)
        Assert.Equal("Lot 4", data.Legals.Single().Description)
        ' OLD lies outside the date range, yet it still comes back as the related document because
        ' the link is followed from R-1.
        Assert.Equal("OLD", data.RelatedToDocuments.Single().RelatedDocumentNumber)
        ' No RelatedDocuments row points at R-1 or R-3, so the reverse direction is empty.
        Assert.Empty(data.RelatedFromDocuments)
        ' Ids 1 and 3 are both Deeds, so there is a single summary: 2 documents and 12 + 7 = 19 in
        ' fees.
        Dim summary = service.GetFeeAndReceptionReportInstrumentSummaries(service.GetFeeAndReceptionReportDocumentIds(criteria)).Single()
        Assert.Equal("Deed 2 19", $"{summary.InstrumentName} {summary.DocumentCount} {summary.FeeTotal:0}")
    End Sub

    <Fact>
    Public Sub FeeAndReceptionReport_PartyListsFollowShowAddressesAndShowAllParties()
        Dim criteria = _SeedFeeAndReception()
        Dim service As New Services.ReportsService(_db.ConnectionString)
        ' Each tuple is (ShowAddresses, ShowAllParties).
        For Each flags In {(True, True), (True, False), (False, False)}
            criteria.ShowAddresses = flags.Item1 : criteria.ShowAllParties = flags.Item2
            Dim data = service.GetFeeAndReceptionReportData(criteria)
            ' The primary-party lists depend only on ShowAddresses.
            Assert.Equal(flags.Item1, data.PrimaryGrantors IsNot Nothing AndAlso data.PrimaryGrantees IsNot Nothing)
            ' The full party lists are expected only when ShowAllParties is on and ShowAddresses
            ' is off, so address mode wins when both flags are set.
            Assert.Equal(flags.Item2 AndAlso Not flags.Item1, data.Grantors IsNot Nothing AndAlso data.Grantees IsNot Nothing)
        Next
    End Sub

    <Fact>
    Public Sub FeeAndReceptionReport_KeepsRestrictedDocumentsFromAUserWithoutViewRes()
        Dim criteria = _SeedFeeAndReception()
        Dim service As New Services.ReportsService(_db.ConnectionString)
        ' User 1 holds no security key, so restricted document 2 is left out.
        Assert.Equal({1, 3}, service.GetFeeAndReceptionReportDocumentIds(criteria))
        criteria.UserId = 2
        ' User 2 holds view_res, so document 2 comes in, while R-4 is still kept out by the
        ' department filter.
        Assert.Equal({1, 2, 3}, service.GetFeeAndReceptionReportDocumentIds(criteria))
    End Sub

    <Fact>
    Public Sub FeeAndReceptionAndTractIndexForms_ReadTheirOptionsAndLists()
        ' User 4 belongs to department 2 only, so that is the only department offered. In these
        ' Options rows the middle column is NULL, whereas the user-prints test puts a user id
        ' there.
        _db.Run("INSERT INTO Users (UserId, UserName) VALUES (4, 'clerk'); INSERT INTO UserSecurityKeys VALUES (4, 'view_res'); INSERT INTO Departments (DepartmentId, Name) VALUES (1, 'Land'), (2, 'Vital'); INSERT INTO UserDepartments VALUES (4, 2); INSERT INTO Customers (CustomerId, Name) VALUES (1, 'Title Co'); INSERT INTO Options VALUES ('county_name', NULL, 'Lake'), ('show_volcert', NULL, '1'), ('legal_custom1_label', NULL, 'Tract')")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        Dim info As DocuProCommon.Reports.InitializationInfo.FeeAndReceptionReportFormInitializationInfo = service.GetFeeAndReceptionReportFormInitializationInfo(4, "server", "records")
        Assert.Equal("Lake", info.CountyName)
        Assert.True(info.AuthorizedToViewRestrictedDocuments)
        ' No licensing data is seeded, so the expected answer is false.
        Assert.False(info.IsLicensedForExtendedFieldsModule)
        Assert.Equal("Vital", info.Departments.Single().DisplayText)
        Assert.Equal("Title Co", info.Customers.Single().DisplayText)
        ' No Book or Page label option is seeded, so these are the default texts, and only the
        ' custom legal label comes from Options.
        Assert.Equal("Book Page Tract", $"{info.BookLabel} {info.PageLabel} {info.LegalsSubreportInitializationInfo.CustomLabel1}")
        Dim tract = service.GetTractIndexReportInitializationInfo()
        Assert.True(tract.ShowVolCert)
        ' Only show_volcert is seeded, so this label is the default text.
        Assert.Equal("Vol/Cert", tract.VolCertLabelText)
    End Sub

    <Fact>
    Public Sub UserPrintsForm_ListsTrackedUsersAfterAnAllEntryWithTheUsersFormState()
        ' The rep_state_usrprnt row is tied to user 2, the user whose form state is read below.
        _db.Run("INSERT INTO Users (UserId, UserName, TracksPrints) VALUES (1, 'zed', 1), (2, 'amy', 1), (3, 'off', 0); INSERT INTO Options VALUES ('rep_state_usrprnt', 2, 'x=1')")
        Dim info = New Services.ReportsService(_db.ConnectionString).GetUserPrintsCriteriaFormInitializationInfo(2)
        ' The 'All Users' entry comes first, and the tracked users follow sorted by name; 'off' is
        ' left out because its TracksPrints is 0.
        Assert.Equal({"All Users", "amy", "zed"}, info.UserFilters.Select(Function(u) u.DisplayText))
        Assert.Equal("x=1", info.FormState)
    End Sub

    <Fact>
    Public Sub RenewalReports_ReadOneByIdAndAListByIds()
        _db.Run("INSERT INTO BusinessRegistrations VALUES (1, 'Zephyr Feed', 'A. Owner', '1 Main', '2027-01-31'), (2, 'Acme Tack', 'B. Owner', '2 Main', NULL), (3, 'Other', NULL, NULL, NULL); INSERT INTO CPLs VALUES (7, 'C-7', 'Pat Smith', '3 Elm', '2027-03-01')")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        Assert.Equal("Zephyr Feed", service.GetBusinessRegistrationReportItem(1).BusinessName)
        ' The names come back sorted, Acme before Zephyr, and not in the order the ids were given.
        Assert.Equal({"Acme Tack", "Zephyr Feed"}, service.GetBusinessRegistrationRenewalReportData(New List(Of Integer) From {1, 2}).Select(Function(r) r.BusinessName))
        ' An unknown id gives Nothing rather than an exception.
        Assert.Null(service.GetBusinessRegistrationReportItem(9))
        ' ExpirationDate is nullable, since registrations can hold NULL there.
        Assert.Equal(New Date(2027, 3, 1), service.GetCPLRenewalReportItem(7).ExpirationDate.Value)
        Assert.Equal("C-7", service.GetCPLRenewalReportData(New List(Of Integer) From {7}).Single().LicenseNumber)
    End Sub

    <Fact>
    Public Sub AdjustmentReports_ListThePeriodAndSumPerTypeByAffectsCash()
        _db.Run("INSERT INTO ReceiptAdjustmentTypes (ReceiptAdjustmentTypeId, Name, AffectsCash) VALUES (1, 'Refund', 1), (2, 'Write-off', 0); INSERT INTO Transactions (TransactionId, ReceiptId, Amount, ReceiptAdjustmentTypeId, TransactionDate, IsVoid) VALUES (1, 10, -5, 1, '2026-03-01 09:00:00', 0), (2, 11, -2, 1, '2026-03-02 09:00:00', 0), (3, 12, -4, 2, '2026-03-02 10:00:00', 0), (4, 13, -9, 1, '2026-04-01 09:00:00', 0)")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        ' The end date of 3/2 still takes in the 10:00 transaction on that day, while the April
        ' one is left out.
        Dim items = service.GetReceiptAdjustmentReportItems(New AdjustmentReportCriteria With {.StartDate = #3/1/2026#, .EndDate = #3/2/2026#})
        Assert.Equal({1, 2, 3}, items.Select(Function(i) i.TransactionId))
        Dim ids = New List(Of String) From {"1", "2", "3"}
        ' With AffectsCash True only Refund qualifies among ids 1–3: -5 + -2 = -7. Transaction 4
        ' is also a Refund but is not in the list.
        Assert.Equal(-7D, service.GetReceiptAdjustmentSummaryItems(ids, True).Single().Total)
        Assert.Equal("Write-off", service.GetReceiptAdjustmentSummaryItems(ids, False).Single().AdjustmentType)
        ' Passing Nothing for AffectsCash drops that filter, so both adjustment types are summed.
        Assert.Equal(2, service.GetReceiptAdjustmentSummaryItems(ids, Nothing).Count)
    End Sub

    <Fact>
    Public Sub RevenueSummary_SumsEachRevenueAccountsFeesAndAdjustmentsLeavingOutVoids()
        ' Account 2 has AccountType 2, and the expected result shows it is left out of the revenue
        ' summary. Receipt 2 is void, and receipt 3 falls after the period.
        _db.Run("INSERT INTO Accounts (AccountId, Name, AccountType) VALUES (1, 'Recording', 1), (2, 'Escrow', 2); INSERT INTO FeeItems (FeeItemId, FeeStructureId, AccountId) VALUES (1, 1, 1), (2, 1, 2);
            INSERT INTO Receipts (ReceiptId, ReceiptDate, IsVoid) VALUES (1, '2026-05-31 17:00:00', 0), (2, '2026-05-02', 1), (3, '2026-06-01', 0); INSERT INTO ReceiptItems (ReceiptItemId, ReceiptId) VALUES (1, 1), (2, 2), (3, 3);
            INSERT INTO ReceiptFeeItems (ReceiptItemId, FeeItemId, Amount) VALUES (1, 1, 10), (1, 2, 50), (2, 1, 99), (3, 1, 7);
            INSERT INTO Transactions (Amount, AccountId, ReceiptAdjustmentTypeId, TransactionDate, IsVoid) VALUES (4, 1, 1, '2026-05-01', 0), (9, 1, 1, '2026-05-02 08:00:00', 1)")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        Dim rows = service.GetRevenueSummaryReportData(New RevenueSummaryReportCriteria(Of RevenueSummaryReportItem) With {.StartDate = #5/1/2026#, .EndDate = #5/31/2026#})
        Assert.Equal("Recording", rows.Single().AccountName)
        ' 14 = the 10 fee + the 4 adjustment.
        Assert.Equal(14D, rows.Single().Total)
    End Sub

    <Fact>
    Public Sub BirthDeathRecords_SelectsByTypeAndDates()
        _db.Run("INSERT INTO BirthDeathRecords VALUES (1, 'Birth', 'Ann', '2026-01-02', 'Town'), (2, 'Death', 'Bob', '2026-01-03', 'Town'), (3, 'Birth', 'Cy', '2025-12-30', 'Town')")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        ' Cy is a Birth but dated before the start date, and Bob is the wrong record type, so only
        ' Ann is left.
        Dim births = service.GetBirthDeathRecords(New BirthDeathRecordsReportCriteria With {.RecordType = "Birth", .StartDate = #1/2/2026#})
        Assert.Equal("Ann", births.Single().Name)
        ' Empty criteria apply no filters, so all three records come back.
        Assert.Equal(3, service.GetBirthDeathRecords(New BirthDeathRecordsReportCriteria).Count)
    End Sub

    <Fact>
    Public Sub ReportDefinitions_LookupsAndSubdefinitionRemoval()
        ' The ReportSubdefinitions rows hold the subdefinition id followed by the report
        ' definition id.
        _db.Run("INSERT INTO ReportDefinitions (ReportDefinitionId, Name, ReportType) VALUES (1, 'B', 3), (2, 'A', 3), (3, 'C', 2); INSERT INTO ReportSubdefinitions VALUES (10, 1), (11, 1), (12, 2)")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        ' Both type-3 definitions are returned ordered by name, A (id 2) then B (id 1); type 3 is
        ' the type this enum value matches here.
        Assert.Equal({2, 1}, service.GetReportDefinitionComboBoxItemsByReportType(ReportTypes.BusinessRegistrationRenewal).Select(Function(i) i.Value))
        Assert.Equal("C", service.GetReportName(3))
        Assert.Equal(ReportTypes.CPLRenewal, service.GetReportTypeForReportDefinition(3))
        ' The ids given are matched against subdefinition ids: 10 and 12 go, and 11 is kept even
        ' though it shares report 1 with 10.
        service.RemoveSubdefinitionRecordsForReport(New List(Of Integer) From {10, 12})
        ' With one row left, group_concat returns just "11", which is read back as a number.
        Assert.Equal(11L, _db.Scalar(Of Long)("SELECT group_concat(ReportSubdefinitionId) FROM ReportSubdefinitions"))
    End Sub
End Class
