' Manages the public printing settings. Two stored options, the public printing department and the
' public printing instrument, are read and written through a utilities processor. They are also
' combined with a department list to fill an options screen. Each processor sits behind a Lazy
' that the constructors set up, so none is built until a method first reads its Value. The loader
' then uses the connection-string constructor only when a non-blank string was supplied. The
' access check is passed straight to the public printing processor.
Imports DocuProCommon.Criteria
Imports DocuProCommon.POCO
Imports DocuProCommon.Enums
Imports DocuProCommon
Imports DocuProCommon.Core
Imports Processors

Public Class PublicPrintingService

#Region "Instance Variables"

    'Processors
    Private _departmentProcessor As Lazy(Of DepartmentProcessor)
    Private _utilitiesProcessor As Lazy(Of UtilitiesProcesor)
    Private _publicPrintingProcessor As Lazy(Of PublicPrintingProcessor)


    ''' <summary>
    ''' Stays empty under the parameterless constructor, which makes every loader below fall back to
    ''' the processor's default constructor.
    ''' </summary>
    Private ReadOnly _connectionString As String = String.Empty

#End Region

#Region "Constructor"

    Public Sub New()
        _InitializeProcessors()
    End Sub

    Public Sub New(connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

    ''' <summary>
    ''' Both constructors must call this, because the service methods read .Value with no null check
    ''' and would throw if the Lazy fields were still Nothing.
    ''' </summary>
    Private Sub _InitializeProcessors()
        _departmentProcessor = new Lazy(Of DepartmentProcessor)(AddressOf _LoadDepartmentProcessor)
        _utilitiesProcessor = new Lazy(Of UtilitiesProcesor)(AddressOf _LoadUtilitiesProcessor)
        _publicPrintingProcessor = new Lazy(Of PublicPrintingProcessor)(AddressOf _LoadPublicPrintingProcessor)
    End Sub

#End Region


#Region "Load Lazy Processors"

    Private Function _LoadDepartmentProcessor() As DepartmentProcessor

        ' A whitespace-only string is treated the same as an empty one.
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New DepartmentProcessor()
        Else
            Return New DepartmentProcessor(_connectionString)
        End If

    End Function

    Private Function _LoadPublicPrintingProcessor() As PublicPrintingProcessor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New PublicPrintingProcessor()
        Else
            Return New PublicPrintingProcessor(_connectionString)
        End If

    End Function

    Private Function _LoadUtilitiesProcessor() As UtilitiesProcesor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New UtilitiesProcesor()
        Else
            Return New UtilitiesProcesor(_connectionString)
        End If

    End Function

#End Region

#Region "Services"

    Public Function ArePublicPrintingOptionsSet() As Boolean
        Dim departmentID As String = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "public_printing_department"})
        Dim instrumentID As String = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "public_printing_instrument"})

        ' The options come back as strings, so a missing or non-numeric value such as "" returns
        ' False here instead of being compared below.
        If (IsNumeric(instrumentID) AndAlso IsNumeric(departmentID)) Then
            ' The string values are converted for the comparison, and both must be positive. For
            ' example, department "12" with instrument "0" returns False.
            Return instrumentID > 0 AndAlso departmentID > 0
        Else
            Return False
        End If
    End Function

    Public Function DoesUserHaveAccessToPublicPrintingDepartment(userID As Long) As CanAccessPublicPrintingDepartmentResponse
        Return _publicPrintingProcessor.Value.DoesUserHaveAccessToPublicPrintingDepartment(userID)
    End Function

    Public Function GetPublicPrintingOptionsInitializationInfo(userId As Integer) As PublicPrintingOptionsInitializationInfo

        ' userId is checked against zero before any processor is loaded.
        Argument.IsNumericAndGreaterThanZero(userId, "userID")

        Dim response As New PublicPrintingOptionsInitializationInfo()

        ' Get departments
        Dim departmentCriteria As New DepartmentCriteria()
        departmentCriteria.UserId = userId
        departmentCriteria.IncludeAdditionalItemFirst = True
        response.Departments = _departmentProcessor.Value.GetDepartmentsForSelection(departmentCriteria)

        Dim deptID As String = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "public_printing_department"})
        Dim instrumentID As String = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "public_printing_instrument"})

        ' A non-numeric option leaves the matching property untouched rather than setting it.
        If IsNumeric(deptID) Then response.PublicPrintingDepartment = CInt(deptID)
        If IsNumeric(instrumentID) Then response.PublicPrintingInstrument = CInt(instrumentID)

        Return response

    End Function

    ''' <summary>
    ''' Writes the same two keys that ArePublicPrintingOptionsSet and
    ''' GetPublicPrintingOptionsInitializationInfo read. Saving 0 for either one makes
    ''' ArePublicPrintingOptionsSet return False. The writes are separate calls, so the department
    ''' can be stored even if the instrument write fails.
    ''' </summary>
    Public Sub SavePublicPrintingOptions(departmentId As Integer, instrumentId As Integer)
        _utilitiesProcessor.value.SetOption(New OptionCriteria() With {.OptionKey = "public_printing_department", .OptionValue = departmentId})
        _utilitiesProcessor.value.SetOption(New OptionCriteria() With {.OptionKey = "public_printing_instrument", .OptionValue = instrumentId})
    End Sub

#End Region

End Class
