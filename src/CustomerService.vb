' Serves customer screens through two lazily created processors. CustomerProcessor handles
' customers, groups and balances; UtilitiesProcesor supplies state lists and stored per-user
' options. Most methods forward a single call. The initialization methods build one response from
' several calls, so a form can load its lists, data and saved layout in one request. Both
' processors use the same connection string on first use, or their parameterless constructors when
' it is null, empty or whitespace.
Imports DocuProCommon.Criteria
Imports DocuProCommon.POCO
Imports DocuProCommon.POCO.InitializationInfo
Imports DocuProCommon.POCO.Lookups
Imports DocuProCommon.Core
Imports Processors

Public Class CustomerService

#Region "Fields"

     Private _customerProcessor As System.Lazy(Of CustomerProcessor)
     Private _utilitiesProcessor As System.Lazy(Of UtilitiesProcesor)
     Private ReadOnly _connectionString As String = String.Empty

#End Region

#Region "Constructor"

    Public Sub New()
        _InitializeProcessors()
    End Sub


    Public Sub New(ByVal connectionString As String)
        _connectionString = connectionString
        _InitializeProcessors()
    End Sub

    ''' <summary>
    ''' Only the factories are wrapped here. Neither processor is constructed until its Value is
    ''' first read, so a call that touches one processor never builds the other.
    ''' </summary>
    Private Sub _InitializeProcessors()
        _customerProcessor = New System.Lazy(Of CustomerProcessor)(AddressOf _LoadCustomerProcessor)
        _utilitiesProcessor = New System.Lazy(Of UtilitiesProcesor)(AddressOf _LoadUtilitiesProcessor)
    End Sub

    Private Function _LoadCustomerProcessor() As CustomerProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New CustomerProcessor
        Else
            Return New CustomerProcessor(_connectionString)
        End If
    End Function

    Private Function _LoadUtilitiesProcessor() As UtilitiesProcesor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New UtilitiesProcesor
        Else
            Return New UtilitiesProcesor(_connectionString)
        End If
    End Function

