Imports DocuProCommon.POCO.Lookups

Namespace ReportCriteriaForms.InitializationInfo
    ''' <summary>
    ''' UserFilters holds Integer-valued items, and FormState is kept as a plain String.
    ''' </summary>
    Public Class UserPrintsReportCriteriaFormInitializationInfo
        Public Property UserFilters As List(Of StandardComboBoxItem)
        Public Property FormState As String
    End Class
End Namespace
