Namespace Domains.Image
    Public Class ImageInfo
    End Class

    Public Class PrintImageInfo
    End Class
End Namespace
