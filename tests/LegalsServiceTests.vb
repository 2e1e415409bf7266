''' <summary>
''' Reads cities with or without their subdivisions and reads survey names for a drop-down, checking
''' both the sorting and the removal of duplicates.
''' </summary>
Public Class LegalsServiceTests
    <Fact>
    Public Sub CitiesWithAndWithoutSubdivisions_AndSurveyNames()
        Dim db As New TestDatabase()
        ' Ashby has no subdivisions, and the survey name Wade appears twice.
        db.Run("INSERT INTO Cities VALUES (1, 'Yorktown'), (2, 'Ashby'); INSERT INTO Subdivisions VALUES (1, 1, 'Oak Park'), (2, 1, 'Elm Acres'); INSERT INTO Surveys VALUES (1, 'Wade'), (2, 'Bell'), (3, 'Wade')")
        Dim service As New Services.LegalsService(db.ConnectionString)
        Dim cities = service.GetCityEntities(True)
        Assert.Equal({"Ashby", "Yorktown"}, cities.Select(Function(c) c.Name))
        ' Cities are sorted by name, so cities(0) is Ashby. Asking for subdivisions gives it an
        ' empty list rather than Nothing.
        Assert.Empty(cities(0).Subdivisions)
        Assert.Equal({"Elm Acres", "Oak Park"}, cities(1).Subdivisions.Select(Function(s) s.Name))
        ' When subdivisions are not requested, the collection is left as Nothing instead of being
        ' loaded.
        Assert.All(service.GetCityEntities(False), Sub(c) Assert.Null(c.Subdivisions))
        ' The duplicate Wade is collapsed and the names are sorted.
        Assert.Equal({"Bell", "Wade"}, service.GetSurveyNamesForDropDown())
    End Sub
End Class
