' Handles the main form's owner-drawn list, tab headers and tooltips, its help, report, export and
' .velvero open/save commands, inference of fixed-width columns from the import preview, new rows
' in the tabular stand table, and the save prompt on close. TSR import mode is bracketed by
' StartTSR and ExitTSR: StartTSR saves the selected tab in tsbTSR.Tag, and ExitTSR later restores
' that tab and clears the mode flags. Several handlers share form-level state: curImport,
' isTSRmode, pathSave and the iBTCchanges counter that Closing checks. Option Compare Text makes
' the string Select Case comparisons below case-insensitive.
Option Compare Text

Imports System.ComponentModel
Imports System.IO
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports TIPSY.modStand
Imports TIPSY.modTIPSY
Imports TIPSY.enTable
Imports TIPSY.modDefault
Imports TIPSY.modSettings
Imports TIPSY.modMsg
Imports TIPSY.modOAFs
Imports TIPSY.modSpps
Imports TIPSY.modBTCfile
Imports TIPSY.modReport
Imports TIPSY.modSpatial
Imports TIPSY.modProcessing

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base form is still disposed if disposing the component list
        ' throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

#Region "Tabular Stand Import"
    Private Sub lstProcessing_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstProcessing.DrawItem
        ' Index is -1 when there is no item to paint, so nothing is drawn.
        If (e.Index <> -1) Then
            Dim sTabs() As String = lstProcessing.Items(e.Index).ToString().Split(vbTab)
            Dim brush As Brush

            ' State is a set of flags, so a bitwise test is used to detect selection even when
            ' other flags, such as focus, are also set.
            If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
                brush = SystemBrushes.HighlightText
            Else
                brush = SystemBrushes.WindowText
            End If

            e.DrawBackground()

            ' Pixel offsets for the first four tab-separated fields of an item. For example,
            ' "A<tab>B" draws A at Bounds.X and B at Bounds.X + 120.
            Dim fTabs() As Single = {0, 120, 320, 520}

            For i As Integer = 0 To sTabs.GetUpperBound(0)
                e.Graphics.DrawString(sTabs(i), e.Font, brush, e.Bounds.X + fTabs(i), e.Bounds.Y)
            Next
            e.DrawFocusRectangle()
        End If
    End Sub

    Private Sub tsbTSR_Click(sender As Object, e As EventArgs) Handles tsbTSR.Click
        ' Each TSR import starts with a fresh clsImport, so no files or template carry over from
        ' an earlier import.
        curImport = Nothing
        curImport = New clsImport
        curImport.eFileType = enumFileType.Tass_Input
        isTSRmode = True

        ' isTSRmode is already on while files are being chosen. If no file is added, the mode is
        ' turned off again and the tabs are left as they were.
        AddFiles(curImport)
        If curImport.cFiles.Count > 0 Then
            StartTSR()
            ShowImport(curImport)
            tabsMain.SelectedTab = tabInput

        Else
            isTSRmode = False
        End If
    End Sub

    Private Sub tabsMain_DrawItem(sender As Object, e As DrawItemEventArgs) Handles tabsMain.DrawItem
        Dim tclTabs As TabControl = DirectCast(sender, TabControl)

        Dim sText As String = tclTabs.TabPages(e.Index).Text
        Dim fntText As System.Drawing.Font = Nothing
        ' This is an equality test, not a flag test: if State carries any other flag along with
        ' Selected, the tab is drawn with the unselected style.
        If e.State = DrawItemState.Selected Then
            fntText = New Font(tclTabs.Font.FontFamily, 10.0, FontStyle.Bold)
        Else
            fntText = New Font(tclTabs.Font.FontFamily, 10.0)
        End If
        Dim sizText As SizeF = e.Graphics.MeasureString(sText, fntText)

        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        If e.State = DrawItemState.Selected Then
            ' A selected first tab gets a white background and any other selected tab gets the
            ' Control colour. Unselected tabs use ControlLight.
            If e.Index = 0 Then
                e.Graphics.FillRectangle(Brushes.White, e.Bounds)
            Else
                e.Graphics.FillRectangle(SystemBrushes.Control, e.Bounds)
            End If
        Else
            e.Graphics.FillRectangle(SystemBrushes.ControlLight, e.Bounds)
        End If

        If e.State = DrawItemState.Selected Then
            e.Graphics.DrawString(sText, fntText, Brushes.DarkGreen, e.Bounds, fmtC)
        Else
            e.Graphics.DrawString(sText, fntText, Brushes.Black, e.Bounds, fmtC)
        End If

        ' A new font is created on every paint, so it is disposed here.
        fntText.Dispose()
    End Sub

    Friend Sub ExitTSR()
        ' This does nothing outside TSR mode. In TSR mode it returns to the tab saved by StartTSR,
        ' resets the Input caption and clears both the TSR and FLP flags.
        If isTSRmode = True Then
            If tsbTSR.Tag IsNot Nothing Then
                tabsMain.SelectedTab = tsbTSR.Tag
            End If
            tabInput.Text = "Input"
            tsbTSR.Tag = Nothing
            isTSRmode = False
            isFLPmode = False
        End If
    End Sub

    Friend Sub StartTSR()
        isTSRmode = True
        ' The current tab must be saved before anything changes it, because ExitTSR reads it back
        ' from this Tag.
        tsbTSR.Tag = tabsMain.SelectedTab
        tabInput.Text = "Input - TSR"
        CheckTSRsettings()

        CreateTemplateNatPlant()
    End Sub

