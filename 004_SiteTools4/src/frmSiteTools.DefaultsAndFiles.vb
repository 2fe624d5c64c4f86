Option Compare Text

Imports System.IO
Imports System.Globalization

Partial Public Class frmSiteTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The Designer checks boxes whose handlers read cBatch, which exists only after Load, so the
    ''' handlers are held off by Loading while the controls are made.
    ''' </summary>
    Public Sub New()
        Loading = True
        InitializeComponent()
        ' Loading is cleared once the controls exist, so later user changes reach the handlers;
        ' code that sets controls itself must raise Loading again around those settings, as
        ' ShowBatch does for the delimiter and header boxes.
        Loading = False
    End Sub

#Region " Defaults and preferences "

    ''' <summary>
    ''' Saved by Save Defaults and read back by every new project.
    ''' </summary>
    Private ReadOnly Property DefaultsFile As String
        Get
            ' pathMyDocST already ends in a backslash from SetPaths, so the name joins directly;
            ' SetPaths must have run before this is read.
            Return pathMyDocST & "Defaults.sti"
        End Get
    End Property

    ''' <summary>
    ''' The report highlighter, the print preview window and one value range per eFieldsIn (height,
    ''' age, site index, years to breast height) for the table.
    ''' </summary>
    Private Sub LoadDefaults()
        ' Each object is created only when missing, so calling LoadDefaults again keeps the
        ' existing highlighter and window position.
        If hlMain Is Nothing Then hlMain = New modHighlight.clsHighlight
        If cWindowPP Is Nothing Then cWindowPP = New clsWindowPos
        ' ReDim without Preserve replaces cRange with four empty slots, indexes 0 to 3, which the
        ' next four lines fill by eFieldsIn. Any earlier ranges are dropped.
        ReDim cInteractive.cRange(3)
        cInteractive.cRange(eFieldsIn.Height) = New clsRange("5-40:5")
        cInteractive.cRange(eFieldsIn.Age) = New clsRange("10-100:10")
        cInteractive.cRange(eFieldsIn.SiteIndex) = New clsRange("10-40:5")
        cInteractive.cRange(eFieldsIn.Y2BH) = New clsRange("5")
        ' The loop calls a method on every element, so all four slots must be filled above it.
        For Each r As clsRange In cInteractive.cRange
            r.UpdateValues()
        Next
    End Sub

    ''' <summary>
    ''' Reads the saved defaults, if any, then applies the preferences to the report formats.
    ''' </summary>
    Private Sub LoadPref()
        ' A missing defaults file is not reported: cPref keeps the values it already had, and
        ' ApplyPref still runs.
        If File.Exists(DefaultsFile) Then LoadSTI(DefaultsFile)
        ApplyPref()
    End Sub

    ''' <summary>
    ''' Copies cPref into the shared format list and into each interactive range's sort flag, then
    ''' recomputes the range values. LoadPref and OutputPreferences both call it after cPref
    ''' changes.
    ''' </summary>
    Private Sub ApplyPref()
        ' Indexed by eFieldsOut (and eFieldsIn, whose first three match).
        sFormatInOut = New String() {cPref.sFormatHeight, cPref.sFormatAge, cPref.sFormatSite, cPref.sFormatSite, cPref.sFormatAge}
        ' sorts follows eFieldsIn order (height, age, site index, years to breast height), the
        ' same order LoadDefaults uses to fill cRange.
        Dim sorts() As Boolean = {cPref.bSortHeight, cPref.bSortAge, cPref.bSortSite, cPref.bSortY2BH}
        ' Math.Min keeps the loop inside cRange when it has fewer than four slots. For example,
        ' bound 1 visits indexes 0 and 1, and an empty array (bound -1) runs no passes.
        For i As Integer = 0 To Math.Min(3, cInteractive.cRange.GetUpperBound(0))
            ' An unfilled slot is skipped rather than dereferenced.
            If cInteractive.cRange(i) IsNot Nothing Then
                cInteractive.cRange(i).bSorted = sorts(i)
                cInteractive.cRange(i).UpdateValues()
            End If
        Next
    End Sub

    Private Sub SavePreferences()
        ' SaveSTI writes to DefaultsFile, the same file LoadPref reads back.
        SaveSTI(DefaultsFile)
        AddMsg("Defaults saved: " & DefaultsFile, eMsgTyp.info)
    End Sub

    Private Sub OutputPreferences()
        ' Copies cPref into a new dialog and shows it modally. Values are written back only on OK,
        ' so Cancel leaves cPref untouched.
        Dim f As New frmPreferences
        ' cmb and fmt are index-aligned: height, age, site index.
        Dim cmb() As ComboBox = {f.cmbHeight, f.cmbAge, f.cmbSite}
        Dim fmt() As String = {cPref.sFormatHeight, cPref.sFormatAge, cPref.sFormatSite}
        For i As Integer = 0 To cmb.GetUpperBound(0)
            cmb(i).Items.Clear()
            ' Every box lists the same sFormat choices, so SelectedItem can match the stored
            ' format string.
            cmb(i).Items.AddRange(sFormat)
            cmb(i).SelectedItem = fmt(i)
        Next
        f.chkHeight.Checked = cPref.bSortHeight
        f.chkAge.Checked = cPref.bSortAge
        f.chkSite.Checked = cPref.bSortSite
        f.chkUseGI.Checked = cPref.SiteIndexUseGI
        f.chkShareGI.Checked = cPref.SurrogatesShareGI
        ' Only Direct is tested here, so any other SiteIndexEstMeth value checks Iterative.
        f.optDirect.Checked = (cPref.SiteIndexEstMeth = eEstimate.Direct)
        f.optIterative.Checked = Not f.optDirect.Checked
        If f.ShowDialog(Me) = DialogResult.OK Then
            ' A box with no selection keeps the previous format instead of clearing it.
            If f.cmbHeight.SelectedItem IsNot Nothing Then cPref.sFormatHeight = f.cmbHeight.SelectedItem.ToString
            If f.cmbAge.SelectedItem IsNot Nothing Then cPref.sFormatAge = f.cmbAge.SelectedItem.ToString
            If f.cmbSite.SelectedItem IsNot Nothing Then cPref.sFormatSite = f.cmbSite.SelectedItem.ToString
            cPref.bSortHeight = f.chkHeight.Checked
            cPref.bSortAge = f.chkAge.Checked
            cPref.bSortSite = f.chkSite.Checked
            cPref.SiteIndexUseGI = f.chkUseGI.Checked
            cPref.SurrogatesShareGI = f.chkShareGI.Checked
            ' Any state other than Direct maps back to Iterate.
            cPref.SiteIndexEstMeth = If(f.optDirect.Checked, eEstimate.Direct, eEstimate.Iterate)
            ' ApplyPref updates formats and sort flags first, so UpdateTable redraws with the new
            ' settings.
            ApplyPref()
            UpdateTable()
        End If
        ' The dialog's values have all been read above, so it is disposed on both OK and Cancel.
        f.Dispose()
    End Sub

#End Region

#Region " Interactive file section "

    ''' <summary>
    ''' The [INTERACTIVE] lines of a .sti file: the method, the species shown and the calculator
    ''' values. Numbers are written culture-free.
    ''' </summary>
    Friend Sub SaveInteractive(sb As System.Text.StringBuilder)
        ' With the invariant culture the decimal point is always a period, so processInteractive,
        ' which parses with the same culture, reads the values back in any locale.
        Dim ic As CultureInfo = CultureInfo.InvariantCulture
        ' Method is stored as a list index, so it reads back correctly only while cmbMethod keeps
        ' the same item order.
        sb.AppendLine("Method=" & cmbMethod.SelectedIndex.ToString)
        ' Species lines are written only when an item is selected. Without them,
        ' processInteractive leaves DefaultSpCode and DefaultAllSpCode as they were.
        If cmbSpecies.SelectedItem IsNot Nothing Then sb.AppendLine("Species=" & CType(cmbSpecies.SelectedItem, clsSiteSpecies).code)
        If cmbAllSpecies.SelectedItem IsNot Nothing Then sb.AppendLine("AllSpecies=" & CType(cmbAllSpecies.SelectedItem, clsAllSpecies).code)
        sb.AppendLine("SpeciesMode=" & Convert.ToInt32(cPref.SpeciesMode).ToString)
        ' Boolean.ToString writes True or False, which Convert.ToBoolean accepts when the line is
        ' read back.
        sb.AppendLine("Convert=" & cInteractive.calcConvert.ToString)
        sb.AppendLine("TotalAge=" & cInteractive.calcAG(0).ToString(ic))
        sb.AppendLine("BHAge=" & cInteractive.calcAG(1).ToString(ic))
        sb.AppendLine("Height=" & cInteractive.calcHT.ToString(ic))
        sb.AppendLine("SiteIndex=" & cInteractive.calcSI.ToString(ic))
        sb.AppendLine("Y2BH=" & cInteractive.calcY2BH.ToString(ic))
    End Sub

    ''' <summary>
    ''' Handles one key=value line. Keys are matched without regard to case after trimming, and an
    ''' unknown key is reported as a warning.
    ''' </summary>
    Friend Sub processInteractive(ln As String)
        Dim ic As CultureInfo = CultureInfo.InvariantCulture
        Dim i As Integer = ln.IndexOf("="c)
        ' i is -1 when there is no '=' and 0 when the line starts with one. In both cases there is
        ' no key, so the line is ignored.
        If i < 1 Then Exit Sub
        ' The value is everything after the first '=', so it may itself contain '='.
        Dim v As String = ln.Substring(i + 1).Trim
        Select Case ln.Substring(0, i).Trim.ToLower
            ' Each value must be in the form SaveInteractive wrote; otherwise Convert.ToInt32,
            ' Convert.ToBoolean or Double.Parse throws.
            Case "method" : CalcMethod = Convert.ToInt32(v)
            ' Species are kept as codes here; no combo box selection is changed.
            Case "species" : DefaultSpCode = v
            Case "allspecies" : DefaultAllSpCode = v
            Case "speciesmode" : cPref.SpeciesMode = Convert.ToInt32(v)
            Case "convert" : cInteractive.calcConvert = Convert.ToBoolean(v)
            Case "totalage" : cInteractive.calcAG(0) = Double.Parse(v, ic)
            Case "bhage" : cInteractive.calcAG(1) = Double.Parse(v, ic)
            Case "height" : cInteractive.calcHT = Double.Parse(v, ic)
            Case "siteindex" : cInteractive.calcSI = Double.Parse(v, ic)
            Case "y2bh" : cInteractive.calcY2BH = Double.Parse(v, ic)
            Case Else
                AddMsg("[INTERACTIVE] item not found:" & ln, eMsgTyp.warn)
        End Select
    End Sub

#End Region

#Region " Batch files "

    ''' <summary>
    ''' Reads a data file into cFiles(fileID) and, when the template has columns, cuts it into
    ''' cells, so each of several files is ready to process.
    ''' </summary>
    Friend Sub LoadFile(filename As String, fileID As Integer)
        With cBatch.cFiles(fileID)
            .InputFilename = filename
            .FromClipboard = False
            ' ReadAllLines gives one string per line. An empty file gives zero rows, which
            ' ShowFiles and ShowStatus treat as no data.
            .DataRows = File.ReadAllLines(filename)
            ' For example, 120 lines from C:\data\plots.csv give "120 rows, from plots.csv".
            ' Backslashes become forward slashes before GetFileName.
            .InputInfo = .DataRows.GetLength(0).ToString & " rows, from " & Path.GetFileName(filename.Replace("\", "/"))
            ' ProcessedOn is reset to a fixed early date each time the file is loaded.
            .ProcessedOn = #1/1/1900#
        End With
        Dim cT As clsBatchTemplate = cBatch.cTemplate
        ' Rows are cut into cells only when a template with input columns exists; otherwise only
        ' DataRows is filled.
        If cT IsNot Nothing AndAlso cT.cColIn.GetUpperBound(0) > -1 Then
            ' Fixed width is cut by character positions. Other uses the template's own delimiter
            ' text, and any other kind looks up its character in cOutDelim by its eDelim value.
            If cT.eInDel = eDelim.Fixed Then
                FixedToCells(fileID)
            ElseIf cT.eInDel = eDelim.Other Then
                DelimToCells(cT.OtherInDelim, fileID)
            Else
                DelimToCells(cOutDelim(cT.eInDel), fileID)
            End If
        End If
    End Sub

    Private ReadOnly Property DataFileFilter As String
        Get
            ' The filter is pipe-separated label and pattern pairs; the first pattern lists
            ' several extensions split by semicolons.
            Return "Data Files|*.txt;*.csv;*.dat;*.prn|All Files|*.*"
        End Get
    End Property

    Private Sub cmdFile_Click(sender As Object, e As EventArgs) Handles cmdFile.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = DataFileFilter
        dlg.Multiselect = False
        dlg.InitialDirectory = PathImport
        If dlg.ShowDialog = DialogResult.OK Then
            ' Opening a single file replaces the whole batch with one new file at index 0, then
            ' opens the template editor.
            cBatch.curFileID = 0
            ReDim cBatch.cFiles(0)
            cBatch.cFiles(0) = New clsFileInfo
            LoadFile(dlg.FileName, 0)
            ' The chosen file's folder, ending in a separator, is passed to SaveImportPath.
            SaveImportPath(Path.GetDirectoryName(dlg.FileName) & Path.DirectorySeparatorChar)
            ShowStatus()
            EditTemplate()
        End If
        ' The dialog is disposed whether or not it was confirmed.
        dlg.Dispose()
    End Sub

    Private Sub cmdFilesAdd_Click(sender As Object, e As EventArgs) Handles cmdFilesAdd.Click
        Dim dlg As New OpenFileDialog
        dlg.Filter = DataFileFilter
        dlg.Multiselect = True
        dlg.InitialDirectory = PathImport
        If dlg.ShowDialog = DialogResult.OK Then
            For Each sFile As String In dlg.FileNames
                ' New ids continue from the current bound. For example, two files loaded and three
                ' chosen give ids 2, 3 and 4.
                Dim id As Integer = cBatch.cFiles.GetUpperBound(0) + 1
                ReDim Preserve cBatch.cFiles(id)
                cBatch.cFiles(id) = New clsFileInfo
                LoadFile(sFile, id)
            Next
            ' Only the first file's folder is used, since a multi-select dialog picks all its
            ' files from one folder.
            SaveImportPath(Path.GetDirectoryName(dlg.FileNames(0)) & Path.DirectorySeparatorChar)
            ' curFileID moves only when no file was current, so adding files keeps the file being
            ' previewed.
            If cBatch.curFileID = -1 Then cBatch.curFileID = 0
            ShowFiles()
            ApplyTemplate()
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' Lists every batch file with its output name and state, enables the buttons that need data,
    ''' and shows the current file's status.
    ''' </summary>
    Friend Sub ShowFiles()
        ' The list is rebuilt from scratch, so item positions match cFiles indexes.
        lsvBatch.Items.Clear()
        For i As Integer = 0 To cBatch.cFiles.GetUpperBound(0)
            With cBatch.cFiles(i)
                ' Clipboard data has no input file name, so a placeholder is shown.
                Dim itm As New ListViewItem(If(.FromClipboard, "{clipboard}", .InputFilename))
                itm.SubItems.Add(.OutputFilename)
                itm.SubItems.Add(.OutputInfo)
                lsvBatch.Items.Add(itm)
            End With
        Next
        Dim bFiles As Boolean = cBatch.cFiles.GetUpperBound(0) > -1
        ' bData needs curFileID inside cFiles and that file to have rows. For example, curFileID 0
        ' on a file with empty DataRows disables Process and Output, while the all-files buttons
        ' follow bFiles.
        Dim bData As Boolean = cBatch.curFileID > -1 AndAlso cBatch.curFileID <= cBatch.cFiles.GetUpperBound(0) AndAlso
            cBatch.cFiles(cBatch.curFileID).DataRows.GetUpperBound(0) > -1
        cmdProcess.Enabled = bData
        cmdOutput.Enabled = bData
        cmdProcessAll.Enabled = bFiles
        cmdOutputAll.Enabled = bFiles
        ' Items were just rebuilt unselected, so Delete stays disabled until the user selects a
        ' row again.
        cmdFilesDelete.Enabled = lsvBatch.SelectedItems.Count > 0
        ShowStatus()
    End Sub

    ''' <summary>
    ''' Shows the current batch file's rows, output name and state, and the template name; the
    ''' template group shows once rows are loaded.
    ''' </summary>
    Friend Sub ShowStatus()
        ' Exits while cBatch is Nothing, the state before Load creates it.
        If cBatch Is Nothing Then Exit Sub
        Dim fID As Integer = cBatch.curFileID
        ' Both ends are checked, so an out-of-range curFileID shows the empty text instead of
        ' indexing past cFiles.
        If fID < 0 OrElse fID > cBatch.cFiles.GetUpperBound(0) Then
            lblRowsInfo.Text = "No rows of data loaded, please inport or paste data."
            lblOutputFilename.Text = ""
            lblProcess.Text = ""
        Else
            With cBatch.cFiles(fID)
                ' Clipboard data shows only its info line; a file shows its path on the line
                ' above.
                lblRowsInfo.Text = If(.FromClipboard, "", .InputFilename & vbCrLf) & .InputInfo
                lblOutputFilename.Text = .OutputFilename
                lblProcess.Text = .OutputInfo
            End With
        End If
        ' Without a template, the label keeps its previous text.
        If cBatch.cTemplate IsNot Nothing Then lblTemplate.Text = "Template: " & cBatch.cTemplate.TemplateName
        ' The template group (and EditTemplate with it) is offered once there are rows to cut.
        grpTemplate.Visible = fID > -1 AndAlso fID <= cBatch.cFiles.GetUpperBound(0) AndAlso cBatch.cFiles(fID).DataRows.GetUpperBound(0) > -1
    End Sub

    ''' <summary>
    ''' The text of an output file: the file header, the column headers and one line per row of
    ''' OutputCells, split by the output delimiter, or in columns padded to width when it is Fixed.
    ''' </summary>
    Private Function TextBatch(FileID As Integer) As String
        Dim sb As New System.Text.StringBuilder
        Dim cT As clsBatchTemplate = cBatch.cTemplate
        Dim cF As clsFileInfo = cBatch.cFiles(FileID)
        ' An unset output delimiter falls back to Tab here, whereas SetupOutputCols copies the
        ' input delimiter into eOutDel.
        Dim eD As eDelim = cT.eOutDel
        If eD = eDelim.none Then eD = eDelim.Tab
        ' delim is set for Fixed too, but only the padded branch below runs then.
        Dim delim As String = If(eD = eDelim.Other, cT.OtherOutDelim.ToString, cOutDelim(eD).ToString)

        ' The columns CalcBatch filled, in the same order.
        Dim cols As New List(Of clsColumnOut)
        For Each c As clsColumnOut In cT.cColOut
            ' Column c of OutputCells is read as cols(c), so both must use this
            ' Useable-and-Display filter in the same order.
            If c.Useable And c.Display Then cols.Add(c)
        Next
        ' nRows is the last row index; with no rows it is -1 and the row loops write nothing.
        Dim nRows As Integer = cF.OutputCells.GetUpperBound(1)
        Dim heads(cols.Count - 1) As String
        For c As Integer = 0 To cols.Count - 1
            ' Units go in brackets on the same line, e.g. "Height (m)", where the preview puts
            ' them on a second line.
            heads(c) = cols(c).Header & If(cols(c).sUnits <> "", " (" & cols(c).sUnits & ")", "")
        Next

        If cT.OutputFileHeader Then
            sb.AppendLine(ProgName)
            AddTextHeader(sb, "Date:", Now.ToString("MMM d, yyyy"), eD)
            AddTextHeader(sb, "Sindex Version:", SIndexVersionNumber, eD)
            ' As in the preview, Location and Regeneration are written only when their batch id is
            ' -1, but no seedling age or height lines are written here.
            If cBatch.idLoc = -1 Then AddTextHeader(sb, "Location:", cPref.Loc.sName, eD)
            If cBatch.idRgn = -1 Then AddTextHeader(sb, "Regeneration:", cPref.Rgn.sName, eD)
            AddTextHeader(sb, "Input File:", If(cF.FromClipboard, "{clipboard}", cF.InputFilename), eD)
            AddTextHeader(sb, "Output File:", cF.OutputFilename, eD)
            sb.AppendLine()
        End If

        If eD = eDelim.Fixed Then
            ' A column keeps the characters it was given (CharFrom, 1-based, and CharWidth: from a .bth
            ' OUTPUT_ line, the column editor, or the input position of a fixed-width input column).
            ' Any other column is as wide as its widest cell or header and follows the last one, with
            ' one space between columns.
            Dim pos(cols.Count - 1) As Integer, wid(cols.Count - 1) As Integer
            Dim lineLen As Integer = 0
            For c As Integer = 0 To cols.Count - 1
                ' For example, CharFrom 11 and CharWidth 8 give pos 10, wid 8 and a lineLen of at
                ' least 19.
                If cols(c).CharFrom > 0 AndAlso cols(c).CharWidth > 0 AndAlso (cols(c).ColInID = -1 OrElse cT.eInDel = eDelim.Fixed) Then
                    pos(c) = cols(c).CharFrom - 1
                    wid(c) = cols(c).CharWidth
                    lineLen = Math.Max(lineLen, pos(c) + wid(c) + 1)
                    Continue For
                End If
                ' Without column headers the width starts at 1, so a column of empty cells still
                ' takes one character.
                wid(c) = If(cT.OutputColumHeaders, heads(c).Length, 1)
                For r As Integer = 0 To nRows
                    If cF.OutputCells(c, r) IsNot Nothing AndAlso cF.OutputCells(c, r).Trim.Length > wid(c) Then wid(c) = cF.OutputCells(c, r).Trim.Length
                Next
                ' Columns without fixed positions start at the current lineLen. For example,
                ' widths 5 and 7 give positions 0 and 6 and a lineLen of 14.
                pos(c) = lineLen
                lineLen += wid(c) + 1
            Next
            Dim rowsOut As New List(Of String())
            If cT.OutputColumHeaders Then rowsOut.Add(heads)
            For r As Integer = 0 To nRows
                Dim cells(cols.Count - 1) As String
                For c As Integer = 0 To cols.Count - 1
                    cells(c) = cF.OutputCells(c, r)
                Next
                rowsOut.Add(cells)
            Next
            For Each cells As String() In rowsOut
                ' Each line starts as lineLen spaces. AddString cuts each cell to its width and
                ' aligns it, and TrimEnd then drops the trailing padding.
                Dim ch() As Char = Space(lineLen).ToCharArray
                For c As Integer = 0 To cols.Count - 1
                    AddString(ch, cells(c), pos(c), wid(c), cols(c).Align)
                Next
                sb.AppendLine(New String(ch).TrimEnd)
            Next
        Else
            If cT.OutputColumHeaders Then sb.AppendLine(JoinCells(heads, delim))
            For r As Integer = 0 To nRows
                Dim cells(cols.Count - 1) As String
                For c As Integer = 0 To cols.Count - 1
                    ' A Nothing cell becomes empty, because JoinCells calls Contains on every
                    ' cell.
                    cells(c) = If(cF.OutputCells(c, r), "")
                Next
                sb.AppendLine(JoinCells(cells, delim))
            Next
        End If
        Return sb.ToString
    End Function

    ''' <summary>
    ''' A cell holding the delimiter is quoted, so it reads back as one cell.
    ''' </summary>
    Private Function JoinCells(cells() As String, delim As String) As String
        Dim s(cells.GetUpperBound(0)) As String
        For i As Integer = 0 To cells.GetUpperBound(0)
            ' For example, with delim "," the cell 3,5 is written wrapped in double quotes. Cells
            ' must not be Nothing.
            s(i) = If(cells(i).Contains(delim), """" & cells(i) & """", cells(i))
        Next
        Return String.Join(delim, s)
    End Function

#End Region

#Region " Plotsy "

    ''' <summary>
    ''' Writes the table as a Plotsy data file (.tdt) into the folder Plotsy watches, then starts
    ''' Plotsy when it is found.
    ''' </summary>
    Private Sub PlotResults()
        With cInteractive
            ' A table needs an X column plus at least one Y column, and at least one data row.
            If .Cols.GetUpperBound(0) < 1 OrElse .Data.GetUpperBound(1) < 0 Then
                AddMsg("No table to send to Plotsy", eMsgTyp.warn)
                Exit Sub
            End If
            Dim sb As New System.Text.StringBuilder
            ' Each section starts with a *name line and ends with a blank line.
            sb.AppendLine("*AppType")
            sb.AppendLine("STANDARD")
            sb.AppendLine()
            sb.AppendLine("*View")
            sb.AppendLine("Title" & vbTab & .Desc)
            sb.AppendLine("Name" & vbTab & "Custom")
            ' Line breaks in column names become spaces so each name stays within one
            ' tab-separated line. names(0) below repeats this same X-axis name.
            sb.AppendLine("XAxisColID" & vbTab & .Cols(0).Name.Replace(vbCrLf, " "))
            sb.AppendLine()
            sb.AppendLine("*Run")
            sb.AppendLine("ProjectTitle" & vbTab & .Desc)
            sb.AppendLine()
            sb.AppendLine("*Header")
            sb.AppendLine(.Title1)
            ' Header is read as label and value pairs across dimension 0; dimension 1 indexes the
            ' lines.
            For i As Integer = 0 To .Header.GetUpperBound(1)
                sb.AppendLine(.Header(0, i) & " " & .Header(1, i))
            Next
            sb.AppendLine()
            sb.AppendLine("*ColName")
            Dim names(.Cols.GetUpperBound(0)) As String
            names(0) = .Cols(0).Name.Replace(vbCrLf, " ")
            For c As Integer = 1 To .Cols.GetUpperBound(0)
                ' %val% is the Y value the column holds, e.g. "Height @ Site Index = 25".
                names(c) = .PlotsyColumn.Replace("%val%", .Cols(c).Name)
            Next
            sb.AppendLine(String.Join(vbTab, names))
            sb.AppendLine()
            sb.AppendLine("*Data")
            ' Data is indexed (column, row), matching the column names written above.
            For r As Integer = 0 To .Data.GetUpperBound(1)
                ' The years to breast height row (-99999) is not a data row.
                If .Data(0, r) = -99999 Then Continue For
                Dim vals(.Data.GetUpperBound(0)) As String
                For c As Integer = 0 To .Data.GetUpperBound(0)
                    ' NaN and infinite values become empty fields; the rest are written with a
                    ' period as the decimal point.
                    vals(c) = If(Double.IsNaN(.Data(c, r)) OrElse Double.IsInfinity(.Data(c, r)), "", .Data(c, r).ToString(CultureInfo.InvariantCulture))
                Next
                sb.AppendLine(String.Join(vbTab, vals))
            Next

            ' The folder is created again if it was removed after SetPaths.
            If Not Directory.Exists(pathPlotsyTemp) Then Directory.CreateDirectory(pathPlotsyTemp)
            Dim sName As String = "SiteTools"
            Dim n As Integer = 0
            ' Existing files are never overwritten. For example, with SiteTools.tdt and
            ' SiteTools(1).tdt present, the new file is SiteTools(2).tdt.
            While File.Exists(pathPlotsyTemp & sName & ".tdt")
                n += 1
                sName = "SiteTools(" & n.ToString & ")"
            End While
            File.WriteAllText(pathPlotsyTemp & sName & ".tdt", sb.ToString)
            AddMsg("Sent to Plotsy: " & pathPlotsyTemp & sName & ".tdt", eMsgTyp.info)
        End With

        ' pathPlotsy is empty when SetPaths found no folder; otherwise it ends in a backslash, so
        ' the program name joins directly.
        If pathPlotsy <> "" AndAlso File.Exists(pathPlotsy & "Plotsy.exe") Then
            Process.Start(pathPlotsy & "Plotsy.exe")
        Else
            AddMsg("Plotsy not found, the table waits in " & pathPlotsyTemp, eMsgTyp.warn)
        End If
    End Sub

#End Region

#Region " Species and curve choices "

    Private Sub chkRecommend_CheckedChanged(sender As Object, e As EventArgs) Handles chkRecommend.CheckedChanged
        ' The curve box is enabled or disabled even while Loading, so it always follows the check
        ' box; the rest waits until loading ends and a species is selected.
        cmbCurve.Enabled = Not chkRecommend.Checked
        If Loading OrElse cmbSpecies.SelectedItem Is Nothing Then Exit Sub
        With CType(cmbSpecies.SelectedItem, clsSiteSpecies)
            ' ShowCurves sets the box from lastUseDefault, which then already matches.
            If .lastUseDefault = chkRecommend.Checked Then Exit Sub
            ' The choice is stored on the selected species, so each species remembers its own
            ' setting.
            .lastUseDefault = chkRecommend.Checked
        End With
        ShowCurves()
        RefreshReport()
    End Sub

    Private Sub chkRecommendGI_CheckedChanged(sender As Object, e As EventArgs) Handles chkRecommendGI.CheckedChanged
        ' Mirrors chkRecommend for the growth intercept curve, using lastUseDefaultGI on the
        ' species.
        cmbCurveGI.Enabled = Not chkRecommendGI.Checked
        If Loading OrElse cmbSpecies.SelectedItem Is Nothing Then Exit Sub
        With CType(cmbSpecies.SelectedItem, clsSiteSpecies)
            If .lastUseDefaultGI = chkRecommendGI.Checked Then Exit Sub
            .lastUseDefaultGI = chkRecommendGI.Checked
        End With
        ShowCurves()
        RefreshReport()
    End Sub

    Private Sub cmbCurveGI_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbCurveGI.SelectedIndexChanged
        If cmbCurveGI.SelectedItem Is Nothing Then
            ' With no GI curve selected, the notes button carries no curve in its Tag.
            cmdNotesGI.Tag = Nothing
            Exit Sub
        End If
        Dim gi As clsGICurve = CType(cmbCurveGI.SelectedItem, clsGICurve)
        ' The chosen curve is remembered on the species, and its cCurve goes into cmdNotesGI.Tag
        ' for the notes button.
        If cmbSpecies.SelectedItem IsNot Nothing Then CType(cmbSpecies.SelectedItem, clsSiteSpecies).lastGICurve = gi
        cmdNotesGI.Tag = gi.cCurve
        RefreshReport()
    End Sub

    Private Sub optAgeBH_CheckedChanged(sender As Object, e As EventArgs) Handles optAgeBH.CheckedChanged
        ' Ignored while loading or before cPref exists. The table is redrawn only when a method is
        ' selected.
        If Loading OrElse cPref Is Nothing Then Exit Sub
        SetPreferences(cPref, True)
        If cmbMethod.SelectedItem IsNot Nothing Then UpdateTable()
    End Sub

#End Region

End Class
