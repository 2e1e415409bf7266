''' <summary>
''' Supplies lookups for legal descriptions: cities with their subdivisions, distinct survey names,
''' and the legal rows of a set of documents.
''' </summary>
Public Class LegalsProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetCityEntities(includeSubdivisions As Boolean) As List(Of CityEntity)
        Dim cities = Query(Of CityEntity)("SELECT CityId, Name FROM Cities ORDER BY Name")
        If includeSubdivisions Then
            ' All subdivisions are loaded in one query and matched to cities in memory, instead of
            ' one query per city.
            Dim subdivisions = Query(Of SubdivisionEntity)("SELECT * FROM Subdivisions ORDER BY Name")
            For Each city In cities
                ' A city with no subdivisions gets an empty list. Without includeSubdivisions the
                ' property is left as the entity sets it.
                city.Subdivisions = subdivisions.Where(Function(s) s.CityId = city.CityId).ToList()
            Next
        End If
        Return cities
    End Function

    Public Function GetSurveyNamesForDropDown() As List(Of String)
        Return Query(Of String)("SELECT DISTINCT Name FROM Surveys ORDER BY Name")
    End Function

    Public Function GetLegalsByDocumentId(criteria As LegalsCriteria) As List(Of LegalEntity)
        ' Dapper expands DocumentIdFilter into an IN list. criteria is not anonymous, so it is
        ' passed on without the base class's renaming.
        Return Query(Of LegalEntity)("SELECT * FROM Legals WHERE DocumentId IN @DocumentIdFilter ORDER BY DocumentId, LegalId", criteria)
    End Function
End Class
