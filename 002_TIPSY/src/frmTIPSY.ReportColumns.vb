' Runs the report-design part of the form. The user picks a column group and adds catalogue
' columns to the selected report. Those columns can then be edited together, and report files are
' saved, saved as, loaded or deleted. Data moves one way: EditSelectedColumns fills the edit
' controls from the selected clsOutputColumn items, each edit handler writes back to every
' selected column, and SaveOutputReportColumns copies the list order into the report's cColumns
' and marks it unsaved. Owner-drawn handlers render columns and reports, and Option Compare Text
' makes the string = and <> comparisons here ignore case.
Option Compare Text

Imports System.Runtime.InteropServices
Imports TIPSY.modTIPSY
Imports System.IO
Imports TIPSY.modOutput

'Note: See partial classes for chart setup, EnableControls, and general support functions.

Partial Public Class frmTIPSY
    Inherits Form

#Region " Import Form Events "

''' <summary>
''' Cancelling unchecks both batch-output options. Because optOutputNameCustom_CheckedChanged acts
''' only on a button becoming checked, this leaves the output-mode setting alone. The handler then
''' hides the processing group and calls ShowImport with Nothing and ExitTSR.
''' </summary>
Private Sub cmdImpCancel_Click(sender As Object, e As EventArgs) Handles cmdImpCancel.Click
    optBatchAppend.Checked = False
    optBatchCustom.Checked = False
    grpProcessing.Visible = False
    ShowImport(Nothing)
    Call ExitTSR()
End Sub

#End Region

#Region " Output Form Events "

''' <summary>
''' Owner-draws an available catalogue column as its two trimmed headers joined by "  |  ", with
''' highlight text when selected. An index of -1 has no item, so nothing is drawn.
''' </summary>
Private Sub lstColumns_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstColumns.DrawItem

    If e.Index = -1 Then Exit Sub
    Dim iCol = DirectCast(lstColumns.Items(e.Index), modDatabase.clsAllColumn)
    Dim myBrush As Brush
    If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
        myBrush = SystemBrushes.HighlightText
    Else
        myBrush = SystemBrushes.WindowText
    End If

    e.DrawBackground()
    Dim halfHeight As Integer = e.Bounds.Height \ 2
    e.Graphics.DrawString(iCol.sHeader1.Trim & "  |  " & iCol.sHeader2.Trim, e.Font, myBrush, e.Bounds.X, e.Bounds.Y)
    e.DrawFocusRectangle()

End Sub

''' <summary>
''' Owner-draws a report column from its catalogue entry's headers, filling placeholders in header 2
''' from the column's own choices. For example, "{utiliz}Volume" becomes the utilization title for
''' eUtil, a space, then "Volume". An OAF id of -1 shows "OAF?" and an id past the end of cOAFs
''' shows "Error".
''' </summary>
Private Sub lstSelected_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstSelected.DrawItem

    If Not e.Index = -1 Then
        Dim iCol = DirectCast(lstSelected.Items(e.Index), clsOutputColumn)
        Dim myBrush As Brush
        Dim aCol = cAllColumns(iCol.eAllColumn)
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            myBrush = SystemBrushes.HighlightText
        Else
            myBrush = SystemBrushes.WindowText
        End If

        e.DrawBackground()
        Dim halfHeight As Integer = e.Bounds.Height \ 2

        Dim sHeader2 As String = aCol.sHeader2.Trim
        If sHeader2.ToLower.Contains("{condec}") Then
            sHeader2 = sHeader2.Replace("{condec}", sColSpeciesTitle(iCol.eSpec) & " ")
        End If
        If sHeader2.ToLower.Contains("{utiliz}") Then
            sHeader2 = sHeader2.Replace("{utiliz}", sColUtilTitle(iCol.eUtil) & " ")
        End If
        If sHeader2.ToLower.Contains("{oaf}") Then
            If iCol.iOAFid = -1 Then
                sHeader2 = sHeader2.Replace("{oaf}", "OAF? ")
            ElseIf iCol.iOAFid > cOAFs.GetUpperBound(0) Then
                sHeader2 = sHeader2.Replace("{oaf}", "Error ")
            Else
                sHeader2 = sHeader2.Replace("{oaf}", cOAFs(iCol.iOAFid).sName & " ")
            End If
        End If

        ' The trailing space left by substitution is trimmed; if nothing remains, the separator is
        ' omitted and only header 1 is drawn.
        sHeader2 = sHeader2.Trim
        If sHeader2 <> "" Then sHeader2 = "  |  " & sHeader2
        e.Graphics.DrawString(aCol.sHeader1.Trim & sHeader2, e.Font, myBrush, e.Bounds.X, e.Bounds.Y)
        e.DrawFocusRectangle()
    End If

End Sub

''' <summary>
''' Refills the available-column list with the chosen group's columns; with no group chosen the list
''' stays empty.
''' </summary>
Private Sub cmbGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGroup.SelectedIndexChanged

    lstColumns.Items.Clear()
    If cmbGroup.SelectedItem IsNot Nothing Then
        Dim grp = DirectCast(cmbGroup.SelectedItem, modDatabase.clsAllGroup)
        lstColumns.Items.AddRange(grp.cAllCols)
    End If
End Sub

''' <summary>
''' The move buttons follow SelectedIndex: Top and Up need an item above it, Down and Bottom one
''' below it. With 5 items and index 4 selected, only Top, Up, Edit and Remove are enabled. The edit
''' panel is then refilled for the new selection.
''' </summary>
Private Sub lstSelected_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSelected.SelectedIndexChanged

    cmdReportColumnEdit.Enabled = lstSelected.SelectedIndex <> -1
    cmdReportColumnRemove.Enabled = lstSelected.SelectedItems.Count > 0
    cmdTop.Enabled = lstSelected.SelectedIndex > 0
    cmdUp.Enabled = lstSelected.SelectedIndex > 0
    cmdDown.Enabled = lstSelected.SelectedIndex <> -1 And lstSelected.SelectedIndex < lstSelected.Items.Count - 1
    cmdBottom.Enabled = lstSelected.SelectedIndex <> -1 And lstSelected.SelectedIndex < lstSelected.Items.Count - 1
    Call EditSelectedColumns()
