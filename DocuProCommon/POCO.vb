Imports DocuProCommon.Entities
Imports DocuProCommon.Enums
Imports DocuProCommon.POCO.Lookups

Namespace POCO
    Public Class Customer
    End Class

    Public Class CustomerLookup
    End Class

    Public Class Department
        Public Property DepartmentId As Integer
        Public Property Name As String
        Public Property IsActive As Boolean = True
        Public Property ResetIncrementalAnnually As Boolean
        Public Property IncrementalStartNumber As Integer = 1
        Public Property NextAvailableDocumentNumber As Integer = 1
    End Class

    Public Class DepartmentListItem
        Public Property DepartmentId As Integer
        Public Property Name As String
        Public Property IsActive As Boolean
    End Class

    Public Class DepartmentInstrument
        Public Property DepartmentId As Integer
        Public Property InstrumentId As Integer
        Public Property FeeStructureId As Integer?
    End Class

    Public Class AssociatedInstrument
        Public Property AssociatedToId As Integer
        Public Property InstrumentId As Integer
        Public Property InstrumentName As String
    End Class

    Public Class ReportDefinition
        Public Property ReportDefinitionId As Integer
        Public Property Name As String
        Public Property ReportType As ReportTypes
    End Class

    Public Class InstrumentForm
        Public Property InstrumentId As Integer
        Public Property ReportType As ReportTypes
        Public Property ReportDefinitionId As Integer
        Public Property ReportName As String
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
