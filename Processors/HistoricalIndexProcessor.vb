Public Class HistoricalIndexProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub SaveListing(ByRef listingEntity As HistoricalIndexListingEntity)
        Throw New NotImplementedException()
    End Sub

    Public Sub SaveImage(ByRef imageEntity As HistoricalIndexImageEntity)
        Throw New NotImplementedException()
    End Sub
End Class
