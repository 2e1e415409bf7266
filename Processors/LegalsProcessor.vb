Public Class LegalsProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetCityEntities(includeSubdivisions As Boolean) As List(Of CityEntity)
        Throw New NotImplementedException()
    End Function

    Public Function GetSurveyNamesForDropDown() As List(Of String)
        Throw New NotImplementedException()
    End Function

    Public Function GetLegalsByDocumentId(criteria As LegalsCriteria) As List(Of LegalEntity)
        Throw New NotImplementedException()
    End Function
End Class
