Imports System.Linq
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports TIPSY

' Imports of each input type the Input tab offers, the batch's outputs and error file, through the
' program's own handlers on its main form. Only the file dialogs are left out: the files they would
' return are put into curImport as the handlers do.
<Collection("TIPSY")>
Public Class InputsBatchExportTests
    Private Shared ReadOnly dataDir As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../data")) & "/"
    ' The main form, started once for all test classes by TIPSYTests.StartForm (Load event and start timer).
    Private Shared ReadOnly f As frmTIPSY = CType(GetType(TIPSYTests).GetMethod("StartForm", BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, Nothing), frmTIPSY)

    Private Shared Function Run(o As Object, name As String, ParamArray args() As Object) As Object
        Return o.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(o, args)
    End Function

    ' Picks the files as SelectFileToImport does after its dialog, shows them (preview, column
    ' mapping) and presses Import.
    Private Shared Function Import(eType As enumFileType, ParamArray files() As String) As List(Of modStand.clsStand)
        curImport = New clsImport With {.eFileType = eType}
        Select Case eType
            Case enumFileType.TIP, enumFileType.DBF, enumFileType.RGM : Run(f, "CreateTemplateStandOnly", False)
            Case enumFileType.SHP_DBF : Run(f, "CreateTemplateStandOnly", True)
        End Select
        curImport.cFiles = Array.ConvertAll(files, Function(n) New clsImportFile With {.sFilename = IO.Path.Combine(dataDir, n)})
        Run(f, "ShowImport", curImport)
        f.chkInputOverwrite.Checked = True
        Run(f, "cmdImportStands_Click", Nothing, EventArgs.Empty)
        Return f.lstStands.cStands
    End Function

    ' Batches copies of one data file, in custom mode, with the per-species Stand report to out.sql
    ' (and err.sql when an error file is asked for) in a new temp folder, which it returns.
    Private Shared Function StandSqlBatch(folder As String, eType As enumFileType, errorFile As Boolean, source As String, ParamArray copies() As String) As String
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), folder) & "/"
        If IO.Directory.Exists(dir) Then IO.Directory.Delete(dir, True)
        IO.Directory.CreateDirectory(dir)
        For Each c As String In copies
            IO.File.Copy(dataDir & source, dir & c)
        Next
        curImport = New clsImport With {.eFileType = eType}
        curImport.cFiles = copies.Select(Function(c) New clsImportFile With {.sFilename = dir & c}).ToArray()
        Run(f, "ShowImport", curImport)
        f.optBatchCustom.Checked = True
        f.txtBatchFileOutput.Text = dir & "out.sql"
        f.chkBatchError.Checked = errorFile
        If errorFile Then f.txtBatchError.Text = dir & "err.sql"
        f.cmbBatchReports.SelectedItem = f.cmbBatchReports.Items.Cast(Of clsOutputReport).First(Function(r) r.sReportName = "Stand")
        f.cmbBatchFileType.SelectedIndex = 2
        Run(f, "BatchProcess")
        Return dir
    End Function

    Private Shared Function Species(s As modStand.clsStand) As String
        Return String.Join(" ", Array.ConvertAll(s.cTreatmentUnit(0).cSpecies, Function(p) If(p Is Nothing OrElse p.cSpecVRI Is Nothing, "?", p.cSpecVRI.sCode)))
    End Function

    <Fact>
    Public Sub TextImportAndSavedTemplate()
        Dim st = Import(enumFileType.TextDelimited, "text.csv")
        Assert.Equal(3, st.Count)
        Assert.Equal("FDC HWC", Species(st(1)).ToUpper)

        ' Save the mapping as an .imp template and import again through the loaded template.
        Dim sb As New Text.StringBuilder
        SaveImportTemplate(curImport, sb)
        Dim cImp As New clsImport With {.cTemplate = New clsImportTemplate}
        LoadImportTemplate(sb.ToString.Split({vbCrLf, vbLf}, StringSplitOptions.None), cImp)
        Assert.Equal(curImport.cTemplate.cColumns.Length, cImp.cTemplate.cColumns.Length)
        Assert.Same(curImport.cTemplate.cColumns(2).cVarItem, cImp.cTemplate.cColumns(2).cVarItem)
        cImp.cFiles = curImport.cFiles
        curImport = cImp
        f.chkInputOverwrite.Checked = True
        Run(f, "cmdImportStands_Click", Nothing, EventArgs.Empty)
        Assert.Equal(3, f.lstStands.cStands.Count)
        Assert.Equal("FDC HWC", Species(f.lstStands.cStands(1)).ToUpper)
    End Sub

    <Fact>
    Public Sub BtpImport()
        ' AddFileBTP after its dialog: the BTP sets the template, and the .dat it names is the input.
        curImport = New clsImport With {.eFileType = enumFileType.BTP}
        Run(f, "CreateTemplateBTP")
        LoadBTP(curImport.cBTP, dataDir & "stands.btp")
        Run(f, "BTPtoTemplate", curImport)
        Assert.Equal("stands.dat", curImport.cBTP.inputFileName.Substring(0, 10))
        curImport.cFiles = {New clsImportFile With {.sFilename = dataDir & "stands.dat"}}
        Run(f, "ShowImport", curImport)
        f.chkInputOverwrite.Checked = True
        f.numFirstLine.Value = curImport.cBTP.SkipLines + 1
        Run(f, "cmdImportStands_Click", Nothing, EventArgs.Empty)
        Dim st = f.lstStands.cStands
        Assert.Equal(3, st.Count)
        Assert.Equal("PLI", Species(st(2)).ToUpper)
    End Sub

    <Fact>
    Public Sub DbfImportAndUnknownSpecies()
        Dim st = Import(enumFileType.DBF, "stands.dbf")
        Assert.Equal(3, st.Count)
        Assert.Equal("FDC HWC", Species(st(1)).ToUpper)
        ' An unknown species code is not taken: that stand is left without a treatment unit.
        st = Import(enumFileType.DBF, "badsp.dbf")
        Assert.Equal(3, st.Count)
        Assert.Empty(st(1).cTreatmentUnit)
        Assert.Equal("FDC", Species(st(2)).ToUpper)
    End Sub

    ' A T (date and time) field holds its julian day and milliseconds as two binary integers.
    <Fact>
    Public Sub DbfDateTimeField()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tipsy28_dbf")
        IO.Directory.CreateDirectory(dir)
        Using w As New IO.BinaryWriter(IO.File.Create(IO.Path.Combine(dir, "stamp.dbf")))
            w.Write(New Byte() {3, 124, 6, 15}) : w.Write(1) : w.Write(CShort(65)) : w.Write(CShort(9)) : w.Write(New Byte(19) {})
            w.Write(Text.Encoding.ASCII.GetBytes("STAMP")) : w.Write(New Byte(5) {}) : w.Write(CByte(AscW("T"c))) : w.Write(New Byte(3) {})
            w.Write(CByte(8)) : w.Write(New Byte(14) {}) : w.Write(CByte(13))
            w.Write(CByte(32)) : w.Write(2460477) : w.Write((13 * 60 + 30) * 60000)
        End Using
        Dim dbf As modDBF.clsDBF = Nothing
        modDBF.LoadDBF(New Windows.Forms.ToolStripProgressBar, New Windows.Forms.ToolStripStatusLabel, dir, "stamp", dbf)
        Assert.Equal("20240615 13:30:00", dbf.cRecord(0).Words(0))
    End Sub

    ' The TSR batch as timStart_Tick runs it for "/TSR in.csv out.csv err.csv", in each output format:
    ' one output row per stand, and the error file names the row with the unknown species and the one
    ' with no site index.
    <Theory>
    <InlineData(0, "out.txt")>
    <InlineData(1, "out.csv")>
    <InlineData(2, "out.sql")>
    Public Sub TsrBatchOutputAndErrorFile(delim As Integer, outName As String)
        ' The log is written beside the input, so the input is copied to a folder of its own.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tipsy11_batch" & delim)
        If IO.Directory.Exists(dir) Then IO.Directory.Delete(dir, True)
        IO.Directory.CreateDirectory(dir)
        IO.File.Copy(dataDir & "tsr.csv", IO.Path.Combine(dir, "tsr.csv"))
        Dim outFile As String = IO.Path.Combine(dir, outName)
        Dim errFile As String = outFile & ".err"
        curImport = New clsImport With {.eFileType = enumFileType.Tass_Input}
        curImport.cFiles = {New clsImportFile With {.sFilename = IO.Path.Combine(dir, "tsr.csv")}}
        f.optBatchCustom.Checked = True
        f.txtBatchFileOutput.Text = outFile
        f.chkBatchError.Checked = True
        f.txtBatchError.Text = errFile
        Run(f, "StartTSR")
        f.cmbBatchFileType.SelectedIndex = delim
        Run(f, "ShowImport", curImport)
        ' The SQL insert script is written for a database report, as the report designer sets one.
        Dim rpt As clsOutputReport = CType(f.cmbBatchReports.SelectedItem, clsOutputReport)
        Dim eType As enumReportType = rpt.eReportType
        If delim = 2 Then rpt.eReportType = enumReportType.databaseByStand
        Run(f, "BatchProcess")
        rpt.eReportType = eType
        Dim outText As String = IO.File.ReadAllText(outFile)
        Dim errText As String = IO.File.ReadAllText(errFile)
        Assert.Contains("Unrecognized Species Code", errText)
        Assert.Contains("Site index invalid", errText)
        Assert.Single(IO.Directory.GetFiles(dir, "Log*.txt"))
        If delim = 2 Then
            Assert.Contains("INSERT INTO", outText)
            Assert.Matches("\(1,1,'S1',[0-9.]+\)", outText)
        Else
            Dim rows() As String = IO.File.ReadAllLines(outFile)
            Assert.Equal(5, rows.Length)
            ' S1's volumes by age, in the file's delimiter: they grow from nothing to a stand.
            Dim v() As String = rows(1).Split(If(delim = 1, ","c, CChar(vbTab)))
            Assert.Equal("S1", v(0))
            Assert.True(Double.Parse(v(7)) > 100, rows(1))
        End If
        Run(f, "ExitTSR")
    End Sub

    ' README's "/FLP in out err" runs the TSR batch with ForestLandscapePlan.rpt.
    <Fact>
    Public Sub FlpCommandLineWritesOutput()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tipsy15_flp") & "/"
        If IO.Directory.Exists(dir) Then IO.Directory.Delete(dir, True)
        IO.Directory.CreateDirectory(dir)
        IO.File.Copy(dataDir & "tsr.csv", dir & "in.csv")
        Dim psi As New ProcessStartInfo("mono", "TIPSY.exe /FLP " & dir & "in.csv " & dir & "out.csv " & dir & "err.csv") With {
            .UseShellExecute = False, .WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory}
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
        End Using
        Assert.Equal(5, IO.File.ReadAllLines(dir & "out.csv").Length)
        Assert.Contains("Report:" & vbTab & "ForestLandscapePlan", IO.File.ReadAllText(IO.Directory.GetFiles(dir, "Log*.txt")(0)))
    End Sub

    ' A batch of text.csv (its si column; T2 is Fdc 70 / Hwc 30) with the per-species Stand report to
    ' a SQL script: the stands get rows, and each species row holds that species' own values.
    <Fact>
    Public Sub TextSiteIndexColumnBatchToSqlPerSpecies()
        Dim dir As String = StandSqlBatch("tipsy15_sql", enumFileType.TextDelimited, True, "text.csv", "text.csv")
        Dim sql As String = IO.File.ReadAllText(dir & "out.sql")
        Dim fdc As String = Regex.Match(sql, "'T2',[^,]*,'FDC',60,([^)]*)").Groups(1).Value
        Dim hwc As String = Regex.Match(sql, "'T2',[^,]*,'HWC',60,([^)]*)").Groups(1).Value
        Assert.NotEqual("", fdc)
        Assert.NotEqual(fdc, hwc)
    End Sub

    ' Two input files batched in custom mode into one SQL script: one CREATE TABLE, and the second
    ' file's rows go on with new row ids in a statement of their own, so the script loads whole.
    <Fact>
    Public Sub TwoFilesBatchToOneSqlScript()
        Dim dir As String = StandSqlBatch("tipsy26_sql2", enumFileType.TextDelimited, True, "text.csv", "a.csv", "b.csv")
        Dim psi As New ProcessStartInfo("sqlite3", "-bail :memory: "".read " & dir & "out.sql"" ""SELECT COUNT(*) - COUNT(DISTINCT RowID), COUNT(DISTINCT StandID) FROM VELVERO_SPECIES""") With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(psi)
            Dim res As String = p.StandardOutput.ReadToEnd & p.StandardError.ReadToEnd
            p.WaitForExit()
            Assert.Equal("0|6", res.Trim)
        End Using
    End Sub

    ' A database report of stands with errors and no error file asked for: the batch still writes
    ' its output.
    <Fact>
    Public Sub SqlBatchWithoutErrorFile()
        Dim dir As String = StandSqlBatch("tipsy26_sqlnoerr", enumFileType.Tass_Input, False, "tsr.csv", "tsr.csv")
        Assert.Contains("(1,1,'S1',", IO.File.ReadAllText(dir & "out.sql"))
    End Sub

    ' Auto-detect of fixed widths with "Begin Processing at line" 2 counts both data lines below the header.
    <Fact>
    Public Sub FixedWidthAutoDetectFromSecondLine()
        curImport = New clsImport With {.eFileType = enumFileType.TextFixed}
        Run(f, "CreateTemplateBTP")
        curImport.cFiles = {New clsImportFile With {.sFilename = dataDir & "fixed.dat"}}
        Run(f, "ShowImport", curImport)
        f.numFirstLine.Value = 2
        Run(f, "cmdTemplateFind_Click", Nothing, EventArgs.Empty)
        Assert.Equal(5, curImport.cTemplate.cColumns.Length)
    End Sub

    ' Save Regimes (ToRegime after its folder dialog) writes an .rgm per stand, and the Regime
    ' input type reads them back as stands.
    <Fact>
    Public Sub SavedRegimesImportBack()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "tipsy11_rgm") & "/"
        If IO.Directory.Exists(dir) Then IO.Directory.Delete(dir, True)
        IO.Directory.CreateDirectory(dir)
        Dim src() As modStand.clsStand = {modStand.cDefaultStands(0), modStand.cDefaultStands(1)}
        For Each s As modStand.clsStand In src
            WriteFileFansier(s, glbRange, dir, True)
        Next
        Dim files() As String = IO.Directory.GetFiles(dir, "*.rgm")
        Array.Sort(files)
        Dim st = Import(enumFileType.RGM, files)
        Assert.Equal(2, st.Count)
        Assert.Equal(src(0).ToString, st(0).ToString)
        Assert.Equal(Species(src(1)), Species(st(1)))
    End Sub

    ' Export Table's two formats (exportTable after its dialog) of the Stands tab's report table.
    <Fact>
    Public Sub ExportTableTextAndCsv()
        Run(f, "CalcStands", modStand.cDefaultStands(0), modRangeNew.getRange("0-150:10"))
        Dim txt As New Text.StringBuilder, csv As New Text.StringBuilder
        tableToText(txt, f.entStand)
        tableToCSV(csv, f.entStand)
        Dim t() As String = txt.ToString.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim c() As String = csv.ToString.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.Equal(f.entStand.Rows.Count + 1, t.Length)
        Assert.Equal(t.Length, c.Length)
        Assert.Equal(f.entStand.Rows(6).sValues, t(7).Split(CChar(vbTab)))
        Assert.Equal(t(7).Split(CChar(vbTab)), c(7).Split(","c))
    End Sub

    ' Copy Table on the Stands tab puts the report table's text on the clipboard.
    <Fact>
    Public Sub CopyTableToClipboard()
        Run(f, "CalcStands", modStand.cDefaultStands(0), modRangeNew.getRange("0-150:10"))
        f.tabsMain.SelectedTab = f.tabStands
        Run(f, "CopyTableToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Assert.Equal(f.entStand.GetText, Windows.Forms.Clipboard.GetText)
        Assert.Contains(vbTab & "30" & vbTab, Windows.Forms.Clipboard.GetText)
    End Sub

    ' Save (.velvero) and open it again: the stands come back with their species.
    <Fact>
    Public Sub VelveroSaveAndOpen()
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), "tipsy11.velvero")
        Import(enumFileType.DBF, "stands.dbf")
        SetBTCfilename(fn)
        SaveVELVERO()
        Import(enumFileType.DBF, "badsp.dbf")
        LoadVELVERO(fn)
        Assert.Equal(3, f.lstStands.cStands.Count)
        Assert.Equal("FDC HWC", Species(f.lstStands.cStands(1)).ToUpper)
    End Sub

    ' The stands selected in the list are saved in the project's [Selected] section and come back
    ' selected when it is opened.
    <Fact>
    Public Sub VelveroKeepsSelectedStands()
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), "tipsy24_selected.velvero")
        Dim st = Import(enumFileType.DBF, "stands.dbf")
        For Each s As modStand.clsStand In {st(0), st(2)}
            s.bSelected = True
            f.lstStands.cSelectedStands.Add(s)
        Next
        SetBTCfilename(fn)
        SaveVELVERO()
        LoadVELVERO(fn)
        Dim sel = f.lstStands.cSelectedStands
        Assert.Equal({"A1", "A3"}, sel.Select(Function(s) s.ToString).ToArray)
        Assert.All(sel, Sub(s) Assert.True(s.bSelected))
        f.lstStands.ClearSelected()
    End Sub

    ' A text file whose cells are all quoted, as spreadsheets write them: the quotes are not part of
    ' the names and values.
    <Fact>
    Public Sub QuotedCsvImport()
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), "tipsy24_quoted.csv")
        IO.File.WriteAllLines(fn, Array.ConvertAll(IO.File.ReadAllLines(dataDir & "text.csv"),
                                                   Function(l) """" & l.Replace(",", """,""") & """"))
        Dim st = Import(enumFileType.TextDelimited, fn)
        Assert.Equal("T2", st(1).ToString)
        Assert.Equal("FDC HWC", Species(st(1)).ToUpper)
    End Sub

    ' A report saved from the report designer and loaded again keeps its header options and
    ' integer stand ID, which are saved as 1 and 0.
    <Fact>
    Public Sub SavedReportKeepsHeaderOptions()
        Dim fn As String = IO.Path.Combine(IO.Path.GetTempPath(), "tipsy24_header.rpt")
        Dim rpt As clsOutputReport = modOutput.LoadReport(f.FindFile("Stand.rpt"), New Windows.Forms.ListBox)
        rpt.bUseIntegerStandID = True
        rpt.cOutputHeader.bTU_Area = False
        rpt.SetPath(fn)
        modOutput.SaveReport(rpt)
        Dim back As clsOutputReport = modOutput.LoadReport(fn, New Windows.Forms.ListBox)
        Assert.True(back.bUseIntegerStandID)
        Assert.True(back.cOutputHeader.bModelDescription)
        Assert.True(back.cOutputHeader.bSpecies_StockHeight)
        Assert.False(back.cOutputHeader.bTU_Area)
    End Sub

    ' Two yield tables whose years agree but one runs two rows longer: the blend covers the years
    ' both reach.
    <Fact>
    Public Sub InterpolateTablesOfDifferentLength()
        ' (column, row): year, height, volume.
        Dim lo(,) As Double = {{0, 10, 20, 30}, {0, 5, 10, 15}, {0, 100, 200, 300}}
        Dim hi(,) As Double = {{0, 10}, {0, 7}, {0, 140}}
        Dim d(,) As Double = modDatabase.interpolate(hi, lo, 0.5)
        Assert.Equal(1, d.GetUpperBound(1))
        Assert.Equal(10, d(0, 1))
        Assert.Equal(120, d(2, 1), 6)
    End Sub

    <Fact>
    Public Sub ShapefileImport()
        Dim st = Import(enumFileType.SHP_DBF, "map.shp")
        Assert.Equal(3, st.Count)
        Assert.All(st, Sub(s) Assert.NotNull(s.cShape))
    End Sub
End Class
