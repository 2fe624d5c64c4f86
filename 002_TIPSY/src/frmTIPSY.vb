' Sets up a desktop application's main form: command-line arguments choose between interactive and
' batch modes and fill the input, output and error file names. Folder paths are then resolved,
' with a per-user documents folder seeded from a Samples folder on first run, before species, help
' topics, the about text and a start timer. FindFile resolves every data, settings and report file
' by checking the documents folder, the startup folder and the executable folder in that order, so
' SetupPaths must run before SetupDatabase or SetupDatabaseGUI. SetupDatabase loads settings,
' lookup tables, report definitions and the queued database files, and SetupDatabaseGUI fills
' combo boxes, off-screen drawing surfaces and the stand list from shared collections. Option
' Compare Text makes every = and Select Case string comparison in this file case-insensitive.
Option Compare Text
Option Explicit On
Option Strict On

Imports System.Drawing.Drawing2D
Imports System.Reflection.Emit
Imports TIPSY.modOutput
Imports System.Text
Imports VB = Microsoft.VisualBasic

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Starts True and is cleared by PreviewCommandLine for /FLP, /TSR and /NO_GUI; Load reads it
    ''' to decide whether SetupInterface runs, and PreviewCommandLine reads it before reporting
    ''' argument warnings.
    ''' </summary>
    Friend bGUI As Boolean = True

    ''' <summary>
    ''' The three names are filled in this order by plain command-line arguments; an empty string
    ''' means the slot is still free.
    ''' </summary>
    Friend sInputFilename As String = ""
    Friend sOutputFilename As String = ""
    Friend sErrorFilename As String = ""
    ''' <summary>
    ''' /FLP sets both flags and /TSR sets only isTSRmode, so the arguments never set isFLPmode
    ''' without isTSRmode.
    ''' </summary>
    Friend isTSRmode As Boolean = False
    Friend isFLPmode As Boolean = False

    Friend SpcBetween As Integer = 5

    ''' <summary>
    ''' Opaque (alpha 255) pale red: full red channel with green and blue at 240.
    ''' </summary>
    Friend ReadOnly ltRed As Color = Color.FromArgb(255, 255, 240, 240)
    Friend dbInsertErr As String = ""
    Friend bShowSpecies As Boolean = False

    ''' <summary>
    ''' Together with KeyUp, keeps the two flags true only while Shift or Ctrl is held down and
    ''' lstStands has focus, so other code can read the modifier state without an event argument.
    ''' </summary>
    Private Sub lstStands_KeyDown(sender As Object, e As KeyEventArgs) Handles lstStands.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            bShiftPressed = True
        End If
        If e.KeyCode = Keys.ControlKey Then
            bCTRLPressed = True
        End If

    End Sub

    Private Sub lstStands_KeyUp(sender As Object, e As KeyEventArgs) Handles lstStands.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            bShiftPressed = False
        End If
        If e.KeyCode = Keys.ControlKey Then
            bCTRLPressed = False
        End If
    End Sub

    Friend RedrawStep As Integer = 32767
    Friend bShiftPressed As Boolean = False
    Friend bCTRLPressed As Boolean = False

    ''' <summary>
    ''' Right, centre and left horizontal alignment, each centred vertically; Load runs this first
    ''' so any text drawn with these formats is already set up.
    ''' </summary>
    Private Sub SetupAlignment()
        fmtR.Alignment = StringAlignment.Far
        fmtR.LineAlignment = StringAlignment.Center

        fmtC.Alignment = StringAlignment.Center
        fmtC.LineAlignment = StringAlignment.Center

        fmtL.Alignment = StringAlignment.Near
        fmtL.LineAlignment = StringAlignment.Center
    End Sub

    Private Sub frmTIPSY_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        SetupAlignment()
        ' Must come before SetupInterface because it is what can clear bGUI.
        PreviewCommandLine()
        If bGUI Then SetupInterface()

        ' Runs after PreviewCommandLine, so FindFile and the folder paths are ready before species
        ' loading and any later file lookup.
        SetupPaths()

        LoadSINDEXspecies()

        UpdateAbout()
        SetupHelp()

        ' Enabled last, once paths, species, the about text and help are in place.
        timStart.Enabled = True
    End Sub

    ''' <summary>
    ''' One help collection per editing panel; each entry is "page#anchor|caption", the caption
    ''' after the bar being the text shown for the topic.
    ''' </summary>
    Friend cHelp_StandTU As New clsHelp
    Friend cHelp_Stand As New clsHelp
    Friend cHelp_StandFert As New clsHelp
    Friend cHelp_StandSpecies As New clsHelp
    Friend cHelp_StandDesc As New clsHelp

    Private Sub SetupHelp()
        'Stand Regen specifications help
        cHelp_StandTU.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Specifications_Options.htm#Regen_Type|Regen Method")
        cHelp_StandTU.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Specifications_Options.htm#Delay|Delay")
        cHelp_StandTU.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Specifications_Options.htm#Density|Initial Density")
        cHelp_StandTU.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Specifications_Options.htm#PCT|PCT")
        cHelp_StandTU.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Specifications_Options.htm#Comm._Thinning|Comm. Thinning")

        cHelp_Stand.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Specifications_Options.htm#MiniTOCBookMark12|OAF1")
        cHelp_Stand.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Specifications_Options.htm#MiniTOCBookMark13|OAF2")
        cHelp_Stand.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Specifications_Options.htm#MiniTOCBookMark11|About OAFs")

        cHelp_StandFert.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Specifications_Options.htm#Fertilization|Fertilization")

        cHelp_StandSpecies.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Species_Specifications_Options.htm#Percent_Composition|Percent Composition")
        cHelp_StandSpecies.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Species_Specifications_Options.htm#Site_index_reference|Site index reference")
        cHelp_StandSpecies.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Species_Specifications_Options.htm#Stock_Height__cm_|Stock Height (cm)")
        cHelp_StandSpecies.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Species_Specifications_Options.htm#Genetic_Worth____|Genetic Worth (%)")
        cHelp_StandSpecies.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Species_Specifications_Options.htm#Fertilization_Response|Fertilization Response")

        'Description
        cHelp_StandDesc.addHelp(enumHelp.TIPSYchm, "TIPSY_no_econ\Stand_Description.htm|Stand Description")

    End Sub

    ''' <summary>
    ''' Locate the file from the supplied filename
    ''' Search in this order:
    '''   1. My Documents\BatchTIPSY Composer
    '''   2. startup Folder
    '''   3. executable Folder
    ''' </summary>
    Friend Function FindFile(filename As String) As String
        ' Each path ends in a backslash, so plain concatenation gives a full name; with "oafs.txt"
        ' in both the documents and executable folders, the documents copy wins. With no match,
        ' the bare name is returned and resolves against the current working directory when
        ' opened.
        If IO.File.Exists(pathMyDocVELVERO & filename) Then
            Return pathMyDocVELVERO & filename
        ElseIf IO.File.Exists(pathStartup & filename) Then
            Return pathStartup & filename
        ElseIf IO.File.Exists(pathExe & filename) Then
            Return pathExe & filename
        Else
            Return filename
        End If
    End Function

    ''' <summary>
    ''' Every report goes into lstReports; graph reports go only to the graph combo, others to both
    ''' batch and stand combos. A transposed report is selected in the batch combo, so with several
    ''' the last one added stays selected.
    ''' </summary>
    Private Sub AddReport(cOR As clsOutputReport)
        lstReports.Items.Add(cOR)
        If cOR.bIsGraph Then
            cmbGraphStands.Items.Add(cOR)
        Else
            cmbBatchReports.Items.Add(cOR)
            cmbReportStand.Items.Add(cOR)
        End If

        If cOR.eReportType = enumReportType.transposed Then
            cmbBatchReports.SelectedItem = cOR
        End If
    End Sub
    ''' <summary>
    ''' Every folder path is normalised to end in a backslash, which FindFile and the concatenations
    ''' below depend on.
    ''' </summary>
    Private Sub SetupPaths()
        pathTemp = My.Computer.FileSystem.SpecialDirectories.Temp 'found here - https://docs.microsoft.com/en-us/dotnet/visual-basic/developing-apps/programming/computer-resources/how-to-get-special-folder-paths
        If Not pathTemp.EndsWith("\") Then
            pathTemp &= "\"
        End If
        pathStartup = Application.StartupPath
        If Not pathStartup.EndsWith("\") Then
            pathStartup &= "\"
        End If
        pathExe = Application.ExecutablePath
        ' Cut after the last directory separator and keep it, so "X:\Tool\app.exe" becomes "X:\Tool\"
        ' and matches the other paths that end in a slash.
        pathExe = pathExe.Substring(0, pathExe.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)

        ' Database and help folders sit beside the executable, not in the startup folder.
        pathDB = pathExe & "Database\"
        pathHelp = pathExe & "Help\"


        ' Per-user folder: My Documents plus AppFolderName; samples are copied only when this
        ' folder did not exist yet, so later runs keep the user's edited copies.
        pathMyDocVELVERO = My.Computer.FileSystem.SpecialDirectories.MyDocuments
        If Not pathMyDocVELVERO.EndsWith("\") Then
            pathMyDocVELVERO &= "\"
        End If
        pathMyDocVELVERO &= AppFolderName & "\"
        If Not IO.Directory.Exists(pathMyDocVELVERO) Then
            Dim pathSampleCommon As String
            IO.Directory.CreateDirectory(pathMyDocVELVERO)
            If IO.Directory.Exists(pathMyDocVELVERO) Then
                pathSampleCommon = pathExe & "Samples\"
                Dim pathSampleDest As String = pathMyDocVELVERO
                If Not IO.Directory.Exists(pathSampleDest) Then
                    IO.Directory.CreateDirectory(pathSampleDest)
                End If

                ' GetFiles lists only top-level files, so subfolders of Samples are not copied;
                ' File.Copy overwrites because the third argument is True.
                If IO.Directory.Exists(pathSampleCommon) AndAlso IO.Directory.Exists(pathSampleDest) Then
                    For Each fn As String In IO.Directory.GetFiles(pathSampleCommon)
                        ' GetFiles returns full paths built on pathSampleCommon, so cutting its
                        ' length leaves the bare name: "X:\Tool\Samples\a.txt" becomes "a.txt".
                        Dim sFile As String = fn.Substring(pathSampleCommon.Length)
                        Dim newfile As String = pathSampleDest & sFile
                        AddMsg("Copying sample '" & sFile & "' to: " & pathSampleDest, eMsgTyp.info)
                        IO.File.Copy(fn, newfile, True)
                    Next
                End If
            End If


        End If

        ' Only a save path that is still empty falls back to the documents folder.
        If pathSave = "" Then pathSave = pathMyDocVELVERO

    End Sub

    ''' <summary>
    ''' Draws charts into off-screen bitmaps with their own Graphics objects and fills the lookup
    ''' combos; reads shared collections and calls FindFile, so SetupPaths must have run.
    ''' </summary>
    Private Sub SetupDatabaseGUI()
        'reserve space for the charts
        bGraphOAF = New Bitmap(pnlGraphOAF.Width, pnlGraphOAF.Height)
        gGraphOAF = Graphics.FromImage(bGraphOAF)
        gGraphOAF.CompositingQuality = CompositingQuality.HighQuality
        gGraphOAF.InterpolationMode = InterpolationMode.HighQualityBicubic
        gGraphOAF.SmoothingMode = SmoothingMode.HighQuality
        gGraphOAF.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        bGraphFert = New Bitmap(pnlGraphFert.Width, pnlGraphFert.Height)
        gGraphFert = Graphics.FromImage(bGraphFert)
        gGraphFert.CompositingQuality = CompositingQuality.HighQuality
        gGraphFert.InterpolationMode = InterpolationMode.HighQualityBicubic
        gGraphFert.SmoothingMode = SmoothingMode.HighQuality
        gGraphFert.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        ' The 100-pixel floor keeps the stand bitmap at least 100 by 100 even when the panel is
        ' smaller or has zero size, where Bitmap would throw.
        bGraphStands = New Bitmap(Math.Max(100, pnlStandGraph.Width), Math.Max(100, pnlStandGraph.Height))
        gGraphStands = Graphics.FromImage(bGraphStands)
        gGraphStands.CompositingQuality = CompositingQuality.HighQuality
        gGraphStands.InterpolationMode = InterpolationMode.HighQualityBicubic
        gGraphStands.SmoothingMode = SmoothingMode.HighQuality
        gGraphStands.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

        cmbGraphLineColour.Items.Clear()
        cmbGraphLineColour.Items.AddRange(Colours)

        cmbGraphLineStyle.Items.Clear()
        cmbGraphLineStyle.Items.AddRange(LineStyle)

        cmbTableRange.Items.Clear()
        cmbTableRange.Items.AddRange(cRanges)
        ' Setting SelectedIndex to 0 throws on an empty list, so each collection selected this way
        ' must hold at least one item.
        cmbTableRange.SelectedIndex = 0

        cmbStandRange.Items.Clear()
        cmbStandRange.Items.AddRange(cRanges)
        cmbStandRange.SelectedIndex = 0

        cmbUtiliz.Items.Clear()
        cmbUtiliz.Items.AddRange(cUtilizGroup)
        cmbUtiliz.SelectedIndex = 0
        cmbStandTASS.Items.Clear()
        cmbStandTASS.Items.AddRange(cTASSspecies)

        cmbStandVRIspecies.Items.Clear()
        cmbStandVRIspecies.Items.AddRange(cSpeciesVRI)

        cmbStandSINDEX.Items.Clear()
        cmbStandSINDEX.Items.AddRange(cSiteSpecies)
        cmbStandSINDEX.SelectedIndex = 0

        cmbFertRespSpecies.Items.Clear()
        cmbFertRespSpecies.Items.AddRange(cSiteSpecies)
        cmbFertRespSpecies.SelectedIndex = 0

        cmbStandLocation.Items.Clear()
        cmbStandLocation.Items.AddRange(curLocations)
        cmbStandLocation.SelectedIndex = 0


        cmbStandSiteClass.Items.Clear()
        cmbStandSiteClass.Items.AddRange(cSiteClass)
        cmbStandSiteClass.SelectedIndex = 0

        cmbStandBEC.Items.Clear()
        ' sBEC and sBECname are read with the same index, so sBECname must have at least as many
        ' entries as sBEC; each item reads as code, space, name.
        For I = 0 To sBEC.GetUpperBound(0)
            cmbStandBEC.Items.Add(sBEC(I) & " " & sBECname(I))
        Next
        ' Selects the tenth entry, which requires at least ten BEC entries.
        cmbStandBEC.SelectedIndex = 9


        cmbStandSpecSImethod.Items.Clear()
        cmbStandSpecSImethod.Items.AddRange(sSImode)


        lstFertResp.Items.Clear()
        For Each x In cFertResp
            lstFertResp.Items.Add(x)
        Next
        lstFertResp.SelectedIndex = 0

        lstGeneticWorth.Items.Clear()
        For Each x In cDefaultGW
            lstGeneticWorth.Items.Add(x)
        Next
        lstGeneticWorth.SelectedIndex = 0
        txtSourceGW.Text = sSource_GW
        lblFilenameGW.Text = sFilename_GW

        lstStockHeights.Items.Clear()
        For Each x In cDefaultStockHeight
            lstStockHeights.Items.Add(x)
        Next
        lstStockHeights.SelectedIndex = 0
        txtSourceStockHeight.Text = sSource_StockHeight
        lblFilenameStockHeight.Text = sFilename_StockHeight


        cmbStandPNC.Items.Clear()
        cmbStandPNC.Items.AddRange(cPNC)


        ' The stand list is replaced by the default stands and the first is selected, so
        ' cDefaultStands needs at least one element.
        LoadDefaultStands(FindFile("defaultStands.txt"))
        LoadDispSortFilt(FindFile("DispSortFilt.txt"))
        lstStands.cStands.Clear()
        For I = 0 To cDefaultStands.GetUpperBound(0)
            lstStands.cStands.Add(cDefaultStands(I))
        Next
        lstStands.SetSelectedItem(cDefaultStands(0))


        cmbStandDisplay.Items.AddRange(cDisplayTitle)
        cmbStandDisplay.SelectedIndex = 0
        cmbStandSort.Items.AddRange(cDisplaySort)
        cmbStandSort.SelectedIndex = 0
        cmbStandFilter.Items.AddRange(cDisplayFilter)
        cmbStandFilter.SelectedIndex = 0

        ' Runs after the stand selection and the display, sort and filter combos are set, since
        ' those feed the table.
        ShowStandTable()

    End Sub

    ''' <summary>
    ''' Loads configuration, lookup tables, report definitions and base database files in a fixed
    ''' order; file names go through FindFile, and the link labels show which copy was used.
    ''' </summary>
    Private Sub SetupDatabase()
        CreateSettings()

        Dim settingsFN = FindFile("settings.txt")
        LoadSettings(settingsFN)
        lnkFilenameSettings.Text = settingsFN

        LoadStyles(FindFile("style.txt"))


        Dim utilizFN = FindFile("utiliz.txt")
        LoadUtiliz(utilizFN)
        lnkFilenameUtilization.Text = utilizFN

        Dim OAFfn = FindFile("oafs.txt")
        LoadOAFs(OAFfn)
        ' OAF values are calculated right after they are read.
        calcOAFs()
        lnkFilenameOAFs.Text = OAFfn

        CreateDistricts()

        LoadDBColumns(FindFile("OutputColumns.txt"))
        Dim rangesfn = FindFile("TableRange.txt")
        LoadRanges(rangesfn)

        '20200708 batch file type now moved to settings
        cmbBatchFileType.Items.Clear()
        cmbBatchFileType.Items.AddRange(sOutputDelim)
        ' The saved delimiter setting is used directly as a list index; a value outside
        ' sOutputDelim's range throws here.
        cmbBatchFileType.SelectedIndex = cSettingItems(enumSetting.csvDelimitor).iVal

        '20200417 batch stand identifier can be integer or text now
        cmbReportStandIdentifier.Items.AddRange(sOutputIdentifier)
        chkReportStandIdentInteger.Checked = False

        cmbReportType.Items.Clear()
        cmbReportType.Items.AddRange(sReportType)
        cmbReportType.SelectedIndex = 0

        cmbReportColumnType.Items.Clear()
        cmbReportColumnType.Items.AddRange(cAllColumns)

        cmbGroup.Items.Clear()
        For Each x In cAllGroups
            ' Hidden groups are left out of the combo, so at least one visible group is needed for
            ' the selection below.
            If x.bHidden Then Continue For
            cmbGroup.Items.Add(x)
        Next
        cmbGroup.SelectedIndex = 0

        Dim cRpts() As String = {"Yield.rpt",
                                 "VolHtMai.rpt",
                                 "Stand.rpt",
                                 "Stock.rpt",
                                 "VPT.rpt",
                                 "Logs.rpt",
                                 "Lumber.rpt",
                                 "Industrial.rpt",
                                 "Mortality.rpt",
                                 "Biomass.rpt",
                                 "Carbon.rpt",
                                 "CO2e.rpt",
                                 "TimberSupply.rpt",
                                 "Wildlife.rpt"
            }

        ' Searched in the same folder order FindFile uses.
        FindReports(cRpts, pathMyDocVELVERO)
        FindReports(cRpts, pathStartup)
        FindReports(cRpts, pathExe)

        ' Both are cleared so a report that fails to load leaves them Nothing; the file-name test
        ' is case-insensitive under Option Compare Text.
        cTSRreport = Nothing
        cFLPreport = Nothing
        For Each rptFN As String In cRpts
            Dim cOR = LoadReport(FindFile(rptFN), lstReports)
            If cOR IsNot Nothing Then
                AddReport(cOR)
                If rptFN = "TimberSupply.rpt" Then
                    cTSRreport = cOR
                End If
                If rptFN = "ForestLandscapePlan.rpt" Then
                    cFLPreport = cOR
                End If
            Else
                ' A missing report is logged as an error and the loop goes on with the rest.
                AddMsg("Report not found: " & rptFN, eMsgTyp.err)
            End If
        Next

        ' Needs at least one non-graph and one graph report; the batch combo is only defaulted
        ' when AddReport selected no transposed report.
        cmbReportStand.SelectedIndex = 0
        If cmbBatchReports.SelectedIndex < 0 Then cmbBatchReports.SelectedIndex = 0
        cmbGraphStands.SelectedIndex = 0

        Dim vriFN = FindFile("vriSpecies.txt")
        LoadSpeciesVRI(vriFN)
        lnkFilenameSpeciesVRI.Text = vriFN

        Dim fertRespFN = FindFile("FertRespZENLANIA.txt")
        LoadFert(fertRespFN, False)
        lnkFilenameFertResp.Text = fertRespFN

        LoadGW(FindFile("gw.txt"))
        LoadStockHeights(FindFile("stockheights.txt"))

        ' Matches any extension starting with "ta".
        Dim sFltr = "*.ta*"

        '20200918 Remove dependency checkbox
        AddMsg(IIf(True, "Delay loading", "Ignoring").ToString & " Full database files.", eMsgTyp.info)
        AddMsg(IIf(False, "Delay loading", "Ignoring").ToString & " Commercial Thin database files.", eMsgTyp.info)
        AddMsg(IIf(True, "Delay loading", "Ignoring").ToString & " PCT database files.", eMsgTyp.info)


        Dim dbFn() As String = IO.Directory.GetFiles(pathDB, sFltr)
        ' Name order (as on Windows), so each species' base .tab file is registered before its deferred ones.
        Array.Sort(dbFn)
        ' Sized for every matching file; the first iNdx slots hold indices into dbFn of the files
        ' queued for loading.
        Dim dbMax(dbFn.GetUpperBound(0)) As Integer
        Dim iNdx As Integer = 0
        For n = 0 To dbFn.GetUpperBound(0)
            Dim s As String = IO.Path.GetFileName(dbFn(n))

            Dim cExt As String = s.Substring(s.Length - 3)
            ' Strips the last four characters, the dot and a three-character extension:
            ' "ABCDEFGHXY.tab" leaves "ABCDEFGHXY", ten characters, so it is queued.
            s = s.Remove(s.Length - 4, 4)

            ' Names shorter than 10 characters before the extension have no species code; together with
            ' the check below, only names of exactly 10 characters are queued.
            Dim species As String = If(s.Length >= 10, s.Substring(8, 2), "")

            If s.Length = 10 Then
                dbMax(iNdx) = n
                iNdx += 1
            End If
        Next
        tooProgress.Visible = True
        ' Progress runs from 0 to iNdx - 1, one step per queued file.
        tooProgress.Maximum = iNdx - 1
        AddMsg("Processing " & iNdx.ToString & " database files.", eMsgTyp.info)

        For n = 0 To iNdx - 1
            tooProgress.Value = n
            ' Files load in sorted order through the dbMax indices; the True flag is passed for
            ' each one.
            LoadDatabase(dbFn(dbMax(n)), True)
        Next

        tooProgress.Visible = False
        tooProgress.Value = 0

        ' Base count is the queued total less the two deferred counters read after the loop: 40
        ' queued, 12 full and 8 PCT gives 20 base files.
        AddMsg((iNdx - FulltoLoad - PCTtoload).ToString & " Base database files loaded", eMsgTyp.info)
        AddMsg(FulltoLoad.ToString & " Full database files skipped until needed", eMsgTyp.info)
        AddMsg(PCTtoload.ToString & " PCT database files skipped until needed", eMsgTyp.info)
        ' Post-processing, the column list and the field list come only after every queued file
        ' has been loaded.
        AfterLoadDatabase()
        BuildAllColumns()
        LoadBTPfields(FindFile("btpfields.txt"))
        lnkFilenameRange.Text = rangesfn
    End Sub

    ''' <summary>
    ''' Reads each argument once; options switch modes and hide the form, anything else is taken as
    ''' a file name.
    ''' </summary>
    Friend Sub PreviewCommandLine()
        Dim cnt As Integer = 0
        For n = 0 To My.Application.CommandLineArgs.Count - 1

            Dim v = My.Application.CommandLineArgs(n)
            ' Option Compare Text makes these Select Case matches case-insensitive, so "/tsr"
            ' works too. A path such as "/tmp/in.csv" also starts with "/" and is not an option.
            If v.StartsWith("/") AndAlso v.IndexOf("/"c, 1) = -1 Then
                ' if this is a commandline option
                Select Case v
                    Case "/FLP"
                        ' /FLP enables both the TSR and FLP flags and hides the form.
                        bGUI = False
                        isTSRmode = True
                        isFLPmode = True
                        Me.Hide()
                    Case "/TSR"
                        bGUI = False
                        isTSRmode = True

                        Me.Hide()
                    Case "/NO_GUI"
                        bGUI = False
                        Me.Hide()
                    Case Else
                        ' An unknown option is warned about whether or not the GUI is running.
                        AddMsg("Unrecognized command: " & My.Application.CommandLineArgs(n), eMsgTyp.warn)
                End Select
            Else 'if this is not a commandline option...
                ' Plain arguments fill input, output and error in that order, and any further ones
                ' are only counted. A .velvero name is only looked for while no input is set and does
                ' not take the input slot, so "a.velvero in.txt out.txt err.txt x" sets all four names
                ' and counts one extra.
                If sInputFilename <> "" Then
                    If sOutputFilename = "" Then
                        sOutputFilename = v
                    ElseIf sErrorFilename = "" Then
                        sErrorFilename = v
                    Else
                        cnt += 1
                    End If
                Else
                    If v.ToLower.EndsWith(".velvero") Then
                        sBTCfilename = v
                    Else
                        sInputFilename = v
                    End If
                End If
            End If
        Next
        ' Warnings about extra arguments and a missing input file are only raised in GUI mode.
        If bGUI Then
            If cnt > 0 Then AddMsg(cnt.ToString & " Additional command line parrameter ignored", eMsgTyp.warn)
            If sInputFilename <> "" Then
                If Not IO.File.Exists(sInputFilename) Then AddMsg("Input file not found: " & sInputFilename, eMsgTyp.warn)
            End If
        End If
    End Sub
    Private Sub SetupInterface()
        ' The beta picture shows when ProgType, trimmed, equals "Beta" ignoring case.
        picBeta.Visible = String.Compare(ProgType.Trim, "Beta", True) = 0
        tsbStandShowMap.Visible = False 'set to false to avoid showing the toolbar while designing - let code make things visible
        tssLine3.Visible = False
        tsbGraphGlobalScale.Visible = False
        tssLine4.Visible = False
        tsbStandZENREMEX.Visible = False
        tsbStandReport.Visible = False
        tsbStandPlotsy.Visible = False
        tsbStandFansier.Visible = False
        tsbLargeGraph.Visible = False

        tsmCompare.Visible = False
        tsmLargeGraph.Visible = False
        tsmMap.Visible = False
        tsmGlobalAxisScale.Visible = False

        ' Toolbar items hidden above are left for enableToolbarItems and ShowHideMap to turn back
        ' on.
        enableToolbarItems()

        ' All editing groups are stacked on one spot right of lstStand, spaced by its left margin:
        ' Left 8 and Width 200 give X = 200 + 16 + 1 = 217, six pixels above the list.
        grpStandDesc.Location = New Point(lstStand.Width + lstStand.Left * 2 + 1, lstStand.Top - 6)
        grpErrorMsg.Location = grpStandDesc.Location
        grpEditFert.Location = grpStandDesc.Location
        grpEditStand.Location = grpStandDesc.Location
        grpEditTU.Location = grpStandDesc.Location
        grpEditSpecies.Location = grpStandDesc.Location
        grpQuickGraph.Location = grpStandDesc.Location
        ' The graph panel sits right of the stacked groups, one more left margin further along and
        ' four pixels higher.
        pnlStandGraph.Location = New Point(lstStand.Width + lstStand.Left * 3 + grpStandDesc.Width, lstStand.Top - 10)
        grpCompare.Location = grpStandDesc.Location

        grpEditFert.Size = grpStandDesc.Size
        grpErrorMsg.Size = grpStandDesc.Size
        grpEditStand.Size = grpStandDesc.Size
        grpEditTU.Size = grpStandDesc.Size
        grpEditSpecies.Size = grpStandDesc.Size
        grpQuickGraph.Size = grpStandDesc.Size
        ' The compare group keeps its own height and takes only the shared width.
        grpCompare.Size = New Size(grpStandDesc.Size.Width, grpCompare.Height)

        ' Because the groups share one rectangle, placing every Done and Delete button on the
        ' species group's spots keeps the layout the same whichever group is shown.
        cmdEditFertDone.Location = cmdEditSpeciesDone.Location
        cmdEditStandDone.Location = cmdEditSpeciesDone.Location
        cmdEditTUDone.Location = cmdEditSpeciesDone.Location
        cmdEditQuickGraphDone.Location = cmdEditSpeciesDone.Location

        cmdStandStanddelete.Location = cmdStandSpeciesDelete.Location
        cmdStandTUdelete.Location = cmdStandSpeciesDelete.Location
        cmdStandFertDelete.Location = cmdStandSpeciesDelete.Location

        ShowHideMap() 'enable map display/elements

    End Sub

    ''' <summary>
    ''' Builds the about box as tab-separated lines; IntPtr.Size is 4 only in a 32-bit process.
    ''' </summary>
    Friend Sub UpdateAbout()
        Dim sb As New StringBuilder
        Dim sArch As String = " (64 bit)"
        If IntPtr.Size = 4 Then sArch = " (32 bit)"

        sb.Append("Program:")
        sb.Append(vbTab)
        sb.AppendLine(My.Application.Info.Title & sArch)

        sb.Append("VELVERO Version:")
        sb.Append(vbTab)
        sb.AppendLine((System.Text.RegularExpressions.Regex.Replace(My.Application.Info.Version.ToString, "(\.0)+$", "") & " " & ProgType).Trim)
        sb.Append("VELVERO Date:")
        sb.Append(vbTab)
        sb.AppendLine(VersionDate.ToString("MMMM d, yyyy"))

        sb.Append("SIndex: ")
        sb.Append(vbTab)
        sb.Append(modSINDEX.SIndexVersionNumber)

        ' The process architecture is repeated after the SIndex version.
        sb.Append(sArch)
        sb.AppendLine()


        sb.Append("DB Folder:")
        sb.Append(vbTab)
        sb.Append(pathDB)
        sb.AppendLine()


        sb.Append("Database:")
        sb.Append(vbTab)
        ' Shows "Loading..." if called before the database title is set.
        If sDatabaseTitle = "" Then
            sb.AppendLine("Loading...")
        Else
            sb.AppendLine(sDatabaseTitle)
            For Each s In cTASSspecies


                ' Default species entries get no line.
                If s.bIsDefault Then Continue For

                'TASS Wa892 Probabilistic File (WIP)
                Dim pts() = s.cRegen(0).cSI(0).cTASSfile(0).sSource.Split("("c)

                sb.Append("         ")
                sb.Append(vbTab)
                sb.Append(s.sCode)
                sb.Append(vbTab)
                sb.Append("TASS " & pts(0) & "  ")
                sb.Append(vbTab)
                sb.Append("(" & pts(1))

                Dim bFirst As Boolean = True
                For n = 0 To s.cRegen(0).cSI.GetUpperBound(0)
                    ' Walks the enum values from Dr up to 6 for every site index entry; bFirst
                    ' writes "Extended: " once per species and " / " between later values.
                    For e As enumExtend = enumExtend.Dr To CType(6, enumExtend)
                        If s.cRegen(0).cSI(n).dExtended(e) > 0 Then
                            If bFirst Then
                                sb.Append("  " & "Extended: ")
                                bFirst = False
                            Else
                                sb.Append(" / ")
                            End If
                            ' In the "0.0m " format the m is copied as text, so 40 prints as
                            ' "40.0m ".
                            sb.Append(sExtend(e) & " to " & s.cRegen(0).cSI(n).dExtended(e).ToString("0.0m "))
                        End If
                    Next
                Next

                sb.AppendLine()
            Next
        End If

        ' The about box text is replaced in one assignment after all lines are built.
        txtAbout.Text = sb.ToString

    End Sub
End Class
