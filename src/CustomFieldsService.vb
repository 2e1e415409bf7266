' Exposes custom field group operations by forwarding each call to one CustomeFieldsProcessor. The
' processor sits in a Lazy, so it is built only on the first call that needs it. It is created
' with the constructor's connection string, or with its parameterless constructor when that string
' is null, empty or whitespace. No method adds logic of its own; lists and validation items come
' straight from the processor.
Imports DocuProCommon
Imports DocuProCommon.Core
Imports DocuProCommon.POCO
Imports DocuProCommon.Enums
Imports DocuProCommon.POCO.Lookups
Imports Processors

Public Class CustomFieldsService

#Region " Fields "

     Private _customFieldsProcessor As System.Lazy(Of CustomeFieldsProcessor)
     ''' <summary>
     ''' Stays String.Empty when the parameterless constructor is used. Being ReadOnly, it is fixed
     ''' once construction ends, so the lazy factory sees the same value whenever it first runs.
     ''' </summary>
     Private ReadOnly _connectionString As String = String.Empty

#End Region

#Region " Constructor "

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(ByVal connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

    Private Sub _InitializeProcessors()
        _customFieldsProcessor = New System.Lazy(Of CustomeFieldsProcessor)(AddressOf _LoadCustomFieldsProcessor)

    End Sub

    Private Function _LoadCustomFieldsProcessor() As CustomeFieldsProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New CustomeFieldsProcessor
        Else
            Return New CustomeFieldsProcessor(_connectionString)
        End If
    End Function


#End Region

    Public Sub DeleteCustomFieldGroup(ByVal fieldGroup As CustomFieldGroup)
        _customFieldsProcessor.Value.DeleteCustomFieldGroup(fieldGroup)

    End Sub

    Public Function GetCustomFieldsGroupList() As List(Of CustomFieldGroup)
        ' VB names are case-insensitive, so _CustomFieldsProcessor is the same field as
        ' _customFieldsProcessor.
        Return _CustomFieldsProcessor.Value.GetCustomFieldsGroupList
    End Function


    Public Function GetFieldDataTypes(ByVal includeBlankFirstItem As Boolean) As List(Of StringValueComboBoxItem)
        Return _CustomFieldsProcessor.Value.GetFieldDataTypes(includeBlankFirstItem)
    End Function

    Public Function SaveCustomFieldGroup(ByVal fieldGroup As CustomFieldGroup, ByVal doValidation As Boolean) As List(Of ValidationItem)
        Return _CustomFieldsProcessor.Value.SaveCustomFieldGroup(fieldGroup, doValidation)
    End Function
    Public Function ValidateCustomField(customField As CustomField, otherFieldsList As List(Of String), otherSortList As List(Of Integer)) As List(Of ValidationItem)
        Return _CustomFieldsProcessor.Value.ValidateCustomField(customField, otherFieldsList, otherSortList)
    End Function

End Class
