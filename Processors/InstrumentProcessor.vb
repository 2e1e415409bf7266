Public Class InstrumentProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetInstrumentsForSelection(criteria As InstrumentCriteria) As List(Of StandardComboBoxItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetBookTypeAssociatedInstrumentsList() As List(Of AssociatedInstrument)
        Throw New NotImplementedException()
    End Function

    Public Function GetCustomFieldGroupAssociatedInstrumentsList() As List(Of AssociatedInstrument)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeItemsForDepartmentAndInstrument(instrumentId As Integer, departmentId As Integer) As List(Of FeeItemEntity)
        Throw New NotImplementedException()
    End Function

    Public Function GetFeeStructureDepartmentInstruments(feeStructureId As Integer, departmentId As Integer) As List(Of DepartmentInstrument)
        Throw New NotImplementedException()
    End Function

    Public Function GetInstrumentGroupComboBoxItems(criteria As InstrumentGroupCriteria) As List(Of StandardComboBoxItem)
        Return ComboBoxItems("SELECT InstrumentGroupId AS Value, Name AS DisplayText FROM InstrumentGroups", Nothing, False)
    End Function

    Public Function GetInstrumentIDsAssciatedToBookType(bookTypeID As Integer) As List(Of Integer)
        Throw New NotImplementedException()
    End Function

    Public Function GetReportDefinitionsForInstrumentType(instrumentTypeId As Integer) As List(Of ReportDefinition)
        Throw New NotImplementedException()
    End Function

    Public Function GetReportDefinitionIdForInstrumentTypeAndReportType(instrumentId As Integer, reportType As ReportTypes) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetInstrumentFormsForInstrumentType(instrumentTypeId As Integer) As List(Of InstrumentForm)
        Throw New NotImplementedException()
    End Function

    Public Function GetInstrumentFormsForInstrumentAndReportType(instrumentTypes As List(Of Integer), reportType As ReportTypes) As List(Of InstrumentForm)
        Throw New NotImplementedException()
    End Function

    Public Function IsInstrumentDocumentType(instrumentId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub UpdateDepartmentInstrumentFeeStructureId(departmentId As Integer, instrumentId As Integer, feeStructureId As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Sub UpdateInstrumentTypeReportDefinition(instrumentTypeId As Integer, reportType As ReportTypes, reportDefinitionId As Integer?)
        Throw New NotImplementedException()
    End Sub

    Public Function DoesInstrumentHaveFeeItemsForDepartment(instrumentId As Integer, departmentId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function DoesInstrumentUseAutoBook(instrumentId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function
End Class
