Imports System.Reflection
Imports SiteTools4
Imports SiteTools4.modColumns
Imports SiteTools4.modSiteTools

' The jobs of SiteTools4 run through the main form's own code, on the form the program starts
' (My.Forms.frmSiteTools, which the modules also reach). Tests share that one form, so they run in
' this one class, one after another.
Public Class FormJobs
    Private Shared ReadOnly f As frmSiteTools = StartForm()

    Private Shared Function StartForm() As frmSiteTools
        ' The program reads style.txt from the folder of the process's exe, which under the test host
        ' is the host's own folder, so the styles shipped beside SiteTools4.exe are read here first.
        modReport.bDefault = New Drawing.Bitmap(1000, 1000)
        modReport.gDefault = Drawing.Graphics.FromImage(modReport.bDefault)
        modReport.LoadNonForm(Path.Combine(BinDir, "style.txt"))
        Dim frm As frmSiteTools = SiteTools4.My.MyProject.Forms.frmSiteTools
        frm.Show()
        Application.DoEvents()
        Return frm
    End Function

    Private Shared ReadOnly Property BinDir As String
        Get
            Return AppDomain.CurrentDomain.BaseDirectory
        End Get
    End Property

    Private Shared Function Run(name As String, ParamArray args() As Object) As Object
        Return GetType(frmSiteTools).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public).Invoke(f, args)
    End Function

    Private Shared Sub SelectSpecies(code As String)
        For i As Integer = 0 To f.cmbAllSpecies.Items.Count - 1
            If CType(f.cmbAllSpecies.Items(i), modSINDEXspecies.clsAllSpecies).code = code Then f.cmbAllSpecies.SelectedIndex = i
        Next
    End Sub

    ''' <summary>Site index from age and height for two species; a height of 0 gives no answer.</summary>
    Private Shared Function Calc(code As String, age As String, ht As String, Optional method As Integer = 1) As String
        f.tabsMain.SelectedIndex = 0
        SelectSpecies(code)
        f.cmbMethod.SelectedIndex = method ' 1: Site index - by age and height, 2: by growth intercept
        Run("UpdateCalcuTable")
        f.txtVar1.Text = age
        f.txtVar2.Text = ht
        Run("UpdateCalculator")
        Return f.txtOut1.Text
    End Function

    <Fact>
    Public Sub Calculator_SiteIndexBySpecies_AndOutOfRange()
        Dim fd As Double = CDbl(Calc("Fd", "40", "30"))
        Dim pl As Double = CDbl(Calc("Pl", "40", "30"))
        Assert.InRange(fd, 20.0, 40.0)
        Assert.NotEqual(fd, pl)
        Dim taller As Double = CDbl(Calc("Fd", "40", "35"))
        Assert.True(taller > fd)
        Assert.False(IsNumeric(Calc("Fd", "50", "0")) AndAlso CDbl(Calc("Fd", "50", "0")) > 0)
    End Sub

    <Fact>
    Public Sub Table_EditedAxis_GivesOneColumnPerValue()
        f.tabsMain.SelectedIndex = 1
        f.cmbMethod.SelectedIndex = 0 ' Height - by age and site index
        Dim c As clsCalc = CType(f.cmbMethod.SelectedItem, clsCalc)
        cInteractive.cRange(c.eInputY).cItem(0).SetValues("15, 25, 35")
        cInteractive.cRange(c.eInputY).UpdateValues()
        Run("ShowCalcuTable")
        Assert.Equal(3, cInteractive.Cols.GetUpperBound(0)) ' X column plus 3 site index columns
        Assert.True(cInteractive.Data.GetUpperBound(1) >= cInteractive.cRange(c.eInputX).Values.Length - 1)
        ' Height grows with site index along a row.
        Assert.True(cInteractive.Data(3, 5) > cInteractive.Data(1, 5))
        ' The table goes to Plotsy as a .tdt in the folder Plotsy watches.
        Dim tdt As String = pathPlotsyTemp & "SiteTools.tdt"
        If File.Exists(tdt) Then File.Delete(tdt)
        Run("PlotResults")
        Dim lines() As String = File.ReadAllLines(tdt)
        Assert.Equal("STANDARD", lines(1))
        Assert.Contains("Height @ Site Index = 35", lines(Array.IndexOf(lines, "*ColName") + 1))
    End Sub

    <Fact>
    Public Sub Reports_TxtCsvPdf_FromTheReportRows()
        f.tabsMain.SelectedIndex = 0
        Calc("Fd", "50", "30")
        Run("ShowCalcuTable")
        Assert.Contains("Site Index (m):", modReport.ReportToText(False))
        Assert.Contains(",Douglas-fir", modReport.ReportToText(True).Replace(vbTab, ","))
        Dim pdf As String = Path.Combine(Path.GetTempPath(), "st4-report.pdf")
        Assert.Equal(0, modPDF.ReportToPDF(pdf, False))
        Assert.StartsWith("%PDF", File.ReadAllText(pdf))
    End Sub

    <Fact>
    Public Sub Project_SaveAndOpenSti_RestoresCalculator()
        f.tabsMain.SelectedIndex = 0
        Calc("Pl", "40", "20")
        Dim sti As String = Path.Combine(Path.GetTempPath(), "st4-project.sti")
        SaveSTI(sti)
        f.NewProject()
        f.ToScreen()
        Assert.NotEqual(20.0, cInteractive.calcHT)
        LoadST(sti)
        Assert.Equal(20.0, cInteractive.calcHT)
        Assert.Equal("Pl", CType(f.cmbAllSpecies.SelectedItem, modSINDEXspecies.clsAllSpecies).code)
    End Sub

    ''' <summary>Two data files cut by the shipped template and processed to output files.</summary>
    <Fact>
    Public Sub Batch_TemplateAndTwoFiles_ProcessedToOutput()
        f.tabsMain.SelectedIndex = 2
        Dim dir As String = Path.Combine(Path.GetTempPath(), "st4-batch")
        If Directory.Exists(dir) Then Directory.Delete(dir, True)
        Directory.CreateDirectory(dir)
        Dim a As String = Path.Combine(dir, "a.csv"), b As String = Path.Combine(dir, "b.csv")
        File.WriteAllText(a, "Plot,Species,BH Age,Height" & vbCrLf & "1,Fd,50,30" & vbCrLf & "2,Pl,40,20" & vbCrLf)
        File.WriteAllText(b, "Plot,Species,BH Age,Height" & vbCrLf & "7,Sw,60,25" & vbCrLf)
        Dim t As clsBatchTemplate = Nothing
        LoadTemplate(Path.Combine(BinDir, "templates", "plots.stt"), t)
        cBatch.cTemplate = t
        ReDim cBatch.cFiles(1)
        cBatch.cFiles(0) = New clsFileInfo : cBatch.cFiles(1) = New clsFileInfo
        cBatch.curFileID = 0
        f.LoadFile(a, 0)
        f.LoadFile(b, 1)
        Run("ApplyTemplate")
        ' Species, age and height in: site index is calculated and shown.
        Dim si As clsColumnOut = Array.Find(t.cColOut, Function(c) c.eCalcType = eBCalc.SiteAgeHeight)
        si.Display = True
        t.ChangedOn = Now
        For i As Integer = 0 To 1
            Dim errInfo As String = ""
            cBatch.cFiles(i).OutputFilename = modPlotsy.OutputFileName(cBatch.cFiles(i).InputFilename, t, errInfo)
            Assert.Equal("", errInfo)
            Run("CalcBatch", cPref, False, i)
            File.WriteAllText(cBatch.cFiles(i).OutputFilename, CStr(Run("TextBatch", i)))
        Next
        Dim outA() As String = File.ReadAllLines(Path.Combine(dir, "a.out"))
        Dim outB() As String = File.ReadAllLines(Path.Combine(dir, "b.out"))
        Dim head As Integer = Array.FindIndex(outA, Function(l) l.StartsWith("Plot,"))
        Assert.Contains("Site Index", outA(head))
        Assert.StartsWith("1,Fd,50,30", outA(head + 1))
        Assert.StartsWith("2,Pl,40,20", outA(head + 2))
        Assert.True(CDbl(outA(head + 1).Split(","c)(4)) > 0)
        Assert.StartsWith("7,Sw,60,25", outB(Array.FindIndex(outB, Function(l) l.StartsWith("Plot,")) + 1))
    End Sub

    ''' <summary>A linked years-to-breast-height column, blank in one row: site index still comes from age and height, by the growth-intercept curve where it applies.</summary>
    <Fact>
    Public Sub Batch_LinkedY2BHColumn_SiteIndexFromAgeAndHeight()
        f.tabsMain.SelectedIndex = 2
        Dim a As String = Path.Combine(Path.GetTempPath(), "st4-y2bh.csv")
        File.WriteAllText(a, "Plot,Species,BH Age,Height,Y2BH" & vbCrLf & "1,Fd,50,30,6" & vbCrLf & "2,Pl,40,20," & vbCrLf & "3,Fd,30,20,6" & vbCrLf)
        Dim t As clsBatchTemplate = Nothing
        LoadTemplate(Path.Combine(BinDir, "templates", "plots.stt"), t)
        ReDim Preserve t.cColIn(4)
        t.cColIn(4) = New clsColumnIn With {.Name = "Y2BH", .Process = True, .eType = eInput.Y2BH, .ColumnNumber = 4}
        cBatch.cTemplate = t
        ReDim cBatch.cFiles(0)
        cBatch.cFiles(0) = New clsFileInfo
        cBatch.curFileID = 0
        f.LoadFile(a, 0)
        Run("ApplyTemplate")
        Array.Find(t.cColOut, Function(c) c.eCalcType = eBCalc.SiteAgeHeight).Display = True
        Run("CalcBatch", cPref, False, 0)
        Dim lines() As String = CStr(Run("TextBatch", 0)).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Dim head As Integer = Array.FindIndex(lines, Function(l) l.StartsWith("Plot,"))
        Dim si As Integer = Array.FindIndex(lines(head).Split(","c), Function(h) h.Contains("Site Index"))
        Assert.True(CDbl(lines(head + 1).Split(","c)(si)) > 0)
        Assert.True(CDbl(lines(head + 2).Split(","c)(si)) > 0)
        ' Breast-height age 30 is in the growth-intercept range: the calculator's growth-intercept site index.
        Assert.Equal(CDbl(Calc("Fd", "30", "20", 2)), CDbl(lines(head + 3).Split(","c)(si)), 1)
    End Sub

    ''' <summary>Which calculations a template offers depends on the input columns it has.</summary>
    <Fact>
    Public Sub BatchTemplate_ColumnRules()
        Dim Usable = Function(types() As eInput) As eBCalc()
                         Dim t As New clsBatchTemplate
                         For i As Integer = 0 To types.GetUpperBound(0)
                             ReDim Preserve t.cColIn(i)
                             t.cColIn(i) = New clsColumnIn With {.Process = True, .eType = types(i), .ColumnNumber = i}
                         Next
                         cBatch.cTemplate = t
                         Run("SetupOutputCols")
                         Return (From c In t.cColOut Where c.Useable AndAlso c.ColInID = -1 Select c.eCalcType).ToArray
                     End Function
        ' Age and height: site index, both curve versions, and the other age type.
        Dim siCalc() As eBCalc = Usable({eInput.Species, eInput.BHAge, eInput.Height})
        Assert.Contains(eBCalc.SiteAgeHeight, siCalc)
        Assert.Contains(eBCalc.SiteNoGIAgeHeight, siCalc)
        Assert.Contains(eBCalc.TotalAge, siCalc)
        Assert.DoesNotContain(eBCalc.HeightAgeSiteSmooth, siCalc)
        ' Age and site index: height instead.
        Dim htCalc() As eBCalc = Usable({eInput.Species, eInput.TAge, eInput.SiteIndex})
        Assert.Contains(eBCalc.HeightAgeSiteSmooth, htCalc)
        Assert.Contains(eBCalc.BHAge, htCalc)
        Assert.DoesNotContain(eBCalc.SiteAgeHeight, htCalc)
        ' Years to breast height only when no column gives it; conversion only with both references.
        Assert.DoesNotContain(eBCalc.YearsToBH, Usable({eInput.Species, eInput.Y2BH, eInput.Height}))
        Assert.Contains(eBCalc.SiteConversion, Usable({eInput.Species, eInput.ReferenceSpecies, eInput.ReferenceSI}))
    End Sub

    ''' <summary>
    ''' Print preview: a page as prnTable_PrintPage sets it up (thousandths of an inch at page scale
    ''' 0.1) gets the whole report from its left margin. Drawn on a bitmap, as Mono previews, since
    ''' the PrintDocument itself needs an installed printer.
    ''' </summary>
    <Fact>
    Public Sub PrintPreview_DrawsTheReportOnThePage()
        f.tabsMain.SelectedIndex = 0
        Calc("Fd", "50", "30")
        Run("ShowCalcuTable")
        Dim img As New Drawing.Bitmap(850, 1100)
        Using g As Drawing.Graphics = Drawing.Graphics.FromImage(img)
            g.Clear(Drawing.Color.White)
            g.PageScale = 0.1
            Assert.Equal(0, modPrint.PrintReport(g, 9500, 0, 0, 0, "Report"))
        End Using
        ' Ink in the left third of the page's top half, where the report rows are.
        Dim ink As Integer = 0
        For x As Integer = 0 To img.Width \ 3 Step 2
            For y As Integer = 0 To img.Height \ 2 Step 2
                If img.GetPixel(x, y).GetBrightness < 0.5 Then ink += 1
            Next
        Next
        Assert.True(ink > 200, "ink " & ink)
    End Sub

    ''' <summary>A saved template reads back as it was: output folder and name, a space delimiter, an unnamed column.</summary>
    <Fact>
    Public Sub Template_SavedAndLoaded_KeepsItsSettings()
        Dim t As New clsBatchTemplate With {.eInDel = eDelim.Other, .OtherInDelim = " "c, .UserFolder = "runs\", .UserFilename = "plotsout"}
        t.cColIn = {New clsColumnIn With {.Name = "", .Process = True, .ColumnNumber = 2, .eType = eInput.Height}}
        Dim stt As String = Path.Combine(Path.GetTempPath(), "st4-saved.stt")
        SaveTemplate(stt, t)
        Dim back As clsBatchTemplate = Nothing
        LoadTemplate(stt, back)
        Assert.Equal({"runs\", "plotsout"}, {back.UserFolder, back.UserFilename})
        Assert.Equal(" "c, back.OtherInDelim)
        Assert.Equal(2, back.cColIn(0).ColumnNumber)
    End Sub

    ''' <summary>A .bth batch file: fixed-width input, output columns at the characters it gives.</summary>
    <Fact>
    Public Sub ImportBth_FixedOutputAtItsColumns()
        f.tabsMain.SelectedIndex = 2
        Dim dir As String = Path.Combine(Path.GetTempPath(), "st4-bth")
        Directory.CreateDirectory(dir)
        Dim dat As String = Path.Combine(dir, "plots.dat"), bth As String = Path.Combine(dir, "run.bth")
        File.WriteAllText(dat, "Fd    25  18.5" & vbCrLf & "Pl    40  20.0" & vbCrLf)
        File.WriteAllText(bth, "INPUT_FILE_NAME " & dat & vbCrLf & "INPUT_SPEC_HEADER Y  0  3  1" & vbCrLf &
                          "INPUT_BHAGE_HEADER Y  4  7  1" & vbCrLf & "INPUT_THEIGHT_HEADER Y  8  13  1" & vbCrLf &
                          "OUTPUT_SINDEX_HEADER Y  20  25  1" & vbCrLf)
        cBatch.cTemplate = New clsBatchTemplate
        f.ImportBTH(bth)
        Run("ApplyTemplate")
        cBatch.cTemplate.eOutDel = eDelim.Fixed
        cBatch.cTemplate.OutputFileHeader = False
        Run("CalcBatch", cPref, False, 0)
        Dim lines() As String = CStr(Run("TextBatch", 0)).Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
        Assert.StartsWith("Fd    25  18.5", lines(1))
        Assert.True(CDbl(lines(1).Substring(19)) > 0)
        Assert.Equal("SINDEX", lines(0).Substring(19).Trim)
    End Sub

    ''' <summary>A .bth naming its input file without a folder, with fields padded by runs of spaces.</summary>
    <Fact>
    Public Sub ImportBth_InputFileBesideTheBth_AnyPadding()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "st4-bth-beside")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "beside.dat"), "Fd    25  18.5" & vbCrLf)
        Dim bth As String = Path.Combine(dir, "run.bth")
        File.WriteAllText(bth, "INPUT_FILE_NAME beside.dat" & vbCrLf & "INPUT_THEIGHT_HEADER Y   8    13         1" & vbCrLf)
        cBatch.cTemplate = New clsBatchTemplate
        f.ImportBTH(bth)
        Assert.Equal(Path.Combine(dir, "beside.dat"), cBatch.cFiles(0).InputFilename)
        Assert.Equal("Fd    25  18.5", cBatch.cFiles(0).DataRows(0))
        Assert.Equal({8, 6}, {cBatch.cTemplate.cColIn(0).firstChar, cBatch.cTemplate.cColIn(0).numbChar})
    End Sub

    <Fact>
    Public Sub Calculator_YearsToBH_FollowsTheSiteIndexTypedIn()
        f.tabsMain.SelectedIndex = 0
        SelectSpecies("Fd")
        f.cmbMethod.SelectedIndex = 3 ' Years to bh - by site index
        Run("UpdateCalcuTable")
        f.txtVar2.Text = "40"
        Run("UpdateCalculator")
        Dim y40 As Double = CDbl(f.txtOut1.Text)
        f.txtVar2.Text = "20"
        Run("UpdateCalculator")
        Assert.True(CDbl(f.txtOut1.Text) > y40)
    End Sub

    ''' <summary>Output preferences kept by Save Defaults (SaveSTI) come back when the file is read.</summary>
    <Fact>
    Public Sub SavedPreferences_KeepEstimationAndGI()
        Dim sti As String = Path.Combine(Path.GetTempPath(), "st4-pref.sti")
        cPref.SiteIndexEstMeth = eEstimate.Direct
        cPref.SiteIndexUseGI = False
        cPref.SurrogatesShareGI = True
        SaveSTI(sti)
        cPref = New clsPref
        LoadSTI(sti)
        Assert.Equal(eEstimate.Direct, cPref.SiteIndexEstMeth)
        Assert.False(cPref.SiteIndexUseGI)
        Assert.True(cPref.SurrogatesShareGI)
        cPref = New clsPref
    End Sub

    ''' <summary>A reopened species table puts the interior code, not the coast one, in the planted-interior slot.</summary>
    <Fact>
    Public Sub ReopenedSpeciesTable_PlantedInteriorIsInterior()
        Dim sti As String = Path.Combine(Path.GetTempPath(), "st4-species.sti")
        Dim stb As String = Path.ChangeExtension(sti, ".stb")
        f.NewProject()
        SaveSTI(sti)
        SaveSTB(stb)
        For Each load As Action In {Sub() LoadSTI(sti), Sub() LoadSTB(stb)}
            load()
            Dim fd As modSINDEXspecies.clsAllSpecies = Array.Find(modSINDEXspecies.cAllSpecies, Function(a) a.code = "Fd")
            Assert.Equal("Fdi", fd.cSpecCurve(eRegen.Planted, eLocation.Interior).cSpec.code)
        Next
        f.ToScreen()
    End Sub

    ''' <summary>A batch project of two files, saved and opened again, is shown and processed.</summary>
    <Fact>
    Public Sub BatchProject_ReopenedIsShownAndProcessed()
        f.tabsMain.SelectedIndex = 2
        Dim dir As String = Path.Combine(Path.GetTempPath(), "st4-stb")
        Directory.CreateDirectory(dir)
        Dim a As String = Path.Combine(dir, "a.csv"), b As String = Path.Combine(dir, "b.csv")
        File.WriteAllText(a, "Plot,Species,BH Age,Height" & vbCrLf & "1,Fd,50,30" & vbCrLf)
        File.WriteAllText(b, "Plot,Species,BH Age,Height" & vbCrLf & "7,Sw,60,25" & vbCrLf)
        f.NewProject()
        LoadTemplate(Path.Combine(BinDir, "templates", "plots.stt"), cBatch.cTemplate)
        ReDim cBatch.cFiles(1)
        cBatch.cFiles(0) = New clsFileInfo : cBatch.cFiles(1) = New clsFileInfo
        f.LoadFile(a, 0)
        f.LoadFile(b, 1)
        cPref.Loc = cLocation(1)
        Dim stb As String = Path.Combine(dir, "two.stb")
        SaveSTB(stb)
        f.NewProject()
        f.ToScreen()
        LoadST(stb)
        Assert.True(f.cmdProcess.Enabled)
        Assert.Same(cLocation(1), f.cmbLocation.SelectedItem)
        Run("CalcBatch", cPref, False, 1)
        Assert.Contains("7,Sw,60,25", CStr(Run("TextBatch", 1)))
    End Sub
End Class
