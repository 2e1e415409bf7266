Namespace Arguments
    ''' <summary>
    ''' Carries only a page count, and Pages defaults to zero when it is not set.
    ''' </summary>
    Public Class CalculatePublicPrintingFeeArgs
        Public Property Pages As Integer
    End Class

    Public Class VoidAdjustmentArgs
        Public Property ReceiptId As Integer
    End Class
End Namespace
