' Forwards saves of historical index listing and image entities to a HistoricalIndexProcessor that
' is built only on first use. Either constructor stores the connection string and wraps the
' processor factory in a Lazy, so every later call on the service shares one processor instance.
Imports DocuProCommon.Core
Imports DocuProCommon.Arguments
Imports DocuProCommon.Criteria
Imports DocuProCommon.Entities
Imports DocuProCommon.HistoricalIndex
Imports DocuProCommon.Result

Public Class HistoricalIndexService

    Private _historicalIndexProcessor As Lazy(Of Processors.HistoricalIndexProcessor)

    Private ReadOnly _connectionString As String = String.Empty

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(ByVal connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

#Region "Lazy loaded processors"
    Private Sub _InitializeProcessors()
        _historicalIndexProcessor = New Lazy(Of Processors.HistoricalIndexProcessor)(Function() _LoadHistoricalIndexProcessor())
    End Sub

    ''' <summary>
    ''' Runs once, on the first Value access; a null, empty or whitespace string such as "  "
    ''' selects the parameterless processor constructor.
    ''' </summary>
    Private Function _LoadHistoricalIndexProcessor() As Processors.HistoricalIndexProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.HistoricalIndexProcessor
        Else
            Return New Processors.HistoricalIndexProcessor(_connectionString)
        End If
    End Function
#End Region

#Region "Methods"
    Public Sub SaveListing(ByRef listingEntity As HistoricalIndexListingEntity)
        _historicalIndexProcessor.Value.SaveListing(listingEntity)
    End Sub

    Public Sub SaveImage(ByRef imageEntity As HistoricalIndexImageEntity)
        _historicalIndexProcessor.Value.SaveImage(imageEntity)
    End Sub

#End Region

End Class
