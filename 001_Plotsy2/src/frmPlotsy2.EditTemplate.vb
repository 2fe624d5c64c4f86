' Loads the settings of one axis into the edit controls and writes each later control change back
' into the graph template being edited (edtGraph), then redraws it. EditAxes fills the axis tab
' with Updating set and tabAxis hidden, and the change handlers check those flags, so loading does
' not write half-set values back. Each handler stores into edtGraph or edtGraph.cAxes(curAxisID),
' calls CalcGraphLayout first when a size changes, and then calls RefreshEditPage. RefreshEditPage
' flags every page built on the template and rebuilds edtPage through RefreshPage. The row filter
' list box and edtGraph.cRowFilter are kept in step by SaveRowFilter after each add, edit, delete
' or check.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports Microsoft.Win32
Imports Plotsy2.modGraph
Imports Plotsy2.modType
Imports Plotsy2.modPlotsy2

Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form


#Region " PAGE EDIT SCREEN OPTIONS "

#Region " PAGE SETTINGS - AXIS / SCALE TAB "


    ''' <summary>
    ''' Loads axis AxisID of edtGraph into the controls of form f. Nothing changes unless edtGraph
    ''' exists, AxisID is not -1, AxisID is within cAxes, and that axis is not Nothing. In that case
    ''' curAxisID also keeps its previous value. curAxisID is the index that every axis change
    ''' handler writes to.
    ''' </summary>
    Friend Sub EditAxes(AxisID As Integer, f As Plotsy2.frmPlotsy2)
        If Not edtGraph Is Nothing Then
            If AxisID <> -1 Then
                If edtGraph.cAxes.GetUpperBound(0) >= AxisID Then
                    If Not edtGraph.cAxes(AxisID) Is Nothing Then
                        curAxisID = AxisID
                        ' The axis handlers only write back while tabAxis is visible, and
                        ' chkMinMax also checks Updating. Setting both here makes the control
                        ' events raised below do nothing. Without this, each assignment would push
                        ' partly loaded values into the axis and trigger a redraw.
                        f.Updating = True
                        f.tabAxis.Visible = False
                        ' Axis 0 is sized by height, and every other axis by width.
                        If AxisID = 0 Then
                            f.lblAxisSize.Text = "Height:"
                        Else
                            f.lblAxisSize.Text = "Width:"
                        End If
                        Dim u As String = Join(edtGraph.cAxes(AxisID).calcUnitsAlt, ", ")
                        ' The label, title, size and grid groups are shown only for axes 0 to 2.
                        ' The scale group is hidden for bar series.
                        f.grpAxislabels.Visible = AxisID <= 2
                        f.grpAxisTitle.Visible = AxisID <= 2
                        f.grpAxisSize.Visible = AxisID <= 2
                        f.grpAxisGrid.Visible = AxisID <= 2
                        f.grpAxisScale.Visible = edtGraph.eSeriesType <> enumSeriesType.Bar
                        With edtGraph.cAxes(AxisID)
                            ' Sizes are stored in thousandths and shown in whole units, so an
                            ' AxisSize of 12500 shows as 12.5. numAxisSize_ValueChanged multiplies
                            ' by 1000 again. A NumericUpDown raises an exception when Value is
                            ' outside its Minimum and Maximum, so stored values must fit the
                            ' control ranges.
                            f.numAxisSize.Value = CDec(.AxisSize / 1000)
                            f.txtAxisTitle.Text = .sTitleText
                            ' FindStringExact returns -1 when the stored name is not in the list,
                            ' which leaves the combo with no selection.
                            f.cmbColorAT.SelectedIndex = f.cmbColorAT.FindStringExact(.sTitleColour)
                            f.cmbFontAT.SelectedIndex = f.cmbFontAT.FindStringExact(.sTitleFont)
                            ' Option Compare Text makes this comparison case-insensitive. An empty
                            ' format, or one that is not in the list, falls through to index 0.
                            ' cmbFormat_SelectedIndexChanged turns index 0 back into an empty
                            ' string.
                            Dim foundMatch As Boolean = False
                            If .sScaleFormat <> "" Then
                                For i As Integer = 0 To f.cmbFormat.Items.Count - 1
                                    If f.cmbFormat.Items(i).ToString = .sScaleFormat Then
                                        f.cmbFormat.SelectedIndex = i
                                        foundMatch = True
                                        Exit For
                                    End If
                                Next
                            End If
                            If Not foundMatch Then
                                f.cmbFormat.SelectedIndex = 0
                            End If
                            f.cmbColorAS.SelectedIndex = f.cmbColorAS.FindStringExact(.sScaleColour)
                            f.cmbFontAS.SelectedIndex = f.cmbFontAS.FindStringExact(.sScaleFont)
                            f.numScaleStep.Value = CDec(.inc)
                            f.cmbColorAG.SelectedIndex = f.cmbColorAG.FindStringExact(.sGridColour)
                            f.cmbLineStyleAG.SelectedIndex = f.cmbLineStyleAG.FindStringExact(.sGridLineType)
                            f.numTickSizeLeft.Value = CDec(.iTicSizeLeft / 1000)
                            f.numTickSizeRight.Value = CDec(.iTicSizeRight / 1000)
                            ' This is the reverse of cmbMinor_SelectedIndexChanged: 2, 5 and 10 go
                            ' to indexes 1, 2 and 3, and any other value, including 0, shows as
                            ' index 0. For example, a stored TicMinor of 4 displays as index 0,
                            ' and picking that index again saves it as 0.
                            Select Case .TicMinor
                                Case 2 : f.cmbMinor.SelectedIndex = 1
                                Case 5 : f.cmbMinor.SelectedIndex = 2
                                Case 10 : f.cmbMinor.SelectedIndex = 3
                                Case Else : f.cmbMinor.SelectedIndex = 0
                            End Select
                            ' GridOn is stored as 1 or 0, not as a Boolean.
                            f.chkGridOn.Checked = .GridOn = 1
                            ' In normal mode the fields show the computed range. They fall back to
                            ' 0–100 when calcMin is negative infinity or either bound is NaN,
                            ' because those values cannot be converted to Decimal.
                            Select Case .eOverrideScale
                                Case eScaleMode.normal
                                    f.chkMinMax.Checked = False
                                    If .calcMin = Double.NegativeInfinity Or Double.IsNaN(.calcMin) Or Double.IsNaN(.calcMax) Then
                                        f.numScaleMin.Value = 0
                                        f.numScaleMax.Value = 100
                                    Else
                                        f.numScaleMin.Value = CDec(.calcMin)
                                        f.numScaleMax.Value = CDec(.calcMax)
                                    End If
                                ' In override mode the stored bounds are shown.
                                ' chkMinMax_CheckedChanged still runs ShowMinMax to enable the
                                ' fields, but it skips writing back because Updating is set.
                                Case eScaleMode.override
                                    f.chkMinMax.Checked = True
                                    f.numScaleMin.Value = CDec(.OverrideMin)
                                    f.numScaleMax.Value = CDec(.OverrideMax)
                            End Select
                            ' The lock checkbox is hidden for axis 0. For other axes it is ticked
                            ' when LockXAxis is 1.
                            If AxisID = 0 Then
                                f.chkLockScaleX.Visible = False
                            Else
                                f.chkLockScaleX.Visible = True
                                f.chkLockScaleX.Checked = .LockXAxis = 1
                            End If
                            ' The selection is cleared first, then set to 0 when no user divisor
                            ' is stored. The loop then looks for an item whose text equals the
                            ' divisor's string form: a ScaleDivisorUser of 1000 selects the item
                            ' "1000". A nonzero divisor with no matching item leaves no selection.
                            f.cmbDivisor.SelectedIndex = -1
                            If .ScaleDivisorUser = 0 Then
                                f.cmbDivisor.SelectedIndex = 0
                            End If
                            For i As Integer = 0 To f.cmbDivisor.Items.Count - 1
                                If f.cmbDivisor.Items(i).ToString = .ScaleDivisorUser.ToString Then
                                    f.cmbDivisor.SelectedIndex = i
                                    Exit For
                                End If
                            Next
                        End With
                        ' The tab is shown and Updating cleared only after every control has been
                        ' loaded, which turns write-back on again.
                        f.tabAxis.Visible = True
                        f.Updating = False
                    End If
                End If
            End If
        End If
    End Sub

