Public Class AccountProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetRevenueAccountBreakdownsByDocumentId(documentIds As List(Of Integer)) As List(Of RevenueAccountBreakdown)
        Throw New NotImplementedException()
    End Function

    Public Function GetAccountsForSelection(criteria As AccountCriteria) As List(Of StandardComboBoxItem)
        Return ComboBoxItems("SELECT AccountId AS Value, Name AS DisplayText FROM Accounts WHERE (@IncludeInactive OR IsActive = 1) AND (@RevenueAccountTypeFilter IS NULL OR AccountType = @RevenueAccountTypeFilter)", criteria, criteria.IncludeInitialEntry, criteria.InitialEntryText)
    End Function
End Class
