Namespace iDocSync
    Public Class iDocExportCriteria
        Public Property Filter As String
        Public Property FilePath As String
    End Class

    Public Class iDocExportResults
        ''' <summary>
        ''' Errors starts as an empty list, so callers can add to it without creating it first.
        ''' </summary>
        Public Property Errors As New List(Of Core.ValidationItem)
        Public Property DocumentCount As Integer
        Public Property ExportFile As String
    End Class
End Namespace