#End Region

#Region " EDIT TEMPLATE "

    ''' <summary>
    ''' Groups the colour, font and line style combos that share the same item lists into cmbColor,
    ''' cmbFont and cmbLineStyles, then fills them. It must run before UpdateLineStyles, UpdateFonts
    ''' or UpdateColors, because those loop over these arrays.
    ''' </summary>
    Friend Sub SetupEditTemplate()

        ReDim cmbColor(5)
        cmbColor(0) = Me.cmbColorTitle
        cmbColor(1) = Me.cmbColorAG
        cmbColor(2) = Me.cmbColorAS
        cmbColor(3) = Me.cmbColorAT
        cmbColor(4) = Me.cmbThemeColour
        cmbColor(5) = Me.cmbLabelColour
        ReDim cmbFont(3)
        cmbFont(0) = Me.cmbFontAS
        cmbFont(1) = Me.cmbFontAT
        cmbFont(2) = Me.cmbFontTitle
        cmbFont(3) = Me.cmbLabelFont
        ReDim cmbLineStyles(1)
        cmbLineStyles(0) = Me.cmbLineStyleAG
        cmbLineStyles(1) = Me.cmbThemeLineStyle

        ' The symbols are added in AutoShapes order, so the item at position n is AutoShapes(n).
        ' lstColumns_SelectedIndexChanged relies on this when it selects AutoShapes(iSymShape).
        Me.cmbThemeSymbol.Items.Clear()
        For a As Integer = 0 To AutoShapes.GetUpperBound(0)
            Me.cmbThemeSymbol.Items.Add(AutoShapes(a))
        Next
        Me.cmbPalette.Items.Clear()
        Me.cmbPalette.Items.AddRange(cPalettes)
        Me.cmbPaletteTheme.Items.Clear()
        Me.cmbPaletteTheme.Items.AddRange(cPalettes)
        UpdateLineStyles()
        UpdateFonts()
        UpdateColors()
        '       ### Edit point style properties
        Me.cmbPointJoin1.Items.Add(cColNone)
        Me.cmbPointJoin2.Items.Add(cColNone)
        Me.cmbPointJoin3.Items.Add(cColNone)
        Me.cmbPointSize.Items.Add(cColNone)

    End Sub

    ''' <summary>
    ''' Copies LineStyle into every combo in cmbLineStyles. Existing items are overwritten in place
    ''' and missing ones appended, and nothing is removed. A combo with 5 items and a LineStyle
    ''' array with 3 entries ends with items 0–2 replaced and items 3–4 unchanged.
    ''' </summary>
    Private Sub UpdateLineStyles()

        ' Update line styles
        For a As Integer = 0 To cmbLineStyles.GetUpperBound(0)
            For i As Integer = 0 To LineStyle.GetUpperBound(0)
                If cmbLineStyles(a).Items.Count > i Then
                    cmbLineStyles(a).Items.Item(i) = LineStyle(i)
                Else
                    cmbLineStyles(a).Items.Add(LineStyle(i))
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Does the same as UpdateLineStyles for Fonts and the combos in cmbFont: overwrite in place,
    ''' append the rest, remove nothing.
    ''' </summary>
    Private Sub UpdateFonts()

        ' Update fonts
        For a As Integer = 0 To cmbFont.GetUpperBound(0)
            For i As Integer = 0 To Fonts.GetUpperBound(0)
                If cmbFont(a).Items.Count > i Then
                    cmbFont(a).Items.Item(i) = Fonts(i)
                Else
                    cmbFont(a).Items.Add(Fonts(i))
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Does the same for Colours and the six combos in cmbColor, so all colour pickers list
    ''' identical items in the same order.
    ''' </summary>
    Private Sub UpdateColors()

        ' Update colors
        For a As Integer = 0 To cmbColor.GetUpperBound(0)
            For i As Integer = 0 To Colours.GetUpperBound(0)
                If cmbColor(a).Items.Count > i Then
                    cmbColor(a).Items.Item(i) = Colours(i)
                Else
                    cmbColor(a).Items.Add(Colours(i))
                End If
            Next
        Next

    End Sub

