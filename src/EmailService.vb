' Checks email addresses and gathers the mail settings that a search-results email form starts
' with. Processors are created lazily on first use, each built with the stored connection string
' when it is non-blank and with its parameterless constructor otherwise. Validation calls go
' straight to the email processor. The form setup reads global and per-user options through the
' utilities processor and copies them into one initialization object.
Imports DocuProCommon
Imports DocuProCommon.Core
Imports DocuProCommon.Criteria
Imports DocuProCommon.Email.InitializationInfo
Imports DocuProCommon.Enums

''' <summary>
''' Provides services for working with email-related information.
''' </summary>
Public Class EmailService

#Region " Base "

#Region " Fields "
    ''' <summary>
    ''' Empty under the parameterless constructor, which makes both loaders use the processors'
    ''' parameterless constructors.
    ''' </summary>
    Private ReadOnly _connectionString As String = String.Empty

    ''' <summary>
    ''' These are assigned in _InitializeProcessors, so they cannot be ReadOnly. Each processor is
    ''' created on its first Value access and reused afterwards.
    ''' </summary>
    Private _emailProcessor As Lazy(Of Processors.EmailProcessor)
    Private _utilitiesProcessor As Lazy(Of Processors.UtilitiesProcesor)
#End Region

    ''' <summary>
    ''' Creates an instance of the service.
    ''' </summary>
    Public Sub New()

        _InitializeProcessors()

    End Sub

    ''' <summary>
    ''' Creates an instance of the service.
    ''' </summary>
    Public Sub New(connectionString As String)

        _connectionString = connectionString
        _InitializeProcessors()

    End Sub

    Private Sub _InitializeProcessors()

        _emailProcessor = New Lazy(Of Processors.EmailProcessor)(AddressOf _LoadEmailProcessor)
        _utilitiesProcessor = New Lazy(Of Processors.UtilitiesProcesor)(AddressOf _LoadUtilitiesProcessor)

    End Sub

#Region " POCO-Level Processor Instantiation "

    Private Function _LoadEmailProcessor() As Processors.EmailProcessor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.EmailProcessor
        Else
            Return New Processors.EmailProcessor(_connectionString)
        End If

    End Function

    Private Function _LoadUtilitiesProcessor() As Processors.UtilitiesProcesor

        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New Processors.UtilitiesProcesor
        Else
            Return New Processors.UtilitiesProcesor(_connectionString)
        End If

    End Function

#End Region

#End Region

    Public Function AreAnyEmailAddressesInvalid(emailAddresses As List(Of String)) As Boolean

        ' A Nothing list is rejected here, before the email processor is created.
        Argument.IsNotNull(emailAddresses, "emailAddresses")

        Return _emailProcessor.Value.AreAnyEmailAddressesInvalid(emailAddresses)

    End Function

    ''' <summary>
    ''' Options passed a UserId are looked up for that user: server, port, credentials, sender, SSL,
    ''' authorization, confirmations and form state. Body, subject, disclaimer text and the
    ''' disclaimer switch are read without one.
    ''' </summary>
    Public Function GetEmailSearchResultsFormInitializationInfo(userId As Integer)

        Dim returnVal As New EmailSearchResultImagesInitializationInfo

        Dim emailPort As String = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_port"})

        returnVal.DefaultEmailBody = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "email_default_body"})
        returnVal.DefaultEmailSubject = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "email_default_subject"})
        returnVal.EmailDisclaimer = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.OptionKey = "email_disclaimer"})
        returnVal.EmailFromAddress = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_address"})
        returnVal.EmailFromName = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_name"})
        returnVal.EmailPassword = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_pass"})
        ' Val parses the leading numeric part of the text and yields 0 for text that is not
        ' numeric. So "587" gives 587 and "25abc" gives 25, while "abc" and "-5" both end as 0.
        returnVal.EmailPort = If(Val(emailPort) > 0, Val(emailPort), 0)
        returnVal.EmailRequiresAuthorization = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_auth"})
        returnVal.EmailServer = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_server"})
        returnVal.EmailsIncludeDisclaimer = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.OptionKey = "use_email_disclaimer"})
        returnVal.EmailUsingSSL = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_ssl"})
        returnVal.EmailUsername = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_user"})
        returnVal.FormState = _utilitiesProcessor.Value.GetOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_document_search_results_form_state"})
        returnVal.SendEmailConfirmations = _utilitiesProcessor.Value.GetBooleanOption(New OptionCriteria() With {.UserId = userId, .OptionKey = "email_confirm"})

        Return returnVal

    End Function

    Public Function IsEmailAddressValid(emailAddress As String) As Boolean

        ' Unlike AreAnyEmailAddressesInvalid, no argument guard runs here; the address goes
        ' straight to the processor.
        Return _emailProcessor.Value.IsEmailAddressValid(emailAddress)

    End Function

End Class
