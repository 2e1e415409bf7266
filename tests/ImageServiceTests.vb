''' <summary>
''' Reads a document's images in page order through three read methods, then renumbers one page and
''' replaces another image's path and file name, checking that both updates are stored.
''' </summary>
Public Class ImageServiceTests
    <Fact>
    Public Sub ImagesOfADocument_ComeInPageOrder_AndUpdatesAreStored()
        Dim db As New TestDatabase()
        ' Document 5's images are stored out of page order (ImageId 1 is page 2). Document 6's
        ' image must be filtered out.
        db.Run("INSERT INTO Images (ImageId, DocumentId, PageNumber, IsPrivate, RelativePath, FileName) VALUES (1, 5, 2, 1, 'a', 'p2.tif'), (2, 5, 1, 0, 'a', 'p1.tif'), (3, 6, 1, 0, 'b', 'x.tif')")
        Dim service As New Services.ImageService(db.ConnectionString)
        ' ImageId 2 comes first because it is page 1.
        Assert.Equal({2, 1}, service.GetImagesByDocumentId(5).Select(Function(i) i.ImageId))
        Dim print = service.GetPrintImageInfosForDocument(5)
        Assert.Equal({"p1.tif", "p2.tif"}, print.Select(Function(i) i.FileName))
        ' print(1) is page 2, the private image, so the privacy flag carries into the print info.
        Assert.True(print(1).IsPrivate)
        ' The first entity is page 1 (ImageId 2). Moving it to page 3 puts it after ImageId 1.
        Dim image = service.GetImageEntitiesForDocument(5)(0)
        image.PageNumber = 3
        service.UpdateImage(image)
        service.UpdateImageFileAndPath(1, "c", "new.tif")
        Assert.Equal({1, 2}, service.GetImageEntitiesForDocument(5).Select(Function(i) i.ImageId))
        ' The database concatenates the stored path and file name to show that both columns were
        ' replaced.
        Assert.Equal("c/new.tif", db.Scalar(Of String)("SELECT RelativePath || '/' || FileName FROM Images WHERE ImageId = 1"))
    End Sub
End Class
