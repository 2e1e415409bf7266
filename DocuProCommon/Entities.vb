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
        Public Property MarriageStateFieldId As Integer
        Public Property StateId As Enums.MarriageStates
        Public Property Context As Enums.FieldValidationContexts
        Public Property FieldName As String
        Public Property MarriageFieldTypeId As Integer
        Public Property IsRequired As Boolean
    End Class

    Public Class MarriageFieldTypeEntity
        Public Property MarriageFieldTypeId As Integer
        Public Property Name As String
    End Class

    Public Class MarriageEndReasonEntity
        Public Property EndReasonId As Integer
        Public Property Description As String
    End Class

    Public Class MarriageStateEntity
        Public Property StateId As Integer
        Public Property Name As String
        Public Property Abbreviation As String
    End Class

    Public Class MarriageRaceEntity
        Public Property MarriageRaceId As Integer
        Public Property Description As String
    End Class

    Public Class PrintQueueEntity
        Public Property PrintQueueId As Long
        Public Property UserId As Integer
        Public Property Workstation As String
        Public Property CreatedDate As Date
        Public Property IsOpen As Boolean
        Public Property Items As New List(Of PrintQueueItemEntity)
    End Class

    Public Class PrintQueueItemEntity
        Public Property PrintQueueItemId As Long
        Public Property PrintQueueId As Long
        Public Property DocumentId As Integer
        Public Property Pages As Integer
        Public Property Amount As Decimal
    End Class
End Namespace