#End Region

#Region " REFRESH PAGE "

    ''' <summary>
    ''' Rebuilds and redraws a page only when it is flagged bRedrawRequired and has a panel. Parts
    ''' are created for each main data source and then for each overlay source (cDSov, last argument
    ''' True). The axes are calculated once all parts exist, then the page is drawn. The page is
    ''' stored in the panel's Tag and the panel invalidated so it repaints.
    ''' </summary>
    Private Sub RefreshPage(cPG As clsPage)
        If cPG.bRedrawRequired Then
            If Not cPG.cPanel Is Nothing Then
                ' Clear existing parts
                ReDim cPG.cParts(-1)
                ' Define parts on screen
                Dim cDS As clsDataSource
                For sno As Integer = 0 To cPG.cDS.GetUpperBound(0)
                    cDS = cPG.cDS(sno)
                    CreateParts(cDS, cPG, sno, sno, False)
                Next
                For sno As Integer = 0 To cPG.cDSov.GetUpperBound(0)
                    cDS = cPG.cDSov(sno)
                    CreateParts(cDS, cPG, sno, sno, True)
                Next
                ' Axis calculation needs the parts created above, and drawing needs the calculated
                ' axes, so these three steps must stay in this order.
                CalcAxis(cPG)
                DrawPage(cPG, True, Nothing)
                cPG.cPanel.pnl.Tag = cPG
                cPG.cPanel.pnl.Invalidate()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Passes every page in cPages to RefreshPage, which itself skips pages that are not flagged or
    ''' have no panel.
    ''' </summary>
    Private Sub RefreshAllPages()
        For Each cPG As clsPage In cPages
            RefreshPage(cPG)
        Next

    End Sub

    ''' <summary>
    ''' For each page that has a panel, SetupScale runs first and the panel is then sized to the
    ''' width and height of cPG.b as it stands after that call.
    ''' </summary>
    Private Sub ResizeVisiblePages()

        For Each cPG As clsPage In cPages
            If Not cPG.cPanel Is Nothing Then
                SetupScale(cPG)
                cPG.cPanel.pnl.Width = cPG.b.Width
                cPG.cPanel.pnl.Height = cPG.b.Height
            End If
        Next

    End Sub

    ''' <summary>
    ''' Refreshes only pages that have a panel. RefreshPage still redraws only the flagged ones.
    ''' </summary>
    Private Sub RefreshVisiblePages()

        For Each cPG As clsPage In cPages
            If Not cPG.cPanel Is Nothing Then
                RefreshPage(cPG)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Does nothing while Updating is set, so control loading never triggers redraws. Otherwise it
    ''' clears the template's tmpParts and flags every page that uses the edited graph as its main
    ''' (cGT) or overlay (cGTov) template. Only edtPage is redrawn now; the other flagged pages
    ''' redraw on their next RefreshPage.
    ''' </summary>
    Private Sub RefreshEditPage()

        If Updating Then
        ElseIf Not edtPage Is Nothing Then
            If Not edtGraph Is Nothing Then
                edtGraph.tmpParts = New clsPart() {}
                For Each cPG As clsPage In cPages
                    If cPG.cGT Is edtGraph Then cPG.bRedrawRequired = True
                    If cPG.cGTov Is edtGraph Then cPG.bRedrawRequired = True
                Next
                RefreshPage(edtPage)
            End If
        End If

    End Sub

#End Region


#Region " GRAPH - TITLE "

    ''' <summary>
    ''' The title handlers write only while the title tab is visible, which keeps loading the tab
    ''' from echoing values back.
    ''' </summary>
    Private Sub txtGraphTitle_TextChanged(sender As Object, e As System.EventArgs) Handles txtGraphTitle.TextChanged
        If Not edtGraph Is Nothing AndAlso Me.tabTitle.Visible Then
            edtGraph.TitleText = txtGraphTitle.Text
            RefreshEditPage()
        End If
    End Sub

    ''' <summary>
    ''' The name is stored on Validating, when focus leaves the box, rather than on each keystroke.
    ''' The template combo is then repainted so the new name shows there.
    ''' </summary>
    Private Sub txtGraphName_Validating(sender As Object, e As System.EventArgs) Handles txtGraphName.Validating
        If Not edtGraph Is Nothing AndAlso Me.tabTitle.Visible Then
            edtGraph.sName = txtGraphName.Text
            RefreshEditPage()
            Me.cmbGraphTemplate.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Both the colour name and the selected item object are stored on the graph.
    ''' </summary>
    Private Sub cmbColorTitle_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbColorTitle.SelectedIndexChanged
        If Not edtGraph Is Nothing AndAlso Me.tabTitle.Visible Then
            edtGraph.sTitleColour = cmbColorTitle.Text
            edtGraph.cTitleColour = cmbColorTitle.SelectedItem
            RefreshEditPage()
        End If
    End Sub
    Private Sub cmbFontTitle_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbFontTitle.SelectedIndexChanged
        If Not edtGraph Is Nothing AndAlso Me.tabTitle.Visible Then
            edtGraph.sTitleFont = cmbFontTitle.Text
            edtGraph.cTitleFont = cmbFontTitle.SelectedItem
            RefreshEditPage()
        End If
    End Sub
    ''' <summary>
    ''' The height is stored in thousandths. The layout is recalculated before the redraw so the new
    ''' title height moves the plot area.
    ''' </summary>
    Private Sub numTitleHeight_ValueChanged(sender As Object, e As System.EventArgs) Handles numTitleHeight.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabTitle.Visible Then
            edtGraph.iTitleHeight = CInt(numTitleHeight.Value * 1000)
            modPlotsy2.CalcGraphLayout(edtGraph.cLayCalcScreen, edtGraph, Me.chkGraphOnly.Checked)
            RefreshEditPage()
        End If
    End Sub

