' Fills the entPreview grid with a preview of the selected import file and handles several other
' parts of the main form. PreviewInputFile chooses a path by file type: DBF and shapefile imports
' go to PreviewDBF, fixed-width text goes to PreviewInputFileBTP, delimited text goes to
' PreviewInputFileTxt, and TIP and RGM files get an empty grid. All three preview routines read
' the shared curImport template to build grid columns, then add one row per record or line,
' updating tooProgress as they go. The rest of the file shows OAF definitions and their help menu,
' switches model tabs, picks stand-table column sets through curViewIDs, handles the batch file
' dialogs and frees drawing resources when the form is disposed.
Option Compare Text
Imports System.IO
Imports System.Math
Imports Microsoft.Web.WebView2.Core
Imports TIPSY.enTable

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

#Region "Preview"
    ''' <summary>
    ''' Loads the DBF attached to the import, stores it on the preview file, and maps its header to
    ''' the template before building grid columns from that template. Record cells are taken
    ''' straight from each record's Words.
    ''' </summary>
    Private Sub PreviewDBF(curImport As clsImport)
        Dim sFilename As String = curImport.cFilePreview.sFilename
        Dim sShpFilename As String = ""
        ' A shapefile keeps its attributes in a .dbf file with the same base name, so "roads.shp"
        ' becomes "roads.dbf" by replacing the last four characters. The .shp path is kept for the
        ' loaded object.
        If sFilename.ToLower.EndsWith(".shp") Then
            sShpFilename = sFilename
            sFilename = sFilename.Substring(0, sFilename.Length - 4) & ".dbf"
        End If
        Dim fi As New System.IO.FileInfo(sFilename)
        Dim cDBF As modDBF.clsDBF = Nothing

        Call modDBF.LoadDBF(tooProgress, tooStatus, fi.DirectoryName, fi.Name, cDBF)
        cDBF.sShpFilename = sShpFilename
        curImport.cFilePreview.cDBF = cDBF
        ' ProcessDBFHeader and SetupInCol must run before the column loop, because the loop reads
        ' cTemplate.cColumns and their cVarItem mappings.
        Call ProcessDBFHeader(curImport, curImport.cFilePreview)
        Call SetupInCol()
        ' The grid gets exactly one column per template column, in the same order, so cell
        ' positions line up with the template.
        Dim theColumns(curImport.cTemplate.cColumns.GetUpperBound(0)) As clsTableColumn
        For c As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
            Dim colT As clsColumn = curImport.cTemplate.cColumns(c)
            ' Unmapped columns are still shown so the data stays aligned, but they are greyed and
            ' titled with their own name instead of a variable.
            If colT.cVarItem Is Nothing Then 'not needed (column is not mapped)
                theColumns(c) = New clsTableColumn(colT.sName, colT.sName, 750, -1, "", "", enumAlign.Centre)
                theColumns(c).bGray = True
            Else
                theColumns(c) = New clsTableColumn(colT.sName, colT.cVarItem.ToString, 750, -1, "", "", enumAlign.Centre)
                theColumns(c).bGray = False
            End If
        Next

        entPreview.Rows.Clear()
        entPreview.Columns.Clear()
        entPreview.Columns.AddRange(theColumns)
        entPreview.Delimited = True
        entPreview.DrawTable()
        entPreview.Visible = True


        Dim rt As New clsTableRowTemplate("Row")

        ' One grid row per DBF record, and the record index is passed as the row's index.
        For i As Integer = 0 To cDBF.cRecord.GetUpperBound(0)
            entPreview.Rows.Add(New clsTableRow(cDBF.cRecord(i).Words, rt, i))
        Next
        ' Hides the progress bar, which LoadDBF is given for reporting while it reads the file.
        tooProgress.Value = 0
        tooProgress.Visible = False
        entPreview.DrawTable()
        ClearMsg()
    End Sub
    Private Sub ClearPreview()
        entPreview.Rows.Clear()
        entPreview.Columns.Clear()
        entPreview.Delimited = True
        entPreview.DrawTable()
        entPreview.Visible = True

    End Sub


    ''' <summary>
    ''' Builds a fixed-width preview in which each column covers a character range of the line
    ''' instead of a delimited field. It works on the form-level curImport, not on a parameter.
    ''' </summary>
    Private Sub PreviewInputFileBTP(lns() As String)
        Call SetupInCol()
        Call Application.DoEvents()
        Dim theColumns(curImport.cTemplate.cColumns.GetUpperBound(0)) As clsTableColumn

        For c As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
            If curImport.cTemplate.cColumns(c).cVarItem Is Nothing Then 'not needed (column is not mapped)
                theColumns(c) = New clsTableColumn(curImport.cTemplate.cColumns(c).sName, "Skipping", 750, -1, "", "", enumAlign.Right)
            Else
                theColumns(c) = New clsTableColumn(curImport.cTemplate.cColumns(c).sName, curImport.cTemplate.cColumns(c).cVarItem.ToString, 750, -1, "", "", enumAlign.Right)
            End If
            ' Copies the template's character range onto the column. Width is 150 units per
            ' character, so a field at characters 5 to 8 spans 4 characters and is 600 wide.
            theColumns(c).iCharFrom = curImport.cTemplate.cColumns(c).iFrom
            theColumns(c).iCharTo = curImport.cTemplate.cColumns(c).iTo
            theColumns(c).iWidth = 150 * (1 + curImport.cTemplate.cColumns(c).iTo - curImport.cTemplate.cColumns(c).iFrom)
        Next

        entPreview.Rows.Clear()
        entPreview.Columns.Clear()
        entPreview.Columns.AddRange(theColumns)
        entPreview.Delimited = False
        ' Allows columns to be added in the grid, so more fixed-width fields can be defined on the
        ' preview itself.
        entPreview.CanAddColumns = True
        entPreview.DrawTable()
        entPreview.Visible = True
        Dim rt As New clsTableRowTemplate("Row")

        AddMsg("Converting " & lns.GetLength(0).ToString("#,0") & " lines to rows...", eMsgTyp.info)


        tooProgress.Minimum = 0
        ' The maximum is the last line index, matching the loop variable, so the bar is full on
        ' the final line.
        tooProgress.Maximum = lns.GetUpperBound(0)
        tooProgress.Visible = True
        SetRedrawStep(tooProgress.Maximum)

        ' Makes sure the preview tab is switched and the grid drawn only once, the first time the
        ' redraw step is reached. The user then sees the table while the remaining lines are still
        ' being added.
        Dim bLineDown As Boolean = False

        For i = 0 To lns.GetUpperBound(0)
            ' Stops at the first Nothing entry, so no entry after it is shown.
            If lns(i) Is Nothing Then Exit For
            ' Bitwise test: it is true only when every bit set in RedrawStep is also set in i.
            ' With RedrawStep = 255, for example, it fires at i = 255, 511, 767 and so on, which
            ' limits UI refreshes on large files.
            If (i And RedrawStep) = RedrawStep Then
                tooProgress.Value = i
                If Not bLineDown Then
                    tabsMain.SelectedTab = tabTabular
                    Call entPreview.DrawTable()
                    bLineDown = True
                End If
                ' DoEvents keeps the form responsive and lets the progress bar repaint during a
                ' long load.
                Call Application.DoEvents()
            End If
            ' The whole line goes in as a single field. The grid is not delimited here, and the
            ' columns carry the character ranges set above.
            entPreview.Rows.Add(New clsTableRow({lns(i)}, rt, i))
        Next
        ClearMsg()
        tooProgress.Visible = False
        tooProgress.Value = 0

        entPreview.DrawTable()
        ' Marks the import as fixed-width in the UI once the preview is loaded.
        chkFixed.Checked = True
        chkFixed.Visible = True
        ClearMsg()

    End Sub
    ''' <summary>
    ''' Builds a delimited-text preview. For Composer files it reuses the template that already
    ''' exists. For other types it builds a fresh template from the header line (row 0) and then
    ''' maps columns to variables.
    ''' </summary>
    Private Sub PreviewInputFileTxt(lns() As String)
        Dim iHdrRow As Integer = 0
        Dim m As Integer = lns.GetUpperBound(0) + 1


        'make note - at this point fields are unset iCol=-1
        'created but not mapped to columns
        If curImport.eFileType = enumFileType.Composer Then
            ' Composer imports keep their existing template columns and list them for the user to
            ' map by hand.
            lstInputColumns.Items.Clear()
            lstInputColumns.Items.AddRange(curImport.cTemplate.cColumns)
            lstInputColumns.Visible = True
        Else
            'create lookup tables for each column in entire row
            curImport.cTemplate = New clsImportTemplate
            ' Starts with no delimiter. If nothing sets it afterwards, the Select Case in the row
            ' loop matches no case and the grid gets headers but no rows.
            curImport.cTemplate.eDelimiter = enumDelim.NotSet
            Dim bTass As Boolean = (curImport.eFileType = enumFileType.Tass_Input)

            ' A Nothing header means the file could not be read. The new template is left without
            ' columns and only an error message is shown.
            If lns(iHdrRow) Is Nothing Then
                AddMsg("Header row can not be read!  (File may already be open in another application which has a read lock on it)", eMsgTyp.err)
            Else
                Call ProcessHeader(lns(iHdrRow), bTass)
                Call modInputTIPSY5.Buildcolumns(eTU:=curImport.eTreatmentUnits, eSI:=curImport.eSiteIndex, amtSpecies:=curImport.maxSpecies)
                Call SetupInCol()
            End If
        End If

        If curImport.cTemplate.cColumns.GetUpperBound(0) > 1 Then numFirstLine.Value = 2

        Call Application.DoEvents()
        Dim grpPlanted As New clsTableColumnGroup("Planted")
        Dim grpNatural As New clsTableColumnGroup("Natural")
        Dim grpSiteIndex As New clsTableColumnGroup("Site Index by Species")
        Dim g As clsTableColumnGroup = Nothing
        Dim theColumns(curImport.cTemplate.cColumns.GetUpperBound(0)) As clsTableColumn
        For c As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
            If curImport.cTemplate.cColumns(c).cVarItem Is Nothing Then 'not needed (column is not mapped)
                theColumns(c) = New clsTableColumn(curImport.cTemplate.cColumns(c).sName, curImport.cTemplate.cColumns(c).sName, 750, -1, "", "", enumAlign.Centre)
                theColumns(c).bGray = True
            Else
                ' Alignment, width, units and format come from the mapped variable's field type.
                ' The literal defaults are overwritten right away.
                Dim eAl = enumAlign.Right
                eAl = curImport.cTemplate.cColumns(c).cVarItem.cFieldType.eAlign
                Dim iW As Integer = 750
                iW = curImport.cTemplate.cColumns(c).cVarItem.cFieldType.iWidth
                Dim sUnits As String = ""
                sUnits = curImport.cTemplate.cColumns(c).cVarItem.cFieldType.sUnits
                Dim sFmt As String = ""
                sFmt = curImport.cTemplate.cColumns(c).cVarItem.cFieldType.sFormat
                Dim sHdr As String = curImport.cTemplate.cColumns(c).cVarItem.sName
                ' Species-specific variables get a two-line header. A variable with iSPid 3 named
                ' X is shown as "S3" above "X".
                If curImport.cTemplate.cColumns(c).cVarItem.iSPid > 0 Then
                    sHdr = "S" & curImport.cTemplate.cColumns(c).cVarItem.iSPid.ToString & vbCrLf & sHdr
                End If


                ' Treatment unit 1 columns go under "Planted" and unit 2 under "Natural". Other
                ' columns are grouped only if their enum ID falls in the site-index range, and
                ' otherwise have no group.
                Select Case curImport.cTemplate.cColumns(c).cVarItem.iTUid
                    Case 1
                        g = grpPlanted
                    Case 2
                        g = grpNatural
                    Case Else
                        'create group for each Site Species with a name
                        Select Case curImport.cTemplate.cColumns(c).cVarItem.iEnumID
                            Case 26 To 47 'ss0 to ss21
                                g = grpSiteIndex
                            Case Else
                                g = Nothing
                        End Select

                End Select
                theColumns(c) = New clsTableColumn(curImport.cTemplate.cColumns(c).sName, sHdr, iW, -1, sUnits, sFmt, eAl, g)

            End If
        Next

        entPreview.Rows.Clear()
        ' Leaves room above the headers for the group captions. PreviewInputFile resets this to 0
        ' before each preview, so the fixed-width and DBF grids show no group band.
        entPreview.HeaderGroupHeight0 = 250
        entPreview.Columns.Clear()
        entPreview.Columns.AddRange(theColumns)
        entPreview.DrawTable()
        entPreview.Visible = True
        entPreview.FixedWidth = False

        Dim rt As New clsTableRowTemplate("Row")

        AddMsg("Converting " & lns.GetLength(0).ToString("#,0") & " lines to rows...", eMsgTyp.info)

        tooProgress.Minimum = 0
        tooProgress.Maximum = lns.GetUpperBound(0)
        tooProgress.Visible = True
        SetRedrawStep(tooProgress.Maximum)
        Dim bLnDown As Boolean = False

        For i = 0 To lns.GetUpperBound(0)
            ' Same bitwise redraw throttle as in the fixed-width preview. Here the first hit only
            ' draws the grid and does not switch tabs.
            If (i And RedrawStep) = RedrawStep Then
                tooProgress.Value = i
                If Not bLnDown Then
                    entPreview.DrawTable()
                    bLnDown = True
                End If
                Call Application.DoEvents()
            End If
            Select Case curImport.cTemplate.eDelimiter
                Case enumDelim.TabDelmited
                    ' Each line is split into fields on the detected delimiter. The row gets one
                    ' cell per resulting piece, and an empty line gives a single empty cell.
                    entPreview.Rows.Add(New clsTableRow(lns(i).Split(vbTab), rt, i))

                Case enumDelim.CSV
                    entPreview.Rows.Add(New clsTableRow(lns(i).Split(","), rt, i))

            End Select
        Next
        tooProgress.Value = 0
        tooProgress.Visible = False
        ClearMsg()
        entPreview.DrawTable()
        ClearMsg()
    End Sub

    ''' <summary>
    ''' Entry point for previewing an import. It picks the preview routine from the file type, and
    ''' for text files it first makes sure preview lines are loaded.
    ''' </summary>
    Private Sub PreviewInputFile(curImport As clsImport)


        Select Case curImport.eFileType
            Case enumFileType.DBF, enumFileType.SHP_DBF
                Call PreviewDBF(curImport)

            Case enumFileType.TIP, enumFileType.RGM
                Call ClearPreview()

            Case Else
                ' With no file chosen for preview, the first file of the import is used by
                ' default. If the import has no files, the grid is cleared instead.
                If curImport.cFilePreview Is Nothing Then
                    If curImport.cFiles.GetUpperBound(0) > -1 Then
                        curImport.cFilePreview = curImport.cFiles(0)
                    End If
                End If

                If curImport.cFilePreview Is Nothing Then
                    Call ClearPreview()
                    Exit Sub
                End If


                ' Preview lines are read only when the cache is empty. Changing the row limit does
                ' not reload a file that was already read, and a missing file leaves the cache
                ' empty and clears the grid.
                If curImport.cFilePreview.sPreviewLines.GetUpperBound(0) = -1 Then
                    If File.Exists(curImport.cFilePreview.sFilename) Then
                        Cursor = Cursors.WaitCursor
                        Dim mx As Integer = 0
                        ' Thousands separators are removed so a value such as "1,000" parses as
                        ' 1000. If the text does not parse, TryParse leaves mx at 0.
                        Integer.TryParse(cmbMaxPreviewRows.Text.Replace(",", ""), mx)
                        curImport.cFilePreview.sPreviewLines = ReadLines(curImport.cFilePreview.sFilename, mx)
                        Cursor = Cursors.Default
                    End If
                End If
                If curImport.cFilePreview.sPreviewLines.GetUpperBound(0) = -1 Then
                    Call ClearPreview()
                Else

                    Cursor = Cursors.WaitCursor
                    ' Resets the group header band. Only the delimited-text preview sets it again,
                    ' when it builds column groups.
                    entPreview.HeaderGroupHeight0 = 0
                    Select Case curImport.eFileType
                        ' Fixed-width types read columns by character position. All other text
                        ' types are treated as delimited.
                        Case enumFileType.BTP, enumFileType.TextFixed
                            entPreview.Delimited = False
                            Call PreviewInputFileBTP(curImport.cFilePreview.sPreviewLines)

                        Case Else
                            entPreview.Delimited = True
                            Call PreviewInputFileTxt(curImport.cFilePreview.sPreviewLines)

                    End Select
                    Cursor = Cursors.Default
                End If
        End Select

    End Sub
