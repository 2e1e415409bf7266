Public Class iDocSyncProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function DoExport(criteria As iDocExportCriteria) As iDocExportResults
        Throw New NotImplementedException()
    End Function

    Public Sub PerformInitialExportLogging()
        Throw New NotImplementedException()
    End Sub

    Public Function PerformInitialExportValidation(filter As String, filePath As String) As iDocExportResults
        Throw New NotImplementedException()
    End Function
End Class
