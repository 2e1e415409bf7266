Public Class ReportsProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetBusinessRegistrationReportItem(businessRegistrationId As Integer) As BusinessRegistrationReportItem
        Throw New NotImplementedException()
    End Function

    Public Function GetBusinessRegistrationRenewalReportData(businessRegistrationIds As List(Of Integer)) As List(Of BusinessRegistrationReportItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetCPLRenewalReportItem(cplId As Integer) As CPLRenewalReportItem
        Throw New NotImplementedException()
    End Function

    Public Function GetCPLRenewalReportData(cplIds As List(Of Integer)) As List(Of CPLRenewalReportItem)
        Throw New NotImplementedException()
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
        Throw New NotImplementedException()
    End Function

    Public Function GetReceiptAdjustmentSummaryItems(adjustmentTransactionIds As List(Of String), affectsCash As Boolean?) As List(Of AdjustmentSummaryItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetRevenueSummaryReportData(criteria As RevenueSummaryReportCriteria(Of RevenueSummaryReportItem)) As List(Of RevenueSummaryReportItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetBirthDeathRecords(criteria As BirthDeathRecordsReportCriteria) As List(Of BirthDeathRecordsData)
        Throw New NotImplementedException()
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
