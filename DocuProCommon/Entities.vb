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
        Public Property DashboardId As Integer
        Public Property Name As String
        Public Property IsPublic As Boolean
        Public Property UserId As Integer?
    End Class

    Public Class WidgetEntity
        Public Property WidgetId As Integer
        Public Property WidgetCategoryId As Integer
        Public Property Name As String
        Public Property ViewSecurityKeyId As String
    End Class

    Public Class UserDashboardWidgetEntity
        Public Property WidgetId As Integer
        Public Property SortOrder As Integer
    End Class

    Public Class CityEntity
        Public Property CityId As Integer
        Public Property Name As String
        Public Property Subdivisions As List(Of SubdivisionEntity)
    End Class

    Public Class SubdivisionEntity
        Public Property SubdivisionId As Integer
        Public Property CityId As Integer
        Public Property Name As String
    End Class

    Public Class LegalEntity
        Public Property LegalId As Integer
        Public Property DocumentId As Integer
        Public Property Description As String
    End Class

    Public Class ImageEntity
        Public Property ImageId As Integer
        Public Property DocumentId As Integer
        Public Property PageNumber As Integer
        Public Property IsPrivate As Boolean
        Public Property RelativePath As String
        Public Property FileName As String
    End Class

    Public Class HistoricalIndexListingEntity
        Public Property HistoricalIndexListingId As Integer
        Public Property Book As String
        Public Property Page As String
        Public Property Grantor As String
        Public Property Grantee As String
        Public Property RecordedDate As Date?
    End Class

    Public Class HistoricalIndexImageEntity
        Public Property HistoricalIndexImageId As Integer
        Public Property HistoricalIndexListingId As Integer
        Public Property PageNumber As Integer
        Public Property RelativePath As String
        Public Property FileName As String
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
