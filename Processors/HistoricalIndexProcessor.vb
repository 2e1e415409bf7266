''' <summary>
''' Stores historical index listings (book, page, grantor, grantee and recorded date) and the page
''' images tied to a listing. Each is saved by an insert or an update chosen by whether its id is 0.
''' </summary>
Public Class HistoricalIndexProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub SaveListing(ByRef listingEntity As HistoricalIndexListingEntity)
        ' An id of 0 inserts the row and stores the rowid from last_insert_rowid back on the
        ' entity. Any other id updates that row and keeps the id.
        listingEntity.HistoricalIndexListingId = InsertOrUpdate(listingEntity.HistoricalIndexListingId, "INSERT INTO HistoricalIndexListings (Book, Page, Grantor, Grantee, RecordedDate) VALUES (@Book, @Page, @Grantor, @Grantee, @RecordedDate)", "UPDATE HistoricalIndexListings SET Book = @Book, Page = @Page, Grantor = @Grantor, Grantee = @Grantee, RecordedDate = @RecordedDate WHERE HistoricalIndexListingId = @HistoricalIndexListingId", listingEntity)
    End Sub

    Public Sub SaveImage(ByRef imageEntity As HistoricalIndexImageEntity)
        ' The image carries HistoricalIndexListingId. When the listing is new, SaveListing must
        ' run first so that this id is no longer 0.
        imageEntity.HistoricalIndexImageId = InsertOrUpdate(imageEntity.HistoricalIndexImageId, "INSERT INTO HistoricalIndexImages (HistoricalIndexListingId, PageNumber, RelativePath, FileName) VALUES (@HistoricalIndexListingId, @PageNumber, @RelativePath, @FileName)", "UPDATE HistoricalIndexImages SET HistoricalIndexListingId = @HistoricalIndexListingId, PageNumber = @PageNumber, RelativePath = @RelativePath, FileName = @FileName WHERE HistoricalIndexImageId = @HistoricalIndexImageId", imageEntity)
    End Sub
End Class
