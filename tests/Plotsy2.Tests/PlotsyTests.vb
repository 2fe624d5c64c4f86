Imports System.Text
Imports System.Threading.Tasks
Imports Plotsy2
Imports Plotsy2.modData
Imports Plotsy2.modFilter
Imports System.Windows.Forms
Imports Plotsy2.modStandard

' Tests of Plotsy's readers and writers, through the program's own modules and its main form.
' Start-up runs the steps of frmPlotsy2_Load that these need, with the program folder set to the
' test folder (Application.StartupPath is the test host's folder here).
<Collection("Plotsy")>
Public Class PlotsyTests

    ''' <summary>
    ''' The test host's own folder, which MainForm makes the program folder, so Standard.txt and the
    ''' other files the program reads from beside its exe are taken from here.
    ''' </summary>
    Private Shared ReadOnly ExeDir As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' Kept with a trailing separator, the form of every folder these tests pass to LoadDataSource
    ''' and LoadGraphTemplate.
    ''' </summary>
    Private Shared ReadOnly SampleDir As String = Path.Combine(ExeDir, "samples") & Path.DirectorySeparatorChar

    ''' <summary>
    ''' Shared by every test in the class, so the start-up in MainForm runs once per test process;
    ''' the Collection attribute keeps these tests from running in parallel with each other.
    ''' </summary>
    Private Shared bStarted As Boolean = False

    ''' <summary>
    ''' Runs the one-time start-up, then returns the form's default instance from My.Forms, which is
    ''' created on first use and reused, so all tests share one form and whatever state earlier
    ''' tests left on it.
    ''' </summary>
    Private Shared Function MainForm() As frmPlotsy2
        If Not bStarted Then
            bStarted = True
            ' The registry key is opened, or created if absent, under the current user before
            ' SetupPaths and SetupDefaults run.
            modPlotsy2.rgkPlotsy = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(modPlotsy2.PlotsyCurUserKey)
            modPlotsy2.SetupPaths()
            ' Set after SetupPaths so it replaces the folder SetupPaths chose; trimming and then
            ' adding one separator leaves exactly one at the end whether BaseDirectory had one or
            ' not.
            modPlotsy2.pathProg = ExeDir.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
            modPlotsy2.SetupDefaults()
            ' Loaded last, after pathProg points at the test folder, so the STANDARD column list
            ' comes from the file copied beside the tests.
            LoadStandard(modPlotsy2.pathProg & "Standard.txt")
        End If
        Return Plotsy2.My.MyProject.Forms.frmPlotsy2
    End Function

    ''' <summary>
    ''' Linear search of the app info's columns by exact name, returning the first match's index or
    ''' -1; an empty column array has upper bound -1, so the loop is skipped and -1 comes back.
    ''' </summary>
    Private Shared Function ColumnOf(cDS As clsDataSource, name As String) As Integer
        For i As Integer = 0 To cDS.cAppInfo.cCol.GetUpperBound(0)
            If cDS.cAppInfo.cCol(i).name = name Then Return i
        Next
        Return -1
    End Function

    ''' <summary>A delimited file imported as the wizard does it: "Find Columns" on the header row, every column taken.</summary>
    Private Shared Function WizardImport(name As String, text As String, template As modImport.clsTextTemplate, delim As Char) As clsDataSource
        ' Written to the temp folder under a fixed name, so each run overwrites the file of the
        ' run before.
        Dim f As String = Path.Combine(Path.GetTempPath(), name)
        File.WriteAllText(f, text)
        ' A new text file object each time, so nothing from an earlier import carries over; the
        ' template is attached before LoadTxtFile is called.
        modImport.cTextFile = New modImport.clsTextFile
        modImport.cTextFile.cTemplate = template
        Assert.True(modImport.LoadTxtFile(f, False))
        Using frm As New frmImport
            ' Row 0 is passed because every caller sets RowHeader to 0; ProcessColumns splits it
            ' on the delimiter and fills cTemplate.cColumns, which the loop below walks.
            frm.ProcessColumns(modImport.cTextFile.DataRows(0), delim)
        End Using
        ' Marking every column to be processed imports all of them, not only the ones the wizard
        ' would have ticked.
        For Each c As modImport.clsImportColumn In modImport.cTextFile.cTemplate.cColumns
            c.Process = True
        Next
        ' The template takes the file name without extension, so plotsy_import_test.csv gives
        ' plotsy_import_test.
        modImport.cTextFile.cTemplate.TemplateName = Path.GetFileNameWithoutExtension(name)
        Return modImport.ImportFile(Nothing, New ListBox)
    End Function

    <Fact>
    Public Sub TdtReader_LoadsStandardColumnsRowsAndXAxis()
        MainForm()
        Dim cDS As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        Assert.Equal("Sample stand Fd 30", cDS.ViewTitle)
        ' RowAmt is the index of the last row, not a count: 11 rows are numbered 0 to 10, and row
        ' 10 is the one read below.
        Assert.Equal(10, cDS.RowAmt)                     ' 11 data rows
        Assert.Equal("STANDARD", cDS.cAppInfo.AppType)
        Dim iYear As Integer = ColumnOf(cDS, "Year")
        Assert.Equal(iYear, cDS.GraphXAxisColID)        ' XAxisColID Year, by standard code
        Dim iVolCon As Integer = ColumnOf(cDS, "Volume - Conifer")
        Assert.NotEqual(-1, iVolCon)                     ' VolumeCON resolved through the {vol} option
        ' The third argument is the row index, so this reads Year in the last row.
        Assert.Equal(100.0, cDS.GetValueDbl(iYear, False, 10))
    End Sub

    <Fact>
    Public Sub RowFilter_LoadedFromLine_AppliesItsOperator()
        MainForm()
        Dim cDS As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        ' The array holds a filter line as split on tabs: a leading tag, the in-use flag, the
        ' column name, the operator and its operands.
        Dim between As New clsFilter(cDS.cAppInfo, {"RowFilter", "True", "Age", "Between", "20", "40"})
        Assert.Equal("Age", between.cCol.name)
        ' Between keeps the lower bound and drops the upper one: 20 passes, 40 fails.
        Assert.True(between.bFilter("20"))
        Assert.False(between.bFilter("40"))             ' upper bound excluded
        ' Text that is not a number fails a numeric operator instead of raising an error.
        Assert.False(between.bFilter("n/a"))
        Dim lst As New clsFilter(cDS.cAppInfo, {"RowFilter", "True", "Age", "Not List", "10", "30"})
        ' The spaces around 30 do not stop it matching the list entry 30, so Not List rejects it,
        ' while 20, not in the list, passes.
        Assert.False(lst.bFilter(" 30 "))
        Assert.True(lst.bFilter("20"))
        Dim off As New clsFilter(cDS.cAppInfo, {"RowFilter", "False", "Age", ">", "1000"})
        Assert.True(off.bFilter("5"))                    ' a filter not in use shows everything
        Dim sb As New StringBuilder
        ' Save writes the fields from the in-use flag on, without the leading tag the constructor
        ' was given.
        between.Save(sb)
        Assert.Equal("True" & vbTab & "Age" & vbTab & "Between" & vbTab & "20" & vbTab & "40", sb.ToString)
    End Sub

    <Fact>
    Public Sub DelimitedImport_WizardColumns_ReadEveryFieldOfEachRow()
        MainForm()
        ' The header Volume (m3/ha) is expected to give a column named Volume with units m3/ha,
        ' the part in parentheses going to units.
        Dim cDS As clsDataSource = WizardImport("plotsy_import_test.csv", "Plot,Age,Volume (m3/ha)" & vbLf & "P1,10,6.5" & vbLf & "P2,20,36.5" & vbLf,
                                                New modImport.clsTextTemplate With {.eDel = modImport.eDelim.Comma, .RowHeader = 0, .RowFirst = 1}, ","c)
        Dim iVol As Integer = ColumnOf(cDS, "Volume")
        Assert.Equal("m3/ha", cDS.cAppInfo.cCol(iVol).units)
        ' Two data rows, so the last row index is 1.
        Assert.Equal(1, cDS.RowAmt)
        Assert.Equal("P2", cDS.GetValueStr(ColumnOf(cDS, "Plot"), 1))
        Assert.Equal(36.5, cDS.GetValueDbl(iVol, False, 1))   ' the last field of a row is read too
    End Sub

    <Fact>
    Public Sub GraphFile_SavedWithTemplateAndData_OpensAgain()
        Dim frm As frmPlotsy2 = MainForm()
        ' Each test that writes files uses its own folder under temp; CreateDirectory does nothing
        ' if the folder is already there.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_gph_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Dim cDS As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        ' A minimal graph template: a *Graph section of key and value pairs split by tabs, then a
        ' *Series2 section with one series row naming Volume - Conifer.
        File.WriteAllText(dir & "vol.grt", "*Graph" & vbLf & "AppType" & vbTab & "STANDARD" & vbLf & "SeriesType" & vbTab & "Line" & vbLf &
                          "ShareXaxisColumn" & vbTab & "Year" & vbLf & "*Series2" & vbLf &
                          "[ColName]" & vbTab & vbTab & "[ColUnit]" & vbTab & "Volume - Conifer" & vbTab & "-1" & vbTab & "Default:1" & vbTab & "0" & vbTab & "30" & vbTab & "Line1" & vbTab & "False" & vbTab & "False" & vbLf)
        ' The template is bound to the loaded source's app info, so its column names resolve to
        ' that source's columns.
        Dim cGT As modGraph.clsGraphTemplate = LoadGraphTemplate(dir, "vol.grt", cDS.cAppInfo)
        Dim sb As New StringBuilder                       ' what Save Graph writes
        ' The template text and the data go into one builder, template first, so the saved .gph
        ' file carries both.
        frm.makeGraphTemplateText(cGT, sb)
        frm.SaveData(cDS, sb, cGT)
        File.WriteAllText(dir & "vol.gph", sb.ToString)

        ' The same .gph is read twice, once as data and once as a template, and the template is
        ' bound to the app info of the data just read.
        Dim cDS2 As clsDataSource = LoadDataSource(dir, "vol.gph", Nothing, Nothing)   ' what Open Graph reads
        Dim cGT2 As modGraph.clsGraphTemplate = LoadGraphTemplate(dir, "vol.gph", cDS2.cAppInfo)
        Assert.Equal(cGT.eSeriesType, cGT2.eSeriesType)
        Assert.Equal("Volume - Conifer", cGT2.cColumns(0).cAppInfoCol.name)
        Assert.Equal(10, cDS2.RowAmt)
        ' Found by reference, because the template's columns are the app info's own column
        ' objects.
        Dim iCol As Integer = Array.IndexOf(cDS2.cAppInfo.cCol, cGT2.cColumns(0).cAppInfoCol)
        ' The conifer volume in the last row, year 100, as the data part of the file brought it
        ' back.
        Assert.Equal(452.4, cDS2.GetValueDbl(iCol, False, 10))
        Assert.Equal(100.0, cDS2.GetValueDbl(Array.IndexOf(cDS2.cAppInfo.cCol, cGT2.cShareXaxisColumn), False, 10))
    End Sub

    <Fact>
    Public Sub LineGraph_SeriesInASecondUnit_GetTheSecondYAxisTitle()
        Dim frm As frmPlotsy2 = MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_axis_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Dim cDS As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        ' One series row with a {0} slot for the column name, filled by String.Format for each
        ' series below.
        Dim series As String = "[ColName]" & vbTab & vbTab & "[ColUnit]" & vbTab & "{0}" & vbTab & "-1" & vbTab & "Default:1" & vbTab & "0" & vbTab & "30" & vbTab & "Line1" & vbTab & "False" & vbTab & "False" & vbLf
        File.WriteAllText(dir & "vm.grt", "*Graph" & vbLf & "AppType" & vbTab & "STANDARD" & vbLf & "SeriesType" & vbTab & "Line" & vbLf &
                          "ShareXaxisColumn" & vbTab & "Year" & vbLf & "*Series2" & vbLf & String.Format(series, "Volume") & String.Format(series, "MAI"))
        Dim cGT As modGraph.clsGraphTemplate = LoadGraphTemplate(dir, "vm.grt", cDS.cAppInfo)
        ' Set because the drawing steps below read the current layout.
        modPlotsy2.curLayout = modPlotsy2.cLayouts(0)
        Dim cPG As New modGraph.clsPage With {.cGT = cGT, .cDS = {cDS}}
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' CreateParts is private, so reflection invokes it with the same arguments makePages
        ' passes.
        GetType(frmPlotsy2).GetMethod("CreateParts", flags).Invoke(frm, {cDS, cPG, -1, 0, False})   ' as makePages does
        ' A page-sized bitmap serves as the printing surface; drawing the page is what adds axes
        ' to the template.
        Using b As New Drawing.Bitmap(1100, 850), g As Drawing.Graphics = Drawing.Graphics.FromImage(b)   ' a page drawn as for printing
            GetType(frmPlotsy2).GetMethod("RefreshCurrentPage", flags).Invoke(frm, {g, cPG})
        End Using
        ' An upper bound of 2 means three axes: MAI's unit differs from Volume's, so drawing added
        ' an axis for the second unit.
        Assert.Equal(2, cGT.cAxes.GetUpperBound(0))       ' MAI (m3/ha/yr) added a right axis
        Assert.Equal("[Y2Series] [Y2Unit]", cGT.cAxes(2).sTitleText)
    End Sub

    <Fact>
    Public Sub TipsyRegimeFile_ColumnsFoundByTheIdsTipsyWrites()
        MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_rgm_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        ' The TIPSY45 layout of 002's regime files: *ColID holds TIPSY's column numbers.
        File.WriteAllText(dir & "stand.rgm", "*AppType" & vbLf & "TIPSY45" & vbLf & "*View" & vbLf & "XAxisColID" & vbTab & "0" & vbLf &
                          "*ColID" & vbLf & "0" & vbTab & "21" & vbTab & "215" & vbLf & "*Data" & vbLf & "50" & vbTab & "28.6" & vbTab & "0.4" & vbLf)
        ' The TIPSY45 column list is read from the program folder, which MainForm set to the test
        ' folder.
        Dim cDS As clsDataSource = LoadDataSource(dir, "stand.rgm", Nothing, Nothing)   ' the column list ships beside the exe
        ' Index 21 is the ID from *ColID, not the field's position in the row, which is 1.
        Assert.Equal("Height", cDS.cAppInfo.cCol(21).name)
        Assert.Equal(28.6, cDS.GetValueDbl(21, False, 0))
        ' Column 215 is reached although each row has only three fields, because IDs index the
        ' app's list, not the file.
        Assert.Equal(0.4, cDS.GetValueDbl(215, False, 0))   ' an ID past the file's own width
    End Sub

    <Fact>
    Public Sub ImportedSource_SplitByAColumn()
        MainForm()
        Dim cDS As clsDataSource = WizardImport("plotsy_split_test.csv", "Plot,Species" & vbLf & "P1,Fd" & vbLf & "P2,Hw" & vbLf & "P3,Fd" & vbLf,
                                                New modImport.clsTextTemplate With {.eDel = modImport.eDelim.Comma, .RowHeader = 0, .RowFirst = 1}, ","c)
        ' Splits the imported source on Species; each entry pairs a value with its row count, and
        ' Fd is in rows P1 and P3, so it shows as Fd (2).
        modSplitDS.SplitByCol(cDS.cAppInfo, cDS, cDS.cAppInfo.cCol(ColumnOf(cDS, "Species")))
        Assert.Equal("Fd (2)|Hw (1)", String.Join("|", CType(modSplitDS.cSplit, Object())))
    End Sub

    <Fact>
    Public Sub StandardTemplate_OpenedBeforeAnyData_DrawsTheDataLoadedAfter()
        MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_grt_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        File.WriteAllText(dir & "vol.grt", "*Graph" & vbLf & "AppType" & vbTab & "STANDARD" & vbLf & "SeriesType" & vbTab & "Line" & vbLf &
                          "ShareXaxisColumn" & vbTab & "Year" & vbLf & "*Series2" & vbLf &
                          "[ColName]" & vbTab & vbTab & "[ColUnit]" & vbTab & "Volume" & vbTab & "-1" & vbTab & "Default:1" & vbTab & "0" & vbTab & "30" & vbTab & "Line1" & vbTab & "False" & vbTab & "False" & vbLf)
        ' Clears the shared STANDARD app info so the template below is the first thing in the
        ' session to need it.
        cStandardAppInfo = Nothing                        ' first in a session: no STANDARD data loaded yet
        ' With no app info passed, loading the template sets cStandardAppInfo and binds the
        ' template to that same object, which the next line checks.
        Dim cGT As modGraph.clsGraphTemplate = LoadGraphTemplate(dir, "vol.grt", Nothing)   ' as File > Open Graph Template
        Assert.Same(cStandardAppInfo, cGT.cAppInfo)
        ' Data loaded afterwards must share that app info, or the template's aiColID values would
        ' not index this source's columns.
        Dim cDS As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        Assert.Equal(100.0, cDS.GetValueDbl(cGT.cShareXaxisColumn.aiColID, False, 10))
        ' 502.7 is the last row's Volume, the sum of the conifer 452.4 and the deciduous 50.3.
        Assert.Equal(502.7, cDS.GetValueDbl(cGT.cColumns(0).cAppInfoCol.aiColID, False, 10))
    End Sub

    <Fact>
    Public Sub LineStyleEdit_KeepsThicknessAndDashName()
        MainForm()
        ' The index of the style named Line2; if none has that name this is -1 and the list box
        ' below gets no selection.
        Dim i As Integer = Array.FindIndex(modPlotsy2.LineStyle, Function(l) l.name = "Line2")   ' Dash,20 in style.txt
        ' EditLineStyle does not return until the line style dialog closes, so a forms timer,
        ' ticking on the UI thread's message loop while the test waits, closes it.
        Using frm As New frmStyle, tim As New Timer With {.Interval = 200}
            frm.Show()
            CType(frm.Controls.Find("lstLineStyles", True)(0), ListBox).SelectedIndex = i
            AddHandler tim.Tick, Sub()                     ' OK on the line style dialog once it shows
                                     For Each f As Form In Application.OpenForms
                                         ' The timer is stopped before OK is clicked so it fires
                                         ' only once, and the loop stops at the first line style
                                         ' dialog found.
                                         If TypeOf f Is frmLineStyle Then tim.Stop() : CType(f, frmLineStyle).cmdOk.PerformClick() : Exit For
                                     Next
                                 End Sub
            tim.Start()
            ' EditLineStyle is private and edits the style selected in lstLineStyles.
            GetType(frmStyle).GetMethod("EditLineStyle", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
        End Using
        ' Pressing OK without changes must keep the style's thickness of 20 and its Dash line
        ' type.
        Assert.Equal(20, modPlotsy2.LineStyle(i).Thickness)
        Assert.Equal("Dash", modPlotsy2.LineStyle(i).LineTypename)
    End Sub

    <Fact>
    Public Sub StandardCodes_StartingWithAnotherColumnsCode_KeepTheirOwnColumn()
        MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_code_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        ' VPT is the start of VPT125 and Volume the start of VolumeGross, so a match on the
        ' leading code alone could send two file columns to one app column.
        File.WriteAllText(dir & "vpt.tdt", "*AppType" & vbLf & "STANDARD" & vbLf & "*View" & vbLf & "XAxisColID" & vbTab & "Year" & vbLf &
                          "*ColName" & vbLf & "Year" & vbTab & "VPT" & vbTab & "VPT125" & vbTab & "Volume" & vbTab & "VolumeGross" & vbLf &
                          "*Data" & vbLf & "10" & vbTab & "0.1" & vbTab & "0.2" & vbTab & "5" & vbTab & "6" & vbLf)
        Dim cDS As clsDataSource = LoadDataSource(dir, "vpt.tdt", Nothing, Nothing)   ' VPT125 and VolumeGross as TIPSY writes them
        ' iDStoAI maps a file column's position to its app column index; VPT and VPT125 must land
        ' on different columns.
        Assert.NotEqual(cDS.iDStoAI(1), cDS.iDStoAI(2))
        ' Each value is read through the map and must be the one written in the same position of
        ' the data row.
        Assert.Equal(0.1, cDS.GetValueDbl(cDS.iDStoAI(1), False, 0))
        Assert.Equal(0.2, cDS.GetValueDbl(cDS.iDStoAI(2), False, 0))
        Assert.Equal(5.0, cDS.GetValueDbl(cDS.iDStoAI(3), False, 0))
        Assert.Equal(6.0, cDS.GetValueDbl(cDS.iDStoAI(4), False, 0))
    End Sub

    <Fact>
    Public Sub RowFilterList_ShownWithAnEarlierFilterChecked_KeepsEveryFilter()
        Dim frm As frmPlotsy2 = MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_filter_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Dim cDS As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        ' A *Filter2 section with two filters on Age: the first in use, the second not.
        File.WriteAllText(dir & "age.grt", "*Graph" & vbLf & "AppType" & vbTab & "STANDARD" & vbLf & "SeriesType" & vbTab & "Line" & vbLf & "*Filter2" & vbLf &
                          "True" & vbTab & "Age" & vbTab & ">" & vbTab & "20" & vbLf & "False" & vbTab & "Age" & vbTab & "<" & vbTab & "90" & vbLf)
        Dim cGT As modGraph.clsGraphTemplate = LoadGraphTemplate(dir, "age.grt", cDS.cAppInfo)
        ' With no page being edited, ShowRowFilter works on the template placed in edtGraph.
        frm.edtPage = Nothing
        frm.edtGraph = cGT
        ' ShowRowFilter is private; it is called as the series tab calls it.
        GetType(frmPlotsy2).GetMethod("ShowRowFilter", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)   ' as the series tab does
        ' Both filters must still be there after the list is shown, the one not in use as well.
        Assert.Equal(2, cGT.cRowFilter.Length)
    End Sub

    <Fact>
    Public Sub StylePalette_WithEmptyEntries_LoadsItsColoursInOrder()
        MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_style_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        ' The palette's colour list has empty entries between and after its colours.
        File.WriteAllText(dir & "style.txt", "*PALETTES" & vbLf & "Spaced" & vbTab & "#ff0000,,#0000ff," & vbLf)
        modPlotsy2.LoadStyles(dir, "style.txt")
        Dim cPal As modPlotsy2.clsPalette = Array.Find(modPlotsy2.cPalettes, Function(p) p.sName = "Spaced")
        ' The empty entries are dropped, leaving two colours: ff0000 and 0000ff.
        Assert.Equal(2, cPal.ColorArray.Length)
        ' Colours are named by palette and 1-based position, so index 1 is Spaced:2; 0000ff takes
        ' that name as the second kept colour.
        Assert.Equal("Spaced:2", cPal.ColorArray(1).name)   ' the name a saved theme reads back as the second colour
    End Sub

    <Fact>
    Public Sub TassImport_FileWithoutDashLine_FindsFixedColumns()
        MainForm()
        Dim f As String = Path.Combine(Path.GetTempPath(), "plotsy_tass_test.txt")
        ' Fixed-width columns with a header row and no dashed line under it.
        File.WriteAllText(f, "Age  Height" & vbLf & " 10    5.2" & vbLf & " 20   11.4" & vbLf)
        modImport.cTextFile = New modImport.clsTextFile
        modImport.cTextFile.cTemplate = New modImport.clsTextTemplate With {.eDel = modImport.eDelim.TASS}
        ' The result is not checked here; FindColumns below works from the lines it read.
        modImport.LoadTxtFile(f, False)
        Using frm As New frmImport                        ' the wizard's "Find Columns" in TASS mode
            ' FindColumns is private, so reflection calls it on a wizard form that is disposed
            ' right after.
            GetType(frmImport).GetMethod("FindColumns", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, Nothing)
        End Using
        Dim cols() As modImport.clsImportColumn = modImport.cTextFile.cTemplate.cColumns
        Assert.Equal(2, cols.Length)
        ' Height starts at the sixth character of the header line, which firstChar gives as 6.
        Assert.Equal(6, cols(1).firstChar)
    End Sub

    <Fact>
    Public Sub OverlaidSources_OfTheFirstSourcesApp_AllOnThePage()
        Dim frm As frmPlotsy2 = MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_overlay_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        ' A TIPSY45 regime file, an app different from the STANDARD data loaded below.
        File.WriteAllText(dir & "stand.rgm", "*AppType" & vbLf & "TIPSY45" & vbLf & "*ColID" & vbLf & "0" & vbTab & "21" & vbLf & "*Data" & vbLf & "50" & vbTab & "28.6" & vbLf)
        ' A stacked bar template with one theme on Year Equals and two series, the conifer and
        ' deciduous volumes.
        File.WriteAllText(dir & "vol.grt", "*Graph" & vbLf & "AppType" & vbTab & "STANDARD" & vbLf & "SeriesType" & vbTab & "Bar" & vbLf & "BarStacked" & vbTab & "True" & vbLf &
                          "ShareXaxisColumn" & vbTab & "Year" & vbLf & "*Themes2" & vbLf & vbTab & "Default:1" & vbTab & "0" & vbTab & "30" & vbTab & "Line1" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "Year" & vbTab & "Equals" & vbLf & "*Series2" & vbLf &
                          String.Concat(From c In {"Volume - Conifer", "Volume - Deciduous"} Select "[ColName]" & vbTab & vbTab & "[ColUnit]" & vbTab & c & vbTab & "-1" & vbTab & "Default:1" & vbTab & "0" & vbTab & "30" & vbTab & "Line1" & vbTab & "False" & vbTab & "False" & vbLf))
        Dim first As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        Dim regime As clsDataSource = LoadDataSource(dir, "stand.rgm", Nothing, Nothing)
        ' A copy so that the third source is a separate file of the same STANDARD app as the
        ' first.
        File.Copy(SampleDir & "SampleFd30.tdt", dir & "other.tdt", True)
        Dim last As clsDataSource = LoadDataSource(dir, "other.tdt", Nothing, Nothing)
        first.curGraphTemplate = LoadGraphTemplate(dir, "vol.grt", first.cAppInfo)
        ' The form is shared, so its layout list is filled only if no earlier test filled it.
        If frm.cmbLayout.Items.Count = 0 Then frm.cmbLayout.Items.AddRange(modPlotsy2.cLayouts)
        frm.cmbLayout.SelectedIndex = 0
        frm.cmbGraphTemplate.SelectedItem = first.curGraphTemplate
        frm.lstDataSource.Items.Clear()
        ' Selected in this order: STANDARD, TIPSY45, STANDARD.
        frm.lstDataSource.Items.AddRange({first, regime, last})
        For i As Integer = 0 To 2
            frm.lstDataSource.SetSelected(i, True)
        Next
        frm.tsbOverlay.Checked = True                     ' Overlay Data Sources: one page for all
        Try
            frm.makePages()
            ' The page holds the first and third sources only: the regime source belongs to
            ' another app than the first source and is left off.
            Assert.Equal({first, last}, modGraph.cPages(0).cDS)
            Using b As New Drawing.Bitmap(1100, 850), g As Drawing.Graphics = Drawing.Graphics.FromImage(b)   ' their stacked bars printed
                ' RefreshCurrentPage is private; drawing the page is part of the test, since the
                ' stacked bars of both sources are drawn on it.
                GetType(frmPlotsy2).GetMethod("RefreshCurrentPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {g, modGraph.cPages(0)})
            End Using
        Finally
            ' Reset in Finally because the form is shared, so later tests start with overlay off
            ' and an empty source list.
            frm.tsbOverlay.Checked = False
            frm.lstDataSource.Items.Clear()
        End Try
    End Sub

    <Fact>
    Public Sub DataFile_Missing_IsGivenUp()
        MainForm()
        ' Run on a pool thread so that a load which never returns can be bounded by the wait
        ' below.
        Dim load As Task(Of clsDataSource) = Task.Run(Function() LoadDataSource(Path.GetTempPath(), "plotsy_missing_test.tdt", Nothing, Nothing))
        ' Wait returns False if the load has not finished within 20 seconds.
        Assert.True(load.Wait(20000))                    ' not read again and again without end
        ' A data file that is not there gives Nothing.
        Assert.Null(load.Result)
    End Sub

    <Fact>
    Public Sub MonitoredFolder_FileRenamedToTheFilter_IsLoaded()
        Dim frm As frmPlotsy2 = MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_watch_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        ' The file is already present as run.tdt; the event below reports it as renamed from
        ' run.tmp.
        File.Copy(SampleDir & "SampleFd30.tdt", dir & "run.tdt", True)   ' written as run.tmp, then renamed
        ' AutoSelected is False, so the test checks only that the file is loaded, not what is
        ' selected.
        Dim mon As New modMonitor.clsMonitor With {.Folder = dir, .Filter = "*.tdt", .AutoSelected = False}
        mon.fsw = New FileSystemWatcher(dir, mon.Filter)
        ' The shared monitor list is swapped for one holding only this monitor, and restored in
        ' Finally.
        Dim monitors() As modMonitor.clsMonitor = modMonitor.cMonitor
        modMonitor.cMonitor = {mon}
        Try
            ' The private rename handler is called directly with the watcher as sender;
            ' RenamedEventArgs takes the folder, the new name and then the old name.
            GetType(frmPlotsy2).GetMethod("watch_Renamed", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm,
                {mon.fsw, New RenamedEventArgs(WatcherChangeTypes.Renamed, dir, "run.tdt", "run.tmp")})
        Finally
            modMonitor.cMonitor = monitors
            mon.fsw.Dispose()
        End Try
        ' cDataSource is the program's list of loaded sources; the new entry must carry this
        ' monitor and the new file name.
        Assert.Contains(cDataSource, Function(d) d.cMonitor Is mon AndAlso d.Filename = "run.tdt")
    End Sub

    <Fact>
    Public Sub DataFile_LoadedAgain_KeepsItsHeaderOnce()
        MainForm()
        Dim cDS As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        ' The header text is kept before the same file is read again.
        Dim header As String = cDS.Header
        LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)   ' the same file read again, as a monitored folder does
        ' Reading the file again must leave cDS's header as it was, not with the header added a
        ' second time.
        Assert.Equal(header, cDS.Header)
    End Sub

    <Fact>
    Public Sub DelimitedImport_OtherDelimiter_SplitsRowsByTheTemplatesCharacter()
        MainForm()
        ' The Other delimiter uses the character in OtherDelim, and the same pipe is given to
        ' ProcessColumns to find the header's columns.
        Dim cDS As clsDataSource = WizardImport("plotsy_other_test.txt", "Plot|Age" & vbLf & "P1|10" & vbLf & "P2|20" & vbLf,
                                                New modImport.clsTextTemplate With {.eDel = modImport.eDelim.Other, .OtherDelim = "|"c, .RowHeader = 0, .RowFirst = 1}, "|"c)
        ' Row 1 is P2, whose Age is 20.
        Assert.Equal(20.0, cDS.GetValueDbl(ColumnOf(cDS, "Age"), False, 1))
    End Sub

    <Fact>
    Public Sub ImportTemplate_SavedImportTypeWithoutTypeOrUnits_LoadsAgain()
        MainForm()
        Dim f As String = Path.Combine(Path.GetTempPath(), "plotsy_types_test.int")
        Dim saved As New modImport.clsTextTemplate
        ' One import type whose last label is empty; the test's name says this stands for a type
        ' saved with no type or units.
        saved.cImportTypes = {New modImport.clsImportType With {.FieldName = "Ht", .lbl = {"Top", "Height", ""}}}
        modImport.SaveTemplate(f, saved)
        Dim loaded As modImport.clsTextTemplate = Nothing
        ' LoadTemplate fills loaded through its ByRef argument.
        modImport.LoadTemplate(f, loaded)
        Assert.Equal(1, loaded.cImportTypes.Length)
        Assert.Equal("Ht", loaded.cImportTypes(0).FieldName)
        ' The middle label must come back as saved, showing the fields were not shifted by the
        ' empty one.
        Assert.Equal("Height", loaded.cImportTypes(0).lbl(1))
    End Sub

    <Fact>
    Public Sub PointGraph_JoinedWithoutAnXAxisColumn_GetsItsLine()
        Dim frm As frmPlotsy2 = MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_join_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        Dim cDS As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        ' A point graph with Height on the y axis, points joined, and no ShareXaxisColumn key.
        File.WriteAllText(dir & "pt.grt", "*Graph" & vbLf & "AppType" & vbTab & "STANDARD" & vbLf & "SeriesType" & vbTab & "Point" & vbLf &
                          "PointYaxisColumn" & vbTab & "Height" & vbLf & "PointJoin" & vbTab & "True" & vbLf & "*Themes2" & vbLf &
                          vbTab & "Default:1" & vbTab & "0" & vbTab & "30" & vbTab & "Line1" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "Year" & vbTab & "Equals" & vbLf)
        Dim cGT As modGraph.clsGraphTemplate = LoadGraphTemplate(dir, "pt.grt", cDS.cAppInfo)
        modPlotsy2.curLayout = modPlotsy2.cLayouts(0)
        Dim cPG As New modGraph.clsPage With {.cGT = cGT, .cDS = {cDS}}
        ' Only the parts are built here, as makePages does; nothing is drawn.
        GetType(frmPlotsy2).GetMethod("CreateParts", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {cDS, cPG, -1, 0, False})   ' as makePages does
        ' The first line of the first part, the joined points.
        Dim cL As modPlotsy2.clsGLine = cGT.tmpParts(0).cLine(0)
        ' Upper bound 10 means 11 points, one for each row.
        Assert.Equal(10, cL.x.GetUpperBound(0))           ' one line through the 11 rows
        ' The last point's y is Height in row 10.
        Assert.Equal(32.6, cL.y1(10))
    End Sub

    <Fact>
    Public Sub TextColumn_EmptyBeforeItsFirstWord_ReadsAsMissing()
        MainForm()
        ' P1's Species field is empty, before the first word the column holds in P2.
        Dim cDS As clsDataSource = WizardImport("plotsy_word_test.csv", "Plot,Species" & vbLf & "P1," & vbLf & "P2,Fd" & vbLf,
                                                New modImport.clsTextTemplate With {.eDel = modImport.eDelim.Comma, .RowHeader = 0, .RowFirst = 1}, ","c)
        Dim iSp As Integer = ColumnOf(cDS, "Species")
        Assert.Equal("Fd", cDS.GetValueStr(iSp, 1))
        Assert.Equal("", cDS.GetValueStr(iSp, 0))         ' as a filter or theme on the column reads it
        ' Read as a number, the empty field gives BADVAL, the value for missing data.
        Assert.Equal(BADVAL, cDS.GetValueDbl(iSp, False, 0))
    End Sub

    <Fact>
    Public Sub StackedBarOverlay_OnALineGraph_ReachesTheTallestStack()
        Dim frm As frmPlotsy2 = MainForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "plotsy_stackov_test") & Path.DirectorySeparatorChar
        Directory.CreateDirectory(dir)
        ' The head ends with the SeriesType key and a tab, so each file appends its own type.
        Dim head As String = "*Graph" & vbLf & "AppType" & vbTab & "STANDARD" & vbLf & "ShareXaxisColumn" & vbTab & "Year" & vbLf & "SeriesType" & vbTab
        Dim series As String = "[ColName]" & vbTab & vbTab & "[ColUnit]" & vbTab & "{0}" & vbTab & "-1" & vbTab & "Default:1" & vbTab & "0" & vbTab & "30" & vbTab & "Line1" & vbTab & "False" & vbTab & "False" & vbLf
        File.WriteAllText(dir & "ht.grt", head & "Line" & vbLf & "*Series2" & vbLf & String.Format(series, "Height") & String.Format(series, "MAI"))
        ' Stacked bars with BarGroupRows False, a Year Equals theme, and the conifer and deciduous
        ' volume series.
        File.WriteAllText(dir & "stack.grt", head & "Bar" & vbLf & "BarStacked" & vbTab & "True" & vbLf & "BarGroupRows" & vbTab & "False" & vbLf &
                          "*Themes2" & vbLf & vbTab & "Default:1" & vbTab & "0" & vbTab & "30" & vbTab & "Line1" & vbTab & "False" & vbTab & "False" & vbTab & "False" & vbTab & "Year" & vbTab & "Equals" & vbLf &
                          "*Series2" & vbLf & String.Format(series, "Volume - Conifer") & String.Format(series, "Volume - Deciduous"))
        ' The same sample is loaded twice, once as the main source and once as the overlay source.
        Dim main As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        Dim ov As clsDataSource = LoadDataSource(SampleDir, "SampleFd30.tdt", Nothing, Nothing)
        Dim cGT As modGraph.clsGraphTemplate = LoadGraphTemplate(dir, "ht.grt", main.cAppInfo)
        ' Both templates are bound to the main source's app info.
        Dim cGTov As modGraph.clsGraphTemplate = LoadGraphTemplate(dir, "stack.grt", main.cAppInfo)
        If frm.cmbLayout.Items.Count = 0 Then frm.cmbLayout.Items.AddRange(modPlotsy2.cLayouts)
        frm.cmbLayout.SelectedIndex = 0
        ' Set alongside the combo box because the drawing steps read curLayout.
        modPlotsy2.curLayout = modPlotsy2.cLayouts(0)
        frm.cmbGraphTemplate.SelectedItem = cGT
        frm.lstDataSource.Items.Clear()
        frm.lstDataSource.Items.Add(main)
        frm.lstDataSource.SetSelected(0, True)
        ' Overlay Graph Templates: the overlay template and source are taken from the OV combo box
        ' and list.
        frm.tsbOverlayDS.Checked = True                   ' Overlay Graph Templates: the stacked bars over the line
        frm.cmbGraphTemplateOV.SelectedItem = cGTov
        frm.lstDataSourceOV.SelectedItem = ov
        Try
            frm.makePages()
            Dim cPG As modGraph.clsPage = modGraph.cPages(0)
            Using b As New Drawing.Bitmap(1100, 850), g As Drawing.Graphics = Drawing.Graphics.FromImage(b)   ' the page printed
                GetType(frmPlotsy2).GetMethod("RefreshCurrentPage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm, {g, cPG})
            End Using
            ' The lower bound is the tallest stack, so an overlay axis scaled to one series alone,
            ' 452.4, fails the test.
            Assert.InRange(cPG.yAxisOv(0).dMax, 502.7, 550.0)   ' 452.4 + 50.3 in year 100, rounded up to the scale step
        Finally
            ' Reset in Finally so that later tests see the shared form with no overlay and an
            ' empty source list.
            frm.tsbOverlayDS.Checked = False
            frm.cmbGraphTemplateOV.SelectedIndex = -1
            frm.lstDataSource.Items.Clear()
        End Try
    End Sub

End Class
