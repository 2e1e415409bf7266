''' <summary>
''' Supplies the data for the registration, CPL, fee-and-reception, adjustment, revenue and
''' birth/death reports, and reads report definitions. Most methods run one parameterized query. The
''' fee-and-reception rows and their id list come from one shared SQL builder, so both cover the
''' same documents, and those ids can then be passed to the instrument summaries. The row query and
''' the summary query take document fees from the same correlated subquery, so they count the same
''' receipts. Date filters come from InDateRange with named criteria members.
''' </summary>
Public Class ReportsProcessor
    Inherits ProcessorBase

    ''' <summary>A document's fees: what its receipt items of receipts not voided were charged.</summary>
    Private Const DocumentFeesSql As String = "(SELECT IFNULL(SUM(rf.Amount), 0) FROM ReceiptItems ri JOIN Receipts r ON r.ReceiptId = ri.ReceiptId AND r.IsVoid = 0 JOIN ReceiptFeeItems rf ON rf.ReceiptItemId = ri.ReceiptItemId WHERE ri.DocumentId = d.DocumentId)"

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetBusinessRegistrationReportItem(businessRegistrationId As Integer) As BusinessRegistrationReportItem
        Return QueryFirst(Of BusinessRegistrationReportItem)("SELECT * FROM BusinessRegistrations WHERE BusinessRegistrationId = @businessRegistrationId", New With {businessRegistrationId})
    End Function

    Public Function GetBusinessRegistrationRenewalReportData(businessRegistrationIds As List(Of Integer)) As List(Of BusinessRegistrationReportItem)
        Return Query(Of BusinessRegistrationReportItem)("SELECT * FROM BusinessRegistrations WHERE BusinessRegistrationId IN @businessRegistrationIds ORDER BY BusinessName", New With {businessRegistrationIds})
    End Function

    Public Function GetCPLRenewalReportItem(cplId As Integer) As CPLRenewalReportItem
        Return QueryFirst(Of CPLRenewalReportItem)("SELECT * FROM CPLs WHERE CPLId = @cplId", New With {cplId})
    End Function

    Public Function GetCPLRenewalReportData(cplIds As List(Of Integer)) As List(Of CPLRenewalReportItem)
        Return Query(Of CPLRenewalReportItem)("SELECT * FROM CPLs WHERE CPLId IN @cplIds ORDER BY Name", New With {cplIds})
    End Function

    Public Function GetFeeAndReceptionReportDocuments(criteria As FeeAndReceptionReportCriteria(Of FeeAndReceptionReportIntermediateItem)) As List(Of FeeAndReceptionReportIntermediateItem)
        ' The criteria object itself is the parameter source, so its member names must match the
        ' placeholders the builder adds, such as RecordedDateStart and DepartmentIds.
        Return Query(Of FeeAndReceptionReportIntermediateItem)(_FeeAndReceptionDocumentsSql(criteria, "d.DocumentId, d.DocumentNumber, d.Book, d.Page, d.RecordedDate, i.Name AS InstrumentName, " & DocumentFeesSql & " AS Fees"), criteria)
    End Function

    Public Function GetFeeAndReceptionReportDocumentIds(criteria As FeeAndReceptionReportCriteria(Of FeeAndReceptionReportIntermediateItem)) As List(Of Integer)
        Return Query(Of Integer)(_FeeAndReceptionDocumentsSql(criteria, "d.DocumentId"), criteria)
    End Function

    ''' <summary>The documents the criteria select; restricted ones only for a user holding view_res.</summary>
    Private Function _FeeAndReceptionDocumentsSql(criteria As FeeAndReceptionReportCriteria(Of FeeAndReceptionReportIntermediateItem), columns As String) As String
        ' The LEFT JOIN keeps documents that have no instrument, with a null InstrumentName,
        ' unless the instrument group filter below is added, because that filter tests a column of
        ' the joined instrument.
        Dim sql = "SELECT " & columns & " FROM Documents d LEFT JOIN Instruments i ON i.InstrumentId = d.InstrumentId WHERE " & InDateRange("d.RecordedDate", "RecordedDateStart", "RecordedDateEnd")
        ' Each list filter is added only when its list is non-empty. For a null list the ?.
        ' comparison yields Nothing, which If treats as False, so a null or empty list means no
        ' restriction.
        If criteria.DepartmentIds?.Count > 0 Then sql &= " AND d.DepartmentId IN @DepartmentIds"
        If criteria.InstrumentIds?.Count > 0 Then sql &= " AND d.InstrumentId IN @InstrumentIds"
        If criteria.InstrumentGroupIds?.Count > 0 Then sql &= " AND i.InstrumentGroupId IN @InstrumentGroupIds"
        If criteria.CustomerIds?.Count > 0 Then sql &= " AND d.CustomerId IN @CustomerIds"
        ' The permission lookup opens its own SecurityProcessor on the same connection string each
        ' time a query is built.
        If Not New SecurityProcessor(ConnectionString).IsUserAuthorized(criteria.UserId, "view_res") Then sql &= " AND d.IsRestricted = 0"
        Return sql & " ORDER BY d.RecordedDate, d.DocumentNumber"
    End Function

    Public Function GetFeeAndReceptioniReportParties(criteria As PartyCriteria) As List(Of Party)
        Return New PartyProcessor(ConnectionString).GetPartiesByDocumentId(criteria)
    End Function

    Public Function GetFeeAndReceptionReportInstrumentSummaries(documentIds As List(Of Integer)) As List(Of FeeAndReceptionReportInstrumentSummary)
        ' Documents that share an instrument collapse into one row. Those with no instrument form
        ' a single row with a null name, which SQLite sorts first. FeeTotal adds each document's
        ' fee subquery, so two documents with fees of 10 and 5 give 15.
        Return Query(Of FeeAndReceptionReportInstrumentSummary)("SELECT d.InstrumentId, i.Name AS InstrumentName, COUNT(*) AS DocumentCount, SUM(" & DocumentFeesSql & ") AS FeeTotal FROM Documents d LEFT JOIN Instruments i ON i.InstrumentId = d.InstrumentId WHERE d.DocumentId IN @documentIds GROUP BY d.InstrumentId, i.Name ORDER BY i.Name", New With {documentIds})
    End Function

    Public Function GetReceiptAdjustmentReportItems(criteria As AdjustmentReportCriteria) As List(Of AdjustmentReportItem)
        ' The inner join to ReceiptAdjustmentTypes keeps only transactions that carry an
        ' adjustment type, and voided ones are dropped.
        Return Query(Of AdjustmentReportItem)("SELECT t.TransactionId, t.ReceiptId, a.Name AS AdjustmentType, t.Amount, t.TransactionDate FROM Transactions t JOIN ReceiptAdjustmentTypes a ON a.ReceiptAdjustmentTypeId = t.ReceiptAdjustmentTypeId WHERE t.IsVoid = 0 AND " & InDateRange("t.TransactionDate", "StartDate", "EndDate") & " ORDER BY t.TransactionDate, t.TransactionId", criteria)
    End Function

    ''' <summary>Summed per adjustment type; affectsCash True keeps the types that move cash, False the others, Nothing all.</summary>
    Public Function GetReceiptAdjustmentSummaryItems(adjustmentTransactionIds As List(Of String), affectsCash As Boolean?) As List(Of AdjustmentSummaryItem)
        ' The ids arrive as strings, so TransactionId is cast to text before the IN test, and "42"
        ' matches a stored 42. Grouping on the type id as well as the name keeps two types with
        ' the same name in separate rows.
        Return Query(Of AdjustmentSummaryItem)("SELECT a.Name AS AdjustmentType, SUM(t.Amount) AS Total FROM Transactions t JOIN ReceiptAdjustmentTypes a ON a.ReceiptAdjustmentTypeId = t.ReceiptAdjustmentTypeId WHERE CAST(t.TransactionId AS TEXT) IN @adjustmentTransactionIds AND (@affectsCash IS NULL OR a.AffectsCash = @affectsCash) GROUP BY a.ReceiptAdjustmentTypeId, a.Name ORDER BY a.Name", New With {adjustmentTransactionIds, affectsCash})
    End Function

    ''' <summary>Each revenue account's fees on receipts not voided and dated in the period, plus its adjustments not voided in the period.</summary>
    Public Function GetRevenueSummaryReportData(criteria As RevenueSummaryReportCriteria(Of RevenueSummaryReportItem)) As List(Of RevenueSummaryReportItem)
        ' UNION ALL keeps duplicate rows, so a fee of 20 and an adjustment of 20 on one account
        ' add up to 40 instead of collapsing into one row. The anonymous members take the names
        ' StartDate and EndDate from the criteria, so they match the placeholders given to both
        ' InDateRange calls.
        Return Query(Of RevenueSummaryReportItem)("SELECT a.AccountId, a.Name AS AccountName, SUM(x.Amount) AS Total FROM (SELECT fi.AccountId, rf.Amount FROM ReceiptFeeItems rf JOIN FeeItems fi ON fi.FeeItemId = rf.FeeItemId JOIN ReceiptItems ri ON ri.ReceiptItemId = rf.ReceiptItemId JOIN Receipts r ON r.ReceiptId = ri.ReceiptId WHERE r.IsVoid = 0 AND " & InDateRange("r.ReceiptDate", "StartDate", "EndDate") &
                                                  " UNION ALL SELECT t.AccountId, t.Amount FROM Transactions t WHERE t.ReceiptAdjustmentTypeId IS NOT NULL AND t.IsVoid = 0 AND " & InDateRange("t.TransactionDate", "StartDate", "EndDate") & ") x JOIN Accounts a ON a.AccountId = x.AccountId WHERE a.AccountType = @revenue GROUP BY a.AccountId, a.Name ORDER BY a.Name", New With {.revenue = RevenueAccountTypes.Revenue, criteria.StartDate, criteria.EndDate})
    End Function

    Public Function GetBirthDeathRecords(criteria As BirthDeathRecordsReportCriteria) As List(Of BirthDeathRecordsData)
        ' A null RecordType makes the first condition true for every row, so all record types
        ' within the dates are returned.
        Return Query(Of BirthDeathRecordsData)("SELECT * FROM BirthDeathRecords WHERE (@RecordType IS NULL OR RecordType = @RecordType) AND " & InDateRange("EventDate", "StartDate", "EndDate") & " ORDER BY EventDate, Name", criteria)
    End Function

    Public Function GetReportDefinitionComboBoxItemsByReportType(reportType As ReportTypes) As List(Of StandardComboBoxItem)
        Return ComboBoxItems("SELECT ReportDefinitionId AS Value, Name AS DisplayText FROM ReportDefinitions WHERE ReportType = @reportType", New With {reportType}, False)
    End Function

    Public Function GetReportName(reportDefinitionId As Integer) As String
        Return QueryFirst(Of String)("SELECT Name FROM ReportDefinitions WHERE ReportDefinitionId = @reportDefinitionId", New With {reportDefinitionId})
    End Function

    Public Function GetReportTypeForReportDefinition(reportDefinitionId As Integer) As ReportTypes
        Return QueryFirst(Of ReportTypes)("SELECT ReportType FROM ReportDefinitions WHERE ReportDefinitionId = @reportDefinitionId", New With {reportDefinitionId})
    End Function

    Public Sub RemoveSubdefinitionRecordsForReport(subDefinitionIdsToRemove As List(Of Integer))
        Execute("DELETE FROM ReportSubdefinitions WHERE ReportSubdefinitionId IN @subDefinitionIdsToRemove", New With {subDefinitionIdsToRemove})
    End Sub
End Class
