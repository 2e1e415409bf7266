' Provides dashboard and widget operations through a DashboardProcessor, and uses a
' SecurityProcessor only to hide widgets a user may not view. Nearly every method forwards to the
' dashboard processor. GetWidgetCategories is the one with logic of its own: it prunes widgets by
' security key, then drops categories left empty. Both processors are created lazily from the
' constructor's connection string, or with parameterless constructors when that string is blank.
' The security processor is therefore built only when filtering actually checks a secured widget.
Imports DocuProCommon.Core.Attributes
Imports DocuProCommon.Criteria
Imports DocuProCommon.Enums
Imports DocuProCommon.POCO
Imports DocuProCommon.Core
Imports DocuProCommon.Entities
Imports Processors

Public Class DashboardService

#Region "Fields"

     Private _securityProcessor As System.Lazy(Of SecurityProcessor)
     Private _dashboardProcessor As System.Lazy(Of DashboardProcessor)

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

    Private Sub _InitializeProcessors()
        _dashboardProcessor = New System.Lazy(Of DashboardProcessor)(AddressOf _LoadDashboardProcessor)
        _securityProcessor = New System.Lazy(Of SecurityProcessor)(AddressOf _LoadSecurityProcessor)
    End Sub

    Private Function _LoadDashboardProcessor() As DashboardProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New DashboardProcessor
        Else
            Return New DashboardProcessor(_connectionString)
        End If
    End Function

    Private Function _LoadSecurityProcessor() As SecurityProcessor
        If String.IsNullOrWhiteSpace(_connectionString) Then
            Return New SecurityProcessor
        Else
            Return New SecurityProcessor(_connectionString)
        End If
    End Function

#End Region


    <ExcludeFromCodeCoverage(ExcludeFromCodeCoverageReasons.CallsToLegacy)>
    Public Sub DeleteDashboard(ByVal dashboardId As Long)
        _dashboardProcessor.Value.DeleteDashboard(dashboardId)
    End Sub


    Public Function DoesDashboardNameExist(ByVal dashboardName As String, ByVal dashboardIdToIgnore As Integer) As Boolean
        Return _dashboardProcessor.Value.DoesDashboardNameExist(dashboardName, dashboardIdToIgnore)
    End Function


    Public Function GetWidgetCategories(ByVal criteria As DashboardCriteria) As List(Of WidgetCategory)
        Dim response As List(Of WidgetCategory)
        response = _dashboardProcessor.Value.GetWidgetCategories(criteria.IncludeAllCategory)

        ' Filtering happens only when the criteria ask for it and name a user; otherwise every
        ' widget the processor returned is kept.
        If criteria.FilterForSecurity AndAlso criteria.UserId.HasValue Then
            For Each category As WidgetCategory In response
                ' Removals are collected here and applied after the inner loop, so
                ' category.Widgets is not changed while the Where query is still enumerating it.
                Dim widgetsToRemove As New List(Of WidgetEntity)
                ' Widgets whose ViewSecurityKeyId is null, empty or whitespace are never checked,
                ' so they stay visible to every user.
                For Each securedWidget As WidgetEntity In category.Widgets.Where(Function(widget) Not String.IsNullOrWhiteSpace(widget.ViewSecurityKeyId))
                    ' Makes one authorization check per secured widget. For example, a category
                    ' with three widgets, two secured and one of those denied, ends with two
                    ' widgets.
                    If _securityProcessor.Value.IsUserAuthorized(criteria.UserId.Value, securedWidget.ViewSecurityKeyId) = False Then
                        widgetsToRemove.Add(securedWidget)
                    End If
                Next securedWidget
                If widgetsToRemove.Any() Then
                    For Each widget As WidgetEntity In widgetsToRemove
                        category.Widgets.Remove(widget)
                    Next widget
                End If
            Next category
        End If

        ' Runs whether or not filtering was requested. Any category with no widgets, whether it
        ' came from the processor that way or was emptied by pruning, is left out. A category
        ' whose widgets were all denied therefore disappears from the result.
        response = response.Where(Function(item) item.Widgets.Any()).ToList

        Return response
    End Function


    Public Function GetWidgetIDByName(ByVal widgetName As String) As Integer
        Return _dashboardProcessor.Value.GetWidgetIDByName(widgetName)
    End Function

    ''' <summary>
    ''' Takes the dashboard ByRef and passes it straight on; this method never reassigns it itself.
    ''' </summary>
    Public Function SaveDashboard(ByRef currentDashboard As DashboardEntity) As List(Of ValidationItem)
        Return _dashboardProcessor.Value.SaveDashboard(currentDashboard)
    End Function

    Public Sub SaveUserDashboardWidgets(
            ByVal currentUserDashboardWidgets As List(Of UserDashboardWidgetEntity),
            ByVal dashboardId As Long,
            ByVal userId As Integer?)
        ' userId is nullable and is forwarded unchanged, including when it is Nothing.
        _dashboardProcessor.Value.SaveUserDashboardWidgets(currentUserDashboardWidgets, dashboardId, userId)
    End Sub

#Region "View Load"

    ''' <summary>
    ''' Retrieves all of the widgets assigned to the dashboard.
    ''' </summary>
    ''' <param name="dashboardId">The ID of the desired dashboard.</param>
    ''' <remarks>This is used to populate the Edit Public Dashboard form.</remarks>
    Public Function GetDashboardWidgets(ByVal dashboardId As Long) _
        As List(Of UserDashboardLoader)
        Return _dashboardProcessor.Value.GetDashboardWidgets(dashboardId)
    End Function


    ''' <summary>
    ''' Gets the list of dashboards available to the user.
    ''' </summary>
    ''' <param name="userId">The ID of the user</param>
    ''' <returns>The list of dashboards</returns>
    Public Function GetUserDashboardList(ByVal userId As Integer, ByVal countyDashboardLayout As String, ByVal publicDashboardLayout As String) _
        As List(Of UserDashboardList)
        Return _dashboardProcessor.Value.GetUserDashboardList(userId)
    End Function


    ''' <summary>
    ''' Retrieves all of the widgets assigned to the standard or customized user dashboard.
    ''' </summary>
    ''' <param name="userId">The ID of the user.</param>
    ''' <param name="dashboardId">The ID of the desired dashboard.</param>
    ''' <returns>The list of widgets</returns>
    Public Function GetUserDashboardWidgets(ByVal userId As Integer,
                                                 ByVal dashboardId As Integer) _
        As List(Of UserDashboardLoader)
        Return _dashboardProcessor.Value.GetUserDashboardWidgets(userId, dashboardId)
    End Function
    Public Function GetDashboardById(dashboardId As Long) As DashboardEntity
        Return _dashboardProcessor.Value.GetDashboardById(dashboardId)
    End Function

#End Region

#Region " Validation "

    <ExcludeFromCodeCoverage(ExcludeFromCodeCoverageReasons.CallsToLegacy)>
    Public Function ValidateDashboard(currentDashboard As DashboardEntity) As List(Of ValidationItem)
        Return _dashboardProcessor.Value.ValidateDashboard(currentDashboard)

    End Function

#End Region

End Class