End Sub

''' <summary>
''' Set while EditSelectedColumns fills the controls so the combo SelectedIndexChanged handlers
''' ignore programmatic changes. Without it, filling cmbReportColumnType would write its index into
''' every selected column and re-enter EditSelectedColumns.
''' </summary>
Private bFillingColumnEdit As Boolean = False

''' <summary>
''' Fills the edit panel from the selected columns. Controls first take the SelectedItem column's
''' values, and any field where another selected column differs is blanked or deselected, so only
''' shared values show. The utilization, species and OAF choosers appear only when some selected
''' column's catalogue entry asks for them.
''' </summary>
Private Sub EditSelectedColumns()

    lblReportColumnUtil.Visible = False
    lblReportColumnSpecies.Visible = False
    lblReportColumnOAF.Visible = False
    cmbReportColumnUtil.Visible = False
    cmbReportColumnSpecies.Visible = False
    cmbReportColumnOAF.Visible = False
    Dim bChosenUtil, bChosenSpec, bChosenOAF As Boolean
    bChosenUtil = False
    bChosenSpec = False
    bChosenOAF = False
    ' With nothing selected, the panel is hidden and the choosers stay hidden.
    If lstSelected.SelectedItem Is Nothing Then
        grpReportColumnEdit.Visible = False : Exit Sub
    End If

    Dim iCol = DirectCast(lstSelected.SelectedItem, clsOutputColumn)
    bFillingColumnEdit = True
    cmbReportColumnType.SelectedIndex = iCol.eAllColumn
    txtReportColumnHeader1.Text = iCol.sColHeader1
    txtReportColumnHeader2.Text = iCol.sColHeader2
    txtReportColumnUnits.Text = iCol.sUnits
    cmbReportColumnFormat.Text = iCol.sFormat
    txtReportColumnWidth.Text = iCol.iWidth.ToString
    txtReportColumnChars.Text = iCol.iWidthChar.ToString

    cmbGraphLineStyle.SelectedItem = iCol.cLineStyle
    cmbGraphLineColour.SelectedItem = iCol.cLineColour

    ' eAlign.Auto matches no case, so the radio buttons keep their previous state for it.
    Select Case iCol.Align
        Case eAlign.Left : optReportColumnLeft.Checked = True
        Case eAlign.Middle : optReportColumnCenter.Checked = True
        Case eAlign.Right : optReportColumnRight.Checked = True
    End Select

    ' SelectedItems includes iCol itself, which the field comparisons below skip.
    For Each jCol As clsOutputColumn In lstSelected.SelectedItems
        If cAllColumns(jCol.eAllColumn).bChooseUtilization Then
            ' The first column needing a utilization copies its eUtil into iCol, even when iCol's
            ' own type has none, and later columns are compared with that value. Species and OAF
            ' below follow the same pattern.
            If bChosenUtil = False Then
                iCol.eUtil = jCol.eUtil
                bChosenUtil = True
                cmbReportColumnUtil.SelectedIndex = jCol.eUtil
            End If
            lblReportColumnUtil.Visible = True
            cmbReportColumnUtil.Visible = True
            ' A column that differs blanks the combo, and no later column sets it back.
            If jCol.eUtil <> iCol.eUtil Then cmbReportColumnUtil.SelectedIndex = -1
        End If

        If cAllColumns(jCol.eAllColumn).bChooseConifDecid Then
            If bChosenSpec = False Then
                iCol.eSpec = jCol.eSpec
                bChosenSpec = True
                cmbReportColumnSpecies.SelectedIndex = jCol.eSpec
            End If
            lblReportColumnSpecies.Visible = True
            cmbReportColumnSpecies.Visible = True
            If jCol.eSpec <> iCol.eSpec Then cmbReportColumnSpecies.SelectedIndex = -1
        End If
        ' OAF ids index the OAF combo directly, so an id of -1 leaves it with no selection.
        If cAllColumns(jCol.eAllColumn).bChooseOAF Then
            If bChosenOAF = False Then
                iCol.iOAFid = jCol.iOAFid
                bChosenOAF = True
                cmbReportColumnOAF.SelectedIndex = jCol.iOAFid
            End If
            lblReportColumnOAF.Visible = True
            cmbReportColumnOAF.Visible = True
            If jCol.iOAFid <> iCol.iOAFid Then cmbReportColumnOAF.SelectedIndex = -1
        End If

        If jCol IsNot iCol Then
            If iCol.Align <> jCol.Align Then
                'column selection
                optReportColumnLeft.Checked = False
                optReportColumnCenter.Checked = False
                optReportColumnRight.Checked = False
            End If

            If iCol.eAllColumn <> jCol.eAllColumn Then
                'column selection
                cmbReportColumnType.SelectedIndex = -1
            End If
            If iCol.sColHeader1 <> jCol.sColHeader1 Then
                'column selection
                txtReportColumnHeader1.Text = ""
            End If
            If iCol.sColHeader2 <> jCol.sColHeader2 Then
                'column selection
                txtReportColumnHeader2.Text = ""
            End If

            If iCol.sUnits <> jCol.sUnits Then
                'column selection
                txtReportColumnUnits.Text = ""
            End If
            If iCol.sFormat <> jCol.sFormat Then
                'column selection
                cmbReportColumnFormat.Text = ""
            End If
            If iCol.iWidth <> jCol.iWidth Then
                'column selection
                txtReportColumnWidth.Text = ""
            End If
            If iCol.iWidthChar <> jCol.iWidthChar Then
                'column selection
                txtReportColumnChars.Text = ""
            End If
            ' Line style and colour are compared by reference with IsNot, not by value.
            If iCol.cLineStyle IsNot jCol.cLineStyle Then
                'line style
                cmbGraphLineStyle.SelectedItem = Nothing
            End If
            If iCol.cLineColour IsNot jCol.cLineColour Then
                'line colours
                cmbGraphLineColour.SelectedItem = Nothing
            End If
        End If
    Next

    ' This runs only when every selected column has the same type. A header, units or format text
    ' starting with "[" is reset to that type's catalogue default in brackets; for example, "[x]"
    ' with catalogue header 1 "Age" becomes "[Age]". Fields blanked above don't start with "[" and
    ' stay blank.
    If cmbReportColumnType.SelectedIndex <> -1 Then
        Dim rCol = cAllColumns(iCol.eAllColumn)
        If txtReportColumnHeader1.Text.Trim.StartsWith("[") Then txtReportColumnHeader1.Text = "[" & rCol.sHeader1 & "]"
        If txtReportColumnHeader2.Text.Trim.StartsWith("[") Then txtReportColumnHeader2.Text = "[" & rCol.sHeader2 & "]"
        If txtReportColumnUnits.Text.Trim.StartsWith("[") Then txtReportColumnUnits.Text = "[" & rCol.sUnits & "]"
        If cmbReportColumnFormat.Text.Trim.StartsWith("[") Then cmbReportColumnFormat.Text = "[" & rCol.sFormat & "]"
    End If

    bFillingColumnEdit = False
    grpReportColumnEdit.Visible = True
End Sub

''' <summary>
''' Adds each highlighted catalogue column as a new output column; it also runs on a double-click in
''' the available list. Clearing the selection first leaves only the new columns selected, so the
''' edit panel shows them. The palette defaults to the first entry of cPalettes when none is set,
''' and the line style to "line1".
''' </summary>
Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click, lstColumns.DoubleClick
    lstSelected.SelectedItems.Clear()
    If defaultPalette Is Nothing Then defaultPalette = cPalettes(0)
    For Each jCol As modDatabase.clsAllColumn In lstColumns.SelectedItems
        Dim iCol As New clsOutputColumn
        iCol.eAllColumn = jCol.eID
        ' Wraps the column id into the palette by the array's length. For example, with 8
        ' colours, eID 10 picks colour 2.
        iCol.cLineColour = defaultPalette.ColorArray(jCol.eID Mod defaultPalette.ColorArray.Length)
        iCol.cLineStyle = LookupLineStyle("line1")
        lstSelected.Items.Add(iCol)
        lstSelected.SelectedItems.Add(iCol)
    Next
    Call SaveOutputReportColumns()
End Sub

''' <summary>
''' Copies the displayed column order into the selected report's cColumns, resizing the array to the
''' list count; an empty list gives an empty array. It also flags the report unsaved, so lstReports
''' draws "CHANGES" and Save may enable. With no report selected, nothing is stored.
''' </summary>
Private Sub SaveOutputReportColumns()

    If lstReports.SelectedItem IsNot Nothing Then
        Dim [oR] = DirectCast(lstReports.SelectedItem, clsOutputReport)
        [oR].bSaveRequried = True
        ReDim Preserve [oR].cColumns(lstSelected.Items.Count - 1)
        For i = 0 To lstSelected.Items.Count - 1
            [oR].cColumns(i) = DirectCast(lstSelected.Items(i), clsOutputColumn)
        Next
        lstReports.Refresh()
        lstSelected.Refresh()
        UpdateReportButtons([oR])
    End If

