Public Class CustomeFieldsProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub DeleteCustomFieldGroup(fieldGroup As CustomFieldGroup)
        Throw New NotImplementedException()
    End Sub

    Public Function GetCustomFieldsGroupList() As List(Of CustomFieldGroup)
        Throw New NotImplementedException()
    End Function

    Public Function GetFieldDataTypes(includeBlankFirstItem As Boolean) As List(Of StringValueComboBoxItem)
        Throw New NotImplementedException()
    End Function

    Public Function SaveCustomFieldGroup(fieldGroup As CustomFieldGroup, doValidation As Boolean) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function ValidateCustomField(customField As CustomField, otherFieldsList As List(Of String), otherSortList As List(Of Integer)) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function
End Class
