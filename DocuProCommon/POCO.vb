Imports DocuProCommon.Entities
Imports DocuProCommon.Enums
Imports DocuProCommon.POCO.Lookups

Namespace POCO
    ''' <summary>
    ''' IsActive starts as True, so a new Customer is active unless a caller sets it to False.
    ''' </summary>
    Public Class Customer
        Public Property CustomerId As Integer
        Public Property Name As String
        Public Property IsActive As Boolean = True
    End Class

    ''' <summary>
    ''' Carries only the id and name, without IsActive.
    ''' </summary>
    Public Class CustomerLookup
        Public Property CustomerId As Integer
        Public Property Name As String
    End Class

    ''' <summary>
    ''' A new Department starts active, with IncrementalStartNumber and NextAvailableDocumentNumber
    ''' both set to 1 and ResetIncrementalAnnually set to False.
    ''' </summary>
    Public Class Department
        Public Property DepartmentId As Integer
        Public Property Name As String
        Public Property IsActive As Boolean = True
        Public Property ResetIncrementalAnnually As Boolean
        Public Property IncrementalStartNumber As Integer = 1
        Public Property NextAvailableDocumentNumber As Integer = 1
    End Class

    ''' <summary>
    ''' IsActive has no initializer here, so it defaults to False, unlike Department.IsActive.
    ''' </summary>
    Public Class DepartmentListItem
        Public Property DepartmentId As Integer
        Public Property Name As String
        Public Property IsActive As Boolean
    End Class

    Public Class DepartmentInstrument
        Public Property DepartmentId As Integer
        Public Property InstrumentId As Integer
        ''' <summary>
        ''' FeeStructureId is nullable, so a department–instrument pairing can exist without a fee
        ''' structure.
        ''' </summary>
        Public Property FeeStructureId As Integer?
    End Class

    ''' <summary>
    ''' Carries InstrumentName beside InstrumentId, so a reader can show the associated instrument
    ''' without a separate lookup.
    ''' </summary>
    Public Class AssociatedInstrument
        Public Property AssociatedToId As Integer
        Public Property InstrumentId As Integer
        Public Property InstrumentName As String
    End Class

    Public Class ReportDefinition
        Public Property ReportDefinitionId As Integer
        Public Property Name As String
        ''' <summary>
        ''' When unset this holds 0, which is not one of the ReportTypes members numbered 1 to 4.
        ''' </summary>
        Public Property ReportType As ReportTypes
    End Class

    ''' <summary>
    ''' Links an instrument to a report definition by both ReportType and ReportDefinitionId, and
    ''' ReportName is copied alongside.
    ''' </summary>
    Public Class InstrumentForm
        Public Property InstrumentId As Integer
        Public Property ReportType As ReportTypes
        Public Property ReportDefinitionId As Integer
        Public Property ReportName As String
    End Class

    ''' <summary>
    ''' IsActive starts as True, the same as the other lookup classes that carry an initializer.
    ''' </summary>
    Public Class FeeStructure
        Public Property FeeStructureId As Integer
        Public Property Name As String
        Public Property IsActive As Boolean = True
    End Class

    Public Class FeeInput
        Public Property FeeInputId As Integer
        Public Property Name As String
        Public Property Code As String
    End Class

    ''' <summary>
    ''' FeeInputId and AccountId are nullable, so a fee item may have no input and no account.
    ''' Amount is a plain Decimal that defaults to 0. IsActive starts as True and ShowAsReceiptItem
    ''' starts as False.
    ''' </summary>
    Public Class FeeItem
        Public Property FeeItemId As Integer
        Public Property FeeStructureId As Integer
        Public Property Name As String
        Public Property FeeInputId As Integer?
        Public Property Amount As Decimal
        Public Property AccountId As Integer?
        Public Property IsActive As Boolean = True
        Public Property ShowAsReceiptItem As Boolean
    End Class

    ''' <summary>
    ''' IsCash, IsRefund and RequiresReference all default to False, while IsActive defaults to
    ''' True.
    ''' </summary>
    Public Class PaymentType
        Public Property PaymentTypeId As Integer
        Public Property Name As String
        Public Property IsCash As Boolean
        Public Property IsRefund As Boolean
        Public Property RequiresReference As Boolean
        Public Property IsActive As Boolean = True
    End Class

    Public Class CashDrawer
        Public Property CashDrawerId As Integer
        Public Property Name As String
        Public Property IsActive As Boolean = True
    End Class

    ''' <summary>
    ''' AccountId is nullable and AffectsCash defaults to False when not set.
    ''' </summary>
    Public Class ReceiptAdjustmentType
        Public Property ReceiptAdjustmentTypeId As Integer
        Public Property Name As String
        Public Property AccountId As Integer?
        Public Property AffectsCash As Boolean
    End Class

    ''' <summary>
    ''' Both flags default to False, and nothing here ties them together, so a caller reads each one
    ''' on its own.
    ''' </summary>
    Public Class DeleteModelThatCanBeMadeInactiveResult
        Public Property WasDeleted As Boolean
        Public Property WasMadeInactive As Boolean
    End Class

    ''' <summary>
    ''' ReceiptAdjustmentTypeId is a plain Integer, while PaymentTypeId and CashDrawerId are
    ''' nullable. AdjustmentTypeName is carried beside the type id for display.
    ''' </summary>
    Public Class AdjustmentReceipt
        Public Property ReceiptId As Integer
        Public Property ReceiptNumber As Integer
        Public Property ReceiptDate As Date?
        Public Property CustomerId As Integer?
        Public Property UserId As Integer?
        Public Property ReceiptAdjustmentTypeId As Integer
        Public Property AdjustmentTypeName As String
        Public Property Amount As Decimal
        Public Property PaymentTypeId As Integer?
        Public Property CashDrawerId As Integer?
        Public Property IsVoid As Boolean
    End Class

    ''' <summary>
    ''' Quantity is Decimal? here, whereas ReceiptInputEntity.Quantity is a plain Decimal, so
    ''' Nothing must be handled when converting between them.
    ''' </summary>
    Public Class FeeItemAsReceiptItem
        Public Property ReceiptItemId As Integer
        Public Property FeeItemId As Integer
        Public Property Name As String
        Public Property Quantity As Decimal?
        Public Property Amount As Decimal
    End Class

    ''' <summary>
    ''' A per-fee-item amount with a nullable AccountId, so some lines can carry no account.
    ''' </summary>
    Public Class ReceiptFeeItemBreakdown
        Public Property FeeItemId As Integer
        Public Property Name As String
        Public Property AccountId As Integer?
        Public Property Amount As Decimal
    End Class

    ''' <summary>
    ''' PaymentTypeId, CashDrawerId, AccountId and TransactionDate are all nullable, while Amount is
    ''' a plain Decimal.
    ''' </summary>
    Public Class VoidTransactionInfo
        Public Property TransactionId As Integer
        Public Property Amount As Decimal
        Public Property PaymentTypeId As Integer?
        Public Property CashDrawerId As Integer?
        Public Property AccountId As Integer?
        Public Property TransactionDate As Date?
        Public Property IsVoid As Boolean
    End Class

    ''' <summary>
    ''' Groups three grid lists, none of which is initialized, so each one is Nothing until
    ''' assigned.
    ''' </summary>
    Public Class SupportReceiptDetails
        Public Property ReceiptDetails As List(Of SupportReceiptDetailsGridItem)
        Public Property Transactions As List(Of SupportTransactionGridItem)
        Public Property ReceiptDetailItems As List(Of SupportReceiptItemGridItem)
    End Class

    ''' <summary>
    ''' ReceiptType has no initializer here, so it defaults to 0, unlike ReceiptEntity, which starts
    ''' at Standard.
    ''' </summary>
    Public Class SupportReceiptDetailsGridItem
        Public Property ReceiptId As Integer
        Public Property ReceiptNumber As Integer
        Public Property ReceiptType As Enums.ReceiptTypes
        Public Property ReceiptDate As Date?
        Public Property CustomerName As String
        Public Property UserName As String
        Public Property Workstation As String
        Public Property IsVoid As Boolean
        Public Property Total As Decimal
    End Class

    Public Class SupportTransactionGridItem
        Public Property TransactionId As Integer
        Public Property TransactionDate As Date?
        Public Property Amount As Decimal
        Public Property PaymentType As String
        Public Property CashDrawer As String
        Public Property Account As String
        Public Property IsVoid As Boolean
    End Class

    ''' <summary>
    ''' This is the element type of ReceiptEntity.ReceiptItems. DocumentId and FeeStructureId are
    ''' nullable, so an item can exist without a document or a fee structure.
    ''' </summary>
    Public Class SupportReceiptItemGridItem
        Public Property ReceiptItemId As Integer
        Public Property DocumentId As Integer?
        Public Property DocumentNumber As String
        Public Property FeeStructureId As Integer?
        Public Property FeeStructureName As String
        Public Property Amount As Decimal
    End Class

    Public Class AssessorNumber
        Public Property AssessorNumberId As Integer
        Public Property DocumentId As Integer
        Public Property Number As String
    End Class

    ''' <summary>
    ''' Book is a String and Page is an Integer, and DidRoll defaults to False when unset.
    ''' </summary>
    Public Class AutoRollInfo
        Public Property Book As String
        Public Property Page As Integer
        Public Property NextBook As String
        Public Property NextAvailablePage As Integer
        Public Property DidRoll As Boolean
    End Class

    ''' <summary>
    ''' A new BookType starts with NextAvailablePage set to 1 and IncrementType set to Numeric (0).
    ''' Its Boolean flags start as False and MaxPages starts as 0.
    ''' </summary>
    Public Class BookType
        Public Property BookTypeId As Integer
        Public Property Name As String
        Public Property IsAutoBook As Boolean
        Public Property CurrentBook As String
        Public Property NextAvailablePage As Integer = 1
        Public Property AutoRoll As Boolean
        Public Property AllowOverage As Boolean
        Public Property MaxPages As Integer
        Public Property IncrementType As Enums.IncrementTypes
    End Class

    ''' <summary>
    ''' NextAvailablePage has no initializer here, so it defaults to 0, unlike BookType's default of
    ''' 1.
    ''' </summary>
    Public Class BookTypeListItem
        Public Property BookTypeId As Integer
        Public Property Name As String
        Public Property IsAutoBook As Boolean
        Public Property CurrentBook As String
        Public Property NextAvailablePage As Integer
    End Class

    Public Class DocumentClass
        Public Property DocumentId As Integer
        Public Property ClassId As Integer
        Public Property Name As String
    End Class

    Public Class DocumentIDWithNumber
        Public Property DocumentId As Integer
        Public Property DocumentNumber As String
    End Class

    ''' <summary>
    ''' Adds no members and inherits all of ImageEntity.
    ''' </summary>
    Public Class DocumentImage
        Inherits ImageEntity
    End Class

    ''' <summary>
    ''' Adds RecordedTime as a String beside the inherited RecordedDate of type Date?, so the two
    ''' values are held separately.
    ''' </summary>
    Public Class DocumentsGridDocument
        Inherits DocumentsGridDocumentQueryableItem
        Public Property RecordedTime As String
    End Class

    Public Class DocumentsGridDocumentQueryableItem
        Public Property DocumentId As Integer
        Public Property DocumentNumber As String
        Public Property Book As String
        Public Property Page As String
        Public Property VolCert As String
        Public Property DepartmentName As String
        Public Property InstrumentName As String
        Public Property RecordedDate As Date?
    End Class

    Public Class MinimalDocumentSearchResult
        Public Property DocumentId As Integer
        Public Property DocumentNumber As String
    End Class

    ''' <summary>
    ''' Extends the DocumentId and DocumentNumber pair in MinimalDocumentSearchResult with a
    ''' nullable RecordedDate.
    ''' </summary>
    Public Class DocumentIdNumberRecordDate
        Public Property DocumentId As Integer
        Public Property DocumentNumber As String
        Public Property RecordedDate As Date?
    End Class

    Public Class FieldOption
        Public Property FieldOptionId As Integer
        Public Property FormId As Integer
        Public Property FieldName As String
        ''' <summary>
        ''' A new FieldOption starts visible and not required, and DefaultValue starts as Nothing.
        ''' </summary>
        Public Property IsVisible As Boolean = True
        Public Property IsRequired As Boolean
        Public Property DefaultValue As String
    End Class

    Public Class Party
        Public Property PartyId As Integer
        Public Property DocumentId As Integer
        ''' <summary>
        ''' When unset this holds 0, which is neither Grantor (1) nor Grantee (2).
        ''' </summary>
        Public Property PartyType As Enums.PartyTypes
        Public Property Name As String
        Public Property IsPrimary As Boolean
        Public Property Address As String
    End Class

    Public Class RelatedDocument
        Public Property DocumentId As Integer
        Public Property RelatedDocumentId As Integer
        Public Property RelatedDocumentNumber As String
    End Class

    Public Class CustomField
        Public Property CustomFieldId As Integer
        Public Property CustomFieldGroupId As Integer
        Public Property Name As String
        Public Property DataType As String
        Public Property SortOrder As Integer
    End Class

    ''' <summary>
    ''' CustomFields starts as Nothing. Each CustomField points back to its group through
    ''' CustomFieldGroupId, and SortOrder orders the fields.
    ''' </summary>
    Public Class CustomFieldGroup
        Public Property CustomFieldGroupId As Integer
        Public Property Name As String
        Public Property CustomFields As List(Of CustomField)
    End Class

    ''' <summary>
    ''' Each WidgetEntity in Widgets points back to its category through WidgetCategoryId.
    ''' </summary>
    Public Class WidgetCategory
        Public Property WidgetCategoryId As Integer
        Public Property Name As String
        Public Property Widgets As List(Of WidgetEntity)
    End Class

    Public Class UserDashboardList
        Public Property DashboardId As Integer
        Public Property Name As String
        Public Property IsPublic As Boolean
    End Class

    ''' <summary>
    ''' Carries the same WidgetId and SortOrder as UserDashboardWidgetEntity, plus the widget Name.
    ''' </summary>
    Public Class UserDashboardLoader
        Public Property WidgetId As Integer
        Public Property Name As String
        Public Property SortOrder As Integer
    End Class

    ''' <summary>
    ''' Unlike PrintQueueEntity, this adds UserName and a Decimal Total and carries no Items list.
    ''' </summary>
    Public Class PrintQueue
        Public Property PrintQueueId As Long
        Public Property UserId As Integer
        Public Property UserName As String
        Public Property Workstation As String
        Public Property CreatedDate As Date
        Public Property IsOpen As Boolean
        Public Property Total As Decimal
    End Class

    ''' <summary>
    ''' CanAccess defaults to False, so a response left unfilled reads as denied.
    ''' </summary>
    Public Class CanAccessPublicPrintingDepartmentResponse
        Public Property CanAccess As Boolean
        Public Property Reason As String
    End Class

    ''' <summary>
    ''' The department and instrument selections are Integers, matching StandardComboBoxItem.Value.
    ''' </summary>
    Public Class PublicPrintingOptionsInitializationInfo
        Public Property Departments As List(Of StandardComboBoxItem)
        Public Property PublicPrintingDepartment As Integer
        Public Property PublicPrintingInstrument As Integer
    End Class
End Namespace
