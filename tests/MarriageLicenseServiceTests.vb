''' <summary>
''' Covers the marriage license service's field validation settings, its lookups of end reasons,
''' states and races by id or description, and its master control number check. The constructor
''' seeds shared lookup rows that every test reads.
''' </summary>
Public Class MarriageLicenseServiceTests
    Private ReadOnly _db As New TestDatabase()
    Private ReadOnly _service As New Services.MarriageLicenseService(_db.ConnectionString)

    Public Sub New()
        ' xUnit runs this constructor before each Fact, so each test starts from these rows,
        ' including one license holding a master control number.
        _db.Run("INSERT INTO States VALUES (1, 'CO', 'Colorado'), (2, 'WY', 'Wyoming'); INSERT INTO MarriageStateFields VALUES (1, 1, 0, 'Groom', 1, 1), (2, 1, 1, 'Groom', 1, 0); INSERT INTO MarriageEndReasons VALUES (1, 'Divorce'), (2, 'Death'); INSERT INTO MarriageLicenses (MasterControlNumber) VALUES ('MC-1')")
    End Sub

    <Fact>
    Public Sub Settings_LoadAndSave()
        Dim info = _service.GetMarriageFieldValidationSettingsInitializationInfo(MarriageStates.Colorado)
        ' Two field rows exist for state 1, yet Single asserts that the settings list holds just
        ' one. The returned field's type is then changed to 2 in place.
        Assert.Single(info.MarriageFields).MarriageFieldTypeId = 2
        ' Saving writes that in-place change back to row 1.
        _service.UpdateMarriageLicenseSettings(info.MarriageFields)
        Assert.Equal(2L, _db.Scalar(Of Long)("SELECT MarriageFieldTypeId FROM MarriageStateFields WHERE MarriageStateFieldId = 1"))
        ' The Entry context yields only row 2, not the row whose settings were just edited.
        Assert.Equal(2, Assert.Single(_service.GetMarriageFieldsForState(MarriageStates.Colorado, FieldValidationContexts.Entry)).MarriageStateFieldId)
    End Sub

    <Fact>
    Public Sub Lookups_ByIdOrAnyCaseDescription_RefuseMissingKeys()
        Assert.Equal("Death", _service.GetMarriageEndReasonEntity(New MarriageEndReasonCriteria With {.EndReasonId = 2}).Description)
        ' The description lookup ignores case.
        Assert.Equal(1, _service.GetMarriageEndReasonEntity(New MarriageEndReasonCriteria With {.EndReasonDescription = "DIVORCE"}).EndReasonId)
        ' The full state name given in lowercase still resolves to WY, so this criteria value
        ' matches names as well as abbreviations, case-insensitively.
        Assert.Equal("WY", _service.GetMarriageStateEntity(New StateCriteria With {.StateAbbreviation = "wyoming"}).Abbreviation)
        ' The lowercase abbreviation parses to the enum value.
        Assert.Equal(MarriageStates.Wyoming, _service.GetMarriageStateFromString("wy"))
        Assert.True(_service.IsMasterControlNumberUsed("MC-1"))
        ' A zero id, a whitespace-only description, and a state with no row each throw
        ' ArgumentException instead of returning Nothing.
        Assert.Throws(Of ArgumentException)(Sub() _service.GetMarriageEndReasonEntity(New MarriageEndReasonCriteria With {.EndReasonId = 0}))
        Assert.Throws(Of ArgumentException)(Sub() _service.GetMarriageRaceEntity(New MarriageRaceCriteria With {.RaceDescription = " "}))
        Assert.Throws(Of ArgumentException)(Sub() _service.GetMarriageStateFromString("Texas"))
    End Sub
End Class