End Sub

Private Sub lstColumns_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstColumns.SelectedIndexChanged
    cmdAdd.Enabled = lstColumns.SelectedItems.Count > 0
End Sub

Private Sub cmdReportColumnRemove_Click(sender As Object, e As EventArgs) Handles cmdReportColumnRemove.Click

    ' Removes items from the last selected back to the first, since each removal shrinks
    ' SelectedItems and a forward loop would skip items.
    For i = lstSelected.SelectedItems.Count - 1 To 0 Step -1
        lstSelected.Items.Remove(lstSelected.SelectedItems(i))
    Next
    Call SaveOutputReportColumns()

End Sub

Private Sub cmdReportColumnEditClose_Click(sender As Object, e As EventArgs) Handles cmdReportColumnEditClose.Click
    grpReportColumnEdit.Visible = False
End Sub

''' <summary>
''' Hides the custom-report panels and shows them again only for a clsOutputReport selection. Any
''' other selection, or none, disables Save, Save As and Delete.
''' </summary>
Private Sub lstReports_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstReports.SelectedIndexChanged
    grpReportCustom.Visible = False
    grpReportCustomColumns.Visible = False
    grpReportColumnEdit.Visible = False

    If lstReports.SelectedItem IsNot Nothing AndAlso TypeOf lstReports.SelectedItem Is clsOutputReport Then
        grpReportCustom.Visible = True
        grpReportCustomColumns.Visible = True
        Dim cCR = CType(lstReports.SelectedItem, clsOutputReport)
        ShowCustomReport(cCR)
        UpdateReportButtons(cCR)
    Else
        UpdateReportButtons(Nothing)
    End If

