''' <summary>
''' Provides services for working with field option information.
''' </summary>
Public Class FieldOptionService

#Region " Base "

#Region " Fields "
    ''' <summary>
    ''' Empty under the parameterless constructor, so the loader then uses the processor's
    ''' parameterless constructor.
    ''' </summary>
    Private ReadOnly _connectionString As String = String.Empty

    ''' <summary>
    ''' The only processor here. It is built on the first GetFieldOptions or SaveFieldOptions call
    ''' and reused after that.
    ''' </summary>
    Private _fieldOptionProcessor As Lazy(Of Processors.FieldOptionProcessor)
#End Region

    ''' <summary>
    ''' Creates an instance of the service.
    ''' </summary>
    Public Sub New()

        _InitializeProcessors()

    End Sub

    ''' <summary>
    ''' Creates an instance of the service.
    ''' </summary>
    Public Sub New(connectionString As String)

        _connectionString = connectionString
        _InitializeProcessors()

    End Sub

    Private Sub _InitializeProcessors()

        _fieldOptionProcessor = New Lazy(Of Processors.FieldOptionProcessor)(AddressOf _LoadFieldOptionProcessor)

    End Sub

#Region " POCO-Level Processor Instantiation "

    Private Function _LoadFieldOptionProcessor() As Processors.FieldOptionProcessor

        ' A null, empty or whitespace-only connection string counts as absent.
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.FieldOptionProcessor
        Else
            Return New Processors.FieldOptionProcessor(_connectionString)
        End If

    End Function

#End Region

#End Region

    Public Function GetFieldOptions(formID As Integer) As List(Of DocuProCommon.POCO.FieldOption)

        Return _fieldOptionProcessor.Value.GetFieldOptions(formID)

    End Function

    ''' <summary>
    ''' The list goes to the processor with no argument guard run here.
    ''' </summary>
    Public Sub SaveFieldOptions(options As List(Of DocuProCommon.POCO.FieldOption))

        _fieldOptionProcessor.Value.SaveFieldOptions(options)

    End Sub

End Class
