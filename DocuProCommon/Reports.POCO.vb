Imports DocuProCommon.Entities
Imports DocuProCommon.POCO

Namespace Reports.POCO
    ''' <summary>
    ''' One document row of the fee and reception report; RecordedDate is nullable, so a row may
    ''' carry no recorded date.
    ''' </summary>
    Public Class FeeAndReceptionReportIntermediateItem
        Public Property DocumentId As Integer
        Public Property DocumentNumber As String
        Public Property Book As String
        Public Property Page As String
        Public Property RecordedDate As Date?
        Public Property InstrumentName As String
        Public Property Fees As Decimal
    End Class

    ''' <summary>
    ''' Everything the fee and reception report draws on, kept in separate lists; the revenue
    ''' breakdown rows carry a DocumentId that ties them back to the Documents list.
    ''' </summary>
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

    ''' <summary>
    ''' A per-instrument total: how many documents there are and the sum of their fees.
    ''' </summary>
    Public Class FeeAndReceptionReportInstrumentSummary
        Public Property InstrumentId As Integer
        Public Property InstrumentName As String
        Public Property DocumentCount As Integer
        Public Property FeeTotal As Decimal
    End Class

    ''' <summary>
    ''' The shape of the rows AccountProcessor.GetRevenueAccountBreakdownsByDocumentId returns, one
    ''' per document and revenue account, with Amount summed over that account's fee items on
    ''' unvoided receipts.
    ''' </summary>
    Public Class RevenueAccountBreakdown
        Public Property DocumentId As Integer
        Public Property AccountId As Integer
        Public Property AccountName As String
        Public Property Amount As Decimal
    End Class

    Public Class BusinessRegistrationReportItem
        Public Property BusinessRegistrationId As Integer
        Public Property BusinessName As String
        Public Property OwnerName As String
        Public Property Address As String
        ''' <summary>
        ''' Nullable, so a registration can be listed without an expiration date.
        ''' </summary>
        Public Property ExpirationDate As Date?
    End Class

    Public Class CPLRenewalReportItem
        Public Property CPLId As Integer
        Public Property LicenseNumber As String
        Public Property Name As String
        Public Property Address As String
        Public Property ExpirationDate As Date?
    End Class

    ''' <summary>
    ''' One adjustment transaction together with the receipt it belongs to.
    ''' </summary>
    Public Class AdjustmentReportItem
        Public Property TransactionId As Integer
        Public Property ReceiptId As Integer
        Public Property AdjustmentType As String
        Public Property Amount As Decimal
        Public Property TransactionDate As Date
    End Class

    ''' <summary>
    ''' A total per adjustment type.
    ''' </summary>
    Public Class AdjustmentSummaryItem
        Public Property AdjustmentType As String
        Public Property Total As Decimal
    End Class

    Public Class RevenueSummaryReportItem
        Public Property AccountId As Integer
        Public Property AccountName As String
        Public Property Total As Decimal
    End Class

    ''' <summary>
    ''' Has the same three fields as RevenueSummaryReportItem but is a separate type, so the two
    ''' cannot be passed for each other.
    ''' </summary>
    Public Class RevenueAccountAdjustmentReportItem
        Public Property AccountId As Integer
        Public Property AccountName As String
        Public Property Total As Decimal
    End Class

    ''' <summary>
    ''' One birth or death record; unlike the dates on the other items here, EventDate is not
    ''' nullable.
    ''' </summary>
    Public Class BirthDeathRecordsData
        Public Property BirthDeathRecordId As Integer
        Public Property RecordType As String
        Public Property Name As String
        Public Property EventDate As Date
        Public Property Place As String
    End Class
End Namespace