End Sub

''' <summary>
''' Enables report actions by where the report lives. An install-folder report can always be saved,
''' since cmdReportSave redirects it to the documents folder, but its Delete stays disabled. Any
''' other report can be deleted, and saved only with pending changes and a non-empty file name. Save
''' As is enabled for every report.
''' </summary>
Friend Sub UpdateReportButtons(cCR As modOutput.clsOutputReport)

    lstSelected.Refresh()

    If cCR Is Nothing Then
        cmdReportSave.Enabled = False
        cmdReportSaveAs.Enabled = False
        cmdReportDelete.Enabled = False
    Else
        If cCR.ePath = enumPath.installFolder Then
            cmdReportSave.Enabled = True
            cmdReportDelete.Enabled = False
        Else
            cmdReportSave.Enabled = cCR.bSaveRequried AndAlso cCR.sFile <> ""
            cmdReportDelete.Enabled = True
        End If
        cmdReportSaveAs.Enabled = True
    End If
End Sub

''' <summary>
''' Install-folder reports are never removed here. Yes removes the report and its file, No removes
''' it from the lists only, and Cancel does nothing. Graph reports sit in cmbGraphStands and others
''' in cmbReportStand; if the removed report was selected there, the first remaining item is
''' selected.
''' </summary>
Private Sub cmdReportDelete_Click(sender As Object, e As EventArgs) Handles cmdReportDelete.Click

    If lstReports.SelectedItem IsNot Nothing Then
        Dim [oR] = DirectCast(lstReports.SelectedItem, modOutput.clsOutputReport)
        If [oR].ePath = enumPath.installFolder Then
            Exit Sub
        End If

        Dim bDeleteFromComputer As Boolean = False
        Select Case MessageBox.Show("The '" & [oR].sReportName & "' report is about to be removed.  Would you like to permanently delete the report from your computer?", "Delete Report", MessageBoxButtons.YesNoCancel)
            Case DialogResult.Cancel : Exit Sub
            Case DialogResult.Yes : bDeleteFromComputer = True
            Case DialogResult.No : 'do nothing
        End Select
        lstReports.Items.Remove([oR])

        If [oR].eReportType = enumReportType.graph Then
            cmbGraphStands.Items.Remove([oR])
        Else
            cmbReportStand.Items.Remove([oR])
        End If
        If cmbGraphStands.SelectedItem Is Nothing AndAlso cmbGraphStands.Items.Count > 0 Then cmbGraphStands.SelectedIndex = 0
        If cmbReportStand.SelectedItem Is Nothing AndAlso cmbReportStand.Items.Count > 0 Then cmbReportStand.SelectedIndex = 0

        If bDeleteFromComputer Then
            Try
                ' The path is sPath and sFile joined directly, so sPath needs a trailing
                ' separator. A failure is reported, but the report stays removed from the lists.
                File.Delete([oR].sPath & [oR].sFile)
            Catch ex As Exception
                MessageBox.Show("Error - deleteing report '" & [oR].sReportName & "'" & vbCrLf & vbCrLf & ex.Message)
            End Try
        End If

    End If

