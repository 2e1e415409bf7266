' Exposes image lookups and updates for a document by delegating each call to one ImageProcessor
' that is created on first use. The constructors only store the connection string and set up the
' Lazy, so no processor exists until a public method reads Value, and a failing processor
' constructor surfaces at that first call rather than at construction.
Imports DocuProCommon.Domains.Image
Imports DocuProCommon.Entities
Imports DocuProCommon.POCO

Public Class ImageService

    Private _imageProcessor As Lazy(Of Processors.ImageProcessor)

    Private ReadOnly _connectionString As String = String.Empty

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(ByVal connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

#Region "Progressive loading of processors"
    Private Sub _InitializeProcessors()

        _imageProcessor = New Lazy(Of Processors.ImageProcessor)(Function() _LoadImageProcessor())

    End Sub

    ''' <summary>
    ''' Called through the Lazy at most once per service; a connection string that is null or
    ''' whitespace falls back to the processor's parameterless constructor.
    ''' </summary>
    Private Function _LoadImageProcessor() As Processors.ImageProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then

            Return New Processors.ImageProcessor
        Else
            Return New Processors.ImageProcessor(_connectionString)
        End If

    End Function
#End Region

#Region "Public methods"
    Public Function GetImagesByDocumentId(documentId As Integer) As List(Of ImageInfo)
        Return _imageProcessor.Value.GetImagesByDocumentId(documentId)
    End Function

    Public Function GetImageEntitiesForDocument(documentId As Integer) As List(Of ImageEntity)
        Return _imageProcessor.Value.GetImageEntitiesForDocument(documentId)
    End Function

    Public Function GetPrintImageInfosForDocument(documentId As Integer) As List(Of PrintImageInfo)
        Return _imageProcessor.Value.GetPrintImageInfosForDocument(documentId)

    End Function

    Public Sub UpdateImage(currentImage As ImageEntity)
        _imageProcessor.Value.UpdateImage(currentImage)
    End Sub

    ''' <summary>
    ''' The arguments are forwarded unchanged in the order id, relative path, file name.
    ''' </summary>
    Public Sub UpdateImageFileAndPath(imageId As Integer, relativePath As String, fileName As String)
        _imageProcessor.Value.UpdateImageFileAndPath(imageId, relativePath, fileName)
    End Sub

#End Region

End Class
