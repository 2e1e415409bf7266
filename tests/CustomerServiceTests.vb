''' <summary>
''' Tests the customer service against three seeded customers, the third inactive, and two groups,
''' with customer 2 in group 7. xUnit rebuilds the class for each test, so every test starts from
''' this seed.
''' </summary>
Public Class CustomerServiceTests
    Private ReadOnly _db As New TestDatabase()
    Private ReadOnly _service As Services.CustomerService

    Public Sub New()
        _db.Run("INSERT INTO Customers (CustomerId, Name, IsActive) VALUES (1, 'Smith Title', 1), (2, 'Abbott Law', 1), (3, 'Smythe Old', 0); INSERT INTO CustomerGroups VALUES (7, 'Attorneys'), (8, 'Banks'); INSERT INTO CustomerGroupCustomers VALUES (7, 2)")
        _service = New Services.CustomerService(_db.ConnectionString)
    End Sub

    <Fact>
    Public Sub ListScreen_ShowsActiveCustomersByName()
        _db.Run("INSERT INTO Options VALUES ('customer_grid_view_settings', 4, '<grid/>')")
        Dim info = _service.GetCustomerListInitializationInfo(4)
        ' Smythe Old is left out because it is inactive, and the others come back sorted by name.
        Assert.Equal({"Abbott Law", "Smith Title"}, info.Customers.Select(Function(c) c.Name))
        Assert.Equal({"All Customers", "Attorneys", "Banks"}, info.GroupSelections.Select(Function(g) g.DisplayText))
        Assert.Equal("<grid/>", info.GridViewSettings)
        ' "sm" matches Smith Title without regard to case. Smythe Old also starts with "Sm" but is
        ' inactive.
        Assert.Equal(1, _service.GetCustomers(New CustomerCriteria With {.NameStartsWith = "sm"}).Single().CustomerId)
        Assert.Equal(2, _service.GetCustomers(New CustomerCriteria With {.CustomerGroupId = 7}).Single().CustomerId)
        ' The lookup for user 4 also comes back in name order, with Abbott Law before Smith Title.
        Assert.Equal({2, 1}, _service.GetCustomerLookup(4).Select(Function(c) c.CustomerId))
    End Sub

    <Fact>
    Public Sub FormSettings_PairAppliedOnlyWhenBothNumeric()
        _db.Run("INSERT INTO Options VALUES ('customer_grid_size_height', 4, '300'), ('customer_grid_size_width', 4, '500'), ('customer_grid_location_x', 4, '20'), ('customer_grid_location_y', 4, 'top')")
        Dim info = _service.GetCustomerListFormSettingsInitializationInfo(4)
        ' Height and width are both numeric, so they are applied. X is numeric but y is "top", so
        ' the location pair stays at 0, 0.
        Assert.Equal({300, 500, 0, 0}, {info.FormSizeHeight, info.FormSizeWidth, info.FormLocationXCoordinate, info.FormLocationYCoordinate})
    End Sub

    <Fact>
    Public Sub EditSaveDelete_NewCustomerIsNew()
        Dim info = _service.GetEditCustomerInitializationInfo(Nothing)
        Assert.True(info.IsNew)
        info.Customer.Name = "Zeta Bank"
        Assert.Empty(_service.SaveCustomer(info.Customer, False))
        ' The new customer gets the next id after the three seeded ones.
        Assert.Equal(4, info.Customer.CustomerId)
        _service.AddCustomerGroup(4, 8)
        Dim existing = _service.GetEditCustomerInitializationInfo(4)
        Assert.False(existing.IsNew)
        Assert.Equal("Zeta Bank", existing.Customer.Name)
        Assert.Empty(_service.DeleteCustomer(4))
        ' Deleting the customer also removes its link to group 8.
        Assert.Equal(0, _db.Scalar(Of Integer)("SELECT (SELECT COUNT(*) FROM Customers WHERE CustomerId = 4) + (SELECT COUNT(*) FROM CustomerGroupCustomers WHERE CustomerId = 4)"))
    End Sub

    <Fact>
    Public Sub Save_IsRefusedForABlankOrDuplicateName()
        Assert.Single(_service.SaveCustomer(New Customer With {.Name = " "}, False))
        ' "ABBOTT LAW" on customer 1 clashes with customer 2's name when case is ignored. The
        ' checks below show that neither attempt changed or added a row.
        Assert.Single(_service.SaveCustomer(New Customer With {.CustomerId = 1, .Name = "ABBOTT LAW"}, False))
        Assert.Equal("Smith Title", _db.Scalar(Of String)("SELECT Name FROM Customers WHERE CustomerId = 1"))
        Assert.Equal(3, _db.Scalar(Of Integer)("SELECT COUNT(*) FROM Customers"))
    End Sub

    <Fact>
    Public Sub Delete_IsRefusedWhileTransactionsReferToTheCustomer()
        _db.Run("INSERT INTO Transactions (CustomerId, Amount, TransactionDate) VALUES (2, 10, '2024-01-05 09:00:00')")
        ' The transaction blocks the delete with one message, and the group link that a delete
        ' would remove is still there.
        Assert.Single(_service.DeleteCustomer(2))
        Assert.Equal(1, _db.Scalar(Of Integer)("SELECT COUNT(*) FROM CustomerGroupCustomers WHERE CustomerId = 2"))
    End Sub

    <Fact>
    Public Sub Groups_LinkOnceAndUnlink()
        ' A leading entry with value 0 comes before the groups.
        Assert.Equal({0, 7, 8}, _service.GetGroupsForSelection(True, "").Select(Function(g) g.Value))
        _service.AddCustomerGroup(1, 8)
        _service.AddCustomerGroup(1, 8)
        ' Adding the same link a second time still leaves one row, not two.
        Assert.Equal(1, _db.Scalar(Of Integer)("SELECT COUNT(*) FROM CustomerGroupCustomers WHERE CustomerId = 1"))
        _service.DeleteCustomerGroup(1, 8)
        Assert.Equal(0, _db.Scalar(Of Integer)("SELECT COUNT(*) FROM CustomerGroupCustomers WHERE CustomerId = 1"))
    End Sub

    <Fact>
    Public Sub Balance_LeavesOutLaterAndVoidedTransactions()
        _db.Run("INSERT INTO Transactions (CustomerId, Amount, TransactionDate, IsVoid) VALUES (1, 100.25, '2024-03-01 10:00:00', 0), (1, -40.5, '2024-03-02 08:00:00', 0), (1, 9, '2024-03-02 09:00:00', 1), (1, 50, '2024-03-03 08:00:00', 0), (2, 70, '2024-03-01 08:00:00', 0)")
        ' 100.25 − 40.5 = 59.75. The voided 9 and the later 50 are left out, and the 70 belongs to
        ' customer 2.
        Assert.Equal(59.75D, _service.GetCustomerBalance(1, #3/2/2024 23:59:59#))
        ' Customer 3 has no transactions, which gives 0 rather than an error.
        Assert.Equal(0D, _service.GetCustomerBalance(3, #3/2/2024#))
    End Sub
End Class
