' Retrieves the parties attached to a document through a PartyProcessor that a Lazy builds on
' first use. The processor receives the stored connection string when it is non-blank and is built
' with the parameterless constructor otherwise.
Imports DocuProCommon.Criteria
Imports DocuProCommon.Entities
Imports DocuProCommon.POCO
Public Class PartyService

    Private _partyProcessor As Lazy(Of Processors.PartyProcessor)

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

        _partyProcessor = New Lazy(Of Processors.PartyProcessor)(Function() _LoadPartyProcessor())

    End Sub

    Private Function _LoadPartyProcessor() As Processors.PartyProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.PartyProcessor
        Else
            Return New Processors.PartyProcessor(_connectionString)
        End If

    End Function
#End Region

    ''' <summary>
    ''' The whole criteria object is forwarded; despite the method name, no document id is read or
    ''' checked here.
    ''' </summary>
    Public Function GetPartiesByDocumentId(criteria As PartyCriteria) As List(Of Party)
        Return _partyProcessor.Value.GetPartiesByDocumentId(criteria)
    End Function

End Class
