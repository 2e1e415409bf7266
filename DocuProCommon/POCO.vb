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

    Public Class FeeItemAsReceiptItem
        Public Property ReceiptItemId As Integer
        Public Property FeeItemId As Integer
        Public Property Name As String
        Public Property Quantity As Decimal?
        Public Property Amount As Decimal
    End Class

    Public Class ReceiptFeeItemBreakdown
        Public Property FeeItemId As Integer
        Public Property Name As String
        Public Property AccountId As Integer?
        Public Property Amount As Decimal
    End Class

    Public Class VoidTransactionInfo
        Public Property TransactionId As Integer
        Public Property Amount As Decimal
        Public Property PaymentTypeId As Integer?
        Public Property CashDrawerId As Integer?
        Public Property AccountId As Integer?
        Public Property TransactionDate As Date?
        Public Property IsVoid As Boolean
    End Class

    Public Class SupportReceiptDetails
        Public Property ReceiptDetails As List(Of SupportReceiptDetailsGridItem)
        Public Property Transactions As List(Of SupportTransactionGridItem)
        Public Property ReceiptDetailItems As List(Of SupportReceiptItemGridItem)
    End Class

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

    Public Class SupportReceiptItemGridItem
        Public Property ReceiptItemId As Integer
        Public Property DocumentId As Integer?
        Public Property DocumentNumber As String
        Public Property FeeStructureId As Integer?
        Public Property FeeStructureName As String
        Public Property Amount As Decimal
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
