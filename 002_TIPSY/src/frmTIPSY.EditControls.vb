' Event handlers for the TIPSY form that edit stands, treatment units and species in place, draw
' owner-drawn list and combo items, and build tab-separated runs for the composer. Each edit group
' box keeps the object it edits in its Tag, and handlers act only while that Tag is set. A handler
' writes the new value through the object's SetValue and then refreshes through
' UpdateCurrentStand, lstStand.Refresh and lstStands.RefreshSelectedStand. The Hide methods clear
' a Tag before the next item is shown. The species handlers clear grpEditSpecies.Tag while they
' reset the related combos, so those combos' own change handlers do nothing until the Tag is
' restored. Option Compare Text makes the = and <> string operators case-insensitive.
Option Compare Text

Imports Plotsy

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form


#Region "Community Forests"
    ''' <summary>
    ''' Recursively writes every combination of rows across the composer groups, one output line per
    ''' combination. vals is one shared buffer: each level overwrites its own slots from vid onward,
    ''' and deeper levels write after them. rwid counts the lines written, and sb receives a line
    ''' break before each line, then the description and the tab-separated vals. For example, with
    ''' group 0 rows [a], group 1 rows [x],[y] and group 2 rows [p], the lines are "x-p a x p" and
    ''' "y-p a y p" with tabs between fields. A group with no rows adds no lines for that branch.
    ''' </summary>
    Friend Sub AddRuns(ByRef cGrps() As modComposerGroup.clsComposerGroup, ByVal gid As Integer, ByVal vid As Integer, ByVal vals() As String, ByRef rwid As Integer, ByRef hdrs() As enTable.clsTableColumn, ByRef sb As Text.StringBuilder, ByVal desc As String)
        ' nvid and dsc restart from the caller's values for each row, so sibling rows do not pile
        ' their values onto each other.
        For i As Integer = 0 To cGrps(gid).ent.Rows.Count - 1
            Dim nvid As Integer = vid
            Dim dsc As String = desc
            For j As Integer = 0 To cGrps(gid).ent.Rows.Item(i).sValues.GetUpperBound(0)
                vals(nvid) = cGrps(gid).ent.Rows.Item(i).sValues(j)
                ' Group 0 values never enter the description. Group 1 values are added with no
                ' separator, and values from group 2 onward are each preceded by "-". A group 1
                ' row with two values therefore runs them together.
                If gid > 1 Then dsc &= "-"
                If gid > 0 Then dsc &= cGrps(gid).ent.Rows.Item(i).sValues(j)
                nvid += 1
            Next
            ' Only the last group writes output. Every earlier group passes the slot index and
            ' description it has built so far down to the next level.
            If gid < cGrps.GetUpperBound(0) Then
                AddRuns(cGrps, gid + 1, nvid, vals, rwid, hdrs, sb, dsc)
            Else
                rwid += 1
                sb.AppendLine()
                sb.Append(dsc)
                For j As Integer = 0 To vals.GetUpperBound(0)
                    sb.Append(ControlChars.Tab)
                    sb.Append(vals(j))
                Next
            End If
        Next
    End Sub
    Private Sub cmdComposerGo_Click(sender As Object, e As EventArgs) Handles cmdComposerGo.Click
        ComposeStands()
    End Sub

    ''' <summary>
    ''' Finds the stand by the row's tmpID and the field by the column's tmpViewID. The value is
    ''' read back through GetValue only when SetValue reports a change.
    ''' </summary>
    Private Sub entTabular_ValueChanged(sender As Object, ev As enTable.TableChangeEventArgs) Handles entTabular.ValueChanged
        Dim cStand As clsStand = lstStands.cStands(ev.cRow.tmpID)
        If cStand.SetValue(ev.cColumn.tmpViewID, ev.NewValue) Then
            cStand.GetValue(ev.cColumn.tmpViewID, "", False, "")
        End If
    End Sub
