Public Class PrintQueueProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function CalculatePublicPrintingFeesForPrintJob(args As CalculatePublicPrintingFeeArgs) As Decimal
        Throw New NotImplementedException()
    End Function

    Public Function GetPrintQueueTotal(printQueueId As Long) As Decimal
        Throw New NotImplementedException()
    End Function

    Public Function GetOpenPrintQueueEntity(userId As Integer, workstation As String) As PrintQueueEntity
        Throw New NotImplementedException()
    End Function

    Public Function GetPrintQueues(criteria As PrintQueueCriteria) As List(Of PrintQueue)
        Throw New NotImplementedException()
    End Function

    Public Sub SavePrintQueueEntity(printQueueEntity As PrintQueueEntity)
        Throw New NotImplementedException()
    End Sub

    Public Function GetPrintQueueItems(printQueueId As Long) As List(Of PrintQueueItemEntity)
        Throw New NotImplementedException()
    End Function

    Public Function GetPrintQueueItemsRelatedToDocument(documentId As Integer) As List(Of PrintQueueItemEntity)
        Throw New NotImplementedException()
    End Function

    Public Sub DeletePrintQueueItem(printQueueItem As PrintQueueItemEntity)
        Throw New NotImplementedException()
    End Sub

    Public Sub DeletePrintQueue(printQueueId As Long)
        Throw New NotImplementedException()
    End Sub

    Public Sub UpdatePrintQueue(printItem As PrintQueue)
        Throw New NotImplementedException()
    End Sub

    Public Sub UpdatePrintQueueItem(printQueueItemEntity As PrintQueueItemEntity)
        Throw New NotImplementedException()
    End Sub

    Public Function GetPrintQueue(printQueueId As Long) As PrintQueueEntity
        Throw New NotImplementedException()
    End Function
End Class
