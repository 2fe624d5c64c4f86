' Pushes the form's saved settings and species data into its controls and keeps dependent controls
' in step as the user picks species, curves and calculation methods. ToScreen fills the combos and
' check boxes while the shared Loading flag is set, and SetPreferences tests that flag so it does
' nothing until filling is done. Species selection flows onward: the general species list leads to
' ShowSurrogate and the site species list to ShowCurves, and both go through ShowSeedling. Curve
' objects are parked in the Tag of the notes buttons for cmdNotes_Click to open. The report region
' turns interactive results into report rows and handles drag selection on the report picture.
Option Compare Text
Option Explicit On


Partial Public Class frmSiteTools
    Inherits System.Windows.Forms.Form

#Region " To Screen "

    ''' <summary>
    ''' Rebuilds every settings control from cPref, cBatch and cInteractive. Loading stays True for
    ''' the whole body, so any SetPreferences call made meanwhile returns at once instead of reading
    ''' half-filled controls back into cPref.
    ''' </summary>
    Friend Sub ToScreen()
        'Update everything that we can before we add the files or commit
        Loading = True
        ' Species tables and seedling stock heights are loaded first, because the species combos
        ' filled next read cAllSpecies, cSiteSpecies and their seedling data.
        LoadAllSpeciesSIndex()
        GetSeedlings(pathProg & "stockheights.txt")
        ShowAllSpecies(DefaultAllSpCode)
        ShowSiteSpecies(DefaultSpCode)

        cmbMethod.Items.Clear()
        cmbMethod.Items.AddRange(cCalc)
        ' CalcMethod is used directly as a list index, so its value must follow the order of
        ' cCalc.
        cmbMethod.SelectedIndex = CalcMethod

        cmbRegen.Items.Clear()
        cmbRegen.Items.AddRange(cRegen)
        ' The selection is made by matching cPref.Rgn against the cRegen items just added.
        cmbRegen.SelectedItem = cPref.Rgn

        cmbLocation.Items.Clear()
        cmbLocation.Items.AddRange(cLocation)
        cmbLocation.SelectedItem = cPref.Loc


        If cPref.AgeType.iValue = eAgeType.Breast Then
            optAgeBH.Checked = True
        Else
            optAgeTotal.Checked = True
        End If
        chkY2BH.Checked = cPref.bOverrideY2BH
        If ViewAllSpecies Then optSpeciesAll.Checked = True Else optSpeciesCommon.Checked = True
        chkConvert.Checked = cInteractive.calcConvert
        chkColumnHeaders.Checked = cBatch.cTemplate.OutputColumHeaders
        chkFileHeader.Checked = cBatch.cTemplate.OutputFileHeader
        chkFixed.Checked = cBatch.cTemplate.PlainText

        cmbDelim.Items.Clear()
        cmbDelim.Items.AddRange(sDelim)
        ' eOutDel is used as an index into sDelim, so the enum values must stay aligned with the
        ' array order.
        cmbDelim.SelectedItem = sDelim(cBatch.cTemplate.eOutDel)
        txtDelimOther.Text = cBatch.cTemplate.OtherOutDelim

        showIntBat()
        ' GetUpperBound returns -1 for an empty array, so the file, status, template and batch
        ' drawing steps run only when at least one batch file is loaded.
        If cBatch.cFiles.GetUpperBound(0) > -1 Then
            ShowFiles()
            ShowStatus()
            ApplyTemplate()
            DrawBatch()
        End If
        Loading = False

        ' The change counter is reset after filling, so nothing done while filling leaves the
        ' project flagged as having pending changes.
        cProject.tmpNumChanges = 0
    End Sub

    ''' <summary>
    ''' Lists every site species and selects the first one whose code matches, ignoring case. When
    ''' nothing matches, the first entry (index 0) is selected.
    ''' </summary>
    Private Sub ShowSiteSpecies(ByVal code As String)
        Dim r As Integer, i As Integer
        cmbSpecies.Items.Clear()
        cmbSpecies.Items.AddRange(cSiteSpecies)
        r = 0
        For i = 0 To cSiteSpecies.GetUpperBound(0)
            If String.Compare(cSiteSpecies(i).code, code, True) = 0 Then
                r = i
                Exit For
            End If
        Next
        cmbSpecies.SelectedIndex = r
    End Sub

    ''' <summary>
    ''' Lists only common species unless SpeciesMode is All, so Advanced mode is filtered the same
    ''' way as Common. n tracks the position inside the combo rather than in cAllSpecies, because
    ''' filtered-out species leave gaps. For example, if species 0 and 2 are common and species 2
    ''' matches the code, species 2 lands at combo index 1 and r = 1. The loop does not stop at a
    ''' match, so with duplicate codes the last one wins. When nothing matches, the first entry is
    ''' selected.
    ''' </summary>
    Private Sub ShowAllSpecies(ByVal code As String)
        Dim r As Integer, i As Integer, n As Integer

        cmbAllSpecies.Items.Clear()
        r = 0 : n = -1
        For i = 0 To cAllSpecies.GetUpperBound(0)
            If (cPref.SpeciesMode = eSpecies.All) Or cAllSpecies(i).isCommon Then
                n = n + 1
                cmbAllSpecies.Items.Add(cAllSpecies(i))
                If String.Compare(cAllSpecies(i).code, code, True) = 0 Then
                    r = n
                End If
            End If
        Next
        ' An empty list leaves the selection untouched, because index 0 would be out of range.
        If cmbAllSpecies.Items.Count > 0 Then
            cmbAllSpecies.SelectedIndex = r
        End If
    End Sub

    ''' <summary>
    ''' Owner-draws each entry as three fixed-width columns: the code, the name, and the curve text
    ''' for index (0,0). When bIntCst is set, the third column also shows the (0,1) curve, as [a/b].
    ''' </summary>
    Private Sub cmbAllSpecies_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbAllSpecies.DrawItem
        ' Index -1 means there is no item to draw, and nothing is painted then.
        If e.Index = -1 Then
        Else
            Dim ColumnWidth() As Integer = {30, 170, 60}
            Dim strItem(ColumnWidth.GetUpperBound(0)) As String
            Dim fntCurrent As Font = e.Font
            Dim bshFont As Brush
            Dim bIsDesignedFor As Boolean = False

            ' Selected rows get white text so it stays readable on the highlight background that
            ' DrawBackground paints.
            If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
                bshFont = Brushes.White
            Else
                bshFont = Brushes.Black
            End If

            e.DrawBackground()

            With CType(cmbAllSpecies.Items(e.Index), clsAllSpecies)
                strItem(0) = .code
                strItem(1) = .name

                bIsDesignedFor = .isDesignedFor
                If .bIntCst Then
                    strItem(2) = "[" & .cSpecCurve(0, 0).textEntered & "/" & .cSpecCurve(0, 1).textEntered & "]"
                Else
                    strItem(2) = "[" & .cSpecCurve(0, 0).textEntered & "]"
                End If
            End With

            Dim bndControl As RectangleF = e.Bounds
            ' Width starts at 0, so the first pass leaves X at Bounds.X. Each later pass shifts X
            ' by the previous column's width, giving X offsets of 0, 30 and 200 pixels.
            bndControl.Width = 0

            For i As Integer = 0 To ColumnWidth.GetUpperBound(0)
                bndControl.X = bndControl.X + bndControl.Width
                bndControl.Width = ColumnWidth(i)
                ' Designed-for species draw their curve column in gray. The brush changes only on
                ' the last column, so the code and name keep the normal colour.
                If i = 2 Then
                    If bIsDesignedFor Then
                        bshFont = Brushes.Gray
                    End If
                End If

                If strItem(i) <> "" Then
                    e.Graphics.DrawString(strItem(i), fntCurrent, bshFont, bndControl)
                End If
            Next

            e.DrawFocusRectangle()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same three-column layout as the general species list, but the third column is left
    ''' empty and so is never drawn.
    ''' </summary>
    Private Sub cmbSpecies_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbSpecies.DrawItem
        If e.Index = -1 Then
        Else
            Dim ColumnWidth() As Integer = {30, 170, 60}
            Dim strItem(ColumnWidth.GetUpperBound(0)) As String
            Dim fntCurrent As Font = e.Font
            Dim bshFont As Brush

            e.DrawBackground()

            If ((e.State And DrawItemState.Selected) = DrawItemState.Selected) Then
                bshFont = Brushes.White
            Else
                bshFont = Brushes.Black
            End If

            With CType(cmbSpecies.Items(e.Index), clsSiteSpecies)
                strItem(0) = .code
                strItem(1) = .name
                strItem(2) = ""
            End With

            Dim bndControl As RectangleF = e.Bounds

            bndControl.Width = 0
            For i As Integer = 0 To ColumnWidth.GetUpperBound(0)
                bndControl.X = bndControl.X + bndControl.Width
                bndControl.Width = ColumnWidth(i)
                If strItem(i) <> "" Then
                    e.Graphics.DrawString(strItem(i), fntCurrent, bshFont, bndControl)
                End If
            Next

            e.DrawFocusRectangle()
        End If
    End Sub

    ''' <summary>
    ''' Picking another general species refreshes the surrogate, curve and seedling boxes and the
    ''' report.
    ''' </summary>
    Private Sub cmbAllSpecies_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAllSpecies.SelectedIndexChanged
        ShowSurrogate()
    End Sub

    ''' <summary>
    ''' Picking another site species rebuilds the curve lists for it.
    ''' </summary>
    Private Sub cmbSpecies_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSpecies.SelectedIndexChanged
        ShowCurves()
    End Sub

    ''' <summary>
    ''' Shows the curve data stored for the selected species under the current regeneration type and
    ''' location, which serve as the two indices into cSpecCurve. It does nothing until cPref, its
    ''' location and regeneration values, and a species selection all exist.
    ''' </summary>
    Private Sub ShowSurrogate()
        Dim [cAll] As clsAllSpecies
        If cPref Is Nothing Then Exit Sub
        If cPref.Loc Is Nothing Then Exit Sub
        If cPref.Rgn Is Nothing Then Exit Sub
        If cmbAllSpecies.SelectedItem Is Nothing Then Exit Sub

        [cAll] = cmbAllSpecies.SelectedItem
        With [cAll].cSpecCurve(cPref.Rgn.iValue, cPref.Loc.iValue)
            ' Surrogate species (isDifferent) also show which species their curve was developed
            ' for. For other species, those two controls are hidden.
            If CType(cmbAllSpecies.SelectedItem, clsAllSpecies).isDifferent Then
                If .cSpec Is Nothing Then
                    txtDevelopedFor.Text = "not specified"
                Else
                    txtDevelopedFor.Text = .cSpec.name
                End If

                txtDevelopedFor.Visible = True
                lblDevelopedFor2.Visible = True
            Else
                txtDevelopedFor.Visible = False
                lblDevelopedFor2.Visible = False
            End If

            txtCurve.Text = .cCurv.CurveName

            If .cGI Is Nothing Then
                txtCurveGI.Text = "n/a"
                cmdNotesGI2.Tag = Nothing
            Else
                ' A surrogate's growth-intercept curve is shown only when the preference lets
                ' surrogates share it. Otherwise the box says so, and the notes button gets no
                ' curve.
                If [cAll].isDifferent = False Or cPref.SurrogatesShareGI Then
                    txtCurveGI.Text = .cGI.CurveName
                    cmdNotesGI2.Tag = .cGI
                Else
                    txtCurveGI.Text = "ignore surrogate"
                    cmdNotesGI2.Tag = Nothing
                End If
            End If
            ' These Tag values are what cmdNotes_Click opens. A Tag of Nothing makes that button
            ' do nothing.
            cmdNotes2.Tag = .cCurv

            ' The species' own seedling data is passed first, with the developed-for species'
            ' seedling data as the fallback.
            ShowSeedling([cAll].cSeedling, If(.cSpec Is Nothing, Nothing, .cSpec.cSeedling))

            RefreshReport()
        End With
    End Sub

    ''' <summary>
    ''' A preference value of -1 means no user override. The box then shows the species' value, or
    ''' else the parent's, or else 0, in brackets to mark it as a default. For example, age -1 with
    ''' no species seedling and a parent age of 1.5 shows "[1.50]", while an override of 2 shows
    ''' "2.00" without brackets.
    ''' </summary>
    Private Sub ShowSeedling(cSeed As clsSeedlings, Optional cSeedParent As clsSeedlings = Nothing)
        If cPref.SeedlingAge = -1 Then
            If cSeed IsNot Nothing Then
                txtSeedlingAge.Text = "[" & cSeed.age.ToString("0.00") & "]"
            ElseIf cSeedParent IsNot Nothing Then
                txtSeedlingAge.Text = "[" & cSeedParent.age.ToString("0.00") & "]"
            Else
                txtSeedlingAge.Text = "[0.00]"
            End If
        Else
            txtSeedlingAge.Text = cPref.SeedlingAge.ToString("0.00")
        End If

        If cPref.SeedlingHeight = -1 Then
            If cSeed IsNot Nothing Then
                txtSeedlingHeight.Text = "[" & cSeed.height.ToString("0.00") & "]"
            ElseIf cSeedParent IsNot Nothing Then
                txtSeedlingHeight.Text = "[" & cSeedParent.height.ToString("0.00") & "]"
            Else
                txtSeedlingHeight.Text = "[0.00]"
            End If
        Else
            txtSeedlingHeight.Text = cPref.SeedlingHeight.ToString("0.00")
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds both curve combos for the selected site species and restores its last choices,
    ''' unless the species is set to use the defaults.
    ''' </summary>
    Private Sub ShowCurves()
        If cmbSpecies.SelectedIndex = -1 Then
            Exit Sub
        End If


        With CType(cmbSpecies.SelectedItem, clsSiteSpecies)

            ShowSeedling(.cSeedling)

            chkRecommend.Checked = .lastUseDefault
            chkRecommendGI.Checked = .lastUseDefaultGI

            'Modify the two drop down boxes

            'First thing to do is to alter the Graphical Interface drop down box
            'Not all species will share curve 0 (i.e. indices for transformed species)
            cmbCurveGI.Items.Clear()
            ' The shared curve cGICurves(0) is always the first GI entry and the starting default.
            cmbCurveGI.Items.Add(cGICurves(0))
            cmbCurve.Items.Clear()

            Dim iSelect As Integer
            ' With no regeneration type selected, the natural curve ID is used. Any value other
            ' than Natural picks the planted curve ID.
            If cmbRegen.SelectedItem Is Nothing OrElse CType(cmbRegen.SelectedItem, clsItem).iValue = eRegen.Natural Then
                iSelect = .NatCurveID
            Else
                iSelect = .PlanCurveID
            End If

            Dim def As clsGICurve = cGICurves(0)

            'Check if any item is a graphical interface
            For i As Integer = 0 To .Curves.GetUpperBound(0)
                ' A curve ID flagged siGI goes to the GI list as the species' GIcurve instead of
                ' into cmbCurve, and that curve then becomes the default in place of cGICurves(0).
                If cCurves(.Curves(i)).siGI Then
                    cmbCurveGI.Items.Add(.GIcurve)
                    def = .GIcurve
                Else
                    cmbCurve.Items.Add(cCurves(.Curves(i)))
                End If
            Next

            ' The default selection uses the curve ID chosen above. Otherwise the curve recorded
            ' by cmbCurve_SelectedIndexChanged is restored.
            If .lastUseDefault OrElse .lastCurve Is Nothing Then
                cmbCurve.SelectedItem = cCurves(iSelect)
            Else
                cmbCurve.SelectedItem = .lastCurve
            End If

            ' The GI combo follows the same rule, using the default found in the loop above.
            If .lastUseDefaultGI OrElse .lastGICurve Is Nothing Then
                cmbCurveGI.SelectedItem = def
            Else
                cmbCurveGI.SelectedItem = .lastGICurve
            End If

        End With

    End Sub

#End Region

#Region " Interactive "
    Private Sub cmbSpeciesConvert_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        UpdateCalculator()
    End Sub

#Region "  - Calculators "

    ''' <summary>
    ''' Refreshes the calculator's input values, conversion list and labels from cInteractive for
    ''' the method selected in cmbMethod.
    ''' </summary>
    Private Sub UpdateCalcuTable()
        Dim i As Integer
        Dim curCalc As clsCalc
        Dim curAll As clsAllSpecies = Nothing
        Dim cSpec As clsSiteSpecies = Nothing
        curCalc = cmbMethod.SelectedItem

        If cInteractive IsNot Nothing Then
            ' In Common mode, the site species is the one the selected general species maps to
            ' under the current regeneration type and location. Otherwise it comes straight from
            ' the site species combo.
            If optSpeciesCommon.Checked Then
                curAll = cmbAllSpecies.SelectedItem

                If curAll IsNot Nothing Then
                    cSpec = curAll.cSpecCurve(cPref.Rgn.iValue, cPref.Loc.iValue).cSpec
                End If
            Else
                curAll = Nothing
                cSpec = CType(cmbSpecies.SelectedItem, clsSiteSpecies)
            End If

            Select Case curCalc.eInputX
                ' AgeType.iValue picks which stored age fills the box.
                Case eFieldsIn.Age : txtVar1.Text = cInteractive.calcAG(cPref.AgeType.iValue).ToString(cPref.sFormatAge)
                Case eFieldsIn.Height : txtVar1.Text = cInteractive.calcHT.ToString(cPref.sFormatHeight)
                Case eFieldsIn.SiteIndex : txtVar1.Text = cInteractive.calcSI.ToString(cPref.sFormatSite)
            End Select

            Select Case curCalc.eInputY
                Case eFieldsIn.Age : txtVar2.Text = cInteractive.calcAG(cPref.AgeType.iValue).ToString(cPref.sFormatAge)
                Case eFieldsIn.Height : txtVar2.Text = cInteractive.calcHT.ToString(cPref.sFormatHeight)
                Case eFieldsIn.SiteIndex : txtVar2.Text = cInteractive.calcSI.ToString(cPref.sFormatSite)
            End Select

            ' Conversions are scanned only once per site species, because the Scanned flag stops
            ' later refreshes from repeating the scan. ConvSpec and ConvSI are read as parallel
            ' arrays, one list line per index.
            If cSpec IsNot Nothing AndAlso cSpec.Scanned = False Then ScanSpeciesConversions(cSpec)
            lstConversions.Items.Clear()
            For i = 0 To cInteractive.ConvSpec.GetUpperBound(0)
                lstConversions.Items.Add(cInteractive.ConvSpec(i) & " " & cInteractive.ConvSI(i).ToString(cPref.sFormatSite))
            Next

            'In the same table set labels on text boxes
            If curCalc.eInputX = eFieldsIn.none Then
                lblVar1.Visible = False : txtVar1.Visible = False
            Else
                lblVar1.Visible = True : txtVar1.Visible = True
                If curCalc.eInputX = eFieldsIn.Age Then
                    lblVar1.Text = cPref.AgeType.sName & ":"
                Else
                    lblVar1.Text = sFields(curCalc.eInputX) & " (" & sFieldUnits(curCalc.eInputX) & "):"
                End If
            End If

            If curCalc.eInputY = eFieldsIn.none Then
                lblVar2.Visible = False : txtVar2.Visible = False
            Else
                lblVar2.Visible = True : txtVar2.Visible = True
                If curCalc.eInputY = eFieldsIn.Age Then
                    lblVar2.Text = cPref.AgeType.sName & ":"
                Else
                    lblVar2.Text = sFields(curCalc.eInputY) & " (" & sFieldUnits(curCalc.eInputY) & "):"
                End If
            End If

            ' The third input is shown only when the method has one and the Y2BH override
            ' preference is on.
            If curCalc.eInputZ = eFieldsIn.none Or cPref.bOverrideY2BH = False Then
                lblVar3.Visible = False : txtVar3.Visible = False
            Else
                lblVar3.Visible = True : txtVar3.Visible = True
            End If

            'for outputs
            If curCalc.eOutput = eFieldsOut.Age Then
                lblOut1.Text = cPref.AgeType.sName & ":"
            Else
                lblOut1.Text = sFields(curCalc.eOutput) & " (" & sFieldUnits(curCalc.eOutput) & "):"
            End If

            ' Math.Abs(iValue - 1) maps 1 to 0 and 0 to 1, so with two age types this labels the
            ' age type that is not currently chosen.
            lblOut3.Text = cAge(Math.Abs(cPref.AgeType.iValue - 1)).sName & ":"
            ' Years-to-breast-height results have no second or third output, so those fields are
            ' hidden.
            lblOut2.Visible = Not (curCalc.eOutput = eFieldsOut.YearsToBH)
            lblOut3.Visible = Not (curCalc.eOutput = eFieldsOut.YearsToBH)
            txtOut2.Visible = Not (curCalc.eOutput = eFieldsOut.YearsToBH)
            txtOut3.Visible = Not (curCalc.eOutput = eFieldsOut.YearsToBH)

        End If

    End Sub

    Private Sub cmbMethod_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMethod.SelectedIndexChanged
        If cmbMethod.SelectedItem Is Nothing Then Exit Sub
        UpdateTable()
    End Sub

    ''' <summary>
    ''' Rebuilds the X, Y and Z input ranges for the chosen method, then redraws the report.
    ''' </summary>
    Private Sub UpdateTable()
        Dim c As clsCalc = CType(cmbMethod.SelectedItem, clsCalc)
        'modify the table
        ShowRangeX(c.eInputX)
        ShowRangeY(c.eInputY)
        ShowRangeZ(c.eInputZ)
        RefreshReport()
    End Sub

