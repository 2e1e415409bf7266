''' <summary>
''' Saves the same listing entity twice and expects one insert followed by one update. This works
''' only because the first save writes the new id back onto the entity. An image is then saved
''' against that id and must be stored under the same listing.
''' </summary>
Public Class HistoricalIndexServiceTests
    <Fact>
    Public Sub AListingSavedTwice_IsInsertedThenUpdated_AndItsImageIsSaved()
        Dim db As New TestDatabase()
        Dim service As New Services.HistoricalIndexService(db.ConnectionString)
        Dim listing As New HistoricalIndexListingEntity With {.Book = "12", .Page = "40", .Grantor = "Hale"}
        ' The entity has no id yet, so this call inserts. The later assertions depend on it
        ' setting HistoricalIndexListingId.
        service.SaveListing(listing)
        listing.Grantor = "Hale, Amos"
        ' The entity now carries its id, so this call must update; the count of 1 below shows that
        ' no duplicate row was created.
        service.SaveListing(listing)
        Assert.Equal(1, db.Scalar(Of Integer)("SELECT COUNT(*) FROM HistoricalIndexListings"))
        Assert.Equal("Hale, Amos", db.Scalar(Of String)("SELECT Grantor FROM HistoricalIndexListings WHERE HistoricalIndexListingId = @Id", New With {.Id = listing.HistoricalIndexListingId}))
        Dim image As New HistoricalIndexImageEntity With {.HistoricalIndexListingId = listing.HistoricalIndexListingId, .FileName = "12-40.tif"}
        ' SaveImage must likewise fill in HistoricalIndexImageId, or the lookup below finds
        ' nothing.
        service.SaveImage(image)
        Assert.Equal(listing.HistoricalIndexListingId, db.Scalar(Of Integer)("SELECT HistoricalIndexListingId FROM HistoricalIndexImages WHERE HistoricalIndexImageId = @Id", New With {.Id = image.HistoricalIndexImageId}))
    End Sub
End Class
