' Runs the iDoc export steps, namely initial logging, initial validation of a filter and file
' path, and the export itself, through one iDocSyncProcessor created lazily on first use. Nothing
' here enforces an order among these calls; each one simply reads the shared Lazy value.
Imports DocuProCommon.Criteria
Imports DocuProCommon.iDocSync
Imports DocuProCommon.Core.Exceptions
Imports System.Data.SqlClient


Public Class iDocSyncService

    Private _iDocSyncProcessor As Lazy(Of Processors.iDocSyncProcessor)

    Private ReadOnly _connectionString As String = String.Empty

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(ByVal connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

#Region "private methods"

    Private Sub _InitializeProcessors()
        _iDocSyncProcessor = New Lazy(Of Processors.iDocSyncProcessor)(Function() _LoadiDocSyncProcessor())
    End Sub

    ''' <summary>
    ''' Runs at most once per service; a null or whitespace connection string selects the
    ''' parameterless processor constructor.
    ''' </summary>
    Private Function _LoadiDocSyncProcessor() As Processors.iDocSyncProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.iDocSyncProcessor
        Else
            Return New Processors.iDocSyncProcessor(_connectionString)
        End If
    End Function

#End Region

#Region "public methods"

    Public Function DoExport(criteria As iDocExportCriteria) As iDocExportResults
        Return _iDocSyncProcessor.Value.DoExport(criteria)
    End Function
    Public Sub PerformInitialExportLogging()
        _iDocSyncProcessor.Value.PerformInitialExportLogging()
    End Sub

    ''' <summary>
    ''' Both strings are passed ByVal and forwarded without checks, and the result uses the same
    ''' iDocExportResults type as DoExport.
    ''' </summary>
    Public Function PerformInitialExportValidation(ByVal filter As String, ByVal filePath As String) As iDocExportResults
        Return _iDocSyncProcessor.Value.PerformInitialExportValidation(filter, filePath)
    End Function

#End Region
End Class
