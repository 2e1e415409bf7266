Namespace Entities
    Public Class DocumentEntity
        Public Property DocumentId As Integer
    End Class

    Public Class DocumentDatesAndDepartmentEntity
    End Class

    Public Class FeeItemEntity
        Inherits POCO.FeeItem
    End Class

    Public Class FeeStructureEntity
        Inherits POCO.FeeStructure
    End Class

    Public Class FeeInputEntity
        Inherits POCO.FeeInput
    End Class

    Public Class ReceiptEntity
        Public Property ReceiptId As Integer
        Public Property ReceiptNumber As Integer
        Public Property ReceiptType As Enums.ReceiptTypes = Enums.ReceiptTypes.Standard
        Public Property CustomerId As Integer?
        Public Property UserId As Integer?
        Public Property Workstation As String
        Public Property ReceiptDate As Date?
        Public Property IsVoid As Boolean
        Public Property PoaId As Integer?
        Public Property ReceiptItems As List(Of POCO.SupportReceiptItemGridItem)
    End Class

    Public Class ReceiptInputEntity
        Public Property ReceiptInputId As Integer
        Public Property ReceiptItemId As Integer
        Public Property FeeInputId As Integer
        Public Property Quantity As Decimal
    End Class

    Public Class EventLogReceiptDetailsEntity
        Public Property EventLogReceiptDetailId As Integer
        Public Property ReceiptId As Integer
        Public Property UserId As Integer?
        Public Property EventDate As Date?
        Public Property Description As String
    End Class

    Public Class ReceiptItemReturnToEntity
        Public Property ReceiptItemReturnToId As Integer
        Public Property ReceiptItemId As Integer
        Public Property Name As String
        Public Property Address As String
        Public Property City As String
        Public Property State As String
        Public Property Zip As String
    End Class

    Public Class DashboardEntity
    End Class

    Public Class WidgetEntity
        Public Property ViewSecurityKeyId As String
    End Class

    Public Class UserDashboardWidgetEntity
    End Class

    Public Class CityEntity
    End Class

    Public Class LegalEntity
    End Class

    Public Class ImageEntity
    End Class

    Public Class HistoricalIndexListingEntity
    End Class

    Public Class HistoricalIndexImageEntity
    End Class

    Public Class MarriageStateFieldEntity
    End Class

    Public Class MarriageFieldTypeEntity
    End Class

    Public Class MarriageEndReasonEntity
    End Class

    Public Class MarriageStateEntity
    End Class

    Public Class MarriageRaceEntity
    End Class

    Public Class PrintQueueEntity
    End Class

    Public Class PrintQueueItemEntity
    End Class
End Namespace