#End Region

    ''' <summary>
    ''' With no curve selected, the notes button is disabled. Otherwise the choice is stored as the
    ''' species' lastCurve, which ShowCurves restores later, and placed in the notes button's Tag.
    ''' </summary>
    Private Sub cmbCurve_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCurve.SelectedIndexChanged
        If cmbCurve.SelectedItem Is Nothing Then
            cmdNotes.Enabled = False
            Exit Sub
        End If

        If cmbSpecies.SelectedItem IsNot Nothing Then
            If cmbCurve.SelectedItem Is Nothing Then
                CType(cmbSpecies.SelectedItem, clsSiteSpecies).lastCurve = Nothing
            Else
                CType(cmbSpecies.SelectedItem, clsSiteSpecies).lastCurve = CType(cmbCurve.SelectedItem, clsCurve)
            End If
        End If

        cmdNotes.Tag = cmbCurve.SelectedItem
        cmdNotes.Enabled = True
        RefreshReport()
    End Sub

    ''' <summary>
    ''' Shared by four notes buttons. Each button carries its curve in Tag, set by ShowSurrogate or
    ''' cmbCurve_SelectedIndexChanged, and a button with an empty Tag is ignored.
    ''' </summary>
    Private Sub cmdNotes_Click(sender As Object, e As EventArgs) Handles cmdNotes.Click, cmdNotesGI.Click, cmdNotesGI2.Click, cmdNotes2.Click
        Dim btnHit As Button
        btnHit = CType(sender, Button)
        If btnHit.Tag IsNot Nothing Then ShowCurveNotes(CType(btnHit.Tag, clsCurve))
    End Sub

