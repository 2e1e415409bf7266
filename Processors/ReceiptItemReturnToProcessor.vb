Public Class ReceiptItemReturnToProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function AddReceiptItemReturnTo(returnEntity As ReceiptItemReturnToEntity) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetByReceiptItemId(receiptItemId As Integer) As ReceiptItemReturnToEntity
        Throw New NotImplementedException()
    End Function

    Public Sub UpdateReceiptItemReturnTo(returnEntity As ReceiptItemReturnToEntity)
        Throw New NotImplementedException()
    End Sub

    Public Sub DeleteReceiptItemReturnTo(receiptItemId As Integer)
        Throw New NotImplementedException()
    End Sub
End Class
