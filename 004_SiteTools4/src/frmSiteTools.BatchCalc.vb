' Runs the batch site calculation over one loaded input file, and handles the form's
' output-column, species-list and axis-list editing events. CalcBatch first scans the template's
' output columns to map linked input columns to roles and to collect the calculated column types.
' It then walks the input rows, resolving species, age, height, site index, regeneration and
' location per row. From the species curve it derives site index, years to breast height and the
' other age, and writes formatted strings into the file's OutputCells grid. The editing handlers
' change the shared cBatch template or cInteractive ranges through dialogs, then redraw through
' ShowBatch or RefreshReport. Option Compare Text makes the Select Case string matches below
' case-insensitive.
Option Compare Text
Option Strict Off
Option Explicit On
Imports SiteTools4.modColumns
Imports SiteTools4.modSINDEX
Imports SiteTools4.modSINDEXspecies
Imports SiteTools4.modSiteTools

Partial Public Class frmSiteTools
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills OutputCells for the chosen file as a grid of one column per useable, displayed
    ''' template column by one row per input row. In preview it covers only the first PreivewRows
    ''' rows. cPref supplies the estimate method, regeneration and location whenever the template
    ''' links no input column for them.
    ''' </summary>
    Private Sub CalcBatch(cPref As clsPref, Preview As Boolean, FileID As Integer)
        ' Negative infinity is the "no value" marker throughout; the output pass writes it as an
        ' empty cell, while NaN is written as "n/c".
        Dim Y2BH As Double = Double.NegativeInfinity
        cBatch.cFiles(FileID).OutputPartial = False
        ' Each of these holds an index into the first dimension of inputCells, or -1 when the
        ' template links no input column for that role.
        Dim Age As Integer = -1
        Dim Height As Integer = -1
        Dim SI As Integer = -1
        Dim Species As Integer = -1
        Dim Y2BH_in As Integer = -1
        Dim refSpec As Integer = -1
        Dim refSI As Integer = -1
        ' Calculated column types in display order; outVal is indexed the same way, and the output
        ' pass advances oIdx over exactly the same seven types, so both loops must keep matching
        ' filters.
        Dim OutType() As modSiteTools.eBCalc = {}
        Dim AgeType As eAgeType = eAgeType.Breast
        ' Counts useable, displayed columns from -1, so after the scan it is the upper bound of
        ' the first OutputCells dimension.
        Dim colOutIdx As Integer = -1

        With cBatch
            ' Reset before the scan so the role ids reflect only the current template when
            ' UpdateGrpCalc reads cBatch.
            .idRgn = -1
            .idLoc = -1
            .idEst = -1
            .idSTag = -1
            .idSTht = -1
            ' A later linked column of the same role overwrites an earlier one; if both a
            ' total-age and a breast-height-age column are linked, the last one sets Age and
            ' AgeType.
            For i = 0 To .cTemplate.cColOut.GetUpperBound(0)
                If .cTemplate.cColOut(i).Useable Then
                    If .cTemplate.cColOut(i).ColInID <> -1 Then
                        'is linked column
                        Select Case .cTemplate.cColIn(.cTemplate.cColOut(i).ColInID).eType
                            Case eInput.ReferenceSpecies
                                refSpec = .cTemplate.cColOut(i).ColInID
                            Case eInput.ReferenceSI
                                refSI = .cTemplate.cColOut(i).ColInID
                            Case eInput.TAge
                                Age = .cTemplate.cColOut(i).ColInID
                                AgeType = eAgeType.Total
                            Case eInput.BHAge
                                Age = .cTemplate.cColOut(i).ColInID
                                AgeType = eAgeType.Breast
                            Case eInput.Y2BH
                                Y2BH_in = .cTemplate.cColOut(i).ColInID
                            Case eInput.Height
                                Height = .cTemplate.cColOut(i).ColInID
                            Case eInput.SiteIndex
                                SI = .cTemplate.cColOut(i).ColInID
                            Case eInput.Species
                                Species = .cTemplate.cColOut(i).ColInID
                            Case eInput.Regen
                                .idRgn = .cTemplate.cColOut(i).ColInID
                            Case eInput.Location
                                .idLoc = .cTemplate.cColOut(i).ColInID
                            Case eInput.EstimateMethod
                                .idEst = .cTemplate.cColOut(i).ColInID
                            Case eInput.SeedlingAge
                                .idSTag = .cTemplate.cColOut(i).ColInID
                            Case eInput.SeedlingHeight
                                .idSTht = .cTemplate.cColOut(i).ColInID
                        End Select
                    End If
                    If .cTemplate.cColOut(i).Display Then
                        colOutIdx += 1
                        If .cTemplate.cColOut(i).ColInID = -1 Then
                            Select Case .cTemplate.cColOut(i).eCalcType
                                ' Only these seven types need a per-row numeric result; names,
                                ' curve ids, ages and years to breast height are written directly
                                ' in the output pass.
                                Case eBCalc.HeightAgeSiteSmooth, eBCalc.HeightAgeSiteOld, eBCalc.AgeBreastHeightSite, eBCalc.AgeTotalHeightSite, eBCalc.SiteAgeHeight, eBCalc.SiteConversion, eBCalc.SiteNoGIAgeHeight
                                    ' Starting from the empty array, whose upper bound is -1, the
                                    ' first ReDim gives one element.
                                    ReDim Preserve OutType(OutType.GetUpperBound(0) + 1)
                                    OutType(OutType.GetUpperBound(0)) = .cTemplate.cColOut(i).eCalcType
                            End Select
                        End If
                    End If
                End If
            Next
            ' Must run after the id fields above are set, since it receives cBatch with the new
            ' role ids.
            UpdateGrpCalc(cBatch)
            Dim outVal() As Double
            ' With no calculated columns OutType's upper bound is -1, so outVal gets no elements
            ' and the per-row calculation loop does nothing.
            ReDim outVal(OutType.GetUpperBound(0))
            Dim Last As Integer = cBatch.cFiles(FileID).inputCells.GetUpperBound(1)
            ' For example, with 500 input rows (Last 499) and PreivewRows 20, Last becomes 19 and
            ' the file is flagged as partial output.
            If Preview And Last > .cTemplate.PreivewRows - 1 Then
                cBatch.cFiles(FileID).OutputPartial = True
                Last = .cTemplate.PreivewRows - 1
            End If
            ' The grid is indexed (column, row), matching inputCells.
            ReDim cBatch.cFiles(FileID).OutputCells(colOutIdx, Last)

            'now do the processing
            For r = 0 To Last
                Dim refSp As clsAllSpecies = Nothing
                ' The reference species is looked up only when both reference columns are linked;
                ' codes are trimmed and compared case-insensitively, the first match wins, and an
                ' unknown code leaves refSp as Nothing.
                If refSI <> -1 And refSpec <> -1 Then
                    Dim refSpecCode As String = cBatch.cFiles(FileID).inputCells(refSpec, r).Trim.ToLower
                    For i = 0 To cAllSpecies.GetUpperBound(0)
                        If String.Compare(cAllSpecies(i).code, refSpecCode, True) = 0 Then
                            refSp = cAllSpecies(i)
                            Exit For
                        End If
                    Next
                End If
                Dim sp As clsAllSpecies = Nothing
                If Species <> -1 Then
                    Dim AllSpeciesCode As String = cBatch.cFiles(FileID).inputCells(Species, r).Trim.ToLower
                    For i = 0 To cAllSpecies.GetUpperBound(0)
                        If String.Compare(cAllSpecies(i).code, AllSpeciesCode, True) = 0 Then
                            sp = cAllSpecies(i)
                            Exit For
                        End If
                    Next
                End If
                ' Missing or non-numeric age and height become 0, while a missing site index stays
                ' negative infinity so later branches can tell it was not given.
                Dim ag As Double = 0
                Dim tAge As Double = Double.NegativeInfinity
                If Age <> -1 Then
                    If IsNumeric(cBatch.cFiles(FileID).inputCells(Age, r)) Then
                        ag = Convert.ToDouble(cBatch.cFiles(FileID).inputCells(Age, r))
                    End If
                End If
                Dim sSI As Double = Double.NegativeInfinity
                Dim gSI As Double = Double.NegativeInfinity
                If SI <> -1 Then
                    If IsNumeric(cBatch.cFiles(FileID).inputCells(SI, r)) Then
                        sSI = Convert.ToDouble(cBatch.cFiles(FileID).inputCells(SI, r))
                    End If
                End If
                Dim ht As Double = 0
                If Height <> -1 Then
                    If IsNumeric(cBatch.cFiles(FileID).inputCells(Height, r)) Then
                        ht = Convert.ToDouble(cBatch.cFiles(FileID).inputCells(Height, r))
                    End If
                End If
                Dim sHeight As Double = 0
                If .idSTht <> -1 Then
                    If IsNumeric(cBatch.cFiles(FileID).inputCells(.idSTht, r)) Then
                        sHeight = Convert.ToDouble(cBatch.cFiles(FileID).inputCells(.idSTht, r))
                    End If
                End If
                Dim sAge As Double = 0
                If .idSTag <> -1 Then
                    If IsNumeric(cBatch.cFiles(FileID).inputCells(.idSTag, r)) Then
                        sAge = Convert.ToDouble(cBatch.cFiles(FileID).inputCells(.idSTag, r))
                    End If
                End If
                ' In a linked estimate column only "d" or "direct" selects Direct; any other text,
                ' including blank, gives Iterate.
                Dim Est As eEstimate = eEstimate.Iterate
                If .idEst = -1 Then
                    Est = cPref.SiteIndexEstMeth
                Else
                    Select Case cBatch.cFiles(FileID).inputCells(.idEst, r).Trim.ToLower
                        Case "d", "direct"
                            Est = eEstimate.Direct
                        Case Else
                            Est = eEstimate.Iterate
                    End Select
                End If
                Dim Rgn As eRegen = eRegen.Natural
                If .idRgn = -1 Then
                    ' With no regeneration column the preference value is used; in a linked column
                    ' anything other than "n" or "natural" counts as Planted.
                    Rgn = CShort(cPref.Rgn.iValue)
                Else
                    Select Case cBatch.cFiles(FileID).inputCells(.idRgn, r).Trim.ToLower
                        Case "n", "natural"
                            Rgn = eRegen.Natural
                        Case Else
                            Rgn = eRegen.Planted
                    End Select
                End If
                Dim loc As eLocation = eLocation.Coast
                If .idLoc = -1 Then
                    ' With no location column the preference value is used; in a linked column
                    ' anything other than "c", "coast" or "coastal" counts as Interior.
                    loc = CType(cPref.Loc.iValue, eLocation)
                Else
                    Select Case cBatch.cFiles(FileID).inputCells(.idLoc, r).Trim.ToLower
                        Case "c", "coast", "coastal"
                            loc = eLocation.Coast
                        Case Else
                            loc = eLocation.Interior
                    End Select
                End If
                ' All numeric work happens only for a matched species; outVal is not cleared per
                ' row, but it is read only in this case, and then every element is overwritten
                ' below.
                If sp IsNot Nothing Then
                    ' idx is the main curve for this row's species, regeneration and location;
                    ' giIDX stays -1 when that combination has no GI curve.
                    Dim idx As Integer = sp.cSpecCurve(Rgn, loc).cCurv.cidx
                    Dim giIDX As Integer = -1
                    Dim rSpIDX As Integer = -1
                    If sp.cSpecCurve(Rgn, loc).cGI IsNot Nothing Then
                        giIDX = sp.cSpecCurve(Rgn, loc).cGI.cidx
                    End If
                    ' When the reference species has a site-index species here, its site index is
                    ' converted into this species and replaces any value from the site index
                    ' column; unparseable reference text gives negative infinity.
                    If refSp IsNot Nothing Then
                        If refSp.cSpecCurve(Rgn, loc).cSpec IsNot Nothing Then
                            rSpIDX = refSp.cSpecCurve(Rgn, loc).cSpec.idx
                            If refSI <> -1 And refSpec <> -1 Then
                                Dim refSIT As Double = Double.NegativeInfinity
                                If Double.TryParse(cBatch.cFiles(FileID).inputCells(refSI, r), refSIT) Then
                                    sSI = calcConvertSite(rSpIDX, refSIT, sp.cSpecCurve(Rgn, loc).cSpec.idx)
                                Else
                                    sSI = Double.NegativeInfinity
                                End If
                            End If
                        End If
                    End If

                    ' Years to breast height comes from one of three sources, tried in order: a
                    ' linked column, a known or converted site index, or age and height.
                    If Y2BH_in <> -1 Then
                        If IsNumeric(cBatch.cFiles(FileID).inputCells(Y2BH_in, r)) Then
                            Y2BH = Convert.ToDouble(cBatch.cFiles(FileID).inputCells(Y2BH_in, r))
                        Else
                            Y2BH = Double.NegativeInfinity
                        End If
                        ' With a years-to-breast-height column but no site index source, site
                        ' index is computed from height and age. The GI site index is tried only
                        ' when the breast-height age, either given directly or converted with the
                        ' linked years, lies in 1..50 inclusive.
                        If SI = -1 And Not (refSI <> -1 And refSpec <> -1) And Age <> -1 And Height <> -1 Then
                            sSI = calcSite(idx, ht, ag, AgeType, Est)
                            ' The giIDX curve as below, with a total age converted by the linked years.
                            If giIDX <> -1 Then
                                If AgeType = eAgeType.Breast Then tAge = ag Else tAge = calcAgeBreastHeight(idx, ag, Y2BH)
                                If (tAge >= 1 And tAge <= 50) Then gSI = calcSite(giIDX, ht, tAge, eAgeType.Breast, eEstimate.Direct)
                            End If
                        End If
                    ElseIf SI <> -1 Or (refSI <> -1 And refSpec <> -1) Then
                        ' Site index is given or converted, so years to breast height is derived
                        ' from it on the main curve.
                        Y2BH = calcY2BH(idx, sSI)
                    Else
                        ' Derives the chain site index, then years to breast height, then the
                        ' converted age. A GI site index uses the given age when it is a
                        ' breast-height age, and the converted one otherwise, each only within
                        ' 1..50.
                        If Age <> -1 And Height <> -1 Then
                            sSI = calcSite(idx, ht, ag, AgeType, Est)
                            Y2BH = calcY2BH(idx, sSI)
                            tAge = calcAgeBreastHeight(idx, ag, Y2BH)
                            If giIDX <> -1 Then
                                If AgeType = eAgeType.Breast Then
                                    If (ag >= 1 And ag <= 50) Then gSI = calcSite(giIDX, ht, ag, eAgeType.Breast, eEstimate.Direct)
                                Else
                                    If (tAge >= 1 And tAge <= 50) Then gSI = calcSite(giIDX, ht, tAge, eAgeType.Breast, eEstimate.Direct)
                                End If
                            End If
                        Else
                            ' Without age and height nothing can be derived, so the age and years
                            ' columns come out empty.
                            Y2BH = Double.NegativeInfinity
                        End If
                    End If
                    ' tAge ends up as the age of the other kind from the input: the total age when
                    ' a breast-height age was given, and the breast-height age when a total age
                    ' was given. The BHAge and TotalAge output columns both print this value.
                    If Y2BH <> Double.NegativeInfinity Then
                        If AgeType = eAgeType.Breast Then
                            tAge = calcAgeTotal(idx, ag, Y2BH)
                        Else
                            tAge = calcAgeBreastHeight(idx, ag, Y2BH)
                        End If
                    Else
                        tAge = Double.NegativeInfinity
                    End If
                    ' Fills outVal in OutType order for this row.
                    For o As Integer = 0 To OutType.GetUpperBound(0)
                        Select Case OutType(o)
                            Case eBCalc.HeightAgeSiteSmooth
                                outVal(o) = calcHeightSmooth(idx, sSI, ag, Y2BH, AgeType, sAge, sHeight)
                            Case eBCalc.HeightAgeSiteOld
                                outVal(o) = calcHeight(idx, sSI, ag, Y2BH, AgeType)
                            Case eBCalc.AgeBreastHeightSite
                                outVal(o) = calcAge(idx, sSI, ht, Y2BH, eAgeType.Breast, False, False)
                            Case eBCalc.AgeTotalHeightSite
                                outVal(o) = calcAge(idx, sSI, ht, Y2BH, eAgeType.Total, False, False)
                            Case eBCalc.SiteAgeHeight
                                ' The GI-based site index is preferred when one was computed;
                                ' otherwise this falls back to the curve-based value, which
                                ' SiteNoGIAgeHeight always uses.
                                If gSI <> Double.NegativeInfinity Then
                                    outVal(o) = gSI
                                Else
                                    outVal(o) = sSI
                                End If
                            Case eBCalc.SiteNoGIAgeHeight
                                outVal(o) = sSI
                            Case eBCalc.SiteConversion
                                outVal(o) = sSI
                            Case Else
                                outVal(o) = Double.NaN
                        End Select
                    Next
                End If
                ' Second pass over the template, using the same filters as the first. xIdx follows
                ' colOutIdx and oIdx follows OutType, so each string lands in the matching column.
                With cBatch.cTemplate
                    Dim oIdx As Integer = -1
                    Dim xIdx As Integer = -1
                    For c = 0 To .cColOut.GetUpperBound(0)
                        If .cColOut(c).Useable And .cColOut(c).Display Then
                            xIdx += 1
                            If .cColOut(c).ColInID = -1 Then
                                If sp Is Nothing Then
                                    ' Every calculated column is blank for an unmatched species,
                                    ' while linked input columns are still copied.
                                    cBatch.cFiles(FileID).OutputCells(xIdx, r) = "" 'return empty if missing species
                                Else
                                    Select Case .cColOut(c).eCalcType
                                        Case eBCalc.BHAge, eBCalc.TotalAge
                                            ' The empty check tests Y2BH rather than tAge, because
                                            ' tAge was set to negative infinity exactly when Y2BH
                                            ' was.
                                            If Double.IsNaN(tAge) Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = "n/c"
                                            ElseIf Double.IsNegativeInfinity(Y2BH) Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = ""
                                            Else
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = tAge.ToString(.cColOut(c).sFormat)
                                            End If
                                        Case eBCalc.YearsToBH
                                            If Double.IsNaN(Y2BH) Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = "n/c"
                                            ElseIf Double.IsNegativeInfinity(Y2BH) Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = ""
                                            Else
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = Y2BH.ToString(.cColOut(c).sFormat)
                                            End If

                                        Case eBCalc.SiteConversion, eBCalc.HeightAgeSiteSmooth, eBCalc.HeightAgeSiteOld, eBCalc.SiteAgeHeight, eBCalc.SiteNoGIAgeHeight, eBCalc.AgeBreastHeightSite, eBCalc.AgeTotalHeightSite
                                            oIdx += 1
                                            If Double.IsNaN(outVal(oIdx)) Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = "n/c"
                                            ElseIf Double.IsNegativeInfinity(outVal(oIdx)) Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = ""
                                            Else
                                                ' The scaler is applied only to finite values before
                                                ' formatting; for example, 18.5 with a dScaler of 10
                                                ' is written as 185 in the column's format.
                                                If .cColOut(c).dScaler <> 1 Then outVal(oIdx) *= .cColOut(c).dScaler
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = outVal(oIdx).ToString(.cColOut(c).sFormat)
                                            End If

                                        Case eBCalc.SpeciesName
                                            cBatch.cFiles(FileID).OutputCells(xIdx, r) = sp.name
                                        Case eBCalc.SiteIndexSpecies
                                            ' These descriptive columns use the per-row Rgn and
                                            ' loc used in the calculation above.
                                            If sp.cSpecCurve(Rgn, loc).cSpec Is Nothing Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = "not specified"
                                            Else
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = sp.cSpecCurve(Rgn, loc).cSpec.name
                                            End If
                                        Case eBCalc.SiteIndexSpeciesCode
                                            If sp.cSpecCurve(Rgn, loc).cSpec Is Nothing Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = "??"
                                            Else
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = sp.cSpecCurve(Rgn, loc).cSpec.code
                                            End If
                                        Case eBCalc.Curve
                                            cBatch.cFiles(FileID).OutputCells(xIdx, r) = sp.cSpecCurve(Rgn, loc).cCurv.CurveName
                                        Case eBCalc.CurveID
                                            cBatch.cFiles(FileID).OutputCells(xIdx, r) = sp.cSpecCurve(Rgn, loc).cCurv.cidx.ToString
                                        Case eBCalc.GICurve
                                            If sp.cSpecCurve(Rgn, loc).cGI Is Nothing Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = ""
                                            Else
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = sp.cSpecCurve(Rgn, loc).cGI.CurveName
                                            End If
                                        Case eBCalc.GICurveID
                                            If sp.cSpecCurve(Rgn, loc).cGI Is Nothing Then
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = ""
                                            Else
                                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = sp.cSpecCurve(Rgn, loc).cGI.cidx.ToString
                                            End If
                                        Case Else
                                            cBatch.cFiles(FileID).OutputCells(xIdx, r) = "???"
                                    End Select
                                End If
                            ElseIf cBatch.cFiles(FileID).inputCells(.cColOut(c).ColInID, r) IsNot Nothing Then
                                Dim s As String = cBatch.cFiles(FileID).inputCells(.cColOut(c).ColInID, r).Trim
                                If IsNumeric(s) Then
                                    s = (Convert.ToDouble(s) * .cColOut(c).dScaler).ToString(.cColOut(c).sFormat)
                                End If
                                cBatch.cFiles(FileID).OutputCells(xIdx, r) = s
                            End If

                        End If
                    Next c
                End With
            Next
        End With
        ' Stamped after every run, preview runs included.
        cBatch.cFiles(FileID).ProcessedOn = Now
    End Sub

    Private Sub tsbPlotsy_Click(sender As Object, e As EventArgs) Handles tsbPlotsy.Click
        PlotResults()

    End Sub

    ''' <summary>
    ''' Writes the new check state into the column's Display flag only while AllowCheck is set; any
    ''' other check change is undone by restoring the current value.
    ''' </summary>
    Private Sub lstOutput_ItemCheck(sender As System.Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstOutput.ItemCheck
        If AllowCheck Then
            CType(CType(sender, System.Windows.Forms.CheckedListBox).Items(e.Index), modColumns.clsColumnOut).Display = (e.NewValue = Windows.Forms.CheckState.Checked)
        Else
            e.NewValue = e.CurrentValue
        End If
    End Sub

    ''' <summary>
    ''' A click with X below 15 finds the item whose rectangle contains Y. It flips that item's
    ''' check with AllowCheck raised so the ItemCheck handler accepts it, records a template change
    ''' and redraws; clicks further right do nothing here.
    ''' </summary>
    Private Sub lst_MouseClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstOutput.MouseClick
        Dim lst As System.Windows.Forms.CheckedListBox = CType(sender, System.Windows.Forms.CheckedListBox)
        If e.X < 15 Then
            For i As Integer = 0 To lst.Items.Count - 1
                If e.Y >= lst.GetItemRectangle(i).Top Then
                    If e.Y <= lst.GetItemRectangle(i).Bottom Then
                        AllowCheck = True
                        If lst.GetItemChecked(i) Then
                            lst.SetItemCheckState(i, System.Windows.Forms.CheckState.Unchecked)
                        Else
                            lst.SetItemCheckState(i, System.Windows.Forms.CheckState.Checked)
                        End If
                        cBatch.cTemplate.NumChanges += 1
                        cBatch.cTemplate.ChangedOn = Now
                        AllowCheck = False
                        ShowBatch(True)
                        ShowOutCols(-1)
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub lstOutput_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lstOutput.MouseDoubleClick
        EditColumnOut()
    End Sub

    ''' <summary>
    ''' Opens the column dialog preloaded from the selected clsColumnOut and copies every field back
    ''' only on OK. The batch view is redrawn either way.
    ''' </summary>
    Private Sub EditColumnOut()
        If lstOutput.SelectedIndex = -1 Then
            modSiteTools.AddMsg("Please select an item to edit.", eMsgTyp.info)
            Exit Sub
        End If
        Dim f As New frmColOut
        Dim outc As clsColumnOut = CType(lstOutput.SelectedItem, clsColumnOut)
        f.cmbFormat.Items.Clear()
        f.cmbFormat.Items.AddRange(sFormat)
        f.txtName.Text = outc.Header
        ' Name and units are editable for calculated columns and user-defined inputs only; the
        ' other linked inputs keep their fixed header.
        If outc.ColInID <> -1 Then
            If cBatch.cTemplate.cColIn(outc.ColInID).eType = eInput.UserDefined Then
                f.txtName.Enabled = True
                f.txtUnits.Enabled = True
            Else
                f.txtName.Enabled = False
                f.txtUnits.Enabled = False
            End If
        Else
            f.txtName.Enabled = True
            f.txtUnits.Enabled = True
        End If
        f.chkProcess.Checked = outc.Display
        f.numColWidth.Value = outc.ColWidth
        f.numCharFrom.Value = outc.CharFrom
        f.numCharWidth.Value = outc.CharWidth
        ' The search starts at item 1, and when no format matches, item 0 is selected.
        For i = 1 To f.cmbFormat.Items.Count - 1
            If outc.sFormat = f.cmbFormat.Items(i).ToString Then
                f.cmbFormat.SelectedIndex = i
                Exit For
            End If
        Next
        If f.cmbFormat.SelectedIndex = -1 Then f.cmbFormat.SelectedIndex = 0
        f.txtUnits.Text = outc.sUnits
        ' Assigning a value outside the control's Minimum..Maximum raises
        ' ArgumentOutOfRangeException, so a stored scaler must fit the dialog's range.
        f.numScaler.Value = Convert.ToDecimal(outc.dScaler)
        Select Case outc.Align
            Case modReport.eAlign.Left
                f.optLeft.Checked = True
            Case modReport.eAlign.Middle
                f.optCenter.Checked = True
            Case modReport.eAlign.Right
                f.optRight.Checked = True
        End Select
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If f.txtName.Enabled Then
                outc.Header = f.txtName.Text
                If outc.ColInID <> -1 Then
                    ' Renaming a user-defined column also renames its input column so both keep
                    ' the same name.
                    If cBatch.cTemplate.cColIn(outc.ColInID).eType = eInput.UserDefined Then
                        cBatch.cTemplate.cColIn(outc.ColInID).Name = outc.Header
                    End If
                End If
            End If

            outc.ColWidth = f.numColWidth.Value
            outc.CharFrom = f.numCharFrom.Value
            outc.CharWidth = f.numCharWidth.Value
            outc.Display = f.chkProcess.Checked
            outc.sFormat = f.cmbFormat.SelectedItem.ToString
            ' Every digit 3 and 2 in the units becomes a superscript, so "m3/ha" becomes "m³/ha"
            ' and "m2" becomes "m²".
            outc.sUnits = f.txtUnits.Text.Replace("3", "³").Replace("2", "²")
            outc.dScaler = Convert.ToDouble(f.numScaler.Value)


            If f.optLeft.Checked Then
                outc.Align = modReport.eAlign.Left
            ElseIf f.optCenter.Checked Then
                outc.Align = modReport.eAlign.Middle
            ElseIf f.optRight.Checked Then
                outc.Align = modReport.eAlign.Right
            End If

            cBatch.cTemplate.NumChanges += 1
            cBatch.cTemplate.ChangedOn = Now
        End If
        f.Dispose()
        ShowBatch(True)
    End Sub

    ''' <summary>
    ''' The selected species code is captured before the dialog so ShowAllSpecies can reselect it
    ''' after the list is rebuilt; it is blank when nothing was selected.
    ''' </summary>
    Private Sub EditAllSpecies()
        Dim f As New frmSpecies
        Dim CurSpecCode As String = ""
        If cmbAllSpecies.SelectedItem IsNot Nothing Then CurSpecCode = CType(cmbAllSpecies.SelectedItem, clsAllSpecies).code
        f.ShowDialog()
        f.Dispose()
        ShowAllSpecies(CurSpecCode)
        showIntBat()
    End Sub

    Private Sub mnuEditAllSpeciesList_Click(sender As Object, e As EventArgs) Handles mnuEditAllSpeciesList.Click
        EditAllSpecies()
    End Sub

    Private Sub tsmExit_Click(sender As Object, e As EventArgs) Handles tsmExit.Click
        Me.Close()
    End Sub

    Private Sub tsmAbout_Click(sender As Object, e As EventArgs) Handles tsmAbout.Click
        Dim f As New frmAbout
        f.ShowDialog()
        f.Dispose()
    End Sub

    Private Sub mnuAxisEdit_Click(sender As System.Object, e As System.EventArgs) Handles mnuAxisEdit.Click
        ' SourceControl identifies which axis list opened the context menu, so one handler serves
        ' both lists.
        Dim lst As CheckedListBox = CType(cmsAxis.SourceControl, CheckedListBox)
        Dim curIndex As Integer = lst.SelectedIndex
        If curIndex = -1 Then
            modSiteTools.AddMsg("Please select an item to edit.", eMsgTyp.info)
            Exit Sub
        End If
        EditAxisItem(lst, curIndex)
    End Sub

    Private Sub mnuAxisDelete_Click(sender As System.Object, e As System.EventArgs) Handles mnuAxisRemove.Click
        Dim lst As CheckedListBox = CType(cmsAxis.SourceControl, CheckedListBox)
        Dim curIndex As Integer = lst.SelectedIndex
        If curIndex = -1 Then
            modSiteTools.AddMsg("Please select an item to delete.", eMsgTyp.info)
            Exit Sub
        End If

        ' The list Tag selects the range, and its items must stay index-aligned with cItem.
        ' Deleting index 1 of 4 moves items 2 and 3 down to 1 and 2, then trims the array to upper
        ' bound 2.
        Dim inIdx As eFieldsIn = CType(lst.Tag, eFieldsIn)
        For i = curIndex + 1 To lst.Items.Count - 1
            cInteractive.cRange(inIdx).cItem(i - 1) = cInteractive.cRange(inIdx).cItem(i)
        Next
        lst.Items.RemoveAt(curIndex)
        ' Deleting the only item trims the array to upper bound -1.
        ReDim Preserve cInteractive.cRange(inIdx).cItem(cInteractive.cRange(inIdx).cItem.GetUpperBound(0) - 1)
        cInteractive.cRange(inIdx).UpdateValues()

        RefreshReport()
    End Sub

    Private Sub mnuAxisAdd_Click(sender As System.Object, e As System.EventArgs) Handles mnuAxisAdd.Click
        Dim lst As CheckedListBox = CType(cmsAxis.SourceControl, CheckedListBox)
        NewAxisItem(lst)
    End Sub

    ''' <summary>
    ''' Shared by both axis lists; the sender decides which list and range are edited.
    ''' </summary>
    Private Sub lstAxis_MouseDoubleClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lstAxisX.MouseDoubleClick, lstAxisY.MouseDoubleClick

        Dim lst As CheckedListBox = CType(sender, CheckedListBox)
        Dim curIndex As Integer = lst.SelectedIndex
        If curIndex = -1 Then
            modSiteTools.AddMsg("Please select an item to edit.", eMsgTyp.info)
            Exit Sub
        End If
        EditAxisItem(lst, curIndex)

    End Sub
    ''' <summary>
    ''' A blank range item is filled through the dialog. On OK it is appended, checked, to both the
    ''' list and the matching cItem array, keeping them aligned; Cancel adds nothing.
    ''' </summary>
    Private Sub NewAxisItem(lst As CheckedListBox)
        Dim curRange As New clsRangeItem("")
        Dim f As New frmAxis
        f.SetValues(curRange)
        f.Text = "Add Row/Column"
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            AllowCheck = True
            lst.Items.Add(curRange, True)
            Dim inIdx As eFieldsIn = CType(lst.Tag, eFieldsIn)
            ReDim Preserve cInteractive.cRange(inIdx).cItem(cInteractive.cRange(inIdx).cItem.GetUpperBound(0) + 1)
            cInteractive.cRange(inIdx).cItem(cInteractive.cRange(inIdx).cItem.GetUpperBound(0)) = curRange
            cInteractive.cRange(inIdx).UpdateValues()
            AllowCheck = False
            RefreshReport()
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' No values are copied back here, so on OK UpdateValues works from whatever state the list's
    ''' clsRangeItem holds after the dialog.
    ''' </summary>
    Private Sub EditAxisItem(lst As CheckedListBox, curItemID As Integer)
        Dim curRange As clsRangeItem = CType(lst.Items(curItemID), clsRangeItem)
        Dim f As New frmAxis
        f.SetValues(curRange)
        f.Text = "Edit Row/Column"
        If f.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim inIdx As eFieldsIn = CType(lst.Tag, eFieldsIn)
            cInteractive.cRange(inIdx).UpdateValues()
            RefreshReport()
        End If
        f.Dispose()
    End Sub

End Class
