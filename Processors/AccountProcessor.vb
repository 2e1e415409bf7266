''' <summary>
''' Reads revenue account data for reports and pickers through the inherited query helpers. The
''' breakdown walks each document's receipt items through receipts, fee items and accounts, skips
''' voided receipts and non-revenue accounts, and sums amounts per document and account, ordered by
''' document then account name.
''' </summary>
Public Class AccountProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetRevenueAccountBreakdownsByDocumentId(documentIds As List(Of Integer)) As List(Of RevenueAccountBreakdown)
        Return Query(Of RevenueAccountBreakdown)("SELECT ri.DocumentId, a.AccountId, a.Name AS AccountName, SUM(rf.Amount) AS Amount FROM ReceiptItems ri JOIN Receipts r ON r.ReceiptId = ri.ReceiptId AND r.IsVoid = 0 JOIN ReceiptFeeItems rf ON rf.ReceiptItemId = ri.ReceiptItemId JOIN FeeItems f ON f.FeeItemId = rf.FeeItemId JOIN Accounts a ON a.AccountId = f.AccountId WHERE ri.DocumentId IN @documentIds AND a.AccountType = @revenue GROUP BY ri.DocumentId, a.AccountId, a.Name ORDER BY ri.DocumentId, a.Name", New With {documentIds, .revenue = RevenueAccountTypes.Revenue})
    End Function

    Public Function GetAccountsForSelection(criteria As AccountCriteria) As List(Of StandardComboBoxItem)
        ' A true IncludeInactive lists inactive accounts too, and a null RevenueAccountTypeFilter
        ' lists every account type.
        Return ComboBoxItems("SELECT AccountId AS Value, Name AS DisplayText FROM Accounts WHERE (@IncludeInactive OR IsActive = 1) AND (@RevenueAccountTypeFilter IS NULL OR AccountType = @RevenueAccountTypeFilter)", criteria, criteria.IncludeInitialEntry, criteria.InitialEntryText)
    End Function
End Class
