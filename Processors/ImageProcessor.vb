Public Class ImageProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetImagesByDocumentId(documentId As Integer) As List(Of ImageInfo)
        Throw New NotImplementedException()
    End Function

    Public Function GetImageEntitiesForDocument(documentId As Integer) As List(Of ImageEntity)
        Throw New NotImplementedException()
    End Function

    Public Function GetPrintImageInfosForDocument(documentId As Integer) As List(Of PrintImageInfo)
        Throw New NotImplementedException()
    End Function

    Public Sub UpdateImage(currentImage As ImageEntity)
        Throw New NotImplementedException()
    End Sub

    Public Sub UpdateImageFileAndPath(imageId As Integer, relativePath As String, fileName As String)
        Throw New NotImplementedException()
    End Sub
End Class
