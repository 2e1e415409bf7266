''' <summary>
''' Reads the links stored in RelatedDocuments from both ends for a batch of documents, and checks
''' whether two documents are linked. The "to" query returns the targets of links the listed
''' documents own. The "from" query swaps the columns so each row still starts with the listed
''' document and names the one pointing at it, which gives both lists one shape that callers can
''' merge. Each list is sorted by the listed document, then by the other document's number.
''' </summary>
Public Class RelatedDocumentProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetRelatedToDocumentsByDocumentId(documentIds As List(Of Integer)) As List(Of RelatedDocument)
        Return Query(Of RelatedDocument)("SELECT r.DocumentId, r.RelatedDocumentId, d.DocumentNumber AS RelatedDocumentNumber FROM RelatedDocuments r JOIN Documents d ON d.DocumentId = r.RelatedDocumentId WHERE r.DocumentId IN @documentIds ORDER BY r.DocumentId, d.DocumentNumber", New With {documentIds})
    End Function

    Public Function GetRelatedFromDocumentsByDocumentId(documentIds As List(Of Integer)) As List(Of RelatedDocument)
        Return Query(Of RelatedDocument)("SELECT r.RelatedDocumentId AS DocumentId, r.DocumentId AS RelatedDocumentId, d.DocumentNumber AS RelatedDocumentNumber FROM RelatedDocuments r JOIN Documents d ON d.DocumentId = r.DocumentId WHERE r.RelatedDocumentId IN @documentIds ORDER BY r.RelatedDocumentId, d.DocumentNumber", New With {documentIds})
    End Function

    ''' <summary>True when a relation between the two documents is stored, in either direction.</summary>
    Public Function RelatedExists(documentId As Integer, relatedId As Integer) As Boolean
        Return QueryFirst(Of Boolean)("SELECT EXISTS(SELECT 1 FROM RelatedDocuments WHERE (DocumentId = @documentId AND RelatedDocumentId = @relatedId) OR (DocumentId = @relatedId AND RelatedDocumentId = @documentId))", New With {documentId, relatedId})
    End Function
End Class
