''' <summary>
''' Keeps custom field groups and their fields. Groups and fields are read in two queries and
''' matched in memory. Saving validates every field against the rest of its group, writes the group
''' first so its id is known, drops fields that left the list, then inserts or updates each
''' remaining field under that id. Deleting removes a group's fields and instrument links before the
''' group row.
''' </summary>
Public Class CustomeFieldsProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub DeleteCustomFieldGroup(fieldGroup As CustomFieldGroup)
        ' The fields and instrument links go before the group row, in one call.
        Execute("DELETE FROM CustomFields WHERE CustomFieldGroupId = @CustomFieldGroupId; DELETE FROM CustomFieldGroupInstruments WHERE CustomFieldGroupId = @CustomFieldGroupId; DELETE FROM CustomFieldGroups WHERE CustomFieldGroupId = @CustomFieldGroupId", New With {fieldGroup.CustomFieldGroupId})
    End Sub

    Public Function GetCustomFieldsGroupList() As List(Of CustomFieldGroup)
        ' Both tables are read once and matched in memory, so a group with no fields ends up with
        ' an empty list rather than Nothing, and its fields keep the query's SortOrder, Name
        ' order.
        Dim groups = Query(Of CustomFieldGroup)("SELECT * FROM CustomFieldGroups ORDER BY Name")
        Dim fields = Query(Of CustomField)("SELECT * FROM CustomFields ORDER BY SortOrder, Name")
        For Each fieldGroup In groups
            fieldGroup.CustomFields = fields.Where(Function(f) f.CustomFieldGroupId = fieldGroup.CustomFieldGroupId).ToList()
        Next
        Return groups
    End Function

    ''' <summary>A fixed list: the values stored in CustomFields.DataType.</summary>
    Public Function GetFieldDataTypes(includeBlankFirstItem As Boolean) As List(Of StringValueComboBoxItem)
        Dim items As New List(Of StringValueComboBoxItem)
        If includeBlankFirstItem Then items.Add(New StringValueComboBoxItem With {.Value = "", .DisplayText = ""})
        ' Each pair is the stored value, then the display text; only Boolean shows differently, as
        ' Yes/No.
        For Each pair In {({"Date", "Date"}), ({"Number", "Number"}), ({"Text", "Text"}), ({"Boolean", "Yes/No"})}
            items.Add(New StringValueComboBoxItem With {.Value = pair(0), .DisplayText = pair(1)})
        Next
        Return items
    End Function

    ''' <summary>Saves the group and its fields; fields no longer in the group are deleted.</summary>
    Public Function SaveCustomFieldGroup(fieldGroup As CustomFieldGroup, doValidation As Boolean) As List(Of ValidationItem)
        ' A group whose CustomFields is Nothing is saved as a group with no fields.
        Dim fields = If(fieldGroup.CustomFields, New List(Of CustomField))
        Dim items As New List(Of ValidationItem)
        If doValidation Then
            If String.IsNullOrWhiteSpace(fieldGroup.Name) Then items.Add(New ValidationItem("Name", "A group name is required."))
            For Each field In fields
                ' The other fields are matched by reference, so a field is never compared with
                ' itself, and a duplicate is reported on both fields: for "Parcel" and " parcel "
                ' each gets a Name item.
                Dim others = fields.Where(Function(f) f IsNot field).ToList()
                items.AddRange(ValidateCustomField(field, others.Select(Function(f) f.Name).ToList(), others.Select(Function(f) f.SortOrder).ToList()))
            Next
            ' When any check fails nothing is written, and the caller gets every problem at once.
            If items.Any() Then Return items
        End If
        fieldGroup.CustomFieldGroupId = InsertOrUpdate(fieldGroup.CustomFieldGroupId, "INSERT INTO CustomFieldGroups (Name) VALUES (@Name)", "UPDATE CustomFieldGroups SET Name = @Name WHERE CustomFieldGroupId = @CustomFieldGroupId", fieldGroup)
        ' The delete runs before the loop; run after it, fields just inserted would not be in @ids
        ' and would be removed again.
        Execute("DELETE FROM CustomFields WHERE CustomFieldGroupId = @CustomFieldGroupId AND CustomFieldId NOT IN @ids", New With {fieldGroup.CustomFieldGroupId, .ids = fields.Select(Function(f) f.CustomFieldId).ToList()})
        For Each field In fields
            ' The fields of a new group pick up the id assigned just above.
            field.CustomFieldGroupId = fieldGroup.CustomFieldGroupId
            field.CustomFieldId = InsertOrUpdate(field.CustomFieldId, "INSERT INTO CustomFields (CustomFieldGroupId, Name, DataType, SortOrder) VALUES (@CustomFieldGroupId, @Name, @DataType, @SortOrder)", "UPDATE CustomFields SET CustomFieldGroupId = @CustomFieldGroupId, Name = @Name, DataType = @DataType, SortOrder = @SortOrder WHERE CustomFieldId = @CustomFieldId", field)
        Next
        Return items
    End Function

    ''' <summary>A name and data type, and a name and sort order that none of the other fields has.</summary>
    Public Function ValidateCustomField(customField As CustomField, otherFieldsList As List(Of String), otherSortList As List(Of Integer)) As List(Of ValidationItem)
        Dim items As New List(Of ValidationItem)
        If String.IsNullOrWhiteSpace(customField.Name) Then
            items.Add(New ValidationItem("Name", "A field name is required."))
        ElseIf otherFieldsList.Any(Function(n) String.Equals(Trim(n), Trim(customField.Name), StringComparison.OrdinalIgnoreCase)) Then
            items.Add(New ValidationItem("Name", $"Another field is already named {customField.Name}."))
        End If
        If String.IsNullOrWhiteSpace(customField.DataType) Then items.Add(New ValidationItem("DataType", "A data type is required."))
        ' Sort orders must differ too: with orders 1, 2, 2, both fields holding 2 are reported.
        If otherSortList.Contains(customField.SortOrder) Then items.Add(New ValidationItem("SortOrder", $"Another field already has sort order {customField.SortOrder}."))
        Return items
    End Function
End Class
