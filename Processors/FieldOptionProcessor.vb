''' <summary>
''' Reads and saves a form's per-field settings in FieldOptions: visibility, the required flag and a
''' default value. There is one row for each field name, and a form's rows are listed sorted by
''' FieldName.
''' </summary>
Public Class FieldOptionProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetFieldOptions(formID As Integer) As List(Of FieldOption)
        Return Query(Of FieldOption)("SELECT * FROM FieldOptions WHERE FormId = @formID ORDER BY FieldName", New With {formID})
    End Function

    Public Sub SaveFieldOptions(options As List(Of FieldOption))
        For Each fieldOption In options
            ' An id of 0 inserts the row and writes the new rowid back onto the option, so saving
            ' the same list again updates rather than duplicates. Each row runs as its own call,
            ' so a failure leaves the earlier rows saved.
            fieldOption.FieldOptionId = InsertOrUpdate(fieldOption.FieldOptionId, "INSERT INTO FieldOptions (FormId, FieldName, IsVisible, IsRequired, DefaultValue) VALUES (@FormId, @FieldName, @IsVisible, @IsRequired, @DefaultValue)", "UPDATE FieldOptions SET FormId = @FormId, FieldName = @FieldName, IsVisible = @IsVisible, IsRequired = @IsRequired, DefaultValue = @DefaultValue WHERE FieldOptionId = @FieldOptionId", fieldOption)
        Next
    End Sub
End Class
