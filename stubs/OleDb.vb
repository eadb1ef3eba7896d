' Stand-in for the Jet OLE DB provider (the Access .mdb), compiled in only where the OS is not
' Windows: the project's OleDb connection and command hand on to SQLite through Mono.Data.Sqlite.
' The data source comes from the Jet connection string, and the Jet SQL of the project that SQLite
' refuses is translated.
Namespace OleDb

    Public Class OleDbConnection
        Friend sqlite As New Mono.Data.Sqlite.SqliteConnection

        Public Property ConnectionString As String

        Public ReadOnly Property State As ConnectionState
            Get
                Return sqlite.State
            End Get
        End Property

        Public Sub Open()
            Dim jet As New Common.DbConnectionStringBuilder
            jet.ConnectionString = ConnectionString
            sqlite.ConnectionString = "Data Source=" & jet("Data Source") & ";Version=3;FailIfMissing=True"
            sqlite.Open()
        End Sub

        Public Sub Close()
            sqlite.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Private sqlite As New Mono.Data.Sqlite.SqliteCommand

        Public Property CommandText As String
        Public Property Connection As OleDbConnection

        Public ReadOnly Property Parameters As Mono.Data.Sqlite.SqliteParameterCollection
            Get
                Return sqlite.Parameters
            End Get
        End Property

        Public Function ExecuteReader() As IDataReader
            Return prepared().ExecuteReader()
        End Function

        Public Function ExecuteScalar() As Object
            Return prepared().ExecuteScalar()
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return prepared().ExecuteNonQuery()
        End Function

        ''' <summary>
        ''' "delete * from" loses its "*", and a table-qualified column after SET its table.
        ''' </summary>
        Private Function prepared() As Mono.Data.Sqlite.SqliteCommand
            Dim xsql As String = System.Text.RegularExpressions.Regex.Replace(CommandText, "^\s*delete\s+\*\s+from\b", "delete from", Text.RegularExpressions.RegexOptions.IgnoreCase)
            xsql = System.Text.RegularExpressions.Regex.Replace(xsql, "\bset\s+\w+\.", "SET ", Text.RegularExpressions.RegexOptions.IgnoreCase)
            sqlite.Connection = Connection.sqlite
            sqlite.CommandText = xsql
            Return sqlite
        End Function
    End Class

End Namespace