#End Region

#Region "Menu"

    Private Sub HelpItemClicked(sender As Object, e As EventArgs)
        ' The sender's Tag holds the help topic path passed to LaunchTIPSYchm. It must be set,
        ' because ToString is called on it.
        LaunchTIPSYchm(CType(sender, ToolStripItem).Tag.ToString)
    End Sub

    Private Sub tsmHelpTIPSY45chm_Click(sender As Object, e As EventArgs) Handles tsmHelpTIPSY45chm.Click
        LaunchTIPSYchm("TIPSY_no_econ\What_is_TIPSY.htm")
    End Sub

    Private Sub tsmUserGuide_Click(sender As Object, e As EventArgs) Handles tsmUserGuide.Click
        Dim pdfFile As String = "userguide1.4.pdf"
        ' pathExe is joined directly to the file name, so it must already end with a directory
        ' separator. If the file is missing, an error message is logged and nothing is thrown.
        If IO.File.Exists(pathExe & pdfFile) Then
            System.Diagnostics.Process.Start(pathExe & pdfFile)
        Else
            AddMsg("User Guide not found: " & pathExe & pdfFile, eMsgTyp.err)
        End If
    End Sub

#End Region

#Region "Model"

#Region "OAFs"

    Private Sub chkOAFexclude_CheckedChanged(sender As Object, e As EventArgs) Handles chkOAFexclude.CheckedChanged
        If lstOAFs.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' The change counter goes up only when the exclude state really changes, so setting the
        ' box to its current value does not mark the file as modified.
        If cOAFs(lstOAFs.SelectedIndex).bExclude <> chkOAFexclude.Checked Then iBTCchanges += 1
        cOAFs(lstOAFs.SelectedIndex).bExclude = chkOAFexclude.Checked

        Dim s As String = ""
        If chkOAFexclude.Checked = True Then s = " *OFF*"

        ' Each OAF code has its own stand label, and " *OFF*" is appended when that factor is
        ' excluded.
        Select Case cOAFs(lstOAFs.SelectedIndex).sCode
            Case "oaf1"
                lblStandOAF1.Text = "OAF1:" & s
            Case "oaf2"
                lblStandOAF2.Text = "OAF2:" & s
            Case "ArmV", "ArmM"
                ' ArmV and ArmM share one label, so both are scanned. The label shows *OFF* if
                ' either is excluded, for example when ArmV is excluded and ArmM is not.
                s = ""
                For i As Integer = 0 To cOAFs.GetUpperBound(0)
                    Select Case cOAFs(i).sCode
                        Case "ArmV", "ArmM"
                            If cOAFs(i).bExclude = True Then
                                s = " *OFF*"
                                Exit For
                            End If
                    End Select
                Next
                lblStandARM.Text = "Armillaria:" & s
            Case "dsc"
                lblStandDSC.Text = "DSC:" & s
            Case "dsg"
                lblStandDSG.Text = "DSG:" & s
        End Select
    End Sub

    Private Sub cmdSettingsTIPSY45_Click(sender As Object, e As EventArgs) Handles cmdSettingsTIPSY45.Click
        ' Sets the four OAF settings to "0" and Units to "2", then ShowSettings refreshes the
        ' displayed values.
        cSettingItems(enumSettings.oaf1Ied).SetValue("0")
        cSettingItems(enumSettings.oaf1Ihd).SetValue("0")
        cSettingItems(enumSettings.oaf2Ied).SetValue("0")
        cSettingItems(enumSettings.oaf2Ihd).SetValue("0")

        cSettingItems(enumSettings.Units).SetValue("2")
        ShowSettings()
    End Sub

    Private Sub cmdSettingsBTCdefaults_Click(sender As Object, e As EventArgs) Handles cmdSettingsBTCdefaults.Click
        ' Every setting from OAFfmt to highAwE, in enum order and inclusive, is reset to its
        ' default. Settings outside that range are not touched.
        For i As enumSettings = enumSettings.OAFfmt To enumSettings.highAwE
            cSettingItems(i).SetValue(cSettingItems(i).sDefaultValue)
        Next
        ShowSettings()
    End Sub

