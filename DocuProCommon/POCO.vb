Imports DocuProCommon.Entities
Imports DocuProCommon.POCO.Lookups

Namespace POCO
    Public Class Customer
    End Class

    Public Class CustomerLookup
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

    Public Class ReceiptAdjustmentType
        Public Property ReceiptAdjustmentTypeId As Integer
        Public Property Name As String
        Public Property AccountId As Integer?
        Public Property AffectsCash As Boolean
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
    End Class

    Public Class Party
    End Class

    Public Class RelatedDocument
    End Class

    Public Class CustomField
    End Class

    Public Class CustomFieldGroup
    End Class

    Public Class WidgetCategory
        Public Property Widgets As List(Of WidgetEntity)
    End Class

    Public Class UserDashboardList
    End Class

    Public Class UserDashboardLoader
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