#End Region


    Public Sub AddCustomerGroup(ByVal customerId As Integer, ByVal groupId As Integer)
        _CustomerProcessor.Value.AddCustomerGroup(customerId, groupId)
    End Sub

    Public Function DeleteCustomer(ByVal customerId As Integer) As List(Of ValidationItem)
        Return _CustomerProcessor.Value.DeleteCustomer(customerId)
    End Function


    Public Sub DeleteCustomerGroup(ByVal customerId As Integer, ByVal groupId As Integer)
        _CustomerProcessor.Value.DeleteCustomerGroup(customerId, groupId)
    End Sub


    Public Function GetCustomerBalance(ByVal customerId As Integer, ByVal asOfDate As Date) As Decimal
        Return _CustomerProcessor.Value.GetCustomerBalance(customerId, asOfDate)
    End Function

    Public Function GetCustomerListInitializationInfo(ByVal userId As Integer) As CustomerListInitializationInfo
        ' A new CustomerCriteria with default values, so GetCustomers receives no filter set by
        ' this method.
        Dim criteria = New CustomerCriteria
        Dim response = New CustomerListInitializationInfo
        response.EditCustomerInitializationInfo = New EditCustomerInitializationInfo
        ' The group list starts with a blank entry labelled "All Customers". It is fetched once
        ' and the same list object is assigned to response.GroupSelections below, so a change made
        ' through either property is seen by the other.
        response.EditCustomerInitializationInfo.GroupSelections = _CustomerProcessor.Value.GetGroupsForSelection(True, "All Customers")
        response.EditCustomerInitializationInfo.StateSelections = _UtilitiesProcessor.Value.GetStatesForSelection(True)
        response.Customers = _CustomerProcessor.Value.GetCustomers(criteria)
        response.GroupSelections = response.EditCustomerInitializationInfo.GroupSelections
        ' userId is used only to read this user's stored grid view settings; the customer list
        ' does not depend on it.
        response.GridViewSettings = _UtilitiesProcessor.Value.GetOption(New OptionCriteria With {.OptionKey = "customer_grid_view_settings", .UserId = userId})

        Return response
    End Function

    Public Function GetCustomerListFormSettingsInitializationInfo(ByVal userID As Long) As CustomerListFormSettingsInitializationInfo
        Dim response As New CustomerListFormSettingsInitializationInfo
        Dim gridHeight As String = _UtilitiesProcessor.Value.GetOption(New OptionCriteria With {.OptionKey = "customer_grid_size_height", .UserId = userID})
        Dim gridWidth As String = _UtilitiesProcessor.Value.GetOption(New OptionCriteria With {.OptionKey = "customer_grid_size_width", .UserId = userID})
        Dim xCoordinate As String = _UtilitiesProcessor.Value.GetOption(New OptionCriteria With {.OptionKey = "customer_grid_location_x", .UserId = userID})
        Dim yCoordinate As String = _UtilitiesProcessor.Value.GetOption(New OptionCriteria With {.OptionKey = "customer_grid_location_y", .UserId = userID})
        ' Size and location are applied as pairs, and each pair is set only when both stored
        ' options are numeric; otherwise both properties keep their defaults. For example, height
        ' "600" with an empty width leaves both unset, while "600" and "800" give 600 by 800. CInt
        ' rounds a .5 fraction to the nearest even integer, so "600.5" becomes 600. A numeric
        ' value outside the Integer range throws OverflowException.
        If IsNumeric(gridHeight) AndAlso IsNumeric(gridWidth) Then
            response.FormSizeHeight = CInt(gridHeight)
            response.FormSizeWidth = CInt(gridWidth)
        End If
        If IsNumeric(xCoordinate) AndAlso IsNumeric(yCoordinate) Then
            response.FormLocationXCoordinate = CInt(xCoordinate)
            response.FormLocationYCoordinate = CInt(yCoordinate)
        End If

        Return response
    End Function

    Public Function GetCustomers(ByVal criteria As CustomerCriteria) As List(Of Customer)
        Return _CustomerProcessor.Value.GetCustomers(criteria)
    End Function

    Public Function GetEditCustomerInitializationInfo(ByVal customerId As Integer?) As EditCustomerInitializationInfo
        Dim response As New EditCustomerInitializationInfo

        ' A value loads the existing customer. Nothing yields a blank Customer marked IsNew, and
        ' its CustomerBalance keeps its default because the balance query below runs only for an
        ' existing id.
        If customerId.HasValue Then
            response.IsNew = False
            response.Customer = _CustomerProcessor.Value.GetCustomer(customerId.Value)
        Else
            response.IsNew = True
            response.Customer = New Customer
        End If

        If customerId.HasValue Then
            ' The balance is taken as of the current date and time, read when this line runs.
            response.CustomerBalance = _CustomerProcessor.Value.GetCustomerBalance(customerId, Now)
        End If

        ' Unlike the list form, the edit form's groups have no leading blank entry, while its
        ' state list keeps one.
        response.GroupSelections = _CustomerProcessor.Value.GetGroupsForSelection(False, "")
        response.StateSelections = _UtilitiesProcessor.Value.GetStatesForSelection(True)

        Return response
    End Function

    Public Function GetGroupsForSelection(ByVal includeBlankEntry As Boolean, ByVal initialEntryText As String) As List(Of StandardComboBoxItem)
        Return _CustomerProcessor.Value.GetGroupsForSelection(includeBlankEntry, initialEntryText)
    End Function

    Public Function SaveCustomer(ByVal customer As Customer, ByVal ignoreValidation As Boolean) As List(Of ValidationItem)
        Return _CustomerProcessor.Value.SaveCustomer(customer, ignoreValidation)
    End Function

    Public Function GetCustomerLookup(ByVal userId As Integer) As List(Of CustomerLookup)
        Return _CustomerProcessor.Value.GetCustomerLookup(userId)
    End Function

End Class
