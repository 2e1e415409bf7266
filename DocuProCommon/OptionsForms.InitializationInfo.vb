Imports DocuProCommon.POCO.Lookups

Namespace OptionsForms.InitializationInfo
    ''' <summary>
    ''' Holds three pairs of an option list and a selection, one pair for each format. Each Selected
    ''' value is an Integer like StandardComboBoxItem.Value, and it defaults to 0 when unset.
    ''' </summary>
    Public Class InstrumentOptionsInitializationInfo
        Public Property CPLRenewalFormatOptions As List(Of StandardComboBoxItem)
        Public Property SelectedCPLRenewalFormat As Integer
        Public Property BusinessRegistrationRenewalFormatOptions As List(Of StandardComboBoxItem)
        Public Property SelectedBusinessRegistrationRenewalFormat As Integer
        Public Property BusinessRegistrationFormFormatOptions As List(Of StandardComboBoxItem)
        Public Property SelectedBusinessRegistrationFormFormat As Integer
    End Class
End Namespace
