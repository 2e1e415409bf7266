Public Class DashboardProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub DeleteDashboard(dashboardId As Long)
        Throw New NotImplementedException()
    End Sub

    Public Function DoesDashboardNameExist(dashboardName As String, dashboardIdToIgnore As Integer) As Boolean
        Throw New NotImplementedException()
    End Function

    Public Function GetWidgetCategories(includeAllCategory As Boolean) As List(Of WidgetCategory)
        Throw New NotImplementedException()
    End Function

    Public Function GetWidgetIDByName(widgetName As String) As Integer
        Throw New NotImplementedException()
    End Function

    Public Function SaveDashboard(ByRef currentDashboard As DashboardEntity) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Sub SaveUserDashboardWidgets(currentUserDashboardWidgets As List(Of UserDashboardWidgetEntity), dashboardId As Long, userId As Integer?)
        Throw New NotImplementedException()
    End Sub

    Public Function GetDashboardWidgets(dashboardId As Long) As List(Of UserDashboardLoader)
        Throw New NotImplementedException()
    End Function

    Public Function GetUserDashboardList(userId As Integer) As List(Of UserDashboardList)
        Throw New NotImplementedException()
    End Function

    Public Function GetUserDashboardWidgets(userId As Integer, dashboardId As Integer) As List(Of UserDashboardLoader)
        Throw New NotImplementedException()
    End Function

    Public Function GetDashboardById(dashboardId As Long) As DashboardEntity
        Throw New NotImplementedException()
    End Function

    Public Function ValidateDashboard(currentDashboard As DashboardEntity) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function
End Class