#End Region

#Region " PAGE SETTINGS - X/Y AXIS TABS "

    ''' <summary>
    ''' Writes to the axis chosen by the last EditAxes call. The layout is recalculated because axis
    ''' size changes the space left for the plot.
    ''' </summary>
    Private Sub numAxisSize_ValueChanged(sender As Object, e As System.EventArgs) Handles numAxisSize.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).AxisSize = CInt(numAxisSize.Value * 1000)
            modPlotsy2.CalcGraphLayout(edtGraph.cLayCalcScreen, edtGraph, Me.chkGraphOnly.Checked)
            RefreshEditPage()
        End If
    End Sub

#Region " AXIS - TITLE TAB "
    ''' <summary>
    ''' Each keystroke stores the title and redraws the edit page.
    ''' </summary>
    Private Sub txtAxisTitle_TextChanged(sender As Object, e As System.EventArgs) Handles txtAxisTitle.TextChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).sTitleText = txtAxisTitle.Text
            RefreshEditPage()
        End If
    End Sub
    Private Sub cmbColorAT_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbColorAT.SelectedIndexChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).sTitleColour = cmbColorAT.Text
            edtGraph.cAxes(curAxisID).cTitleColourID = cmbColorAT.SelectedItem
            RefreshEditPage()
        End If
    End Sub
    Private Sub cmbFontAT_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbFontAT.SelectedIndexChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).sTitleFont = cmbFontAT.Text
            edtGraph.cAxes(curAxisID).cTitleFontID = cmbFontAT.SelectedItem
            RefreshEditPage()
        End If
    End Sub

#End Region
#Region " AXIS - SCALE TAB "
    Private Sub cmbFontAS_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbFontAS.SelectedIndexChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).sScaleFont = cmbFontAS.Text
            edtGraph.cAxes(curAxisID).cScaleFontID = cmbFontAS.SelectedItem
            RefreshEditPage()
        End If
    End Sub

    ''' <summary>
    ''' A non-numeric entry is stored as 0, meaning no user divisor. EditAxes shows 0 as index 0.
    ''' </summary>
    Private Sub cmbDivisor_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbDivisor.SelectedIndexChanged
        If Me.tabAxis.Visible Then
            If IsNumeric(cmbDivisor.Text) Then
                edtGraph.cAxes(curAxisID).ScaleDivisorUser = CDbl(cmbDivisor.Text)
            Else
                edtGraph.cAxes(curAxisID).ScaleDivisorUser = 0
            End If
            RefreshEditPage()
        End If
    End Sub
    ''' <summary>
    ''' Index 0 and no selection (-1) both store an empty format. Any other index stores the item
    ''' text.
    ''' </summary>
    Private Sub cmbFormat_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbFormat.SelectedIndexChanged
        If Me.tabAxis.Visible Then
            If cmbFormat.SelectedIndex < 1 Then
                edtGraph.cAxes(curAxisID).sScaleFormat = ""
            Else
                edtGraph.cAxes(curAxisID).sScaleFormat = cmbFormat.Text
            End If
            RefreshEditPage()
        End If
    End Sub

    Private Sub cmbColorAS_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbColorAS.SelectedIndexChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).sScaleColour = cmbColorAS.Text
            edtGraph.cAxes(curAxisID).cScaleColourID = cmbColorAS.SelectedItem
            RefreshEditPage()
        End If
    End Sub

