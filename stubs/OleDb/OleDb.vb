' STAND-IN: the Jet/ACE engine behind System.Data.OleDb, which Mono does not implement (its OleDb
' constructors and finalizers throw). These classes carry the names of System.Data.OleDb and only
' the members DBUtil (006) calls; compiled as source into DbXmlUtilities, they shadow the
' framework's types. The work is handed on to SQLite through Mono.Data.Sqlite: an ".mdb" file
' here is a SQLite database. The connection string is "Provider=...; Data Source=path".
Imports System.Data
Imports System.IO
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public NotInheritable Class OleDbSchemaGuid
        ' Only the list of tables is asked for.
        Public Shared ReadOnly Tables As Guid = Guid.NewGuid()
    End Class

    Public Class OleDbConnection
        Friend ReadOnly Sqlite As SqliteConnection

        Public Sub New(ByVal connectionString As String)
            Dim dataSource As String = ""
            For Each part As String In connectionString.Split(";"c)
                Dim pair() As String = part.Split(New Char() {"="c}, 2)
                If pair.Length = 2 AndAlso pair(0).Trim().Equals("Data Source", StringComparison.OrdinalIgnoreCase) Then
                    dataSource = pair(1).Trim()
                End If
            Next
            ' Jet takes Windows paths; SQLite opens the file natively, where MONO_IOMAP does not reach.
            If Path.DirectorySeparatorChar <> "\"c Then dataSource = dataSource.Replace("\"c, Path.DirectorySeparatorChar)
            Dim builder As New SqliteConnectionStringBuilder()
            builder.DataSource = dataSource
            builder.FailIfMissing = True
            Sqlite = New SqliteConnection(builder.ConnectionString)
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Sqlite.State
            End Get
        End Property

        ''' <summary>Opens the file and, as Jet does, fails when it is not a database.</summary>
        Public Sub Open()
            Sqlite.Open()
            Try
                Using check As New SqliteCommand("SELECT count(*) FROM sqlite_master", Sqlite)
                    check.ExecuteScalar()
                End Using
            Catch
                Sqlite.Close()
                Throw
            End Try
        End Sub

        Public Sub Close()
            Sqlite.Close()
        End Sub

        ''' <summary>
        ''' Rows of TABLE_CATALOG, TABLE_SCHEMA, TABLE_NAME and TABLE_TYPE ("TABLE" or "VIEW"; SQLite's
        ''' own tables are left out). A restriction that is not Nothing filters TABLE_NAME (index 2)
        ''' or TABLE_TYPE (index 3).
        ''' </summary>
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            If schema <> OleDbSchemaGuid.Tables Then Throw New NotSupportedException("Only OleDbSchemaGuid.Tables is provided.")
            Dim sql As String = "SELECT NULL AS TABLE_CATALOG, NULL AS TABLE_SCHEMA, name AS TABLE_NAME, " & _
                "CASE type WHEN 'view' THEN 'VIEW' ELSE 'TABLE' END AS TABLE_TYPE FROM sqlite_master " & _
                "WHERE type IN ('table', 'view') AND name NOT LIKE 'sqlite!_%' ESCAPE '!'"
            Using cmd As New SqliteCommand(sql, Sqlite)
                Dim columns() As String = {Nothing, Nothing, "TABLE_NAME", "TABLE_TYPE"}
                For i As Integer = 2 To 3
                    If restrictions IsNot Nothing AndAlso restrictions.Length > i AndAlso restrictions(i) IsNot Nothing Then
                        cmd.CommandText = "SELECT * FROM (" & cmd.CommandText & ") WHERE " & columns(i) & " = @r" & i
                        cmd.Parameters.AddWithValue("@r" & i, restrictions(i))
                    End If
                Next
                cmd.CommandText &= " ORDER BY TABLE_NAME"
                Dim table As New DataTable("Tables")
                Using reader As SqliteDataReader = cmd.ExecuteReader()
                    table.Load(reader)
                End Using
                Return table
            End Using
        End Function
    End Class

    Public Class OleDbCommand
        Friend ReadOnly Sqlite As SqliteCommand

        Public Sub New(ByVal cmdText As String, ByVal connection As OleDbConnection)
            Sqlite = New SqliteCommand(cmdText, connection.Sqlite)
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Friend ReadOnly Sqlite As SqliteDataAdapter

        Public Sub New(ByVal selectCommand As OleDbCommand)
            Sqlite = New SqliteDataAdapter(selectCommand.Sqlite)
        End Sub

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return Sqlite.Fill(dataSet, srcTable)
        End Function

        ''' <summary>Writes the table's inserted, changed and deleted rows with the commands of an OleDbCommandBuilder.</summary>
        Public Function Update(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Return Sqlite.Update(dataSet, srcTable)
        End Function
    End Class

    Public Class OleDbCommandBuilder
        Private ReadOnly builder As SqliteCommandBuilder

        ''' <summary>Builds INSERT, UPDATE and DELETE for the adapter from its SELECT and the table's key.</summary>
        Public Sub New(ByVal adapter As OleDbDataAdapter)
            builder = New SqliteCommandBuilder(adapter.Sqlite)
        End Sub
    End Class

End Namespace
