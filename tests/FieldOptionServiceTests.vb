''' <summary>
''' Loads form 3's field options, edits one existing row and adds a new one, saves the mixed list in
''' one call, then reloads it to check that both the insert and the update were stored.
''' </summary>
Public Class FieldOptionServiceTests
    <Fact>
    Public Sub SaveFieldOptions_StoresNewAndChanged_GetFieldOptionsGivesTheFormsOnly()
        Dim db As New TestDatabase()
        ' The row for form 4 is there only to prove it never appears in form 3's results.
        db.Run("INSERT INTO FieldOptions (FieldOptionId, FormId, FieldName, IsRequired) VALUES (1, 3, 'Book', 0), (2, 4, 'Page', 0)")
        Dim service As New Services.FieldOptionService(db.ConnectionString)
        Dim options = service.GetFieldOptions(3)
        options(0).IsRequired = True
        options.Add(New FieldOption With {.FormId = 3, .FieldName = "Acres", .IsVisible = False})
        ' The list holds one row with an id and one without, so this single save has to both
        ' update and insert.
        service.SaveFieldOptions(options)
        Dim saved = service.GetFieldOptions(3)
        ' The reload is ordered by field name (Acres before Book) and still leaves out form 4's
        ' Page.
        Assert.Equal({"Acres", "Book"}, saved.Select(Function(o) o.FieldName))
        Assert.False(saved(0).IsVisible)
        Assert.True(saved(1).IsRequired)
    End Sub
End Class