#End Region
#Region " AXIS GRID TAB "
    Private Sub cmbColorAG_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbColorAG.SelectedIndexChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).sGridColour = cmbColorAG.Text
            edtGraph.cAxes(curAxisID).cGridColourID = cmbColorAG.SelectedItem
            RefreshEditPage()
        End If
    End Sub


    Private Sub cmbLineStyleAG_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbLineStyleAG.SelectedIndexChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).sGridLineType = cmbLineStyleAG.Text
            edtGraph.cAxes(curAxisID).cGridLineTypeID = cmbLineStyleAG.SelectedItem
            RefreshEditPage()
        End If
    End Sub
    ''' <summary>
    ''' A SelectedIndex of -1 matches no case, so TicMinor keeps its value but the page is still
    ''' redrawn.
    ''' </summary>
    Private Sub cmbMinor_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbMinor.SelectedIndexChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            Select Case cmbMinor.SelectedIndex
                Case 0 : edtGraph.cAxes(curAxisID).TicMinor = 0
                Case 1 : edtGraph.cAxes(curAxisID).TicMinor = 2
                Case 2 : edtGraph.cAxes(curAxisID).TicMinor = 5
                Case 3 : edtGraph.cAxes(curAxisID).TicMinor = 10
            End Select
            RefreshEditPage()
        End If
    End Sub
    ''' <summary>
    ''' Tick lengths are stored in thousandths, matching the division by 1000 in EditAxes.
    ''' </summary>
    Private Sub numTickSizeLeft_ValueChanged(sender As Object, e As System.EventArgs) Handles numTickSizeLeft.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).iTicSizeLeft = CInt(numTickSizeLeft.Value * 1000)
            RefreshEditPage()
        End If
    End Sub

    Private Sub numTickSizeRight_ValueChanged(sender As Object, e As System.EventArgs) Handles numTickSizeRight.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).iTicSizeRight = CInt(numTickSizeRight.Value * 1000)
            RefreshEditPage()
        End If
    End Sub

#End Region
#Region " AXIS GRID SCALE "
    ''' <summary>
    ''' Stores 1 or 0, the form EditAxes reads back.
    ''' </summary>
    Private Sub chkGridOn_CheckStateChanged(sender As Object, e As System.EventArgs) Handles chkGridOn.CheckStateChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).GridOn = CInt(IIf(chkGridOn.Checked, 1, 0))
            RefreshEditPage()
        End If
    End Sub
    ''' <summary>
    ''' The step is narrowed to Single when stored.
    ''' </summary>
    Private Sub numScaleStep_ValueChanged(sender As Object, e As System.EventArgs) Handles numScaleStep.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).inc = CSng(numScaleStep.Value)
            RefreshEditPage()
        End If
    End Sub
    ''' <summary>
    ''' The min and max fields and their labels are editable only while override is ticked.
    ''' </summary>
    Private Sub ShowMinMax()
        Me.numScaleMax.Enabled = Me.chkMinMax.Checked
        Me.numScaleMin.Enabled = Me.chkMinMax.Checked
        Me.lblScaleMin.Enabled = Me.chkMinMax.Checked
        Me.lblScaleMax.Enabled = Me.chkMinMax.Checked
    End Sub
    ''' <summary>
    ''' ShowMinMax runs even while Updating, so the field state follows the loaded mode. When the
    ''' user toggles the box, the mode is set. In override mode the bounds currently shown are
    ''' copied in: if normal mode had loaded a computed range of 0–250, ticking the box stores 0 and
    ''' 250 as the override bounds.
    ''' </summary>
    Private Sub chkMinMax_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkMinMax.CheckedChanged
        ShowMinMax()
        If Not Updating Then
            If Me.tabAxis.Visible Then
                If chkMinMax.Checked Then
                    edtGraph.cAxes(curAxisID).eOverrideScale = eScaleMode.override
                Else
                    edtGraph.cAxes(curAxisID).eOverrideScale = eScaleMode.normal
                End If
                If edtGraph.cAxes(curAxisID).eOverrideScale = eScaleMode.override Then
                    edtGraph.cAxes(curAxisID).OverrideMax = CSng(numScaleMax.Value)
                    edtGraph.cAxes(curAxisID).OverrideMin = CSng(numScaleMin.Value)
                End If
                RefreshEditPage()
            End If
        End If
    End Sub
    ''' <summary>
    ''' OverrideMin is written whatever the mode. ShowMinMax keeps the field disabled unless
    ''' override is ticked.
    ''' </summary>
    Private Sub numScaleMin_ValueChanged(sender As Object, e As System.EventArgs) Handles numScaleMin.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).OverrideMin = CSng(numScaleMin.Value)
            RefreshEditPage()
        End If
    End Sub

    Private Sub numScaleMax_ValueChanged(sender As Object, e As System.EventArgs) Handles numScaleMax.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabAxis.Visible Then
            edtGraph.cAxes(curAxisID).OverrideMax = CSng(numScaleMax.Value)
            RefreshEditPage()
        End If
    End Sub