#End Region

    Private Sub cmbGraphLineColour_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbGraphLineColour.DrawItem
        DrawItemColour(e)
    End Sub
    Private Sub cmbGraphLineStyle_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbGraphLineStyle.DrawItem
        DrawItemLineStyle(e)
    End Sub
    ''' <summary>
    ''' pnlGraphCol is moved between two group boxes, and its current Parent decides where the line
    ''' style goes. In the quick graph it goes only to the one selected column, after which the
    ''' list, the graph and the saved quick graph are refreshed. In report editing it goes to every
    ''' selected output column before the report columns are saved. Nothing happens while the owning
    ''' group is hidden.
    ''' </summary>
    Private Sub cmbGraphLineStyle_Validated(sender As Object, e As EventArgs) Handles cmbGraphLineStyle.Validated
        If pnlGraphCol.Parent Is grpQuickGraph Then
            If grpQuickGraph.Visible AndAlso lstQuickGraphColumns.SelectedItem IsNot Nothing Then
                DirectCast(lstQuickGraphColumns.SelectedItem, clsOutputColumn).cLineStyle = DirectCast(cmbGraphLineStyle.SelectedItem, clsLineStyle)
                lstQuickGraphColumns.Refresh()
                updateQuickGraph()
                SaveQuickGraph()
            End If
        ElseIf pnlGraphCol.Parent Is grpReportColumnEdit Then
            If grpReportColumnEdit.Visible Then
                For Each itm As clsOutputColumn In lstSelected.SelectedItems
                    itm.cLineStyle = DirectCast(cmbGraphLineStyle.SelectedItem, clsLineStyle)
                Next
                SaveOutputReportColumns()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same routing as the line-style handler, but the value set is the line colour.
    ''' </summary>
    Private Sub cmbGraphLineColour_Validated(sender As Object, e As EventArgs) Handles cmbGraphLineColour.Validated
        If pnlGraphCol.Parent Is grpQuickGraph Then
            If grpQuickGraph.Visible AndAlso lstQuickGraphColumns.SelectedItem IsNot Nothing Then
                DirectCast(lstQuickGraphColumns.SelectedItem, clsOutputColumn).cLineColour = DirectCast(cmbGraphLineColour.SelectedItem, clsColor)
                lstQuickGraphColumns.Refresh()
                updateQuickGraph()
                SaveQuickGraph()
            End If
        ElseIf pnlGraphCol.Parent Is grpReportColumnEdit Then
            If grpReportColumnEdit.Visible Then
                For Each itm As clsOutputColumn In lstSelected.SelectedItems
                    itm.cLineColour = DirectCast(cmbGraphLineColour.SelectedItem, clsColor)
                Next
                SaveOutputReportColumns()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Draws four fixed columns at 0, 40, 80 and 120 pixels from the item's left edge. Format "0"
    ''' rounds to a whole number, so a gain of 12.6 shows as "13%". A zero gain turns the item gray
    ''' even when it is selected.
    ''' </summary>
    Private Sub lstGeneticWorth_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstGeneticWorth.DrawItem
        Dim cItem As clsDefaultGW = lstGeneticWorth.Items.Item(e.Index)
        Dim brush As Brush
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            brush = SystemBrushes.HighlightText
        Else
            brush = SystemBrushes.WindowText
        End If
        e.DrawBackground()
        If cItem.dGWgain = 0.0 Then brush = Brushes.Gray
        e.Graphics.DrawString(cItem.sCode, e.Font, brush, e.Bounds.X, e.Bounds.Y)
        e.Graphics.DrawString(cItem.dGWgain.ToString("0") & "%", e.Font, brush, e.Bounds.X + 40, e.Bounds.Y)
        e.Graphics.DrawString(cItem.dGWselectionAge.ToString("0"), e.Font, brush, e.Bounds.X + 80, e.Bounds.Y)
        e.Graphics.DrawString(cItem.dGWrotationAge.ToString("0"), e.Font, brush, e.Bounds.X + 120, e.Bounds.Y)
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Weighted items get a bold "Weighted" tag at 180 px and a bold height. The bold Font is
    ''' created here, so it is disposed at the end of the method. The shared e.Font is never
    ''' disposed. A height of 0 draws the item gray.
    ''' </summary>
    Private Sub lstStockHeights_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstStockHeights.DrawItem
        Dim cItem As clsDefaultStockHeight = lstStockHeights.Items.Item(e.Index)
        Dim font As Font

        Dim brush As Brush
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            brush = SystemBrushes.HighlightText
        Else
            brush = SystemBrushes.WindowText
        End If
        e.DrawBackground()

        If cItem.iHeightCM = 0 Then brush = Brushes.Gray

        If cItem.bWeighted Then
            font = New Font(e.Font, FontStyle.Bold)
            e.Graphics.DrawString("Weighted", font, brush, e.Bounds.X + 180, e.Bounds.Y)
        Else
            font = e.Font
        End If
        e.Graphics.DrawString(cItem.sCode, e.Font, brush, e.Bounds.X, e.Bounds.Y)
        e.Graphics.DrawString(cItem.iHeightCM.ToString("0") & " cm", font, brush, e.Bounds.X + 60, e.Bounds.Y)
        e.Graphics.DrawString(cItem.iAge.ToString("0") & " yrs", e.Font, brush, e.Bounds.X + 120, e.Bounds.Y)
        If cItem.bWeighted Then font.Dispose()
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' One handler serves all the filename links. The label text is passed to Process.Start, which
    ''' opens it through the shell. This works because LinkLabel derives from Label.
    ''' </summary>
    Private Sub lblFilename_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblFilenameGW.LinkClicked, lblFilenameStockHeight.LinkClicked, lnkFilenameSpeciesVRI.LinkClicked, lnkFilenameUtilization.LinkClicked, lnkFilenameRange.LinkClicked, lnkFilenameSettings.LinkClicked, lnkFilenameOAFs.LinkClicked, lnkFilenameFertResp.LinkClicked
        Dim lbl As Label = sender
        Process.Start(lbl.Text)
    End Sub

