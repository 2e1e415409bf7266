''' <summary>
''' Reads and maintains instrument types and what hangs off them: the departments that offer them
''' and the fee structure each uses, their book types and custom field groups, and the report
''' definition used for each report type. Combo-box lists go through the base class's ComboBoxItems,
''' which appends the ordering and the optional first entry. Instrument forms are read through one
''' private query that callers give a WHERE filter. The writes to DepartmentInstruments and
''' InstrumentForms keep a single row for each key pair, replacing or creating it.
''' </summary>
Public Class InstrumentProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetInstrumentsForSelection(criteria As InstrumentCriteria) As List(Of StandardComboBoxItem)
        ' Each filter is skipped when its criteria value is NULL, so empty criteria list every
        ' active instrument. DepartmentId narrows the list to instruments linked in
        ' DepartmentInstruments. IncludeInitialEntry puts an entry of value 0 on top.
        Return ComboBoxItems("SELECT InstrumentId AS Value, Name AS DisplayText FROM Instruments WHERE IsActive = 1 AND (@InstrumentGroupId IS NULL OR InstrumentGroupId = @InstrumentGroupId) AND (@DepartmentId IS NULL OR InstrumentId IN (SELECT InstrumentId FROM DepartmentInstruments WHERE DepartmentId = @DepartmentId))", criteria, criteria.IncludeInitialEntry, criteria.InitialEntryText)
    End Function

    Public Function GetBookTypeAssociatedInstrumentsList() As List(Of AssociatedInstrument)
        ' AssociatedToId holds the book type id, so one list carries the instruments of every book
        ' type, and a caller can group it by that column.
        Return Query(Of AssociatedInstrument)("SELECT a.BookTypeId AS AssociatedToId, i.InstrumentId, i.Name AS InstrumentName FROM BookTypeInstruments a JOIN Instruments i ON i.InstrumentId = a.InstrumentId ORDER BY i.Name")
    End Function

    Public Function GetCustomFieldGroupAssociatedInstrumentsList() As List(Of AssociatedInstrument)
        ' Same shape as the book-type list, with AssociatedToId holding the custom field group id.
        Return Query(Of AssociatedInstrument)("SELECT a.CustomFieldGroupId AS AssociatedToId, i.InstrumentId, i.Name AS InstrumentName FROM CustomFieldGroupInstruments a JOIN Instruments i ON i.InstrumentId = a.InstrumentId ORDER BY i.Name")
    End Function

    Public Function GetFeeItemsForDepartmentAndInstrument(instrumentId As Integer, departmentId As Integer) As List(Of FeeItemEntity)
        ' Fees come from the fee structure set on the department-instrument link. With no link, or
        ' with no active items in that structure, the list is empty.
        Return Query(Of FeeItemEntity)("SELECT f.* FROM FeeItems f JOIN DepartmentInstruments di ON di.FeeStructureId = f.FeeStructureId WHERE di.DepartmentId = @departmentId AND di.InstrumentId = @instrumentId AND f.IsActive = 1 ORDER BY f.FeeItemId", New With {instrumentId, departmentId})
    End Function

    Public Function GetFeeStructureDepartmentInstruments(feeStructureId As Integer, departmentId As Integer) As List(Of DepartmentInstrument)
        Return Query(Of DepartmentInstrument)("SELECT * FROM DepartmentInstruments WHERE FeeStructureId = @feeStructureId AND DepartmentId = @departmentId ORDER BY InstrumentId", New With {feeStructureId, departmentId})
    End Function

    Public Function GetInstrumentGroupComboBoxItems(criteria As InstrumentGroupCriteria) As List(Of StandardComboBoxItem)
        Return ComboBoxItems("SELECT InstrumentGroupId AS Value, Name AS DisplayText FROM InstrumentGroups", Nothing, False)
    End Function

    Public Function GetInstrumentIDsAssciatedToBookType(bookTypeID As Integer) As List(Of Integer)
        ' Gives the ids only, ascending; a book type with no instruments gives an empty list.
        Return Query(Of Integer)("SELECT InstrumentId FROM BookTypeInstruments WHERE BookTypeId = @bookTypeID ORDER BY InstrumentId", New With {bookTypeID})
    End Function

    Public Function GetReportDefinitionsForInstrumentType(instrumentTypeId As Integer) As List(Of ReportDefinition)
        ' The join keeps only the definitions assigned to the instrument through InstrumentForms,
        ' sorted by report type.
        Return Query(Of ReportDefinition)("SELECT r.* FROM ReportDefinitions r JOIN InstrumentForms f ON f.ReportDefinitionId = r.ReportDefinitionId WHERE f.InstrumentId = @instrumentTypeId ORDER BY r.ReportType", New With {instrumentTypeId})
    End Function

    ''' <summary>0 when no definition is set for that instrument and report type.</summary>
    Public Function GetReportDefinitionIdForInstrumentTypeAndReportType(instrumentId As Integer, reportType As ReportTypes) As Integer
        ' QueryFirstOrDefault yields the Integer default when no row matches, which is where the 0
        ' comes from.
        Return QueryFirst(Of Integer)("SELECT ReportDefinitionId FROM InstrumentForms WHERE InstrumentId = @instrumentId AND ReportType = @reportType", New With {instrumentId, reportType})
    End Function

    Public Function GetInstrumentFormsForInstrumentType(instrumentTypeId As Integer) As List(Of InstrumentForm)
        Return _InstrumentForms("f.InstrumentId = @instrumentTypeId", New With {instrumentTypeId})
    End Function

    Public Function GetInstrumentFormsForInstrumentAndReportType(instrumentTypes As List(Of Integer), reportType As ReportTypes) As List(Of InstrumentForm)
        ' Dapper expands @instrumentTypes into a list of the ids, and an empty list matches no
        ' rows.
        Return _InstrumentForms("f.InstrumentId IN @instrumentTypes AND f.ReportType = @reportType", New With {instrumentTypes, reportType})
    End Function

    Private Function _InstrumentForms(filter As String, param As Object) As List(Of InstrumentForm)
        ' The filter text becomes part of the statement while its values arrive in param. The
        ' inner join leaves out forms whose ReportDefinitionId has no definition row, and
        ' ReportName comes from that row.
        Return Query(Of InstrumentForm)("SELECT f.*, r.Name AS ReportName FROM InstrumentForms f JOIN ReportDefinitions r ON r.ReportDefinitionId = f.ReportDefinitionId WHERE " & filter & " ORDER BY f.InstrumentId, f.ReportType", param)
    End Function

    Public Function IsInstrumentDocumentType(instrumentId As Integer) As Boolean
        ' An unknown instrument gives False, the Boolean default.
        Return QueryFirst(Of Boolean)("SELECT IsDocumentType FROM Instruments WHERE InstrumentId = @instrumentId", New With {instrumentId})
    End Function

    ''' <summary>Sets the fee structure on the department-instrument link, adding the link when there is none.</summary>
    Public Sub UpdateDepartmentInstrumentFeeStructureId(departmentId As Integer, instrumentId As Integer, feeStructureId As Integer)
        ' One parameter object serves both statements, so the update and the insert see the same
        ' three values.
        Dim param = New With {departmentId, instrumentId, feeStructureId}
        ' Execute returns the number of affected rows. 0 means no link exists for the pair, and
        ' only then does the insert run.
        If Execute("UPDATE DepartmentInstruments SET FeeStructureId = @feeStructureId WHERE DepartmentId = @departmentId AND InstrumentId = @instrumentId", param) = 0 Then
            Execute("INSERT INTO DepartmentInstruments (DepartmentId, InstrumentId, FeeStructureId) VALUES (@departmentId, @instrumentId, @feeStructureId)", param)
        End If
    End Sub

    ''' <summary>Nothing clears the definition that the instrument type has for that report type.</summary>
    Public Sub UpdateInstrumentTypeReportDefinition(instrumentTypeId As Integer, reportType As ReportTypes, reportDefinitionId As Integer?)
        ' Deleting first makes the call a replace, so that at most one form is left for the
        ' instrument and report type.
        Dim sql = "DELETE FROM InstrumentForms WHERE InstrumentId = @instrumentTypeId AND ReportType = @reportType"
        ' The insert is appended as a second statement, so the delete and the insert go out in a
        ' single Execute call.
        If reportDefinitionId.HasValue Then sql &= "; INSERT INTO InstrumentForms (InstrumentId, ReportType, ReportDefinitionId) VALUES (@instrumentTypeId, @reportType, @reportDefinitionId)"
        ' reportDefinitionId is passed even when it is Nothing; the delete-only SQL then never
        ' references it.
        Execute(sql, New With {instrumentTypeId, reportType, reportDefinitionId})
    End Sub

    Public Function DoesInstrumentHaveFeeItemsForDepartment(instrumentId As Integer, departmentId As Integer) As Boolean
        ' True when the fee query above yields at least one active item for the pair, so an
        ' instrument with no department link gives False.
        Return GetFeeItemsForDepartmentAndInstrument(instrumentId, departmentId).Count > 0
    End Function

    Public Function DoesInstrumentUseAutoBook(instrumentId As Integer) As Boolean
        ' SQLite's EXISTS yields 1 or 0, read here as a Boolean. It is True when any book type the
        ' instrument belongs to is flagged IsAutoBook.
        Return QueryFirst(Of Boolean)("SELECT EXISTS(SELECT 1 FROM BookTypeInstruments bi JOIN BookTypes b ON b.BookTypeId = bi.BookTypeId WHERE bi.InstrumentId = @instrumentId AND b.IsAutoBook = 1)", New With {instrumentId})
    End Function
End Class
