Imports DocuProCommon.iDocSync

Public Class iDocSyncServiceTests
    Private ReadOnly _db As New TestDatabase()
    ''' <summary>
    ''' Field initializers run in the order they are declared, so _db already holds its connection
    ''' string here.
    ''' </summary>
    Private ReadOnly _service As New Services.iDocSyncService(_db.ConnectionString)
    ''' <summary>
    ''' A new, empty temp folder for export files.
    ''' </summary>
    Private ReadOnly _folder As String = IO.Directory.CreateTempSubdirectory().FullName

    <Fact>
    Public Sub Export_LogsAndWritesALineADocument()
        ' Both 2024 numbers match the filter, even document 3 with no recorded date, so the filter
        ' applies to the document number.
        _db.Run("INSERT INTO Documents (DocumentId, DocumentNumber, Book, RecordedDate) VALUES (1, '2024-1', 'B1', '2024-01-05'), (2, '2023-9', 'B1', '2023-12-01'), (3, '2024-2', 'B2', NULL)")
        _service.PerformInitialExportLogging()
        Assert.Equal(1L, _db.Scalar(Of Long)("SELECT COUNT(*) FROM iDocExportLog"))
        Dim results = _service.DoExport(New iDocExportCriteria With {.Filter = "2024*", .FilePath = _folder})
        Assert.Equal(2, results.DocumentCount)
        ' The first line holds tab-separated fields: id, number and book, then four empty fields,
        ' then the recorded date.
        Assert.Equal({"1", "2024-1", "B1", "", "", "", "", "2024-01-05"}, IO.File.ReadAllLines(results.ExportFile)(0).Split(vbTab))
    End Sub

    <Fact>
    Public Sub Validation_BlankFilterAndMissingFolder()
        Dim missing = IO.Path.Combine(_folder, "missing")
        ' The error names follow the parameter order: the blank filter first, then the missing
        ' folder.
        Assert.Equal({"filter", "filePath"}, _service.PerformInitialExportValidation(" ", missing).Errors.Select(Function(e) e.PropertyName))
        Assert.Single(_service.DoExport(New iDocExportCriteria With {.Filter = "*", .FilePath = missing}).Errors)
        ' A failed export leaves no file behind in the folder.
        Assert.Empty(IO.Directory.GetFiles(_folder))
    End Sub
End Class
