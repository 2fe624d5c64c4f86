' Draws one graph of a page, either its main set or its overlay set, onto the page graphics, and
' builds shared labels from axis and column names. DrawGraph goes through every part tied to the
' chosen template. For each part it draws point markers, then lines with optional filled areas,
' then bars, mapping data values into the drawing rectangle in CL and dividing by the page's
' PixelInch. When not printing, each marker is also painted into the page's mask graphics with a
' brush that MaskBrush builds from the data source index and row. CreateCommonLabel and GetTrans
' are standalone helpers, and Option Compare Text makes the = string tests here, such as the "[]"
' checks, case-insensitive.
Option Compare Text

Imports System.Drawing.Drawing2D

Partial Public Class frmPlotsy2
    Inherits Form

    ''' <summary>
    ''' isOV picks the overlay template, data sources and axes of cPG instead of the main ones, and
    ''' PrintG is only tested for Nothing, which turns the mask painting on. CL.drw is changed in
    ''' place, and only its width is put back before returning.
    ''' </summary>
    Private Sub DrawGraph(ByVal CL As modType.clsCalcLayout, ByVal cPG As modGraph.clsPage, ByVal isOV As Boolean, ByVal PrintG As Drawing.Graphics)
        Dim OriginalWidth As Single
        ' The axis lock below may overwrite CL.drw.wd, so the width is kept here and restored as
        ' the last step.
        OriginalWidth = CL.drw.wd

        Dim cGT As modGraph.clsGraphTemplate
        Dim cDS() As modData.clsDataSource
        Dim xAxis As modPlotsy2.clsGAxis
        Dim yAxis() As modPlotsy2.clsGAxis

        Dim c As Integer
        If isOV = True Then
            cGT = cPG.cGTov
            cDS = cPG.cDSov
            xAxis = cPG.xAxisOv
            yAxis = cPG.yAxisOv
        Else
            cGT = cPG.cGT
            cDS = cPG.cDS
            xAxis = cPG.xAxis
            yAxis = cPG.yAxis
        End If

        ' Locking makes the drawing area square using its smaller side. For example, with ht 400
        ' and wd 300, y moves down by 100 and ht becomes 300, so the bottom edge stays fixed.
        ' Otherwise the width shrinks to the height. The first y-axis frame and the x-axis frame
        ' are adjusted the same way.
        If cGT.cAxes(1).LockXAxis = 1 Then
            If CL.drw.ht > CL.drw.wd Then
                CL.drw.y += (CL.drw.ht - CL.drw.wd)
                CL.ay1.y += (CL.ay1.ht - CL.ax.wd)
                CL.drw.ht = CL.drw.wd
                CL.ay1.ht = CL.ax.wd
            Else
                CL.drw.wd = CL.drw.ht
                CL.ax.wd = CL.ay1.ht
            End If
        End If

        ' The clip is padded by 50 layout units on the top, right, bottom and left so that markers
        ' centred near the edges are not cut off. The units are divided by PixelInch like every
        ' other coordinate drawn on cPG.g.
        Dim DrwClipPt As Integer = 50
        Dim DrwClipPr As Integer = 50
        Dim DrwClipPm As Integer = 50
        Dim DrwClipPre As Integer = 50
        Dim DrwClip As New RectangleF((CL.drw.x - DrwClipPre) / cPG.PixelInch, (CL.drw.y - DrwClipPt) / cPG.PixelInch, (CL.drw.wd + DrwClipPr + DrwClipPre) / cPG.PixelInch, (CL.drw.ht + DrwClipPt + DrwClipPm) / cPG.PixelInch)
        Dim rect As New RectangleF(CL.drw.x / cPG.PixelInch, CL.drw.y / cPG.PixelInch, CL.drw.wd / cPG.PixelInch, CL.drw.ht / cPG.PixelInch)
        cPG.g.SetClip(DrwClip)
        Dim maxBarsPerDS As Integer = 0
        Dim maxGroups As Integer = 0
        ' The highest bar index and group index among this template's parts size the stacking
        ' table and the bar slots used further down.
        For Each cPT As clsPart In cPG.cParts
            If isOV = cPT.bOV AndAlso cPT.cGT Is cGT Then
                For Each cB As clsGBar In cPT.cBar
                    If cB.bar > maxBarsPerDS Then
                        maxBarsPerDS = cB.bar
                    End If
                    If cB.group > maxGroups Then
                        maxGroups = cB.group
                    End If
                Next
            End If
        Next
        ' Holds running totals per data source and group for stacked bars. It is created fresh on
        ' each call, so every stack starts from zero.
        Dim barStackVal(cPG.cDS.GetUpperBound(0), maxGroups) As Double
        ' Turns the highest zero-based bar index into a count. Bars 0 to 2 give 3 slots per group.
        maxBarsPerDS += 1

        Dim RWL As Integer
        For Each cPT As clsPart In cPG.cParts
            If isOV = cPT.bOV AndAlso cPT.cGT Is cGT AndAlso Not cPT.Colour Is Nothing Then

                ' Position of the part's data source within cDS, or -1 if none matches. It is
                ' passed to MaskBrush with each row.
                RWL = -1
                For d = 0 To cDS.GetUpperBound(0)
                    If isOV = cPT.bOV AndAlso cDS(d) Is cPT.cDS Then
                        RWL = d
                        Exit For
                    End If
                Next

                Dim fillTrans As Brush
                Dim DPRPen As Pen
                Dim DPRPen2 As Pen
                Dim labPen As Pen

                ' An Opacity of -1 means draw in the solid colours as they are. Any other value is
                ' applied through MakeTransparentColour to the fill, the outlines and the
                ' selection pen.
                If cPT.Opacity <> -1 Then
                    fillTrans = New SolidBrush(MakeTransparentColour(cPT.Colour.SolidColour, cPT.Opacity))
                    DPRPen = New Pen(MakeTransparentColour(cPT.Colour.SolidColour, cPT.Opacity), 1)
                    DPRPen2 = New Pen(MakeTransparentColour(Color.Black, cPT.Opacity), 1)
                    labPen = New Pen(MakeTransparentColour(cGT.cLabelColour.SolidColour, cPT.Opacity), 2)
                Else
                    fillTrans = New SolidBrush(cPT.Colour.SolidColour)
                    DPRPen = New Pen(cPT.Colour.SolidColour, 1)
                    DPRPen2 = New Pen(Color.Black, 1)
                    labPen = New Pen(cGT.cLabelColour.SolidColour, 2)
                End If

                If xAxis.dMax - xAxis.dMin <> 0 Then

                    ' Picks the first y axis that has a range (dMax not NaN) and whose units match
                    ' the part's, ignoring case. Slot i + 1 of cAxes belongs to y axis i.
                    Dim yc As Integer = -1
                    For i = 0 To yAxis.GetUpperBound(0)
                        If Not Double.IsNaN(yAxis(i).dMax) Then
                            If String.Compare(yAxis(i).sUnits, cPT.yAxisUnits, True) = 0 Then
                                ' cPT.cGT is the same object as cGT because of the filter above,
                                ' so growing one and setting defaults on the other affect the same
                                ' axis array.
                                If cPT.cGT.cAxes.GetUpperBound(0) < i + 1 Then
                                    ReDim Preserve cPT.cGT.cAxes(i + 1)
                                    cPT.cGT.cAxes(i + 1) = New modType.clsAxis
                                    SetAxisDefaults(cGT.cAxes(i + 1), i + 1)
                                End If
                                If cPT.cGT.cAxes(i + 1).calcName = "[]" Then
                                    cPT.cGT.cAxes(i + 1).calcName = cPT.yAxisName
                                    cPT.cGT.cAxes(i + 1).calcUnits = cPT.yAxisUnits
                                End If
                                yc = i
                                Exit For
                            Else
                                ' Each y axis passed over on the way to the match gets its role
                                ' from its position: first Y1, second Y2, later ones Yother. Slots
                                ' beyond the array are skipped.
                                Select Case i + 1
                                    Case 1
                                        cPT.cGT.cAxes(i + 1).eStatus = modType.eAxisType.Y1
                                    Case 2
                                        If cPT.cGT.cAxes.GetUpperBound(0) >= i + 1 Then
                                            cPT.cGT.cAxes(i + 1).eStatus = modType.eAxisType.Y2
                                        End If
                                    Case Else
                                        If cPT.cGT.cAxes.GetUpperBound(0) >= i + 1 Then
                                            cPT.cGT.cAxes(i + 1).eStatus = modType.eAxisType.Yother
                                        End If
                                End Select
                            End If
                        End If
                    Next

                    ' Markers are drawn only when a matching axis was found and both axis spans
                    ' are non-zero, which keeps the scaling divisions finite.
                    If yc <> -1 AndAlso yAxis(yc).dMax - yAxis(yc).dMin <> 0 AndAlso xAxis.dMax - xAxis.dMin <> 0 Then
                        If ((AutoShapes(cPT.iShape) And eShape.circle) = eShape.circle) Then
                            Dim pr3 As New Drawing.RectangleF(0, 0, 1, 1)

                            Dim tSngle As Single
                            For Each cPnt As clsGPoint In cPT.cPoint
                                ' BADVAL in either coordinate marks a point that has no value, so it
                                ' is not drawn.
                                If cPnt.x <> BADVAL AndAlso cPnt.y <> BADVAL Then
                                    ' Marker radius in layout units, scaled by the point's size
                                    ' against the part's largest size. With iShapeSize 6, size 5
                                    ' and sizMax 10, the radius is 3 and the diameter is 6 before
                                    ' division by PixelInch.
                                    tSngle = CType(cPT.iShapeSize * (cPnt.size / cPT.sizMax), Single)
                                    pr3.X = calcX(CL, cPG, cPnt.x, isOV, tSngle)
                                    pr3.Y = calcY(CL, cPG, cPnt.y, yc, isOV, tSngle)
                                    pr3.Width = (tSngle + tSngle) / cPG.PixelInch
                                    pr3.Height = pr3.Width
                                    If (AutoShapes(cPT.iShape) And eShape.filled) = eShape.filled Then
                                        cPG.g.FillEllipse(fillTrans, pr3)
                                        ' Filled markers get a thin black outline, or the 2-wide
                                        ' label-colour pen when the point's row is selected in its
                                        ' data source.
                                        If cPT.cDS.Selected(cPnt.rw) = 0 Then
                                            cPG.g.DrawEllipse(DPRPen2, pr3)
                                        Else
                                            cPG.g.DrawEllipse(labPen, pr3)
                                        End If

                                    Else
                                        cPG.g.DrawEllipse(DPRPen, pr3)
                                    End If
                                    ' Mask painting is skipped when printing. Each brush is
                                    ' created and disposed per point.
                                    If PrintG Is Nothing Then
                                        Dim M As Brush = MaskBrush(RWL, cPnt.rw)
                                        cPG.gm.FillEllipse(M, pr3)
                                        M.Dispose()
                                    End If
                                End If
                            Next
                        Else
                            ' MakeShape fills p1 with the outline of the shape at unit size. Each
                            ' point copies it into p2, scaled by the marker size and shifted to
                            ' the point's page position.
                            Dim p1(-1) As PointF
                            MakeShape(1, AutoShapes(cPT.iShape), p1)
                            Dim p2(p1.GetUpperBound(0)) As PointF
                            For Each cPnt As clsGPoint In cPT.cPoint
                                Dim t As Single = CType(cPT.iShapeSize * (cPnt.size / cPT.sizMax), Single)
                                Dim xTmp As Double = calcX(CL, cPG, cPnt.x, isOV, 0)
                                Dim yTmp As Double = calcY(CL, cPG, cPnt.y, yc, isOV, 0)
                                For c = 0 To p1.GetUpperBound(0)
                                    p2(c).X = CType(p1(c).X * t / cPG.PixelInch + xTmp, Single)
                                    p2(c).Y = CType(p1(c).Y * t / cPG.PixelInch + yTmp, Single)
                                Next
                                If (AutoShapes(cPT.iShape) And eShape.filled) = eShape.filled Then
                                    cPG.g.FillPolygon(fillTrans, p2)
                                    If cPT.cDS.Selected(cPnt.rw) = 0 Then
                                        cPG.g.DrawPolygon(DPRPen2, p2)
                                    Else
                                        cPG.g.DrawPolygon(labPen, p2)
                                    End If
                                Else
                                    cPG.g.DrawPolygon(DPRPen, p2)
                                End If
                                If PrintG Is Nothing Then
                                    Dim M As Brush = MaskBrush(RWL, cPnt.rw)
                                    cPG.gm.FillPolygon(M, p2)
                                    M.Dispose()
                                End If
                            Next
                        End If
                    End If
                End If

                Dim tclr As Color
                If cPT.Opacity = -1 Then
                    tclr = cPT.Colour.SolidColour
                Else
                    tclr = MakeTransparentColour(cPT.Colour.SolidColour, cPT.Opacity)
                End If

                ' A second search for the matching y axis. This one also needs the cAxes slot to
                ' exist already, and it is the axis that lines and bars are drawn against.
                Dim yc1 As Integer = -1
                For i = 0 To yAxis.GetUpperBound(0)
                    If i + 1 <= cGT.cAxes.GetUpperBound(0) AndAlso String.Compare(yAxis(i).sUnits, cPT.yAxisUnits, True) = 0 Then
                        yc1 = i
                        ' The axis name becomes the leading words shared, ignoring case, by the
                        ' current name and this part's name. For example, "Flow rate A" merged
                        ' with "Flow rate B" gives "Flow rate". An empty name or "[]" takes the
                        ' part's name unchanged.
                        If cGT.cAxes(i + 1).calcName = "[]" Or cGT.cAxes(i + 1).calcName = "" Then
                            cGT.cAxes(i + 1).calcName = cPT.yAxisName
                        Else
                            Dim Tmp() As String = cPT.yAxisName.Split(New Char() {" "c})
                            Dim TmpN() As String = cGT.cAxes(i + 1).calcName.Split(New Char() {" "c})
                            cGT.cAxes(i + 1).calcName = ""
                            For j = 0 To Math.Min(Tmp.GetUpperBound(0), TmpN.GetUpperBound(0))
                                If String.Compare(Tmp(j), TmpN(j), True) = 0 Then
                                    cGT.cAxes(i + 1).calcName &= Tmp(j) & " "
                                Else
                                    Exit For
                                End If
                            Next
                            cGT.cAxes(i + 1).calcName = cGT.cAxes(i + 1).calcName.Trim
                        End If
                        Exit For
                    End If
                Next

                If yc1 <> -1 AndAlso Not Double.IsNaN(yAxis(yc1).dMax) AndAlso yAxis(yc1).dMax - yAxis(yc1).dMin <> 0 AndAlso xAxis.dMax - xAxis.dMin <> 0 Then
                    Dim Pr As Pen = Nothing
                    If cPT.cLineStyle IsNot Nothing Then
                        ' The line thickness is divided by PixelInch like all other lengths.
                        ' LineTypeID is cast directly to a GDI+ DashStyle value.
                        Pr = New Pen(tclr, cPT.cLineStyle.Thickness / cPG.PixelInch)
                        Pr.DashStyle = CType(cPT.cLineStyle.LineTypeID, DashStyle)
                    End If

                    For Each L As clsGLine In cPT.cLine
                        Dim Pnts(L.x.GetUpperBound(0)) As System.Drawing.PointF
                        For c = 0 To L.x.GetUpperBound(0)
                            ' Maps data to the page. With xAxis 0 to 10, x 5, drw.x 100 and wd
                            ' 400, X is 300 before division by PixelInch. Y is measured up from
                            ' the bottom edge, drw.y + ht.
                            Pnts(c).X = CType((CL.drw.x + ((L.x(c) - xAxis.dMin) / (xAxis.dMax - xAxis.dMin)) * CL.drw.wd) / cPG.PixelInch, Single)
                            Pnts(c).Y = CType((CL.drw.y + CL.drw.ht - ((L.y1(c) - yAxis(yc1).dMin) / (yAxis(yc1).dMax - yAxis(yc1).dMin)) * CL.drw.ht) / cPG.PixelInch, Single)
                        Next

                        If cPT.bFill2 Then
                            Dim Poly() As PointF
                            If L.y2.GetUpperBound(0) > -1 Then
                                ' When y2 exists, the band polygon runs forward along y1 and back
                                ' along y2. Poly(n - c) reverses the order, so four points produce
                                ' an eight-point closed band.
                                Dim n As Integer = (2 * (L.x.GetUpperBound(0) + 1)) - 1
                                ReDim Poly(n)
                                Array.Copy(Pnts, Poly, L.x.GetUpperBound(0) + 1)
                                For c = 0 To L.x.GetUpperBound(0)
                                    Poly(n - c).Y = CType((CL.drw.y + CL.drw.ht - ((L.y2(c) - yAxis(yc1).dMin) / (yAxis(yc1).dMax - yAxis(yc1).dMin)) * CL.drw.ht) / cPG.PixelInch, Single)
                                    Poly(n - c).X = Pnts(c).X
                                Next
                            Else
                                ' Without y2, two points are added at the bottom edge under the
                                ' last and the first x, which closes the area under the line.
                                Dim n As Integer = Pnts.GetUpperBound(0)
                                ReDim Poly(n + 2)
                                Array.Copy(Pnts, Poly, n + 1)
                                Poly(n + 1) = New PointF
                                Poly(n + 2) = New PointF
                                Poly(n + 1).X = Poly(n).X
                                Poly(n + 2).X = Poly(0).X
                                Poly(n + 1).Y = CType((CL.drw.y + CL.drw.ht) / cPG.PixelInch, Single)
                                Poly(n + 2).Y = CType((CL.drw.y + CL.drw.ht) / cPG.PixelInch, Single)
                            End If
                            Dim fl As SolidBrush
                            If cPT.Opacity = -1 Then
                                fl = New SolidBrush(cPT.Colour.TransparentColour)
                            Else
                                fl = New SolidBrush(MakeTransparentColour(cPT.Colour.TransparentColour, cPT.Opacity))
                            End If
                            cPG.g.FillPolygon(fl, Poly)
                            fl.Dispose()
                        End If

                        ' DrawLines needs at least two points, so a single-point line gets only
                        ' its fill.
                        If Pnts.GetUpperBound(0) >= 1 AndAlso Not Pr Is Nothing Then
                            cPG.g.DrawLines(Pr, Pnts)
                        End If
                    Next
                    If Pr IsNot Nothing Then Pr.Dispose()
                End If

                If yc1 <> -1 AndAlso yAxis(yc1).dMax - yAxis(yc1).dMin <> 0 AndAlso xAxis.dMax - xAxis.dMin <> 0 Then
                    Dim fillT As SolidBrush
                    ' The outline pen is rebuilt for bars with the same opacity rule used for the
                    ' markers.
                    DPRPen2.Dispose()
                    If cPT.Opacity = -1 Then
                        fillT = New SolidBrush(cPT.Colour.SolidColour)
                        DPRPen2 = New Pen(Color.Black, 1)
                    Else
                        fillT = New SolidBrush(MakeTransparentColour(cPT.Colour.SolidColour, cPT.Opacity))
                        DPRPen2 = New Pen(MakeTransparentColour(Color.Black, cPT.Opacity), 1)
                    End If
                    Dim pr As New RectangleF
                    ' Temp is the width of one x unit as a fraction of the axis span, and 10% of
                    ' it is left empty on each side of a group. That margin is dropped above 100
                    ' bars. For example, with xAxis 0 to 10, Temp is 0.1 and barStart is 0.01.
                    ' With 2 bars per group, bwd is 0.04, and with 2 page data sources, bwd2 is
                    ' 0.02.
                    Dim Temp As Double = 1 / (xAxis.dMax - xAxis.dMin)
                    Dim barStart As Double = Temp * 0.1
                    If maxBarsPerDS > 100 Then barStart = 0

                    ' Side-by-side bars split the group slot by the bar count. Stacked bars take
                    ' the whole slot.
                    Dim bwd As Double = (Temp - barStart - barStart) / maxBarsPerDS
                    If cGT.bBarStacked Then bwd = Temp - barStart - barStart

                    Dim bwd2 As Double = bwd
                    If cPG.cDS.GetUpperBound(0) > 0 Then
                        bwd2 /= cPG.cDS.GetUpperBound(0) + 1
                    End If
                    pr.Width = Convert.ToSingle(bwd2 * CL.drw.wd / cPG.PixelInch)

                    For Each cB As clsGBar In cPT.cBar
                        ' The group's x position as a fraction of the span, plus the margin.
                        ' Continuing the example, group 3 gives 0.31, bar 1 adds 0.04, and data
                        ' source 1 adds 0.02, so X sits at 0.37 of the width.
                        Dim barStart2 As Double = ((cB.group - xAxis.dMin) / (xAxis.dMax - xAxis.dMin)) + barStart
                        If cGT.bBarStacked = True Then
                            ' A stacked bar's top is the running total for its data source and
                            ' group, and its height is its own value, so each bar sits on the ones
                            ' drawn before it.
                            barStackVal(cB.datasource, cB.group) += cB.val
                            pr.Y = CType((CL.drw.y + CL.drw.ht - ((barStackVal(cB.datasource, cB.group) - yAxis(yc1).dMin) / (yAxis(yc1).dMax - yAxis(yc1).dMin)) * CL.drw.ht) / cPG.PixelInch, Single)
                            pr.Height = CType(((cB.val - yAxis(yc1).dMin) / (yAxis(yc1).dMax - yAxis(yc1).dMin)) * CL.drw.ht / cPG.PixelInch, Single)
                        Else
                            barStart2 += cB.bar * bwd
                            pr.Y = CType((CL.drw.y + CL.drw.ht - ((cB.val - yAxis(yc1).dMin) / (yAxis(yc1).dMax - yAxis(yc1).dMin)) * CL.drw.ht) / cPG.PixelInch, Single)
                            pr.Height = CType(((cB.val - yAxis(yc1).dMin) / (yAxis(yc1).dMax - yAxis(yc1).dMin)) * CL.drw.ht / cPG.PixelInch, Single)
                        End If
                        ' The offset uses the data source of the part's first bar, so all bars of
                        ' a part share one sub-slot.
                        barStart2 += cPT.cBar(0).datasource * bwd2
                        pr.X = CType((CL.drw.x + (barStart2 * CL.drw.wd)) / cPG.PixelInch, Single)

                        cPG.g.FillRectangle(fillT, pr)

                        ' Outlines are drawn only when a bar slot is wider than 1% of the axis
                        ' span, which keeps dense bar charts from turning solid black.
                        If bwd > 0.01 Then
                            cPG.g.DrawRectangles(DPRPen2, New RectangleF() {pr})
                        End If

                    Next
                    fillT.Dispose()
                End If
                fillTrans.Dispose()
                DPRPen.Dispose()
                DPRPen2.Dispose()
                labPen.Dispose()
            End If
        Next
        ' Removes the padded clip so later drawing on the page is not limited to this graph.
        cPG.g.ResetClip()

        CL.drw.wd = OriginalWidth

    End Sub

    ''' <summary>
    ''' Clamps ID into the bounds of Trans. A value below the lower bound returns Trans(0) and one
    ''' above the upper bound returns the last entry.
    ''' </summary>
    Private Function GetTrans(ByVal ID As Integer) As Integer
        If ID < Trans.GetLowerBound(0) Then
            Return Trans(0)
        ElseIf ID > Trans.GetUpperBound(0) Then
            Return Trans(Trans.GetUpperBound(0))
        Else
            Return Trans(ID)
        End If
    End Function

    ''' <summary>
    ''' Sets tempBarCommonLabel to the leading words shared by every column name, compared without
    ''' case and split on spaces with empty words dropped. For example, "Temp inlet" and "Temp
    ''' outlet" give "Temp". With no columns the label stays empty.
    ''' </summary>
    Private Sub CreateCommonLabel(cGT As modGraph.clsGraphTemplate)
        cGT.tempBarCommonLabel = ""
        If cGT.cColumns.GetUpperBound(0) <> -1 Then
            Dim m() As String = GetColName(cGT.cColumns(0), cGT).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            For i = 1 To cGT.cColumns.GetUpperBound(0)
                Dim m2() As String = GetColName(cGT.cColumns(i), cGT).Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                For j = 0 To Math.Min(m2.GetUpperBound(0), m.GetUpperBound(0))
                    If String.Compare(m2(j), m(j), True) <> 0 Then
                        ' Cuts the common words at the first mismatch. A mismatch at j = 0 gives
                        ' an empty array, which Join turns into an empty label.
                        ReDim Preserve m(j - 1)
                        Exit For
                    End If
                Next
                ' A shorter column name also limits the shared prefix to its own word count.
                If m.GetUpperBound(0) > m2.GetUpperBound(0) Then ReDim Preserve m(m2.GetUpperBound(0))
            Next
            cGT.tempBarCommonLabel = Join(m, " ")
        End If
    End Sub

End Class
