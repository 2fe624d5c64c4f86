Imports System.Reflection
Imports TIPSY

' Tests of 002_TIPSY through its own code: a stand through CalcStand and its reports, interpolation
' between yield tables, and the settings file round trip. The main form's own start (paths, data files,
' yield tables, default stands) runs once; the tests share it, so they run one after another.
<Collection("TIPSY")>
Public Class TIPSYTests

    ' Starts the main form as its Load event and start timer do, with the paths pointed at the test
    ' output, where the program's data files are copied. Started once for all test classes.
    Private Shared Function StartForm() As frmTIPSY
        Dim f As frmTIPSY = TIPSY.My.MyProject.Forms.frmTIPSY
        If modDatabase.cTASSspecies.Length = 0 Then
            Dim baseDir As String = AppDomain.CurrentDomain.BaseDirectory
            If Not baseDir.EndsWith("/") Then baseDir &= "/"
            f.bGUI = True
            For Each m As String In {"SetupAlignment", "SetupInterface", "SetupPaths"}
                CallForm(f, m)
            Next
            pathExe = baseDir : pathStartup = baseDir : pathDB = baseDir & "Database/"
            modSINDEXbtc.LoadSINDEXspecies()
            CallForm(f, "timStart_Tick", Nothing, EventArgs.Empty)
        End If
        Return f
    End Function

    Private Shared Function CallForm(f As frmTIPSY, name As String, ParamArray args() As Object) As Object
        Return GetType(frmTIPSY).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).Invoke(f, args)
    End Function

    ' Volume (report column 3 of Yield.rpt) of the stand at each range row, as the Stands tab computes it.
    Private Shared Function StandVolumes(s As modStand.clsStand, rng As modRangeNew.clsRange) As Double()
        Dim rpt As New clsReport With {.cOutputReport = modOutput.LoadReport(StartForm().FindFile("Yield.rpt"), New System.Windows.Forms.ListBox)}
        Dim iLast As Integer = -1
        Dim res() As modStand.clsSpeciesAgeHtData = modStand.CalcStand(s, rng, iLast, True)
        modStand.calcStandReports(s, rng, iLast, res, {rpt})
        Dim d(,) As Double = rpt.dataStand.data
        Dim v(d.GetUpperBound(0)) As Double
        For r As Integer = 0 To d.GetUpperBound(0)
            v(r) = d(r, 3)
        Next
        Return v
    End Function

    <Fact>
    Public Sub SelectedStandShowsReportAndGraph_AndEditsChangeIt()
        Dim f As frmTIPSY = StartForm()
        Assert.True(modStand.cDefaultStands.Length >= 5)
        Dim s As modStand.clsStand = modStand.cDefaultStands(0)
        Dim rng As modRangeNew.clsRange = modRangeNew.getRange("0-150:10")

        ' The Stands tab's own path: report table and graph for the selected stand.
        CallForm(f, "CalcStands", s, rng)
        Assert.True(f.entStand.Rows.Count >= 15)
        Dim vol60 As Double = Double.Parse(f.entStand.Rows(6).sValues(3))
        Dim vol100 As Double = Double.Parse(f.entStand.Rows(10).sValues(3))
        Assert.True(vol60 > 100 AndAlso vol100 > vol60, "volume grows with age: " & vol60 & ", " & vol100)
        Dim g As modGraph.clsGraph = modGraph.cStandGraph
        Assert.True(g.data.GetUpperBound(0) >= 100 AndAlso g.data(60, 1) > 100, "graph volume at 60: " & g.data(60, 1))

        ' Site index, density and OAF1 edits change the results.
        Dim baseVol() As Double = StandVolumes(s, rng)
        Dim c As modStand.clsStand = s.DeepCopy()
        c.SetValue(1103, "36")
        Assert.True(StandVolumes(c, rng)(6) > baseVol(6) * 1.05, "higher site index gives more volume at 60")
        c = s.DeepCopy()
        c.SetValue(1003, "500")
        Assert.NotEqual(baseVol(6), StandVolumes(c, rng)(6))
        c = s.DeepCopy()
        c.SetValue(20, "0.5")
        Assert.True(StandVolumes(c, rng)(6) < baseVol(6) * 0.7, "OAF1 0.5 cuts volume")
        ' A mixed stand gives conifer rows for both species and one conifer/deciduous table.
        Dim mix As modStand.clsStand = modStand.cDefaultStands(1)
        Dim rpt As New clsReport With {.cOutputReport = modOutput.LoadReport(f.FindFile("Stand.rpt"), New System.Windows.Forms.ListBox)}
        Dim iLast As Integer = -1
        modStand.calcStandReports(mix, rng, iLast, modStand.CalcStand(mix, rng, iLast, True), {rpt})
        Assert.Equal(2, rpt.dataSpecies.Length)
        Assert.Single(rpt.dataConDec)
    End Sub

    <Fact>
    Public Sub ModelTabUtilizationGroupChangesVolume_AndReportsListedOnce()
        Dim f As frmTIPSY = StartForm()
        Assert.Equal(15, f.lstReports.Items.Count)
        Dim s As modStand.clsStand = modStand.cDefaultStands(0)
        Dim rng As modRangeNew.clsRange = modRangeNew.getRange("0-150:10")
        Dim names As New List(Of String)
        For Each g As Object In f.cmbUtiliz.Items
            names.Add(g.ToString)
        Next
        Dim i175 As Integer = names.IndexOf("All 17.5")
        Assert.True(i175 > 0, "utiliz.txt groups: " & String.Join(" / ", names))
        Try
            f.cmbUtiliz.SelectedIndex = 0
            Dim v125 As Double = StandVolumes(s, rng)(6)
            f.cmbUtiliz.SelectedIndex = i175
            Assert.True(StandVolumes(s, rng)(6) < v125, "17.5 cm utilization gives less volume at 60")
        Finally
            f.cmbUtiliz.SelectedIndex = 0
        End Try
    End Sub

    ' Choosing TimberSupply on the Stands tab pins its own range (TableRange=0-250:10) in the range combo.
    <Fact>
    Public Sub StandsTabTimberSupplyReportTakesItsRange()
        Dim f As frmTIPSY = StartForm()
        f.lstStands.cSelectedStand = f.lstStands.cStands(0)
        Try
            f.cmbReportStand.SelectedItem = f.cTSRreport
            Assert.Same(f.cTSRreport.cOverrideRange, f.cmbStandRange.SelectedItem)
            Assert.Equal(1, f.entStand.Rows.Count)
        Finally
            f.cmbStandRange.SelectedIndex = 0
            f.cmbReportStand.SelectedIndex = 0
        End Try
    End Sub

    ' Turning the report chosen on the Stands tab into a graph takes it out of that combo, which then
    ' falls back to the first report.
    <Fact>
    Public Sub StandsTabReportMadeGraphLeavesFirstReport()
        Dim f As frmTIPSY = StartForm()
        f.lstStands.cSelectedStand = f.lstStands.cStands(0)
        f.cmbReportStand.SelectedIndex = 1
        Dim rpt As clsOutputReport = f.cmbReportStand.SelectedItem, eType As enumReportType = rpt.eReportType
        f.lstReports.SelectedItem = rpt
        Try
            f.cmbReportType.SelectedIndex = enumReportType.graph
            CallForm(f, "cmbReportType_Validated", Nothing, EventArgs.Empty)
            Assert.Equal(0, f.cmbReportStand.SelectedIndex)
        Finally
            f.cmbReportType.SelectedIndex = eType
            CallForm(f, "cmbReportType_Validated", Nothing, EventArgs.Empty)
            f.cmbReportStand.SelectedIndex = 0
        End Try
    End Sub

    ' A database report (Stand.rpt) runs the batch as SQL; picking a table report after it gives
    ' back the file type chosen before.
    <Fact>
    Public Sub BatchFileTypeComesBackAfterDatabaseReport()
        Dim f As frmTIPSY = StartForm()
        Dim keep As Object = f.cmbBatchReports.SelectedItem, keepType As Integer = f.cmbBatchFileType.SelectedIndex
        Dim rpt As New Dictionary(Of String, Object)
        For Each r As clsOutputReport In f.cmbBatchReports.Items
            rpt(r.sReportName) = r
        Next
        Try
            f.cmbBatchReports.SelectedItem = rpt("Yield")
            f.cmbBatchFileType.SelectedIndex = 0
            f.cmbBatchReports.SelectedItem = rpt("Stand")
            Assert.Equal(2, modSettings.cSettingItems(modSettings.enumSettings.eOutputDelim).iVal)
            f.cmbBatchReports.SelectedItem = rpt("Yield")
            Assert.Equal(0, f.cmbBatchFileType.SelectedIndex)
        Finally
            f.cmbBatchReports.SelectedItem = keep
            f.cmbBatchFileType.SelectedIndex = keepType
        End Try
    End Sub

    ' Five regime files (Save Regimes of five stands) import as five stands; the progress bar steps
    ' on the fifth, the last file.
    <Fact>
    Public Sub FiveRegimeFilesImport()
        Dim f As frmTIPSY = StartForm()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "tipsyA_rgm5") & "/"
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        For i As Integer = 0 To 4
            WriteFileFansier(modStand.cDefaultStands(i), glbRange, dir, True)
        Next
        curImport = New clsImport With {.eFileType = enumFileType.RGM}
        CallForm(f, "CreateTemplateStandOnly", False)
        curImport.cFiles = Array.ConvertAll(Directory.GetFiles(dir, "*.rgm"), Function(n) New clsImportFile With {.sFilename = n})
        CallForm(f, "ShowImport", curImport)
        f.chkInputOverwrite.Checked = True
        CallForm(f, "cmdImportStands_Click", Nothing, EventArgs.Empty)
        Assert.Equal(5, f.lstStands.cStands.Count)
    End Sub

    ' Three report columns selected together whose utilizations differ (12.5 between two totals): the
    ' utilization box shows them as mixed (blank), not the first column's value, which leaving the box
    ' would write over the middle one.
    <Fact>
    Public Sub MixedUtilizationColumnsLeaveUtilizationBlank()
        Dim f As frmTIPSY = StartForm()
        Dim eCol As enumAllColumns = CType(Array.FindIndex(cAllColumns, Function(c) c.bChooseUtilization), enumAllColumns)
        Dim keepTab As System.Windows.Forms.TabPage = f.tabsModel.SelectedTab
        f.tabsModel.SelectedTab = f.tabOutputReport
        CallForm(f, "ShowModelTab")
        Try
            For Each u As enumColUtil In {enumColUtil.Total000, enumColUtil.Util125, enumColUtil.Total000}
                f.lstSelected.Items.Add(New clsOutputColumn With {.eAllColumn = eCol, .eUtil = u})
            Next
            For i As Integer = 0 To 2
                f.lstSelected.SetSelected(i, True)
            Next
            Assert.Equal(-1, f.cmbReportColumnUtil.SelectedIndex)
        Finally
            f.lstSelected.Items.Clear()
            f.tabsModel.SelectedTab = keepTab
        End Try
    End Sub

    <Fact>
    Public Sub DensityBetweenTablesIsInterpolated()
        StartForm()
        Dim fdc As modDatabase.clsTASSspecies = Array.Find(modDatabase.cTASSspecies, Function(x) x.sCode = "fdc")
        Dim si As modDatabase.clsTASSsi = fdc.cRegen(0).cSI(0)
        ' 1300 stems/ha lies between the 1111 and 1600 tables: a linear blend by stems.
        Dim i1111 As Integer = modDatabase.GetDensityIdx(1111), i1600 As Integer = modDatabase.GetDensityIdx(1600)
        Dim loid, hiid As Integer, off As Double, init As Double
        modDatabase.calcLoHiOffset(si, 1300, 0, init, Nothing, hiid, loid, off)
        Assert.Equal(i1111, loid)
        Assert.Equal(i1600, hiid)
        Assert.Equal((1300 - 1111) / (1600 - 1111), off, 6)
        Dim lo As Double = si.cTASSrun(i1111).baseData(3, 8), hi As Double = si.cTASSrun(i1600).baseData(3, 8)
        Dim d(,) As Double = modDatabase.getData(si, False, hiid, loid, off)
        Assert.True(hi > lo)
        Assert.Equal(lo + (hi - lo) * off, d(3, 8), 6)
    End Sub

    ' An OAF table whose last cell is "f", applied with f = 1.0: year 50 lies halfway from 0.8 to 1.0.
    <Fact>
    Public Sub OAFWithFCellInterpolatesAtFOne()
        StartForm()
        Dim fn As String = Path.Combine(Path.GetTempPath(), "tipsy26_oaf.txt")
        File.WriteAllLines(fn, {"[T, Test]", "Type=Volume", "ApplyAt=Year", "0" & vbTab & "0.8", "100" & vbTab & "f"})
        Dim keep() As modOAFs.clsOAF = modOAFs.cOAFs
        Try
            modOAFs.cOAFs = {}
            modOAFs.LoadOAFs(fn)
            modOAFs.calcOAFs()
            Dim site(0, 10) As Double, oafs(0, 0) As Double
            site(0, modDatabase.enumSiteColumns.Year) = 50
            modOAFs.ApplyOAF(site, oafs, modOAFs.cOAFs(0), 0, 1.0)
            Assert.Equal(0.9, oafs(0, 0), 6)
        Finally
            modOAFs.cOAFs = keep
        End Try
    End Sub

    <Fact>
    Public Sub SettingsFileRoundTrip()
        StartForm()
        Dim fn As String = Path.Combine(Path.GetTempPath(), "tipsy_settings_test.txt")
        Try
            modSettings.CreateSettings()
            Assert.Equal(1, modSettings.ProcessSetting("DefaultOAF1=0.70"))
            Assert.Equal(1, modSettings.ProcessSetting("eOutputDelim=SQL"))
            Assert.Equal(-1, modSettings.ProcessSetting("NoSuchSetting=1"))
            modSettings.SaveSettings(fn, True)
            Dim lines() As String = File.ReadAllLines(fn)
            Assert.Equal(2, lines.Length)

            modSettings.CreateSettings()
            Assert.Equal(0.85, modSettings.cSettingItems(modSettings.enumSettings.DefaultOAF1).dVal)
            modSettings.LoadSettings(fn)
            Assert.Equal(0.7, modSettings.cSettingItems(modSettings.enumSettings.DefaultOAF1).dVal)
            Assert.Equal(2, modSettings.cSettingItems(modSettings.enumSettings.eOutputDelim).iVal)
        Finally
            File.Delete(fn)
            modSettings.CreateSettings()
            modSettings.LoadSettings(StartForm().FindFile("settings.txt"))
        End Try
    End Sub

End Class
