' Edits the stand tree and the quick graph on the main form. It covers species and fertilization
' entries, the owner-drawn lists and combos around them, and the settings editor.
' grpEditSpecies.Tag and grpEditFert.Tag hold the object being edited. Each edit changes that
' object and then calls UpdateCurrentStand, and only after that refreshes lstStand and lstStands,
' so the rows show recalculated values. Rows in lstStand stand for entries in the model arrays,
' which is why deletions change both. The order of lstQuickGraphColumns is copied into
' cStandGraph.cGraphColumn and into the selected report's cColumns after every change. Option
' Compare Text makes the "=" string tests here case-insensitive.
Option Compare Text

Imports System.Environment
Imports Microsoft.Web.WebView2.WinForms
Imports Microsoft.Web.WebView2.Core
Imports System.Drawing.Drawing2D

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

#Region "Stands"
    ''' <summary>
    ''' Stores the chosen TASS database on the species being edited, then rebuilds its code and
    ''' recalculates. Does nothing when no species is loaded into the editor.
    ''' </summary>
    Private Sub cmbStandTASS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandTASS.SelectedIndexChanged

        If grpEditSpecies.Tag IsNot Nothing Then

            Dim curSpecies As clsSpecies = grpEditSpecies.Tag

            curSpecies.cUserTASSdb = cmbStandTASS.SelectedItem


            ' The code is rebuilt before the recalculation and repaint, so both use the new TASS
            ' part.
            updateSpeciesCode(curSpecies)
            UpdateCurrentStand()
            lstStand.Refresh()
            lstStands.RefreshSelectedStand()

        End If

    End Sub

    ''' <summary>
    ''' Builds the species code from one of three sources. A linked VRI species supplies its own
    ''' code. Otherwise the code is the TASS code, a ":" and then the user curve index, or the
    ''' SINDEX code when there is no curve. For example, TASS code "AB" with curve index 3 gives
    ''' "AB:3". When cSpecVRI is Nothing, cUserTASSdb must be set, and so must cUserSINDEX when
    ''' there is no curve.
    ''' </summary>
    Private Sub updateSpeciesCode(cSP As clsSpecies)
        If cSP.cSpecVRI Is Nothing Then
            If cSP.cUserCurve Is Nothing Then
                cSP.sSpeciesCode = cSP.cUserTASSdb.sCode & ":" & cSP.cUserSINDEX.sCode
            Else
                cSP.sSpeciesCode = cSP.cUserTASSdb.sCode & ":" & cSP.cUserCurve.iCurveIdx.ToString
            End If
        Else
            cSP.sSpeciesCode = cSP.cSpecVRI.sCode
        End If
        ' Slot 0 of the raw values holds the code, so it is kept in step with sSpeciesCode.
        cSP.sRawValues(0) = cSP.sSpeciesCode
    End Sub

    ''' <summary>
    ''' Turns a VRI-linked species into a user-defined one. It copies the VRI species' SINDEX and
    ''' TASS entries at the stand's eCalcCstInt index. It takes the plantation curve when the
    ''' treatment unit's ePNC is the default, and the natural curve otherwise. A species that is
    ''' already user-defined is returned untouched.
    ''' </summary>
    Private Sub MakeSpeciesCustom(cSP As clsSpecies)
        If cSP.cSpecVRI Is Nothing Then Return

        Dim iCstInt As Integer = cSP.cTU.cStand.eCalcCstInt
        cSP.cUserSINDEX = cSP.cSpecVRI.cSINDEX(iCstInt)
        cSP.cUserTASSdb = cSP.cSpecVRI.cTASSdb(iCstInt)
        If cSP.cTU.ePNC = enumPNC._default Then
            cSP.cUserCurve = cSP.cSpecVRI.cSINDEX(iCstInt).cPlantCurve
        Else
            cSP.cUserCurve = cSP.cSpecVRI.cSINDEX(iCstInt).cNatCurve

        End If


        ' Clearing the VRI combo before dropping the link stops the editor from showing a species
        ' this one no longer follows. After this, updateSpeciesCode builds a "TASS:curve" style
        ' code.
        cmbStandVRIspecies.SelectedIndex = -1
        cSP.cSpecVRI = Nothing
    End Sub

    ''' <summary>
    ''' Picks the row to select once the current species row is removed. It takes the next row if
    ''' that row is a species. Otherwise it takes the nearest row above that is a species, treatment
    ''' unit or stand, and returns -1 if there is none. The index refers to the list before removal.
    ''' </summary>
    Private Function getNextSpecies() As Integer
        Dim checkIdx As Integer = lstStand.SelectedIndex + 1
        If checkIdx < lstStand.Items.Count Then
            If TypeOf lstStand.Items.Item(checkIdx) Is clsSpecies Then
                Return checkIdx
            End If
        End If

        For i As Integer = lstStand.SelectedIndex - 1 To 0 Step -1
            ' Scanning upward also accepts treatment unit and stand rows, so removing the only
            ' species still leaves its parent selected.
            If TypeOf lstStand.Items.Item(i) Is clsSpecies OrElse TypeOf lstStand.Items.Item(i) Is clsTreatmentUnit OrElse TypeOf lstStand.Items.Item(i) Is clsStand Then

                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Removes the species from its treatment unit's array. Each later entry moves down by the
    ''' number of matches seen so far. For [A,B,C] with B deleted, C moves to index 1 and the array
    ''' is cut to [A,C]. The array is always shortened by exactly one, so the species is expected to
    ''' appear in it once.
    ''' </summary>
    Private Sub cmdStandSpeciesDelete_Click(sender As Object, e As EventArgs) Handles cmdStandSpeciesDelete.Click
        If grpEditSpecies.Tag IsNot Nothing Then

            Dim curSpecies As clsSpecies = grpEditSpecies.Tag
            Dim curTU As clsTreatmentUnit = curSpecies.cTU

            Dim iDel As Integer = 0

            For i As Integer = 0 To curTU.cSpecies.GetUpperBound(0)
                If curTU.cSpecies(i) Is curSpecies Then
                    iDel += 1
                ElseIf iDel > 0 Then
                    curTU.cSpecies(i - iDel) = curTU.cSpecies(i)
                End If

            Next

            ' ReDim Preserve keeps the first elements, which now hold every entry except the
            ' deleted one.
            ReDim Preserve curTU.cSpecies(curTU.cSpecies.GetUpperBound(0) - 1)

            'normalize the percentages
            curTU.cStand.calcTUporportions()

            ' The stand is recalculated after the proportions are renormalized, so the results use
            ' the reduced species set.
            UpdateCurrentStand()

            ' The row index is read before the selection moves to a neighbour, because RemoveAt
            ' needs the original row.
            Dim iRow As Integer = lstStand.SelectedIndex
            If iRow <> -1 Then
                lstStand.SelectedIndex = getNextSpecies()
                lstStand.Items.RemoveAt(iRow)
            End If


        End If


    End Sub


    ''' <summary>
    ''' Age, height and site index pass True, so the site index calculation display is refreshed
    ''' after a successful save.
    ''' </summary>
    Private Sub txtStandSpeciesAge_Validated(sender As Object, e As EventArgs) Handles txtStandSpeciesAge.Validated
        SaveSpecies(txtStandSpeciesAge.Text, enumStandSpecies.SiteTotalAge, True)
    End Sub

    Private Sub txtStandSpeciesHeight_Validated(sender As Object, e As EventArgs) Handles txtStandSpeciesHeight.Validated
        SaveSpecies(txtStandSpeciesHeight.Text, enumStandSpecies.SiteHeight, True)
    End Sub

    Private Sub txtStandSpeciesSI_Validated(sender As Object, e As EventArgs) Handles txtStandSpeciesSI.Validated
        SaveSpecies(txtStandSpeciesSI.Text, enumStandSpecies.SiteIndex, True)
    End Sub

    ''' <summary>
    ''' After saving, the box is rewritten from the value the species now holds, so it shows what
    ''' SetValue actually kept.
    ''' </summary>
    Private Sub txtStandGWgain_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStandGWgain.Validated
        SaveSpecies(txtStandGWgain.Text, enumStandSpecies.GWgain, False)
        If grpEditSpecies.Tag IsNot Nothing Then
            Dim curSpecies As clsSpecies = grpEditSpecies.Tag
            txtStandGWgain.Text = curSpecies.GetValue(enumStandSpecies.GWgain, "", True)
        End If
    End Sub

    Private Sub txtStandGWSelAge_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStandGWSelAge.Validated
        SaveSpecies(txtStandGWSelAge.Text, enumStandSpecies.GWselectionAge, False)
    End Sub

    Private Sub txtStandGWrotAge_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStandGWrotAge.Validated
        SaveSpecies(txtStandGWrotAge.Text, enumStandSpecies.GWrotationAge, False)
    End Sub
    Private Sub txtStandSpeciesFertRespCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStandSpeciesFertRespCode.Validated
        SaveSpecies(txtStandSpeciesFertRespCode.Text, enumStandSpecies.FertResponseCode, False)
    End Sub
    Private Sub txtStandSpeciesFertRespType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStandSpeciesFertRespType.Validated
        SaveSpecies(txtStandSpeciesFertRespType.Text, enumStandSpecies.FertResponsePerAbs, False)
    End Sub

    ''' <summary>
    ''' As with the gain box, the stock height text is replaced by the stored value, with "0" passed
    ''' as the default.
    ''' </summary>
    Private Sub txtStandSpeciesStockHt_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStandSpeciesStockHt.Validated
        SaveSpecies(txtStandSpeciesStockHt.Text, enumStandSpecies.StockHeightCM, False)
        If grpEditSpecies.Tag IsNot Nothing Then
            Dim curSpecies As clsSpecies = grpEditSpecies.Tag
            txtStandSpeciesStockHt.Text = curSpecies.GetValue(enumStandSpecies.StockHeightCM, "0", True)
        End If
    End Sub
    Private Sub txtStandSpeciesComp_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtStandSpeciesComp.Validated
        SaveSpecies(txtStandSpeciesComp.Text, enumStandSpecies.Proportion, False)
    End Sub
    Private Sub txtSpeciesStemsHa_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSpeciesStemsHa.Validated
        SaveSpecies(txtSpeciesStemsHa.Text, enumStandSpecies.RefStemsHa, False)
    End Sub

    ''' <summary>
    ''' Checking the box shows the stems field and saves its text. Unchecking hides it and saves "",
    ''' which clears RefStemsHa. The typed text stays in the hidden box, so checking again restores
    ''' it.
    ''' </summary>
    Private Sub chkStandSpeciesUseSPH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStandSpeciesUseSPH.CheckedChanged
        If chkStandSpeciesUseSPH.Checked Then
            txtSpeciesStemsHa.Visible = True
            SaveSpecies(txtSpeciesStemsHa.Text, enumStandSpecies.RefStemsHa, False)
        Else
            txtSpeciesStemsHa.Visible = False
            SaveSpecies("", enumStandSpecies.RefStemsHa, False)
        End If
    End Sub

    ''' <summary>
    ''' The gain field follows the GW box. The rotation and selection age fields appear only when
    ''' both the advanced and GW boxes are checked. Unchecking saves a gain of "0" but leaves the
    ''' box text, so checking again re-saves the typed gain.
    ''' </summary>
    Private Sub chkStandGW_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStandGW.CheckedChanged

        txtStandGWgain.Visible = chkStandGW.Checked
        lblStandGWgain.Visible = chkStandGW.Checked
        txtStandGWrotAge.Visible = chkAdvanced.Checked And chkStandGW.Checked
        txtStandGWSelAge.Visible = chkAdvanced.Checked And chkStandGW.Checked
        lblStandGWrotAge.Visible = chkAdvanced.Checked And chkStandGW.Checked
        lblStandGWselAge.Visible = chkAdvanced.Checked And chkStandGW.Checked
        If chkStandGW.Checked Then
            SaveSpecies(txtStandGWgain.Text, enumStandSpecies.GWgain, False)
        Else
            SaveSpecies("0", enumStandSpecies.GWgain, False)
        End If

    End Sub

    ''' <summary>
    ''' The shared save path for species fields. SetValue decides whether the text is accepted, and
    ''' the stand is recalculated and repainted only when it returns True. Nothing happens when no
    ''' species is being edited.
    ''' </summary>
    Private Sub SaveSpecies(sValue As String, eID As enumStandSpecies, Optional showSiteIndexCalc As Boolean = False)
        If grpEditSpecies.Tag IsNot Nothing Then
            Dim curSpecies As clsSpecies = grpEditSpecies.Tag

            If curSpecies.SetValue(eID, sValue) Then
                UpdateCurrentStand()
                lstStand.Refresh()
                lstStands.RefreshSelectedStand()
                If showSiteIndexCalc Then ShowEditSpeciesSiteIndex(curSpecies)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Removes the fertilization entry from its stand by the same compaction used for species, then
    ''' shortens the array by one. The entry is expected to appear once.
    ''' </summary>
    Private Sub cmdStandFertDelete_Click(sender As Object, e As EventArgs) Handles cmdStandFertDelete.Click
        If grpEditFert.Tag IsNot Nothing Then

            Dim curFert As clsFert = grpEditFert.Tag
            Dim curStand As clsStand = curFert.cStand

            Dim iDel As Integer = 0

            For i As Integer = 0 To curStand.cFertilization.GetUpperBound(0)
                If curStand.cFertilization(i) Is curFert Then
                    iDel += 1
                ElseIf iDel > 0 Then
                    curStand.cFertilization(i - iDel) = curStand.cFertilization(i)
                End If

            Next

            ReDim Preserve curStand.cFertilization(curStand.cFertilization.GetUpperBound(0) - 1)

            ' When nothing is selected in lstStand, the row is found by reference. The entry must
            ' therefore be in the list.
            Dim iRow As Integer = lstStand.SelectedIndex
            If iRow = -1 Then
                iRow = lstStand.Items.IndexOf(curFert)
            End If
            ' getNextFert works from the current selection. With no selection it only checks row
            ' 0, because its upward loop starts at -2 and does not run.
            lstStand.SelectedIndex = getNextFert()
            lstStand.Items.RemoveAt(iRow)
            UpdateCurrentStand()

        End If
    End Sub

    ''' <summary>
    ''' Returns the next row if it is a fertilization entry. Otherwise it returns the nearest row
    ''' above that is a fertilization entry or a stand, or -1.
    ''' </summary>
    Private Function getNextFert() As Integer
        Dim i As Integer = lstStand.SelectedIndex + 1

        If i < lstStand.Items.Count Then
            If TypeOf lstStand.Items(i) Is clsFert Then
                Return i
            End If
        End If


        For i = lstStand.SelectedIndex - 1 To 0 Step -1
            If TypeOf lstStand.Items(i) Is clsFert OrElse TypeOf lstStand.Items(i) Is clsStand Then
                Return i
            End If
        Next

        Return -1
    End Function
    Private Sub chkStandFertExclude_CheckedChanged(sender As Object, e As EventArgs) Handles chkStandFertExclude.CheckedChanged
        If grpEditFert.Tag IsNot Nothing Then
            Dim cFert As clsFert = grpEditFert.Tag
            ' The checkbox means "exclude", so the stored flag is its inverse.
            cFert.bEnabled = Not chkStandFertExclude.Checked
            UpdateCurrentStand()
            lstStand.Refresh()
            lstStands.RefreshSelectedStand()
        End If
    End Sub

    Private Sub txtStandFertAge_Validated(sender As Object, e As EventArgs) Handles txtStandFertAge.Validated
        SaveFert(txtStandFertAge.Text, enumFertilization.year)
    End Sub

    Private Sub txtStandFertEff_Validated(sender As Object, e As EventArgs) Handles txtStandFertEff.Validated
        SaveFert(txtStandFertEff.Text, enumFertilization.effectiveness)
    End Sub

    ''' <summary>
    ''' Same pattern as SaveSpecies, without the site index display: recalculation and repaint
    ''' happen only when SetValue accepts the text.
    ''' </summary>
    Private Sub SaveFert(sValue As String, eID As enumFertilization)
        If grpEditFert.Tag IsNot Nothing Then
            Dim cFert As clsFert = grpEditFert.Tag

            If cFert.SetValue(eID, sValue) Then
                UpdateCurrentStand()
                lstStand.Refresh()
                lstStands.RefreshSelectedStand()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Moves the selected graph column up one place. This is only allowed when it is not already
    ''' first. The item is reselected by reference after it is reinserted.
    ''' </summary>
    Private Sub cmdQuickGraphColUp_Click(sender As Object, e As EventArgs) Handles cmdQuickGraphColUp.Click
        Dim curIdx As Integer = lstQuickGraphColumns.SelectedIndex
        If curIdx > 0 Then
            Dim i = lstQuickGraphColumns.SelectedItem
            lstQuickGraphColumns.Items.RemoveAt(curIdx)
            lstQuickGraphColumns.Items.Insert(curIdx - 1, i)
            lstQuickGraphColumns.SelectedItem = i
            ' The graph is rebuilt from the new list order first, and the same order is then
            ' written to the report.
            updateQuickGraph()
            SaveQuickGraph()
        End If
    End Sub

    Private Sub cmdQuickGraphColDown_Click(sender As Object, e As EventArgs) Handles cmdQuickGraphColDown.Click
        Dim curIdx As Integer = lstQuickGraphColumns.SelectedIndex
        ' The "Count - 2" bound excludes the last row. With 5 columns, rows 0 to 3 can move down.
        If curIdx >= 0 AndAlso curIdx <= lstQuickGraphColumns.Items.Count - 2 Then
            Dim i = lstQuickGraphColumns.SelectedItem
            lstQuickGraphColumns.Items.RemoveAt(curIdx)
            lstQuickGraphColumns.Items.Insert(curIdx + 1, i)
            lstQuickGraphColumns.SelectedItem = i
            updateQuickGraph()
            SaveQuickGraph()
        End If
    End Sub

    Private Sub cmdQuickGraphColTop_Click(sender As Object, e As EventArgs) Handles cmdQuickGraphColTop.Click
        Dim curIdx As Integer = lstQuickGraphColumns.SelectedIndex
        ' Any row below the first can jump to the top.
        If curIdx > 0 Then
            Dim i = lstQuickGraphColumns.SelectedItem
            lstQuickGraphColumns.Items.RemoveAt(curIdx)
            lstQuickGraphColumns.Items.Insert(0, i)
            lstQuickGraphColumns.SelectedItem = i
            updateQuickGraph()
            SaveQuickGraph()
        End If
    End Sub

    Private Sub cmdQuickGraphColBot_Click(sender As Object, e As EventArgs) Handles cmdQuickGraphColBot.Click
        Dim curIdx As Integer = lstQuickGraphColumns.SelectedIndex
        If curIdx >= 0 AndAlso curIdx <= lstQuickGraphColumns.Items.Count - 2 Then
            Dim i = lstQuickGraphColumns.SelectedItem
            lstQuickGraphColumns.Items.RemoveAt(curIdx)
            ' Add puts the column after all the others, which is the bottom.
            lstQuickGraphColumns.Items.Add(i)
            lstQuickGraphColumns.SelectedItem = i
            updateQuickGraph()
            SaveQuickGraph()
        End If


    End Sub

    ''' <summary>
    ''' Opens the quick graph editor after closing any other edit. The report columns come from the
    ''' report selected in cmbReportStand, so that combo must have a selection. The graph list
    ''' starts from the current graph's columns, or empty when there is no graph. SaveQuickGraph
    ''' writes to the report selected in cmbGraphStands.
    ''' </summary>
    Private Sub cmdStandEditGraph_Click(sender As Object, e As EventArgs) Handles cmdStandEditGraph.Click
        FinishEditing(Nothing)
        grpQuickGraph.Visible = True
        grpQuickGraph.BringToFront()

        Dim curReport As clsOutputReport = cmbReportStand.SelectedItem

        lstQuickReportColumns.SelectedIndex = -1
        lstQuickReportColumns.Items.Clear()
        lstQuickReportColumns.Items.AddRange(curReport.cColumns)

        lstQuickGraphColumns.SelectedIndex = -1
        lstQuickGraphColumns.Items.Clear()
        If cStandGraph IsNot Nothing Then
            lstQuickGraphColumns.Items.AddRange(cStandGraph.cGraphColumn)
        End If


    End Sub
    ''' <summary>
    ''' Moves pnlGraphCol into the graph group, 20 pixels below the column list. It sets Left so
    ''' that the colour combo's right edge lines up with the list's right edge. For example, with
    ''' the list's right edge at 300 and the combo's right edge at 180 inside the panel, the panel
    ''' goes to 120.
    ''' </summary>
    Private Sub SetupGraphEditLine()
        pnlGraphCol.Parent = grpQuickGraph
        pnlGraphCol.Top = lstQuickGraphColumns.Top + lstQuickGraphColumns.Height + 20
        pnlGraphCol.Left = lstQuickGraphColumns.Right - cmbGraphLineColour.Right
    End Sub
    ''' <summary>
    ''' Owner draw shared by the report column list and the graph column list. Columns with a colour
    ''' get a sample line from x=5 to x=30 at half the row height, and the title is drawn from x+35.
    ''' </summary>
    Private Sub lstQuickReportColumns_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstQuickReportColumns.DrawItem, lstQuickGraphColumns.DrawItem
        If e.Index <> -1 Then

            Dim curList As ListBox = sender
            Dim curCol As clsOutputColumn = curList.Items(e.Index)


            Dim sTitle = getColLabel(curCol)

            Dim txtBrush As Brush

            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                txtBrush = SystemBrushes.HighlightText
            Else
                txtBrush = SystemBrushes.WindowText
            End If

            e.DrawBackground()

            Dim vspc As Integer = e.Bounds.Height \ 2

            If curCol.cLineColour IsNot Nothing Then

                ' Pen width is the style thickness divided by 15, so a thickness of 30 draws a
                ' 2-pixel line.
                Dim p As New Pen(curCol.cLineColour.SolidColour, CSng(curCol.cLineStyle.Thickness / 15))
                p.DashStyle = curCol.cLineStyle.LineTypeID

                e.Graphics.DrawLine(p, 5, e.Bounds.Y + vspc, 30, e.Bounds.Y + vspc)
                ' The pen is created for each row and disposed here. The system brushes are shared
                ' and are not disposed.
                p.Dispose()
            End If

            e.Graphics.DrawString(sTitle, e.Font, txtBrush, e.Bounds.X + 35, e.Bounds.Y)

            e.DrawFocusRectangle()
        End If
    End Sub
    Private Sub lstQuickGraphColumns_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstQuickGraphColumns.SelectedIndexChanged
        SetQuickGraphButtons()
    End Sub
    ''' <summary>
    ''' Enables the move buttons from the selection's position. A single column is both top and
    ''' bottom, so all four move buttons are disabled for it. Edit and delete only need a selection.
    ''' </summary>
    Private Sub SetQuickGraphButtons()

        Dim hasSel As Boolean = lstQuickGraphColumns.SelectedIndex <> -1
        Dim isTop As Boolean = lstQuickGraphColumns.SelectedIndex = 0
        Dim isBot As Boolean = lstQuickGraphColumns.SelectedIndex = lstQuickGraphColumns.Items.Count - 1

        cmdQuickGraphColTop.Enabled = hasSel AndAlso Not isTop
        cmdQuickGraphColUp.Enabled = hasSel AndAlso Not isTop
        cmdQuickGraphColDown.Enabled = hasSel AndAlso Not isBot
        cmdQuickGraphColBot.Enabled = hasSel AndAlso Not isBot
        cmdQuickGraphEditCol.Enabled = hasSel
        cmdQuickGraphDelCol.Enabled = hasSel

        pnlGraphCol.Visible = hasSel
        If hasSel Then
            ' The edit panel is reparented the first time a column is selected, not when the form
            ' is built.
            If pnlGraphCol.Parent IsNot grpQuickGraph Then
                SetupGraphEditLine()
            End If
            Dim curCol As clsOutputColumn = lstQuickGraphColumns.SelectedItem


            ' The colour and style combos are loaded from the column object itself, so they
            ' reflect that column's current line settings.
            cmbGraphLineColour.SelectedItem = curCol.cLineColour
            cmbGraphLineStyle.SelectedItem = curCol.cLineStyle

        Else
            cmbGraphLineColour.SelectedItem = Nothing
            cmbGraphLineStyle.SelectedItem = Nothing
        End If

    End Sub

    Private Sub lstQuickReportColumns_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstQuickReportColumns.SelectedIndexChanged
        SetQuickReportButtons()
    End Sub

    Private Sub SetQuickReportButtons()

        Dim hasSel As Boolean = lstQuickReportColumns.SelectedIndex <> -1
        cmdQuickGraphAddCol.Enabled = hasSel

    End Sub


    ''' <summary>
    ''' Also runs on a double-click in the report list. The same column object can be added more
    ''' than once, and repeated rows share one object, so changing the line settings of one changes
    ''' them all.
    ''' </summary>
    Private Sub cmdQuickGraphAddCol_Click(sender As Object, e As EventArgs) Handles cmdQuickGraphAddCol.Click, lstQuickReportColumns.DoubleClick
        If lstQuickReportColumns.SelectedItem IsNot Nothing Then
            Dim curCol As clsOutputColumn = lstQuickReportColumns.SelectedItem

            lstQuickGraphColumns.Items.Add(curCol)
            lstQuickGraphColumns.SelectedItem = curCol
            updateQuickGraph()
            SaveQuickGraph()

        End If

    End Sub

    ''' <summary>
    ''' Replaces the selected graph report's column array with the list contents in display order.
    ''' An empty list gives an empty array. cmbGraphStands must have a report selected.
    ''' </summary>
    Private Sub SaveQuickGraph()

        Dim curReport As clsOutputReport = cmbGraphStands.SelectedItem

        Dim iCnt As Integer = lstQuickGraphColumns.Items.Count - 1
        ReDim curReport.cColumns(iCnt)

        For i As Integer = 0 To iCnt
            curReport.cColumns(i) = lstQuickGraphColumns.Items(i)
        Next

    End Sub
    ''' <summary>
    ''' Copies the list into the graph's columns, rebuilds its lines, recalculates the selected
    ''' stand over glbRange and redraws the stand graph. Columns whose eAllColumn value is above 49
    ''' set bRate, which is passed to CalcStand. Does nothing when there is no stand graph.
    ''' </summary>
    Private Sub updateQuickGraph()
        If cStandGraph Is Nothing Then Return

        Dim iCnt As Integer = lstQuickGraphColumns.Items.Count - 1

        ReDim cStandGraph.cGraphColumn(iCnt)
        Dim bRate As Boolean = False
        For i As Integer = 0 To iCnt
            cStandGraph.cGraphColumn(i) = lstQuickGraphColumns.Items(i)
            If cStandGraph.cGraphColumn(i).eAllColumn > 49 Then
                bRate = True
            End If
        Next
        makeGraphLines(cStandGraph)

        ' iCurStand starts at -1 and is handed to both CalcStand and calcStandGraph.
        Dim iCurStand As Integer = -1
        Dim cSADA As clsSpeciesAgeHtData() = CalcStand(selectedStand, glbRange, iCurStand, bRate)
        calcStandGraph(selectedStand, glbRange, iCurStand, cSADA, cStandGraph)


        updateYieldGraph(bGraphStands, gGraphStands, pnlStandGraph, 1)

    End Sub

    ''' <summary>
    ''' Double-clicking a graph column removes it, the same as the delete button.
    ''' </summary>
    Private Sub lstQuickGraphColumns_DoubleClick(sender As Object, e As EventArgs) Handles lstQuickGraphColumns.DoubleClick
        If lstQuickGraphColumns.SelectedItem IsNot Nothing Then
            Dim curRow As Integer = lstQuickGraphColumns.SelectedIndex
            lstQuickGraphColumns.Items.RemoveAt(curRow)
            updateQuickGraph()
            SaveQuickGraph()
        End If
    End Sub
    Private Sub cmdQuickGraphDelCol_Click(sender As Object, e As EventArgs) Handles cmdQuickGraphDelCol.Click
        If lstQuickGraphColumns.SelectedItem IsNot Nothing Then
            Dim curRow As Integer = lstQuickGraphColumns.SelectedIndex
            lstQuickGraphColumns.Items.RemoveAt(curRow)
            updateQuickGraph()
            SaveQuickGraph()

        End If

    End Sub

    Private Sub cmdEditQuickGraphDone_Click(sender As Object, e As EventArgs) Handles cmdEditQuickGraphDone.Click
        FinishEditing(Nothing)
    End Sub

    ''' <summary>
    ''' Draws each range entry with an icon chosen by its position: rows 0, 1 and 5 have their own
    ''' icons and all other rows share one. The text is offset 24 pixels to clear the icon.
    ''' </summary>
    Private Sub cmbStandRange_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbStandRange.DrawItem
        If e.Index <> -1 Then
            Dim txtBrush As Brush
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                txtBrush = SystemBrushes.HighlightText
            Else
                txtBrush = SystemBrushes.WindowText
            End If

            e.DrawBackground()

            Dim cRange As clsRange = cmbStandRange.Items(e.Index)

            Select Case e.Index
                Case 0
                    e.Graphics.DrawImage(imgIcons.Images(19), e.Bounds.X + 1, e.Bounds.Y + 1)
                Case 1
                    e.Graphics.DrawImage(imgIcons.Images(7), e.Bounds.X + 1, e.Bounds.Y + 1)
                Case 5
                    e.Graphics.DrawImage(imgIcons.Images(17), e.Bounds.X + 1, e.Bounds.Y + 1)
                Case Else
                    e.Graphics.DrawImage(imgIcons.Images(20), e.Bounds.X + 1, e.Bounds.Y + 1)
            End Select

            e.Graphics.DrawString(cRange.ToString, e.Font, txtBrush, e.Bounds.X + 24, e.Bounds.Y + 4)

            e.DrawFocusRectangle()
        End If

    End Sub


    ''' <summary>
    ''' Draws reports with their own icon when iIconID is within the image list, and with image 6
    ''' otherwise, followed by the trimmed report name. Items that are not reports are drawn as
    ''' "??".
    ''' </summary>
    Private Sub cmbGraphStands_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbGraphStands.DrawItem
        If e.Index <> -1 Then

            Dim txtBrush As Brush
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                txtBrush = SystemBrushes.HighlightText
            Else
                txtBrush = SystemBrushes.WindowText
            End If

            e.DrawBackground()

            Dim cbo As ComboBox = sender
            If TypeOf cbo.Items(e.Index) Is clsOutputReport Then
                Dim curRpt As clsOutputReport = cbo.Items(e.Index)
                Dim vspc As Integer = e.Bounds.Height \ 2
                Dim iconidx As Integer = 6
                If curRpt.iIconID > -1 And curRpt.iIconID < imgIcons.Images.Count Then iconidx = curRpt.iIconID
                e.Graphics.DrawImage(imgIcons.Images(iconidx), e.Bounds.X + 1, e.Bounds.Y + 1)

                e.Graphics.DrawString(curRpt.sReportName.Trim, e.Font, txtBrush, e.Bounds.X + 24, e.Bounds.Y + 4)

            Else
                e.Graphics.DrawString("??", e.Font, txtBrush, e.Bounds.X, e.Bounds.Y)
            End If
            e.DrawFocusRectangle()
        End If
    End Sub


    ''' <summary>
    ''' Switches to the range sub-tab first, so the model tab opens on it.
    ''' </summary>
    Private Sub cmdStandEditRange_Click(sender As Object, e As EventArgs) Handles cmdStandEditRange.Click
        tabsModel.SelectedTab = tabRange
        tabsMain.SelectedTab = tabModel
    End Sub

    Private Sub cmbStandRange_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandRange.SelectedIndexChanged
        cmdStandEditRange.Enabled = cmbStandRange.SelectedIndex <> -1
        ' glbRange is the range every stand recalculation here uses, and it becomes Nothing when
        ' the selection is cleared.
        glbRange = cmbStandRange.SelectedItem
        UpdateCurrentStand()
    End Sub

    Private Sub cmbGraphStands_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbGraphStands.SelectedIndexChanged
        cmdStandEditGraph.Enabled = cmbGraphStands.SelectedIndex <> -1
        UpdateCurrentStand()


    End Sub

    ''' <summary>
    ''' Display, filter and sort choices are pushed to the stand list, which then rebuilds its rows.
    ''' </summary>
    Private Sub cmbStandDisplay_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandDisplay.SelectedIndexChanged
        lstStands.curDisplayTitle = cmbStandDisplay.SelectedItem
        lstStands.RefreshStands()
    End Sub

    Private Sub cmbStandFilter_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandFilter.SelectedIndexChanged
        lstStands.curDisplayFilter = cmbStandFilter.SelectedItem
        lstStands.RefreshStands()
    End Sub

    Private Sub cmbStandSort_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandSort.SelectedIndexChanged
        lstStands.curDisplaySort = cmbStandSort.SelectedItem
        lstStands.RefreshStands()

    End Sub
#End Region
#Region "Settings"
    ''' <summary>
    ''' Reloads the settings list from cSettingItems, so edits made to those objects show up.
    ''' </summary>
    Private Sub ShowSettings()
        lstSettings.Items.Clear()
        lstSettings.Items.AddRange(cSettingItems)

    End Sub

    Private Sub lstSettings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstSettings.SelectedIndexChanged
        cmdSettingsEdit.Enabled = lstSettings.SelectedIndex <> -1
    End Sub

    Private Sub cmdSettingsEdit_Click(sender As Object, e As EventArgs) Handles cmdSettingsEdit.Click
        EditItem(lstSettings.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Opens the editor for the setting at the given row and ignores out-of-range rows. The setting
    ''' goes into grpSettingEdit.Tag, and the list and edit button stay disabled while editing.
    ''' Every input control is hidden first, and then only the one for the setting's type is shown.
    ''' In labels a "|" in the title becomes a space.
    ''' </summary>
    Private Sub EditItem(id As Integer)
        If id < 0 OrElse id > lstSettings.Items.Count - 1 Then Return

        Dim curSetting As clsSettingItem = lstSettings.Items(id)
        grpSettingEdit.Tag = curSetting
        lstSettings.Enabled = False
        cmdSettingsEdit.Enabled = False
        grpSettingEdit.Visible = True
        grpSettingEdit.Text = curSetting.sSection
        cmbSetting.Visible = False
        lblSettingName.Text = curSetting.sTitle.Replace("|"c, " "c)
        lblSettingName.Visible = True
        chkSetting.Visible = False
        txtSetting.Visible = False
        cmbSetting.Visible = False
        chkSetting.Checked = False

        Dim i As Integer
        Select Case curSetting.eType
            Case enumType.bool
                lblSettingName.Visible = False
                ' For booleans, "|" splits the title: the text before it labels the checkbox and
                ' the text after it goes in the label. For example "Use X|note" gives checkbox
                ' "Use X" and label "note".
                If curSetting.sTitle.Contains("|") Then
                    Dim sSP As String() = curSetting.sTitle.Split("|"c)
                    chkSetting.Text = sSP(0).Trim
                    lblSettingName.Text = sSP(1).Trim
                    lblSettingName.Visible = True
                Else
                    chkSetting.Text = curSetting.sTitle
                End If
                chkSetting.Visible = True

                ' Any value starting with "t" or "T" counts as checked. Any other value, including
                ' an empty one, leaves the box unchecked.
                If curSetting.sValue.ToUpper.StartsWith("T") Then
                    chkSetting.Checked = True
                End If


            Case enumType.str
                txtSetting.Visible = True
                txtSetting.Text = curSetting.sValue
            Case enumType.numInt
                txtSetting.Visible = True
                txtSetting.Text = curSetting.sValue
            Case enumType.numDec1
                txtSetting.Visible = True
                txtSetting.Text = curSetting.sValue
            Case enumType.numDec2
                txtSetting.Visible = True
                txtSetting.Text = curSetting.sValue
            Case enumType.eDistrict
                cmbSetting.Items.Clear()

                cmbSetting.Items.AddRange(curLocations)
                For i = 0 To cmbSetting.Items.Count - 1
                    ' The current district is read from cSettingItems(enumSettings.eDefaultDistrict), not from curSetting. No
                    ' entry is selected if no location matches.
                    If CType(cmbSetting.Items(i), clsLocation).eLocation = cSettingItems(enumSettings.eDefaultDistrict).iVal Then
                        cmbSetting.SelectedIndex = i
                        Exit For
                    End If
                Next
                cmbSetting.Visible = True

            ' The choice is read from the stored delimiter setting, not from curSetting. iVal must
            ' be a valid row of the list, or setting SelectedIndex throws.
            Case enumType.eOutputDelim
                cmbSetting.Items.Clear()
                cmbSetting.Items.AddRange(sOutputDelim)
                cmbSetting.SelectedIndex = cSettingItems(enumSettings.eOutputDelim).iVal
                cmbSetting.Visible = True


            Case enumType.eOutputMode
                cmbSetting.Items.Clear()
                cmbSetting.Items.Add("Specify Filename")
                cmbSetting.Items.Add("Append Filename")
                ' The row order matches the stored value: 0 is "Specify Filename" and 1 is "Append
                ' Filename".
                cmbSetting.SelectedIndex = cSettingItems(enumSettings.eOutputMode).iVal
                cmbSetting.Visible = True


            Case enumType.eUserRequestOutside
                cmbSetting.Items.Clear()
                cmbSetting.Items.Add("Stop processing (TIPSY mode)")
                cmbSetting.Items.Add("Use last height in the database")
                ' The stored value 0 maps to stopping and 1 to using the last height in the
                ' database.
                cmbSetting.SelectedIndex = cSettingItems(enumSettings.eUserRequestOutside).iVal
                cmbSetting.Visible = True

            Case enumType.eLowMedHigh
                cmbSetting.Items.Clear()
                cmbSetting.Items.Add("none")
                cmbSetting.Items.Add("Low")
                cmbSetting.Items.Add("Medium")
                cmbSetting.Items.Add("High")
                ' The selection comes from the default ARM setting. The rows run 0 to 3, from
                ' "none" to "High".
                cmbSetting.SelectedIndex = cSettingItems(enumSettings.eDefaultARM).iVal
                cmbSetting.Visible = True

            Case enumType.eNoneOneEach
                cmbSetting.Items.Clear()
                ' Row 0 is blank, so "None", "One" and "Each" sit at values 1 to 3.
                cmbSetting.Items.Add("")
                cmbSetting.Items.Add("None")
                cmbSetting.Items.Add("One")
                cmbSetting.Items.Add("Each")
                cmbSetting.SelectedIndex = cSettingItems(enumSettings.eReportAmtColHead).iVal
                cmbSetting.Visible = True

            Case enumType.eNoPromptYes
                cmbSetting.Items.Clear()
                cmbSetting.Items.Add("No")
                cmbSetting.Items.Add("Prompt")
                cmbSetting.Items.Add("Yes")

                ' The selection comes from the overwrite-output setting, with 0 for "No", 1 for
                ' "Prompt" and 2 for "Yes".
                cmbSetting.SelectedIndex = cSettingItems(enumSettings.eOverWriteOutputFiles).iVal
                cmbSetting.Visible = True

            ' Lists the format names from the report column format combo and selects the one
            ' matching the stored value. Because of Option Compare Text the match ignores case.
            ' The loop does not stop early, so the last match wins. With no match the index stays
            ' -1 and nothing is selected.
            Case enumType.fmt
                cmbSetting.Items.Clear()

                Dim i2 As Integer = -1

                For i = 0 To cmbReportColumnFormat.Items.Count - 1
                    cmbSetting.Items.Add(cmbReportColumnFormat.Items(i).ToString)
                    If cmbReportColumnFormat.Items(i).ToString = curSetting.sValue Then
                        i2 = i
                    End If
                Next

                cmbSetting.SelectedIndex = i2
                cmbSetting.Visible = True


        End Select

    End Sub


#End Region

End Class
