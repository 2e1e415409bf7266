''' <summary>
''' Tests document lookups, number ordering, grid formatting, book types and auto-roll, image
''' privacy counts and the return form. The seed has three documents: numbers 9 and 10 in book 12 of
''' department 1, and number 8 in book 1 of department 2.
''' </summary>
Public Class DocumentServiceTests
    Private ReadOnly _db As New TestDatabase()
    Private ReadOnly _service As Services.DocumentService

    Public Sub New()
        _db.Run("INSERT INTO Departments (DepartmentId, Name) VALUES (1, 'Recorder'), (2, 'Vitals'); INSERT INTO Documents (DocumentId, DocumentNumber, Book, DepartmentId, RecordedDate, ReleasedBy) VALUES (1, '9', '12', 1, '2024-03-05 14:30:05', 'Bob'), (2, '10', '12', 1, '2024-03-06 09:00:00', 'Ann'), (3, '8', '1', 2, '2023-01-02 08:00:00', NULL)")
        _service = New Services.DocumentService(_db.ConnectionString)
    End Sub

    <Fact>
    Public Sub Lookups_ReadTheStoredDocuments()
        _db.Run("INSERT INTO RelatedDocuments VALUES (1, 2)")
        Assert.True(_service.DoesDocumentExist("9", "12", "", Nothing))
        ' Number 9 exists only in book 12, so asking for it in book 1 finds nothing.
        Assert.False(_service.DoesDocumentExist("9", "1", " ", Nothing))
        Assert.Equal("Bob", _service.GetDocumentEntity(1).ReleasedBy)
        ' The link is stored as 1 to 2, yet asking from 2 to 1 still finds it.
        Assert.True(_service.RelatedExists(2, 1))
        Assert.Equal(#1/2/2023 8:00:00 AM#, _service.GetEarliestDocumentRecordedDate())
        ' Document 2 was recorded on the morning of the end date and still counts, so the end date
        ' covers that whole day.
        Assert.Equal(2, _service.GetDocumentsByDateDepartment(#3/1/2024#, #3/6/2024#, {1}.ToList()).Count)
        ' With only a start date given, only document 2, recorded on or after it, counts.
        Assert.Equal(1, _service.GetDocumentsRecordedCount(New DocumentsRecordedCriteria With {.RecordedDateStart = #3/6/2024#}))
    End Sub

    <Fact>
    Public Sub PreviousAndNumberInUse_KeepNumberOrderAndDepartment()
        Dim previous = Function(number As String, departmentId As Integer?) _service.GetPreviousDocumentIdByDocumentNumber(New PreviousDocumentCriteria With {.CurrentDocumentNumber = number, .DepartmentId = departmentId})
        ' Numbers compare as numbers, not as text. 10 follows 9 (document 1) and 9 follows 8
        ' (document 3) across departments, while in department 1 nothing comes before 9, which
        ' gives "".
        Assert.Equal({"1", "3", ""}, {previous("10", Nothing), previous("9", Nothing), previous("9", 1)})
        Assert.True(_service.IsDocumentNumberInUseForDepartment("10", 1))
        ' Number 10 is used only in department 1.
        Assert.False(_service.IsDocumentNumberInUseForDepartment("10", 2))
    End Sub

    <Fact>
    Public Sub Grids_WriteSecondsOnlyWithTheOption()
        Dim criteria As New DocumentSearchCriteria(Of DocumentsGridDocumentQueryableItem) With {.DocumentIds = {1}.ToList()}
        Dim row = _service.GetDocumentsForDocumentGrids(criteria).Single()
        Assert.Equal(("Recorder", "2:30 PM"), (row.DepartmentName, row.RecordedTime))
        ' No UserId is given, so this row is the system-wide option.
        _db.Run("INSERT INTO Options (OptionKey, OptionValue) VALUES ('use_long_time_format', 'Y')")
        Assert.Equal("2:30:05 PM", _service.GetDocumentsForDocumentGrids(criteria).Single().RecordedTime)
        Dim ids = _service.GetDocumentIdsWithNumbers(New DocumentSearchCriteria(Of MinimalDocumentSearchResult) With {.DepartmentIds = {1}.ToList()})
        ' "9" before "10" again shows numeric ordering.
        Assert.Equal({"9", "10"}, ids.Select(Function(d) d.DocumentNumber))
    End Sub

    <Fact>
    Public Sub BookTypes_ValidateWithTheLabelSaveListDelete()
        Assert.Equal({"Book", "Page", "Vol/Cert"}, {_service.GetBookLabel(), _service.GetPageLabel(), _service.GetVolCertLabel()})
        _db.Run("INSERT INTO Options (OptionKey, OptionValue) VALUES ('book_label', 'Volume')")
        Dim bookType As New BookType With {.Name = "Deeds", .IsAutoBook = True}
        ' An auto book with no current book is refused, and the message uses the stored label,
        ' Volume, instead of the default Book.
        Assert.Equal("Volume is required", _service.SaveBookType(bookType, True).Single().Message)
        bookType.CurrentBook = "12"
        Assert.Empty(_service.SaveBookType(bookType, True))
        Assert.Equal({"", "Deeds"}, _service.GetBookTypeComboBoxItems(New BookTypeCriteria With {.IncludeBlankEntry = True}).Select(Function(b) b.DisplayText))
        Assert.True(_service.HasAnyAutoBook())
        _service.DeleteBookType(bookType.BookTypeId)
        Assert.False(_service.HasAnyAutoBook())
    End Sub

    <Fact>
    Public Sub AutoRoll_FitsOrRollsByOverage()
        Dim roll = Function(autoRoll As Boolean, overage As Boolean, book As String, type As IncrementTypes) _service.GetBookTypeAutoRollInfo(book, "", 98, autoRoll, overage, 100, 5, type)
        Dim info = roll(False, False, "099", IncrementTypes.Numeric)
        ' Without auto-roll, the five pages from 98 run past the 100-page limit in the same book,
        ' and the next page is 98 + 5 = 103.
        Assert.Equal(("099", 98, 103, False), (info.Book, info.Page, info.NextAvailablePage, info.DidRoll))
        info = roll(True, True, "099", IncrementTypes.Numeric)
        ' With overage allowed, this document stays at book 099 page 98, and the next document
        ' starts book 100 at page 1.
        Assert.Equal(("099", 98, "100", 1, True), (info.Book, info.Page, info.NextBook, info.NextAvailablePage, info.DidRoll))
        info = roll(True, False, "AZ", IncrementTypes.Alphabetic)
        ' Without overage, the document itself moves: AZ rolls alphabetically to BA and starts at
        ' page 1, so the next page is 1 + 5 = 6.
        Assert.Equal(("BA", 1, 6, True), (info.Book, info.Page, info.NextAvailablePage, info.DidRoll))
        ' Pages 90 to 94 fit within 100, so no roll happens.
        Assert.False(_service.GetBookTypeAutoRollInfo("7", "", 90, True, False, 100, 5, IncrementTypes.Numeric).DidRoll)
    End Sub

    <Fact>
    Public Sub Images_PrivateAnswersForMixedDocuments()
        _db.Run("INSERT INTO Images (DocumentId, PageNumber, IsPrivate) VALUES (1, 1, 1), (1, 2, 1), (2, 1, 0)")
        Dim both = {1, 2}.ToList()
        ' Both of document 1's pages are private.
        Assert.True(_service.DoDocumentsContainOnlyPrivateImages({1}.ToList()))
        Assert.False(_service.DoDocumentsContainOnlyPrivateImages(both))
        Assert.True(_service.DoDocumentsContainAnyPrivateImages(both))
        ' Across both documents there are 3 pages when private ones are counted and 1 when they
        ' are not.
        Assert.Equal((3, 1), (_service.GetTotalImageCountForDocuments(both, True), _service.GetTotalImageCountForDocuments(both, False)))
    End Sub

    <Fact>
    Public Sub ClearReleasedBy_EmptiesOnlyThoseDocuments()
        _service.ClearReleasedByOnDocuments({"9"}.ToList())
        ' The clear works by document number. Number 9's ReleasedBy is emptied, Ann on number 10
        ' stays, and document 3 had none.
        Assert.Equal(1, _db.Scalar(Of Integer)("SELECT COUNT(*) FROM Documents WHERE ReleasedBy IS NOT NULL"))
    End Sub

    <Fact>
    Public Sub ReturnDocumentsForm_ClearsASavedDepartmentTheUserCanNoLongerChoose()
        _db.Run("INSERT INTO UserDepartments VALUES (7, 1); INSERT INTO Options VALUES ('rtn_doc_state', 7, 'x=1|cboDepartments=Vitals'), ('ea_service_type', NULL, 'eagle'), ('ea_service_url', NULL, 'http://localhost/ea'), ('ea_service_username', NULL, 'svc')")
        Dim info = _service.GetReturnDocumentFormInitializationInfo(7)
        ' User 7 may only choose Recorder, so the saved Vitals value is cleared while the rest of
        ' the state string is kept.
        Assert.Equal("x=1|cboDepartments=", info.ControlState)
        Assert.Equal({"", "Recorder"}, info.Departments.Select(Function(d) d.DisplayText))
        ' No licence override is stored, so the days remaining are 0.
        Assert.Equal((AssessorServiceTypes.Eagle, "svc", 0), (info.AssessorServiceType, info.AssessorServiceUsername, info.OverrideDaysRemaining))
        Assert.True(info.IsAssesorServiceDefined AndAlso info.SendImagesToAssessor)
    End Sub
End Class