End Sub

''' <summary>
''' Draws a report row: its icon at x+1, a location badge at x+21 for the three listed path kinds,
''' the trimmed name at x+42, and a dark red "CHANGES" at x+140 while bSaveRequried is set. Image 6
''' is the fallback when iIconID is outside the image list, and non-report items draw "??".
''' </summary>
Private Sub lstReports_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstReports.DrawItem

    If Not e.Index = -1 Then
        Dim myBrush As Brush
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            myBrush = SystemBrushes.HighlightText
        Else
            myBrush = SystemBrushes.WindowText
        End If

        e.DrawBackground()

        Dim cList = DirectCast(sender, ListBox)
        If TypeOf cList.Items(e.Index) Is clsOutputReport Then

            Dim cCr = DirectCast(cList.Items(e.Index), clsOutputReport)
            Dim halfHeight As Integer = e.Bounds.Height \ 2
            Dim iIcon = 6
            If cCr.iIconID > -1 And cCr.iIconID < imgIcons.Images.Count Then iIcon = cCr.iIconID
            e.Graphics.DrawImage(imgIcons.Images(iIcon), e.Bounds.X + 1, e.Bounds.Y + 1)
            Select Case cCr.ePath
                Case enumPath.installFolder : e.Graphics.DrawImage(imgIcons.Images(14), e.Bounds.X + 21, e.Bounds.Y + 1)
                Case enumPath.runPath : e.Graphics.DrawImage(imgIcons.Images(15), e.Bounds.X + 21, e.Bounds.Y + 1)
                Case enumPath.MyDocVELVERO : e.Graphics.DrawImage(imgIcons.Images(16), e.Bounds.X + 21, e.Bounds.Y + 1)
            End Select
            e.Graphics.DrawString(cCr.sReportName.Trim, e.Font, myBrush, e.Bounds.X + 42, e.Bounds.Y + 4)
            If cCr.bSaveRequried Then
                e.Graphics.DrawString("CHANGES", e.Font, Brushes.DarkRed, e.Bounds.X + 140, e.Bounds.Y + 4)
            End If

        Else
            e.Graphics.DrawString("??", e.Font, myBrush, e.Bounds.X, e.Bounds.Y)
        End If
        e.DrawFocusRectangle()
    End If

End Sub


''' <summary>
''' Clearing the selection fires lstReports_SelectedIndexChanged, which hides the report panels and
''' disables the report buttons.
''' </summary>
Private Sub cmdReportCustomHide_Click(sender As Object, e As EventArgs) Handles cmdReportCustomHide.Click
    lstReports.SelectedIndex = -1
End Sub

Private Sub cmdReportSaveAs_Click(sender As Object, e As EventArgs) Handles cmdReportSaveAs.Click
    If lstReports.SelectedItem IsNot Nothing Then
        Dim cCr = DirectCast(lstReports.SelectedItem, clsOutputReport)
        SaveAs(cCr)
    End If

End Sub

''' <summary>
''' Lets the user choose a file, starting in the documents folder, passes the full chosen name to
''' SetPath, and then saves. Cancelling the dialog leaves the report untouched.
''' </summary>
Private Sub SaveAs(ByVal cCr As clsOutputReport)

    Dim saveDialog As New SaveFileDialog
    With saveDialog
        .Title = "Save Report"
        .DefaultExt = ".rpt"
        .FileName = cCr.sFile
        .Filter = "Batch TIPSY Report (*.rpt)|*.rpt|All Files (*.*)|*.*"
        .InitialDirectory = modTIPSY.pathMyDocVELVERO
        .ValidateNames = True

        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
            cCr.SetPath(.FileName)
            'clone custom report
            modOutput.SaveReport(cCr)
            lstReports.Refresh()
            UpdateReportButtons(cCr)
        End If
    End With
End Sub

Private Sub cmdReportSave_Click(sender As Object, e As EventArgs) Handles cmdReportSave.Click
    If lstReports.SelectedItem IsNot Nothing Then
        Dim cCr = DirectCast(lstReports.SelectedItem, clsOutputReport)
        ' An install-folder report is retargeted to the documents folder and from then on counts
        ' as a documents-folder report. After saving, UpdateReportButtons therefore enables Delete
        ' and ties Save to pending changes.
        If cCr.ePath = enumPath.installFolder Then
            'clone custom report
            cCr.ePath = enumPath.MyDocVELVERO
            cCr.sPath = modTIPSY.pathMyDocVELVERO
            lstReports.Refresh()
        End If

        modOutput.SaveReport(cCr)
        lstReports.Refresh()
        UpdateReportButtons(cCr)
    End If

End Sub

''' <summary>
''' Loads a report file through LoadReport, passing lstReports. When it returns Nothing, nothing is
''' added. Otherwise the report is added and selected, which fills the panels through
''' lstReports_SelectedIndexChanged, and its buttons are updated.
''' </summary>
Private Sub cmdReportLoad_Click(sender As Object, e As EventArgs) Handles cmdReportLoad.Click

    Dim openDialog As New OpenFileDialog
    With openDialog
        .Title = "Load Report"
        .DefaultExt = ".rpt"
        .FileName = ""
        .Filter = "Batch TIPSY Report (*.rpt)|*.rpt|All Files (*.*)|*.*"
        .InitialDirectory = modTIPSY.pathMyDocVELVERO
        .ValidateNames = True

        If .ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim cCr As modOutput.clsOutputReport = modOutput.LoadReport(.FileName, lstReports)
            If cCr IsNot Nothing Then
                AddReport(cCr)
                lstReports.SelectedItem = cCr
                UpdateReportButtons(cCr)
            End If
        End If
    End With