#End Region

#End Region

#Region "ToolTips for Tips"
    Private Sub ToolTips_Draw(sender As Object, e As DrawToolTipEventArgs) Handles ToolTips.Draw
        e.DrawBackground()
        e.DrawBorder()

        Dim w As Integer = 300
        Dim r As New RectangleF(0, 0, w, 20)

        ' The tooltip text is split on "|". The first segment is a bold green title, and each
        ' later segment is one line: "-" makes a bullet and "#" makes a numbered item, e.g.
        ' "Tips|#Open|#Run" draws "1. Open" and "2. Run".
        Dim sSplit() As String = e.ToolTipText.Split("|")
        Dim fnt As New Font(e.Font.FontFamily, 12, FontStyle.Bold)
        e.Graphics.DrawString(sSplit(0), fnt, Brushes.DarkGreen, r)
        Dim iNum As Integer = 0

        For iItm As Integer = 1 To sSplit.GetUpperBound(0)
            Dim s As String = sSplit(iItm).Trim
            ' Each line is placed directly below the previous one, and its height is measured with
            ' wrapping at the full 300-pixel width.
            r.Y += r.Height
            r.Height = e.Graphics.MeasureString(s, e.Font, w).Height

            If s.StartsWith("-") Then
                r.X = 20
                r.Width = w - r.X
                s = "• " & s.Substring(1).Trim
            ElseIf s.StartsWith("#") Then
                ' The number counts every "#" line in the tooltip and is not reset by other lines
                ' between them.
                iNum += 1
                r.X = 20
                r.Width = w - r.X
                e.Graphics.DrawString(iNum.ToString("#") & ".", e.Font, Brushes.Black, r)
                r.X = 40
                r.Width = w - r.X
                s = s.Substring(1).Trim
            End If
            e.Graphics.DrawString(s, e.Font, Brushes.Black, r)
            ' The indent is reset so a plain line that follows starts at the left edge with the
            ' full width.
            r.X = 0
            r.Width = w
        Next

        fnt.Dispose()
    End Sub

    Private Sub ToolTips_Popup(sender As Object, e As PopupEventArgs) Handles ToolTips.Popup
        ' Every tooltip is given a fixed 300 x 200 size, the same width the Draw handler wraps to.
        ' Content taller than that is not shown.
        e.ToolTipSize = New Size(300, 200)
    End Sub
#End Region

