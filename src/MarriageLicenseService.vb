' Provides marriage license lookups, field validation settings and updates by passing calls to one
' MarriageLicenseProcessor, which is created the first time any method reads the Lazy value.
' Several lookups check their arguments before touching the processor, so a rejected argument
' throws without the processor ever being constructed.
Imports DocuProCommon.Core
Imports DocuProCommon.Criteria
Imports DocuProCommon.Entities
Imports DocuProCommon.Enums
Imports DocuProCommon.POCO
Imports DocuProCommon.POCO.InitializationInfo
Public Class MarriageLicenseService

    Private _marriageLicenseProcessor As Lazy(Of Processors.MarriageLicenseProcessor)

    Private ReadOnly _connectionString As String = String.Empty

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(ByVal connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

#Region "Progressive loading of processors"
    Private Sub _InitializeProcessors()
        _marriageLicenseProcessor = New Lazy(Of Processors.MarriageLicenseProcessor)(Function() _LoadMarriageLicenseProcessor())
    End Sub

    Private Function _LoadMarriageLicenseProcessor() As Processors.MarriageLicenseProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then

            Return New Processors.MarriageLicenseProcessor
        Else
            Return New Processors.MarriageLicenseProcessor(_connectionString)
        End If

    End Function
#End Region

#Region "Public Methods"

    Public Function GetMarriageFieldsForState(marriageState As MarriageStates, context As FieldValidationContexts) As List(Of MarriageStateFieldEntity)
        Return _marriageLicenseProcessor.Value.GetMarriageFieldsForState(marriageState, context)
    End Function

    ''' <summary>
    ''' Combines two processor calls into one object: all field types, plus the state's fields in
    ''' the Setup validation context. That context is fixed here, whereas GetMarriageFieldsForState
    ''' lets the caller choose it.
    ''' </summary>
    Public Function GetMarriageFieldValidationSettingsInitializationInfo(marriageState As MarriageStates) As MarriageFieldValidationInitializationInfo

        Dim initializationInfo As New MarriageFieldValidationInitializationInfo

        initializationInfo.MarriageFieldTypes = _marriageLicenseProcessor.Value.GetMarriageFieldTypes()
        initializationInfo.MarriageFields = _marriageLicenseProcessor.Value.GetMarriageFieldsForState(marriageState, FieldValidationContexts.Setup)

        Return initializationInfo
    End Function

    Public Function GetMarriageEndReasonEntity(criteria As MarriageEndReasonCriteria) As MarriageEndReasonEntity

        ' With the description blank, only the id is checked; with a description present but no
        ' id, the description is checked; with both present, no check runs. For example,
        ' EndReasonDescription "" with EndReasonId 4 checks only the id. A Nothing criteria object
        ' throws a NullReferenceException here, before the processor is reached.
        If (String.IsNullOrWhiteSpace(criteria.EndReasonDescription)) Then
            Argument.IsNumericAndGreaterThanZero(criteria.EndReasonId, "criteria.EndReasonId")
        ElseIf criteria.EndReasonId Is Nothing Then
            Argument.IsNotNullOrWhiteSpace(criteria.EndReasonDescription, "criteria.EndReasonDescription")
        End If

        Return _marriageLicenseProcessor.Value.GetMarriageEndReasonEntity(criteria)
    End Function

    Public Function GetMarriageStateEntity(criteria As StateCriteria) As MarriageStateEntity

        ' Follows the same either-or rule as the end reason lookup, with StateAbbreviation as the
        ' text key and StateId as the numeric one.
        If (String.IsNullOrWhiteSpace(criteria.StateAbbreviation)) Then
            Argument.IsNumericAndGreaterThanZero(criteria.StateId, "criteria.StateId")
        ElseIf criteria.StateId Is Nothing Then
            Argument.IsNotNullOrWhiteSpace(criteria.StateAbbreviation, "criteria.StateAbbreviation")
        End If

        Return _marriageLicenseProcessor.Value.GetMarriageStateEntity(criteria)
    End Function

    Public Function GetMarriageRaceEntity(criteria As MarriageRaceCriteria) As MarriageRaceEntity

        ' Applies the same either-or rule again, keyed on RaceDescription and MarriageRaceId.
        If (String.IsNullOrWhiteSpace(criteria.RaceDescription)) Then
            Argument.IsNumericAndGreaterThanZero(criteria.MarriageRaceId, "criteria.MarriageRaceId")
        ElseIf criteria.MarriageRaceId Is Nothing Then
            Argument.IsNotNullOrWhiteSpace(criteria.RaceDescription, "criteria.RaceDescription")
        End If

        Return _marriageLicenseProcessor.Value.GetMarriageRaceEntity(criteria)
    End Function

    Public Function GetMarriageStateFromString(stateString As String) As MarriageStates

        ' If this check throws, Value is never read, so this call does not create the processor.
        Argument.IsNotNullOrWhiteSpace(stateString, "stateString")
        Return _marriageLicenseProcessor.Value.GetMarriageStateFromString(stateString)
    End Function


    Public Function IsMasterControlNumberUsed(masterControlNumber As String) As Boolean
        Argument.IsNotNullOrWhiteSpace(masterControlNumber, "masterControlNumber")
        Return _marriageLicenseProcessor.Value.IsMasterControlNumberUsed(masterControlNumber)
    End Function

    ''' <summary>
    ''' The list is forwarded as the same object, with no argument checks here, unlike the lookups
    ''' above.
    ''' </summary>
    Public Sub UpdateMarriageLicenseSettings(marriageStateFieldEntities As List(Of MarriageStateFieldEntity))
        _marriageLicenseProcessor.Value.UpdateMarriageLicenseSettings(marriageStateFieldEntities)
    End Sub

#End Region

End Class
