' Fronts print queue work by forwarding every call to a single PrintQueueProcessor built lazily on
' first use: fee calculation, queue totals, and reading, saving, updating and deleting queues and
' their items. Queues are identified by Long ids, while documents and users use Integer ids, and
' the open queue is requested with a user id and a workstation string. No method here validates
' its arguments; everything passes through unchanged.
Imports DocuProCommon.Arguments
Imports DocuProCommon.Core.Attributes
Imports DocuProCommon.Criteria
Imports DocuProCommon.Entities
Imports DocuProCommon.Enums
Imports DocuProCommon.POCO

Public Class PrintQueueService

    Private _printQueueProcessor As Lazy(Of Processors.PrintQueueProcessor)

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

        _printQueueProcessor = New Lazy(Of Processors.PrintQueueProcessor)(Function() _LoadPrintQueueProcessor())
    End Sub

    Private Function _LoadPrintQueueProcessor() As Processors.PrintQueueProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then

            Return New Processors.PrintQueueProcessor
        Else
            Return New Processors.PrintQueueProcessor(_connectionString)
        End If

    End Function
#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Returns a Decimal fee computed entirely by the processor from the args object.
    ''' </summary>
    Public Function CalculatePublicPrintingFeesForPrintJob(args As CalculatePublicPrintingFeeArgs) As Decimal

        Return _printQueueProcessor.Value.CalculatePublicPrintingFeesForPrintJob(args)
    End Function

    ''' <summary>
    ''' Get the total cost of a PrintQueue entity.
    ''' </summary>
    ''' <param name="printQueueId">The primary key of the PrintQueue entity</param>
    ''' <returns>The total amount of the PrintQueue</returns>
    ''' <remarks></remarks>
    Public Function GetPrintQueueTotal(printQueueId As Long) As Decimal
        Return _printQueueProcessor.Value.GetPrintQueueTotal(printQueueId)
    End Function

    Public Function GetOpenPrintQueueEntity(userId As Integer, workstation As String) As PrintQueueEntity
        Return _printQueueProcessor.Value.GetOpenPrintQueueEntity(userId, workstation)
    End Function

    Public Function GetPrintQueues(criteria As PrintQueueCriteria) As List(Of PrintQueue)
        Return _printQueueProcessor.Value.GetPrintQueues(criteria)
    End Function

    Public Sub SavePrintQueueEntity(printQueueEntity As PrintQueueEntity)
        _printQueueProcessor.Value.SavePrintQueueEntity(printQueueEntity)
    End Sub

    ''' <summary>
    ''' Takes the queue's Long id, matching GetPrintQueueTotal and DeletePrintQueue.
    ''' </summary>
    Public Function GetPrintQueueItems(printQueueId As Long) As List(Of PrintQueueItemEntity)
        Return _printQueueProcessor.Value.GetPrintQueueItems(printQueueId)
    End Function

    ''' <summary>
    ''' The attribute carries the TooFewArguments reason for coverage exclusion, and this is the
    ''' only annotated method in the class.
    ''' </summary>
    <DocuProCommon.Core.Attributes.ExcludeFromCodeCoverage(ExcludeFromCodeCoverageReasons.TooFewArguments)>
    Public Function GetPrintQueueItemsRelatedToDocument(documentId As Integer) As List(Of PrintQueueItemEntity)
        Return _printQueueProcessor.Value.GetPrintQueueItemsRelatedToDocument(documentId)
    End Function

    ''' <summary>
    ''' Deletes by passing the whole item entity, while DeletePrintQueue below takes only a Long id.
    ''' </summary>
    Public Sub DeletePrintQueueItem(printQueueItem As PrintQueueItemEntity)
        _printQueueProcessor.Value.DeletePrintQueueItem(printQueueItem)
    End Sub

    Public Sub DeletePrintQueue(printQueueId As Long)
        _printQueueProcessor.Value.DeletePrintQueue(printQueueId)
    End Sub

    ''' <summary>
    ''' Takes a PrintQueue, whereas SavePrintQueueEntity and GetPrintQueue work with
    ''' PrintQueueEntity; the two types are not interchangeable here.
    ''' </summary>
    Public Sub UpdatePrintQueue(printItem As PrintQueue)
        _printQueueProcessor.Value.UpdatePrintQueue(printItem)
    End Sub

    Public Sub UpdatePrintQueueItem(printQueueItemEntity As PrintQueueItemEntity)
        _printQueueProcessor.Value.UpdatePrintQueueItem(printQueueItemEntity)
    End Sub

    ''' <summary>
    ''' Unlike GetPrintQueues, which filters by criteria and returns a list, this returns a single
    ''' entity for one id.
    ''' </summary>
    Public Function GetPrintQueue(printQueueId As Long) As PrintQueueEntity
        Return _printQueueProcessor.Value.GetPrintQueue(printQueueId)
    End Function
#End Region

End Class
