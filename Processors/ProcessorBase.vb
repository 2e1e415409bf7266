''' <summary>
''' Holds the connection string. SQLite stands in for the county's SQL Server database; each call
''' opens its own connection.
''' </summary>
Public MustInherit Class ProcessorBase
    Protected ReadOnly ConnectionString As String

    Public Sub New()
        Me.New("Data Source=records.db")
    End Sub

    Public Sub New(connectionString As String)
        Me.ConnectionString = connectionString
    End Sub

    Protected Function Query(Of T)(sql As String, Optional param As Object = Nothing) As List(Of T)
        Using connection As New SqliteConnection(ConnectionString)
            Return connection.Query(Of T)(sql, _Parameters(sql, param)).ToList()
        End Using
    End Function

    Protected Function QueryFirst(Of T)(sql As String, Optional param As Object = Nothing) As T
        Using connection As New SqliteConnection(ConnectionString)
            Return connection.QueryFirstOrDefault(Of T)(sql, _Parameters(sql, param))
        End Using
    End Function

    Protected Function Execute(sql As String, Optional param As Object = Nothing) As Integer
        Using connection As New SqliteConnection(ConnectionString)
            Return connection.Execute(sql, _Parameters(sql, param))
        End Using
    End Function

    ''' <summary>Runs an INSERT and gives the new row's id.</summary>
    Protected Function Insert(sql As String, Optional param As Object = Nothing) As Integer
        Using connection As New SqliteConnection(ConnectionString)
            Return connection.ExecuteScalar(Of Integer)(sql & "; SELECT last_insert_rowid();", _Parameters(sql, param))
        End Using
    End Function

    ''' <summary>Inserts the row when id is 0, else updates it; gives the row's id.</summary>
    Protected Function InsertOrUpdate(id As Integer, insertSql As String, updateSql As String, row As Object) As Integer
        If id = 0 Then Return Insert(insertSql, row)
        Execute(updateSql, row)
        Return id
    End Function

    ''' <summary>A ValidationItem when value is blank or another row of the table already has it (any letter case).</summary>
    Protected Function ValidateRequiredAndUnique(table As String, idColumn As String, id As Integer, column As String, value As String) As List(Of ValidationItem)
        Dim items As New List(Of ValidationItem)
        If String.IsNullOrWhiteSpace(value) Then
            items.Add(New ValidationItem(column, $"{column} is required."))
        ElseIf QueryFirst(Of Integer)($"SELECT COUNT(*) FROM {table} WHERE {column} = @value COLLATE NOCASE AND {idColumn} <> @rowId", New With {value, .rowId = id}) > 0 Then
            items.Add(New ValidationItem(column, $"{column} '{value}' is already used."))
        End If
        Return items
    End Function

    ''' <summary>SQL keeping the rows whose column falls on a calendar day from @start to @end, both days whole, whether stored with a time or not; a parameter that is NULL leaves its side open.</summary>
    Protected Shared Function InDateRange(column As String, startParameter As String, endParameter As String) As String
        Return $"(@{startParameter} IS NULL OR date({column}) >= date(@{startParameter})) AND (@{endParameter} IS NULL OR date({column}) <= date(@{endParameter}))"
    End Function

    ''' <summary>
    ''' VB merges anonymous types whose member names differ only in case, so a member can reach Dapper
    ''' spelled otherwise than the SQL spells it, and SQLite matches parameter names exactly. The
    ''' members of an anonymous type are therefore passed under the SQL's own spelling.
    ''' </summary>
    Private Shared Function _Parameters(sql As String, param As Object) As Object
        If param Is Nothing OrElse Not param.GetType().Name.Contains("AnonymousType") Then Return param
        Dim parameters As New DynamicParameters()
        For Each member In param.GetType().GetProperties()
            Dim spelled = Text.RegularExpressions.Regex.Match(sql, "(?<=@)" & member.Name & "\b", Text.RegularExpressions.RegexOptions.IgnoreCase)
            parameters.Add(If(spelled.Success, spelled.Value, member.Name), member.GetValue(param))
        Next
        Return parameters
    End Function

    ''' <summary>Rows of Value and DisplayText, ordered by display text, with an optional first entry.</summary>
    Protected Function ComboBoxItems(sql As String, param As Object, includeFirst As Boolean, Optional firstText As String = "") As List(Of StandardComboBoxItem)
        Dim items = Query(Of StandardComboBoxItem)(sql & " ORDER BY DisplayText", param)
        If includeFirst Then items.Insert(0, New StandardComboBoxItem With {.Value = 0, .DisplayText = If(firstText, "")})
        Return items
    End Function
End Class
