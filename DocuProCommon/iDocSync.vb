Namespace iDocSync
    Public Class iDocExportCriteria
    End Class

    Public Class iDocExportResults
    End Class
End Namespace