End Sub

''' <summary>
''' Uses the same row layout as lstReports_DrawItem for the stand and batch report combos, but
''' without the location badge or "CHANGES" tag, so the name sits at x+24.
''' </summary>
Private Sub cmbReportCustom_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbReportStand.DrawItem, cmbBatchReports.DrawItem

    If Not e.Index = -1 Then
        Dim myBrush As Brush
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            myBrush = SystemBrushes.HighlightText
        Else
            myBrush = SystemBrushes.WindowText
        End If

        e.DrawBackground()

        Dim cList = DirectCast(sender, ComboBox)
        If TypeOf cList.Items(e.Index) Is clsOutputReport Then

            Dim cCr = DirectCast(cList.Items(e.Index), clsOutputReport)
            Dim halfHeight As Integer = e.Bounds.Height \ 2
            Dim iIcon = 6
            If cCr.iIconID > -1 And cCr.iIconID < imgIcons.Images.Count Then iIcon = cCr.iIconID
            e.Graphics.DrawImage(imgIcons.Images(iIcon), e.Bounds.X + 1, e.Bounds.Y + 1)
            e.Graphics.DrawString(cCr.sReportName.Trim, e.Font, myBrush, e.Bounds.X + 24, e.Bounds.Y + 4)

        Else
            e.Graphics.DrawString("??", e.Font, myBrush, e.Bounds.X, e.Bounds.Y)
        End If
        e.DrawFocusRectangle()
    End If