#End Region

#Region " Report "
    ''' <summary>
    ''' A left press sets both corners of the highlight to the press point. This starts a zero-size
    ''' selection that pic_MouseMove then stretches.
    ''' </summary>
    Private Sub pic_MouseDown(sender As Object, e As MouseEventArgs) Handles picReport.MouseDown
        If e.Button = _
         System.Windows.Forms.MouseButtons.Left Then
            ' start drag 
            hlMain.FirstPoint.X = e.Location.X
            hlMain.FirstPoint.Y = e.Location.Y
            hlMain.SecondPoint.X = e.Location.X
            hlMain.SecondPoint.Y = e.Location.Y
        End If
    End Sub

    ''' <summary>
    ''' fontScale is fixed at 1, so formScale is Scl rounded to an integer. Convert.ToInt32 rounds
    ''' halves to even, so 2.5 gives 2 and 3.5 gives 4.
    ''' </summary>
    Private Sub SetScale(Scl As Double)
        fontScale = 1
        formScale = Convert.ToInt32(Scl / fontScale)
    End Sub


#Region " Highlight and Select Text "
    ''' <summary>
    ''' While the left button drags, the highlight's second corner follows the cursor, and the
    ''' report panel scrolls by 10 pixels whenever the cursor leaves its visible area.
    ''' </summary>
    Private Sub pic_MouseMove(sender As Object, e As MouseEventArgs) Handles picReport.MouseMove
        If e.Button = MouseButtons.Left Then
            If hlMain.Enabled = True Then
                ' continue drag 
                hlMain.SecondPoint.X = e.Location.X
                hlMain.SecondPoint.Y = e.Location.Y
                With splMain.Panel2
                    ' e.Location is relative to the picture, so subtracting the scroll value gives
                    ' the position within the visible panel, and a negative result means the
                    ' cursor is above it. Scrolling up is clamped at 0 so the scroll value never
                    ' goes negative.
                    If e.Location.Y - .VerticalScroll.Value < 0 Then
                        If .VerticalScroll.Value < 10 Then
                            .VerticalScroll.Value = 0
                        Else
                            .VerticalScroll.Value -= 10
                        End If
                    End If
                    If e.Location.Y - .VerticalScroll.Value > .Height Then
                        .VerticalScroll.Value += 10
                    End If
                    ' The highlighted bitmap replaces the picture's image, and invalidating the
                    ' panel repaints it.
                    HighlightReport(hlMain, reptB, eHighLight.SelectText)
                    picReport.Image = hlMain.bSel
                    .Invalidate()
                End With
            End If
        End If
    End Sub
