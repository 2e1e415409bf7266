Namespace Domains.Image
    ''' <summary>
    ''' Adds nothing to ImageEntity and inherits all six of its image properties.
    ''' </summary>
    Public Class ImageInfo
        Inherits Entities.ImageEntity
    End Class

    Public Class PrintImageInfo
        Inherits Entities.ImageEntity
    End Class
End Namespace
