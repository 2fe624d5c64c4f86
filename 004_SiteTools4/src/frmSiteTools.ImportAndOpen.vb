' Switches the shared calculator group between the calculator, tabular and batch tabs, loads batch
' input from a .BTH file or the clipboard, reorders template output columns, and handles the open,
' save, new and recent-file menus. The import and open handlers call CloseProject first and
' continue only when it returns True, then load data into cBatch. ApplyTemplate then cuts every
' file into cells and derives per-column statistics before the batch view is refreshed. The shared
' state is cBatch (its files, curFileID and template), plus curOutCol, which lstOutput sets and
' the reorder buttons read. Option Compare Text makes the = and Select Case string tests below
' case-insensitive, so "y" matches "Y".
Option Compare Text

Imports System.IO
Imports System.Math

Partial Public Class frmSiteTools
    Inherits System.Windows.Forms.Form

#Region " Calculator+Tabular tabs "
#Region " Update calculator "
    ''' <summary>
    ''' A region or location value that equals -1 on the batch is not read from the file, so its
    ''' combo box is shown for the user to choose; any other value hides the combo and shows the
    ''' "from file" label in its place. With no batch passed, both combos show.
    ''' </summary>
    Private Sub UpdateGrpCalc(Optional ByVal cB As clsBatch = Nothing)
        Dim bRegen As Boolean = cB Is Nothing OrElse cB.idRgn = -1
        Dim bLocation As Boolean = cB Is Nothing OrElse cB.idLoc = -1

        cmbRegen.Visible = bRegen
        lblFromFileRegen.Visible = Not bRegen

        cmbLocation.Visible = bLocation
        lblFromFileLocation.Visible = Not bLocation

        ' The seedling age and height inputs, and their from-file labels, are hidden on every call
        ' whatever batch is passed.
        txtSeedlingAge.Visible = False
        txtSeedlingHeight.Visible = False
        lblSeedlingAge.Visible = False
        lblSeedlingHeight.Visible = False
        lblFromFileSeedlingAge.Visible = False
        lblFromFileSeedlingHeight.Visible = False
    End Sub
#End Region

    ''' <summary>
    ''' Sync the interactive and Batch/template screens with the current eView. 
    ''' </summary>
    Private Sub showIntBat()
        ' The tab index is used directly as the view mode, so the tab order must line up with the
        ' eViewMode values for the cases below to match.
        eView = tabsMain.SelectedIndex
        Select Case eView
            Case eViewMode.calculator
                ' A WinForms control has a single parent, so adding these groups to this tab moves
                ' them away from whichever tab held them before; the calculator and tabular tabs
                ' share one set of groups.
                tabCalc.Controls.Add(grpSpecies)
                tabCalc.Controls.Add(grpCalc)
                tabCalc.Controls.Add(grpMethod)
                UpdateCalcuTable()
                ShowCalcuTable()

                grpCalc.Visible = True
                ' Groups are stacked top to bottom with 6-pixel gaps: species, calc, method, then
                ' the calculator input and output groups side by side at the same top.
                grpCalc.Top = grpSpecies.Top + grpSpecies.Height + 6
                grpMethod.Top = grpCalc.Top + grpCalc.Height + 6
                grpCalculatorIn.Top = grpMethod.Top + grpMethod.Height + 6
                grpCalculatorOut.Top = grpMethod.Top + grpMethod.Height + 6
            Case eViewMode.tabular
                tabTable.Controls.Add(grpSpecies)
                tabTable.Controls.Add(grpCalc)
                tabTable.Controls.Add(grpMethod)
                UpdateCalcuTable()
                ShowCalcuTable()

                grpCalc.Visible = True
                grpCalc.Top = grpSpecies.Top + grpSpecies.Height + 6
                grpMethod.Top = grpCalc.Top + grpCalc.Height + 6
            Case eViewMode.batch
                ' Only grpCalc moves to the batch tab. It is visible only while the template group
                ' is, and it sits under that group with the output group below it.
                tabBatch.Controls.Add(grpCalc)
                ShowBatch(True)

                grpCalc.Visible = grpTemplate.Visible
                grpCalc.Top = grpTemplate.Top + grpTemplate.Height + 6
                grpOutput.Top = grpCalc.Top + grpCalc.Height + 6
        End Select

        ' In batch view, a plain-text template shows the text preview in place of the report
        ' picture; every other view always shows picReport.
        picReport.Visible = Not (cBatch.cTemplate.PlainText And eView = eViewMode.batch)
        txtPreview.Visible = cBatch.cTemplate.PlainText And eView = eViewMode.batch

        ' The plot toolbar button works only in the tabular view.
        tsbPlotsy.Enabled = eView = eViewMode.tabular
    End Sub
    ''' <summary>
    ''' The layout is rebuilt on every tab change, and also when code sets SelectedIndex to a
    ''' different tab.
    ''' </summary>
    Private Sub tabsMain_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabsMain.SelectedIndexChanged
        showIntBat()
    End Sub
