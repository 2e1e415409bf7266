''' <summary>
''' Exports matching documents to a tab-separated text file and logs when exports start. DoExport
''' runs the validation first and writes nothing when it reports errors. PerformInitialExportLogging
''' is a separate call, so the caller decides when a start is recorded.
''' </summary>
Public Class iDocSyncProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>
    ''' After the validation, writes a tab-separated line a document whose number matches the filter (* for any
    ''' characters): id, number, book, page, volume/certificate, department, instrument, recorded date; to a new file
    ''' in the criteria's folder.
    ''' </summary>
    Public Function DoExport(criteria As iDocExportCriteria) As iDocExportResults
        Dim results = PerformInitialExportValidation(criteria.Filter, criteria.FilePath)
        If results.Errors.Count > 0 Then Return results
        ' The filter is trimmed and each * becomes SQL's %, so "2024*" matches every number that
        ' starts with 2024.
        Dim rows = Query(Of Object)("SELECT d.DocumentId, d.DocumentNumber, d.Book, d.Page, d.VolCert, p.Name AS Department, i.Name AS Instrument, d.RecordedDate FROM Documents d LEFT JOIN Departments p ON p.DepartmentId = d.DepartmentId LEFT JOIN Instruments i ON i.InstrumentId = d.InstrumentId WHERE d.DocumentNumber LIKE @pattern ORDER BY d.DocumentId", New With {.pattern = criteria.Filter.Trim().Replace("*", "%")})
        ' The yyyyMMddHHmmss timestamp gives each export its own file name, down to the second.
        results.ExportFile = IO.Path.Combine(criteria.FilePath, "iDocExport_" & Date.Now.ToString("yyyyMMddHHmmss") & ".txt")
        ' Each row is read as a name-to-value dictionary and its values are joined in SELECT
        ' order. String.Join writes a null value, such as a missing department, as an empty field.
        IO.File.WriteAllLines(results.ExportFile, rows.Select(Function(r) String.Join(vbTab, CType(r, IDictionary(Of String, Object)).Values)))
        results.DocumentCount = rows.Count
        Return results
    End Function

    Public Sub PerformInitialExportLogging()
        Execute("INSERT INTO iDocExportLog (StartedDate) VALUES (@started)", New With {.started = Date.Now.ToString("yyyy-MM-dd HH:mm:ss")})
    End Sub

    Public Function PerformInitialExportValidation(filter As String, filePath As String) As iDocExportResults
        Dim results As New iDocExportResults()
        If String.IsNullOrWhiteSpace(filter) Then results.Errors.Add(New ValidationItem("filter", "An export filter is required."))
        ' OrElse skips the folder check when the path is blank. The two checks run independently,
        ' so both errors can come back together.
        If String.IsNullOrWhiteSpace(filePath) OrElse Not IO.Directory.Exists(filePath) Then results.Errors.Add(New ValidationItem("filePath", "The export folder does not exist."))
        Return results
    End Function
End Class
