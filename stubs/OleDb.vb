' Stand-in for the Jet OLE DB provider (System.Data.OleDb), which Mono does not implement. It
' sits in the global namespace so that the program's "Imports System.Data.OleDb" files resolve
' to it, and hands the work on to SQLite through Mono.Data.Sqlite. Only the members the program
' calls are here.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Enum OleDbType
    Binary = 128
    [Boolean] = 11
    [Date] = 7
    [Integer] = 3
    SmallInt = 2
    UnsignedTinyInt = 17
    VarChar = 200
    WChar = 130
End Enum

Public Class OleDbConnection
    Implements IDisposable

    Private ReadOnly ConnectionString As String
    Friend Sqlite As SqliteConnection

    Public Sub New(ByVal connectionString As String)
        Me.ConnectionString = connectionString
    End Sub

    ''' <summary>Opens the library file named by "Data Source"; a missing file is an error, as with Jet.</summary>
    Public Sub Open()
        Dim b As New System.Data.Common.DbConnectionStringBuilder()
        b.ConnectionString = ConnectionString
        Sqlite = New SqliteConnection(JetSql.SqliteConnectionString(CStr(b("Data Source"))))
        Sqlite.Open()
    End Sub

    Public Sub Close()
        If Sqlite IsNot Nothing Then Sqlite.Dispose()
        Sqlite = Nothing
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Close()
    End Sub
End Class

Public Class OleDbParameter
    Public ParameterName As String
    Public OleDbType As OleDbType
    Public Value As Object
End Class

Public Class OleDbParameterCollection
    Friend ReadOnly Items As New List(Of OleDbParameter)

    Public Function Add(ByVal name As String, ByVal type As OleDbType) As OleDbParameter
        Dim p As New OleDbParameter With {.ParameterName = name, .OleDbType = type}
        Items.Add(p)
        Return p
    End Function
End Class

Public Class OleDbCommand
    Implements IDisposable

    Public CommandText As String
    Public Connection As OleDbConnection
    Public ReadOnly Parameters As New OleDbParameterCollection()

    Public Sub New()
    End Sub

    Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
        CommandText = cmdText
        Me.Connection = connection
    End Sub

    Public Function ExecuteNonQuery() As Integer
        Using cmd As SqliteCommand = Prepare()
            Return cmd.ExecuteNonQuery()
        End Using
    End Function

    Public Function ExecuteScalar() As Object
        Using cmd As SqliteCommand = Prepare()
            Return cmd.ExecuteScalar()
        End Using
    End Function

    Public Function ExecuteReader(ByVal behavior As CommandBehavior) As OleDbDataReader
        Return New OleDbDataReader(Prepare().ExecuteReader(behavior))
    End Function

    ''' <summary>Jet binds parameters by position, so they are handed on unnamed, in the order added.</summary>
    Private Function Prepare() As SqliteCommand
        If Connection Is Nothing OrElse Connection.Sqlite Is Nothing Then
            Throw New InvalidOperationException("The command needs an open connection.")
        End If
        Dim cmd As SqliteCommand = Connection.Sqlite.CreateCommand()
        cmd.CommandText = JetSql.Translate(CommandText)
        For Each p As OleDbParameter In Parameters.Items
            Dim sp As New SqliteParameter()
            sp.Value = p.Value
            cmd.Parameters.Add(sp)
        Next
        Return cmd
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

Public Class OleDbDataReader
    Private ReadOnly Reader As SqliteDataReader

    Friend Sub New(ByVal reader As SqliteDataReader)
        Me.Reader = reader
    End Sub

    Default Public ReadOnly Property Item(ByVal ordinal As Integer) As Object
        Get
            Return Reader(ordinal)
        End Get
    End Property
End Class

Public Class OleDbDataAdapter
    Implements IDisposable

    Private ReadOnly SelectText As String
    Private ReadOnly ConnectionString As String

    Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
        SelectText = selectCommandText
        ConnectionString = selectConnectionString
    End Sub

    Public Function Fill(ByVal dataTable As DataTable) As Integer
        Dim conn As New OleDbConnection(ConnectionString)
        conn.Open()
        Try
            Using cmd As SqliteCommand = conn.Sqlite.CreateCommand()
                cmd.CommandText = JetSql.Translate(SelectText)
                Using da As New SqliteDataAdapter(cmd)
                    Return da.Fill(dataTable)
                End Using
            End Using
        Finally
            conn.Close()
        End Try
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

''' <summary>Rewrites the Jet forms in the program's SQL that SQLite lacks.</summary>
Friend Module JetSql

    ''' <summary>Library paths come joined with "\"; SQLite wants the system's separator.</summary>
    Friend Function SqliteConnectionString(ByVal path As String) As String
        Dim b As New SqliteConnectionStringBuilder()
        b.DataSource = path.Replace("\"c, IO.Path.DirectorySeparatorChar)
        b.FailIfMissing = True
        Return b.ToString()
    End Function

    ''' <summary>
    ''' Outside string literals: "@name" parameters become "?", "UPDATE(Book)" becomes "UPDATE Book",
    ''' an unbracketed "Collection.Order" gets its brackets, and "SELECT TOP n" becomes a LIMIT.
    ''' </summary>
    Friend Function Translate(ByVal sql As String) As String
        Dim parts() As String = Regex.Split(sql, "('(?:[^']|'')*')")
        Dim limit As String = ""
        For i As Integer = 0 To parts.Length - 1 Step 2
            Dim p As String = parts(i)
            p = Regex.Replace(p, "@\w+", "?")
            p = Regex.Replace(p, "\bUPDATE\s*\(\s*(\w+)\s*\)", "UPDATE $1", RegexOptions.IgnoreCase)
            p = Regex.Replace(p, "\bCollection\.Order\b", "Collection.[Order]", RegexOptions.IgnoreCase)
            Dim top As Match = Regex.Match(p, "\bSELECT\s+TOP\s+(\d+)\s", RegexOptions.IgnoreCase)
            If top.Success Then
                limit = top.Groups(1).Value
                p = p.Remove(top.Index, top.Length).Insert(top.Index, "SELECT ")
            End If
            parts(i) = p
        Next
        Dim result As String = String.Concat(parts).TrimEnd()
        If limit <> "" Then
            If result.EndsWith(";") Then
                result = result.Substring(0, result.Length - 1) & " LIMIT " & limit & ";"
            Else
                result = result & " LIMIT " & limit
            End If
        End If
        Return result
    End Function

End Module
