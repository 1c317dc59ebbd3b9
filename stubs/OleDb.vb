' Stand-in for the Microsoft ACE OLE DB provider (the Access engine), which Mono lacks: the
' System.Data.OleDb members that the forms call, handing each statement to SQLite through
' Mono.Data.Sqlite. The Access file named in the connection string is an SQLite database here.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(connectionString As String)
            Dim builder As New Common.DbConnectionStringBuilder With {.ConnectionString = connectionString}
            ' SQLite is native code and sees no MONO_IOMAP, so the path takes forward slashes.
            Sqlite = New SqliteConnection("Data Source=" & CStr(builder("Data Source")).Replace("\", "/"))
        End Sub

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        ReadOnly Connection As OleDbConnection
        Public Property CommandText As String
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(cmdText As String, connection As OleDbConnection)
            CommandText = cmdText
            Me.Connection = connection
        End Sub

        ' Access takes table-qualified names in an UPDATE's SET list (Booths.Desc = ?); SQLite
        ' takes the bare name, bracketed since some are keywords. The ? values bind by position.
        Friend Function ToSqlite() As SqliteCommand
            Dim sql = Regex.Replace(CommandText, "\b\w+\.(\w+)(?=\s*=)", "[$1]")
            Dim command As New SqliteCommand(sql, Connection.Sqlite)
            For Each value In Parameters
                command.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Return command
        End Function

        Public Function ExecuteNonQuery() As Integer
            Return ToSqlite().ExecuteNonQuery()
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(ToSqlite().ExecuteReader())
        End Function
    End Class

    ' OLE DB binds parameters by position; the names that callers give are not used.
    Public Class OleDbParameterCollection
        Inherits List(Of Object)

        Public Sub AddWithValue(parameterName As String, value As Object)
            Add(value)
        End Sub
    End Class

    Public Class OleDbDataReader
        ReadOnly Reader As SqliteDataReader

        Friend Sub New(reader As SqliteDataReader)
            Me.Reader = reader
        End Sub

        Public Function Read() As Boolean
            Return Reader.Read()
        End Function

        Public Function GetValue(ordinal As Integer) As Object
            Return Reader.GetValue(ordinal)
        End Function

        Public Sub Close()
            Reader.Close()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Public Property SelectCommand As OleDbCommand

        ' Like any data adapter, it opens a closed connection for the fill and closes it again.
        Public Function Fill(dataTable As DataTable) As Integer
            Return New SqliteDataAdapter(SelectCommand.ToSqlite()).Fill(dataTable)
        End Function
    End Class
End Namespace
