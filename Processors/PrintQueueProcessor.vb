''' <summary>
''' Manages print queues. A queue belongs to a user at a workstation, holds items made of a
''' document, a page count and an amount, and stays open until it is closed. Reads return a queue
''' together with its items through a shared helper. Saving writes the queue first and then each
''' item with the queue's id, and totals are summed in SQL. A separate calculation prices a public
''' print job from the fee structure configured for one department and instrument.
''' </summary>
Public Class PrintQueueProcessor
    Inherits ProcessorBase

    ''' <summary>
    ''' Shared by SavePrintQueueEntity and UpdatePrintQueue. CreatedDate is not set here, so updates
    ''' keep the stored creation date.
    ''' </summary>
    Private Const UpdateQueueSql = "UPDATE PrintQueues SET UserId = @UserId, Workstation = @Workstation, IsOpen = @IsOpen WHERE PrintQueueId = @PrintQueueId"

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>
    ''' The sum of the active items of the fee structure that DepartmentInstruments gives the public printing
    ''' department and instrument (options): an item whose fee input has code P charges its amount per page of the
    ''' job, one with another input nothing (a print job has no other quantity), one with no input its amount once.
    ''' 0 when the options or the structure are not set.
    ''' </summary>
    Public Function CalculatePublicPrintingFeesForPrintJob(args As CalculatePublicPrintingFeeArgs) As Decimal
        Dim utilities As New UtilitiesProcesor(ConnectionString)
        ' Val reads the leading number of the option text and gives 0 when there is none, so an
        ' unset option matches no DepartmentInstruments row and the fee comes out as 0.
        Dim departmentId = Val(utilities.GetOption(New OptionCriteria With {.OptionKey = "public_printing_department"}))
        Dim instrumentId = Val(utilities.GetOption(New OptionCriteria With {.OptionKey = "public_printing_instrument"}))
        ' Example: an item of 0.50 with input P and an item of 2.00 with no input, for 3 pages,
        ' give 0.50 × 3 + 2.00 = 3.50. UPPER lets the code match in any case, and COALESCE turns
        ' the NULL sum of no rows into 0.
        Return QueryFirst(Of Decimal)("SELECT COALESCE(SUM(CASE WHEN i.FeeInputId IS NULL THEN i.Amount WHEN UPPER(f.Code) = 'P' THEN i.Amount * @Pages ELSE 0 END), 0) FROM FeeItems i JOIN DepartmentInstruments di ON di.FeeStructureId = i.FeeStructureId LEFT JOIN FeeInputs f ON f.FeeInputId = i.FeeInputId WHERE i.IsActive = 1 AND di.DepartmentId = @departmentId AND di.InstrumentId = @instrumentId", New With {args.Pages, departmentId, instrumentId})
    End Function

    Public Function GetPrintQueueTotal(printQueueId As Long) As Decimal
        ' COALESCE makes the total of an empty or unknown queue 0 rather than NULL.
        Return QueryFirst(Of Decimal)("SELECT COALESCE(SUM(Amount), 0) FROM PrintQueueItems WHERE PrintQueueId = @printQueueId", New With {printQueueId})
    End Function

    Public Function GetOpenPrintQueueEntity(userId As Integer, workstation As String) As PrintQueueEntity
        ' When several open queues match, the highest id wins. Nothing is returned when none
        ' match.
        Return _WithItems(QueryFirst(Of PrintQueueEntity)("SELECT * FROM PrintQueues WHERE UserId = @userId AND Workstation = @workstation AND IsOpen = 1 ORDER BY PrintQueueId DESC", New With {userId, workstation}))
    End Function

    ''' <summary>The queues of the criteria's user, workstation and open state (each when given), newest first, with their totals.</summary>
    Public Function GetPrintQueues(criteria As PrintQueueCriteria) As List(Of PrintQueue)
        ' Each total is a subquery per row. The LEFT JOIN keeps queues whose user row is missing,
        ' with a Nothing UserName. Nothing criteria lists every queue.
        Return Query(Of PrintQueue)("SELECT q.*, u.UserName, (SELECT COALESCE(SUM(Amount), 0) FROM PrintQueueItems i WHERE i.PrintQueueId = q.PrintQueueId) AS Total FROM PrintQueues q LEFT JOIN Users u ON u.UserId = q.UserId WHERE (@UserId IS NULL OR q.UserId = @UserId) AND (@Workstation IS NULL OR q.Workstation = @Workstation) AND (@IsOpen IS NULL OR q.IsOpen = @IsOpen) ORDER BY q.CreatedDate DESC, q.PrintQueueId DESC", If(criteria, New PrintQueueCriteria()))
    End Function

    ''' <summary>Inserts (setting the new ids back) or updates the queue and each of its items.</summary>
    Public Sub SavePrintQueueEntity(printQueueEntity As PrintQueueEntity)
        ' Nothing here is the Date default, so only a queue that was never given a date gets the
        ' current time.
        If printQueueEntity.CreatedDate = Nothing Then printQueueEntity.CreatedDate = Date.Now
        printQueueEntity.PrintQueueId = InsertOrUpdate(printQueueEntity.PrintQueueId, "INSERT INTO PrintQueues (UserId, Workstation, CreatedDate, IsOpen) VALUES (@UserId, @Workstation, @CreatedDate, @IsOpen)", UpdateQueueSql, printQueueEntity)
        ' Items must be set, though it may be empty. Items removed from the list are not deleted
        ' here; DeletePrintQueueItem does that.
        For Each item In printQueueEntity.Items
            ' Setting the id before the insert ties the items of a new queue to the id just
            ' assigned above.
            item.PrintQueueId = printQueueEntity.PrintQueueId
            If item.PrintQueueItemId = 0 Then
                item.PrintQueueItemId = Insert("INSERT INTO PrintQueueItems (PrintQueueId, DocumentId, Pages, Amount) VALUES (@PrintQueueId, @DocumentId, @Pages, @Amount)", item)
            Else
                UpdatePrintQueueItem(item)
            End If
        Next
    End Sub

    Public Function GetPrintQueueItems(printQueueId As Long) As List(Of PrintQueueItemEntity)
        ' Items come in insertion order by id. An unknown queue id gives an empty list.
        Return Query(Of PrintQueueItemEntity)("SELECT * FROM PrintQueueItems WHERE PrintQueueId = @printQueueId ORDER BY PrintQueueItemId", New With {printQueueId})
    End Function

    Public Function GetPrintQueueItemsRelatedToDocument(documentId As Integer) As List(Of PrintQueueItemEntity)
        Return Query(Of PrintQueueItemEntity)("SELECT * FROM PrintQueueItems WHERE DocumentId = @documentId ORDER BY PrintQueueItemId", New With {documentId})
    End Function

    Public Sub DeletePrintQueueItem(printQueueItem As PrintQueueItemEntity)
        Execute("DELETE FROM PrintQueueItems WHERE PrintQueueItemId = @PrintQueueItemId", printQueueItem)
    End Sub

    Public Sub DeletePrintQueue(printQueueId As Long)
        ' Items are deleted before the queue in one command, so no item is left pointing at a
        ' removed queue.
        Execute("DELETE FROM PrintQueueItems WHERE PrintQueueId = @printQueueId; DELETE FROM PrintQueues WHERE PrintQueueId = @printQueueId", New With {printQueueId})
    End Sub

    Public Sub UpdatePrintQueue(printItem As PrintQueue)
        ' Only UserId, Workstation, IsOpen and PrintQueueId are read from the PrintQueue row.
        Execute(UpdateQueueSql, printItem)
    End Sub

    Public Sub UpdatePrintQueueItem(printQueueItemEntity As PrintQueueItemEntity)
        ' PrintQueueId is not updated, so an item stays in its queue.
        Execute("UPDATE PrintQueueItems SET DocumentId = @DocumentId, Pages = @Pages, Amount = @Amount WHERE PrintQueueItemId = @PrintQueueItemId", printQueueItemEntity)
    End Sub

    Public Function GetPrintQueue(printQueueId As Long) As PrintQueueEntity
        Return _WithItems(QueryFirst(Of PrintQueueEntity)("SELECT * FROM PrintQueues WHERE PrintQueueId = @printQueueId", New With {printQueueId}))
    End Function

    Private Function _WithItems(queue As PrintQueueEntity) As PrintQueueEntity
        ' Items are loaded in a second query. A Nothing queue passes through, so callers get
        ' Nothing when no queue matched.
        If queue IsNot Nothing Then queue.Items = GetPrintQueueItems(queue.PrintQueueId)
        Return queue
    End Function
End Class
