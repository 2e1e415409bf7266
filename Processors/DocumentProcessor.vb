''' <summary>
''' Reads and writes documents, their images and book types, and works out book and page placement.
''' Most document lists go through one private query builder that joins department and instrument
''' names and appends a filter only for each id list given, plus a date range. The public methods
''' differ in the filters and result shape they ask for. Book, page and vol/cert labels come from
''' stored options with fixed fallbacks, and auto-roll placement counts the book string's trailing
''' characters up to get the next book.
''' </summary>
Public Class DocumentProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub ClearReleasedByOnDocuments(documentNumbers As List(Of String))
        ' Documents are matched by number, not id, so every document holding one of the numbers is
        ' cleared, whatever its department.
        Execute("UPDATE Documents SET ReleasedBy = NULL WHERE DocumentNumber IN @documentNumbers", New With {documentNumbers})
    End Sub

    Public Sub DeleteBookType(bookTypeID As Integer)
        ' The instrument links go before the book type row.
        Execute("DELETE FROM BookTypeInstruments WHERE BookTypeId = @bookTypeId; DELETE FROM BookTypes WHERE BookTypeId = @bookTypeId", New With {.bookTypeId = bookTypeID})
    End Sub

    Public Function DoesDocumentExist(documentId As Integer) As Boolean
        Return QueryFirst(Of Boolean)("SELECT EXISTS(SELECT 1 FROM Documents WHERE DocumentId = @documentId)", New With {documentId})
    End Function

    ''' <summary>True when one document matches every argument that is not blank.</summary>
    Public Function DoesDocumentExist(docNumber As String, book As String, page As String, volCert As String) As Boolean
        ' IFNULL with TRIM makes Nothing, empty and all-space arguments match anything; with only
        ' docNumber "15" given, any document numbered 15 counts, and with all four blank the
        ' result is just whether any document exists.
        Return QueryFirst(Of Boolean)("SELECT EXISTS(SELECT 1 FROM Documents WHERE (IFNULL(TRIM(@docNumber), '') = '' OR DocumentNumber = @docNumber) AND (IFNULL(TRIM(@book), '') = '' OR Book = @book) AND (IFNULL(TRIM(@page), '') = '' OR Page = @page) AND (IFNULL(TRIM(@volCert), '') = '' OR VolCert = @volCert))", New With {docNumber, book, page, volCert})
    End Function

    ''' <summary>True when the documents have images and every one is private.</summary>
    Public Function DoDocumentsContainOnlyPrivateImages(documentIds As List(Of Integer)) As Boolean
        ' With no images COUNT is 0, so the answer is false rather than resting on a NULL MIN;
        ' images marked 1, 1 and 0 give MIN 0 and also false.
        Return QueryFirst(Of Boolean)("SELECT COUNT(*) > 0 AND MIN(IsPrivate) = 1 FROM Images WHERE DocumentId IN @documentIds", New With {documentIds})
    End Function

    Public Function DoDocumentsContainAnyPrivateImages(documentIds As List(Of Integer)) As Boolean
        ' One private image among the documents is enough.
        Return QueryFirst(Of Boolean)("SELECT EXISTS(SELECT 1 FROM Images WHERE DocumentId IN @documentIds AND IsPrivate = 1)", New With {documentIds})
    End Function

    Public Function GetAssessorNumbersByDocumentId(criteria As AssessorNumberCriteria) As List(Of AssessorNumber)
        Return Query(Of AssessorNumber)("SELECT * FROM AssessorNumbers WHERE DocumentId = @DocumentId ORDER BY AssessorNumberId", criteria)
    End Function

    Public Function GetBookLabel() As String
        ' Falls back to "Book" when the book_label option is blank.
        Return _GetLabel("book_label", "Book")
    End Function

    Public Function GetBookType(bookTypeID As Integer) As BookType
        Return QueryFirst(Of BookType)("SELECT * FROM BookTypes WHERE BookTypeId = @bookTypeId", New With {.bookTypeId = bookTypeID})
    End Function

    ''' <summary>
    ''' Where a document of the given pages goes in the current book: at the next available page, unless auto-roll is on and
    ''' its last page passes maxPages. Then, with overage allowed, it stays and the next book opens for the next document;
    ''' without, it goes at page 1 of the next book.
    ''' </summary>
    Public Function GetBookTypeAutoRollInfo(currentBookNumber As String, currentPageNumber As String, nextAvailablePage As Integer, autoRoll As Boolean, allowOverage As Boolean, maxPages As Integer, pages As Integer, incrementType As IncrementTypes) As AutoRollInfo
        ' In the unrolled case the document starts at nextAvailablePage and the next one starts
        ' pages later: at page 498 with 5 pages, the next starts at 503.
        Dim info As New AutoRollInfo With {.Book = currentBookNumber, .Page = nextAvailablePage, .NextBook = currentBookNumber, .NextAvailablePage = nextAvailablePage + pages}
        ' The last page is nextAvailablePage + pages - 1; at page 496 with 5 pages and maxPages
        ' 500, the document ends on 500 and stays.
        If Not autoRoll OrElse nextAvailablePage + pages - 1 <= maxPages Then Return info
        info.DidRoll = True
        info.NextBook = _IncrementBook(currentBookNumber, incrementType)
        ' At page 498 with 5 pages it would end on 502; with overage it stays in book "12" at 498
        ' and the next document starts at page 1 of "13", and without overage it moves to "13"
        ' page 1 and the next starts at 6.
        If allowOverage Then
            info.NextAvailablePage = 1
        Else
            info.Book = info.NextBook
            info.Page = 1
            info.NextAvailablePage = pages + 1
        End If
        Return info
    End Function

    Public Function GetBookTypesList() As List(Of BookTypeListItem)
        Return Query(Of BookTypeListItem)("SELECT * FROM BookTypes ORDER BY Name")
    End Function

    Public Function GetBookTypeComboBoxItems(criteria As BookTypeCriteria) As List(Of StandardComboBoxItem)
        ' The criteria decide only the blank entry; no filter or ORDER BY is applied.
        Return ComboBoxItems("SELECT BookTypeId AS Value, Name AS DisplayText FROM BookTypes", Nothing, criteria.IncludeBlankEntry)
    End Function

    Public Function GetDocumentClasses(documentId As Integer) As List(Of DocumentClass)
        ' Class names come from a join on Classes and are sorted by name.
        Return Query(Of DocumentClass)("SELECT dc.DocumentId, c.ClassId, c.Name FROM DocumentClasses dc JOIN Classes c ON c.ClassId = dc.ClassId WHERE dc.DocumentId = @documentId ORDER BY c.Name", New With {documentId})
    End Function

    Public Function GetDocumentEntity(documentId As Integer) As DocumentEntity
        Return QueryFirst(Of DocumentEntity)("SELECT * FROM Documents WHERE DocumentId = @documentId", New With {documentId})
    End Function

    Public Function GetDocumentIDForEPackageAndSequence(packageNumber As String, documentSequence As Integer) As Long
        Return QueryFirst(Of Long)("SELECT DocumentId FROM Documents WHERE EPackageNumber = @packageNumber AND EPackageSequence = @documentSequence", New With {packageNumber, documentSequence})
    End Function

    ''' <summary>The earliest recorded date, or today when no document is recorded.</summary>
    Public Function GetEarliestDocumentRecordedDate() As Date
        ' MIN over no rows is NULL, which comes back as Nothing and is replaced by today.
        Return If(QueryFirst(Of Date?)("SELECT MIN(RecordedDate) FROM Documents"), Date.Today)
    End Function

    ''' <summary>The matching documents, their recorded time written with seconds when UseLongTimeFormat is set.</summary>
    Public Function GetDocumentsForDocumentGrids(criteria As DocumentSearchCriteria(Of DocumentsGridDocumentQueryableItem)) As List(Of DocumentsGridDocument)
        ' Invariant culture keeps the AM/PM text fixed; 14:05:09 shows as "2:05 PM", or "2:05:09
        ' PM" with the long format.
        Dim timeFormat = If(criteria.UseLongTimeFormat, "h:mm:ss tt", "h:mm tt")
        Dim documents = _FindDocuments(Of DocumentsGridDocument)(criteria.DocumentIds, criteria.DepartmentIds, criteria.RecordedDateStart, criteria.RecordedDateEnd)
        ' A document with no recorded date gets Nothing as its time through the ?. operator.
        documents.ForEach(Sub(d) d.RecordedTime = d.RecordedDate?.ToString(timeFormat, Globalization.CultureInfo.InvariantCulture))
        Return documents
    End Function

    Public Function GetDocumentsRecordedCount(criteria As DocumentsRecordedCriteria) As Integer
        ' Asking for COUNT(*) as the column list yields one row, so (0) is the count; no
        ' document-id filter is applied.
        Return _FindDocuments(Of Integer)(Nothing, criteria.DepartmentIds, criteria.RecordedDateStart, criteria.RecordedDateEnd, "COUNT(*)")(0)
    End Function

    Public Function GetDocumentIdsWithNumbers(criteria As DocumentSearchCriteria(Of MinimalDocumentSearchResult)) As List(Of DocumentIDWithNumber)
        ' Full search rows are read, and only the id and number are kept from each.
        Return _FindDocuments(criteria).Select(Function(d) New DocumentIDWithNumber With {.DocumentId = d.DocumentId, .DocumentNumber = d.DocumentNumber}).ToList()
    End Function

    Public Function GetDocumentImagesForDocuments(criteria As GetDocumentImagesCriteria) As List(Of DocumentImage)
        ' The criteria supply both the document ids and whether private images are included; pages
        ' come back per document, in page order.
        Return Query(Of DocumentImage)("SELECT * FROM Images WHERE DocumentId IN @DocumentIds AND (@IncludePrivateImages OR IsPrivate = 0) ORDER BY DocumentId, PageNumber", criteria)
    End Function

    Public Function GetDocumentNumberForDocumentID(documentID As Integer) As String
        Return QueryFirst(Of String)("SELECT DocumentNumber FROM Documents WHERE DocumentId = @documentId", New With {.documentId = documentID})
    End Function

    Public Function GetPageLabel() As String
        Return _GetLabel("page_label", "Page")
    End Function

    ''' <summary>
    ''' The id of the document whose number comes just before CurrentDocumentNumber (shorter numbers first, then by text),
    ''' within DepartmentId when given; "" when none.
    ''' </summary>
    Public Function GetPreviousDocumentIdByDocumentNumber(criteria As PreviousDocumentCriteria) As String
        ' Shorter numbers sort first, so "99" comes before "100" even though text order puts "100"
        ' first; the descending order makes the top row the nearest earlier number, and a Nothing
        ' DepartmentId searches all departments.
        Return If(QueryFirst(Of String)("SELECT CAST(DocumentId AS TEXT) FROM Documents WHERE (@DepartmentId IS NULL OR DepartmentId = @DepartmentId) AND (LENGTH(DocumentNumber) < LENGTH(@CurrentDocumentNumber) OR (LENGTH(DocumentNumber) = LENGTH(@CurrentDocumentNumber) AND DocumentNumber < @CurrentDocumentNumber)) ORDER BY LENGTH(DocumentNumber) DESC, DocumentNumber DESC", criteria), "")
    End Function

    Public Function GetTotalImageCountForDocuments(documentIds As List(Of Integer), includePrivateImages As Boolean) As Integer
        ' Private images are counted only when includePrivateImages is true.
        Return QueryFirst(Of Integer)("SELECT COUNT(*) FROM Images WHERE DocumentId IN @documentIds AND (@includePrivateImages OR IsPrivate = 0)", New With {documentIds, includePrivateImages})
    End Function

    Public Function GetDocumentsByDateDepartment(recordDateStart As Date?, recordDateEnd As Date?, departments As List(Of Integer)) As List(Of DocumentDatesAndDepartmentEntity)
        ' Passing Nothing for the ids searches by department and dates only.
        Return _FindDocuments(Of DocumentDatesAndDepartmentEntity)(Nothing, departments, recordDateStart, recordDateEnd)
    End Function

    Public Function GetDocumentIdNumberRecordDateForDepartment(departmentId As Integer) As List(Of DocumentIdNumberRecordDate)
        ' Wraps the one department id in a list and passes no dates.
        Return _FindDocuments(Of DocumentIdNumberRecordDate)(Nothing, New List(Of Integer) From {departmentId}, Nothing, Nothing)
    End Function

    Public Function GetDocumentNotes(documentID As Integer) As String
        Return QueryFirst(Of String)("SELECT Notes FROM Documents WHERE DocumentId = @documentId", New With {.documentId = documentID})
    End Function

    Public Function GetUCCDescription(documentId As Integer) As String
        Return QueryFirst(Of String)("SELECT UCCDescription FROM Documents WHERE DocumentId = @documentId", New With {documentId})
    End Function

    Public Function GetVolCertLabel() As String
        Return _GetLabel("volcert_label", "Vol/Cert")
    End Function

    Public Function IsDocumentNumberInUseForDepartment(documentNumberToCheck As String, departmentId As Integer) As Boolean
        ' Only this department is searched, so the same number recorded in another department does
        ' not count.
        Return QueryFirst(Of Boolean)("SELECT EXISTS(SELECT 1 FROM Documents WHERE DocumentNumber = @documentNumberToCheck AND DepartmentId = @departmentId)", New With {documentNumberToCheck, departmentId})
    End Function

    ''' <summary>A book type needs a name, unique; an auto book needs its current book, named with bookLabel.</summary>
    Public Function SaveBookType(bookType As BookType, doValidation As Boolean, bookLabel As String) As List(Of ValidationItem)
        Dim items As New List(Of ValidationItem)
        If doValidation Then
            items.AddRange(ValidateRequiredAndUnique("BookTypes", "BookTypeId", bookType.BookTypeId, "Name", bookType.Name))
            ' The check applies only to auto books, and the message names the book with the
            ' caller's label, for example "Volume is required".
            If bookType.IsAutoBook AndAlso String.IsNullOrWhiteSpace(bookType.CurrentBook) Then items.Add(New ValidationItem("CurrentBook", bookLabel & " is required"))
            ' Name and current-book problems are gathered and returned together, before any write.
            If items.Count > 0 Then Return items
        End If
        ' A new book type's id is written back on the passed object.
        bookType.BookTypeId = InsertOrUpdate(bookType.BookTypeId, "INSERT INTO BookTypes (Name, IsAutoBook, CurrentBook, NextAvailablePage, AutoRoll, AllowOverage, MaxPages, IncrementType) VALUES (@Name, @IsAutoBook, @CurrentBook, @NextAvailablePage, @AutoRoll, @AllowOverage, @MaxPages, @IncrementType)", "UPDATE BookTypes SET Name = @Name, IsAutoBook = @IsAutoBook, CurrentBook = @CurrentBook, NextAvailablePage = @NextAvailablePage, AutoRoll = @AutoRoll, AllowOverage = @AllowOverage, MaxPages = @MaxPages, IncrementType = @IncrementType WHERE BookTypeId = @BookTypeId", bookType)
        Return items
    End Function

    Public Function HasAnyAutoBook() As Boolean
        Return QueryFirst(Of Boolean)("SELECT EXISTS(SELECT 1 FROM BookTypes WHERE IsAutoBook = 1)")
    End Function

    Private Function _GetLabel(optionKey As String, defaultLabel As String) As String
        ' A new UtilitiesProcesor on this processor's connection string reads the option; a blank
        ' or whitespace value gives the default.
        Dim label = New UtilitiesProcesor(ConnectionString).GetOption(New OptionCriteria With {.OptionKey = optionKey})
        Return If(String.IsNullOrWhiteSpace(label), defaultLabel, label)
    End Function

    Private Function _FindDocuments(Of T)(criteria As DocumentSearchCriteria(Of T)) As List(Of T)
        ' Passes the criteria's lists and dates on unchanged.
        Return _FindDocuments(Of T)(criteria.DocumentIds, criteria.DepartmentIds, criteria.RecordedDateStart, criteria.RecordedDateEnd)
    End Function

    ''' <summary>Documents with their department and instrument names; a filter given as Nothing is left out, the end date counts whole.</summary>
    Private Function _FindDocuments(Of T)(documentIds As List(Of Integer), departmentIds As List(Of Integer), startDate As Date?, endDate As Date?, Optional columns As String = "d.*, dp.Name AS DepartmentName, i.Name AS InstrumentName") As List(Of T)
        ' "1 = 1" lets every optional filter start with AND.
        Dim where = "1 = 1"
        If documentIds IsNot Nothing Then where &= " AND d.DocumentId IN @documentIds"
        If departmentIds IsNot Nothing Then where &= " AND d.DepartmentId IN @departmentIds"
        where &= " AND " & InDateRange("d.RecordedDate", "startDate", "endDate")
        ' All four filter values are always passed, even those the WHERE does not use, and results
        ' are ordered by recorded date, then id.
        Return Query(Of T)("SELECT " & columns & " FROM Documents d LEFT JOIN Departments dp ON dp.DepartmentId = d.DepartmentId LEFT JOIN Instruments i ON i.InstrumentId = d.InstrumentId WHERE " & where & " ORDER BY d.RecordedDate, d.DocumentId", New With {documentIds, departmentIds, startDate, endDate})
    End Function

    ''' <summary>The next book number: the trailing digits (Numeric) or capital letters (Alphabetic) counted up, "99" to "100", "Z" to "AA".</summary>
    Private Shared Function _IncrementBook(book As String, incrementType As IncrementTypes) As String
        ' Numeric counts over '0' to '9', Alphabetic over 'A' to 'Z'.
        Dim first = If(incrementType = IncrementTypes.Alphabetic, "A"c, "0"c)
        Dim last = If(incrementType = IncrementTypes.Alphabetic, "Z"c, "9"c)
        ' A Nothing book counts as empty, which ends up as "1" or "A".
        Dim chars = If(book, "").ToCharArray()
        Dim i = chars.Length - 1
        ' Trailing maximum characters wrap to the minimum and carry left: "199" turns its two 9s
        ' into 0s and carries onto the 1, giving "200".
        Do While i >= 0 AndAlso chars(i) = last
            chars(i) = first
            i -= 1
        Loop
        ' A character in range and below the maximum takes the carry, so "12" becomes "13", while
        ' in "A9" the 'A' lies outside '0' to '8' and takes no carry.
        If i >= 0 AndAlso chars(i) >= first AndAlso chars(i) < last Then
            chars(i) = ChrW(AscW(chars(i)) + 1)
            Return New String(chars)
        End If
        ' Otherwise a new leading digit or letter is inserted after the last character that wasn't
        ' counted: "A9" becomes "A10" and "Z" becomes "AA".
        Return New String(chars).Insert(i + 1, If(incrementType = IncrementTypes.Alphabetic, "A", "1"))
    End Function
End Class
