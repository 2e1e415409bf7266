Imports Microsoft.Data.Sqlite

''' <summary>A fresh SQLite file made from schema.sql, and plain SQL to seed it.</summary>
Public Class TestDatabase
    Public ReadOnly Property ConnectionString As String

    Public Sub New()
        ' A new GUID-named temp file keeps each instance's database apart from all the others.
        ConnectionString = "Data Source=" & IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".db")
        ' The schema file is read from the test output folder, and it must run before any seeding.
        Run(IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "schema.sql")))
    End Sub

    Public Sub Run(sql As String, Optional param As Object = Nothing)
        Using connection As New SqliteConnection(ConnectionString)
            ' Dapper's Execute runs the whole batch on a connection opened for this call alone.
            connection.Execute(sql, param)
        End Using
    End Sub

    Public Function Scalar(Of T)(sql As String, Optional param As Object = Nothing) As T
        Using connection As New SqliteConnection(ConnectionString)
            Return connection.ExecuteScalar(Of T)(sql, param)
        End Using
    End Function
End Class
