Imports DocuProCommon.Reports.Criteria
Imports DocuProCommon.Reports.POCO

Public Class ReportsServiceTests
    Private ReadOnly _db As New TestDatabase()

    <Fact>
    Public Sub RenewalReports_ReadOneByIdAndAListByIds()
        _db.Run("INSERT INTO BusinessRegistrations VALUES (1, 'Zephyr Feed', 'A. Owner', '1 Main', '2027-01-31'), (2, 'Acme Tack', 'B. Owner', '2 Main', NULL), (3, 'Other', NULL, NULL, NULL); INSERT INTO CPLs VALUES (7, 'C-7', 'Pat Smith', '3 Elm', '2027-03-01')")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        Assert.Equal("Zephyr Feed", service.GetBusinessRegistrationReportItem(1).BusinessName)
        Assert.Equal({"Acme Tack", "Zephyr Feed"}, service.GetBusinessRegistrationRenewalReportData(New List(Of Integer) From {1, 2}).Select(Function(r) r.BusinessName))
        Assert.Null(service.GetBusinessRegistrationReportItem(9))
        Assert.Equal(New Date(2027, 3, 1), service.GetCPLRenewalReportItem(7).ExpirationDate.Value)
        Assert.Equal("C-7", service.GetCPLRenewalReportData(New List(Of Integer) From {7}).Single().LicenseNumber)
    End Sub

    <Fact>
    Public Sub AdjustmentReports_ListThePeriodAndSumPerTypeByAffectsCash()
        _db.Run("INSERT INTO ReceiptAdjustmentTypes (ReceiptAdjustmentTypeId, Name, AffectsCash) VALUES (1, 'Refund', 1), (2, 'Write-off', 0); INSERT INTO Transactions (TransactionId, ReceiptId, Amount, ReceiptAdjustmentTypeId, TransactionDate, IsVoid) VALUES (1, 10, -5, 1, '2026-03-01 09:00:00', 0), (2, 11, -2, 1, '2026-03-02 09:00:00', 0), (3, 12, -4, 2, '2026-03-02 10:00:00', 0), (4, 13, -9, 1, '2026-04-01 09:00:00', 0)")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        Dim items = service.GetReceiptAdjustmentReportItems(New AdjustmentReportCriteria With {.StartDate = #3/1/2026#, .EndDate = #3/2/2026#})
        Assert.Equal({1, 2, 3}, items.Select(Function(i) i.TransactionId))
        Dim ids = New List(Of String) From {"1", "2", "3"}
        Assert.Equal(-7D, service.GetReceiptAdjustmentSummaryItems(ids, True).Single().Total)
        Assert.Equal("Write-off", service.GetReceiptAdjustmentSummaryItems(ids, False).Single().AdjustmentType)
        Assert.Equal(2, service.GetReceiptAdjustmentSummaryItems(ids, Nothing).Count)
    End Sub

    <Fact>
    Public Sub RevenueSummary_SumsEachRevenueAccountAndLeavesOutVoids()
        _db.Run("INSERT INTO Accounts (AccountId, Name, AccountType) VALUES (1, 'Recording', 1), (2, 'Escrow', 2); INSERT INTO Transactions (Amount, AccountId, TransactionDate, IsVoid) VALUES (10, 1, '2026-05-01 08:00:00', 0), (4, 1, '2026-05-31 17:00:00', 0), (99, 1, '2026-05-02 08:00:00', 1), (50, 2, '2026-05-02 08:00:00', 0), (7, 1, '2026-06-01 08:00:00', 0)")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        Dim rows = service.GetRevenueSummaryReportData(New RevenueSummaryReportCriteria(Of RevenueSummaryReportItem) With {.StartDate = #5/1/2026#, .EndDate = #5/31/2026#})
        Assert.Equal("Recording", rows.Single().AccountName)
        Assert.Equal(14D, rows.Single().Total)
    End Sub

    <Fact>
    Public Sub BirthDeathRecords_SelectsByTypeAndDates()
        _db.Run("INSERT INTO BirthDeathRecords VALUES (1, 'Birth', 'Ann', '2026-01-02', 'Town'), (2, 'Death', 'Bob', '2026-01-03', 'Town'), (3, 'Birth', 'Cy', '2025-12-30', 'Town')")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        Dim births = service.GetBirthDeathRecords(New BirthDeathRecordsReportCriteria With {.RecordType = "Birth", .StartDate = #1/1/2026#})
        Assert.Equal("Ann", births.Single().Name)
        Assert.Equal(3, service.GetBirthDeathRecords(New BirthDeathRecordsReportCriteria).Count)
    End Sub
End Class
