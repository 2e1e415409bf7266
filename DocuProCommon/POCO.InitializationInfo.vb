Imports DocuProCommon.Enums
Imports DocuProCommon.Entities
Imports DocuProCommon.POCO.Lookups

Namespace POCO.InitializationInfo
    ''' <summary>
    ''' Bundles the customer list with an EditCustomerInitializationInfo. Each of the two carries
    ''' its own GroupSelections list, so the lists must be filled separately.
    ''' </summary>
    Public Class CustomerListInitializationInfo
        Public Property EditCustomerInitializationInfo As EditCustomerInitializationInfo
        Public Property Customers As List(Of Customer)
        Public Property GroupSelections As List(Of StandardComboBoxItem)
        Public Property GridViewSettings As String
    End Class

    Public Class EditCustomerInitializationInfo
        ''' <summary>
        ''' Defaults to False, so code that builds this for a new customer must set it explicitly.
        ''' </summary>
        Public Property IsNew As Boolean
        Public Property Customer As Customer
        ''' <summary>
        ''' A plain Decimal, so a customer with no balance reads as 0 rather than Nothing.
        ''' </summary>
        Public Property CustomerBalance As Decimal
        Public Property GroupSelections As List(Of StandardComboBoxItem)
        Public Property StateSelections As List(Of StandardComboBoxItem)
    End Class

    Public Class CustomerListFormSettingsInitializationInfo
        ''' <summary>
        ''' All four values are Integers that default to 0 when no saved size or location is
        ''' assigned.
        ''' </summary>
        Public Property FormSizeHeight As Integer
        Public Property FormSizeWidth As Integer
        Public Property FormLocationXCoordinate As Integer
        Public Property FormLocationYCoordinate As Integer
    End Class

    Public Class EditDepartmentInitializationInfo
        Public Property Department As Department
        Public Property Instruments As List(Of StandardComboBoxItem)
    End Class

    Public Class EditReceiptAdjustmentTypeInitializationInfo
        Public Property PaymentTypes As List(Of StandardComboBoxItem)
        Public Property RevenueAccounts As List(Of StandardComboBoxItem)
    End Class

    Public Class EditFeeInputInitializationInfo
        Public Property CustomFields As List(Of StandardComboBoxItem)
    End Class

    Public Class FeeStructuresListInitializationInfo
        ''' <summary>
        ''' The property is named FeeInputInputInitializationInfo and holds the edit-form setup for
        ''' a fee input, which carries only its CustomFields list.
        ''' </summary>
        Public Property FeeInputInputInitializationInfo As EditFeeInputInitializationInfo
        Public Property FeeInputs As List(Of FeeInput)
        Public Property FeeStructures As List(Of FeeStructure)
    End Class

    Public Class ReceiptAdjustmentFormInitializationInfo
        Public Property AdjustmentTypes As List(Of StandardComboBoxItem)
        Public Property CashDrawers As List(Of StandardComboBoxItem)
        Public Property PaymentTypes As List(Of StandardComboBoxItem)
        ''' <summary>
        ''' Every one of these Boolean switches defaults to False, so an instance built without
        ''' assignments disables them all.
        ''' </summary>
        Public Property UseLongTimeFormat As Boolean
        Public Property SetReceiptDateTimeOnSave As Boolean
        Public Property SetReceiptDateTimeOnOpen As Boolean
        Public Property LeaveReceiptDateTimeBlank As Boolean
        Public Property LeaveReceiptTimeBlank As Boolean
        Public Property CanVoidOwnAdjustment As Boolean
        Public Property CanVoidOthersAdjustment As Boolean
    End Class

    Public Class VoidAdjustmentInitializationInfo
        ''' <summary>
        ''' Wraps a single AdjustmentReceipt, which is Nothing until assigned.
        ''' </summary>
        Public Property VoidReceipt As AdjustmentReceipt
    End Class

    Public Class ReturnDocumentsFormInitializationInfo
        Public Property OverrideDaysRemaining As Integer
        ''' <summary>
        ''' Defaults to None (0). IsAssesorServiceDefined is a separate flag that defaults to False,
        ''' so the two values are set independently.
        ''' </summary>
        Public Property AssessorServiceType As AssessorServiceTypes
        Public Property IsAssesorServiceDefined As Boolean
        Public Property ControlState As String
        Public Property Departments As List(Of StandardComboBoxItem)
        Public Property InstrumentGroups As List(Of StandardComboBoxItem)
        Public Property SendImagesToAssessor As Boolean
        Public Property SystemUserId As Integer
        Public Property AssessorServiceUsername As String
        Public Property AssessorServicePassword As String
        Public Property OrionSiteID As String
        Public Property OrionUserID As String
    End Class

    Public Class MarriageFieldValidationInitializationInfo
        ''' <summary>
        ''' The field types and the fields relate through MarriageFieldTypeId, so both lists are
        ''' needed to name the type of each field.
        ''' </summary>
        Public Property MarriageFieldTypes As List(Of MarriageFieldTypeEntity)
        Public Property MarriageFields As List(Of MarriageStateFieldEntity)
    End Class
End Namespace