End Sub

''' <summary>
''' This and the Validated handlers below apply a field to every selected column when focus leaves
''' it, but only while the edit panel is visible. A field blanked because the selection differed
''' applies its empty value to all selected columns once it is validated.
''' </summary>
Private Sub txtReportColumnHeader1_Validated(sender As Object, e As EventArgs) Handles txtReportColumnHeader1.Validated
    If grpReportColumnEdit.Visible Then
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.sColHeader1 = txtReportColumnHeader1.Text.Trim
        Next
        Call SaveOutputReportColumns()
    End If
End Sub

Private Sub txtReportColumnHeader2_Validated(sender As Object, e As EventArgs) Handles txtReportColumnHeader2.Validated
    If grpReportColumnEdit.Visible Then
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.sColHeader2 = txtReportColumnHeader2.Text.Trim
        Next
        Call SaveOutputReportColumns()
    End If
End Sub

Private Sub txtReportColumnUnits_Validated(sender As Object, e As EventArgs) Handles txtReportColumnUnits.Validated
    If grpReportColumnEdit.Visible Then
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.sUnits = txtReportColumnUnits.Text.Trim
        Next
        Call SaveOutputReportColumns()
    End If
End Sub

''' <summary>
''' TryParse leaves iTemp at 0 when the text isn't a whole number, so "abc" or an empty field stores
''' a width of 0.
''' </summary>
Private Sub txtReportColumnWidth_Validated(sender As Object, e As EventArgs) Handles txtReportColumnWidth.Validated
    If grpReportColumnEdit.Visible Then
        Dim iTemp As Integer = 0
        Integer.TryParse(txtReportColumnWidth.Text, iTemp)
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.iWidth = iTemp
        Next
        Call SaveOutputReportColumns()
    End If
End Sub

''' <summary>
''' As with the width, unparsable or empty text stores 0 characters for every selected column.
''' </summary>
Private Sub txtReportColumnChars_Validated(sender As Object, e As EventArgs) Handles txtReportColumnChars.Validated
    If grpReportColumnEdit.Visible Then
        Dim iTemp As Integer = 0
        Integer.TryParse(txtReportColumnChars.Text, iTemp)
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.iWidthChar = iTemp
        Next
        Call SaveOutputReportColumns()
    End If
End Sub

Private Sub cmbReportColumnFormat_Validated(sender As Object, e As EventArgs) Handles cmbReportColumnFormat.Validated
    If grpReportColumnEdit.Visible Then
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            ' Format text is stored untrimmed, unlike the headers and units.
            cCol.sFormat = cmbReportColumnFormat.Text
        Next
        Call SaveOutputReportColumns()
    End If
End Sub

Private Sub chkReportColumnHide_Validated(sender As Object, e As EventArgs) Handles chkReportColumnHide.Validated
    If grpReportColumnEdit.Visible Then
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.bHideColumn = chkReportColumnHide.Checked
        Next
        Call SaveOutputReportColumns()
    End If
End Sub

''' <summary>
''' Shared by all three alignment buttons; only the button now checked assigns its alignment, and a
''' sender matching none would give eAlign.Auto. The report columns are saved either way.
''' </summary>
Private Sub optReportColumnAlign_Validated(sender As Object, e As EventArgs) Handles optReportColumnLeft.Validated, optReportColumnCenter.Validated, optReportColumnRight.Validated

    If grpReportColumnEdit.Visible Then

        Dim rbx = DirectCast(sender, RadioButton)

        If rbx.Checked Then
            Dim eVal As eAlign = eAlign.Auto
            If rbx Is optReportColumnCenter Then
                eVal = eAlign.Middle
            ElseIf rbx Is optReportColumnLeft Then
                eVal = eAlign.Left
            ElseIf rbx Is optReportColumnRight Then
                eVal = eAlign.Right
            End If

            For Each cCol As clsOutputColumn In lstSelected.SelectedItems
                cCol.Align = eVal
            Next
        End If
        Call SaveOutputReportColumns()
    End If
End Sub