#End Region

#End Region

#Region " COLUMNS TAB "

    ''' <summary>
    ''' Unlike the axis handlers, these bar options check no tab visibility, so any change to the
    ''' checkbox writes through. RefreshEditPage still skips the redraw while Updating. Both lists
    ''' are repainted after the change.
    ''' </summary>
    Private Sub chkBarStack_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkBarStack.CheckedChanged
        If Not edtGraph Is Nothing Then
            edtGraph.bBarStacked = Me.chkBarStack.Checked
            RefreshEditPage()
            Me.lstColumns.Refresh()
            Me.lstTheme.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Clearing the lstColumns selection raises its SelectedIndexChanged, which hides the column
    ''' editor. The colour picker's visibility there depends on bBarGroupRows, so the editor only
    ''' reappears after a fresh selection with the new setting.
    ''' </summary>
    Private Sub chkGroupRows_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkBarGroupRows.CheckedChanged
        If Not edtGraph Is Nothing Then
            edtGraph.bBarGroupRows = Me.chkBarGroupRows.Checked
            RefreshEditPage()
            Me.lstColumns.SelectedItems.Clear()
            Me.lstColumns.Refresh()
            Me.lstTheme.SelectedItems.Clear()
            Me.lstTheme.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' The bar tab is laid out again after the change.
    ''' </summary>
    Private Sub chkBarAllRows_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkBarAllRows.CheckedChanged
        If Not edtGraph Is Nothing Then
            edtGraph.bBarAllRows = Me.chkBarAllRows.Checked
            RefreshEditPage()
            LayoutScreen(Me.tabBar)
        End If
    End Sub

    ''' <summary>
    ''' Axis 0 takes its name and units from the chosen shared X column, so the X axis title follows
    ''' the column.
    ''' </summary>
    Private Sub cmbLineXaxis_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbLineXaxis.SelectedIndexChanged
        If Me.tabLinear.Visible AndAlso
           Not edtGraph Is Nothing Then
            edtGraph.cShareXaxisColumn = cmbLineXaxis.SelectedItem
            edtGraph.cAxes(0).calcName = edtGraph.cShareXaxisColumn.name
            edtGraph.cAxes(0).calcUnits = edtGraph.cShareXaxisColumn.units
            RefreshEditPage()
        End If
    End Sub

#End Region

#Region " LEGEND TAB "

    ''' <summary>
    ''' Legend sizes are stored in thousandths. The layout is recalculated before redrawing because
    ''' the legend size affects the graph layout.
    ''' </summary>
    Private Sub numLegLabelWidth_ValueChanged(sender As Object, e As System.EventArgs) Handles numLegLabelWidth.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabLegend.Visible Then
            edtGraph.cLegend.txtwd = CInt(numLegLabelWidth.Value * 1000)
            CalcGraphLayout(edtGraph.cLayCalcScreen, edtGraph, Me.chkGraphOnly.Checked)
            RefreshEditPage()
        End If
    End Sub

    Private Sub numLegRowHt_ValueChanged(sender As Object, e As System.EventArgs) Handles numLegRowHt.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabLegend.Visible Then
            edtGraph.cLegend.rowht = CInt(numLegRowHt.Value * 1000)
            CalcGraphLayout(edtGraph.cLayCalcScreen, edtGraph, Me.chkGraphOnly.Checked)
            RefreshEditPage()
        End If
    End Sub

    Private Sub numLegTitleWidth_ValueChanged(sender As Object, e As System.EventArgs) Handles numLegTitleWidth.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabLegend.Visible Then
            edtGraph.cLegend.runwd = CInt(numLegTitleWidth.Value * 1000)
            CalcGraphLayout(edtGraph.cLayCalcScreen, edtGraph, Me.chkGraphOnly.Checked)
            RefreshEditPage()
        End If
    End Sub

    Private Sub numLegHdrHeight_ValueChanged(sender As Object, e As System.EventArgs) Handles numLegHdrHeight.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabLegend.Visible Then
            edtGraph.cLegend.hdrht = CInt(numLegHdrHeight.Value * 1000)
            CalcGraphLayout(edtGraph.cLayCalcScreen, edtGraph, Me.chkGraphOnly.Checked)
            RefreshEditPage()
        End If
    End Sub

    Private Sub numLegSpace_ValueChanged(sender As Object, e As System.EventArgs) Handles numLegSpace.ValueChanged
        If Not edtGraph Is Nothing AndAlso Me.tabLegend.Visible Then
            edtGraph.cLegend.spc = CInt(numLegSpace.Value * 1000)
            CalcGraphLayout(edtGraph.cLayCalcScreen, edtGraph, Me.chkGraphOnly.Checked)
            RefreshEditPage()
        End If
    End Sub

    Private Sub chkLegTableHeader_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkLegTableHeader.CheckedChanged
        If Not edtGraph Is Nothing AndAlso Me.tabLegend.Visible Then
            edtGraph.cLegend.bShowHeader = Me.chkLegTableHeader.Checked
            CalcGraphLayout(edtGraph.cLayCalcScreen, edtGraph, Me.chkGraphOnly.Checked)
            RefreshEditPage()
        End If
    End Sub

    ''' <summary>
    ''' Turning borders on or off also sets the border pen to light grey.
    ''' </summary>
    Private Sub chkLegCellBorders_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkLegCellBorders.CheckedChanged
        If Not edtGraph Is Nothing AndAlso Me.tabLegend.Visible Then
            edtGraph.cLegend.bCellBorderOn = Me.chkLegCellBorders.Checked
            edtGraph.cLegend.tmpCellBorderPen = Pens.LightGray
            CalcGraphLayout(edtGraph.cLayCalcScreen, edtGraph, Me.chkGraphOnly.Checked)
            RefreshEditPage()
        End If
    End Sub

