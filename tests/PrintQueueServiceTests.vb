''' <summary>
''' Builds one open queue with two items and saves it in the constructor before each test. The tests
''' then look the queue up by user and workstation, total it, update it, delete it, and work on its
''' items. The public printing fee is computed from Options, a department–instrument link and fee
''' items.
''' </summary>
Public Class PrintQueueServiceTests
    Private ReadOnly _db As New TestDatabase()
    Private ReadOnly _service As New Services.PrintQueueService(_db.ConnectionString)
    ''' <summary>
    ''' The queue has no PrintQueueId until SavePrintQueueEntity runs.
    ''' </summary>
    Private ReadOnly _queue As New PrintQueueEntity With {.UserId = 1, .Workstation = "WS1", .IsOpen = True}

    Public Sub New()
        _queue.Items.Add(New PrintQueueItemEntity With {.DocumentId = 7, .Pages = 2, .Amount = 1.5D})
        _queue.Items.Add(New PrintQueueItemEntity With {.DocumentId = 8, .Pages = 1, .Amount = 0.75D})
        ' Saving must store the items too and write the new id back to _queue, which every test
        ' reads.
        _service.SavePrintQueueEntity(_queue)
    End Sub

    <Fact>
    Public Sub Queue_OpenOnlyAtItsWorkstation_ClosedAndDeleted()
        Dim id = _queue.PrintQueueId
        Assert.Equal(2, _service.GetOpenPrintQueueEntity(1, "WS1").Items.Count)
        ' The same user at a different workstation has no open queue.
        Assert.Null(_service.GetOpenPrintQueueEntity(1, "WS2"))
        ' The total is 1.5 plus 0.75, which is 2.25.
        Assert.Equal(2.25D, _service.GetPrintQueueTotal(id))
        Dim listed = Assert.Single(_service.GetPrintQueues(New PrintQueueCriteria With {.UserId = 1, .IsOpen = True}))
        listed.IsOpen = False
        _service.UpdatePrintQueue(listed)
        Assert.False(_service.GetPrintQueue(id).IsOpen)
        ' Deleting the queue also removes its items, as the item count of 0 shows.
        _service.DeletePrintQueue(id)
        Assert.Null(_service.GetPrintQueue(id))
        Assert.Equal(0L, _db.Scalar(Of Long)("SELECT COUNT(*) FROM PrintQueueItems"))
    End Sub

    <Fact>
    Public Sub Items_UpdatedAndDeleted()
        Dim id = _queue.PrintQueueId
        Dim item = Assert.Single(_service.GetPrintQueueItemsRelatedToDocument(8))
        item.Pages = 3
        _service.UpdatePrintQueueItem(item)
        ' Index 1 is the document 8 item, so items come back in the order they were added.
        Assert.Equal(3, _service.GetPrintQueueItems(id)(1).Pages)
        _service.DeletePrintQueueItem(item)
        Assert.Single(_service.GetPrintQueueItems(id))
    End Sub

    <Fact>
    Public Sub Fee_AddsTheItemRateAPage()
        ' The options point public printing at department 3 and instrument 4. Their fee structure
        ' has 0.25 per Pages input, an active flat 1, and an inactive 5.
        _db.Run("INSERT INTO Options VALUES ('public_printing_department', NULL, '3'), ('public_printing_instrument', NULL, '4'); INSERT INTO DepartmentInstruments VALUES (3, 4, 10); INSERT INTO FeeInputs VALUES (1, 'Pages', 'P'); INSERT INTO FeeItems (FeeStructureId, FeeInputId, Amount, IsActive) VALUES (10, 1, 0.25, 1), (10, NULL, 1, 1), (10, NULL, 5, 0)")
        ' Two pages at 0.25 gives 0.5; adding the flat 1 gives 1.5. The inactive 5 is ignored.
        Assert.Equal(1.5D, _service.CalculatePublicPrintingFeesForPrintJob(New DocuProCommon.Arguments.CalculatePublicPrintingFeeArgs With {.Pages = 2}))
    End Sub
End Class
