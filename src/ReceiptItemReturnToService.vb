' Forwards each add, get, update and delete request unchanged to a single receipt-item return-to
' processor and returns whatever that processor returns. The processor is wrapped in a Lazy that
' both constructors create, so it is built only on the first service call. It receives the
' connection string only when one was given and is not blank.
Imports DocuProCommon.Entities
Imports Processors

Public Class ReceiptItemReturnToService

#Region "Instance Variables"

    'Processors
    Private _receiptItemReturnToProcessor As Lazy(Of ReceiptItemReturnToProcessor)

    ''' <summary>
    ''' Stays Nothing under the parameterless constructor, which the loader handles the same way as
    ''' a blank string.
    ''' </summary>
    Private ReadOnly _connectionString As String

#End Region

#Region "Constructors"

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

    Private Sub _InitializeProcessors()
        ' Every service method reads .Value directly, so this must run in each constructor.
        _receiptItemReturnToProcessor = New Lazy(Of ReceiptItemReturnToProcessor)(AddressOf _LoadReceiptItemReturnToProcessor)
    End Sub

#End Region

#Region "Load Lazy Processors"

    Private Function _LoadReceiptItemReturnToProcessor() As ReceiptItemReturnToProcessor
        ' The loader runs once, on the first .Value access, and later calls reuse that same
        ' instance.
        If (String.IsNullOrWhiteSpace(_connectionString)) Then
            Return New ReceiptItemReturnToProcessor()
        Else
            Return New ReceiptItemReturnToProcessor(_connectionString)
        End If
    End Function

#End Region

#Region "Services"

    ''' <summary>
    ''' Adds a new return to entity
    ''' </summary>
    ''' <param name="returnEntity"></param>
    ''' <returns></returns>
    Public Function AddReceiptItemReturnTo(returnEntity As ReceiptItemReturnToEntity) As Integer
        ' No validation happens here, so the returned Integer and any failure come straight from
        ' the processor.
        Return _receiptItemReturnToProcessor.Value.AddReceiptItemReturnTo(returnEntity)
    End Function

    ''' <summary>
    ''' Gets an entity by a receiptItemId
    ''' </summary>
    ''' <param name="receiptItemId"></param>
    ''' <returns></returns>
    Public Function GetByReceiptItemId(receiptItemId As Integer) As ReceiptItemReturnToEntity
        Return _receiptItemReturnToProcessor.Value.GetByReceiptItemId(receiptItemId)
    End Function

    ''' <summary>
    ''' Updates an entity
    ''' </summary>
    ''' <param name="returnEntity"></param>
    Public Sub UpdateReceiptItemReturnTo(returnEntity As ReceiptItemReturnToEntity)
        _receiptItemReturnToProcessor.Value.UpdateReceiptItemReturnTo(returnEntity)
    End Sub

    ''' <summary>
    ''' Deletes a return to item
    ''' </summary>
    ''' <param name="receiptItemId"></param>
    Public Sub DeleteReceiptItemReturnTo(receiptItemId As Integer)
        _receiptItemReturnToProcessor.Value.DeleteReceiptItemReturnTo(receiptItemId)
    End Sub

#End Region

End Class
