Namespace Entities
    ''' <summary>
    ''' DocumentId is a plain Integer, while the department, instrument and customer ids are
    ''' nullable. Book and Page are Strings here, whereas AutoRollInfo holds Page as an Integer, so
    ''' values moved between the two need conversion.
    ''' </summary>
    Public Class DocumentEntity
        Public Property DocumentId As Integer
        Public Property DocumentNumber As String
        Public Property Book As String
        Public Property Page As String
        Public Property VolCert As String
        ''' <summary>
        ''' DepartmentId, InstrumentId and CustomerId are nullable, so a document can exist with any
        ''' of them unset.
        ''' </summary>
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

    ''' <summary>
    ''' A narrow projection of a document that carries DepartmentName beside the nullable
    ''' DepartmentId, so a reader needs no separate department lookup.
    ''' </summary>
    Public Class DocumentDatesAndDepartmentEntity
        Public Property DocumentId As Integer
        Public Property DocumentNumber As String
        Public Property DepartmentId As Integer?
        Public Property DepartmentName As String
        Public Property RecordedDate As Date?
    End Class

    ''' <summary>
    ''' Extends POCO.FeeItem with two extra fields. FeeInputCode sits beside the inherited nullable
    ''' FeeInputId, which matches FeeInputExport, since that class carries a Code but no id.
    ''' </summary>
    Public Class FeeItemEntity
        Inherits POCO.FeeItem
        Public Property FeeInputCode As String
        Public Property ExportLineNumber As Integer
    End Class

    Public Class FeeStructureEntity
        Inherits POCO.FeeStructure
        ''' <summary>
        ''' The New initializer gives every freshly built instance an empty list. FeeItems is
        ''' therefore never Nothing unless a caller assigns Nothing to it.
        ''' </summary>
        Public Property FeeItems As New List(Of FeeItemEntity)
        Public Property ExportLineNumber As Integer
    End Class

    Public Class FeeInputEntity
        Inherits POCO.FeeInput
    End Class

    Public Class ReceiptEntity
        Public Property ReceiptId As Integer
        Public Property ReceiptNumber As Integer
        ''' <summary>
        ''' Defaults to Standard (1). Without this initializer the property would hold 0, which
        ''' names no ReceiptTypes member.
        ''' </summary>
        Public Property ReceiptType As Enums.ReceiptTypes = Enums.ReceiptTypes.Standard
        Public Property CustomerId As Integer?
        Public Property UserId As Integer?
        Public Property Workstation As String
        Public Property ReceiptDate As Date?
        Public Property IsVoid As Boolean
        Public Property PoaId As Integer?
        ''' <summary>
        ''' Unlike FeeItems and PrintQueueEntity.Items, this list has no initializer and stays
        ''' Nothing until it is assigned.
        ''' </summary>
        Public Property ReceiptItems As List(Of POCO.SupportReceiptItemGridItem)
    End Class

    Public Class ReceiptInputEntity
        Public Property ReceiptInputId As Integer
        Public Property ReceiptItemId As Integer
        Public Property FeeInputId As Integer
        ''' <summary>
        ''' Quantity is a Decimal, so fractional quantities such as 2.5 can be held.
        ''' </summary>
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
        ''' <summary>
        ''' Subdivisions starts as Nothing. Each SubdivisionEntity points back to its city through
        ''' CityId.
        ''' </summary>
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

    ''' <summary>
    ''' The base class for POCO.DocumentImage and both Domains.Image classes, none of which add
    ''' members of their own.
    ''' </summary>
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
        ''' <summary>
        ''' Links an image to its HistoricalIndexListingEntity by id, and PageNumber orders the
        ''' pages within that listing.
        ''' </summary>
        Public Property HistoricalIndexListingId As Integer
        Public Property PageNumber As Integer
        Public Property RelativePath As String
        Public Property FileName As String
    End Class

    Public Class MarriageStateFieldEntity
        Public Property MarriageStateFieldId As Integer
        ''' <summary>
        ''' Typed as MarriageStates (Colorado = 1, Wyoming = 2), whereas MarriageStateEntity.StateId
        ''' is a plain Integer. When unset this holds 0, which names no member.
        ''' </summary>
        Public Property StateId As Enums.MarriageStates
        ''' <summary>
        ''' Defaults to Setup, because Setup is the 0 member of FieldValidationContexts.
        ''' </summary>
        Public Property Context As Enums.FieldValidationContexts
        Public Property FieldName As String
        ''' <summary>
        ''' Matches MarriageFieldTypeEntity.MarriageFieldTypeId, which joins each field to its type.
        ''' </summary>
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
        ''' <summary>
        ''' PrintQueueId is a Long, and PrintQueueItemEntity.PrintQueueId is a Long to match, while
        ''' DocumentId stays an Integer.
        ''' </summary>
        Public Property PrintQueueId As Long
        Public Property UserId As Integer
        Public Property Workstation As String
        Public Property CreatedDate As Date
        Public Property IsOpen As Boolean
        ''' <summary>
        ''' Initialized to an empty list, the same as FeeStructureEntity.FeeItems, so a new queue
        ''' has Items ready to add to.
        ''' </summary>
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
