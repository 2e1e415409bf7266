''' <summary>
''' Keeps dashboards, the widgets shown on them and the widget catalog. A dashboard's default layout
''' is stored as UserDashboardWidgets rows with a NULL user id, and each user's own layout as rows
''' carrying that user's id. Reading a user's layout falls back to the default when the user has
''' none. Saving a dashboard validates its name first, and saving a layout replaces every row for
''' that dashboard and user.
''' </summary>
Public Class DashboardProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub DeleteDashboard(dashboardId As Long)
        ' The widget rows, for every user's layout at once, go before the dashboard row.
        Execute("DELETE FROM UserDashboardWidgets WHERE DashboardId = @dashboardId; DELETE FROM Dashboards WHERE DashboardId = @dashboardId", New With {dashboardId})
    End Sub

    Public Function DoesDashboardNameExist(dashboardName As String, dashboardIdToIgnore As Integer) As Boolean
        ' COLLATE NOCASE makes "Sales" and "sales" clash; leaving out the dashboard's own id lets
        ' it keep its name when it is saved again.
        Return QueryFirst(Of Integer)("SELECT COUNT(*) FROM Dashboards WHERE Name = @dashboardName COLLATE NOCASE AND DashboardId <> @dashboardIdToIgnore", New With {dashboardName, dashboardIdToIgnore}) > 0
    End Function

    ''' <summary>With includeAllCategory, a category "All" holding every widget comes first.</summary>
    Public Function GetWidgetCategories(includeAllCategory As Boolean) As List(Of WidgetCategory)
        Dim widgets = Query(Of WidgetEntity)("SELECT * FROM Widgets ORDER BY Name")
        Dim categories = Query(Of WidgetCategory)("SELECT * FROM WidgetCategories ORDER BY Name")
        For Each category In categories
            ' Widgets and categories come from two queries and are matched in memory, keeping the
            ' widgets' name order.
            category.Widgets = widgets.Where(Function(w) w.WidgetCategoryId = category.WidgetCategoryId).ToList()
        Next
        ' The All entry has no category id of its own and holds a new list of every widget,
        ' including any whose category id matches no category.
        If includeAllCategory Then categories.Insert(0, New WidgetCategory With {.Name = "All", .Widgets = widgets.ToList()})
        Return categories
    End Function

    Public Function GetWidgetIDByName(widgetName As String) As Integer
        ' The name must match exactly; unlike the dashboard name check, case is not folded here.
        Return QueryFirst(Of Integer)("SELECT WidgetId FROM Widgets WHERE Name = @widgetName", New With {widgetName})
    End Function

    ''' <summary>Validates first; a new dashboard gets its id set back.</summary>
    Public Function SaveDashboard(ByRef currentDashboard As DashboardEntity) As List(Of ValidationItem)
        Dim items = ValidateDashboard(currentDashboard)
        ' On any validation problem nothing is saved and the id is left as it was.
        If items.Any() Then Return items
        currentDashboard.DashboardId = InsertOrUpdate(currentDashboard.DashboardId, "INSERT INTO Dashboards (Name, IsPublic, UserId) VALUES (@Name, @IsPublic, @UserId)", "UPDATE Dashboards SET Name = @Name, IsPublic = @IsPublic, UserId = @UserId WHERE DashboardId = @DashboardId", currentDashboard)
        Return items
    End Function

    ''' <summary>Replaces the user's widgets on the dashboard; a Nothing user id stands for the dashboard's own.</summary>
    Public Sub SaveUserDashboardWidgets(currentUserDashboardWidgets As List(Of UserDashboardWidgetEntity), dashboardId As Long, userId As Integer?)
        ' SQLite's IS matches NULL to NULL, so a Nothing userId clears the default layout, where =
        ' would never match those rows; deleting and then inserting makes the stored set exactly
        ' the passed list.
        Execute("DELETE FROM UserDashboardWidgets WHERE DashboardId = @dashboardId AND UserId IS @userId", New With {dashboardId, userId})
        For Each widget In currentUserDashboardWidgets
            ' Each widget's SortOrder is stored as given, and _GetWidgetsOf reads the widgets back
            ' in that order.
            Execute("INSERT INTO UserDashboardWidgets (DashboardId, UserId, WidgetId, SortOrder) VALUES (@dashboardId, @userId, @WidgetId, @SortOrder)", New With {dashboardId, userId, widget.WidgetId, widget.SortOrder})
        Next
    End Sub

    Public Function GetDashboardWidgets(dashboardId As Long) As List(Of UserDashboardLoader)
        ' Passing Nothing reads the default layout.
        Return _GetWidgetsOf(dashboardId, Nothing)
    End Function

    ''' <summary>The public dashboards and the user's own.</summary>
    Public Function GetUserDashboardList(userId As Integer) As List(Of UserDashboardList)
        Return Query(Of UserDashboardList)("SELECT DashboardId, Name, IsPublic FROM Dashboards WHERE IsPublic = 1 OR UserId = @userId ORDER BY Name", New With {userId})
    End Function

    ''' <summary>The user's own widgets on the dashboard, else the dashboard's.</summary>
    Public Function GetUserDashboardWidgets(userId As Integer, dashboardId As Integer) As List(Of UserDashboardLoader)
        Dim widgets = _GetWidgetsOf(dashboardId, userId)
        ' A user with no rows of their own for the dashboard gets the default, and a single own
        ' row is enough to replace the default entirely.
        Return If(widgets.Any(), widgets, _GetWidgetsOf(dashboardId, Nothing))
    End Function

    Public Function GetDashboardById(dashboardId As Long) As DashboardEntity
        Return QueryFirst(Of DashboardEntity)("SELECT * FROM Dashboards WHERE DashboardId = @dashboardId", New With {dashboardId})
    End Function

    Public Function ValidateDashboard(currentDashboard As DashboardEntity) As List(Of ValidationItem)
        Dim items As New List(Of ValidationItem)
        If String.IsNullOrWhiteSpace(currentDashboard.Name) Then
            items.Add(New ValidationItem("Name", "A dashboard name is required."))
        ElseIf DoesDashboardNameExist(currentDashboard.Name, currentDashboard.DashboardId) Then
            items.Add(New ValidationItem("Name", "Another dashboard already has this name."))
        End If
        Return items
    End Function

    Private Function _GetWidgetsOf(dashboardId As Long, userId As Integer?) As List(Of UserDashboardLoader)
        ' The same IS comparison as in SaveUserDashboardWidgets selects either one user's rows or
        ' the NULL-user default rows.
        Return Query(Of UserDashboardLoader)("SELECT w.WidgetId, w.Name, d.SortOrder FROM UserDashboardWidgets d JOIN Widgets w ON w.WidgetId = d.WidgetId WHERE d.DashboardId = @dashboardId AND d.UserId IS @userId ORDER BY d.SortOrder", New With {dashboardId, userId})
    End Function
End Class
