Namespace Arguments
    Public Class CalculatePublicPrintingFeeArgs
    End Class

    Public Class VoidAdjustmentArgs
        Public Property ReceiptId As Integer
    End Class
End Namespace
