' Shared helpers that read and edit a Jet database through OLE DB, using a DataSet as the
' in-memory copy of each table. connectDb opens the connection and qryToFillDs loads a query into
' a named DataTable. The lookups then work on those cached rows, taking column 0 as the integer
' key. Edits are written back by commitTable, which closes the connection when it finishes. Most
' failures show a message box or are swallowed, and the caller gets Nothing, 0 or False instead of
' an exception.
Imports System.Data.OleDb
Imports System.Windows.Forms

Public Class DBUtil
    ''' <summary>
    ''' connectDb appends the file path straight after "Data Source=", so the path is used exactly
    ''' as given.
    ''' </summary>
    Private Shared cnnStr As String = "Provider=Microsoft.Jet.OLEDB.4.0; Data Source="

#Region "Smart Mapping database to C# objects"
    ''' <summary>
    ''' Returns an open connection, or Nothing when the file is missing or Open fails; a message box
    ''' is shown first in both cases, so callers need only the Nothing check, as Main does.
    ''' </summary>
    Public Shared Function connectDb(ByVal dbPath As String) As OleDbConnection
        Dim dbCnn As OleDbConnection = Nothing

        If IO.File.Exists(dbPath) Then
            Try
                dbCnn = New OleDbConnection(cnnStr & dbPath)
                dbCnn.Open()
            Catch ex As Exception
                ' If Open threw after construction, the unusable connection is dropped so that
                ' Nothing is returned.
                If Not dbCnn Is Nothing Then
                    If dbCnn.State = ConnectionState.Open Then
                        dbCnn.Close()
                    End If
                    dbCnn = Nothing
                End If
                StringUtilities.getInstance.showMessage("Database connection error", "Database Connection Error", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        Else
            StringUtilities.getInstance.showMessage(dbPath & " is unavailable to be connected", "Database Connection Error", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        Return dbCnn
    End Function

    ''' <summary>
    ''' Does nothing when dbCnn is Nothing. The named table is created on first use and emptied on
    ''' later calls, so after Fill it holds only this query's rows, not old rows plus new ones.
    ''' </summary>
    Public Shared Sub qryToFillDs(ByRef ds As DataSet, ByVal dbCnn As OleDbConnection, ByVal tblName As String, ByVal qryStr As String)
        If Not dbCnn Is Nothing Then
            Try
                Dim cmd As New OleDbCommand(qryStr, dbCnn)
                Dim da As New OleDbDataAdapter(cmd)

                If ds.Tables(tblName) Is Nothing Then
                    ds.Tables.Add(New DataTable(tblName))
                Else
                    ds.Tables(tblName).Clear()
                End If
                da.Fill(ds, tblName)
            Catch ex As Exception
                StringUtilities.getInstance.showMessage(ex.Message, "Database Query Error", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Every key-based lookup relies on column 0 as the key; gives Nothing when the table is
    ''' missing or has no columns.
    ''' </summary>
    Public Shared Function getTblKeyName(ByRef ds As DataSet, ByVal tblName As String) As String 'as our convention, the first field is the key
        Dim keyName As String = Nothing
        Try
            keyName = ds.Tables(tblName).Columns(0).ColumnName
        Catch ex As Exception

        End Try

        Return keyName
    End Function

    ''' <summary>
    ''' Deletes only the first row whose key equals Id, then writes the change through commitTable;
    ''' True only if that commit succeeds.
    ''' </summary>
    Public Shared Function delRecord(ByRef ds As DataSet, ByVal dbcnn As OleDbConnection _
    , ByVal tblName As String, ByVal Id As Integer) As Boolean
        Dim deletedOK As Boolean = False
        Try
            Dim key As String = getTblKeyName(ds, tblName)
            Dim selStr As String = key & "= " & Id
            Dim rows As DataRow() = ds.Tables(tblName).Select(selStr)

            If (rows.Length > 0) Then
                Dim row As DataRow = rows(0)
                row.Delete()
                If commitTable(ds, dbcnn, tblName) Then
                    deletedOK = True
                Else
                    ' A failed commit undoes the deletion in the DataSet, keeping the cached row
                    ' in step with the database.
                    row.RejectChanges()
                End If
            End If
        Catch ex As Exception
            StringUtilities.getInstance.showMessage(ex.Message, "Database Query Error", Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        Return deletedOK
    End Function

    '------------------ record look ups---------------------
    Public Shared Function getRecordRows(ByRef ds As DataSet, ByVal tblName As String) As DataRowCollection
        Return ds.Tables(tblName).Rows
    End Function

    ''' <summary>
    ''' Replaces the caller's list with the column's values in row order; an unknown column stops
    ''' the loop silently, leaving only the values read so far.
    ''' </summary>
    Public Shared Sub getValuesOfOneColumn(ByRef ds As DataSet, ByVal tblName As String _
        , ByVal columnName As String, ByRef aryList As ArrayList)
        Dim dtable As DataTable = ds.Tables(tblName)
        Dim row As DataRow = Nothing
        Try
            aryList.Clear()
            For Each row In dtable.Rows
                aryList.Add(row(columnName))
            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' No Try here, so a missing table raises an exception to the caller; no matching row returns
    ''' Nothing.
    ''' </summary>
    Public Shared Function getOneRecordRowByKeyId(ByRef ds As DataSet, ByVal tblName As String _
    , ByVal keyId As Integer) As DataRow
        Dim record As DataRow = Nothing
        Dim key As String = ds.Tables(tblName).Columns(0).ColumnName.Trim()
        Dim qryStr As String = key & " = " & keyId
        Dim rows As DataRow() = ds.Tables(tblName).Select(qryStr)

        If rows.Length > 0 Then
            record = rows(0)
        End If
        Return record
    End Function

    Public Shared Function getRecordKeyIdByIndex(ByRef ds As DataSet, ByVal tblName As String _
    , ByVal index As Integer) As Integer
        Dim keyId As Integer = 0
        ' -1 is read as the first row; any other bad index, or a key that is not an integer,
        ' yields 0.
        If index = -1 Then
            index = 0
        End If
        Try
            keyId = CType(ds.Tables(tblName).Rows(index)(0), Integer)
        Catch ex As Exception

        End Try
        Return keyId
    End Function

    Public Shared Function getRecordFieldByKeyId(ByRef ds As DataSet, ByVal tblName As String _
    , ByVal keyId As Integer, ByVal column As String) As String
        Dim colVal As String = Nothing
        Try
            Dim key As String = getTblKeyName(ds, tblName)
            Dim qryStr As String = key & " = " & keyId
            Dim records As DataRow() = ds.Tables(tblName).Select(qryStr)
            ' With no match this indexing throws, and a DBNull field fails the String conversion;
            ' both are caught and give Nothing.
            Dim row As DataRow = records(0)
            colVal = CType(row(column), String)
        Catch ex As Exception
        End Try
        Return colVal
    End Function

    Public Shared Function getRecordIDByFieldVal(ByRef ds As DataSet, ByVal tblName As String _
    , ByVal column As String, ByVal colVal As String) As String

        Dim rowId As String = Nothing
        Try
            ' Doubling single quotes keeps the value one literal in the filter, e.g. it's becomes
            ' 'it''s'. The result is column 0, the key, as a String.
            Dim qryStr As String = column + " = '" + Replace(colVal, "'", "''") + "'"
            Dim records As DataRow() = ds.Tables(tblName).Select(qryStr)
            Dim row As DataRow = records(0)
            rowId = CType(row(0), String)
        Catch ex As Exception
        End Try
        Return rowId
    End Function

    ''' <summary>
    ''' Counts the rows before the first whose column 0 equals keyId; e.g. keys 4, 9, 2 with keyId 2
    ''' give 2. With no match the loop ends at the row count.
    ''' </summary>
    Public Shared Function getRecordIndex(ByRef ds As DataSet, ByVal tblName As String _
    , ByVal keyId As Integer) As Integer
        Dim index As Integer = 0
        Try
            Dim recordCollection As DataRowCollection = ds.Tables(tblName).Rows
            Dim theEnum As IEnumerator = recordCollection.GetEnumerator
            Dim row As DataRow = Nothing
            While theEnum.MoveNext
                row = theEnum.Current
                If CType(row(0), Integer) = keyId Then
                    Exit While
                End If
                index += 1
            End While
        Catch ex As Exception
        End Try
        Return index
    End Function

    ''' <summary>
    ''' Sorts a copy of the column 0 values and takes the last; e.g. keys 3, 7, 5 give 7. An empty
    ''' table gives last index -1, which throws and leaves 0.
    ''' </summary>
    Public Shared Function getCurrentMaxKeyIdValue(ByVal ds As DataSet, ByVal tblname As String) As Integer
        Dim keyIdVal As Integer = 0
        Dim i As Integer = 0
        Try
            Dim recordCollection As DataRowCollection = ds.Tables(tblname).Rows
            Dim rowCount As Integer = recordCollection.Count
            Dim recordIds(rowCount - 1) As Integer
            For i = 0 To rowCount - 1
                recordIds(i) = recordCollection(i)(0)
            Next
            Array.Sort(recordIds)
            keyIdVal = recordIds(rowCount - 1)
        Catch ex As Exception

        End Try
        Return keyIdVal
    End Function

    ''' <summary>
    ''' OleDbCommandBuilder derives insert, update and delete commands from SELECT *, and it needs a
    ''' primary key for update and delete. AcceptChanges then marks the written rows as saved.
    ''' </summary>
    Public Shared Function commitTable(ByRef ds As DataSet, ByVal dbCnn As OleDbConnection, ByVal tblName As String) As Boolean
        Dim cmdStr As String = "SELECT * FROM " + tblName
        Dim cmd As OleDbCommand = Nothing
        Dim da As OleDbDataAdapter = Nothing
        Dim cb As OleDbCommandBuilder = Nothing
        Dim commitOK As Boolean = True
        Try

            cmd = New OleDbCommand(cmdStr, dbCnn)
            da = New OleDbDataAdapter(cmd)
            cb = New OleDbCommandBuilder(da)
            da.Update(ds, tblName)
            ds.Tables(tblName).AcceptChanges()

        Catch ex As Exception
            commitOK = False
        Finally
            ' Closed on success and failure alike, so the caller must reopen the connection before
            ' using it again.
            dbCnn.Close()
        End Try
        Return commitOK
    End Function



#End Region

    ''' <summary>
    ''' The restrictions are catalog, schema, table name and type; only the type "TABLE" is set,
    ''' which leaves out views and system tables.
    ''' </summary>
    Public Shared Function GetTables(ByVal conn As OleDbConnection) As ArrayList
        Dim row As DataRow

        Dim tableSchema As DataTable = conn.GetOleDbSchemaTable( _
              OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

        Dim tableNames As New ArrayList()

        For Each row In tableSchema.Rows

            tableNames.Add(row.Item(Numeric.SchemaTableNameIndex))

        Next

        Return tableNames

    End Function 'GetTables

    Public Shared Sub Main()
        Dim conn As OleDbConnection = connectDb("C:\CVS_TORLERO\dev\Unified\DB\ArchiveIndex_Beta_Install.mdb")
        If conn Is Nothing Then
            Return
        End If
        Try
            Dim tbls As ArrayList = GetTables(conn)
            Dim strTbl As String
            For Each strTbl In tbls

            Next
        Finally
            conn.Close()
        End Try
    End Sub

    Enum Numeric
        SchemaTableNameIndex = 2 'Indicate the schema table name in column 2
    End Enum
End Class
