Imports DocuProCommon.Entities
Imports DocuProCommon.POCO

Namespace Reports.POCO
    Public Class FeeAndReceptionReportIntermediateItem
        Public Property DocumentId As Integer
    End Class

    Public Class FeeAndReceptionReportData
        Public Property Documents As List(Of FeeAndReceptionReportIntermediateItem)
        Public Property RevenueAccountsBreakdown As List(Of RevenueAccountBreakdown)
        Public Property PrimaryGrantors As List(Of Party)
        Public Property PrimaryGrantees As List(Of Party)
        Public Property Grantors As List(Of Party)
        Public Property Grantees As List(Of Party)
        Public Property Legals As List(Of LegalEntity)
        Public Property RelatedToDocuments As List(Of RelatedDocument)
        Public Property RelatedFromDocuments As List(Of RelatedDocument)
    End Class

    Public Class FeeAndReceptionReportInstrumentSummary
    End Class

    Public Class RevenueAccountBreakdown
    End Class

    Public Class BusinessRegistrationReportItem
    End Class

    Public Class CPLRenewalReportItem
    End Class

    Public Class AdjustmentReportItem
    End Class

    Public Class AdjustmentSummaryItem
    End Class

    Public Class RevenueSummaryReportItem
    End Class

    Public Class RevenueAccountAdjustmentReportItem
        Public Property AccountId As Integer
        Public Property AccountName As String
        Public Property Total As Decimal
    End Class

    Public Class BirthDeathRecordsData
    End Class
End Namespace
