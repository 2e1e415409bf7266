Namespace Arguments
    Public Class CalculatePublicPrintingFeeArgs
    End Class

    Public Class VoidAdjustmentArgs
    End Class
End Namespace