''' <summary>
''' Runs on both selection change and validation. The -1, visibility and bFillingColumnEdit checks
''' keep programmatic fills and mixed selections from writing back. The combo index is stored as
''' eAllColumn, so the item order must match cAllColumns. The panel is refilled because the new type
''' decides which choosers appear.
''' </summary>
Private Sub cmbReportColumnType_Validated(sender As Object, e As EventArgs) Handles cmbReportColumnType.Validated, cmbReportColumnType.SelectedIndexChanged

    If cmbReportColumnType.SelectedIndex <> -1 AndAlso cmbReportColumnType.Visible AndAlso Not bFillingColumnEdit Then
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.eAllColumn = cmbReportColumnType.SelectedIndex
        Next
        Call SaveOutputReportColumns()
        Call EditSelectedColumns()
    End If

End Sub

''' <summary>
''' The combo index is stored directly as eUtil; -1, shown for mixed selections, is never written.
''' </summary>
Private Sub cmbReportColumnUtil_Validated(sender As Object, e As EventArgs) Handles cmbReportColumnUtil.Validated, cmbReportColumnUtil.SelectedIndexChanged

    If cmbReportColumnUtil.SelectedIndex <> -1 AndAlso cmbReportColumnUtil.Visible AndAlso Not bFillingColumnEdit Then
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.eUtil = cmbReportColumnUtil.SelectedIndex
        Next
        Call SaveOutputReportColumns()
    End If

End Sub

''' <summary>
''' As with utilization, the species index is stored as eSpec, and -1 is skipped.
''' </summary>
Private Sub cmbReportColumnSpecies_Validated(sender As Object, e As EventArgs) Handles cmbReportColumnSpecies.Validated, cmbReportColumnSpecies.SelectedIndexChanged

    If cmbReportColumnSpecies.SelectedIndex <> -1 AndAlso cmbReportColumnSpecies.Visible AndAlso Not bFillingColumnEdit Then
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.eSpec = cmbReportColumnSpecies.SelectedIndex
        Next
        Call SaveOutputReportColumns()
    End If
End Sub

''' <summary>
''' The OAF index is stored as iOAFid, the value lstSelected_DrawItem uses to index cOAFs.
''' </summary>
Private Sub cmbReportColumnOAF_Validated(sender As Object, e As EventArgs) Handles cmbReportColumnOAF.Validated, cmbReportColumnOAF.SelectedIndexChanged

    If cmbReportColumnOAF.SelectedIndex <> -1 AndAlso cmbReportColumnOAF.Visible AndAlso Not bFillingColumnEdit Then
        For Each cCol As clsOutputColumn In lstSelected.SelectedItems
            cCol.iOAFid = cmbReportColumnOAF.SelectedIndex
        Next
        Call SaveOutputReportColumns()
    End If
End Sub

''' <summary>
''' A report with an override range forces glbRange to that range and locks the range combo.
''' Otherwise the combo keeps its current range and is unlocked. The quick-graph column list is
''' refilled from the report only while that group is visible.
''' </summary>
Private Sub cmbReportStand_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbReportStand.SelectedIndexChanged
    cmdStandEditReport.Enabled = cmbReportStand.SelectedIndex <> -1
    Dim oP = DirectCast(cmbReportStand.SelectedItem, clsOutputReport)
    ' Removing the chosen report leaves no selection until its remover picks the first one.
    If oP Is Nothing Then Exit Sub

    If oP.cOverrideRange Is Nothing Then
        cmbStandRange.Enabled = True
    Else
        glbRange = oP.cOverrideRange
        cmbStandRange.SelectedItem = glbRange
        cmbStandRange.Refresh()
        cmbStandRange.Enabled = False
    End If

    Call UpdateCurrentStand()

    If grpQuickGraph.Visible Then
        lstQuickReportColumns.SelectedIndex = -1
        lstQuickReportColumns.Items.Clear()
        lstQuickReportColumns.Items.AddRange(oP.cColumns)
        lblReportColumns.Text = "Report Columns: (" & oP.sReportName & ")"
    End If

End Sub


#End Region

#Region " Setting Events "

''' <summary>
''' CheckedChanged fires both for the button losing the check and for the one gaining it. Acting
''' only on the checked sender updates the output-mode setting and the file names once per switch.
''' </summary>
Private Sub optOutputNameCustom_CheckedChanged(sender As Object, e As EventArgs) Handles optBatchAppend.CheckedChanged, optBatchCustom.CheckedChanged
    If DirectCast(sender, RadioButton).Checked Then
        If optBatchCustom.Checked Then
            cSettingItems(modSettings.enumSettings.eOutputMode).SetValue("Specify")
        ElseIf optBatchAppend.Checked Then
            cSettingItems(modSettings.enumSettings.eOutputMode).SetValue("Append")
        End If
        Call UpdateFileNames()
    End If
End Sub

#End Region


End Class
