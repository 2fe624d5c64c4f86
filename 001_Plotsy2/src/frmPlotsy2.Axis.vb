' Draws one axis of a page's graph (X, left Y1 or right Y2) onto cPG.g: ticks, optional grid
' lines, scale labels, the axis line and a title. Layout boxes from clsCalcLayout (ax, ay1, ay2
' and the plot area drw) are worked in layout units and divided by cPG.PixelInch at each drawing
' call. The overlay flag switches to the page's overlay template and axis objects, and the
' two-axis flag fades its colours and pushes its labels and title away from the main graph's.
' calcScale and ScaleDivisorCalc are written back onto the template axis as drawing proceeds.
Option Compare Text
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports System.Runtime.InteropServices.Marshal
Imports System.Security.Permissions
Imports System.Windows.Forms
Imports Plotsy2.modGraph
Imports Plotsy2.modPlotsy2
Imports Plotsy2.modType

Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Exits before any pen, brush or font is created when the axis object, its template axis or
    ''' its scale colour is missing. Y1 needs at least one entry in the Y axis array and Y2 needs
    ''' two. Template axis slots 0, 1 and 2 hold the X, Y1 and Y2 settings.
    ''' </summary>
    Private Sub AddAxis(ByVal cPG As clsPage, ByVal eAxis As eAxisType, ByVal cL As clsCalcLayout, Optional ByVal ov As Boolean = False,
                        Optional ByVal twoAxis As Boolean = False)

        ' draw X, Y1 or Y2 axis
        Dim ss, ee, s2, e2, sss, see As Single
        Dim g As Pen
        Dim mnrg As Pen
        Dim b As Brush
        Dim gridPen As Pen
        Dim titleBrush As Brush
        Dim t As String
        Dim sf As StringFormat
        Dim i As Double
        Dim fntAx As Font
        Dim axRec As RectangleF
        Dim cGT As clsGraphTemplate = Nothing
        Dim cA As clsGAxis = Nothing
        Dim ath As clsAxis = Nothing
        Dim ss3 As Single
        If ov Then
            cGT = cPG.cGTov
        Else
            cGT = cPG.cGT
        End If
        Select Case eAxis
            Case eAxisType.X
                If ov Then
                    cA = cPG.xAxisOv
                Else
                    cA = cPG.xAxis
                End If
                ath = cGT.cAxes(0)
                axRec = New RectangleF(cL.ax.x / cPG.PixelInch, cL.ax.y / cPG.PixelInch, cL.ax.wd / cPG.PixelInch, cL.ax.ht / cPG.PixelInch)
            Case eAxisType.Y1
                If ov Then
                    If cPG.yAxisOv.GetUpperBound(0) < 0 Then Exit Sub
                    cA = cPG.yAxisOv(0)
                Else
                    If cPG.yAxis.GetUpperBound(0) < 0 Then Exit Sub
                    cA = cPG.yAxis(0)
                End If
                ath = cGT.cAxes(1)
                axRec = New RectangleF(cL.ay1.x / cPG.PixelInch, cL.ay1.y / cPG.PixelInch, cL.ay1.wd / cPG.PixelInch, cL.ay1.ht / cPG.PixelInch)
            Case eAxisType.Y2
                If ov Then
                    If cPG.yAxisOv.GetUpperBound(0) < 1 Then Exit Sub
                    cA = cPG.yAxisOv(1)
                Else
                    If cPG.yAxis.GetUpperBound(0) < 1 Then Exit Sub
                    cA = cPG.yAxis(1)
                End If
                ath = cGT.cAxes(2)
                axRec = New RectangleF(cL.ay2.x / cPG.PixelInch, cL.ay2.y / cPG.PixelInch, cL.ay2.wd / cPG.PixelInch, cL.ay2.ht / cPG.PixelInch)
        End Select

        If cA Is Nothing Then Exit Sub
        If ath Is Nothing Then Exit Sub
        If ath.cScaleColourID Is Nothing Then Exit Sub
        ' An overlay shown beside a second set of axes gets every colour faded through
        ' MakeTransparentColour with OVopacity.
        If ov AndAlso twoAxis Then
            b = New SolidBrush(MakeTransparentColour(ath.cScaleColourID.SolidColour, OVopacity))
            g = New Pen(MakeTransparentColour(ath.cTicColourID.SolidColour, OVopacity), ath.cTicLineTypeID.Thickness / cPG.PixelInch)
            mnrg = New Pen(MakeTransparentColour(ath.cTicMinorColourID.SolidColour, OVopacity), ath.cTicMinorLineTypeID.Thickness / cPG.PixelInch)
            gridPen = New Pen(MakeTransparentColour(ath.cGridColourID.SolidColour, OVopacity), ath.cGridLineTypeID.Thickness / cPG.PixelInch)
            titleBrush = New SolidBrush(MakeTransparentColour(ath.cTitleColourID.SolidColour, OVopacity))
        Else
            b = New SolidBrush(ath.cScaleColourID.SolidColour)
            g = New Pen(ath.cTicColourID.SolidColour, ath.cTicLineTypeID.Thickness / cPG.PixelInch)
            mnrg = New Pen(ath.cTicMinorColourID.SolidColour, ath.cTicMinorLineTypeID.Thickness / cPG.PixelInch)
            gridPen = New Pen(ath.cGridColourID.SolidColour, ath.cGridLineTypeID.Thickness / cPG.PixelInch)
            titleBrush = New SolidBrush(ath.cTitleColourID.SolidColour)
        End If
        g.DashStyle = ath.cTicLineTypeID.LineTypeID
        mnrg.DashStyle = ath.cTicMinorLineTypeID.LineTypeID
        gridPen.DashStyle = ath.cGridLineTypeID.LineTypeID

        Dim fntSc As New Font(ath.cScaleFontID.fnt.FontFamily, ath.cScaleFontID.fnt.Size * cL.txtscl, ath.cScaleFontID.fnt.Style)
        t = ath.calcFmt
        sf = New StringFormat
        ' With no user divisor, ScaleDivisorCalc becomes the largest power of ten dividing the
        ' increment exactly: calcInc 5000 passes Mod 1, 10, 100 and 1000 but not 10000, giving
        ' 1000. Results of 100 or less reset to 1, so 200 keeps plain labels, and 0.5 fails Mod 1
        ' and stays 1. Only Y labels use it.
        If ath.ScaleDivisorUser = 0 And ath.calcInc > 0 Then
            Dim dv As Single
            dv = 1
            ath.ScaleDivisorCalc = dv
            Do While ath.calcInc Mod dv = 0
                ath.ScaleDivisorCalc = dv
                dv *= 10
            Loop
            If ath.ScaleDivisorCalc <= 100 Then
                ath.ScaleDivisorCalc = 1
            End If
        Else
            ath.ScaleDivisorCalc = ath.ScaleDivisorUser
        End If

        ' ss to ee is the major tick, iTicSizeLeft on one side of the axis line and iTicSizeRight
        ' on the other. ss3 to see is the minor tick, half the left size each side. s2 to e2 is
        ' the grid span across the plot. sss anchors labels 20 units past the outer tick end, or
        ' 120 for a faded overlay.
        Select Case eAxis
            Case eAxisType.X
                sf.LineAlignment = StringAlignment.Near
                sf.Alignment = StringAlignment.Center
                s2 = cL.ax.y / cPG.PixelInch
                e2 = (cL.ax.y - cL.ay1.ht) / cPG.PixelInch
                ss = (cL.ax.y + ath.iTicSizeLeft) / cPG.PixelInch
                ee = ss - (ath.iTicSizeRight + ath.iTicSizeLeft) / cPG.PixelInch
                ss3 = CSng((cL.ax.y + ath.iTicSizeLeft / 2) / cPG.PixelInch)
                see = ss3 - ath.iTicSizeLeft / cPG.PixelInch

                sss = ss + 20 / cPG.PixelInch
                If ov AndAlso twoAxis Then sss = ss + 120 / cPG.PixelInch
                ' calcScale is layout units per data unit: an X box 600 wide over 0 to 30 gives
                ' 20, so value 12 sits 240 units right of drw.x.
                ath.calcScale = cL.ax.wd / (cA.dMax - cA.dMin)
            Case eAxisType.Y1
                sf.LineAlignment = StringAlignment.Center
                ' Far alignment makes Y1 labels end at sss, left of the ticks; Y2 uses Near so its
                ' labels start right of its ticks.
                sf.Alignment = StringAlignment.Far
                s2 = cL.ax.x / cPG.PixelInch
                e2 = (cL.ax.x + cL.ax.wd) / cPG.PixelInch
                ss = (cL.ay1.x + cL.ay1.wd - ath.iTicSizeLeft) / cPG.PixelInch
                ee = ss + (ath.iTicSizeLeft + ath.iTicSizeRight) / cPG.PixelInch

                ss3 = CSng((cL.ay1.x + cL.ay1.wd - ath.iTicSizeLeft / 2) / cPG.PixelInch)
                see = ss3 + ath.iTicSizeLeft / cPG.PixelInch

                sss = ss - 20 / cPG.PixelInch
                If ov AndAlso twoAxis Then sss = ss - 120 / cPG.PixelInch
                ath.calcScale = cL.ay1.ht / (cA.dMax - cA.dMin)
            Case eAxisType.Y2
                sf.LineAlignment = StringAlignment.Center
                sf.Alignment = StringAlignment.Near
                s2 = cL.ax.x / cPG.PixelInch
                e2 = (cL.ax.x + cL.ax.wd) / cPG.PixelInch
                ss = (cL.ay2.x - ath.iTicSizeLeft) / cPG.PixelInch
                ee = ss + (ath.iTicSizeLeft + ath.iTicSizeRight) / cPG.PixelInch
                ss3 = CSng((cL.ay2.x - ath.iTicSizeLeft / 2) / cPG.PixelInch)
                see = ss3 + ath.iTicSizeLeft / cPG.PixelInch

                sss = ee + 20 / cPG.PixelInch
                If ov AndAlso twoAxis Then sss = ee + 120 / cPG.PixelInch
                ath.calcScale = cL.ay2.ht / (cA.dMax - cA.dMin)
        End Select
        If ath.sScaleFormat <> "" Then t = ath.sScaleFormat

        i = cA.dMin

        ' Bar graphs get one X slot per whole number from dMin to dMax, with a tick at each
        ' boundary and a label centred between it and the previous tick. lastS is 0 at the first
        ' boundary, so labels begin at the second.
        If eAxis = eAxisType.X AndAlso cGT.eSeriesType = enumSeriesType.Bar Then
            Dim lastS As Single = 0
            Dim sCol As String = MatchingColumnTitleParts(cGT, 1)
            For i = cA.dMin To cA.dMax
                Dim s As Single
                s = CSng((cL.drw.x + ath.calcScale * (i - cA.dMin)) / cPG.PixelInch)
                If ath.GridOn Then
                    If i <> cA.dMin Then
                        cPG.g.DrawLine(gridPen, s, s2, s, e2)
                    End If
                End If
                cPG.g.DrawLine(g, s, ss, s, ee)
                If lastS <> 0 Then
                    Dim st As String = ""
                    Dim rc As Boolean = False
                    ' Grouped rows label slot i with column i-1's name minus the title part the
                    ' columns share. Otherwise the slot shows its theme's filter text, or ?? when
                    ' the theme has no filter, unless bBarAllRows is set, which leaves st empty
                    ' and draws no label.
                    If cGT.bBarGroupRows Then
                        Dim ti As Integer = CInt(i) - 1
                        If ti > -1 And ti <= cGT.cColumns.GetUpperBound(0) Then
                            st = GetColName(cGT.cColumns(ti), cGT)
                            If sCol <> "" Then
                                st = st.Replace(sCol, "")
                                st = GetColName(cGT.cColumns(ti), cGT).Replace(sCol, "").Trim
                            End If
                        End If
                    ElseIf Not cGT.bBarAllRows Then
                        st = "??"
                        Dim i2 As Integer = CInt(i) - 1
                        If cGT.cThemes.GetUpperBound(0) >= i2 Then
                            If Not cGT.cThemes(i2).cFilter Is Nothing Then
                                st = cGT.cThemes(i2).cFilter.ToString
                            End If
                        End If
                    End If
                    If st <> "" Then
                        Dim bs As Single
                        bs = (s + lastS) / 2
                        cPG.g.DrawString(st, fntSc, b, bs, sss, sf)
                    End If
                End If
                lastS = s
            Next
        Else
            ' A zero increment would never let i pass dMax, and a zero range leaves calcScale
            ' unusable. Either case skips ticks and labels but still draws the axis line and
            ' title.
            If (ath.calcInc > 0) And (cA.dMax <> cA.dMin) Then
                Do Until i > cA.dMax
                    ' Major ticks step from dMin by calcInc. The grid line at dMin is skipped
                    ' because the axis line is drawn there.
                    If eAxis = eAxisType.X Then
                        Dim s As Single
                        s = CSng((cL.drw.x + ath.calcScale * (i - cA.dMin)) / cPG.PixelInch)
                        If ath.GridOn Then
                            If i <> cA.dMin Then
                                cPG.g.DrawLine(gridPen, s, s2, s, e2)
                            End If
                        End If
                        cPG.g.DrawLine(g, s, ss, s, ee)
                        cPG.g.DrawString(i.ToString(t), fntSc, b, s, sss, sf)
                        ' Minor ticks fill each interval at TicMinor steps and stop past dMax.
                        ' With calcInc 10 and TicMinor 2 they fall at i+2, 4, 6, 8 and 10, the
                        ' last under the next major tick.
                        If ath.TicMinor > 0 Then
                            Dim st As Single = ath.TicMinor
                            Dim fi As Single = CSng(ath.calcInc)
                            Dim inc As Single = ath.TicMinor
                            For ff As Single = st To fi Step inc
                                If i + ff > cA.dMax Then Exit For
                                Dim ss2 As Single = CSng((cL.drw.x + ath.calcScale * ((i + ff) - cA.dMin)) / cPG.PixelInch)
                                cPG.g.DrawLine(mnrg, ss2, ss3, ss2, see)
                            Next
                        End If
                    Else
                        Select Case eAxis
                            Case eAxisType.Y1, eAxisType.Y2
                                Dim s As Single
                                ' Y positions are measured up from the bottom of the plot area, so
                                ' larger values get smaller screen y.
                                s = CSng((cL.drw.y + cL.drw.ht - (ath.calcScale * (i - cA.dMin))) / cPG.PixelInch)
                                If ath.GridOn Then
                                    If i <> cA.dMin Then
                                        cPG.g.DrawLine(gridPen, s2, s, e2, s)
                                    End If
                                End If
                                cPG.g.DrawLine(g, ss, s, ee, s)
                                ' With divisor 1000 the tick at 15000 is labelled as 15.
                                If Not ath.ScaleDivisorCalc = 1 Then
                                    cPG.g.DrawString((i / ath.ScaleDivisorCalc).ToString(t), fntSc, b, sss, s, sf)
                                Else
                                    cPG.g.DrawString(i.ToString(t), fntSc, b, sss, s, sf)
                                End If
                                If ath.TicMinor > 0 Then
                                    Dim inc As Single = ath.TicMinor
                                    Dim lm As Single = CSng(ath.calcInc)
                                    For ff As Single = inc To lm Step inc
                                        If i + ff > cA.dMax Then Exit For
                                        Dim ss2 As Single = CSng((cL.drw.y + cL.drw.ht - (ath.calcScale * ((i + ff) - cA.dMin))) / cPG.PixelInch)
                                        cPG.g.DrawLine(mnrg, ss3, ss2, see, ss2)
                                    Next
                                End If
                        End Select
                    End If
                    i += ath.calcInc
                Loop
            End If
        End If
        gridPen.Dispose()
        g.Dispose()
        mnrg.Dispose()

        Dim pn As New Pen(cGT.cFrameColour.SolidColour, cGT.cFrameLineType.Thickness / cPG.PixelInch)
        pn.DashStyle = cGT.cFrameLineType.LineTypeID
        pn.EndCap = LineCap.Round
        pn.StartCap = LineCap.Round
        ' The axis line runs along the top of the X box, the right edge of the Y1 box and the left
        ' edge of the Y2 box, where the ticks are anchored.
        Select Case eAxis
            Case eAxisType.X
                cPG.g.DrawLine(pn, cL.ax.x / cPG.PixelInch, cL.ax.y / cPG.PixelInch, (cL.ax.x + cL.ax.wd) / cPG.PixelInch, cL.ax.y / cPG.PixelInch)
            Case eAxisType.Y1
                cPG.g.DrawLine(pn, (cL.ay1.x + cL.ay1.wd) / cPG.PixelInch, cL.ay1.y / cPG.PixelInch, (cL.ay1.x + cL.ay1.wd) / cPG.PixelInch, (cL.ay1.y + cL.ay1.ht) / cPG.PixelInch)
            Case eAxisType.Y2
                cPG.g.DrawLine(pn, cL.ay2.x / cPG.PixelInch, cL.ay2.y / cPG.PixelInch, cL.ay2.x / cPG.PixelInch, (cL.ay2.y + cL.ay2.ht) / cPG.PixelInch)
        End Select
        pn.Dispose()

        fntAx = New Font(ath.cTitleFontID.fnt.FontFamily, ath.cTitleFontID.fnt.Size * cL.txtscl, ath.cTitleFontID.fnt.Style)

        Dim nam As String
        ' Units are added in brackets only to a calculated name. An empty calcName falls back to
        ' the template title text expanded by UpdateGraphFields.
        nam = ath.calcName
        If nam = "" Then
            nam = UpdateGraphFields(ath.sTitleText, cGT)
        Else
            If ath.calcUnits <> "" Then nam &= " (" & ath.calcUnits & ")"
        End If
        Dim off As Single
        ' off is half the axis length, used to centre the title. When dMax equals dMin, zero times
        ' the unbounded scale gives NaN, so half the box length is used instead.
        off = CSng((cA.dMax - cA.dMin) / 2 * ath.calcScale)
        cPG.g.MeasureString(nam, fntAx)
        If Single.IsNaN(off) Then
            Select Case eAxis
                Case eAxisType.X
                    off = cL.ax.wd / 2
                Case eAxisType.Y2
                    off = cL.ay2.ht / 2
                Case Else
                    off = cL.ay1.ht / 2
            End Select
        End If

        Dim off2 As Single

        ' When an overlay exists and both graphs show axes, their titles sit 1000 units apart: the
        ' overlay's moves right on X and up on Y, the main one left or down. Otherwise off2 stays
        ' 0.
        If Not cPG.cGTov Is Nothing Then
            If twoAxis AndAlso ov Then
                off2 = 1000
            ElseIf twoAxis AndAlso ov = False Then
                off2 = -1000
            End If
        End If

        Select Case eAxis
            Case eAxisType.X
                ' Bar graphs draw no X title unless rows are grouped.
                If cGT.eSeriesType <> enumSeriesType.Bar OrElse cGT.bBarGroupRows Then
                    sf.LineAlignment = StringAlignment.Center
                    cPG.g.DrawString(nam, fntAx, titleBrush, (off2 + cL.ax.x + off) / cPG.PixelInch, (cL.ax.y + CSng(cL.ax.ht * 0.75)) / cPG.PixelInch, sf)
                End If
            Case eAxisType.Y1
                sf.Alignment = StringAlignment.Center
                ' The origin moves to the title's centre, a quarter of the way into the Y1 box
                ' (three quarters for Y2). Rotating by -90 then makes the text read bottom to top,
                ' centred there.
                cPG.g.TranslateTransform(CSng(cL.ay1.x + (cL.ay1.wd * 0.25)) / cPG.PixelInch, (-off2 + cL.ay1.y + cL.ay1.ht - off) / cPG.PixelInch)
                cPG.g.RotateTransform(-90)
                cPG.g.DrawString(nam, fntAx, titleBrush, 0, 0, sf)
            Case eAxisType.Y2
                sf.Alignment = StringAlignment.Center
                cPG.g.TranslateTransform(CSng(cL.ay2.x + (cL.ay2.wd * 0.75)) / cPG.PixelInch, (-off2 + cL.ay2.y + cL.ay2.ht - off) / cPG.PixelInch)
                cPG.g.RotateTransform(-90)
                cPG.g.DrawString(nam, fntAx, titleBrush, 0, 0, sf)
        End Select
        ' This restores the identity transform so later drawing is not rotated. It also clears any
        ' transform the caller had set on cPG.g.
        cPG.g.ResetTransform()
        fntAx.Dispose()
        titleBrush.Dispose()
        b.Dispose()
        fntSc.Dispose()
        sf.Dispose()

    End Sub

End Class
