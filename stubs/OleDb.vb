' Stand-in for the Access database engine (System.Data.OleDb), which Mono does not implement.
' It has only the members that the program calls and hands the work on to SQLite through
' Mono.Data.Sqlite: the connection string's Data Source is opened as a SQLite file, '?' marks are
' bound by position as OleDb binds them, and of Access SQL only what the program uses and SQLite
' lacks is translated ("DELETE * FROM" and the yes/no literals). A reader holds its rows from
' the moment it is executed.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim source As String = Regex.Match(connectionString, "Data Source=([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value
            Sqlite = New SqliteConnection("Data Source=" & source.Replace("\"c, IO.Path.DirectorySeparatorChar) & ";FailIfMissing=True")
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Sqlite.State
            End Get
        End Property

        Public Sub Open()
            Sqlite.Open()
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub
    End Class

    Public Class OleDbParameterCollection
        Inherits Collections.Generic.List(Of Object)

        ' OleDb binds by position, so the name is not kept.
        Public Sub AddWithValue(ByVal parameterName As String, ByVal value As Object)
            Add(value)
        End Sub
    End Class

    Public Class OleDbCommand
        Private ReadOnly commandText As String
        Private ReadOnly connection As OleDbConnection
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            commandText = cmdText
            Me.connection = connection
        End Sub

        Friend Function ToSqlite() As SqliteCommand
            Dim text As String = Regex.Replace(commandText, "^\s*delete\s+\*\s+from\b", "DELETE FROM", RegexOptions.IgnoreCase)
            text = Regex.Replace(text, "(?<==\s*)\b(yes|no)\b", Function(m) If(m.Value.ToLower() = "yes", "1", "0"), RegexOptions.IgnoreCase)
            Dim cmd As New SqliteCommand(text, connection.Sqlite)
            For Each value As Object In Parameters
                cmd.Parameters.Add(New SqliteParameter With {.Value = value})
            Next
            Return cmd
        End Function

        Public Function ExecuteNonQuery() As Integer
            Using cmd As SqliteCommand = ToSqlite()
                Return cmd.ExecuteNonQuery()
            End Using
        End Function

        Public Function ExecuteReader() As OleDbDataReader
            Dim table As New DataTable
            Using adapter As New SqliteDataAdapter(ToSqlite())
                adapter.Fill(table)
            End Using
            Return New OleDbDataReader(table.Rows)
        End Function
    End Class

    Public Class OleDbDataReader
        Private ReadOnly rows As DataRowCollection
        Private position As Integer = -1

        Friend Sub New(ByVal rows As DataRowCollection)
            Me.rows = rows
        End Sub

        Public Function Read() As Boolean
            position += 1
            Return position < rows.Count
        End Function

        ' The rows are held in memory, so closing releases nothing.
        Public Sub Close()
        End Sub

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return rows(position)(name)
            End Get
        End Property
    End Class

    Public Class OleDbDataAdapter
        Public ReadOnly Property SelectCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Using adapter As New SqliteDataAdapter(SelectCommand.ToSqlite())
                Return adapter.Fill(dataSet, srcTable)
            End Using
        End Function

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Using adapter As New SqliteDataAdapter(SelectCommand.ToSqlite())
                Return adapter.Fill(dataTable)
            End Using
        End Function
    End Class

End Namespace
