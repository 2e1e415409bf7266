''' <summary>Makes records.db from the schema, adds one user, and asks SecurityService about them.</summary>
Module Program
    Sub Main()
        ' Deleting any earlier file makes the schema script run on an empty database each time,
        ' and File.Delete does not fail when the file is absent.
        IO.File.Delete("records.db")
        Using connection As New SqliteConnection("Data Source=records.db")
            connection.Execute(IO.File.ReadAllText(IO.Path.Combine(AppContext.BaseDirectory, "schema.sql")))
            ' Both inserts use id 1, so the view_res key belongs to the clerk. The second insert
            ' relies on the table's column order.
            connection.Execute("INSERT INTO Users (UserId, UserName, Password) VALUES (@id, @name, @password); INSERT INTO UserSecurityKeys VALUES (@id, @key)",
                               New With {.id = 1, .name = "clerk", .password = "secret", .key = "view_res"})
        End Using

        Dim security As New Services.SecurityService()
        Console.WriteLine($"IsValidUser(clerk, secret): {security.IsValidUser("clerk", "secret")}")
        Console.WriteLine($"IsValidUser(clerk, wrong): {security.IsValidUser("clerk", "wrong")}")
        Console.WriteLine($"IsUserAuthorized(clerk, view_res): {security.IsUserAuthorized("clerk", "view_res")}")
        Console.WriteLine($"IsUserAuthorized(clerk, adj_void_own): {security.IsUserAuthorized("clerk", "adj_void_own")}")
    End Sub
End Module
