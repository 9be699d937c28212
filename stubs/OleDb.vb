' Stand-in for the Jet OLE DB provider (System.Data.OleDb with Microsoft.Jet.OLEDB.4.0), which
' Mono does not implement and which has no engine here. It holds only the members that modDB
' calls and hands every statement on to SQLite through Mono.Data.Sqlite; the database file is the
' connection string's Data Source. The SQL is sent as it is: only the Access date literals
' (#MM/dd/yyyy HH:mm:ss#) are written the way SQLite reads them. A file that does not exist yet
' is created from the schema WinHelpDesk.sql beside the program, as the shipped empty database
' was. Compiled into selviLin, these classes take the place of System.Data's own.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Friend db As SqliteConnection
        Private dataSource As String

        Public Sub New(ByVal connectionString As String)
            Dim m As Match = Regex.Match(connectionString, "(?i)Data Source=([^;]*)")
            dataSource = m.Groups(1).Value.Replace("\"c, Path.DirectorySeparatorChar)
        End Sub

        Public Sub Open()
            Dim isNew As Boolean = Not File.Exists(dataSource)
            db = New SqliteConnection("Data Source=" & dataSource)
            db.Open()
            If isNew Then
                Dim schema As String = File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "WinHelpDesk.sql"))
                Call New OleDbCommand(schema, Me).ExecuteNonQuery()
            End If
        End Sub

        Public Sub Close()
            db.Close()
        End Sub
    End Class

    Public Class OleDbCommand
        Public CommandText As String
        Private conn As OleDbConnection

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            CommandText = sql
            conn = connection
        End Sub

        Friend Function toSqlite() As SqliteCommand
            Dim sql As String = Regex.Replace(CommandText, "#(\d\d)/(\d\d)/(\d{4}) (\d\d:\d\d:\d\d)#", "'$3-$1-$2 $4'")
            Return New SqliteCommand(sql, conn.db)
        End Function

        Public Function ExecuteNonQuery() As Integer
            Try
                Return toSqlite().ExecuteNonQuery()
            Catch ex As SqliteException
                Throw newOleDbException(ex)
            End Try
        End Function

        Public Function ExecuteScalar() As Object
            Try
                Return toSqlite().ExecuteScalar()
            Catch ex As SqliteException
                Throw newOleDbException(ex)
            End Try
        End Function

        ' OleDbException has no public constructor: it is made as the provider makes it.
        Friend Shared Function newOleDbException(ByVal ex As Exception) As OleDbException
            Dim oleEx As OleDbException = CType(Activator.CreateInstance(GetType(OleDbException), True), OleDbException)
            GetType(Exception).GetField("_message", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(oleEx, ex.Message)
            Return oleEx
        End Function
    End Class

    Public Class OleDbDataAdapter
        Public SelectCommand As OleDbCommand

        Public Sub New(ByVal sql As String, ByVal connection As OleDbConnection)
            SelectCommand = New OleDbCommand(sql, connection)
        End Sub

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Try
                Return New SqliteDataAdapter(SelectCommand.toSqlite()).Fill(dataTable)
            Catch ex As SqliteException
                Throw OleDbCommand.newOleDbException(ex)
            End Try
        End Function
    End Class

End Namespace
