Public Class MarriageLicenseProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Function GetMarriageFieldsForState(marriageState As MarriageStates, context As FieldValidationContexts) As List(Of MarriageStateFieldEntity)
        Throw New NotImplementedException()
    End Function

    Public Function GetMarriageFieldTypes() As List(Of MarriageFieldTypeEntity)
        Throw New NotImplementedException()
    End Function

    Public Function GetMarriageEndReasonEntity(criteria As MarriageEndReasonCriteria) As MarriageEndReasonEntity
        Throw New NotImplementedException()
    End Function

    Public Function GetMarriageStateEntity(criteria As StateCriteria) As MarriageStateEntity
        Throw New NotImplementedException()
    End Function

    Public Function GetMarriageRaceEntity(criteria As MarriageRaceCriteria) As MarriageRaceEntity
        Throw New NotImplementedException()
    End Function

    Public Function GetMarriageStateFromString(stateString As String) As MarriageStates
        Throw New NotImplementedException()
    End Function

    Public Function IsMasterControlNumberUsed(masterControlNumber As String) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Sub UpdateMarriageLicenseSettings(marriageStateFieldEntities As List(Of MarriageStateFieldEntity))
        Throw New NotImplementedException()
    End Sub
End Class