#End Region

#Region " SERIES - ROW FILTER TAB "

    ''' <summary>
    ''' Reloads the checked list from edtGraph.cRowFilter. AllowCheck is True while items are added,
    ''' so the ItemCheck handler accepts each filter's starting check state. SaveRowFilter then
    ''' rewrites cRowFilter from the list.
    ''' </summary>
    Private Sub ShowRowFilter()

        If Not edtGraph Is Nothing Then
            AllowCheck = True
            Me.lstRowFilter.Items.Clear()
            Dim filters As clsFilter() = edtGraph.cRowFilter
            For i As Integer = 0 To filters.GetUpperBound(0)
                Me.lstRowFilter.Items.Add(filters(i), filters(i).bInUse)
            Next
            SaveRowFilter()
            AllowCheck = False
        End If

    End Sub

    Private Sub lstRowFilter_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstRowFilter.ItemCheck
        ' A check change is accepted only while AllowCheck is True. It then sets the filter's
        ' bInUse, saves the list and redraws.
        If AllowCheck Then
            DirectCast(Me.lstRowFilter.Items(e.Index), clsFilter).bInUse = (e.NewValue = CheckState.Checked)
            SaveRowFilter()
            RefreshEditPage()
        Else
            ' Otherwise the change is cancelled by restoring the current state.
            e.NewValue = e.CurrentValue
        End If
    End Sub

    Private Sub cmdRowFilter_Click(sender As Object, e As System.EventArgs) Handles cmdRowFilter.Click
        ' Add new filter
        EditFilter(True)
        SaveRowFilter()
        RefreshEditPage()
    End Sub

    ''' <summary>
    ''' Replaces cRowFilter with a new array holding the list's filter objects in list order. An
    ''' empty list gives a zero-length array, because the upper bound is Count - 1 = -1. edtGraph
    ''' must not be Nothing here.
    ''' </summary>
    Private Sub SaveRowFilter()

        edtGraph.cRowFilter = New clsFilter(lstRowFilter.Items.Count - 1) {}
        For i As Integer = 0 To lstRowFilter.Items.Count - 1
            edtGraph.cRowFilter(i) = CType(lstRowFilter.Items(i), clsFilter)
        Next i

    End Sub

    Private Sub cmdRowFilterEdit_Click(sender As Object, e As System.EventArgs) Handles cmdRowFilterEdit.Click
        EditFilter(False)
        SaveRowFilter()
        RefreshEditPage()
    End Sub

    Private Sub cmdRowFilterDelete_Click(sender As Object, e As System.EventArgs) Handles cmdRowFilterDelete.Click
        ' Removing from the end first keeps the indexes of the selected items that are not yet
        ' removed unchanged.
        For i As Integer = lstRowFilter.Items.Count - 1 To 0 Step -1
            If lstRowFilter.SelectedIndices.Contains(i) Then
                lstRowFilter.Items.RemoveAt(i)
            End If
        Next i
        SaveRowFilter()
        RefreshEditPage()
    End Sub

    ''' <summary>
    ''' Opens the filter dialog for a new filter or for the selected one. Editing needs a selection.
    ''' The dialog uses the edit page's first data source. When editing, the dialog gets the list's
    ''' own filter object, with bInUse first set from the item's check state. A new filter joins the
    ''' list only when the dialog returns OK, with AllowCheck raised so its check state is kept. The
    ''' dialog is disposed in either case.
    ''' </summary>
    Private Sub EditFilter(ByVal isNew As Boolean)

        If Not edtGraph Is Nothing Then
            If Not isNew AndAlso lstRowFilter.SelectedItem Is Nothing Then Exit Sub
            Dim s As New frmEditFilter
            s.cAppInfo = edtGraph.cAppInfo
            s.cDS = edtPage.cDS(0)   ' ### Presume only 1 datasource for new plots. Otherwise will just use first
            If isNew Then
                s.cFilter = New clsFilter
            Else
                s.cFilter = CType(lstRowFilter.SelectedItem, clsFilter)
                s.cFilter.bInUse = Me.lstRowFilter.CheckedItems.Contains(Me.lstRowFilter.SelectedItem)
            End If
            s.cFilter.cAppInfo = edtGraph.cAppInfo
            s.Showfilter()
            If s.ShowDialog() = Windows.Forms.DialogResult.OK Then
                If isNew Then
                    AllowCheck = True
                    lstRowFilter.Items.Add(s.cFilter, s.cFilter.bInUse)
                    AllowCheck = False
                End If
                lstRowFilter.Refresh()
            End If
            s.Dispose()
        End If

    End Sub

#End Region

#Region " SERIES - LINE OPTIONS TAB (Columns Panel)"
    ''' <summary>
    ''' Hides the column editor and shows it again only when at least one column is selected. The
    ''' fields are read from edtGraph.cColumns at SelectedIndex, the lowest selected position, so
    ''' lstColumns must list the columns in the same order as cColumns.
    ''' </summary>
    Private Sub lstColumns_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lstColumns.SelectedIndexChanged
        grpThemeEdit.Visible = False
        If Not edtGraph Is Nothing Then

            cmdColumnUp.Enabled = lstColumns.SelectedIndex > 0
            cmdColumnDown.Enabled = lstColumns.SelectedIndex < lstColumns.Items.Count - 1
            cmdColumnDelete.Enabled = lstColumns.SelectedItems.Count > 0
            cmdColumnPalette.Enabled = lstColumns.SelectedItems.Count > 0

            If lstColumns.SelectedItems.Count > 0 Then
                ' The colour is shown only when every selected column uses the same colour object,
                ' compared by reference. One differing column sets it to Nothing, so the colour
                ' combo shows no selection for a mixed selection.
                Dim csCol As clsColor = edtGraph.cColumns(lstColumns.SelectedIndex).cThemeStyle.Colour
                For Each col As clsColumn In lstColumns.SelectedItems
                    If col.cThemeStyle.Colour IsNot csCol Then csCol = Nothing
                Next
                Dim cTS As clsThemeStyle = edtGraph.cColumns(Me.lstColumns.SelectedIndex).cThemeStyle
                txtThemeLabel.Text = edtGraph.cColumns(lstColumns.SelectedIndex).sTitle
                txtThemeLabel.Enabled = True
                txtThemeLabel.Width = Me.cmbThemeColour.Width
                cmdThemeFilterEdit.Visible = False
                lblThemeLabel.Text = "Label:"
                numThemeSymbolSize.Value = cTS.iSymSize
                cmbThemeLineStyle.SelectedItem = cTS.PenStyle
                cmbThemeColour.SelectedItem = csCol
                ' This works because cmbThemeSymbol holds AutoShapes in index order (see
                ' SetupEditTemplate).
                cmbThemeSymbol.SelectedItem = AutoShapes(cTS.iSymShape)
                ' Bar series hide the symbol, size and line style controls. The stack, fill and
                ' axis grouping options appear only for line series.
                numThemeSymbolSize.Visible = edtGraph.eSeriesType <> enumSeriesType.Bar
                lblThemeSymbolSize.Visible = edtGraph.eSeriesType <> enumSeriesType.Bar
                cmbThemeLineStyle.Visible = edtGraph.eSeriesType <> enumSeriesType.Bar
                lblThemeLineStyle.Visible = edtGraph.eSeriesType <> enumSeriesType.Bar
                cmbThemeSymbol.Visible = edtGraph.eSeriesType <> enumSeriesType.Bar
                lblThemeSymbol.Visible = edtGraph.eSeriesType <> enumSeriesType.Bar
                chkThemeStack.Visible = edtGraph.eSeriesType = enumSeriesType.Line
                chkThemeFill.Visible = edtGraph.eSeriesType = enumSeriesType.Line
                chkThemeStack.Checked = cTS.bStacked
                chkThemeFill.Checked = cTS.bFilled

                lblThemeAxis.Visible = edtGraph.eSeriesType = enumSeriesType.Line
                optAxisByUnits.Visible = edtGraph.eSeriesType = enumSeriesType.Line
                optAxisGroup.Visible = edtGraph.eSeriesType = enumSeriesType.Line
                optAxisIndividual.Visible = edtGraph.eSeriesType = enumSeriesType.Line

                ' Colour stays visible for every series type except bars with grouped rows.
                lblThemeColour.Visible = (edtGraph.eSeriesType <> enumSeriesType.Bar OrElse edtGraph.bBarGroupRows = False)
                cmbThemeColour.Visible = (edtGraph.eSeriesType <> enumSeriesType.Bar OrElse edtGraph.bBarGroupRows = False)

                grpThemeEdit.Text = "Column Properties"
                grpThemeEdit.Visible = True
            End If
        End If
    End Sub

#End Region

#End Region

End Class
