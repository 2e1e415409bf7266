Namespace Arguments
    Public Class CalculatePublicPrintingFeeArgs
        Public Property Pages As Integer
    End Class

    Public Class VoidAdjustmentArgs
    End Class
End Namespace
