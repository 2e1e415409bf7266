''' <summary>
''' Adds, reads, updates and deletes a receipt item's return-to record, all looked up by receipt
''' item id.
''' </summary>
Public Class ReceiptItemReturnToServiceTests
    <Fact>
    Public Sub ReturnTo_IsAddedReadUpdatedAndDeletedByReceiptItem()
        Dim db As New TestDatabase()
        Dim service As New Services.ReceiptItemReturnToService(db.ConnectionString)
        ' Add returns the new row's id, which the read below must match.
        Dim id = service.AddReceiptItemReturnTo(New ReceiptItemReturnToEntity With {.ReceiptItemId = 4, .Name = "Smith Title", .City = "Denver"})
        Dim returnTo = service.GetByReceiptItemId(4)
        Assert.Equal((id, "Denver"), (returnTo.ReceiptItemReturnToId, returnTo.City))
        returnTo.Name = "Jones Law"
        service.UpdateReceiptItemReturnTo(returnTo)
        Assert.Equal("Jones Law", service.GetByReceiptItemId(4).Name)
        ' Deletes by receipt item id 4, not by the return-to id.
        service.DeleteReceiptItemReturnTo(4)
        ' A missing record reads as Nothing.
        Assert.Null(service.GetByReceiptItemId(4))
    End Sub
End Class
