''' <summary>The Argument rules, reached through the services that apply them before any processor is built.</summary>
Public Class ArgumentTests
    ''' <summary>
    ''' The path does not exist and the mode forbids creating it, so any call that reached the
    ''' database would fail. The tests passing shows the argument checks run first.
    ''' </summary>
    Private Const Unreachable As String = "Data Source=/nonexistent/dir/x.db;Mode=ReadOnly"

    <Fact>
    Public Sub IsNotNull_ThrowsArgumentNullException()
        Dim service As New Services.ReportsService(Unreachable)
        Assert.Throws(Of ArgumentNullException)(Sub() service.GetCPLRenewalReportData(Nothing))
    End Sub

    <Fact>
    Public Sub IsNumericAndGreaterThanZero_RefusesZeroAndNegative()
        Assert.Equal("departmentId", Assert.Throws(Of ArgumentException)(Sub() Call New Services.DepartmentService(Unreachable).GetDepartmentName(0)).ParamName)
        Assert.Throws(Of ArgumentException)(Sub() Call New Services.DocumentService(Unreachable).IsDocumentNumberInUseForDepartment("100", -1))
    End Sub
End Class
