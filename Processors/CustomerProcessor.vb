''' <summary>
''' Reads and saves customers and their group memberships. Deletion is refused while any receipt or
''' transaction names the customer; otherwise the group links are cleared before the customer row.
''' Balances sum unvoided transactions up to a date. The listing builds its SQL from the criteria,
''' adding a filter only for a name prefix or a nonzero group id.
''' </summary>
Public Class CustomerProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub AddCustomerGroup(customerId As Integer, groupId As Integer)
        ' INSERT OR IGNORE skips the row, without an error, when it would break a table
        ' constraint.
        Execute("INSERT OR IGNORE INTO CustomerGroupCustomers (CustomerGroupId, CustomerId) VALUES (@groupId, @customerId)", New With {customerId, groupId})
    End Sub

    ''' <summary>Refused while receipts or transactions refer to the customer; otherwise the customer and its group links go.</summary>
    Public Function DeleteCustomer(customerId As Integer) As List(Of ValidationItem)
        Dim result As New List(Of ValidationItem)
        ' Both counts come from one query; a single receipt or transaction is enough to refuse,
        ' and then nothing is deleted.
        If QueryFirst(Of Integer)("SELECT (SELECT COUNT(*) FROM Receipts WHERE CustomerId = @customerId) + (SELECT COUNT(*) FROM Transactions WHERE CustomerId = @customerId)", New With {customerId}) > 0 Then
            result.Add(New ValidationItem("CustomerId", "The customer has receipts or transactions and cannot be deleted."))
            Return result
        End If
        ' The group links go before the customer row, in one call.
        Execute("DELETE FROM CustomerGroupCustomers WHERE CustomerId = @customerId; DELETE FROM Customers WHERE CustomerId = @customerId", New With {customerId})
        Return result
    End Function

    Public Sub DeleteCustomerGroup(customerId As Integer, groupId As Integer)
        ' Only this one customer-group link goes; the customer and the group both stay.
        Execute("DELETE FROM CustomerGroupCustomers WHERE CustomerGroupId = @groupId AND CustomerId = @customerId", New With {customerId, groupId})
    End Sub

    ''' <summary>The sum of the customer's transactions dated up to asOfDate, voided ones left out.</summary>
    Public Function GetCustomerBalance(customerId As Integer, asOfDate As Date) As Decimal
        ' COALESCE turns the empty sum into 0; for amounts 100 and -40 plus a voided 25, the
        ' balance is 60.
        Return QueryFirst(Of Decimal)("SELECT COALESCE(SUM(Amount), 0) FROM Transactions WHERE CustomerId = @customerId AND IsVoid = 0 AND TransactionDate <= @asOfDate", New With {customerId, asOfDate})
    End Function

    Public Function GetGroupsForSelection(includeBlankEntry As Boolean, initialEntryText As String) As List(Of StandardComboBoxItem)
        ' No criteria and no ORDER BY are given, so every group is listed.
        Return ComboBoxItems("SELECT CustomerGroupId AS Value, Name AS DisplayText FROM CustomerGroups", Nothing, includeBlankEntry, initialEntryText)
    End Function

    ''' <summary>Active customers ordered by name; a blank name prefix or a group id of 0 does not filter.</summary>
    Public Function GetCustomers(criteria As CustomerCriteria) As List(Of Customer)
        Dim sql = "SELECT * FROM Customers WHERE IsActive = 1"
        ' The prefix is joined to '%' with ||, so "Sm" becomes LIKE 'Sm%'.
        If Not String.IsNullOrEmpty(criteria.NameStartsWith) Then sql &= " AND Name LIKE @NameStartsWith || '%'"
        If criteria.CustomerGroupId <> 0 Then sql &= " AND CustomerId IN (SELECT CustomerId FROM CustomerGroupCustomers WHERE CustomerGroupId = @CustomerGroupId)"
        Return Query(Of Customer)(sql & " ORDER BY Name", criteria)
    End Function

    Public Function GetCustomer(customerId As Integer) As Customer
        Return QueryFirst(Of Customer)("SELECT * FROM Customers WHERE CustomerId = @customerId", New With {customerId})
    End Function

    Public Function SaveCustomer(customer As Customer, ignoreValidation As Boolean) As List(Of ValidationItem)
        ' With ignoreValidation the name checks are skipped and the save always runs.
        Dim result = If(ignoreValidation, New List(Of ValidationItem), ValidateRequiredAndUnique("Customers", "CustomerId", customer.CustomerId, "Name", customer.Name))
        ' A new customer's id is written back on the passed object.
        If result.Count = 0 Then customer.CustomerId = InsertOrUpdate(customer.CustomerId, "INSERT INTO Customers (Name, IsActive) VALUES (@Name, @IsActive)", "UPDATE Customers SET Name = @Name, IsActive = @IsActive WHERE CustomerId = @CustomerId", customer)
        Return result
    End Function

    Public Function GetCustomerLookup(userId As Integer) As List(Of CustomerLookup)
        Return Query(Of CustomerLookup)("SELECT CustomerId, Name FROM Customers WHERE IsActive = 1 ORDER BY Name")
    End Function

    Public Function GetCustomerDropDownItems() As List(Of StandardComboBoxItem)
        ' False means no blank entry is added.
        Return ComboBoxItems("SELECT CustomerId AS Value, Name AS DisplayText FROM Customers", Nothing, False)
    End Function
End Class
