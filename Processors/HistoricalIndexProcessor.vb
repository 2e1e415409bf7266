Public Class HistoricalIndexProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub SaveListing(ByRef listingEntity As HistoricalIndexListingEntity)
        If listingEntity.HistoricalIndexListingId = 0 Then
            listingEntity.HistoricalIndexListingId = Insert("INSERT INTO HistoricalIndexListings (Book, Page, Grantor, Grantee, RecordedDate) VALUES (@Book, @Page, @Grantor, @Grantee, @RecordedDate)", listingEntity)
        Else
            Execute("UPDATE HistoricalIndexListings SET Book = @Book, Page = @Page, Grantor = @Grantor, Grantee = @Grantee, RecordedDate = @RecordedDate WHERE HistoricalIndexListingId = @HistoricalIndexListingId", listingEntity)
        End If
    End Sub

    Public Sub SaveImage(ByRef imageEntity As HistoricalIndexImageEntity)
        If imageEntity.HistoricalIndexImageId = 0 Then
            imageEntity.HistoricalIndexImageId = Insert("INSERT INTO HistoricalIndexImages (HistoricalIndexListingId, PageNumber, RelativePath, FileName) VALUES (@HistoricalIndexListingId, @PageNumber, @RelativePath, @FileName)", imageEntity)
        Else
            Execute("UPDATE HistoricalIndexImages SET HistoricalIndexListingId = @HistoricalIndexListingId, PageNumber = @PageNumber, RelativePath = @RelativePath, FileName = @FileName WHERE HistoricalIndexImageId = @HistoricalIndexImageId", imageEntity)
        End If
    End Sub
End Class
