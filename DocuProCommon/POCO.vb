Imports DocuProCommon.Entities
Imports DocuProCommon.POCO.Lookups

Namespace POCO
    Public Class Customer
        Public Property CustomerId As Integer
        Public Property Name As String
        Public Property IsActive As Boolean = True
    End Class

    Public Class CustomerLookup
        Public Property CustomerId As Integer
        Public Property Name As String
    End Class

    Public Class Department
    End Class

    Public Class DepartmentListItem
    End Class

    Public Class DepartmentInstrument
    End Class

    Public Class AssociatedInstrument
    End Class

    Public Class ReportDefinition
    End Class

    Public Class InstrumentForm
    End Class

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

    Public Class FeeItem
        Public Property FeeItemId As Integer
        Public Property FeeStructureId As Integer
        Public Property Name As String
        Public Property FeeInputId As Integer?
        Public Property Amount As Decimal
        Public Property AccountId As Integer?
        Public Property IsActive As Boolean = True
    End Class

    Public Class PaymentType
    End Class

    Public Class CashDrawer
    End Class

    Public Class ReceiptAdjustmentType
    End Class

    Public Class DeleteModelThatCanBeMadeInactiveResult
        Public Property WasDeleted As Boolean
        Public Property WasMadeInactive As Boolean
    End Class

    Public Class AdjustmentReceipt
    End Class

    Public Class FeeItemAsReceiptItem
    End Class

    Public Class ReceiptFeeItemBreakdown
    End Class

    Public Class VoidTransactionInfo
    End Class

    Public Class SupportReceiptDetails
        Public Property ReceiptDetails As List(Of SupportReceiptDetailsGridItem)
        Public Property Transactions As List(Of SupportTransactionGridItem)
        Public Property ReceiptDetailItems As List(Of SupportReceiptItemGridItem)
    End Class

    Public Class SupportReceiptDetailsGridItem
    End Class

    Public Class SupportTransactionGridItem
    End Class

    Public Class SupportReceiptItemGridItem
    End Class

    Public Class AssessorNumber
    End Class

    Public Class AutoRollInfo
    End Class

    Public Class BookType
    End Class

    Public Class BookTypeListItem
    End Class

    Public Class DocumentClass
    End Class

    Public Class DocumentIDWithNumber
    End Class

    Public Class DocumentImage
    End Class

    Public Class DocumentsGridDocument
    End Class

    Public Class DocumentsGridDocumentQueryableItem
    End Class

    Public Class MinimalDocumentSearchResult
    End Class

    Public Class DocumentIdNumberRecordDate
    End Class

    Public Class FieldOption
        Public Property FieldOptionId As Integer
        Public Property FormId As Integer
        Public Property FieldName As String
        Public Property IsVisible As Boolean = True
        Public Property IsRequired As Boolean
        Public Property DefaultValue As String
    End Class

    Public Class Party
        Public Property PartyId As Integer
        Public Property DocumentId As Integer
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

    Public Class CustomFieldGroup
        Public Property CustomFieldGroupId As Integer
        Public Property Name As String
        Public Property CustomFields As List(Of CustomField)
    End Class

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

    Public Class UserDashboardLoader
        Public Property WidgetId As Integer
        Public Property Name As String
        Public Property SortOrder As Integer
    End Class

    Public Class PrintQueue
    End Class

    Public Class CanAccessPublicPrintingDepartmentResponse
    End Class

    Public Class PublicPrintingOptionsInitializationInfo
        Public Property Departments As List(Of StandardComboBoxItem)
        Public Property PublicPrintingDepartment As Integer
        Public Property PublicPrintingInstrument As Integer
    End Class
End Namespace
