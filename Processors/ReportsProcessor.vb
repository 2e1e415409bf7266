Public Class ReportsProcessor
    Inherits ProcessorBase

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
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeAndReceptionReportDocumentIds(criteria As FeeAndReceptionReportCriteria(Of FeeAndReceptionReportIntermediateItem)) As List(Of Integer)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeAndReceptioniReportParties(criteria As PartyCriteria) As List(Of Party)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeAndReceptionReportInstrumentSummaries(documentIds As List(Of Integer)) As List(Of FeeAndReceptionReportInstrumentSummary)
        Throw New NotImplementedException()
    End Function

    Public Function GetReceiptAdjustmentReportItems(criteria As AdjustmentReportCriteria) As List(Of AdjustmentReportItem)
        Return Query(Of AdjustmentReportItem)("SELECT t.TransactionId, t.ReceiptId, a.Name AS AdjustmentType, t.Amount, t.TransactionDate FROM Transactions t JOIN ReceiptAdjustmentTypes a ON a.ReceiptAdjustmentTypeId = t.ReceiptAdjustmentTypeId WHERE t.IsVoid = 0 AND t.TransactionDate >= @start AND t.TransactionDate < @endExclusive ORDER BY t.TransactionDate, t.TransactionId", New With {.start = criteria.StartDate.Date, .endExclusive = criteria.EndDate.Date.AddDays(1)})
    End Function

    ''' <summary>Summed per adjustment type; affectsCash True keeps the types that move cash, False the others, Nothing all.</summary>
    Public Function GetReceiptAdjustmentSummaryItems(adjustmentTransactionIds As List(Of String), affectsCash As Boolean?) As List(Of AdjustmentSummaryItem)
        Return Query(Of AdjustmentSummaryItem)("SELECT a.Name AS AdjustmentType, SUM(t.Amount) AS Total FROM Transactions t JOIN ReceiptAdjustmentTypes a ON a.ReceiptAdjustmentTypeId = t.ReceiptAdjustmentTypeId WHERE CAST(t.TransactionId AS TEXT) IN @adjustmentTransactionIds AND (@affectsCash IS NULL OR a.AffectsCash = @affectsCash) GROUP BY a.ReceiptAdjustmentTypeId, a.Name ORDER BY a.Name", New With {adjustmentTransactionIds, affectsCash})
    End Function

    Public Function GetRevenueSummaryReportData(criteria As RevenueSummaryReportCriteria(Of RevenueSummaryReportItem)) As List(Of RevenueSummaryReportItem)
        Return Query(Of RevenueSummaryReportItem)("SELECT a.AccountId, a.Name AS AccountName, SUM(t.Amount) AS Total FROM Transactions t JOIN Accounts a ON a.AccountId = t.AccountId WHERE a.AccountType = @revenue AND t.IsVoid = 0 AND t.TransactionDate >= @start AND t.TransactionDate < @endExclusive GROUP BY a.AccountId, a.Name ORDER BY a.Name", New With {.revenue = RevenueAccountTypes.Revenue, .start = criteria.StartDate.Date, .endExclusive = criteria.EndDate.Date.AddDays(1)})
    End Function

    Public Function GetBirthDeathRecords(criteria As BirthDeathRecordsReportCriteria) As List(Of BirthDeathRecordsData)
        Return Query(Of BirthDeathRecordsData)("SELECT * FROM BirthDeathRecords WHERE (@RecordType IS NULL OR RecordType = @RecordType) AND (@StartDate IS NULL OR EventDate >= @StartDate) AND (@EndDate IS NULL OR EventDate <= @EndDate) ORDER BY EventDate, Name", criteria)
    End Function

    Public Function GetReportDefinitionComboBoxItemsByReportType(reportType As ReportTypes) As List(Of StandardComboBoxItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetReportName(reportDefinitionId As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetReportTypeForReportDefinition(reportDefinitionId As Integer) As ReportTypes
        Throw New NotImplementedException()
    End Function

    Public Sub RemoveSubdefinitionRecordsForReport(subDefinitionIdsToRemove As List(Of Integer))
        Throw New NotImplementedException()
    End Sub
End Class
