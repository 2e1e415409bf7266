Namespace POCO.Lookups
    ''' <summary>
    ''' A list item with an Integer Value. StringValueComboBoxItem below has the same shape but a
    ''' String Value.
    ''' </summary>
    Public Class StandardComboBoxItem
        Public Property Value As Integer
        Public Property DisplayText As String
    End Class

    Public Class StringValueComboBoxItem
        Public Property Value As String
        Public Property DisplayText As String
    End Class
End Namespace
