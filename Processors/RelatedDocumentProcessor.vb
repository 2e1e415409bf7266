Public Class RelatedDocumentProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetRelatedToDocumentsByDocumentId(documentIds As List(Of Integer)) As List(Of RelatedDocument)
        Throw New NotImplementedException()
    End Function

    Public Function GetRelatedFromDocumentsByDocumentId(documentIds As List(Of Integer)) As List(Of RelatedDocument)
        Throw New NotImplementedException()
    End Function

    Public Function RelatedExists(documentId As Integer, relatedId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function
End Class
