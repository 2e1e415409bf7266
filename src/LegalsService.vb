Imports DocuProCommon.Entities
''' <summary>
''' Pass-through to one LegalsProcessor, built on first use and reused by both lookups.
''' </summary>
Public Class LegalsService

    Private _legalsProcessor As Lazy(Of Processors.LegalsProcessor)

    Private ReadOnly _connectionString As String = String.Empty

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(ByVal connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

#Region "Lazy loaded processors"

    ''' <summary>
    ''' Instantiates the processors performing a lazy load.
    ''' </summary>
    ''' <remarks>You may change this method to change how the services are instantiating the processors.
    ''' If you wish to load the processors directly, comment this method and all modifications will be lost.</remarks>
    Private Sub _InitializeProcessors()
        _legalsProcessor = New Lazy(Of Processors.LegalsProcessor)(Function() _LoadLegalsProcessor())
    End Sub

    ''' <summary>
    ''' The load process for the property processor.
    ''' </summary>
    ''' <remarks>This method will be called by the lazy loaded property initialization. To return it to a standard order, comment out _InitializeProcessor and
    ''' replace all references in this class with direct references to LegalsProcessor.</remarks>
    Private Function _LoadLegalsProcessor() As Processors.LegalsProcessor
        ' Whitespace-only counts as absent, so a whitespace-only argument gives the same
        ' processor as the parameterless Sub New.
        If String.IsNullOrWhiteSpace(_connectionString) Then

            Return New Processors.LegalsProcessor
        Else
            Return New Processors.LegalsProcessor(_connectionString)
        End If
    End Function

#End Region

#Region "Methods"
    ''' <summary>
    ''' includeSubdivisions is passed through unchanged. What it adds to each CityEntity is left
    ''' to the processor.
    ''' </summary>
    Public Function GetCityEntities(ByVal includeSubdivisions As Boolean) As List(Of CityEntity)

        Return _legalsProcessor.Value.GetCityEntities(includeSubdivisions)

    End Function

    ''' <summary>
    ''' Returns plain survey name strings, with no ids.
    ''' </summary>
    Public Function GetSurveyNamesForDropDown() As List(Of String)

        Return _legalsProcessor.Value.GetSurveyNamesForDropDown()
    End Function

#End Region

End Class
