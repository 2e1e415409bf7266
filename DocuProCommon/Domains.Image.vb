Namespace Domains.Image
    Public Class ImageInfo
        Public Property ImageId As Integer
        Public Property DocumentId As Integer
        Public Property PageNumber As Integer
        Public Property IsPrivate As Boolean
        Public Property RelativePath As String
        Public Property FileName As String
    End Class

    Public Class PrintImageInfo
        Public Property ImageId As Integer
        Public Property PageNumber As Integer
        Public Property IsPrivate As Boolean
        Public Property RelativePath As String
        Public Property FileName As String
    End Class
End Namespace