#End Region

    Private Sub lstOutput_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstOutput.SelectedIndexChanged
        ' The column is matched by reference (Is) against the template array, not by list
        ' position, so curOutCol stays -1 when the selected item is not one of the template's
        ' objects. The reorder buttons depend on this value.
        curOutCol = -1
        For i As Integer = 0 To cBatch.cTemplate.cColOut.GetUpperBound(0)
            If cBatch.cTemplate.cColOut(i) Is lstOutput.SelectedItem Then
                curOutCol = i
                Exit For
            End If
        Next
        cmdOutputEdit.Enabled = lstOutput.SelectedIndex <> -1

        ' Top and Up need a selection that is not first. Down and Bottom need a selection that is
        ' not last; for example, with 4 items and index 3 selected, both are disabled.
        cmdTop.Enabled = lstOutput.SelectedIndex > 0
        cmdUp.Enabled = lstOutput.SelectedIndex > 0
        cmdDown.Enabled = lstOutput.SelectedIndex <> -1 And lstOutput.SelectedIndex < lstOutput.Items.Count - 1
        cmdBottom.Enabled = lstOutput.SelectedIndex <> -1 And lstOutput.SelectedIndex < lstOutput.Items.Count - 1
    End Sub

    ''' <summary>
    ''' Load a .BTH (batch file) as the template.
    ''' </summary>
    Private Sub mnuImportBTH_Click(sender As Object, e As EventArgs) Handles mnuImportBTH.Click
        ' CloseProject runs only after the user picks a file (AndAlso); if it returns False,
        ' nothing is imported and the dialog is still disposed.
        Dim dlg As New OpenFileDialog
        dlg.Filter = "Batch Files|*.BTH"
        dlg.Multiselect = False
        dlg.InitialDirectory = PathImport
        If dlg.ShowDialog = DialogResult.OK AndAlso CloseProject() Then
            ' The batch tab is selected before parsing so the batch layout is in place. ImportBTH
            ' then fills the template and file 0, and ApplyTemplate cuts that file into cells
            ' using the template.
            tabsMain.SelectedIndex = eViewMode.batch
            ImportBTH(dlg.FileName)
            Call ShowStatus()
            ApplyTemplate()
        End If
        dlg.Dispose()
    End Sub
    Friend Sub ImportSTI(ByVal filename As String)
        ' sub load parse

        Dim aText() As String
        aText = File.ReadAllLines(filename)
        For i = 0 To aText.GetUpperBound(0)
            ' Each trimmed line is split on single spaces, and only lines with at least two pieces
            ' reach the key match.
            Dim aLine() As String = aText(i).Trim.Split(" ")
            If aLine.GetUpperBound(0) > 0 Then
                Select Case aLine(0).ToUpper
                    Case "TABLE_SETTINGS"
                    Case "SiteTools"
                    Case "SINDEX_VERSION"
                    Case "SITE_START"
                    Case "AGE_START"
                    Case "HEIGHT_START"
                    Case "AGE_TYPE"
                    Case "TABLE_TYPE"
                    Case "HEADER"
                    Case "SINGLE_TABLE"
                    Case "SP_INDEX"
                End Select
            End If
        Next i

    End Sub
    ''' <summary>
    ''' Settings are written straight into cBatch.cTemplate: input is set to fixed-width with no
    ''' header row and first data row 0, unless INPUT_SKIP_TO_LINE changes it. New input and output
    ''' columns are appended to whatever the template already holds. The folder of the .bth is
    ''' stored as the import path at the end.
    ''' </summary>
    Friend Sub ImportBTH(ByVal filename As String)
        ' State of the species question: -1 means not yet asked in this import, 0 means keep the
        ' default assignments, 1 means build cAllSpecies from the SPEC_NUM lines. The user is
        ' asked at most once per file.
        Dim LastDefBTHEQ As Integer = -1
        Const spc As Char = Chr(32)

        ' sub load parse
        Dim aText() As String

        Dim cT As clsBatchTemplate = cBatch.cTemplate
        cT.eInDel = eDelim.Fixed
        cT.RowHeader = -1
        cT.RowFirst = 0

        aText = File.ReadAllLines(filename)
        For i = 0 To aText.GetUpperBound(0)
            ' Runs of spaces are collapsed and the fields laid out again, so the fixed indexes 1,
            ' 3, 5 and 7 read below hold the first four fields after the key, whatever the
            ' spacing used in the file.
            Dim aTok() As String = aText(i).Trim.Split(New Char() {spc}, StringSplitOptions.RemoveEmptyEntries)
            ' For example, "OUTPUT_THEIGHT_HEADER  Y   12    14   5.2" gives tokens [key, Y, 12,
            ' 14, 5.2], rejoined as "key Y  12  14  5.2", which splits to [key, Y, "", 12, "", 14,
            ' "", 5.2]. A line with fewer than two tokens is left as is.
            Dim aLine() As String = If(aTok.Length < 2, aTok, (aTok(0) & spc & String.Join(spc & spc, aTok, 1, aTok.Length - 1)).Split(spc))
            ' Blank lines and lines holding only a key have no upper bound above 0 and are
            ' skipped.
            If aLine.GetUpperBound(0) > 0 Then
                Dim sKey As String = aLine(0).ToUpper
                Select Case sKey
                    Case "INPUT_FILE_NAME"
                        'New file
                        With cBatch
                            ' add file 0
                            .curFileID = 0
                            ' The file list is replaced by one fresh entry, so when a .bth names
                            ' several input files, only the last one is kept.
                            ReDim .cFiles(0)
                            .cFiles(0) = New clsFileInfo
                            .cFiles(0).InputFilename = aLine(1)
                            If System.IO.File.Exists(.cFiles(0).InputFilename) Then
                                LoadFile(.cFiles(0).InputFilename, 0)
                            Else
                                AddMsg("Input file not found: " & .cFiles(0).InputFilename, eMsgTyp.warn)
                                ' Fallback: keep the input file's name but look in the .bth's own
                                ' folder, e.g. C:\old\plots.txt with D:\new\run.bth becomes
                                ' D:\new\plots.txt. The system's separator ("/" under Mono) is
                                ' added between the .bth's folder and the kept name.
                                Dim newFolder = filename.Substring(0, filename.LastIndexOf(IO.Path.DirectorySeparatorChar))
                                .cFiles(0).InputFilename = newFolder & IO.Path.DirectorySeparatorChar & .cFiles(0).InputFilename.Substring(.cFiles(0).InputFilename.LastIndexOf("\"c) + 1)
                                If System.IO.File.Exists(.cFiles(0).InputFilename) Then
                                    AddMsg("Found input file in folder with .bth: " & .cFiles(0).InputFilename, eMsgTyp.info)
                                    LoadFile(.cFiles(0).InputFilename, 0)
                                Else
                                    AddMsg("Input file not found here either: " & .cFiles(0).InputFilename, eMsgTyp.err)
                                    ' When neither location holds the file, the name written in
                                    ' the .bth is put back so the template still records what the
                                    ' file asked for.
                                    .cFiles(0).InputFilename = aLine(1)
                                End If
                            End If
                        End With

                    Case ""
                        ' ignore
                    Case "INPUT_SKIP_TO_LINE"
                        'Note if we both INPUT_HEADER, and INPUT_SKIP_TO_LINE, assume skip to line = no header line
                        cT.RowFirst = Convert.ToInt32(aLine(1))
                    Case "OUTPUT_FILE_NAME"
                        ' Naming an output file switches the template to the custom output option,
                        ' with this name as its user value.
                        cBatch.cTemplate.UserCustom = aLine(1)
                        cBatch.cTemplate.OutputOption = eOutputOption.custom
                    Case "OUTPUT_ECHO_INPUT"
                        'Do nothing for now
                    Case Else
                        ' The key must have exactly two underscores, e.g. "OUTPUT_THEIGHT_HEADER"
                        ' splits into OUTPUT, THEIGHT, HEADER; DEF(1) is the column code. Keys
                        ' with more or fewer parts are ignored.
                        If sKey.StartsWith("OUTPUT_") Then
                            Dim DEF() As String = sKey.Split("_")
                            'OUTPUT_THeight_Header Y   12    14         5.2
                            Dim bth As eBCalc = eBCalc.none
                            If DEF.GetUpperBound(0) = 2 Then
                                Select Case DEF(1)
                                    ' only the columns SiteTools can calculate
                                    Case "SPEC" : bth = eBCalc.SpeciesName
                                    Case "TAGE" : bth = eBCalc.TotalAge
                                    Case "BHAGE" : bth = eBCalc.BHAge
                                    Case "YBHEIGHT" : bth = eBCalc.YearsToBH
                                    Case "THEIGHT" : bth = eBCalc.HeightAgeSiteSmooth
                                    Case "SINDEX" : bth = eBCalc.SiteNoGIAgeHeight
                                    ' OTHER1 to OTHER4 are accepted without a warning but keep the
                                    ' calculation type none.
                                    Case "OTHER1", "OTHER2", "OTHER3", "OTHER4"
                                    Case "SUBST" : bth = eBCalc.SiteAgeHeight
                                    Case Else
                                        AddMsg("BTH Output Column not found: " & sKey, eMsgTyp.warn)
                                End Select

                                ' A column is added only when its flag is Y; any other flag skips
                                ' the line without a message.
                                If aLine(1) = "Y" Then
                                    ' Appending at upper bound + 1 gives index 0 when the array is
                                    ' empty (upper bound -1), so the template array must exist and
                                    ' must not be Nothing.
                                    Dim idx = cT.cColOut.GetUpperBound(0) + 1
                                    ReDim Preserve cT.cColOut(idx)
                                    cT.cColOut(idx) = New clsColumnOut
                                    With cT.cColOut(idx)
                                        .Header = DEF(1)
                                        ' Start and end positions are both inclusive; for example,
                                        ' 12 to 14 gives CharFrom 12 and CharWidth 14 - 12 + 1 =
                                        ' 3.
                                        .CharFrom = Convert.ToInt32(aLine(3))
                                        .CharWidth = Convert.ToInt32(aLine(5)) - Convert.ToInt32(aLine(3)) + 1
                                        .eCalcType = bth
                                        .dScaler = Convert.ToDouble(aLine(7))
                                        ' A scaler of 0 in the file becomes 1, so the column keeps
                                        ' a neutral factor rather than zero.
                                        If .dScaler = 0 Then .dScaler = 1
                                    End With
                                End If
                            Else
                                'field boundary column to much/little data
                            End If


                        ElseIf sKey.StartsWith("INPUT_") Then
                            Dim DEF() As String = sKey.Split("_")
                            'INPUT_THeight_Header Y   12    14         5.2
                            Dim bth As eInput = eInput.Other
                            If DEF.GetUpperBound(0) = 2 Then
                                Select Case DEF(1)
                                    Case "SPEC" : bth = eInput.Species
                                    Case "TAGE" : bth = eInput.TAge
                                    Case "BHAGE" : bth = eInput.BHAge
                                    Case "YBHEIGHT" : bth = eInput.Y2BH
                                    Case "THEIGHT" : bth = eInput.Height
                                    Case "SINDEX" : bth = eInput.SiteIndex
                                    Case "OTHER1", "OTHER2", "OTHER3", "OTHER4"
                                    Case Else
                                        AddMsg("BTH Input Column not found: " & sKey, eMsgTyp.warn)
                                End Select

                                If aLine(1) = "Y" Then
                                    Dim idx = cT.cColIn.GetUpperBound(0) + 1
                                    ReDim Preserve cT.cColIn(idx)
                                    cT.cColIn(idx) = New clsColumnIn
                                    With cT.cColIn(idx)
                                        .Name = DEF(1)
                                        .firstChar = Convert.ToInt32(aLine(3))
                                        .numbChar = Convert.ToInt32(aLine(5)) - Convert.ToInt32(aLine(3)) + 1
                                        .eType = bth
                                        ' ColumnNumber records the column's position in cColIn,
                                        ' and Process marks it as used.
                                        .ColumnNumber = idx
                                        .dScaler = Convert.ToDouble(aLine(7))
                                        If .dScaler = 0 Then .dScaler = 1
                                        .Process = True
                                    End With
                                End If
                            Else
                                'field boundary column to much/little data
                            End If

                            'Note that an 'Output row isn't supported/used
                        Else
                            Select Case sKey
                                Case "SPEC_NUM"
                                    ' On the first SPEC_NUM line, Yes (the default button) keeps
                                    ' the current species assignments and ignores every SPEC_NUM
                                    ' line. No empties cAllSpecies so the following lines rebuild
                                    ' it from the file.
                                    If LastDefBTHEQ = -1 Then
                                        If MessageBox.Show("Would you like to use the default equation assignments?" & vbNewLine & vbNewLine & "Yes - (Recommended) Use the default species from sindex." & vbNewLine & vbNewLine & "No - Import 'site index equation assignments' and 'growth intercept model assignments' from the .bth (batch file). ", "Use Default Equation Assignments", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) = DialogResult.Yes Then
                                            LastDefBTHEQ = 0
                                        Else
                                            LastDefBTHEQ = 1
                                            ReDim cAllSpecies(-1)
                                        End If
                                    End If

                                    If LastDefBTHEQ = 1 Then
                                        '1 SPEC_NUM  "L"     1  6.0  5.0
                                        '1=line?, "L"=SIndex, 1=curve #, 6.0=age, 5.0=IntCst
                                        ReDim Preserve cAllSpecies(cAllSpecies.GetUpperBound(0) + 1)
                                        cAllSpecies(cAllSpecies.GetUpperBound(0)) = New clsAllSpecies
                                        With cAllSpecies(cAllSpecies.GetUpperBound(0))
                                            ' Field 3, with quotes removed, becomes the species
                                            ' code. Field 1, also without quotes, is looked up
                                            ' with SpecMap; a negative index gives the "Code Not
                                            ' Found" name with the raw field.
                                            .code = aLine(3).Replace("'", "")
                                            .bIntCst = False
                                            .bNatPla = False
                                            Dim SpecIdx As Integer = modSINDEX.SpecMap(aLine(1).Replace("'", ""))
                                            If SpecIdx < 0 Then
                                                .name = "Code Not Found: " & aLine(1)
                                            Else
                                                .name = modSINDEX.getSpeciesName(SpecIdx)
                                            End If

                                            ' aLine(5)="6" is the line number
                                            Dim cid As Integer = Convert.ToInt32(aLine(5))

                                            ' The curve text joins the curve's species code, field
                                            ' 5 and field 7 with colons; for example, fields "12"
                                            ' and "5.0" give "<code>:12:5.0".
                                            Dim s As String = cSiteSpecies(cCurves(cid).SISpecIDX).code & ":" & aLine(5).Trim & ":" & aLine(7).Trim
                                            ' Only the coast curve in the first slot carries the
                                            ' text as both its first argument and its entered
                                            ' text; the other three slots get an empty entered
                                            ' text.
                                            .cSpecCurve(0, 0) = New modSINDEXspecies.clsSpecCurve(s, s, 0, eLocation.Coast)
                                            .cSpecCurve(0, 1) = New modSINDEXspecies.clsSpecCurve("", s, 0, eLocation.Interior)
                                            .cSpecCurve(1, 0) = New modSINDEXspecies.clsSpecCurve("", s, 1, eLocation.Coast)
                                            .cSpecCurve(1, 1) = New modSINDEXspecies.clsSpecCurve("", s, 1, eLocation.Interior)
                                            .cSpecCurve(0, 0).textEntered = s
                                            .cSpecCurve(1, 0).textEntered = ""
                                            .cSpecCurve(0, 1).textEntered = ""
                                            .cSpecCurve(1, 1).textEntered = ""
                                        End With
                                    End If


                            End Select
                        End If
                End Select
            End If
        Next i

        ' Only the local reference is dropped; the template stays in cBatch with everything parsed
        ' above.
        cT = Nothing
        Dim CutIdx As Integer = filename.LastIndexOf("\"c)
        ' The saved folder keeps its trailing backslash. A name with no backslash gives CutIdx -1,
        ' and therefore an empty path.
        SaveImportPath(filename.Substring(0, CutIdx + 1))
    End Sub

    ''' <summary>
    ''' Place a single import from memory or clipboard
    ''' </summary>
    Private Sub cmdPaste_Click(sender As Object, e As EventArgs) Handles cmdPaste.Click
        ' vbCrLf comes first so a CRLF pair is matched as one break and not as a CR followed by a
        ' stray LF. Text that uses only LF line ends is not split.
        Dim strSplit() As String = New String() {vbCrLf, vbCr}
        Dim cbs As String = Clipboard.GetText

        ' Text under 100 characters triggers one warning. Longer text with no CR after trimming
        ' counts as a single row and triggers the other. Both prompts default to Cancel.
        If cbs.Length < 100 Then
            If MessageBox.Show("The Clipboard contains under 100 characters of data.  Continue importing it?", "Small Clipboard", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Exit Sub
        Else
            If Not cbs.Trim.Contains(strSplit(1)) Then
                If MessageBox.Show("The Clipboard contains only one row of data.  Continue importing it?", "Single row Clipboard", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button2) = DialogResult.Cancel Then Exit Sub
            End If
        End If
        ' The current files are discarded only after the prompts, so cancelling keeps them.
        cBatch.curFileID = 0
        ReDim cBatch.cFiles(cBatch.curFileID)
        cBatch.cFiles(cBatch.curFileID) = New clsFileInfo
        ' StringSplitOptions.None keeps empty rows, so text ending in CRLF yields a final empty
        ' row that is counted in the row total.
        cBatch.cFiles(cBatch.curFileID).DataRows = cbs.Split(strSplit, StringSplitOptions.None)
        cBatch.cFiles(cBatch.curFileID).FromClipboard = True
        cBatch.cFiles(cBatch.curFileID).InputInfo = cBatch.cFiles(cBatch.curFileID).DataRows.GetLength(0).ToString & " rows, from the clipboard"
        ShowStatus()
        ' The template editor opens on the pasted rows; cutting them into cells is left to the
        ' template step.
        EditTemplate()
    End Sub


#Region " Template output column reordering "
    ''' <summary>
    ''' Shifts entries 0 to curOutCol-1 down one place and puts the selected entry first; for
    ''' example, [A,B,C,D] with curOutCol 2 becomes [C,A,B,D].
    ''' </summary>
    Private Sub cmdTop_Click(sender As Object, e As EventArgs) Handles cmdTop.Click
        If curOutCol > 0 Then
            With cBatch.cTemplate
                Dim old As clsColumnOut = .cColOut(curOutCol)
                For i = curOutCol To 1 Step -1
                    .cColOut(i) = .cColOut(i - 1)
                Next i
                .cColOut(0) = old
                ' The change counter and timestamp mark the template as modified.
                cBatch.cTemplate.NumChanges += 1
                cBatch.cTemplate.ChangedOn = Now
            End With
            ' ShowOutCols receives the moved column's new index; the batch view is then redrawn
            ' with the new order.
            ShowOutCols(0)
            ShowBatch(True)
        End If
    End Sub
    Private Sub cmdUp_Click(sender As Object, e As EventArgs) Handles cmdUp.Click
        If curOutCol > 0 Then
            With cBatch.cTemplate
                Dim old As clsColumnOut = .cColOut(curOutCol)
                ' Swaps the entry with the one before it, e.g. [A,B,C] with curOutCol 2 becomes
                ' [A,C,B].
                .cColOut(curOutCol) = .cColOut(curOutCol - 1)
                .cColOut(curOutCol - 1) = old
                cBatch.cTemplate.NumChanges += 1
                cBatch.cTemplate.ChangedOn = Now
            End With
            ShowOutCols(curOutCol - 1)
            ShowBatch(True)
        End If
    End Sub
    Private Sub cmdDown_Click(sender As Object, e As EventArgs) Handles cmdDown.Click
        If curOutCol >= 0 Then
            With cBatch.cTemplate
                ' The swap needs a following entry, so the last column is left where it is.
                If curOutCol <= .cColOut.GetUpperBound(0) - 1 Then
                    Dim old As clsColumnOut = .cColOut(curOutCol)
                    .cColOut(curOutCol) = .cColOut(curOutCol + 1)
                    .cColOut(curOutCol + 1) = old
                    cBatch.cTemplate.NumChanges += 1
                    cBatch.cTemplate.ChangedOn = Now
                    ShowOutCols(curOutCol + 1)
                    ShowBatch(True)
                End If
            End With
        End If
    End Sub
    ''' <summary>
    ''' Shifts the entries after curOutCol up one place and puts the selected entry last; for
    ''' example, [A,B,C,D] with curOutCol 1 becomes [A,C,D,B]. If the entry is already last, the
    ''' loop does nothing.
    ''' </summary>
    Private Sub cmdBottom_Click(sender As Object, e As EventArgs) Handles cmdBottom.Click
        If curOutCol >= 0 Then
            With cBatch.cTemplate
                Dim old As clsColumnOut = .cColOut(curOutCol)
                For i = curOutCol To .cColOut.GetUpperBound(0) - 1
                    .cColOut(i) = .cColOut(i + 1)
                Next i
                .cColOut(.cColOut.GetUpperBound(0)) = old
                cBatch.cTemplate.NumChanges += 1
                cBatch.cTemplate.ChangedOn = Now
                ShowOutCols(.cColOut.GetUpperBound(0))
            End With
            ShowBatch(True)
        End If
    End Sub
#End Region

    Private Sub tsmOpen_Click(sender As Object, e As EventArgs) Handles tsmOpen.Click, tsbOpen.Click
        Dim dlg As New OpenFileDialog()
        ' FilterIndex is 1-based, so tab index 1 preselects the batch (.stb) filter and any other
        ' tab preselects .sti.
        dlg.Filter = "SiteTools Interactive (*.sti)|*.sti|SiteTools Batch (*.stb)|*.stb"
        dlg.Multiselect = False
        dlg.FilterIndex = If(tabsMain.SelectedIndex = 1, 2, 1)
        dlg.InitialDirectory = pathSave
        ' ShowStatus runs even when the dialog is cancelled or CloseProject returns False.
        If dlg.ShowDialog = DialogResult.OK AndAlso CloseProject() Then
            LoadST(dlg.FileName)
            ApplyTemplate()
        End If
        ShowStatus()
        dlg.Dispose()
    End Sub

    Private Sub tsmNew_Click(sender As Object, e As EventArgs) Handles tsmNew.Click, tsbNew.Click
        ' Starting a new project only closes the current one; nothing else is reset here.
        CloseProject()

    End Sub

    Private Sub tsmSaveAs_Click(sender As Object, e As EventArgs) Handles tsmSaveAs.Click
        ' True is passed for Save As and False for Save.
        SaveST(True)

    End Sub

    Private Sub tsmSave_Click(sender As Object, e As EventArgs) Handles tsmSave.Click, tsbSave.Click
        SaveST(False)

    End Sub

    Private Sub mnuRecent_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmRecent.DropDownOpening
        ' The menu is rebuilt on each opening from the values named "1" to "9". Empty or missing
        ' paths are skipped, and the numbers shown are renumbered without gaps.
        Dim idx As Integer = 0
        tsmRecent.DropDownItems.Clear()
        For i As Integer = 1 To 9
            Dim sPath As String = rgkRecentFiles.GetValue(i.ToString, "").ToString
            If sPath <> "" AndAlso IO.File.Exists(sPath) Then
                idx += 1
                tsmRecent.DropDownItems.Add(idx.ToString & " " & sPath, Nothing, AddressOf RecentFile)
            End If
        Next
    End Sub
    Private Sub RecentFile(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not CloseProject() Then Exit Sub
        ' A ToolStripMenuItem's ToString returns its caption, e.g. "3 C:\runs\a.stb". The
        ' extension test ignores case, and the project is closed before the test runs, even when
        ' the extension matches neither type.
        If sender.ToString.EndsWith(".stb", StringComparison.CurrentCultureIgnoreCase) _
                Or sender.ToString.EndsWith(".sti", StringComparison.CurrentCultureIgnoreCase) Then
            ' Substring(2) drops the number and the space; the number is always one digit because
            ' the menu holds at most nine entries.
            Dim sFile As String = sender.ToString.Substring(2).Trim
            tabsMain.SelectedIndex = eViewMode.tabular
            LoadST(sFile)
            ApplyTemplate()
        End If
        ShowStatus()
    End Sub

    Friend Sub SetMainTitle(ByVal filename As String)
        ' With an empty name the title shows only the program name; otherwise it shows the file
        ' name, a dash, then the program name.
        If filename = "" Then
            Text = ProgName
        Else
            Text = filename & " - " & ProgName
        End If
    End Sub

#Region " Template reading funcitons. "
    Private Sub ApplyTemplate()
        ' Runs only when curFileID is a valid file index. Without a template, the editor opens
        ' instead and nothing is cut.
        If cBatch.cFiles.GetUpperBound(0) >= cBatch.curFileID AndAlso cBatch.curFileID <> -1 Then
            If cBatch.cTemplate Is Nothing Then EditTemplate() : Exit Sub
            'Redo imported cells to agree with template, in every file, so Process All cuts each alike
            Dim cT As clsBatchTemplate = cBatch.cTemplate
            ' Every file is cut the same way: fixed widths, the user's own delimiter, or a preset
            ' from cOutDelim indexed by the delimiter mode.
            For fID As Integer = 0 To cBatch.cFiles.GetUpperBound(0)
            If cT.eInDel = eDelim.Fixed Then
                FixedToCells(fID)
            ElseIf cT.eInDel = eDelim.Other Then
                DelimToCells(cT.OtherInDelim, fID)
            Else
                DelimToCells(cOutDelim(cT.eInDel), fID)
            End If
            Next
            cT = Nothing

            lblTemplate.Text = "Template: " & cBatch.cTemplate.TemplateName

            ' Column statistics come from the current file only, using rows 0 to 20, or fewer when
            ' the file is shorter; for example, 5 rows give rows 0 to 4.
            Dim IDX As Integer = 0
            ' Cycle through cols
            For col = 0 To cBatch.cTemplate.cColIn.GetUpperBound(0)

                ' Find the most characters (highest dif between trimmed and not)
                Dim nDecimals As Integer = 0
                cBatch.cTemplate.cColIn(col).IsNumeric = 0
                cBatch.cTemplate.cColIn(col).MaxDecimals = 0
                Dim nTrailing As Integer = 0
                Dim nLeading As Integer = 0
                ' what is the maximum length of sinde cell.
                Dim maxChars As Integer = 0
                With cBatch.cFiles(cBatch.curFileID)
                    For row = 0 To Min(20, .inputCells.GetUpperBound(1))
                        If Not .inputCells(col, row) Is Nothing Then
                            ' Leading and trailing spaces are counted before the trim, and the
                            ' trimmed text is written back, so the sampled cells are stored
                            ' without spaces.
                            If .inputCells(col, row).StartsWith(" ") Then nLeading += 1
                            If .inputCells(col, row).EndsWith(" ") Then nTrailing += 1
                            .inputCells(col, row) = .inputCells(col, row).Trim
                            If .inputCells(col, row).Length > maxChars Then maxChars = .inputCells(col, row).Length
                            If .inputCells(col, row) <> "" AndAlso IsNumeric(.inputCells(col, row)) Then
                                cBatch.cTemplate.cColIn(col).IsNumeric += 1
                                ' Decimals are the digits after the first "."; for example,
                                ' "12.345" has IDX 2, giving 6 - 1 - 2 = 3 digits, and MaxDecimals
                                ' keeps the largest count seen.
                                IDX = .inputCells(col, row).IndexOf(".")
                                If IDX <> -1 Then
                                    nDecimals = .inputCells(col, row).Length - 1 - IDX
                                    If nDecimals > cBatch.cTemplate.cColIn(col).MaxDecimals _
                                        Then cBatch.cTemplate.cColIn(col).MaxDecimals = nDecimals
                                End If
                            End If
                        End If
                    Next row
                End With

                ' A width of 1 is replaced by the longest trimmed cell in the sampled rows.
                If cBatch.cTemplate.cColIn(col).numbChar = 1 Then  'in case user-defined is set
                    cBatch.cTemplate.cColIn(col).numbChar = maxChars
                End If
                ' No cell with leading spaces means left alignment; leading but no trailing spaces
                ' means right (e.g. "  12"); spaces at both ends mean middle.
                If nLeading = 0 Then
                    cBatch.cTemplate.cColIn(col).Align = eAlign.Left
                ElseIf nTrailing = 0 Then
                    cBatch.cTemplate.cColIn(col).Align = eAlign.Right
                Else
                    cBatch.cTemplate.cColIn(col).Align = eAlign.Middle
                End If
            Next col

            ' The output group appears only when the current file was cut into at least one
            ' column; otherwise the process and output labels are cleared and the group is hidden.
            If cBatch.cFiles(cBatch.curFileID).inputCells.GetUpperBound(0) > -1 Then
                grpOutput.Visible = True
                ' +1 to NumChanges so the template editor will prompt the user to save changes to the template.
                cBatch.cTemplate.NumChanges += 1
                cBatch.cTemplate.ChangedOn = Now

                ShowBatch(True)
                ' -1 is passed so that no output column is given as the current one after the
                ' refresh.
                ShowOutCols(-1)
            Else
                lblProcess.Text = ""
                lblOutputFilename.Text = ""
                grpOutput.Visible = False
            End If
        End If

    End Sub
#End Region

End Class
