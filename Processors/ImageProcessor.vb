''' <summary>
''' Loads a document's image rows into three result shapes from one shared query, and writes image
''' changes back to Images.
''' </summary>
Public Class ImageProcessor
    Inherits ProcessorBase

    ''' <summary>
    ''' Ordering by PageNumber and then ImageId keeps a fixed order even when two images share a
    ''' page number. All three readers return rows in this same order.
    ''' </summary>
    Private Const ImagesSql As String = "SELECT * FROM Images WHERE DocumentId = @documentId ORDER BY PageNumber, ImageId"

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetImagesByDocumentId(documentId As Integer) As List(Of ImageInfo)
        Return Query(Of ImageInfo)(ImagesSql, New With {documentId})
    End Function

    Public Function GetImageEntitiesForDocument(documentId As Integer) As List(Of ImageEntity)
        Return Query(Of ImageEntity)(ImagesSql, New With {documentId})
    End Function

    Public Function GetPrintImageInfosForDocument(documentId As Integer) As List(Of PrintImageInfo)
        Return Query(Of PrintImageInfo)(ImagesSql, New With {documentId})
    End Function

    Public Sub UpdateImage(currentImage As ImageEntity)
        ' Every listed column is rewritten, so the entity must carry all its current values and
        ' not just the changed ones. An ImageId with no row updates nothing.
        Execute("UPDATE Images SET DocumentId = @DocumentId, PageNumber = @PageNumber, IsPrivate = @IsPrivate, RelativePath = @RelativePath, FileName = @FileName WHERE ImageId = @ImageId", currentImage)
    End Sub

    Public Sub UpdateImageFileAndPath(imageId As Integer, relativePath As String, fileName As String)
        ' Changes only the file location and leaves the document, page and privacy flag as stored.
        Execute("UPDATE Images SET RelativePath = @relativePath, FileName = @fileName WHERE ImageId = @imageId", New With {imageId, relativePath, fileName})
    End Sub
End Class
