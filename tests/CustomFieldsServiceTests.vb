''' <summary>
''' Tests saving, listing, validating and deleting custom field groups. xUnit builds a new class
''' instance for each test, so each test gets its own TestDatabase.
''' </summary>
Public Class CustomFieldsServiceTests
    Private ReadOnly _db As New TestDatabase()

    <Fact>
    Public Sub Groups_SaveWithFieldsListAndDelete()
        Dim service As New Services.CustomFieldsService(_db.ConnectionString)
        Dim group As New CustomFieldGroup With {.Name = "Liens", .CustomFields = New List(Of CustomField) From {
            New CustomField With {.Name = "Amount", .DataType = "Number", .SortOrder = 2}, New CustomField With {.Name = "Filed", .DataType = "Date", .SortOrder = 1}}}
        Assert.Empty(service.SaveCustomFieldGroup(group, True))
        ' The fields were added with sort orders 2 and then 1, so getting Filed before Amount
        ' shows the list is ordered by SortOrder, not by insertion.
        Assert.Equal({"Filed", "Amount"}, service.GetCustomFieldsGroupList().Single().CustomFields.Select(Function(f) f.Name))
        Assert.Equal(5, service.GetFieldDataTypes(True).Count)
        ' Links the saved group, id 1, to an instrument, so the delete also has a link row to
        ' clear.
        _db.Run("INSERT INTO CustomFieldGroupInstruments VALUES (1, 5)")
        service.DeleteCustomFieldGroup(group)
        Assert.Equal(0, _db.Scalar(Of Integer)("SELECT (SELECT COUNT(*) FROM CustomFields) + (SELECT COUNT(*) FROM CustomFieldGroups) + (SELECT COUNT(*) FROM CustomFieldGroupInstruments)"))
    End Sub

    <Fact>
    Public Sub Fields_ClashingInNameOrSort_AreRefused()
        Dim service As New Services.CustomFieldsService(_db.ConnectionString)
        Dim field As New CustomField With {.Name = "Amount", .DataType = "Number", .SortOrder = 1}
        ' "AMOUNT" clashes with "Amount", so names are compared without case. The errors come back
        ' with Name first, then SortOrder.
        Assert.Equal({"Name", "SortOrder"}, service.ValidateCustomField(field, New List(Of String) From {"AMOUNT"}, New List(Of Integer) From {1}).Select(Function(v) v.PropertyName))
        ' Two fields share sort order 1, which makes the save fail, and the count below shows the
        ' group was not written at all.
        Dim group As New CustomFieldGroup With {.Name = "Liens", .CustomFields = New List(Of CustomField) From {field, New CustomField With {.Name = "Filed", .DataType = "Date", .SortOrder = 1}}}
        Assert.NotEmpty(service.SaveCustomFieldGroup(group, True))
        Assert.Equal(0, _db.Scalar(Of Integer)("SELECT COUNT(*) FROM CustomFieldGroups"))
    End Sub
End Class
