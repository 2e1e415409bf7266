Public Class ReportsServiceTests
    Private ReadOnly _db As New TestDatabase()

    <Fact>
    Public Sub ReportDefinitions_LookupsAndSubdefinitionRemoval()
        _db.Run("INSERT INTO ReportDefinitions (ReportDefinitionId, Name, ReportType) VALUES (1, 'B', 3), (2, 'A', 3), (3, 'C', 2); INSERT INTO ReportSubdefinitions VALUES (10, 1), (11, 1), (12, 2)")
        Dim service As New Services.ReportsService(_db.ConnectionString)
        Assert.Equal({2, 1}, service.GetReportDefinitionComboBoxItemsByReportType(ReportTypes.BusinessRegistrationRenewal).Select(Function(i) i.Value))
        Assert.Equal("C", service.GetReportName(3))
        Assert.Equal(ReportTypes.CPLRenewal, service.GetReportTypeForReportDefinition(3))
        service.RemoveSubdefinitionRecordsForReport(New List(Of Integer) From {10, 12})
        Assert.Equal(11L, _db.Scalar(Of Long)("SELECT group_concat(ReportSubdefinitionId) FROM ReportSubdefinitions"))
    End Sub
End Class
