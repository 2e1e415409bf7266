''' <summary>
''' Stores, reads, updates and deletes the return-to name and address kept for a receipt item in
''' ReceiptItemReturnTos. Reads and deletes are keyed by ReceiptItemId, while updates are keyed by
''' the row's own ReceiptItemReturnToId.
''' </summary>
Public Class ReceiptItemReturnToProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function AddReceiptItemReturnTo(returnEntity As ReceiptItemReturnToEntity) As Integer
        ' The new key is written back onto the entity, so a later UpdateReceiptItemReturnTo call
        ' on the same object targets this row.
        returnEntity.ReceiptItemReturnToId = Insert("INSERT INTO ReceiptItemReturnTos (ReceiptItemId, Name, Address, City, State, Zip) VALUES (@ReceiptItemId, @Name, @Address, @City, @State, @Zip)", returnEntity)
        Return returnEntity.ReceiptItemReturnToId
    End Function

    Public Function GetByReceiptItemId(receiptItemId As Integer) As ReceiptItemReturnToEntity
        Return QueryFirst(Of ReceiptItemReturnToEntity)("SELECT * FROM ReceiptItemReturnTos WHERE ReceiptItemId = @receiptItemId", New With {receiptItemId})
    End Function

    Public Sub UpdateReceiptItemReturnTo(returnEntity As ReceiptItemReturnToEntity)
        Execute("UPDATE ReceiptItemReturnTos SET ReceiptItemId = @ReceiptItemId, Name = @Name, Address = @Address, City = @City, State = @State, Zip = @Zip WHERE ReceiptItemReturnToId = @ReceiptItemReturnToId", returnEntity)
    End Sub

    Public Sub DeleteReceiptItemReturnTo(receiptItemId As Integer)
        ' Deletes by receipt item, not by row key, so every return-to row for that item goes at
        ' once.
        Execute("DELETE FROM ReceiptItemReturnTos WHERE ReceiptItemId = @receiptItemId", New With {receiptItemId})
    End Sub
End Class