#End Region
#Region "Form level"
    ''' <summary>
    ''' Graphics resources exist only when the form runs with a GUI (bGUI), so they are disposed
    ''' only in that case. Each graph has a bitmap and graphics pair, and fmtL, fmtR and fmtC are
    ''' string formats used for drawing.
    ''' </summary>
    Private Sub frmTIPSY_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If bGUI Then
            bGraphStands.Dispose()
            gGraphStands.Dispose()

            bGraphOAF.Dispose()
            gGraphOAF.Dispose()
            bGraphFert.Dispose()
            gGraphFert.Dispose()

            fmtL.Dispose()
            fmtR.Dispose()
            fmtC.Dispose()

        End If
    End Sub

#End Region
#Region "OAF"
    ''' <summary>
    ''' Selecting an OAF loads its settings into the editor and redraws its response graph.
    ''' </summary>
    Private Sub lstOAFs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstOAFs.SelectedIndexChanged
        ShowOAF(lstOAFs.SelectedItem)
        updateGraphOAF(bGraphOAF, gGraphOAF, pnlGraphOAF, lstOAFs.SelectedItem)
    End Sub
    ''' <summary>
    ''' Fills the OAF editor controls from a clsOAF. The response list gets a first column for the
    ''' apply-at position, then one column per response level.
    ''' </summary>
    Private Sub ShowOAF(cOAF As clsOAF)
        txtOAFcode.Text = cOAF.sCode
        txtOAFname.Text = cOAF.sName

        lsvOAFresponse.Columns.Clear()


        ' Method combo entries are fixed: index 0 is volume and index 1 is mortality. Any other
        ' type leaves the combo as it was.
        Select Case cOAF.eOAFType
            Case enumOAFtype.volume
                cmbOAFmethod.SelectedIndex = 0
            Case enumOAFtype.mortality
                cmbOAFmethod.SelectedIndex = 1
        End Select
        Select Case cOAF.eApplyAt
            Case enumOAFapplyAt.Year
                lsvOAFresponse.Columns.Add("Year")
                ' The apply-at and extrapolate combos are indexed directly by enum value, so their
                ' item order must match the enum order.
                cmbOAFapplyAt.SelectedIndex = enumOAFapplyAt.Year
            Case enumOAFapplyAt.StandAge
                lsvOAFresponse.Columns.Add("Stand Age")
                cmbOAFapplyAt.SelectedIndex = enumOAFapplyAt.StandAge
            Case enumOAFapplyAt.Height
                lsvOAFresponse.Columns.Add("Height")
                cmbOAFapplyAt.SelectedIndex = enumOAFapplyAt.Height
        End Select

        Select Case cOAF.eExtrapolate
            Case enumExtrapolate.flat
                cmbOAFextrapolate.SelectedIndex = enumExtrapolate.flat
            Case enumExtrapolate.slope
                cmbOAFextrapolate.SelectedIndex = enumExtrapolate.slope
        End Select

        ' An OAF without named levels gets a single "Response" column.
        If cOAF.sLevelName.GetUpperBound(0) < 0 Then
            lsvOAFresponse.Columns.Add("Response")
        Else
            For c As Integer = 0 To cOAF.sLevelName.GetUpperBound(0)
                lsvOAFresponse.Columns.Add(cOAF.sLevelName(c))
            Next
        End If
        chkOAFexclude.Checked = cOAF.bExclude
        chkOAFfield.Checked = (cOAF.sField <> "")
        txtOAFfield.Text = cOAF.sField
        lsvOAFresponse.Items.Clear()
        ' dValues is indexed as (level, position). Dimension 1 gives the rows and dimension 0
        ' gives the cells across each row. Positions are shown rounded to whole numbers and values
        ' with four decimals, so 1.05 appears as "1.0500".
        For ct = 0 To cOAF.dValues.GetUpperBound(1)
            Dim lsv As New ListViewItem(cOAF.dPos(ct).ToString("0"))
            For cv = 0 To cOAF.dValues.GetUpperBound(0)
                ' A cell flagged in bF takes its value from a field instead of a constant, so it
                ' shows the field name in lowercase braces.
                If cOAF.bF(cv, ct) Then
                    lsv.SubItems.Add("{" & cOAF.sField.ToLower & "}")
                Else
                    lsv.SubItems.Add(cOAF.dValues(cv, ct).ToString("0.0000"))
                End If
            Next
            lsvOAFresponse.Items.Add(lsv)
        Next
        ShowHelp(cOAF.cHelp)

        grpOAF.Visible = True
        ShowOAFfilter(cOAF)
    End Sub
    ''' <summary>
    ''' Rebuilds the help drop-down for the current context. Nothing or an empty item list disables
    ''' the button and leaves the old menu items in place.
    ''' </summary>
    Private Sub ShowHelp(cHlp As clsHelp)
        If cHlp Is Nothing OrElse cHlp.cHelpItem.GetUpperBound(0) <= -1 Then
            tsbHelp.Enabled = False
            Exit Sub
        End If

        tsbHelp.Enabled = True
        tsbHelp.DropDownItems.Clear()
        For c As Integer = 0 To cHlp.cHelpItem.GetUpperBound(0)
            Dim item As New ToolStripMenuItem
            item.Name = "help_" & c.ToString
            item.Text = cHlp.cHelpItem(c).sTitle
            ' The item's Tag carries the help value that HelpItemClicked uses when the item is
            ' clicked.
            item.Tag = cHlp.cHelpItem(c).sValue
            AddHandler item.Click, AddressOf HelpItemClicked

            tsbHelp.DropDownItems.Add(item)
        Next

    End Sub
    ''' <summary>
    ''' Shows an OAF's filters as comma-separated text. The filter group is visible only when at
    ''' least one filter list has entries.
    ''' </summary>
    Private Sub ShowOAFfilter(cOAF As clsOAF)

        grpOAFfilters.Visible = False
        txtOAFfilterBec.Text = Join(cOAF.sFilterBEC, ",")
        txtOAFfilterSpecies.Text = Join(cOAF.sFilterSpecies, ",")
        txtOAFfilterHeightCurve.Text = Join(cOAF.sFilterHeightCurve, ",")
        txtOAFfilterVolumeCurve.Text = Join(cOAF.sFilterVolumeCurve, ",")
        txtOAFfilterPNC.Text = ""
        ' PNC and coast/interior filters are stored as enum values and turned into display text
        ' through the sPNC and sCstInt lookups. A separator goes before every entry except the
        ' first.
        For Each pnc In cOAF.eFilterPNC
            If txtOAFfilterPNC.Text <> "" Then
                txtOAFfilterPNC.Text &= ","
            End If
            txtOAFfilterPNC.Text &= sPNC(pnc)
        Next
        txtOAFfilterCoastInterior.Text = ""
        For Each ci In cOAF.eFilterCstInt
            If txtOAFfilterCoastInterior.Text <> "" Then
                txtOAFfilterCoastInterior.Text &= ","
            End If
            txtOAFfilterCoastInterior.Text &= sCstInt(ci)
        Next
        If cOAF.sFilterBEC.GetUpperBound(0) <> -1 OrElse cOAF.sFilterSpecies.GetUpperBound(0) <> -1 OrElse
                cOAF.sFilterHeightCurve.GetUpperBound(0) <> -1 OrElse cOAF.sFilterVolumeCurve.GetUpperBound(0) <> -1 OrElse
                cOAF.eFilterPNC.GetUpperBound(0) <> -1 OrElse
                cOAF.eFilterCstInt.GetUpperBound(0) <> -1 Then
            grpOAFfilters.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' The field name box is shown only while the field option is checked.
    ''' </summary>
    Private Sub chkOAFfield_CheckedChanged(sender As Object, e As EventArgs) Handles chkOAFfield.CheckedChanged
        txtOAFfield.Visible = chkOAFfield.Checked
    End Sub

    ''' <summary>
    ''' Double-clicking with nothing selected shows a prompt. When an item is selected, this handler
    ''' does nothing further.
    ''' </summary>
    Private Sub lstOAFs_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstOAFs.MouseDoubleClick
        With CType(sender, CheckedListBox)
            If .SelectedIndex = -1 Then
                AddMsg("Please select an item to edit.", eMsgTyp.info)
            End If

        End With
    End Sub
#End Region
#Region "Import"

    ''' <summary>
    ''' Toggles the error-file option. The select button appears only for custom batch output, and
    ''' the choice is saved as the text "True" or "False". IIf returns Object, which is why ToString
    ''' is called on it.
    ''' </summary>
    Private Sub chkFileError_CheckedChanged(sender As Object, e As EventArgs) Handles chkBatchError.CheckedChanged
        If chkBatchError.Checked Then chkBatchError.Text = "Error file:" Else chkBatchError.Text = "Create an error file."
        txtBatchError.Visible = chkBatchError.Checked
        cmdBatchSelectError.Visible = chkBatchError.Checked And optBatchCustom.Checked
        cSettingItems(enumSettings.bOutputErr).SetValue(IIf(chkBatchError.Checked, "True", "False").ToString)
    End Sub

    ''' <summary>
    ''' Choosing any input type enables the select-input button.
    ''' </summary>
    Private Sub optInput_CheckedChanged(sender As Object, e As EventArgs) Handles optInputTASS.CheckedChanged, optInputTxt.CheckedChanged, optInputBTP.CheckedChanged, optInputDBF.CheckedChanged, optInputTIP.CheckedChanged, optInputDat.CheckedChanged, optInputShp.CheckedChanged, optInputRGM.CheckedChanged
        cmdSelectInput.Enabled = True
    End Sub
#End Region
    ''' <summary>
    ''' Owner-draws the model tabs. The selected tab is filled with ButtonFace and the others with
    ''' ControlLight, and the caption is inset 12 pixels and drawn with the left-aligned fmtL
    ''' format.
    ''' </summary>
    Private Sub tabsModel_DrawItem(sender As Object, e As DrawItemEventArgs) Handles tabsModel.DrawItem
        Dim tabControl As TabControl = DirectCast(sender, TabControl)
        Dim str As String = tabControl.TabPages(e.Index).Text


        e.Graphics.MeasureString(str, tabControl.Font)
        e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.ClearTypeGridFit
        Dim r As Rectangle = e.Bounds
        If e.State = DrawItemState.Selected Then

            e.Graphics.FillRectangle(SystemBrushes.ButtonFace, r)
        Else
            e.Graphics.FillRectangle(SystemBrushes.ControlLight, r)
        End If
        r.X += 12
        r.Width -= 12
        e.Graphics.DrawString(str, tabControl.Font, Brushes.Black, r, fmtL)
    End Sub
    ''' <summary>
    ''' Leaving a model tab cancels any settings edit in progress. A non-empty Tag on the edit group
    ''' marks an edit as active.
    ''' </summary>
    Private Sub HideModelTabs()
        If grpSettingEdit.Tag IsNot Nothing Then Call CancelEditSettings()
    End Sub
    Private Sub tabsModel_SelectedIndexChanged(sender As Object, e As EventArgs) Handles tabsModel.SelectedIndexChanged
        Call ShowModelTab()
    End Sub
    ''' <summary>
    ''' Shows the selected model tab. Copy-table commands are disabled first and re-enabled only on
    ''' the species tab, and most tabs also set the help menu for their context.
    ''' </summary>
    Private Sub ShowModelTab()
        Call HideModelTabs()

        tsmCopyTable.Enabled = False
        tsbCopyTable.Enabled = False
        If tabsModel.SelectedTab Is tabSpecies Then
            Call ShowSpecies()
            tsmCopyTable.Enabled = True
            tsbCopyTable.Enabled = True
            ShowHelp(Nothing)

        ElseIf tabsModel.SelectedTab Is tabStockHeights Then
            ShowHelp(modSINDEXbtc.cHelp_Stockheight)

        ElseIf tabsModel.SelectedTab Is tabFertResp Then
            ShowHelp(modFert.cHelp_Fert)

        ElseIf tabsModel.SelectedTab Is tabGW Then
            ShowHelp(modGW.cHelp_GW)

        ElseIf tabsModel.SelectedTab Is tabUtilization Then
            ShowHelp(Nothing)

        ElseIf tabsModel.SelectedTab Is tabRange Then
            cmbTableRange.SelectedItem = glbRange
            ShowHelp(Nothing)

        ElseIf tabsModel.SelectedTab Is tabOAFs Then
            ' The OAF list is rebuilt from modOAFs.cOAFs. Setting SelectedIndex to 0 raises
            ' SelectedIndexChanged, which loads the first OAF into the editor.
            lstOAFs.Items.Clear()
            For Each cOAF In modOAFs.cOAFs
                lstOAFs.Items.Add(cOAF)
            Next
            lstOAFs.SelectedIndex = 0

        ElseIf tabsModel.SelectedTab Is tabSettings Then
            Call ShowSettings()
            ShowHelp(Nothing)

        ElseIf tabsModel.SelectedTab Is tabOutputReport Then
            cmbReportColumnUtil.Items.Clear()
            cmbReportColumnUtil.Items.AddRange(sColUtilName)
            cmbReportColumnSpecies.Items.Clear()
            cmbReportColumnSpecies.Items.AddRange(sColSpeciesName)
            cmbReportColumnOAF.Items.Clear()
            For Each cOAF In cOAFs
                cmbReportColumnOAF.Items.Add(cOAF)
            Next

            ' Puts these group boxes and the graph panel onto the report tab, at a fixed position,
            ' every time the tab is shown, wherever they were hosted before.
            grpReportCustomColumns.Parent = tabOutputReport
            grpReportCustomColumns.Text = "Custom Output Report"
            ' Custom column editing is shown only when a report is selected.
            grpReportCustomColumns.Visible = (lstReports.SelectedIndex <> -1)

            grpReportColumnEdit.Text = "Edit Report Column"
            grpReportColumnEdit.Parent = tabOutputReport
            pnlGraphCol.Parent = grpReportColumnEdit
            pnlGraphCol.Left = 3
            pnlGraphCol.Top = 217

            ShowHelp(Nothing)
        Else
            ShowHelp(Nothing)

        End If
        enableToolbarItems()
    End Sub

    ''' <summary>
    ''' Lets the user pick the batch output CSV, starting from the current text. The text box
    ''' changes only when the dialog is confirmed with OK.
    ''' </summary>
    Private Sub cmdSelectOutput_Click(sender As Object, e As EventArgs) Handles cmdBatchSelectOutput.Click
        Dim FSO As New SaveFileDialog
        FSO.Title = "Select Output File"
        FSO.InitialDirectory = "*.csv"
        FSO.Filter = "Comma Separated Values (*.csv)|*.csv"
        FSO.FilterIndex = 0
        FSO.FileName = txtBatchFileOutput.Text
        Dim sFiles() As String = {}

        If FSO.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtBatchFileOutput.Text = FSO.FileName
        End If
    End Sub

    ''' <summary>
    ''' Sets the fixed list of view IDs for TIPSY stand columns. ShowStandTable turns curViewIDs
    ''' into table headers.
    ''' </summary>
    Friend Sub SetupColumnsTIPSY()
        curViewIDs = {0, 11, 10, 18, _
                     1005, 1003, _
                     1100, 1101, 1102, 1103, _
                     1200, 1201, 1202, 1203, _
                     1300, 1301, 1302, 1303, _
                     1400, 1401, 1402, 1403 _
                      }
    End Sub

    ''' <summary>
    ''' Same as the TIPSY view list without ID 18, plus a 2000-series block in the same pattern as
    ''' the 1000-series block.
    ''' </summary>
    Friend Sub SetupColumnsTASS_IMPORT()

        curViewIDs = {0, 11, 10, _
                     1005, 1003, _
                     1100, 1101, 1102, 1103, _
                     1200, 1201, 1202, 1203, _
                     1300, 1301, 1302, 1303, _
                     1400, 1401, 1402, 1403, _
                     2005, 2003, _
                     2100, 2101, 2102, 2103, _
                     2200, 2201, 2202, 2203, _
                     2300, 2301, 2302, 2303, _
                     2400, 2401, 2402, 2403 _
                      }

    End Sub
    ''' <summary>
    ''' Refreshes the stand list and then marks which columns are in use, with the progress bar
    ''' sized to the stand count. It does not set curViewIDs itself.
    ''' </summary>
    Friend Sub StandsToTableTIPSY()
        AddMsg("Displaying " & lstStands.cStands.Count.ToString("#,0") & " stands.", eMsgTyp.info)

        tooProgress.Value = 0
        tooProgress.Maximum = lstStands.cStands.Count - 1
        Call SetRedrawStep(tooProgress.Maximum)
        tooProgress.Visible = True
        Call Application.DoEvents()

        Call lstStands.RefreshStands()

        Call FindInUseColumns(lstStands.cStands, False)
        tooProgress.Visible = False
        ClearMsg()
        tooProgress.Visible = False
        tooProgress.Value = 0

    End Sub
    ''' <summary>
    ''' Uses the fixed TASS import column set, then rebuilds the stand table with it.
    ''' </summary>
    Friend Sub StandsToTableTASS()
        AddMsg("Displaying " & lstStands.cStands.Count.ToString("#,0") & " stands.", eMsgTyp.info)

        tooProgress.Value = 0
        tooProgress.Maximum = lstStands.cStands.Count - 1
        Call SetRedrawStep(tooProgress.Maximum)

        tooProgress.Visible = True
        Call Application.DoEvents()

        Call SetupColumnsTASS_IMPORT()

        Call ShowStandTable()

        ClearMsg()
        tooProgress.Visible = False
        tooProgress.Value = 0

    End Sub
    ''' <summary>
    ''' Rebuilds entTabular columns from curViewIDs and then refills the rows. curViewIDs must
    ''' already be assigned, even if empty, because its Length is read directly. When it is empty,
    ''' FindInUseColumns runs with True first.
    ''' </summary>
    Friend Sub ShowStandTable()
        If curViewIDs.Length = 0 Then
            Call modComposerGroup.FindInUseColumns(lstStands.cStands, True)
        End If
        Dim TheColumns() As clsTableColumn = modComposerGroup.ViewIDsToHeader(curViewIDs, entTabular)
        entTabular.Rows.Clear()
        entTabular.Columns.Clear()
        entTabular.Columns.AddRange(TheColumns)
        UpdateRows()
    End Sub

    ''' <summary>
    ''' Clicking the status text opens the message window owned by this form, so it stays above the
    ''' main form.
    ''' </summary>
    Private Sub tooStatus_Click(sender As Object, e As EventArgs) Handles tooStatus.Click
        frmMsg.Owner = Me
        frmMsg.Show()
        frmMsg.Activate()
    End Sub

    ''' <summary>
    ''' Same as the output picker, but for the batch error file.
    ''' </summary>
    Private Sub cmdSelectError_Click(sender As Object, e As EventArgs) Handles cmdBatchSelectError.Click
        Dim FSO As New SaveFileDialog
        FSO.Title = "Select Error File"
        FSO.InitialDirectory = "*.csv"
        FSO.Filter = "Comma Separated Values (*.csv)|*.csv"
        FSO.FilterIndex = 0
        FSO.FileName = txtBatchError.Text
        Dim sFiles() As String = {}

        If FSO.ShowDialog = Windows.Forms.DialogResult.OK Then
            txtBatchError.Text = FSO.FileName
        End If
    End Sub

    ''' <summary>
    ''' Closing the processing panel clears both batch mode options, resets the import view and then
    ''' calls ExitTSR.
    ''' </summary>
    Private Sub cmdProcessingIssuesClose_Click(sender As Object, e As EventArgs) Handles cmdProcessingIssuesClose.Click
        optBatchAppend.Checked = False
        optBatchCustom.Checked = False
        grpProcessing.Visible = False

        ShowImport(Nothing)


        ExitTSR()


    End Sub


    ''' <summary>
    ''' Each file label keeps a path in its Tag. Clicking it opens that path with the program
    ''' associated with it, and a label without a Tag does nothing.
    ''' </summary>
    Private Sub lblFiles_Click(sender As Object, e As EventArgs) Handles lblFileOutput.Click, lblFileError.Click, lblFileLog.Click

        Dim lbl As Label = CType(sender, Label)
        If lbl.Tag IsNot Nothing Then Process.Start(lbl.Tag)
    End Sub


End Class
