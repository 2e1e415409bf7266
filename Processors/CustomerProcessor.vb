Public Class CustomerProcessor
    Inherits ProcessorBase

    Public Sub New()
    End Sub

    Public Sub New(connectionString As String)
        MyBase.New(connectionString)
    End Sub

    Public Sub AddCustomerGroup(customerId As Integer, groupId As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function DeleteCustomer(customerId As Integer) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Sub DeleteCustomerGroup(customerId As Integer, groupId As Integer)
        Throw New NotImplementedException()
    End Sub

    Public Function GetCustomerBalance(customerId As Integer, asOfDate As Date) As Decimal
        Throw New NotImplementedException()
    End Function

    Public Function GetGroupsForSelection(includeBlankEntry As Boolean, initialEntryText As String) As List(Of StandardComboBoxItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetCustomers(criteria As CustomerCriteria) As List(Of Customer)
        Throw New NotImplementedException()
    End Function

    Public Function GetCustomer(customerId As Integer) As Customer
        Throw New NotImplementedException()
    End Function

    Public Function SaveCustomer(customer As Customer, ignoreValidation As Boolean) As List(Of ValidationItem)
        Throw New NotImplementedException()
    End Function

    Public Function GetCustomerLookup(userId As Integer) As List(Of CustomerLookup)
        Throw New NotImplementedException()
    End Function

    Public Function GetCustomerDropDownItems() As List(Of StandardComboBoxItem)
        Throw New NotImplementedException()
    End Function
End Class