#Region "Save VELVERO"
    Private Sub tsbSaveVELVERO_Click(sender As Object, e As EventArgs) Handles tsbSaveVELVERO.Click
        Dim dlgSave As New SaveFileDialog
        With dlgSave
            .Title = "Save BatchTIPSY Composer File"
            .DefaultExt = ".velvero"
            .FileName = "*.velvero"
            .Filter = "BatchTIPSY Composer (*.velvero)|*.velvero"
            .ValidateNames = True
            .InitialDirectory = pathSave

            If .ShowDialog <> System.Windows.Forms.DialogResult.Cancel Then
                Dim s As String = .FileName.Trim
                ' Keeps the folder, including its trailing backslash, as the start folder for
                ' later dialogs. For example, "C:\a\b.velvero" gives "C:\a\".
                pathSave = s.Substring(0, s.LastIndexOf("\"c) + 1)
                ' The chosen name is recorded before SaveVELVERO runs.
                SetBTCfilename(s)

                SaveVELVERO()
            End If
            .Dispose()
        End With
    End Sub

#End Region

#Region "Reports"

    Private Sub tsbStandFansier_MouseUp(sender As Object, e As MouseEventArgs) Handles tsbStandFansier.MouseUp
        ' Right-click sends every stand in the list. Any other button sends the selection, and a
        ' selection of zero or one uses cSelectedStand wrapped in a one-element array. The report,
        ' regime, ZENREMEX and Plotsy buttons below follow the same rule.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToFansier(lstStands, lstStands.cStands.ToArray, glbRange)
        Else
            If lstStands.cSelectedStands.Count <= 1 Then
                ToFansier(lstStands, {lstStands.cSelectedStand}, glbRange)
            Else
                ToFansier(lstStands, lstStands.cSelectedStands.ToArray, glbRange)
            End If
        End If
    End Sub

    Private Sub tsbStandReport_MouseUp(sender As Object, e As MouseEventArgs) Handles tsbStandReport.MouseUp
        Dim g As clsOutputReport = cmbReportStand.SelectedItem
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToReport(lstStands, lstStands.cStands.ToArray, glbRange, g, g.sReportName)
        Else
            If lstStands.cSelectedStands.Count <= 1 Then
                ' Only a single-stand report gets the stand's name in front of the report name.
                ToReport(lstStands, {lstStands.cSelectedStand}, glbRange, g, lstStands.cSelectedStand.ToString & " - " & g.sReportName)
            Else
                ToReport(lstStands, lstStands.cSelectedStands.ToArray, glbRange, g, g.sReportName)
            End If
        End If
    End Sub

    Private Sub tsbSaveRegime_MouseUp(sender As Object, e As MouseEventArgs) Handles tsbSaveRegime.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToRegime(lstStands, lstStands.cStands.ToArray, glbRange)
        Else
            If lstStands.cSelectedStands.Count <= 1 Then
                ToRegime(lstStands, {lstStands.cSelectedStand}, glbRange)
            Else
                ToRegime(lstStands, lstStands.cSelectedStands.ToArray, glbRange)
            End If
        End If
    End Sub

    Private Sub tsbStandZENREMEX_MouseUp(sender As Object, e As MouseEventArgs) Handles tsbStandZENREMEX.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToZENREMEX(lstStands, lstStands.cStands.ToArray, glbRange)
        Else
            If lstStands.cSelectedStands.Count <= 1 Then
                ToZENREMEX(lstStands, {lstStands.cSelectedStand}, glbRange)
            Else
                ToZENREMEX(lstStands, lstStands.cSelectedStands.ToArray, glbRange)
            End If
        End If
    End Sub

    Private Sub tsbStandPlotsy_MouseUp(sender As Object, e As MouseEventArgs) Handles tsbStandPlotsy.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ToPlotsy(lstStands, lstStands.cStands.ToArray, glbRange)
        Else
            If lstStands.cSelectedStands.Count <= 1 Then
                ToPlotsy(lstStands, {lstStands.cSelectedStand}, glbRange)
            Else
                ToPlotsy(lstStands, lstStands.cSelectedStands.ToArray, glbRange)
            End If
        End If
    End Sub

#End Region

#Region "Open VELVERO file"
    Private Sub tsmOpenTSB_Click(sender As Object, e As EventArgs) Handles tsmOpenTSB.Click
        Dim dlgOpen As New System.Windows.Forms.OpenFileDialog

        With dlgOpen
            .Title = "Open BatchTIPSY Composer File"
            .DefaultExt = ".velvero"
            .FileName = ""
            .Filter = "BatchTIPSY Composer (*.velvero)|*.velvero"
            .InitialDirectory = pathSave
            .ValidateNames = True

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' The file is loaded first, then setScreenForVELVERO updates the screen for it. A
                ' cancelled dialog leaves everything as it was.
                LoadVELVERO(.FileName)
                setScreenForVELVERO()
            End If
            .Dispose()
        End With
    End Sub
#End Region

#Region "Stands - for right-click delete working"

    Private Sub lstStands_GotFocus(sender As Object, e As EventArgs) Handles lstStands.GotFocus
        ' Resets the Shift and Ctrl flags whenever the stand list gains focus, so a key state
        ' recorded earlier does not carry over.
        bShiftPressed = False
        bCTRLPressed = False
    End Sub

#End Region

#Region "Tabular Stands - Fixed Width"

    Private Sub cmdTemplateFind_Click(sender As Object, e As EventArgs) Handles cmdTemplateFind.Click
        ProcessFixed()
    End Sub

    Friend Sub ProcessFixed()
        Dim aCols() As Integer = {}

        ' Header rows above SkipRows (1-based: the first data line) are left out so their text
        ' does not merge or split data columns.
        For r As Integer = entPreview.SkipRows - 1 To entPreview.Rows.Count - 1
            ' aCols counts, for each character position, how many data rows have a non-space
            ' character there. Only the first value of each preview row is scanned.
            Dim c() As Char = entPreview.Rows(r).sValues(0).ToCharArray

            If aCols.GetUpperBound(0) < c.GetUpperBound(0) Then
                ' The array grows to fit the longest row, and ReDim Preserve keeps the counts
                ' already made.
                ReDim Preserve aCols(c.GetUpperBound(0))
            End If

            For i As Integer = 0 To c.GetUpperBound(0)
                If c(i) <> " " Then
                    aCols(i) += 1
                End If
            Next
        Next
        ' The preview columns and the template columns are both emptied and then rebuilt together,
        ' so they stay in step.
        entPreview.Columns.Clear()
        ReDim curImport.cTemplate.cColumns(-1)

        Dim iFrom, iTo, iColumnID As Integer
        ' iTo is used here as a threshold, not as an end position. A position filled in one row or
        ' fewer counts as a gap, so a single stray character does not start a column. iFrom is -1
        ' while inside a gap.
        iFrom = 0 : iTo = 1 : iColumnID = 0

        For i As Integer = 0 To aCols.GetUpperBound(0)
            If iFrom = -1 Then
                If aCols(i) > iTo Then iFrom = i
            Else
                If aCols(i) <= iTo Then
                    ' Example: rows "AB  CD", "AB  CD" and "AB  C" give counts 3,3,0,0,3,2.
                    ' Positions 0-1 become one column, positions 2-3 are a gap, and positions 4-5
                    ' become a second column.
                    If iFrom <= i - 1 Then addColumn(iFrom, i - 1, iColumnID)
                    iFrom = -1
                End If
            End If
        Next
        ' A column that runs to the end of the longest row is closed here.
        If iFrom <> -1 Then addColumn(iFrom, aCols.GetUpperBound(0), iColumnID)

        entPreview.UpdateColumn()

        lstInputColumns.Items.Clear()
        lstInputColumns.Items.AddRange(curImport.cTemplate.cColumns)
    End Sub

    Private Sub addColumn(iFrm As Integer, iTo As Integer, ByRef id As Integer)
        Dim tc As New clsTableColumn
        ' Positions are stored 1-based, so a 0-based range 4-5 is saved as characters 5-6.
        tc.iCharFrom = iFrm + 1 : tc.iCharTo = iTo + 1
        entPreview.Columns.Add(tc)

        ' id is passed ByRef and increases once per column. Names run "Auto 1", "Auto 2", ..., and
        ' each column goes at array index id - 1.
        id += 1
        Dim c As New clsColumn("Auto " & id.ToString, id)
        c.iFrom = iFrm + 1
        c.iTo = iTo + 1

        ReDim Preserve curImport.cTemplate.cColumns(id - 1)
        curImport.cTemplate.cColumns(id - 1) = c
    End Sub

#End Region

#Region "TOOLSTRIP - To Excel and Export"

    Private Sub tsmSendTableToExcel_Click(sender As Object, e As EventArgs) Handles tsmSendTableToExcel.Click
        ' Sends the table shown on the active tab, using the selected stand's name or "Species" as
        ' the label where one is given. If no listed tab is active, nothing happens.
        If tabsMain.SelectedTab Is tabStands Then
            Me.Cursor = Cursors.WaitCursor
            tableToExcel(entStand, selectedStand.ToString())
            Me.Cursor = Cursors.Default

        ElseIf tabsMain.SelectedTab Is tabTabular Then
            Me.Cursor = Cursors.WaitCursor
            tableToExcel(entTabular, "")
            Me.Cursor = Cursors.Default

        ElseIf tabsMain.SelectedTab Is tabInput Then
            Me.Cursor = Cursors.WaitCursor
            tableToExcel(entPreview, "")
            Me.Cursor = Cursors.Default

        ElseIf tabsMain.SelectedTab Is tabModel AndAlso tabsModel.SelectedTab Is tabSpecies Then
            Me.Cursor = Cursors.WaitCursor
            tableToExcel(entSpecies, "Species")
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub tsmExportTable_Click(sender As Object, e As EventArgs) Handles tsmExportTable.Click
        ' Picks the table in the same way as the Excel command above, but passes it to
        ' exportTable.
        If tabsMain.SelectedTab Is tabStands Then
            Me.Cursor = Cursors.WaitCursor
            exportTable(entStand, selectedStand.ToString())
            Me.Cursor = Cursors.Default

        ElseIf tabsMain.SelectedTab Is tabTabular Then
            Me.Cursor = Cursors.WaitCursor
            exportTable(entTabular, "")
            Me.Cursor = Cursors.Default

        ElseIf tabsMain.SelectedTab Is tabInput Then
            Me.Cursor = Cursors.WaitCursor
            exportTable(entPreview, "")
            Me.Cursor = Cursors.Default

        ElseIf tabsMain.SelectedTab Is tabModel AndAlso tabsModel.SelectedTab Is tabSpecies Then
            Me.Cursor = Cursors.WaitCursor
            exportTable(entSpecies, "Species")
            Me.Cursor = Cursors.Default
        End If
    End Sub
#End Region

#Region "Table - new row added (TabularStandList)"
    Private Sub entTabular_RowAdded(sender As Object, e As TableRowAddedEventArgs) Handles entTabular.RowAdded
        Dim s As New clsStand
        ' A new stand gets a default treatment unit of 1600 stems/ha at reference age 0, and its
        ' proportions are recalculated.
        s.createDefaultTU(enumPNC._default)
        s.cTreatmentUnit(0).dRefStemsHa = 1600
        s.cTreatmentUnit(0).iRefAge = 0
        s.calcTUporportions()
        ' The name uses thousands separators, so stand ID 1234 gives "New Stand 1,234".
        s.sFeatureID = "New Stand " & s.iStandID.ToString("#,0")

        lstStands.cStands.Add(s)
        ' The stand is added to both the full list and the filtered list, so it shows under the
        ' current filter.
        lstStands.cFilteredStands.Add(s)

        Dim sVals(curViewIDs.GetUpperBound(0)) As String
        For i As Integer = 0 To curViewIDs.GetUpperBound(0)
            ' Only a view column with ID 3 is filled, with the feature ID. The other cells are
            ' left Nothing.
            If curViewIDs(i) = 3 Then sVals(i) = s.sFeatureID
        Next

        ' The row copies the template of row 0, so the table must already have at least one row.
        ' The row's index is the stand's position in cStands.
        Dim r As New enTable.clsTableRow(sVals, entTabular.Rows(0).cRowTemplate, lstStands.cStands.LastIndexOf(s))
        r.sBlankSkip = False
        entTabular.Rows.Add(r)
        entTabular.DrawTable()
    End Sub
#End Region

#Region "Closing"


    Private Sub frmTIPSY_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        If iBTCchanges > 0 Then
            Select Case MessageBox.Show("Save " & iBTCchanges.ToString("0") & " changes to '" & sBTCfilename & "' before exiting?", "Save Changes", MessageBoxButtons.YesNoCancel)
                Case System.Windows.Forms.DialogResult.Yes
                    SaveVELVERO()
                Case System.Windows.Forms.DialogResult.No
                Case System.Windows.Forms.DialogResult.Cancel
                    e.Cancel = True
            End Select
        End If
    End Sub


#End Region

End Class
