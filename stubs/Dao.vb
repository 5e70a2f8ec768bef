' Stand-in for DAO's DBEngine (a Windows COM library): CompactDatabase writes a compacted copy of
' the library file that the OLE DB stand-in uses, with SQLite's VACUUM INTO.
Imports Mono.Data.Sqlite

Namespace dao

    Public Class DBEngine

        Public Sub CompactDatabase(ByVal source As String, ByVal destination As String)
            Using conn As New SqliteConnection(JetSql.SqliteConnectionString(source))
                conn.Open()
                Using cmd As SqliteCommand = conn.CreateCommand()
                    cmd.CommandText = "VACUUM INTO ?"
                    cmd.Parameters.Add(New SqliteParameter() With {.Value = destination.Replace("\"c, IO.Path.DirectorySeparatorChar)})
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End Sub

    End Class

End Namespace
