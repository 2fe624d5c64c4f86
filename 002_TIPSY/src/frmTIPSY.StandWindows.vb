' Draws the stand list and runs recalculation for the stand window. The list holds a mixed
' hierarchy: stands, treatment units, species, fertilization entries, error messages and "+ add"
' placeholders. Each row is coloured and indented according to its kind. A change of selection
' hides the open edit panels and rebuilds a cached small map bitmap, which pnlMap_Paint later
' draws. CalcStands computes one stand into cStandGraph and the stand report table. UpdateBaseCase
' runs it for the base-case stand first, moves that graph into cBaseCaseGraph, and then recomputes
' the selected stand. Option Compare Text makes every string comparison here case-insensitive,
' such as sUnits = "[]" and sName = "".
Option Compare Text

Imports Microsoft.Web.WebView2.Core
Imports System.Runtime.InteropServices

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

#Region "things shared among forms"
#End Region


#Region "stand windows"

    ''' <summary>
    ''' Owner-draw handler for lstStand. It first works out the row's enumStandPart, which indexes
    ''' the brLightGrounds and brDarkColour brush arrays. It then draws kind-specific text at x
    ''' offsets taken from iWidthSplitter.
    ''' </summary>
    Private Sub lstStand_DrawItem(sender As System.Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstStand.DrawItem
        ' WinForms can raise DrawItem with index -1, for example for an empty list; there is no
        ' item to draw then.
        If e.Index = -1 Then Exit Sub

        ' Builds the colour brushes on first use, while brLightGrounds is still empty (upper bound
        ' -1).
        If brLightGrounds.GetUpperBound(0) = -1 Then MakeStandColors()
        Dim brBackground As Brush
        ' Indentation columns: 9 ends the left bar, 36 is where treatment-unit content starts, and
        ' 54 is where species-level error text starts.
        Dim iWidthSplitter() As Integer = {9, 36, 54}
        Dim o As Object = lstStand.Items(e.Index)
        Dim rBounds As Rectangle = e.Bounds
        Dim ePart As enumStandPart
        If TypeOf o Is clsStand Then
            ePart = enumStandPart.stand
        ElseIf TypeOf o Is clsError Then
            Dim cE As clsError = CType(o, clsError)
            If cE.eErrorType = enumErrorType.ErrorHideResults Then
                ePart = enumStandPart.msgError
            ElseIf cE.eErrorType = enumErrorType.TSRerror Then
                ePart = enumStandPart.msgTSR
            Else
                ePart = enumStandPart.msgwarning
            End If
        ElseIf TypeOf o Is clsProcessingError Then
            ePart = enumStandPart.msgError
        ElseIf TypeOf o Is clsTreatmentUnit Then
            ePart = enumStandPart.treatmentUnitPla
            If CType(o, clsTreatmentUnit).ePNC <> TIPSY.enumPNC._default Then ePart = enumStandPart.treatmentUnitNat

        ElseIf TypeOf o Is clsSpecies Then
            ePart = enumStandPart.speciesCon
            Dim cS As clsSpecies = CType(o, clsSpecies)
            If (cS.cSpecVRI IsNot Nothing) AndAlso (cS.cSpecVRI.isDeciduous = True) Then
                ePart = enumStandPart.speciesDec
            End If
        ElseIf TypeOf o Is clsFert Then
            ePart = enumStandPart.fertilization

        ElseIf TypeOf o Is clsAddItem Then
            ' An add placeholder carries the kind of item it adds, so it takes that kind's colour.
            ePart = CType(o, clsAddItem).eTypeToAdd
        Else
            ePart = enumStandPart.none
        End If

        ' The selected row swaps roles: it is filled with the dark colour and its text uses the
        ' light colour. Other rows get a light fill and WindowText text.
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            brBackground = brLightGrounds(CInt(ePart))
            e.Graphics.FillRectangle(brDarkColour(CInt(ePart)), rBounds)
        Else
            brBackground = SystemBrushes.WindowText
            e.Graphics.FillRectangle(brLightGrounds(CInt(ePart)), rBounds)
        End If

        ' Every row except a stand row gets a 9-pixel bar at the far left in brush 1, closed by a
        ' black divider at x = 8. This makes child rows look nested under their stand.
        If ePart <> enumStandPart.stand Then
            Dim rBar As Rectangle = rBounds
            rBar.Width = iWidthSplitter(0)
            rBar.X = 0

            e.Graphics.FillRectangle(brLightGrounds(1), rBar)
            Dim x As Integer = iWidthSplitter(0)
            e.Graphics.DrawLine(Pens.Black, x - 1, rBounds.Top, x - 1, rBounds.Bottom)
        End If

        If TypeOf o Is clsStand Then
            Dim cS As clsStand = CType(o, clsStand)
            e.Graphics.DrawString("Stand: ", e.Font, Brushes.SaddleBrown, e.Bounds.X, e.Bounds.Y + 2)

            Dim sTxt As String = cS.ToString

            ' Keeps the name within 30 characters: 27 characters plus "...". A 35-character name
            ' shows its first 27 characters and then the ellipsis.
            If sTxt.Length > 30 Then
                sTxt = sTxt.Substring(0, 27) & "..."
            End If

            e.Graphics.DrawString(sTxt, e.Font, brBackground,
                                  e.Bounds.X + iWidthSplitter(1), e.Bounds.Y + 2)
            ' Stand fields go at fixed pixel offsets 230, 280 and 316, so they line up with the TU
            ' and species columns below.
            e.Graphics.DrawString(cS.GetValue(54, "desc"), e.Font,
                                  brBackground, e.Bounds.X + 230, e.Bounds.Y + 2)
            e.Graphics.DrawString(cS.GetValue(11), e.Font,
                                  brBackground, e.Bounds.X + 280, e.Bounds.Y + 2)
            e.Graphics.DrawString(cS.GetValue(18, "#,0.0", , " ha"), e.Font,
                                  brBackground, e.Bounds.X + 316, e.Bounds.Y + 2)

        ElseIf TypeOf o Is clsError Then
            Dim cErr As clsError = CType(o, clsError)
            Dim cTU As clsTreatmentUnit = Nothing
            Dim cS As clsSpecies = Nothing
            Dim lX As Integer = e.Bounds.X
            ' Error text is indented to match the item it belongs to: stand errors at 9, TU and
            ' fertilization errors at 36, and species errors at 54.
            If TypeOf cErr.oSection Is clsStand Then
                lX = iWidthSplitter(0)
            ElseIf TypeOf cErr.oSection Is clsTreatmentUnit Then
                cTU = CType(cErr.oSection, clsTreatmentUnit)
                lX = iWidthSplitter(1)
            ElseIf TypeOf cErr.oSection Is clsSpecies Then
                cS = CType(cErr.oSection, clsSpecies)
                cTU = cS.cTU
                lX = iWidthSplitter(2)
            ElseIf TypeOf cErr.oSection Is clsFert Then
                lX = iWidthSplitter(1)
            End If
            ' Repaints the owning TU's colour band between 9 and 36, so the error row sits
            ' visually inside its treatment unit. For a species error, cTU comes from the species'
            ' parent.
            If cTU IsNot Nothing Then
                Dim rBar As Rectangle = rBounds
                rBar.X = iWidthSplitter(0)
                rBar.Width = iWidthSplitter(1) - iWidthSplitter(0)
                ' One extra pixel of height makes the band touch the band on the next row, so the
                ' colours run unbroken down the list.
                rBar.Height += 1
                ePart = enumStandPart.treatmentUnitPla
                If cTU.ePNC <> TIPSY.enumPNC._default Then ePart = enumStandPart.treatmentUnitNat
                e.Graphics.FillRectangle(brLightGrounds(ePart), rBar)
            End If
            If cS IsNot Nothing Then
                Dim rBar As Rectangle = rBounds
                rBar.X = iWidthSplitter(1)
                rBar.Width = iWidthSplitter(2) - iWidthSplitter(1)
                rBar.Height += 1
                ePart = enumStandPart.speciesCon
                If (cS.cSpecVRI IsNot Nothing) AndAlso (cS.cSpecVRI.isDeciduous = True) Then
                    ePart = enumStandPart.speciesDec
                End If
                e.Graphics.FillRectangle(brLightGrounds(ePart), rBar)
            End If
            ' The heading text follows the error type. Warning and TSRerror have their own labels,
            ' and every other type reads "Error:".
            If cErr.eErrorType = enumErrorType.Warning Then
                e.Graphics.DrawString("Warning: " & cErr.sTitle, e.Font, brBackground, lX, e.Bounds.Y + 2)
            ElseIf cErr.eErrorType = enumErrorType.TSRerror Then
                e.Graphics.DrawString("TSR Error: " & cErr.sTitle, e.Font, brBackground, lX, e.Bounds.Y + 2)
            Else
                e.Graphics.DrawString("Error: " & cErr.sTitle, e.Font, brBackground, lX, e.Bounds.Y + 2)
            End If

        ElseIf TypeOf o Is clsTreatmentUnit Then
            Dim cTU As clsTreatmentUnit = CType(o, clsTreatmentUnit)
            ' fntDispTU is always created and disposed here. fntDisp is a new strikeout font only
            ' for excluded TUs. Otherwise it is the caller's e.Font, which must not be disposed.
            Dim fntDisp As Font = e.Font
            Dim fntDispTU As Font = New Font(e.Font, FontStyle.Underline)
            If cTU.bExcludedTU Then
                brBackground = Brushes.DarkRed
                fntDisp = New Font(e.Font, FontStyle.Strikeout)
            End If
            ' A line across the top of each TU row separates it from the previous unit's rows.
            e.Graphics.DrawLine(Pens.Black, iWidthSplitter(0), rBounds.Top, rBounds.Right, rBounds.Top)
            e.Graphics.DrawString("TU: ", fntDisp, Brushes.MediumBlue, iWidthSplitter(0), e.Bounds.Y + 2)

            Dim sTUstring As String = cTU.GetValue(0, , False).Trim
            ' The percentage share is shown only when the stand has more than one treatment unit,
            ' that is, an upper bound above 0.
            If cTU.cStand.cTreatmentUnit.GetUpperBound(0) > 0 Then
                ' A value of -1 marks that no proportion is stored, and the displayed figure is
                ' then wrapped in square brackets. The same -1 convention applies to dRefStemsHa
                ' below.
                If cTU.dProportionPercent = -1 Then
                    sTUstring &= "  [" & cTU.GetValue(14, "0.0", False) & "%]"
                Else
                    sTUstring &= "  " & cTU.GetValue(14, "0.0", False) & "%"
                End If
            End If

            ' iRefAge is an Integer used as a Boolean: any non-zero age shows SPH at the reference
            ' age, for example "1,600 SPH @ 15 yrs". Zero shows field 15 alone.
            If cTU.iRefAge Then
                If cTU.dRefStemsHa = -1 Then
                    sTUstring &= "  [" & cTU.dCalcRefSPH.ToString("#,0") & " SPH]" &
                                    " @ " & cTU.GetValue(9, , False) & " yrs"
                Else
                    sTUstring &= "  " & cTU.GetValue(10, "#,0", False) & " SPH" &
                                " @ " & cTU.GetValue(9, , False) & " yrs"
                End If
            Else
                If cTU.dRefStemsHa = -1 Then
                    sTUstring &= "  [" & cTU.GetValue(15, "#,0", False) & " SPH]"
                Else
                    sTUstring &= "  " & cTU.GetValue(15, "#,0", False) & " SPH"
                End If
            End If
            ' Thinning text appears only when PCT is on and the PCT density is above 0 and below
            ' the calculated initial density. For example, 1,200 against an initial 2,000 shows
            ' it, and 2,500 does not.
            If cTU.bPCT Then
                If cTU.dPCTstemsHa > 0 Then
                    If cTU.dPCTstemsHa < cTU.dCalcInitialSPH Then
                        sTUstring &= " Thin: " & cTU.GetValue(8, "#,0", False) & " SPH"
                    End If
                End If
            End If

            e.Graphics.DrawString(sTUstring, fntDisp, brBackground, iWidthSplitter(1), e.Bounds.Y + 2)


            ' The GW label is drawn only for a TU whose ePNC is the default, the same case
            ' coloured as treatmentUnitPla.
            If cTU.ePNC = TIPSY.enumPNC._default Then
                Dim rLbl As Rectangle = New Rectangle(e.Bounds.X + 222, e.Bounds.Y + 2, 26, 14)
                e.Graphics.DrawString("GW", fntDispTU, Brushes.Blue, rLbl)
            End If

            Dim r As Rectangle = New Rectangle(e.Bounds.X + 262, e.Bounds.Y + 2, 36, 14)
            e.Graphics.DrawString("Comp", fntDispTU, Brushes.Blue, r, fmtR)

            Dim rSI As Rectangle = New Rectangle(e.Bounds.X + 314, e.Bounds.Y + 2, 26, 14)
            e.Graphics.DrawString("SI", fntDispTU, Brushes.Blue, rSI, fmtR)

            ' The strikeout font is disposed only when it was created above. In the normal case
            ' fntDisp still refers to e.Font.
            fntDispTU.Dispose()

            If cTU.bExcludedTU = True Then
                fntDisp.Dispose()
            End If

        ElseIf TypeOf o Is clsSpecies Then
            Dim cS As clsSpecies = CType(o, clsSpecies)

            ' Species rows repeat their parent TU's colour band from 9 to 36, with the same
            ' one-pixel overlap, so each species stays visually grouped under its unit.
            Dim rTUbar As Rectangle = rBounds
            rTUbar.X = iWidthSplitter(0)
            rTUbar.Width = iWidthSplitter(1) - iWidthSplitter(0)
            rTUbar.Height += 1
            ePart = enumStandPart.treatmentUnitPla
            If cS.cTU.ePNC <> TIPSY.enumPNC._default Then ePart = enumStandPart.treatmentUnitNat
            e.Graphics.FillRectangle(brLightGrounds(ePart), rTUbar)

            Dim fntDisp As Font = e.Font
            ' Species that are excluded, or that belong to an excluded TU, are drawn dark red with
            ' strikeout.
            If (cS.bExcludeSpecies = True) Or cS.cTU.bExcludedTU Then
                brBackground = Brushes.DarkRed
                fntDisp = New Font(e.Font, FontStyle.Strikeout)
            End If
            ' A zero proportion factor turns the text gray. This overrides the dark red colour but
            ' keeps any strikeout font.
            If cS.dCalcProportionFactor100 = 0 Then
                brBackground = Brushes.Gray
            End If

            Dim sExtra As String = ""
            ' Reference identity is checked by object reference, not by species code.
            If cS Is cS.cTU.cReferenceSpecies Then sExtra = " (reference)"
            e.Graphics.DrawString(cS.GetValue(0, , True), fntDisp, brBackground,
                                  e.Bounds.X + 36, e.Bounds.Y + 2)
            e.Graphics.DrawString(cS.GetValue(15, , True) & sExtra, fntDisp, brBackground,
                                  e.Bounds.X + 72, e.Bounds.Y + 2)

            If cS.cTU.ePNC = TIPSY.enumPNC._default Then
                If cS.dGWgainAmt <> 0 Then
                    ' When the gain holds -1, the percentage is drawn only if cSettingItems(enumSettings.GenWorthtGainDefault) is
                    ' non-zero. A gain of 0 is never drawn.
                    If (cS.dGWgainAmt <> -1) OrElse (cSettingItems(enumSettings.GenWorthtGainDefault).dVal <> 0) Then
                        Dim rPCT As Rectangle = New Rectangle(e.Bounds.X + 222, e.Bounds.Y + 2, 65, 14)
                        Dim sVal As String = cS.GetValue(7, "0.0", True)
                        If sVal <> "" Then
                            ' A bracketed value would leave the percent sign outside the bracket.
                            ' The Replace moves it inside: "[12.5]" becomes "[12.5]%" and then
                            ' "[12.5%]".
                            e.Graphics.DrawString((sVal & "%").Replace("]%", "%]"), fntDisp, brBackground, rPCT)
                        End If
                    End If
                End If
            End If
            Dim rCD As Rectangle = New Rectangle(e.Bounds.X + 262, e.Bounds.Y + 2, 40, 14)
            ' The same bracket adjustment is applied to field 1, formatted with no decimals.
            e.Graphics.DrawString((cS.GetValue(1, "0", True) & "%").Replace("]%", "%]"),
                                  fntDisp, brBackground, rCD, fmtR)

            Dim rSI As Rectangle = New Rectangle(e.Bounds.X + 314, e.Bounds.Y + 2, 26, 14)
            e.Graphics.DrawString(cS.dCalcSiteIndex.ToString("0.0"),
                                  fntDisp, brBackground, rSI, fmtR)

            ' This disposes only when the same condition created the strikeout font above.
            If (cS.bExcludeSpecies = True) Or cS.cTU.bExcludedTU Then fntDisp.Dispose()

        ElseIf TypeOf o Is clsFert Then
            Dim cF As clsFert = CType(o, clsFert)

            Dim fntDisp As Font = e.Font
            ' Disabled fertilization entries are drawn dark red with strikeout. The new font is
            ' disposed at the end of the branch.
            If cF.bEnabled = False Then
                brBackground = Brushes.DarkRed
                fntDisp = New Font(e.Font, FontStyle.Strikeout)
            End If

            e.Graphics.DrawString("Fertilization", fntDisp, brBackground, iWidthSplitter(0), e.Bounds.Y + 2)
            e.Graphics.DrawString("Year: " & cF.GetValue(1, "0"), fntDisp,
                                  brBackground, e.Bounds.X + 90, e.Bounds.Y + 2)
            e.Graphics.DrawString("Eff.: " & cF.GetValue(2, "0.00"), fntDisp,
                                  brBackground, e.Bounds.X + 162, e.Bounds.Y + 2)
            Dim iY As Integer = iWidthSplitter(0)
            ' A line along the bottom of the fertilization row, from the bar edge, separates it
            ' from the rows that follow.
            e.Graphics.DrawLine(Pens.Black, iY, rBounds.Bottom - 1, rBounds.Right, rBounds.Bottom - 1)

            If cF.bEnabled = False Then fntDisp.Dispose()

        ElseIf TypeOf o Is clsAddItem Then
            Dim cA As clsAddItem = CType(o, clsAddItem)

            ' Placeholder rows show the kind of item a click would add. Species placeholders keep
            ' the parent TU colour band so they sit inside that unit.
            Select Case cA.eTypeToAdd
                Case enumStandPart.speciesCon, enumStandPart.speciesDec

                    Dim rBar As Rectangle = rBounds
                    rBar.Width = iWidthSplitter(1) - iWidthSplitter(0)
                    rBar.X = iWidthSplitter(0)

                    ePart = enumStandPart.treatmentUnitPla
                    ' This assumes the species placeholder's parent is a treatment unit; the cast
                    ' fails for any other parent type.
                    If CType(cA.cParent, clsTreatmentUnit).ePNC <> TIPSY.enumPNC._default Then ePart = enumStandPart.treatmentUnitNat
                    e.Graphics.FillRectangle(brLightGrounds(ePart), rBar)

                    e.Graphics.DrawString("+ species", e.Font, Brushes.Blue, iWidthSplitter(1), e.Bounds.Y + 2)

                Case enumStandPart.treatmentUnitPla, enumStandPart.treatmentUnitNat

                    Dim iY As Integer = iWidthSplitter(0)
                    ' The TU placeholder is boxed by lines above and below, like a real TU row.
                    e.Graphics.DrawLine(Pens.Black, iY, rBounds.Top, rBounds.Right, rBounds.Top)
                    e.Graphics.DrawString("+ treatment unit (TU)", e.Font, Brushes.Blue, iWidthSplitter(0), e.Bounds.Y + 2)
                    e.Graphics.DrawLine(Pens.Black, iY, rBounds.Bottom - 1, rBounds.Right, rBounds.Bottom - 1)

                Case enumStandPart.fertilization
                    e.Graphics.DrawString("+ fertilization", e.Font, Brushes.Blue, iWidthSplitter(0), e.Bounds.Y + 2)
                    ' The fertilization placeholder gets a full-width line from x = 0, which
                    ' closes off the stand's block of rows.
                    e.Graphics.DrawLine(Pens.Black, 0, rBounds.Bottom, rBounds.Right, rBounds.Bottom)


            End Select
        End If


    End Sub

    ''' <summary>
    ''' Every selection change goes straight to StartEditing.
    ''' </summary>
    Private Sub lstStand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStand.SelectedIndexChanged
        StartEditing()

    End Sub

    ''' <summary>
    ''' Hides each visible edit panel, then shows the stand description or rebuilds the map.
    ''' cNextItemToEdit is the item about to be edited, or Nothing when no item editor follows.
    ''' </summary>
    Private Sub FinishEditing(cNextItemToEdit As Object)

        ' Each Hide routine receives the next item, so it can leave its panel open when the next
        ' item is of the same kind; see HideEditFert.
        If grpEditFert.Visible Then HideEditFert(cNextItemToEdit)
        If grpEditSpecies.Visible Then HideEditSpecies(cNextItemToEdit)
        If grpEditStand.Visible Then HideEditStand(cNextItemToEdit)
        If grpEditTU.Visible Then HideEditTU(cNextItemToEdit)

        ' HideQuickGraph saves the quick graph before hiding it.
        If grpQuickGraph.Visible Then
            HideQuickGraph()
        End If

        If grpErrorMsg.Visible Then
            HideEditIssue()
        End If

        ' When no item editor follows, the stand description panel is shown. If the selected stand
        ' has a shape, the cached map bitmap is redrawn for it.
        If cNextItemToEdit Is Nothing Then
            If (lstStands.cSelectedStand Is Nothing) OrElse (lstStands.cSelectedStand.cShape Is Nothing) Then
                pnlMap.Visible = False
            Else

                ' The old bitmap is disposed before it is replaced, so GDI resources are not held
                ' until garbage collection.
                If bSmallMap IsNot Nothing Then
                    bSmallMap.Dispose()
                    bSmallMap = Nothing
                End If

                ' The bitmap matches the panel size, because pnlMap_Paint draws it unscaled at the
                ' origin.
                bSmallMap = New Bitmap(pnlMap.Width, pnlMap.Height)
                Dim gSmallMap As Graphics = Graphics.FromImage(bSmallMap)
                ' MinMax is a value type here. The edits below change only this local copy, not
                ' the shape's stored extents.
                Dim mmBorder As typMinMax = lstStands.cSelectedStand.cShape.MinMax

                'force the borders to be square, so the whole map is shown
                Dim iDifference As Integer = (mmBorder.maxX - mmBorder.minX) - (mmBorder.maxY - mmBorder.minY)
                'greater than zero: expand width so height =width
                'less than zero: expand height so width = height
                If iDifference > 0 Then
                    ' Example: x from 0 to 400 and y from 0 to 200 give a difference of 200. minY
                    ' moves to -100 and maxY to 300, so both spans are 400 and the shape stays
                    ' centred.
                    mmBorder.minY -= iDifference \ 2
                    mmBorder.maxY = mmBorder.minY + (mmBorder.maxX - mmBorder.minX)
                Else
                    ' Example: x from 0 to 200 and y from 0 to 400 give a difference of -200. minX
                    ' moves to -100 and maxX to 300. Integer division truncates toward zero.
                    mmBorder.minX += (iDifference \ 2)
                    mmBorder.maxX = mmBorder.minX + (mmBorder.maxY - mmBorder.minY)
                End If

                'make the extents 10m bigger so the label is not on the edge
                mmBorder.minY -= 10000
                mmBorder.minX -= 10000
                mmBorder.maxY += 10000
                mmBorder.maxX += 10000
                ' One scale is used for both axes, which works because the extents are square. For
                ' example, a 200-pixel bitmap over a 20,400-unit extent gives about 0.0098 pixels
                ' per unit.
                Dim dScale As Double = CDbl(bSmallMap.Width) / CDbl(mmBorder.maxX - mmBorder.minX)

                modTIPSY.DrawMapSmall(bSmallMap, gSmallMap, lstStands.cSelectedStand.cShape,
                                     mmBorder, dScale, lstStands.cSelectedStand.shp_FullLabel)
                ' The Graphics object is disposed here, and the bitmap is kept in bSmallMap for
                ' painting.
                gSmallMap.Dispose()

                ' The map panel is shown only while the toolbar toggle is checked. With the toggle
                ' off, its visibility is left unchanged here.
                If tsbStandShowMap.Checked Then
                    pnlMap.Visible = True
                    pnlMap.Refresh()
                End If
            End If

            grpStandDesc.Visible = True
        Else
            grpStandDesc.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Paints the cached map, if there is one. The bitmap is already panel-sized, so it is drawn
    ''' unscaled.
    ''' </summary>
    Private Sub pnlMap_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlMap.Paint
        If bSmallMap IsNot Nothing Then
            e.Graphics.DrawImageUnscaled(bSmallMap, 0, 0)
        End If

    End Sub

    ''' <summary>
    ''' Builds the graph's line definitions. cGLX is the Year axis at index 0, and each graph column
    ''' x becomes line x + 1 in cGL, which has one entry per column.
    ''' </summary>
    Private Sub makeGraphLines(ByVal cG As clsGraph)
        cG.cGL = New clsGraphLine(cG.cGraphColumn.GetUpperBound(0)) {}
        Dim lsY As clsLineStyle = LookupLineStyle("line1")
        cG.cGLX = New clsGraphLine("Year", "yrs", 0, LookupColour("line1"), lsY, enumAllColumns.Year, -1)

        For x As Integer = 0 To cG.cGraphColumn.GetUpperBound(0)
            Dim sUnits As String = cG.cGraphColumn(x).sUnits
            ' Units of "[]" mean "use the default", so they are taken from the matching
            ' cAllColumns entry.
            If sUnits = "[]" Then sUnits = cAllColumns(cG.cGraphColumn(x).eAllColumn).sUnits
            ' Missing colour or line style objects are replaced with new defaults. The new objects
            ' are stored back on the column, so later calls find them set.
            If cG.cGraphColumn(x).cLineColour Is Nothing Then cG.cGraphColumn(x).cLineColour = New clsColor
            If cG.cGraphColumn(x).cLineStyle Is Nothing Then cG.cGraphColumn(x).cLineStyle = New clsLineStyle
            cG.cGL(x) = New clsGraphLine(getColLabel(cG.cGraphColumn(x)), sUnits, x + 1,
                                        cG.cGraphColumn(x).cLineColour, cG.cGraphColumn(x).cLineStyle, cG.cGraphColumn(x).eAllColumn, -1)
        Next


    End Sub

    ''' <summary>
    ''' Recalculates the selected stand, if any, over the global range.
    ''' </summary>
    Private Sub UpdateCurrentStand()
        If lstStands.cSelectedStand IsNot Nothing Then
            CalcStands(lstStands.cSelectedStand, glbRange)
        End If

    End Sub

    ''' <summary>
    ''' Computes the base-case graph. CalcStands always leaves its graph in cStandGraph, so that
    ''' graph is moved to cBaseCaseGraph and cStandGraph is cleared.
    ''' </summary>
    Private Sub UpdateBaseCase()
        If lstStands.cBaseCaseStand Is Nothing Then
            cBaseCaseGraph = Nothing
        Else
            CalcStands(lstStands.cBaseCaseStand, glbRange)
            cBaseCaseGraph = cStandGraph
            cStandGraph = Nothing
        End If

        ' This must run after the base-case calculation. Otherwise cStandGraph would end up
        ' holding the base case instead of the selected stand.
        UpdateCurrentStand()

    End Sub

    ''' <summary>
    ''' Computes one stand and refreshes the report table, the yield graph and the description. The
    ''' steps run in this order: report setup, PrepStand, graph setup, CalcStand, report and graph
    ''' calculation, then table rebuild.
    ''' </summary>
    Private Sub CalcStands(selectedStand As clsStand, curRange As clsRange)
        ' The table's scroll positions are saved here and restored once the rows are rebuilt, so a
        ' recalculation does not jump the view back to the top.
        Dim iHorz As Integer = entStand.scrHorz.Value
        Dim iVert As Integer = entStand.scrVert.Value

        ' An empty report or graph selection falls back to the first choice in the combo, when
        ' there is one.
        If (cmbReportStand.SelectedItem Is Nothing) AndAlso (cmbReportStand.Items.Count > 0) Then cmbReportStand.SelectedItem = cmbReportStand.Items(0)
        If (cmbGraphStands.SelectedItem Is Nothing) AndAlso (cmbGraphStands.Items.Count > 0) Then cmbGraphStands.SelectedItem = cmbGraphStands.Items(0)

        Dim cSpecificReport As New clsReport()
        cSpecificReport.cOutputReport = CType(cmbReportStand.SelectedItem, TIPSY.clsOutputReport)

        cSpecificReport.dataStand = New clsData()

        SetupReportColumns(entStand, cSpecificReport.cOutputReport, curRange)

        'most of the time, no columns are needed that require executetsr5
        'so start off assuming we don't need it
        Dim bNeedExecuteTSR5 As Boolean = False

        ' Column ids above 49 need the ExecuteTSR5 step. One such column in the report, or in the
        ' graph below, is enough to turn it on.
        For y As Integer = 0 To cSpecificReport.cOutputReport.cColumns.GetUpperBound(0)
            If cSpecificReport.cOutputReport.cColumns(y).eAllColumn > 49 Then bNeedExecuteTSR5 = True : Exit For
        Next

        PrepStand(selectedStand, curRange)
        ' A new graph is built only when a graph report is selected. Its columns are taken from
        ' that report's column list.
        If cmbGraphStands.SelectedItem IsNot Nothing Then
            'the graph stand
            cStandGraph = New clsGraph
            cStandGraph.Title = selectedStand.ToString

            With CType(cmbGraphStands.SelectedItem, TIPSY.clsOutputReport)
                cStandGraph.cGraphColumn = New TIPSY.clsOutputColumn(.cColumns.GetUpperBound(0)) {}
                For y As Integer = 0 To .cColumns.GetUpperBound(0)
                    cStandGraph.cGraphColumn(y) = .cColumns(y)
                    If cStandGraph.cGraphColumn(y).eAllColumn > 49 Then bNeedExecuteTSR5 = True
                Next
            End With

            makeGraphLines(cStandGraph)
        End If

        ' -1 means no failure year. CalcStand receives it and passes it on to the report and graph
        ' calculations.
        Dim iFailedYear As Integer = -1

        ' The per-age results from CalcStand feed both the report and the graph calculations.
        Dim cFMSGs() As clsSpeciesAgeHtData = CalcStand(selectedStand, curRange, iFailedYear, bNeedExecuteTSR5)

        ' calcStandReports fills the report's data holders: dataStand, dataTU, dataConDec and
        ' dataSpecies. The table below is built from these.
        calcStandReports(selectedStand, curRange, iFailedYear, cFMSGs, {cSpecificReport})

        'do graph stuff
        calcStandGraph(selectedStand, curRange, iFailedYear, cFMSGs, cStandGraph)

        updateYieldGraph(bGraphStands, gGraphStands, pnlStandGraph, 1)

        txtStandDescription.Text = CreateStandDescription(lstStands.cSelectedStand)
        updateStand(selectedStand)


        ' The table is rebuilt from scratch. A format starting with "[" means the column's default
        ' format is taken from cAllColumns.
        entStand.Rows.Clear()
        Dim rows(-1) As enTable.clsTableRow
        Dim fmt(cSpecificReport.cOutputReport.cColumns.GetUpperBound(0)) As String
        For y As Integer = 0 To cSpecificReport.cOutputReport.cColumns.GetUpperBound(0)
            If cSpecificReport.cOutputReport.cColumns(y).sFormat.StartsWith("[") Then
                fmt(y) = cAllColumns(cSpecificReport.cOutputReport.cColumns(y).eAllColumn).sFormat
            Else
                fmt(y) = cSpecificReport.cOutputReport.cColumns(y).sFormat
            End If
        Next
        ' Database layouts put three identifier cells in front of each data row: stand identifier,
        ' TU, and species or group. Data column c therefore lands in cell c + 3.
        Select Case cSpecificReport.cOutputReport.eReportType
            Case enumReportType.databaseByStand, enumReportType.databaseByTreatmentUnit, enumReportType.databaseByConDec, enumReportType.databaseByEachSpecies
                Dim data(-1) As clsData
                Select Case cSpecificReport.cOutputReport.eReportType
                    Case enumReportType.databaseByStand : data = {cSpecificReport.dataStand}
                    Case enumReportType.databaseByTreatmentUnit : data = cSpecificReport.dataTU
                    Case enumReportType.databaseByConDec : data = cSpecificReport.dataConDec
                    Case enumReportType.databaseByEachSpecies : data = cSpecificReport.dataSpecies
                End Select

                If data.GetUpperBound(0) > -1 Then
                    ' Starting at -1 and adding each block's row count gives the upper bound of
                    ' all rows. For example, blocks of 10 and 12 rows give 21. If every block is
                    ' Nothing it stays -1, which leaves rows empty.
                    Dim iRowCount As Integer = -1
                    For Each d As clsData In data
                        If d IsNot Nothing Then
                            iRowCount += d.data.GetUpperBound(0) + 1
                        End If
                    Next


                    ReDim rows(iRowCount)

                    Dim x As Integer = -1
                    For Each d As clsData In data
                        If d IsNot Nothing Then

                            For row As Integer = 0 To d.data.GetUpperBound(0)
                                Dim data2(d.data.GetUpperBound(1) + 3) As String
                                data2(0) = GetIdent(selectedStand, cSpecificReport.cOutputReport.eIdentifier)
                                ' A TU id of -1 marks a total over all units. An unnamed TU is
                                ' shown by its id number.
                                If d.tmpTUID = -1 Then
                                    data2(1) = "All"
                                ElseIf (d.cTU.sName = "") Then
                                    data2(1) = d.tmpTUID.ToString
                                Else
                                    data2(1) = d.cTU.sName
                                End If
                                ' Without a species id, tmpCDID selects the group: 0 is Conifer, 1
                                ' is Deciduous, and anything else is All.
                                If d.tmpSpID = -1 Then
                                    Select Case d.tmpCDID
                                        Case 0 : data2(2) = "Conifer"
                                        Case 1 : data2(2) = "Deciduous"
                                        Case Else : data2(2) = "All"
                                    End Select
                                Else
                                    data2(2) = d.cS.sSpeciesCode
                                End If
                                For column As Integer = 0 To d.data.GetUpperBound(1)
                                    ' NaN cells show the report's own null text.
                                    If Double.IsNaN(d.data(row, column)) Then
                                        data2(column + 3) = cSpecificReport.cOutputReport.sNullValue
                                    Else
                                        data2(column + 3) = d.data(row, column).ToString(fmt(column))
                                    End If
                                Next
                                x += 1
                                rows(x) = New enTable.clsTableRow(data2, Nothing, row)
                            Next
                        End If
                    Next
                End If
            ' The transposed layout is a single row: "Custom" followed by every value, column by
            ' column.
            Case enumReportType.transposed
                Dim d As clsData = cSpecificReport.dataStand
                ReDim rows(0)

                ' The upper bound is rows × columns, so the array holds one extra cell for
                ' "Custom". For example, 2 rows and 3 columns give 7 cells, filled in the order
                ' column 0 row 0, column 0 row 1, column 1 row 0, and so on.
                Dim data((d.data.GetUpperBound(0) + 1) * (d.data.GetUpperBound(1) + 1)) As String
                Dim counter As Integer = 0

                data(0) = "Custom"

                For y As Integer = 0 To d.data.GetUpperBound(1)
                    For row As Integer = 0 To d.data.GetUpperBound(0)
                        counter += 1
                        If Double.IsNaN(d.data(row, y)) Then
                            data(counter) = cSpecificReport.cOutputReport.sNullValue
                        Else
                            data(counter) = d.data(row, y).ToString(fmt(y))
                        End If
                    Next
                Next

                rows(0) = New enTable.clsTableRow(data, Nothing, 0)
            Case enumReportType.standard
                Dim d As clsData = cSpecificReport.dataStand
                ReDim rows(d.data.GetUpperBound(0))
                For row As Integer = 0 To d.data.GetUpperBound(0)
                    Dim data((d.data.GetUpperBound(1))) As String
                    For y As Integer = 0 To d.data.GetUpperBound(1)
                        If Double.IsNaN(d.data(row, y)) Then
                            ' In the standard layout, NaN cells are left blank instead of using
                            ' the report's null text.
                            data(y) = ""
                        Else
                            data(y) = d.data(row, y).ToString(fmt(y))
                        End If
                    Next
                    rows(row) = New enTable.clsTableRow(data, Nothing, row)
                Next
        End Select

        entStand.Rows.AddRange(rows)
        entStand.DrawTable()

        ' A saved scroll value is clamped to Maximum - LargeChange, the highest position a user
        ' can reach. For example, with a Maximum of 100 and a LargeChange of 20, a saved 95
        ' becomes 80.
        entStand.scrHorz.Value = Math.Min(iHorz, Math.Max(entStand.scrHorz.Minimum, entStand.scrHorz.Maximum - entStand.scrHorz.LargeChange))
        entStand.scrVert.Value = Math.Min(iVert, Math.Max(entStand.scrVert.Minimum, entStand.scrVert.Maximum - entStand.scrVert.LargeChange))


    End Sub
#End Region


#Region "tree species"

#End Region

#Region "fertilization"

    ''' <summary>
    ''' Keeps the fertilization panel open when the next item is also a fertilization entry, and
    ''' hides it for anything else, including Nothing.
    ''' </summary>
    Private Sub HideEditFert(obj As Object)

        If TypeOf obj Is clsFert Then

        Else
            grpEditFert.Visible = False
        End If


    End Sub

#End Region

#Region "quick graph"
    ''' <summary>
    ''' Saves the quick graph before hiding it, so closing the panel does not lose its settings.
    ''' </summary>
    Private Sub HideQuickGraph()
        SaveQuickGraph()
        grpQuickGraph.Visible = False

    End Sub
#End Region

#Region "error windows"
    ''' <summary>
    ''' Hides the error message panel.
    ''' </summary>
    Private Sub HideEditIssue()
        grpErrorMsg.Visible = False

    End Sub
#End Region

End Class
