' Stand-in for the OLE DB provider of the main application's database, which Mono does not have.
' It keeps the System.Data.OleDb names that the forms use, with only the members that they call,
' and hands the work on to SQLite (Mono.Data.Sqlite). The build takes it only where the
' framework's OLE DB cannot run.
Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend Inner As Mono.Data.Sqlite.SqliteConnection

        Public Sub New()
        End Sub

        ''' <summary>Opens the file that "Data Source=" names, written with backslashes.</summary>
        Public Sub New(ByVal connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            Dim file As String = CStr(builder("Data Source")).Replace("\"c, IO.Path.DirectorySeparatorChar)
            Inner = New Mono.Data.Sqlite.SqliteConnection("Data Source=" & file & ";FailIfMissing=True")
        End Sub

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            If Inner IsNot Nothing Then Inner.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Friend Inner As Mono.Data.Sqlite.SqliteCommand
        Public ReadOnly Parameters As New OleDbParameterCollection(Me)

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            Inner = New Mono.Data.Sqlite.SqliteCommand(sql, connection.Inner)
        End Sub

        Public Function ExecuteScalar() As Object
            Return Inner.ExecuteScalar()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function
    End Class

    ''' <summary>Binds the "?" placeholders by position, as OLE DB does; the names are not used.</summary>
    Public Class OleDbParameterCollection
        Private ReadOnly command As OleDbCommand

        Friend Sub New(ByVal command As OleDbCommand)
            Me.command = command
        End Sub

        Public Sub AddWithValue(ByVal name As String, ByVal value As Object)
            command.Inner.Parameters.Add(New Mono.Data.Sqlite.SqliteParameter() With {.Value = value})
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, connection)
        End Sub

        Public Function Fill(ByVal table As DataTable) As Integer
            Using adapter As New Mono.Data.Sqlite.SqliteDataAdapter(SelectCommand.Inner)
                Return adapter.Fill(table)
            End Using
        End Function
    End Class
End Namespace
