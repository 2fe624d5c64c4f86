Imports System.IO
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' Runs DBUtil against real SQLite files. Each test that needs a database builds its own file
''' through MakeDb, so no test sees another's changes.
''' </summary>
Public Class DBUtilTests

    ' A SQLite ".mdb", as the Jet stand-in opens it: a keyed table and a view.
    Private Shared Function MakeDb() As String
        ' A new GUID in the name gives each call its own file in the temp folder.
        Dim dbPath As String = Path.Combine(Path.GetTempPath(), "dbutil_" & Guid.NewGuid().ToString("N") & ".mdb")
        Using cnn As New SqliteConnection("Data Source=" & dbPath)
            cnn.Open()
            ' The keys 1, 2 and 5 leave a gap, so the largest key (5) differs from the row count
            ' (3). The view is there to show that GetTables leaves views out.
            Using cmd As New SqliteCommand("CREATE TABLE tblSpecies (SpeciesID INTEGER PRIMARY KEY, Name TEXT);" & _
                "INSERT INTO tblSpecies VALUES (1, 'Fir'), (2, 'Spruce'), (5, 'Pine');" & _
                "CREATE VIEW qrySpecies AS SELECT Name FROM tblSpecies;", cnn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        Return dbPath
    End Function

    <Fact>
    Public Sub ConnectFillAndListTables()
        Dim dbPath As String = MakeDb()
        ' connectDb hands back a connection that is already open.
        Dim cnn = DBUtil.connectDb(dbPath)
        Assert.Equal(ConnectionState.Open, cnn.State)

        Dim ds As New DataSet
        DBUtil.qryToFillDs(ds, cnn, "tblSpecies", "SELECT * FROM tblSpecies")
        ' A reload replaces the rows instead of appending to them.
        DBUtil.qryToFillDs(ds, cnn, "tblSpecies", "SELECT * FROM tblSpecies")
        ' Three rows after two loads shows that the second fill did not add the rows again.
        Assert.Equal(3, DBUtil.getRecordRows(ds, "tblSpecies").Count)
        Assert.Equal("Spruce", DBUtil.getRecordFieldByKeyId(ds, "tblSpecies", 2, "Name"))

        ' Views are left out of the table list.
        Assert.Equal(New Object() {"tblSpecies"}, DBUtil.GetTables(cnn).ToArray())
        cnn.Close()
    End Sub

    <Fact>
    Public Sub CommitInsertUpdateAndDelete()
        Dim dbPath As String = MakeDb()
        Dim cnn = DBUtil.connectDb(dbPath)
        Dim ds As New DataSet
        DBUtil.qryToFillDs(ds, cnn, "tblSpecies", "SELECT * FROM tblSpecies")
        Dim table As DataTable = ds.Tables("tblSpecies")
        ' The largest key is 5, so Cedar gets key 6.
        table.Rows.Add(DBUtil.getCurrentMaxKeyIdValue(ds, "tblSpecies") + 1, "Cedar")
        DBUtil.getOneRecordRowByKeyId(ds, "tblSpecies", 1)("Name") = "Douglas-fir"
        Assert.True(DBUtil.commitTable(ds, cnn, "tblSpecies"))
        ' commitTable closes the connection; delRecord's commit reopens it.
        Assert.Equal(ConnectionState.Closed, cnn.State)
        ' delRecord returns True for the existing key 2 and False for key 99, which no row has.
        Assert.True(DBUtil.delRecord(ds, cnn, "tblSpecies", 2))
        Assert.False(DBUtil.delRecord(ds, cnn, "tblSpecies", 99))

        Dim check As New DataSet
        Dim cnn2 = DBUtil.connectDb(dbPath)
        ' A second DataSet and connection read back what was written. Ordering by key gives 1, 5,
        ' 6, with Spruce (2) deleted.
        DBUtil.qryToFillDs(check, cnn2, "tblSpecies", "SELECT * FROM tblSpecies ORDER BY SpeciesID")
        cnn2.Close()
        Dim names As New ArrayList
        DBUtil.getValuesOfOneColumn(check, "tblSpecies", "Name", names)
        Assert.Equal(New Object() {"Douglas-fir", "Pine", "Cedar"}, names.ToArray())
    End Sub

    <Fact>
    Public Sub CommitOfAMissingTableFails()
        Dim dbPath As String = MakeDb()
        Dim cnn = DBUtil.connectDb(dbPath)
        Dim ds As New DataSet
        Dim table As DataTable = ds.Tables.Add("tblNone")
        table.Columns.Add("ID", GetType(Integer))
        table.Rows.Add(1)
        ' A table the database lacks makes commitTable return False rather than throw, and the
        ' connection is still left closed.
        Assert.False(DBUtil.commitTable(ds, cnn, "tblNone"))
        Assert.Equal(ConnectionState.Closed, cnn.State)
    End Sub

    <Fact>
    Public Sub RecordLookUps()
        ' The lookups need no database, only a DataSet built in memory. That DataSet sets no
        ' primary key, yet SpeciesID is expected as the key name.
        Dim ds As New DataSet
        Dim table As DataTable = ds.Tables.Add("tblSpecies")
        table.Columns.Add("SpeciesID", GetType(Integer))
        table.Columns.Add("Name", GetType(String))
        table.Rows.Add(5, "Fir")
        table.Rows.Add(2, "it's")
        table.Rows.Add(9, "Pine")
        Assert.Equal("SpeciesID", DBUtil.getTblKeyName(ds, "tblSpecies"))
        ' The largest key is 9, although the row keys are not in order (5, 2, 9).
        Assert.Equal(9, DBUtil.getCurrentMaxKeyIdValue(ds, "tblSpecies"))
        ' The apostrophe in "it's" tests the quoting of the searched value. The key comes back as
        ' the string "2".
        Assert.Equal("2", DBUtil.getRecordIDByFieldVal(ds, "tblSpecies", "Name", "it's"))
        ' Key 2 is at row position 1. The missing key 42 gives 3, the row count.
        Assert.Equal(1, DBUtil.getRecordIndex(ds, "tblSpecies", 2))
        Assert.Equal(3, DBUtil.getRecordIndex(ds, "tblSpecies", 42))
        ' Index -1 is expected to give the first row's key (5), and index 7, past the end, gives
        ' 0.
        Assert.Equal(5, DBUtil.getRecordKeyIdByIndex(ds, "tblSpecies", -1))
        Assert.Equal(0, DBUtil.getRecordKeyIdByIndex(ds, "tblSpecies", 7))
        Assert.Null(DBUtil.getOneRecordRowByKeyId(ds, "tblSpecies", 42))
    End Sub

End Class
