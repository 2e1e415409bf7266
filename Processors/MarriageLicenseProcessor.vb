Public Class MarriageLicenseProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    ''' <summary>The state's licence fields with their settings for the context (a row a field and context).</summary>
    Public Function GetMarriageFieldsForState(marriageState As MarriageStates, context As FieldValidationContexts) As List(Of MarriageStateFieldEntity)
        Return Query(Of MarriageStateFieldEntity)("SELECT * FROM MarriageStateFields WHERE StateId = @marriageState AND Context = @context ORDER BY MarriageStateFieldId", New With {marriageState, context})
    End Function

    Public Function GetMarriageFieldTypes() As List(Of MarriageFieldTypeEntity)
        Return Query(Of MarriageFieldTypeEntity)("SELECT * FROM MarriageFieldTypes ORDER BY Name")
    End Function

    ''' <summary>Found by id or by description in any letter case; with both given, the row of that id comes first.</summary>
    Public Function GetMarriageEndReasonEntity(criteria As MarriageEndReasonCriteria) As MarriageEndReasonEntity
        Return QueryFirst(Of MarriageEndReasonEntity)("SELECT * FROM MarriageEndReasons WHERE EndReasonId = @EndReasonId OR Description = @EndReasonDescription COLLATE NOCASE ORDER BY EndReasonId = @EndReasonId DESC", criteria)
    End Function

    ''' <summary>Found by id, or by abbreviation or name in any letter case; with both given, the row of that id comes first.</summary>
    Public Function GetMarriageStateEntity(criteria As StateCriteria) As MarriageStateEntity
        Return QueryFirst(Of MarriageStateEntity)("SELECT * FROM States WHERE StateId = @StateId OR Abbreviation = @StateAbbreviation COLLATE NOCASE OR Name = @StateAbbreviation COLLATE NOCASE ORDER BY StateId = @StateId DESC", criteria)
    End Function

    Public Function GetMarriageRaceEntity(criteria As MarriageRaceCriteria) As MarriageRaceEntity
        Return QueryFirst(Of MarriageRaceEntity)("SELECT * FROM MarriageRaces WHERE MarriageRaceId = @MarriageRaceId OR Description = @RaceDescription COLLATE NOCASE ORDER BY MarriageRaceId = @MarriageRaceId DESC", criteria)
    End Function

    ''' <summary>The state whose name or abbreviation is the text, in any letter case; ArgumentException when none is.</summary>
    Public Function GetMarriageStateFromString(stateString As String) As MarriageStates
        Dim state = GetMarriageStateEntity(New StateCriteria With {.StateAbbreviation = stateString})
        If state Is Nothing Then Throw New ArgumentException("No marriage state has that name or abbreviation.", NameOf(stateString))
        Return CType(state.StateId, MarriageStates)
    End Function

    Public Function IsMasterControlNumberUsed(masterControlNumber As String) As Boolean
        Return QueryFirst(Of Integer)("SELECT COUNT(*) FROM MarriageLicenses WHERE MasterControlNumber = @masterControlNumber", New With {masterControlNumber}) > 0
    End Function

    ''' <summary>Saves each field's type and required flag; Nothing saves nothing.</summary>
    Public Sub UpdateMarriageLicenseSettings(marriageStateFieldEntities As List(Of MarriageStateFieldEntity))
        Execute("UPDATE MarriageStateFields SET MarriageFieldTypeId = @MarriageFieldTypeId, IsRequired = @IsRequired WHERE MarriageStateFieldId = @MarriageStateFieldId", If(marriageStateFieldEntities, New List(Of MarriageStateFieldEntity)))
    End Sub
End Class
