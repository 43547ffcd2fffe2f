Namespace Passwordstate

    ' The site's SQLite database, named by the connection string "Database" in web.config.
    Friend Module Database

        ' Runs the SQL with the values as its parameters @p0, @p1, ... and returns the rows it reads.
        Function Run(sql As String, ParamArray values() As Object) As DataTable
            Using connection As New SqliteConnection(ConfigurationManager.ConnectionStrings("Database").ConnectionString), command As SqliteCommand = connection.CreateCommand()
                connection.Open()
                command.CommandText = sql
                For i As Integer = 0 To values.Length - 1
                    command.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
                Next
                Dim table As New DataTable
                table.Load(command.ExecuteReader())
                Return table
            End Using
        End Function

    End Module

End Namespace