#Region "Edit Controls"

    ''' <summary>
    ''' Double-clicking writes -1.0 into the species proportion and then shows whatever GetValue
    ''' returns for it, followed by a refresh of the stand list.
    ''' </summary>
    Private Sub txtStandSpeciesComp_DoubleClick(sender As Object, e As EventArgs) Handles txtStandSpeciesComp.DoubleClick
        If grpEditSpecies.Tag IsNot Nothing Then
            Dim cSpecies As clsSpecies = grpEditSpecies.Tag
            cSpecies.dProportionPercent = -1.0
            txtStandSpeciesComp.Text = cSpecies.GetValue(enumStandSpecies.Proportion, "", True)
            lstStands.RefreshStands()
        End If
    End Sub

    ''' <summary>
    ''' One handler serves every Done button. It clears the lstStand selection, shows the stand
    ''' description help and calls StartEditing again.
    ''' </summary>
    Private Sub cmdEditDone_Click(sender As Object, e As EventArgs) Handles cmdEditStandDone.Click, cmdEditSpeciesDone.Click, cmdEditQuickGraphDone.Click, cmdEditFertDone.Click, cmdEditTUDone.Click, cmdIssueDone.Click
        lstStand.SelectedItem = Nothing
        ShowHelp(cHelp_StandDesc)
        StartEditing()
    End Sub
    ''' <summary>
    ''' The TU's species composition is recalculated before the stand's TU proportions, so the
    ''' proportions see the new exclusion flag.
    ''' </summary>
    Private Sub chkTUExclude_CheckedChanged(sender As Object, e As EventArgs) Handles chkTUExclude.CheckedChanged
        If grpEditTU.Tag IsNot Nothing Then
            Dim cTU As clsTreatmentUnit = grpEditTU.Tag
            cTU.bExcludedTU = chkTUExclude.Checked
            cTU.CalcSpeciesComposition(False)

            cTU.cStand.calcTUporportions()
            UpdateCurrentStand()
            lstStand.Refresh()
            lstStands.RefreshSelectedStand()
        End If
    End Sub
    Private Sub cmbStandSpecSImethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandSpecSImethod.SelectedIndexChanged
        If grpEditSpecies.Tag IsNot Nothing Then
            Dim cSpecies As clsSpecies = grpEditSpecies.Tag
            ' SelectedIndex is stored directly as the SI mode, so the combo's item order must
            ' match the enumeration's values.
            cSpecies.eSImode = cmbStandSpecSImethod.SelectedIndex
            cSpecies.cTU.CalcSpeciesSI()
            ShowEditSpeciesSiteIndex(cSpecies)
            UpdateCurrentStand()
            lstStand.Refresh()
            lstStands.RefreshSelectedStand()
        End If
    End Sub
    ''' <summary>
    ''' iReferenceSpeciesID is one-based, so the species at array index 0 is stored as 1. If the
    ''' species is not in its TU's array, the reference stays as it was, but SI is still
    ''' recalculated.
    ''' </summary>
    Private Sub cmdStandReferenceSpecies_Click(sender As Object, e As EventArgs) Handles cmdStandReferenceSpecies.Click
        If grpEditSpecies.Tag IsNot Nothing Then
            Dim cSpecies As clsSpecies = grpEditSpecies.Tag
            For i As Integer = 0 To cSpecies.cTU.cSpecies.GetUpperBound(0)
                If cSpecies.cTU.cSpecies(i) Is cSpecies Then
                    cSpecies.cTU.iReferenceSpeciesID = i + 1
                    Exit For
                End If
            Next
            cSpecies.cTU.CalcSpeciesSI()
            ShowEditSpeciesSiteIndex(cSpecies)
            UpdateCurrentStand()
            lstStand.Refresh()
            lstStands.RefreshSelectedStand()

        End If
    End Sub
    ''' <summary>
    ''' The message title joins the curve's species name, found through iSpeciesIDX in cSiteSpecies,
    ''' with the curve name. The body adds the curve's source and notes.
    ''' </summary>
    Private Sub cmdStandSINDEXcurveNotes_Click(sender As Object, e As EventArgs) Handles cmdStandSINDEXcurveNotes.Click
        If cmbStandSINDEXcurve.SelectedIndex <> -1 Then
            Dim idx As Integer = DirectCast(cmbStandSINDEXcurve.SelectedItem, clsCurve).iCurveIdx
            Dim ttl As String = cSiteSpecies(cCurves(idx).iSpeciesIDX).sName & " - " & cCurves(idx).sCurveName
            MessageBox.Show(ttl & vbCrLf & vbCrLf & cCurves(idx).sSource & vbCrLf & vbCrLf & cCurves(idx).sNotes, ttl, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Species whose isCommon is False are drawn grayed. When such an item is selected it uses
    ''' LightGray, so it stays readable on the highlight background. The code is drawn at the left
    ''' edge and the name 30 px to its right.
    ''' </summary>
    Private Sub cmbStandVRIspecies_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbStandVRIspecies.DrawItem
        If e.Index = -1 OrElse cmbStandVRIspecies.Items(e.Index) Is Nothing Then Exit Sub
        Dim font As Font = e.Font
        Dim brush As Brush
        Dim cSpec As clsSpeciesVRI = cmbStandVRIspecies.Items.Item(e.Index)

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            If cSpec.isCommon = False Then
                brush = Brushes.LightGray
            Else
                brush = SystemBrushes.HighlightText
            End If

        Else
            If cSpec.isCommon = False Then
                brush = SystemBrushes.GrayText
            Else
                brush = SystemBrushes.WindowText
            End If
        End If
        e.DrawBackground()
        e.Graphics.DrawString(cSpec.sCode, font, brush, e.Bounds.X, e.Bounds.Y)
        e.Graphics.DrawString(cSpec.sName, font, brush, e.Bounds.X + 30, e.Bounds.Y)
        ' provide visual indication of HasFocus
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' With more than one stand selected, the user chooses: Yes deletes all selected stands, No
    ''' deletes only the current one, Cancel deletes nothing. FinishEditing runs before any
    ''' deletion.
    ''' </summary>
    Private Sub cmdStandDelete_Click(sender As Object, e As EventArgs) Handles cmdStandStanddelete.Click, cmdStandDelete.Click
        If lstStands.cSelectedStands.Count > 1 Then
            FinishEditing(Nothing)
            Const yes As String = "Yes - Delete all selected Items"
            Const no As String = "No - Delete Current Item"
            Select Case MessageBox.Show("Delete " & lstStands.cSelectedStands.Count.ToString("#,0") & " stands." & vbCrLf & yes & vbCrLf & no, "Delete Selected Stands", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case DialogResult.Cancel
                Case DialogResult.Yes
                    lstStands.DeleteAllSelectedItems()
                Case DialogResult.No
                    lstStands.DeleteSelectedItem()
            End Select
        ElseIf lstStands.cSelectedStand IsNot Nothing Then
            FinishEditing(Nothing)
            lstStands.DeleteSelectedItem()
        End If
    End Sub
    ''' <summary>
    ''' A new stand gets the default treatment unit with 1600 reference stems per hectare at
    ''' reference age 0. It is named from its iStandID, for example "New Stand 1,234". It is added
    ''' to both the full and the filtered list so it can be selected and scrolled into view straight
    ''' away.
    ''' </summary>
    Private Sub cmdStandAdd_Click(sender As Object, e As EventArgs) Handles cmdStandAdd.Click
        FinishEditing(Nothing)
        Dim cStand As New clsStand
        cStand.createDefaultTU(enumPNC._default)
        cStand.cTreatmentUnit(0).dRefStemsHa = 1600
        cStand.cTreatmentUnit(0).iRefAge = 0
        cStand.calcTUporportions()
        cStand.sFeatureID = "New Stand " & cStand.iStandID.ToString("#,0")
        lstStands.cStands.Add(cStand)
        lstStands.cFilteredStands.Add(cStand)
        lstStands.ClearSelected()
        lstStands.SetSelectedItem(cStand)
        lstStands.MakeVisible(cStand)
    End Sub
    ''' <summary>
    ''' " (Copy)" is appended only once, so cloning a copy does not give "X (Copy) (Copy)". An empty
    ''' answer from the input box cancels the clone.
    ''' </summary>
    Private Sub cmdStandClone_Click(sender As Object, e As EventArgs) Handles cmdStandClone.Click
        If lstStands.cSelectedStand IsNot Nothing Then
            FinishEditing(Nothing)
            Dim cSourceStand As modStand.clsStand = lstStands.cSelectedStand
            Dim nam As String = cSourceStand.sFeatureID
            If Not nam.EndsWith(" (Copy)") Then
                nam &= " (Copy)"
            End If
            nam = InputBox("Feature ID for the cloned stand.", "Clone Stand", nam)
            If nam <> "" Then
                Dim cNewStand As modStand.clsStand = cSourceStand.DeepCopy
                cNewStand.SetValue(modStand.enumStandFields.FeatureID, nam)

                ' The clone goes directly after its source in both lists. With the source at index
                ' 3 of 5 it is inserted at 4. With the source at index 4 of 5, 4+1 >= 5, so it is
                ' appended.
                Dim i As Integer = lstStands.cStands.IndexOf(cSourceStand)
                If i + 1 >= lstStands.cStands.Count Then
                    lstStands.cStands.Add(cNewStand)
                Else
                    lstStands.cStands.Insert(i + 1, cNewStand)
                End If
                Dim f As Integer = lstStands.cFilteredStands.IndexOf(cSourceStand)
                If f + 1 >= lstStands.cFilteredStands.Count Then
                    lstStands.cFilteredStands.Add(cNewStand)
                Else
                    lstStands.cFilteredStands.Insert(f + 1, cNewStand)
                End If
                lstStands.ClearSelected()
                lstStands.SetSelectedItem(cNewStand)
                lstStands.MakeVisible(cNewStand)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The Tag is always cleared. The group is hidden only when the next item is not a stand, so it
    ''' stays shown when the user moves from one stand to another.
    ''' </summary>
    Private Sub HideEditStand(obj As Object)
        grpEditStand.Tag = Nothing
        If Not TypeOf obj Is clsStand Then
            grpEditStand.Visible = False
        End If
    End Sub
    Private Sub cmbStandBEC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandBEC.SelectedIndexChanged
        ' Changes are applied only while the BEC combo is visible. SelectedIndex is stored
        ' directly as the BEC enumeration value.
        If cmbStandBEC.Visible Then
            If grpEditStand.Tag IsNot Nothing Then
                Dim cStand As clsStand = grpEditStand.Tag
                cStand.eBEC = cmbStandBEC.SelectedIndex
                UpdateCurrentStand()
                lstStand.Refresh()
                lstStands.RefreshSelectedStand()
            End If
        End If
    End Sub

    Private Sub cmbStandSiteClass_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandSiteClass.SelectedIndexChanged
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            cStand.SetValue(modStand.enumStandFields.SiteClass, DirectCast(cmbStandSiteClass.SelectedItem, clsSiteClass).sName)
            UpdateCurrentStand()
            lstStand.Refresh()
            lstStands.RefreshSelectedStand()
        End If
    End Sub

    ''' <summary>
    ''' Clearing the selection sets the location to not_set directly. Otherwise the location's
    ''' integer value is passed as text through SaveStand.
    ''' </summary>
    Private Sub cmbStandLocation__SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandLocation.SelectedIndexChanged
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            If cmbStandLocation.SelectedItem Is Nothing Then
                cStand.eLocation = enumLocation.not_set
            Else
                SaveStand(CInt(DirectCast(cmbStandLocation.SelectedItem, clsLocation).eLocation).ToString, enumStandFields.Location)
            End If
            UpdateCurrentStand()
            lstStand.Refresh()
            lstStands.RefreshSelectedStand()
        End If
    End Sub
    ''' <summary>
    ''' Shared write path for stand text fields. The views are refreshed only when SetValue reports
    ''' a change, so re-entering the same value costs nothing.
    ''' </summary>
    Private Sub SaveStand(sValue As String, eID As enumStandFields)
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            If cStand.SetValue(eID, sValue) Then
                UpdateCurrentStand()
                lstStand.Refresh()
                lstStands.RefreshSelectedStand()
            End If
        End If
    End Sub
    ''' <summary>
    ''' After saving, the box is rewritten from the stored value in format "0", so it shows what the
    ''' stand holds rather than the raw typed text. The same save-then-read-back pattern follows for
    ''' area and the OAF fields.
    ''' </summary>
    Private Sub txtStandSlope_Validated(sender As Object, e As EventArgs) Handles txtStandSlope.Validated
        SaveStand(txtStandSlope.Text, enumStandFields.Slope)
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            txtStandSlope.Text = cStand.GetValue(modStand.enumStandFields.Slope, "0", False, "")
        End If
    End Sub
    Private Sub txtStandArea_Validated(sender As Object, e As EventArgs) Handles txtStandArea.Validated
        SaveStand(txtStandArea.Text, enumStandFields.AreaHa)
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            txtStandArea.Text = cStand.GetValue(enumStandFields.AreaHa, "", False, "")
        End If
    End Sub
    Private Sub txtStandEstablished_Validated(sender As Object, e As EventArgs) Handles txtStandEstablished.Validated
        SaveStand(txtStandEstablished.Text, enumStandFields.YearEstablished)
    End Sub
    Private Sub txtStandOAF1_Validated(sender As Object, e As EventArgs) Handles txtStandOAF1.Validated
        SaveStand(txtStandOAF1.Text, enumStandFields.OAF1)
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            txtStandOAF1.Text = cStand.GetValue(enumStandFields.OAF1, "0.00", False, "")
        End If
    End Sub
    Private Sub txtStandOAF2_Validated(sender As Object, e As EventArgs) Handles txtStandOAF2.Validated
        SaveStand(txtStandOAF2.Text, enumStandFields.OAF2)
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            txtStandOAF2.Text = cStand.GetValue(enumStandFields.OAF2, "0.00", False, "")
        End If
    End Sub
    Private Sub txtStandARM_Validated(sender As Object, e As EventArgs) Handles txtStandARM.Validated
        SaveStand(txtStandARM.Text, enumStandFields.OAFarm)
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            txtStandARM.Text = cStand.GetValue(enumStandFields.OAFarm, "", False, "")
        End If
    End Sub
    Private Sub txtStandDSC_Validated(sender As Object, e As EventArgs) Handles txtStandDSC.Validated
        SaveStand(txtStandDSC.Text, enumStandFields.OAFdsc)
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            txtStandDSC.Text = cStand.GetValue(enumStandFields.OAFdsc, "0.00", False, "")
        End If
    End Sub
    Private Sub txtStandDSG_Validated(sender As Object, e As EventArgs) Handles txtStandDSG.Validated
        SaveStand(txtStandDSG.Text, enumStandFields.OAFdsg)
        If grpEditStand.Tag IsNot Nothing Then
            Dim cStand As clsStand = grpEditStand.Tag
            txtStandDSG.Text = cStand.GetValue(enumStandFields.OAFdsg, "0.00", False, "")
        End If
    End Sub

    Private Sub txtStandFeatureID_Validated(sender As Object, e As EventArgs) Handles txtStandFeatureID.Validated
        SaveStand(txtStandFeatureID.Text, enumStandFields.FeatureID)
    End Sub

    Private Sub txtStandOpeningID_Validated(sender As Object, e As EventArgs) Handles txtStandOpeningID.Validated
        SaveStand(txtStandOpeningID.Text, enumStandFields.OpeningID)
    End Sub
    Private Sub txtStandPolygon_Validated(sender As Object, e As EventArgs) Handles txtStandPolygon.Validated
        SaveStand(txtStandPolygon.Text, enumStandFields.Polygon)
    End Sub

    Private Sub txtStandMapsheet_Validated(sender As Object, e As EventArgs) Handles txtStandMapsheet.Validated
        SaveStand(txtStandMapsheet.Text, enumStandFields.Mapsheet)
    End Sub

    Private Sub txtstandBECphase_Validated(sender As Object, e As EventArgs) Handles txtstandBECphase.Validated
        SaveStand(txtstandBECphase.Text, enumStandFields.BECphase)
    End Sub

    Private Sub txtstandBECsubzone_Validated(sender As Object, e As EventArgs) Handles txtstandBECsubzone.Validated
        SaveStand(txtstandBECsubzone.Text, enumStandFields.BECsubzone)
    End Sub

    Private Sub txtstandBECvariant_Validated(sender As Object, e As EventArgs) Handles txtstandBECvariant.Validated
        SaveStand(txtstandBECvariant.Text, enumStandFields.BECvariant)
    End Sub

    ''' <summary>
    ''' vbNullString is Nothing, so the handlers' Tag IsNot Nothing checks fail until a TU is shown
    ''' again. The group stays visible when the next item is another TU.
    ''' </summary>
    Private Sub HideEditTU(cNextItemToEdit As Object)
        grpEditTU.Tag = vbNullString
        If Not TypeOf cNextItemToEdit Is clsTreatmentUnit Then
            grpEditTU.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Reference age and PCT cannot both be on. Checking reference age unchecks and disables PCT,
    ''' which also runs PCT's CheckedChanged handler. The density box moves between Top 155 and 100
    ''' to make room for the reference-age fields. Unchecking stores a reference age of "0".
    ''' </summary>
    Private Sub chkStandReferenceAge_CheckedChanged(sender As Object, e As EventArgs) Handles chkStandReferenceAge.CheckedChanged
        txtStandReferenceAge.Visible = chkStandReferenceAge.Checked
        lblStandReferenceDen.Visible = chkStandReferenceAge.Checked
        lblStandReferenceAge.Visible = chkStandReferenceAge.Checked
        lblStandCalcSPH.Visible = chkStandReferenceAge.Checked
        If chkStandReferenceAge.Checked Then
            txtStandDensity.Top = 155
            UpdateTU(txtStandReferenceAge.Text, enumStandTreatmentUnit.ref_age)
        Else
            txtStandDensity.Top = 100
            UpdateTU("0", enumStandTreatmentUnit.ref_age)
        End If
        If chkStandReferenceAge.Checked Then chkStandPCT.Checked = False
        chkStandPCT.Enabled = Not chkStandReferenceAge.Checked
    End Sub

    Private Sub txtStandDelay_Validated(sender As Object, e As EventArgs) Handles txtStandDelay.Validated
        UpdateTU(txtStandDelay.Text, enumStandTreatmentUnit.iDelay)
    End Sub

    ''' <summary>
    ''' Shared write path for TU fields. After a change, the TU's species composition is
    ''' recalculated, then the stand's TU proportions, then the stand views. The TU panel is then
    ''' redrawn with ShowEditTU so its fields show the recomputed values.
    ''' </summary>
    Private Sub UpdateTU(txt As String, eTU As enumStandTreatmentUnit)
        If grpEditTU.Tag IsNot Nothing Then
            Dim cTU As clsTreatmentUnit = grpEditTU.Tag

            If cTU.SetValue(eTU, txt) Then
                cTU.CalcSpeciesComposition(False)

                cTU.cStand.calcTUporportions()

                UpdateCurrentStand()

                updateStand(selectedStand)
                lstStands.RefreshSelectedStand()

                ShowEditTU(cTU, False)
            End If
        End If
    End Sub

    Private Sub txtStandDensity_Validated(sender As Object, e As EventArgs) Handles txtStandDensity.Validated
        UpdateTU(txtStandDensity.Text, enumStandTreatmentUnit.StemsHaTotal)
    End Sub

    Private Sub txtStandPCT_Validated(sender As Object, e As EventArgs) Handles txtStandPCT.Validated
        UpdateTU(txtStandPCT.Text, enumStandTreatmentUnit.PCTstemsHa)
    End Sub

    Private Sub txtStandTUproportion_Validated(sender As Object, e As EventArgs) Handles txtStandTUproportion.Validated
        UpdateTU(txtStandTUproportion.Text, enumStandTreatmentUnit.Proportion)
    End Sub

    Private Sub txtStandTUarea_Validated(sender As Object, e As EventArgs) Handles txtStandTUarea.Validated
        UpdateTU(txtStandTUarea.Text, enumStandTreatmentUnit.AreaHa)
    End Sub

    Private Sub txtStandReferenceAge_Validated(sender As Object, e As EventArgs) Handles txtStandReferenceAge.Validated
        UpdateTU(txtStandReferenceAge.Text, enumStandTreatmentUnit.ref_age)
    End Sub
    ''' <summary>
    ''' PCTcalc is stored as "Y" or "N". The PCT stems text is re-read in format "#,0" whether or
    ''' not the flag changed.
    ''' </summary>
    Private Sub chkStandPCT_CheckedChanged(sender As Object, e As EventArgs) Handles chkStandPCT.CheckedChanged
        txtStandPCT.Visible = chkStandPCT.Checked
        lblStandPCTstems.Visible = chkStandPCT.Checked
        If grpEditTU.Tag IsNot Nothing Then
            Dim cTU As clsTreatmentUnit = grpEditTU.Tag
            If cTU.SetValue(enumStandTreatmentUnit.PCTcalc, IIf(chkStandPCT.Checked, "Y", "N").ToString) Then
                UpdateCurrentStand()
                lstStand.Refresh()
                lstStands.RefreshSelectedStand()
            End If
            txtStandPCT.Text = cTU.GetValue(enumStandTreatmentUnit.PCTstemsHa, "#,0", False)
        End If
    End Sub
    Private Sub cmbStandPNC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandPNC.SelectedIndexChanged
        If grpEditTU.Tag IsNot Nothing Then
            Dim cTU As clsTreatmentUnit = grpEditTU.Tag

            ' sPNC is indexed from 1, so combo item 0 maps to sPNC(1). After a change the delay
            ' box is re-read, since it is shown from the TU's iDelay value.
            If cTU.SetValue(enumStandTreatmentUnit.ePNC, sPNC(cmbStandPNC.SelectedIndex + 1)) Then
                UpdateCurrentStand()
                txtStandDelay.Text = cTU.GetValue(enumStandTreatmentUnit.iDelay, "0", False)
                lstStand.Refresh()
                lstStands.RefreshSelectedStand()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Removes the TU from the stand's array and its rows from lstStand. The loop shifts each later
    ''' entry back by the number of matches seen so far. For TUs [A,B,C] with B deleted, C moves to
    ''' index 1 and ReDim Preserve trims the array to [A,C]. In the list, the TU row at tID is
    ''' removed first, then up to sc+2 more rows at the same index, stopping early at the end of the
    ''' list.
    ''' </summary>
    Private Sub cmdStandTUdelete_Click(sender As Object, e As EventArgs) Handles cmdStandTUdelete.Click
        If grpEditTU.Tag IsNot Nothing Then
            Dim cTU As clsTreatmentUnit = grpEditTU.Tag
            Dim cStand As clsStand = cTU.cStand
            Dim sc As Integer = cTU.cSpecies.GetUpperBound(0)
            Dim tID As Integer = lstStand.SelectedIndex
            Dim sh As Integer = 0
            For i As Integer = 0 To cStand.cTreatmentUnit.GetUpperBound(0)
                If cStand.cTreatmentUnit(i) Is cTU Then
                    sh += 1
                Else
                    If sh > 0 Then cStand.cTreatmentUnit(i - sh) = cStand.cTreatmentUnit(i)
                End If
            Next
            ReDim Preserve cStand.cTreatmentUnit(cStand.cTreatmentUnit.GetUpperBound(0) - 1)
            cStand.calcTUporportions()
            UpdateCurrentStand()
            ' The new selection is chosen with getNextTU while the deleted TU's rows are still in
            ' the list. The index it returns refers to the positions before the removal.
            lstStand.SelectedIndex = getNextTU()
            lstStand.Items.RemoveAt(tID)
            For i As Integer = 0 To sc + 1
                If tID >= lstStand.Items.Count Then Exit For
                lstStand.Items.RemoveAt(tID)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns the item directly after the selection if it is a TU. Otherwise it walks backward to
    ''' the nearest TU or stand row, or returns -1 if there is none. With rows [stand, TU1, sp, TU2,
    ''' sp] and TU2 selected at 3, index 4 is a species row, so the walk back returns 1.
    ''' </summary>
    Private Function getNextTU() As Integer
        Dim n As Integer = lstStand.SelectedIndex + 1
        If n < lstStand.Items.Count AndAlso TypeOf lstStand.Items(n) Is clsTreatmentUnit Then
            Return n
        End If
        For n = lstStand.SelectedIndex - 1 To 0 Step -1
            If TypeOf lstStand.Items(n) Is clsTreatmentUnit OrElse TypeOf lstStand.Items(n) Is clsStand Then Return n
        Next
        Return -1
    End Function

#Region "Species"


    ''' <summary>
    ''' Clears the species Tag. The group is hidden only when the next item is not a species.
    ''' </summary>
    Private Sub HideEditSpecies(cNextItemToEdit As Object)
        grpEditSpecies.Tag = vbNullString
        If Not TypeOf cNextItemToEdit Is clsSpecies Then
            grpEditSpecies.Visible = False
        End If
    End Sub


    ''' <summary>
    ''' Order matters here. The species code is updated first, then the TU's site indices are
    ''' recalculated, and only then are the SI and SINDEX panels and the stand views refreshed.
    ''' </summary>
    Private Sub calcSpecies(cSpecies As modStand.clsSpecies)
        updateSpeciesCode(cSpecies)
        cSpecies.cTU.CalcSpeciesSI()
        ShowEditSpeciesSiteIndex(cSpecies)
        ShowEditSpeciesSINDEX(cSpecies)
        lstStand.Refresh()
        lstStands.RefreshSelectedStand()
        UpdateCurrentStand()
    End Sub
    Private Sub cmbStandVRIspecies_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandVRIspecies.SelectedIndexChanged
        If grpEditSpecies.Tag IsNot Nothing Then
            Dim cSpecies As clsSpecies = grpEditSpecies.Tag
            ' The Tag is cleared while the SINDEX, curve and TASS combos are reset. Their change
            ' handlers check the Tag, so they skip their own updates until it is restored below.
            grpEditSpecies.Tag = vbNullString
            ' With no VRI species selected, the species becomes custom. Otherwise the SINDEX,
            ' curve and TASS combos are set from the chosen VRI species.
            If cmbStandVRIspecies.SelectedItem Is Nothing Then
                MakeSpeciesCustom(cSpecies)
            Else
                cSpecies.cSpecVRI = cmbStandVRIspecies.SelectedItem
                UIsetupSINDEXspecies(cSpecies)
                UIsetupSINDEXcurves(cSpecies)
                UIsetupTASSspecies(cSpecies)
            End If
            calcSpecies(cSpecies)
            grpEditSpecies.Tag = cSpecies
        End If
    End Sub
    ''' <summary>
    ''' Selects the SINDEX entry for the stand's eCalcCstInt reference type. It reads cSpecVRI
    ''' without a null check, so callers call it only after a VRI species is assigned.
    ''' </summary>
    Private Sub UIsetupSINDEXspecies(cSpecies As clsSpecies)
        Dim cReferenceType As enumCstIntFIZ = cSpecies.cTU.cStand.eCalcCstInt
        cmbStandSINDEX.SelectedItem = cSpecies.cSpecVRI.cSINDEX(cReferenceType)
    End Sub

    ''' <summary>
    ''' Uses the VRI species' TASS entry for the stand's reference type, or the user-chosen TASS
    ''' database when there is no VRI species.
    ''' </summary>
    Private Sub UIsetupTASSspecies(cSpecies As clsSpecies)
        Dim cReferenceType As enumCstIntFIZ = cSpecies.cTU.cStand.eCalcCstInt
        If cSpecies.cSpecVRI IsNot Nothing Then
            cmbStandTASS.SelectedItem = cSpecies.cSpecVRI.cTASSdb(cReferenceType)
        Else
            cmbStandTASS.SelectedItem = cSpecies.cUserTASSdb
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the curve list from the VRI species' SINDEX entry, or from the user SINDEX when
    ''' there is no VRI species. The first entry is a copy, marked bIsDefault, of the plant curve
    ''' when the TU's PNC is default and of the natural curve otherwise. All of the SINDEX curves
    ''' follow it, and the default copy is selected. Without that default curve the list is left
    ''' empty.
    ''' </summary>
    Private Sub UIsetupSINDEXcurves(cSpecies As clsSpecies)
        Dim cReferenceType As enumCstIntFIZ = cSpecies.cTU.cStand.eCalcCstInt
        cmbStandSINDEXcurve.Items.Clear()
        Dim si As clsSiteSpecies = cSpecies.cUserSINDEX
        If cSpecies.cSpecVRI IsNot Nothing Then si = cSpecies.cSpecVRI.cSINDEX(cReferenceType)
        If si IsNot Nothing Then
            Dim cDefCurve As New clsCurve
            cDefCurve.bIsDefault = True
            Dim c As clsCurve = Nothing
            If cSpecies.cTU.ePNC = enumPNC._default Then
                c = si.cPlantCurve
            Else
                c = si.cNatCurve
            End If
            If c IsNot Nothing Then
                cDefCurve.iCurveIdx = c.iCurveIdx
                cDefCurve.sCurveName = c.sCurveName
                cmbStandSINDEXcurve.Items.Add(cDefCurve)
                cmbStandSINDEXcurve.Items.AddRange(si.cCurves)
                cmbStandSINDEXcurve.SelectedItem = cDefCurve
            End If
        End If
    End Sub
    ''' <summary>
    ''' Choosing a SINDEX entry directly clears the VRI species combo. Because the Tag is still set,
    ''' that combo's handler runs and makes the species custom before the user SINDEX is stored
    ''' here.
    ''' </summary>
    Private Sub cmbStandSINDEX_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandSINDEX.SelectedIndexChanged
        If grpEditSpecies.Tag IsNot Nothing Then
            Dim cSpecies As clsSpecies = grpEditSpecies.Tag
            If cmbStandSINDEX.SelectedIndex = -1 Then
                cSpecies.cUserSINDEX = Nothing
            Else
                cmbStandVRIspecies.SelectedIndex = -1
                cSpecies.cUserSINDEX = cmbStandSINDEX.SelectedItem
            End If
            UIsetupSINDEXcurves(cSpecies)
        End If
    End Sub
    ''' <summary>
    ''' Index 0 is the synthetic default curve, so choosing it clears cUserCurve. Any later index is
    ''' an explicit curve and makes the species custom. The notes button is enabled whenever any
    ''' entry is selected.
    ''' </summary>
    Private Sub cmbStandSINDEXcurve_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbStandSINDEXcurve.SelectedIndexChanged
        cmdStandSINDEXcurveNotes.Enabled = cmbStandSINDEXcurve.SelectedIndex > -1
        If grpEditSpecies.Tag IsNot Nothing Then
            Dim cSpecies As clsSpecies = grpEditSpecies.Tag
            If cmbStandSINDEXcurve.SelectedIndex > 0 Then
                MakeSpeciesCustom(cSpecies)
                cSpecies.cUserCurve = cmbStandSINDEXcurve.SelectedItem
            Else
                cSpecies.cUserCurve = Nothing
            End If
            calcSpecies(cSpecies)

        End If
    End Sub

#End Region
#End Region
End Class
