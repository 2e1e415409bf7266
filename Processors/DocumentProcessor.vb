Public Class DocumentProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub ClearReleasedByOnDocuments(documentNumbers As List(Of String))
        Throw New NotImplementedException()
    End Sub

    Public Sub DeleteBookType(bookTypeID As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function DoesDocumentExist(documentId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function DoesDocumentExist(docNumber As String, book As String, page As String, volCert As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function DoDocumentsContainOnlyPrivateImages(documentIds As List(Of Integer)) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function DoDocumentsContainAnyPrivateImages(documentIds As List(Of Integer)) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetAssessorNumbersByDocumentId(criteria As AssessorNumberCriteria) As List(Of AssessorNumber)
        Throw New NotImplementedException()
    End Function

    Public Function GetBookLabel() As String
        Throw New NotImplementedException()
    End Function

    Public Function GetBookType(bookTypeID As Integer) As BookType
        Throw New NotImplementedException()
    End Function

    Public Function GetBookTypeAutoRollInfo(currentBookNumber As String, currentPageNumber As String, nextAvailablePage As Integer, autoRoll As Boolean, allowOverage As Boolean, maxPages As Integer, pages As Integer, incrementType As IncrementTypes) As AutoRollInfo
        Throw New NotImplementedException()
    End Function

    Public Function GetBookTypesList() As List(Of BookTypeListItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetBookTypeComboBoxItems(criteria As BookTypeCriteria) As List(Of StandardComboBoxItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentClasses(documentId As Integer) As List(Of DocumentClass)
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentEntity(documentId As Integer) As DocumentEntity
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentIDForEPackageAndSequence(packageNumber As String, documentSequence As Integer) As Long
        Throw New NotImplementedException()
    End Function

    Public Function GetEarliestDocumentRecordedDate() As Date
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentsForDocumentGrids(criteria As DocumentSearchCriteria(Of DocumentsGridDocumentQueryableItem)) As List(Of DocumentsGridDocument)
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentsRecordedCount(criteria As DocumentsRecordedCriteria) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentIdsWithNumbers(criteria As DocumentSearchCriteria(Of MinimalDocumentSearchResult)) As List(Of DocumentIDWithNumber)
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentImagesForDocuments(criteria As GetDocumentImagesCriteria) As List(Of DocumentImage)
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentNumberForDocumentID(documentID As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetPageLabel() As String
        Throw New NotImplementedException()
    End Function

    Public Function GetPreviousDocumentIdByDocumentNumber(criteria As PreviousDocumentCriteria) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetTotalImageCountForDocuments(documentIds As List(Of Integer), includePrivateImages As Boolean) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentsByDateDepartment(recordDateStart As Date?, recordDateEnd As Date?, departments As List(Of Integer)) As List(Of DocumentDatesAndDepartmentEntity)
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentIdNumberRecordDateForDepartment(departmentId As Integer) As List(Of DocumentIdNumberRecordDate)
        Throw New NotImplementedException()
    End Function

    Public Function GetDocumentNotes(documentID As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetUCCDescription(documentId As Integer) As String
        Throw New NotImplementedException()
    End Function

    Public Function GetVolCertLabel() As String
        Throw New NotImplementedException()
    End Function

    Public Function IsDocumentNumberInUseForDepartment(documentNumberToCheck As String, departmentId As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function SaveBookType(bookType As BookType, doValidation As Boolean, bookLabel As String) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function HasAnyAutoBook() As Boolean
        Throw New NotImplementedException()
    End Function
End Class
