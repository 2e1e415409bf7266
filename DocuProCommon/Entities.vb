Namespace Entities
    Public Class DocumentEntity
        Public Property DocumentId As Integer
        Public Property DocumentNumber As String
        Public Property Book As String
        Public Property Page As String
        Public Property VolCert As String
        Public Property DepartmentId As Integer?
        Public Property InstrumentId As Integer?
        Public Property CustomerId As Integer?
        Public Property RecordedDate As Date?
        Public Property Notes As String
        Public Property ReleasedBy As String
        Public Property EPackageNumber As String
        Public Property EPackageSequence As Integer?
        Public Property UCCDescription As String
    End Class

    Public Class DocumentDatesAndDepartmentEntity
        Public Property DocumentId As Integer
        Public Property DocumentNumber As String
        Public Property DepartmentId As Integer?
        Public Property DepartmentName As String
        Public Property RecordedDate As Date?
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