#End Region

#End Region

#Region " Status "

    ''' <summary>
    ''' Reuses the message window unless it was never created or has been closed and disposed. Show
    ''' opens it modeless, and Activate brings an already open window to the front.
    ''' </summary>
    Private Sub lblStatus_Click(sender As Object, e As EventArgs) Handles lblStatus.Click
        If fMsg Is Nothing OrElse fMsg.IsDisposed Then
            fMsg = New frmMsg
        End If
        fMsg.Owner = Me
        fMsg.Show()
        fMsg.Activate()
    End Sub

#End Region

#Region " To Reports "
    Private Sub picReport_MouseEnter(sender As Object, e As EventArgs) Handles picReport.MouseEnter
        'need to select the picture box here
        splMain.Panel2.Select()
    End Sub

    ''' <summary>
    ''' Turns cInteractive into report rows in repRows, with r holding the index of the last row
    ''' filled (starting at -1). repTabs holds the column layouts: 0 is a single 7000-wide column, 1
    ''' uses the calculator's own column widths, 2 is a 1750/5250 label-value pair, and 3 is added
    ''' only when there are columns and splits the first column from the rest.
    ''' </summary>
    Private Sub InteractiveToReport()
        Dim i As Integer, r As Integer = -1
        ReDim repRows(1000)

        If Not cInteractive Is Nothing Then
            With cInteractive
                ReDim repCell(4)
                repCell(0) = New clsRepCell("HeaderBold", "Text", 0, "Linear", "HeaderBorder", StringAlignment.Center)
                repCell(1) = New clsRepCell("Header", "Text", 0, "", "CellBorder", StringAlignment.Far)
                repCell(2) = New clsRepCell("Text", "Text", 0, "", "", StringAlignment.Near)
                repCell(3) = New clsRepCell("Bold", "Text", 0, "", "", StringAlignment.Near)
                repCell(4) = New clsRepCell("Header", "Text", 0, "", "CellBorder", StringAlignment.Near)

                Dim iColWidths(.Cols.GetUpperBound(0)) As Integer
                For i = 0 To .Cols.GetUpperBound(0)
                    iColWidths(i) = .Cols(i).Width
                Next

                ReDim repTabs(2)
                Dim iEntryTab() As Integer = {7000}
                Dim iEntryTab2() As Integer = {1750, 5250}
                'output report that depends heavily on the actual data
                Dim Twidth(1) As Integer
                repTabs(0) = New clsRepTabs(iEntryTab)
                repTabs(1) = New clsRepTabs(iColWidths)
                repTabs(2) = New clsRepTabs(iEntryTab2)

                Dim iSpan() As Integer = {3}, iSpan2(0) As Integer, iTabs() As Integer = {1}, iType2() As Integer = {2}

                'setup the header
                r = r + 1 : repRows(r) = New clsRepRow(.Title1, 200, 0, , iSpan)
                r = r + 1 : repRows(r) = New clsRepRow(.Title2, 200, 0, , iSpan)
                r = r + 1 : repRows(r) = New clsRepRow("", 200, 0, , iType2)
                ' Header is read as a 2-by-n array, with labels in row 0 and values in row 1,
                ' giving one report row per column index.
                For i = 0 To .Header.GetUpperBound(1)
                    r = r + 1 : repRows(r) = New clsRepRow(New String() {.Header(0, i), .Header(1, i)}, 200, 2, , iType2)
                Next
                r = r + 1 : repRows(r) = New clsRepRow("", 200, 0, , iType2)

                If .eICalc <> eICalc.none Then
                    'Don't output anything if no calculation

                    Dim bNonColumnHeader As Boolean = True
                    Dim sHead(.Cols.GetUpperBound(0)) As String
                    If .Cols.GetUpperBound(0) > -1 Then
                        ' Twidth splits the table into the first column's width and the combined
                        ' width of the rest. For example, widths 1000, 800 and 800 give {1000,
                        ' 1600}. Only column 0 gets its units, on a second line.
                        For c As Integer = 0 To .Cols.GetUpperBound(0)
                            If c = 0 Then
                                Twidth(0) += .Cols(c).Width
                            Else
                                Twidth(1) += .Cols(c).Width
                            End If
                            sHead(c) = .Cols(c).Name
                            If c = 0 Or (bNonColumnHeader = False And .Cols(c).Units <> "") Then sHead(c) = sHead(c) & vbCrLf & "(" & .Cols(c).Units & ")"
                        Next

                        ReDim Preserve repTabs(3)
                        repTabs(3) = New clsRepTabs(Twidth)

                        'Column Header table
                        If Twidth(1) = 0 Then
                            ' Twidth(1) is 0 only when there is a single column, so this header
                            ' row holds just the first name. Otherwise SpanHeader spans the
                            ' remaining columns.
                            r = r + 1
                            repRows(r) = New clsRepRow(New String() {sHead(0)}, 400, 3, 0, iSpan2)
                        Else
                            r = r + 1 : repRows(r) = New clsRepRow(New String() {sHead(0), .SpanHeader}, 400, 3, 0, iSpan2)
                        End If
                        ' Column 0's name already appears in the taller row above, so it is
                        ' blanked in the names row.
                        sHead(0) = ""
                        r = r + 1 : repRows(r) = New clsRepRow(sHead, 200, 1, 0, iSpan2)

                        'Data table
                        For i = 0 To .Data.GetUpperBound(1)
                            For c As Integer = 0 To .Data.GetUpperBound(0)
                                If Double.IsNaN(.Data(c, i)) Then
                                    sHead(c) = ""
                                Else
                                    If .Data(c, i) = -99999 Then
                                        sHead(c) = "Y2BH"
                                    ElseIf Double.IsNegativeInfinity(.Data(c, i)) Then
                                        sHead(c) = ""
                                    Else
                                        sHead(c) = .Data(c, i).ToString(.Cols(c).sFormat)
                                    End If
                                End If
                            Next
                            r = r + 1 : repRows(r) = New clsRepRow(sHead, 200, 1, 0, iTabs)
                        Next
                    End If
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Reads the option buttons and combos back into the given preference object and, when refresh
    ''' is True, redisplays the species and curves. It returns at once while Loading is set, so
    ''' ToScreen can fill the controls without half-set values being written back.
    ''' </summary>
    Private Sub SetPreferences(ByRef cPref As clsPref, Optional refresh As Boolean = True)
        If cPref Is Nothing Then Exit Sub
        If Loading Then Exit Sub

        With cPref

            If optSpeciesAll.Checked Then
                .SpeciesMode = eSpecies.All

            ElseIf optSpeciesAdvanced.Checked Then
                .SpeciesMode = eSpecies.Advanced
            Else
                .SpeciesMode = eSpecies.Common
            End If
            ' Advanced mode swaps the basic panel for the advanced one and hides the location
            ' picker.
            pnlAdvanced.Visible = (.SpeciesMode = eSpecies.Advanced)
            pnlBasic.Visible = Not pnlAdvanced.Visible
            cmbLocation.Visible = Not pnlAdvanced.Visible
            lblLocation.Visible = Not pnlAdvanced.Visible

            .Loc = CType(cmbLocation.SelectedItem, clsItem)

            If optAgeBH.Checked Then .AgeType = cAge(eAgeType.Breast) Else .AgeType = cAge(eAgeType.Total)
            ' The Y2BH override is cleared on every call, which also keeps the third calculator
            ' input hidden in UpdateCalcuTable.
            .bOverrideY2BH = False
            .Rgn = cmbRegen.SelectedItem
            .Loc = cmbLocation.SelectedItem

            If refresh Then

                ' The current general species code is kept so the rebuilt, filtered list reselects
                ' it. DefaultAllSpCode is used when nothing is selected.
                Dim s As String = DefaultAllSpCode
                If cmbAllSpecies.SelectedItem IsNot Nothing Then
                    s = CType(cmbAllSpecies.SelectedItem, clsAllSpecies).code
                End If

                ShowAllSpecies(s)
                If .SpeciesMode = eSpecies.Advanced Then
                    ShowCurves()
                Else
                    ShowSurrogate()
                End If

                ' In batch view, a change also increments the template's change count, stamps the
                ' time and redraws the preview.
                Select Case eView
                    Case eViewMode.batch
                        cBatch.cTemplate.NumChanges += 1
                        cBatch.cTemplate.ChangedOn = Now
                        PreviewBatch()
                End Select
            End If
        End With
    End Sub


#End Region


End Class
