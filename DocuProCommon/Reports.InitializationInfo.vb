Imports DocuProCommon.POCO.Lookups

Namespace Reports.InitializationInfo
    ''' <summary>
    ''' Settings a fee and reception report form is opened with: its labels, the combo box lists it
    ''' offers, the county name and disclaimer, and flags that switch report features on or off.
    ''' </summary>
    Public Class FeeAndReceptionReportFormInitializationInfo
        Public Property AssessorTabLabel As String
        Public Property AuthorizedToViewRestrictedDocuments As Boolean
        Public Property BookLabel As String
        Public Property BookTypes As List(Of StandardComboBoxItem)
        Public Property Classes As List(Of StandardComboBoxItem)
        Public Property CountyName As String
        Public Property Customers As List(Of StandardComboBoxItem)
        Public Property Departments As List(Of StandardComboBoxItem)
        Public Property Disclaimer As String
        Public Property InstrumentTypes As List(Of StandardComboBoxItem)
        Public Property IsLicensedForExtendedFieldsModule As Boolean
        Public Property PageLabel As String
        Public Property ShowVolumeCert As Boolean
        Public Property UseMetesAndBounds As Boolean
        Public Property UseLongTimeFormat As Boolean
        ''' <summary>
        ''' The legals subreport's settings travel inside the form's settings, so one object sets up
        ''' both.
        ''' </summary>
        Public Property LegalsSubreportInitializationInfo As FeeAndReceptionLegalsSubreportInitializationInfo
    End Class

    ''' <summary>
    ''' Each of the three custom labels is paired with its own Show flag.
    ''' </summary>
    Public Class FeeAndReceptionLegalsSubreportInitializationInfo
        Public Property CustomLabel1 As String
        Public Property CustomLabel2 As String
        Public Property CustomLabel3 As String
        Public Property LegalSubdivisionOnly As Boolean
        Public Property ShowCustomLabel1 As Boolean
        Public Property ShowCustomLabel2 As Boolean
        Public Property ShowCustomLabel3 As Boolean
        Public Property UseTownshipSectionRange As Boolean
    End Class

    ''' <summary>
    ''' The tract index report is set up with only a vol/cert flag and the label text it uses.
    ''' </summary>
    Public Class TractIndexReportInitializationInfo
        Public Property ShowVolCert As Boolean
        Public Property VolCertLabelText As String
    End Class
End Namespace
