Namespace Entities
    Public Class DocumentEntity
        Public Property DocumentId As Integer
    End Class

    Public Class DocumentDatesAndDepartmentEntity
    End Class

    Public Class FeeItemEntity
        Inherits POCO.FeeItem
        Public Property FeeInputCode As String
        Public Property ExportLineNumber As Integer
    End Class

    Public Class FeeStructureEntity
        Inherits POCO.FeeStructure
        Public Property FeeItems As New List(Of FeeItemEntity)
        Public Property ExportLineNumber As Integer
    End Class

    Public Class FeeInputEntity
        Inherits POCO.FeeInput
    End Class

    Public Class ReceiptEntity
    End Class

    Public Class ReceiptInputEntity
    End Class

    Public Class EventLogReceiptDetailsEntity
    End Class

    Public Class ReceiptItemReturnToEntity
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
