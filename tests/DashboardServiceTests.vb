''' <summary>
''' Tests saving, listing and deleting dashboards, filtering widget categories by security keys, and
''' choosing between a user's own widget layout and the dashboard's.
''' </summary>
Public Class DashboardServiceTests
    Private ReadOnly _db As New TestDatabase()

    <Fact>
    Public Sub Dashboards_SaveListAndDelete_RefusingADuplicateName()
        _db.Run("INSERT INTO Dashboards VALUES (1, 'County', 1, NULL), (2, 'Theirs', 0, 2); INSERT INTO UserDashboardWidgets VALUES (3, NULL, 1, 0)")
        Dim service As New Services.DashboardService(_db.ConnectionString)
        Dim mine As New DashboardEntity With {.Name = "Mine", .UserId = 1}
        Assert.Empty(service.SaveDashboard(mine))
        Assert.Equal(3, mine.DashboardId)
        ' "county" clashes with "County" when case is ignored, and the refusal names the Name
        ' property.
        Assert.Equal("Name", service.SaveDashboard(New DashboardEntity With {.Name = "county"}).Single().PropertyName)
        ' User 1 sees County and their own Mine, but not Theirs, which belongs to user 2.
        Assert.Equal({"County", "Mine"}, service.GetUserDashboardList(1, "", "").Select(Function(d) d.Name))
        service.DeleteDashboard(3)
        Assert.Null(service.GetDashboardById(3))
        ' Deleting dashboard 3 also cleared the widget row inserted at the start, so that row
        ' belongs to the dashboard the first save created.
        Assert.Equal(0, _db.Scalar(Of Integer)("SELECT COUNT(*) FROM UserDashboardWidgets"))
    End Sub

    <Fact>
    Public Sub WidgetCategories_DropACategoryEmptiedBySecurity_KeepUnkeyedWidgets()
        _db.Run("INSERT INTO WidgetCategories VALUES (1, 'Money'), (2, 'Staff'); INSERT INTO Widgets VALUES (1, 1, 'Receipts', NULL), (2, 1, 'Drawer', 'view_cash'), (3, 2, 'Logins', 'view_users')")
        Dim service As New Services.DashboardService(_db.ConnectionString)
        Dim all = service.GetWidgetCategories(New DashboardCriteria With {.IncludeAllCategory = True})
        ' The leading all-widgets category holds all three widgets, followed by Money with two and
        ' Staff with one.
        Assert.Equal({3, 2, 1}, all.Select(Function(c) c.Widgets.Count))
        Dim filtered = service.GetWidgetCategories(New DashboardCriteria With {.FilterForSecurity = True, .UserId = 8})
        ' User 8 has no keys, so Drawer and Logins are hidden. Staff is left empty and dropped,
        ' while the unkeyed Receipts remains.
        Assert.Equal("Receipts", filtered.Single().Widgets.Single().Name)
        Assert.Equal(3, service.GetWidgetIDByName("Logins"))
    End Sub

    <Fact>
    Public Sub UserWidgets_AreTheUsersOwnElseTheDashboards()
        _db.Run("INSERT INTO Widgets VALUES (1, NULL, 'Receipts', NULL), (2, NULL, 'Drawer', NULL)")
        Dim service As New Services.DashboardService(_db.ConnectionString)
        Dim one = Function(id As Integer) New List(Of UserDashboardWidgetEntity) From {New UserDashboardWidgetEntity With {.WidgetId = id}}
        service.SaveUserDashboardWidgets(one(1), 4, Nothing)
        service.SaveUserDashboardWidgets(one(1), 4, 5)
        ' The second save for user 5 replaces the first, leaving only Drawer.
        service.SaveUserDashboardWidgets(one(2), 4, 5)
        Assert.Equal("Drawer", service.GetUserDashboardWidgets(5, 4).Single().Name)
        ' User 6 has saved nothing, so the dashboard's own layout, saved with no user, is
        ' returned.
        Assert.Equal("Receipts", service.GetUserDashboardWidgets(6, 4).Single().Name)
        Assert.Equal("Receipts", service.GetDashboardWidgets(4).Single().Name)
    End Sub
End Class
