' Lays out and draws a page's legend, works out axis ranges from each part's data, and creates new
' graph templates through a dialog. CalcAxis calls CalcPart on every part of a page to get
' per-part x, y and size extremes. It then folds them into x axes and unit-keyed y axes, split
' into primary and overlay sets by each part's bOV flag. AddLegend draws with the page's graphics
' object, its legend settings and a layout rectangle, filling cells row by row and wrapping into
' new columns when the height runs out. Option Compare Text makes = and <> on strings ignore case.
Option Compare Text

Imports Plotsy2.modData
Imports Plotsy2.modPlotsy2
Imports Plotsy2.modType
Imports Plotsy2.modFilter
Imports Plotsy2.modGraph

Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the legend into cL.lgd, whose coordinates are divided by cPG.PixelInch throughout to
    ''' get drawing units. Each part with a colour and non-empty legend text gets a text cell and a
    ''' sample cell. A data-source row comes first whenever the data source or overlay flag differs
    ''' from the previous drawn part. Drawing is clipped to the legend area until the end.
    ''' </summary>
    Private Sub AddLegend(cPG As clsPage, cL As clsCalcLayout)
        Dim clrwhite As New SolidBrush(Color.Beige)
        Dim penwhite As New Pen(Color.Beige)
        Dim clrwhite2 As New SolidBrush(Color.Beige)
        Dim penwhite2 As New Pen(Color.Beige)

        ' The clip rectangle is the whole legend area, so any row or column running past it is cut
        ' off rather than drawn over the plot.
        Dim rCellLbl As New RectangleF(cL.lgd.x / cPG.PixelInch, cL.lgd.y / cPG.PixelInch, cL.lgd.wd / cPG.PixelInch, cL.lgd.ht / cPG.PixelInch)
        cPG.g.SetClip(rCellLbl)
        ' The cell fill reuses the template background colour with alpha 220 of 255, so cells
        ' mostly hide what lies behind while staying slightly see-through.
        Dim clrTrans As Brush = New SolidBrush(Color.FromArgb(220, cPG.cGT.cBackgroundColour.SolidColour.R, cPG.cGT.cBackgroundColour.SolidColour.G, cPG.cGT.cBackgroundColour.SolidColour.B))
        ' All three legend fonts are scaled by cL.txtscl; a 10 pt font with txtscl 0.8 draws at 8
        ' pt.
        Dim ftLegend As New Font(cPG.cGT.cLegendFont.fnt.FontFamily, cPG.cGT.cLegendFont.fnt.Size * cL.txtscl, cPG.cGT.cLegendFont.fnt.Style)
        Dim ftLegendTitle As New Font(cPG.cGT.cLegendTitleFont.fnt.FontFamily, cPG.cGT.cLegendTitleFont.fnt.Size * cL.txtscl, cPG.cGT.cLegendTitleFont.fnt.Style)
        Dim ftAppType As New Font(cPG.cGT.cLegendFileFont.fnt.FontFamily, cPG.cGT.cLegendFileFont.fnt.Size * cL.txtscl, cPG.cGT.cLegendFileFont.fnt.Style)
        Dim clrLegend2 As New SolidBrush(cPG.cGT.cLegendColour.SolidColour)
        ' sf left-aligns and vertically centres text in row cells; sf2 centres horizontally and
        ' puts text at the bottom of the Application Type cell.
        Dim sf As New StringFormat
        sf.Alignment = StringAlignment.Near
        sf.LineAlignment = StringAlignment.Center
        Dim sf2 As New StringFormat
        sf2.Alignment = StringAlignment.Center
        sf2.LineAlignment = StringAlignment.Far

        Dim iHt2 As Integer
        iHt2 = cPG.g.MeasureString("Ay", ftAppType).Height
        ' A missing legend object is created and stored on the template, so the size fields read
        ' below are never read from Nothing and later calls reuse it.
        If cPG.cGT.cLegend Is Nothing Then
            cPG.cGT.cLegend = New clsLegend
        End If

        Dim y As Integer = cL.lgd.y / cPG.PixelInch
        Dim x As Integer = (cL.lgd.x + cPG.cGT.cLegend.spc) / cPG.PixelInch
        Dim wd As Integer = cPG.cGT.cLegend.txtwd / cPG.PixelInch + cPG.cGT.cLegend.runwd / cPG.PixelInch
        If cPG.cGT.cLegend.bShowAppType And cPG.cGT.cLegend.eLegendmode <> enumLegendMode.OldMethod Then wd += cPG.cGT.cLegend.appwd / cPG.PixelInch

        ' rLgd is the single rectangle moved from cell to cell for the rest of the method; its X,
        ' Y, Width and Height are reassigned before each fill.
        Dim rLgd As New RectangleF(x, y, CInt(cL.lgd.wd / cPG.PixelInch), CInt(cL.lgd.ht / cPG.PixelInch))
        Dim num As Integer = 0
        ' In old mode or with a header, the header height is "Lg" measured in the title font plus
        ' 5 percent. num keeps that height so every wrapped column starts below the header.
        ' Otherwise num stays 0 and columns start at the top of the legend area.
        If cPG.cGT.cLegend.eLegendmode = enumLegendMode.OldMethod Or cPG.cGT.cLegend.bShowHeader Then
            rLgd.Height = CInt(cPG.g.MeasureString("Lg", ftLegendTitle).Height * 1.05)
            rLgd.Width = CInt(cPG.cGT.cLegend.txtwd / cPG.PixelInch + cPG.cGT.cLegend.runwd / cPG.PixelInch)
            num = rLgd.Height
            y += num
        Else
            rLgd.Height = cPG.cGT.cLegend.hdrht / cPG.PixelInch
            rLgd.Width = cPG.cGT.cLegend.txtwd / cPG.PixelInch
        End If
        If cPG.cGT.cLegend.bShowHeader Then
            cPG.g.FillRectangle(clrTrans, rLgd)
            cPG.g.DrawString("Legend", ftLegendTitle, clrLegend2, rLgd)
        End If

        ' Header borders are drawn only when the header is shown. In non-old modes with
        ' application type shown, a bordered cell of width appwd is added to the header's right.
        If cPG.cGT.cLegend.bCellBorderOn AndAlso cPG.cGT.cLegend.bShowHeader Then
            cPG.g.DrawRectangles(cPG.cGT.cLegend.tmpCellBorderPen, New RectangleF() {rLgd})
            If cPG.cGT.cLegend.bShowAppType And cPG.cGT.cLegend.eLegendmode <> enumLegendMode.OldMethod Then
                rLgd.X += rLgd.Width
                rLgd.Width = cPG.cGT.cLegend.appwd / cPG.PixelInch
                cPG.g.DrawRectangles(cPG.cGT.cLegend.tmpCellBorderPen, New RectangleF() {rLgd})
            End If
        End If

        ' Returns to the first column's left edge below the header, with height hdrht, to place
        ' the Application Type cell, which then shifts rLgd.X right by appwd.
        rLgd.Y = y
        rLgd.X = x
        rLgd.Height = cPG.cGT.cLegend.hdrht / cPG.PixelInch
        If cPG.cGT.cLegend.bShowAppType Then
            rLgd.Width = cPG.cGT.cLegend.appwd / cPG.PixelInch
            cPG.g.FillRectangle(clrTrans, rLgd)
            cPG.g.DrawString("Application Type", ftLegend, clrLegend2, rLgd, sf2)
            If cPG.cGT.cLegend.bCellBorderOn Then cPG.g.DrawRectangles(cPG.cGT.cLegend.tmpCellBorderPen, New RectangleF() {rLgd})
            rLgd.X += cPG.cGT.cLegend.appwd / cPG.PixelInch
        End If

        ' Every row from here on uses rowht as its height.
        rLgd.Height = cPG.cGT.cLegend.rowht / cPG.PixelInch
        ' lastds and lastovfg hold the previous drawn part's data source and overlay flag; a
        ' change in either starts a new group headed by a data-source row.
        Dim lastds As clsDataSource = Nothing
        Dim lastovfg As Boolean = False
        Dim cGTa() As clsGraphTemplate
        If OVinBack Then
            cGTa = {cPG.cGTov, cPG.cGT}
        Else
            cGTa = {cPG.cGT, cPG.cGTov}
        End If
        ' Parts without a colour or with empty legend text draw nothing and do not affect
        ' grouping.
        For Each cP As clsPart In cPG.cParts
            If Not cP.Colour Is Nothing Then
                If (cP.sLegendText <> "") Then
                    If lastds IsNot cP.cDS OrElse lastovfg <> cP.bOV Then
                        lastds = cP.cDS
                        lastovfg = cP.bOV
                        ' A group start needs room for two rows, the data-source row and the part
                        ' row beneath it, so a group label is never left alone at a column's
                        ' bottom. Example: legend bottom 500, row height 20, row top 470 gives
                        ' 20*2+470 = 510 > 500, so drawing moves to a new column.
                        If rLgd.Height * 2 + rLgd.Top > (cL.lgd.y + cL.lgd.ht) / cPG.PixelInch Then
                            ' A new column starts txtwd + runwd + spc further right and returns to
                            ' the legend top plus num.
                            x += (cPG.cGT.cLegend.txtwd + cPG.cGT.cLegend.runwd + cPG.cGT.cLegend.spc) / cPG.PixelInch
                            y = cL.lgd.y / cPG.PixelInch + num
                            rLgd.Y = y
                        End If
                        rLgd.X = x
                        ' The data-source row spans both the text and sample cells of the column
                        ' and shows cP.cDS.ToString in the file font.
                        rLgd.Width = (cPG.cGT.cLegend.txtwd + cPG.cGT.cLegend.runwd) / cPG.PixelInch
                        cPG.g.FillRectangle(clrTrans, rLgd)
                        cPG.g.DrawString(cP.cDS.ToString, ftAppType, clrLegend2, rLgd, sf)
                        If cPG.cGT.cLegend.bCellBorderOn Then cPG.g.DrawRectangles(cPG.cGT.cLegend.tmpCellBorderPen, New RectangleF() {rLgd})
                        rLgd.Y += rLgd.Height
                    Else
                        ' A row within the same group only needs room for itself before wrapping
                        ' to a new column.
                        If rLgd.Height + rLgd.Top > (cL.lgd.y + cL.lgd.ht) / cPG.PixelInch Then
                            x += (cPG.cGT.cLegend.txtwd + cPG.cGT.cLegend.runwd + cPG.cGT.cLegend.spc) / cPG.PixelInch
                            y = cL.lgd.y / cPG.PixelInch + num
                            rLgd.Y = y
                        End If
                    End If
                    rLgd.X = x
                    ' The text cell of width txtwd holds the legend text; the sample cell of width
                    ' runwd follows directly to its right.
                    rLgd.Width = cPG.cGT.cLegend.txtwd / cPG.PixelInch
                    cPG.g.FillRectangle(clrTrans, rLgd)
                    cPG.g.DrawString(cP.sLegendText, ftLegend, clrLegend2, rLgd, sf)
                    If cPG.cGT.cLegend.bCellBorderOn Then cPG.g.DrawRectangles(cPG.cGT.cLegend.tmpCellBorderPen, New RectangleF() {rLgd})
                    rLgd.X += rLgd.Width
                    rLgd.Width = cPG.cGT.cLegend.runwd / cPG.PixelInch

                    cPG.g.FillRectangle(clrTrans, rLgd)
                    If cPG.cGT.cLegend.bCellBorderOn Then cPG.g.DrawRectangles(cPG.cGT.cLegend.tmpCellBorderPen, New RectangleF() {rLgd})

                    Dim iRSz As Integer
                    ' Marker half-size in drawing units; the circles and polygons below span twice
                    ' this.
                    iRSz = cP.iShapeSize / cPG.PixelInch

                    Dim pen, penblack2 As Pen
                    Dim b As Brush

                    ' An Opacity of -1 uses the colours as they are; any other value goes through
                    ' MakeTransparentColour, including for the black outline pen.
                    If cP.Opacity <> -1 Then
                        b = New SolidBrush(MakeTransparentColour(cP.Colour.SolidColour, cP.Opacity))
                        pen = New Pen(MakeTransparentColour(cP.Colour.SolidColour, cP.Opacity), 1)
                        penblack2 = New Pen(MakeTransparentColour(Color.Black, cP.Opacity), 1)
                    Else
                        b = New SolidBrush(cP.Colour.SolidColour)
                        pen = New Pen(cP.Colour.SolidColour, 1)
                        penblack2 = New Pen(Color.Black, 1)
                    End If
                    ' A part with points gets a marker centred in the sample cell. Circle and line
                    ' shapes draw an ellipse of diameter 2*iRSz. Other shapes come from MakeShape
                    ' at size 1, and each vertex is multiplied by iRSz and shifted to the cell
                    ' centre. For example, vertex (0.5, -1) with iRSz 4 and centre (100, 50) lands
                    ' at (102, 46).
                    If cP.cPoint.GetUpperBound(0) > -1 Then
                        Dim sh As eShape = AutoShapes(cP.iShape)
                        If sh = eShape.Circle OrElse sh = eShape.line Then
                            Dim r As New RectangleF(0, 0, 1, 1)
                            r.X = rLgd.X + rLgd.Width / 2 - iRSz
                            r.Y = rLgd.Y + rLgd.Height / 2 - iRSz
                            r.Width = iRSz + iRSz
                            r.Height = iRSz + iRSz
                            ' The Filled bit of the shape flags picks a filled marker with a black
                            ' outline; without it, only an outline in the part colour is drawn.
                            If (AutoShapes(cP.iShape) And eShape.Filled) = eShape.Filled Then
                                cPG.g.FillEllipse(b, r)
                                cPG.g.DrawEllipse(penblack2, r)
                            Else
                                cPG.g.DrawEllipse(pen, r)
                            End If
                        Else
                            Dim pts() As PointF = {}
                            MakeShape(1, AutoShapes(cP.iShape), pts)
                            Dim xys(pts.GetUpperBound(0)) As PointF
                            Dim x2 As Double = rLgd.X + rLgd.Width / 2
                            Dim y2 As Double = rLgd.Y + rLgd.Height / 2
                            For n As Integer = 0 To pts.GetUpperBound(0)
                                xys(n).X = pts(n).X * iRSz + x2
                                xys(n).Y = pts(n).Y * iRSz + y2
                            Next

                            If (AutoShapes(cP.iShape) And eShape.Filled) = eShape.Filled Then
                                cPG.g.FillPolygon(b, xys)
                                cPG.g.DrawPolygon(penblack2, xys)
                            Else
                                cPG.g.DrawPolygon(pen, xys)
                            End If

                        End If
                    End If
                    ' A part with lines draws a sample only when it has a line style. The pen
                    ' width is Thickness divided by PixelInch, and the dash style comes from
                    ' LineTypeID.
                    If cP.cLine.GetUpperBound(0) > -1 Then
                        Dim clr As Color
                        If cP.Opacity <> -1 Then
                            clr = MakeTransparentColour(cP.Colour.SolidColour, cP.Opacity)
                        Else
                            clr = cP.Colour.SolidColour
                        End If
                        If Not cP.cLineStyle Is Nothing Then
                            Dim pen3 As New Pen(clr, cP.cLineStyle.Thickness / cPG.PixelInch)
                            pen3.DashStyle = cP.cLineStyle.LineTypeID
                            ' With bFill2, a band in TransparentColour starts 30 units (before
                            ' scaling) below the row top, with its height reduced by 45 units. The
                            ' line is drawn along the band's top edge. Otherwise the line runs
                            ' across the row's vertical middle.
                            If cP.bFill2 Then
                                Dim b3 As SolidBrush
                                If cP.Opacity <> -1 Then
                                    b3 = New SolidBrush(MakeTransparentColour(cP.Colour.TransparentColour, cP.Opacity))
                                Else
                                    b3 = New SolidBrush(cP.Colour.TransparentColour)
                                End If
                                Dim dy2 As Single = rLgd.Y + 30 / cPG.PixelInch
                                cPG.g.FillRectangle(b3, rLgd.X, dy2, rLgd.Width, rLgd.Height - 45 / cPG.PixelInch)
                                cPG.g.DrawLine(pen3, rLgd.X, dy2, rLgd.X + rLgd.Width, dy2)
                            Else
                                Dim dy2 As Single = rLgd.Y + rLgd.Height / 2
                                cPG.g.DrawLine(pen3, rLgd.X, dy2, rLgd.X + rLgd.Width, dy2)
                            End If
                        End If
                    End If
                    ' A part with bars gets a square swatch: the width is set to the row height,
                    ' so the fill starts at the sample cell's left edge.
                    If cP.cBar.GetUpperBound(0) > -1 Then
                        Dim dy As Double = rLgd.Y + 30 / cPG.PixelInch
                        If cP.Opacity <> -1 Then
                            b = New SolidBrush(MakeTransparentColour(cP.Colour.SolidColour, cP.Opacity))
                        Else
                            b = New SolidBrush(cP.Colour.SolidColour)
                        End If
                        rLgd.Width = rLgd.Height
                        cPG.g.FillRectangle(b, rLgd)
                        cPG.g.DrawRectangles(penblack2, New RectangleF() {rLgd})
                    End If
                    ' Moves down one row for the next part in the same column.
                    rLgd.Y += rLgd.Height
                    ' A new pen set and brush are made for every part, so they are disposed each
                    ' iteration.
                    pen.Dispose()
                    penblack2.Dispose()
                    b.Dispose()
                End If
            End If
        Next

        ' The clip is removed so later drawing on the same graphics object is not confined to the
        ' legend area.
        cPG.g.ResetClip()
        clrTrans.Dispose()
        ftLegend.Dispose()
        ftLegendTitle.Dispose()
        ftAppType.Dispose()
        clrLegend2.Dispose()
        sf.Dispose()
        sf2.Dispose()
        penwhite.Dispose()
        clrwhite.Dispose()
        clrwhite2.Dispose()
        penwhite2.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the primary axes by clearing xAxis and yAxis, then widens them part by part.
    ''' Overlay parts (bOV) go to xAxisOv and yAxisOv instead. New axes start at 0 to 0, so every
    ''' range includes zero; a part with y from 5 to 12 yields an axis from 0 to 12.
    ''' </summary>
    Private Sub CalcAxis(ByVal cPG As clsPage)
        Dim cP As clsPart
        Dim iAxis As Integer, n2 As Integer, n3 As Integer, x As Integer

        cPG.xAxis = Nothing
        ReDim cPG.yAxis(-1)

        ' Running bar totals indexed by data source and then bar position, starting with zero
        ' columns. ReDim Preserve can grow only the last dimension, which is why bar position is
        ' the second index.
        Dim dBarStackedValues(cPG.cDS.GetUpperBound(0), -1) As Double

        For Each cP In cPG.cParts
            ' Widens the totals table when a stacked part has more bars than it has columns.
            ' AndAlso binds tighter than OrElse, so the overlay template's stacking applies only
            ' to overlay parts.
            If (cPG.cGT.bBarStacked OrElse cP.bOV AndAlso cPG.cGTov.bBarStacked) AndAlso cP.cBar.GetUpperBound(0) > dBarStackedValues.GetUpperBound(1) Then ReDim Preserve dBarStackedValues(cPG.cDS.GetUpperBound(0), cP.cBar.GetUpperBound(0))
            ' CalcPart must run first, since the axis updates below read the part's freshly set
            ' xMin, xMax, yMin and yMax.
            CalcPart(cP)
            If cP.bOV Then
                If cPG.xAxisOv Is Nothing Then
                    cPG.xAxisOv = New clsGAxis
                    cPG.xAxisOv.dMin = 0
                    cPG.xAxisOv.dMax = 0
                End If
                If cPG.xAxisOv.dMin > cP.xMin Then cPG.xAxisOv.dMin = cP.xMin
                If cPG.xAxisOv.dMax < cP.xMax Then cPG.xAxisOv.dMax = cP.xMax
            Else
                If cPG.xAxis Is Nothing Then
                    cPG.xAxis = New clsGAxis
                    cPG.xAxis.dMin = 0
                    cPG.xAxis.dMax = 0
                End If
                If cPG.xAxis.dMin > cP.xMin Then cPG.xAxis.dMin = cP.xMin
                If cPG.xAxis.dMax < cP.xMax Then cPG.xAxis.dMax = cP.xMax
            End If
            If cP.bOV Then
                ' First try to find corresponding axis
                iAxis = -1
                ' Y axes are shared by unit. A case-insensitive unit match reuses an axis;
                ' otherwise a new axis is appended, taking its name and units from the part.
                For n2 = 0 To cPG.yAxisOv.GetUpperBound(0)
                    If String.Compare(cPG.yAxisOv(n2).sUnits, cP.yAxisUnits, True) = 0 Then
                        iAxis = n2
                        Exit For
                    End If
                Next
                'No Axis found to match this dataseries.  Create new one.
                If iAxis = -1 Then
                    iAxis = cPG.yAxisOv.GetUpperBound(0) + 1
                    ReDim Preserve cPG.yAxisOv(iAxis)
                    cPG.yAxisOv(iAxis) = New clsGAxis
                    cPG.yAxisOv(iAxis).sName = cP.yAxisName
                    cPG.yAxisOv(iAxis).sUnits = cP.yAxisUnits
                    cPG.yAxisOv(iAxis).dMin = 0
                    cPG.yAxisOv(iAxis).dMax = 0
                End If
                'Recaluclate the ranges of the axis
                If cPG.yAxisOv(iAxis).dMin > cP.yMin Then cPG.yAxisOv(iAxis).dMin = cP.yMin
                ' With stacking, the axis maximum follows the running total at each data source
                ' and bar position rather than the part's own yMax. Two parts with bar values 3
                ' and 4 at the same data source and position total 7, so dMax becomes at least 7.
                If cPG.cGTov.bBarStacked Then
                    For n3 = 0 To cP.cBar.GetUpperBound(0)
                        dBarStackedValues(cP.cBar(n3).datasource, n3) += cP.cBar(n3).val
                        ' A NaN dMax is always replaced, because every comparison with NaN is
                        ' false.
                        If Double.IsNaN(cPG.yAxisOv(iAxis).dMax) OrElse cPG.yAxisOv(iAxis).dMax < dBarStackedValues(cP.cBar(n3).datasource, n3) Then cPG.yAxisOv(iAxis).dMax = dBarStackedValues(cP.cBar(n3).datasource, n3)
                    Next
                Else
                    If Double.IsNaN(cPG.yAxisOv(iAxis).dMax) OrElse cPG.yAxisOv(iAxis).dMax < cP.yMax Then cPG.yAxisOv(iAxis).dMax = cP.yMax
                End If

                'add link to axis in graph template
                If iAxis <> -1 Then
                    ' Links the overlay y axis to the template axis with matching units. The loop
                    ' does not stop at a match, so the last matching template axis wins.
                    For x = 0 To cPG.cGTov.cAxes.GetUpperBound(0)
                        If String.Compare(cPG.cGTov.cAxes(x).sAxisUnits, cPG.yAxisOv(iAxis).sUnits, True) = 0 Then
                            cPG.yAxisOv(iAxis).cAxis = cPG.cGTov.cAxes(x)
                        End If
                    Next
                End If

            Else
                ' First try to find corresponding axis
                iAxis = -1
                For n2 = 0 To cPG.yAxis.GetUpperBound(0)
                    If String.Compare(cPG.yAxis(n2).sUnits, cP.yAxisUnits, True) = 0 Then
                        iAxis = n2
                        Exit For
                    End If
                Next
                'No Axis found to match this dataseries.  Create new one.
                If iAxis = -1 Then
                    iAxis = cPG.yAxis.GetUpperBound(0) + 1
                    ReDim Preserve cPG.yAxis(iAxis)
                    cPG.yAxis(iAxis) = New clsGAxis
                    cPG.yAxis(iAxis).sName = cP.yAxisName
                    cPG.yAxis(iAxis).sUnits = cP.yAxisUnits
                    cPG.yAxis(iAxis).dMin = 0
                    cPG.yAxis(iAxis).dMax = 0
                End If
                'Recaluclate the ranges of the axis
                If cPG.yAxis(iAxis).dMin > cP.yMin Then cPG.yAxis(iAxis).dMin = cP.yMin
                If cPG.cGT.bBarStacked Then
                    For n3 = 0 To cP.cBar.GetUpperBound(0)
                        dBarStackedValues(cP.cBar(n3).datasource, n3) += cP.cBar(n3).val
                        If Double.IsNaN(cPG.yAxis(iAxis).dMax) OrElse cPG.yAxis(iAxis).dMax < dBarStackedValues(cP.cBar(n3).datasource, n3) Then cPG.yAxis(iAxis).dMax = dBarStackedValues(cP.cBar(n3).datasource, n3)
                    Next
                Else
                    If Double.IsNaN(cPG.yAxis(iAxis).dMax) OrElse cPG.yAxis(iAxis).dMax < cP.yMax Then cPG.yAxis(iAxis).dMax = cP.yMax
                End If

                'add link to axis in graph template
                If iAxis <> -1 Then
                    ' On the primary side, a template axis with empty units takes this axis's
                    ' units and is then linked. The loop stops at the first match, so an earlier
                    ' blank template axis is claimed before later ones are checked.
                    For x = 0 To cPG.cGT.cAxes.GetUpperBound(0)
                        If cPG.cGT.cAxes(x).sAxisUnits = "" Then cPG.cGT.cAxes(x).sAxisUnits = cPG.yAxis(iAxis).sUnits
                        If String.Compare(cPG.cGT.cAxes(x).sAxisUnits, cPG.yAxis(iAxis).sUnits, True) = 0 Then
                            cPG.yAxis(iAxis).cAxis = cPG.cGT.cAxes(x)
                            Exit For
                        End If
                    Next
                End If

            End If
        Next cP
    End Sub

    ''' <summary>
    ''' Finds a part's x, y and size extremes over its points, lines and bars, in that order.
    ''' FirstTime is shared across all three, so the first valid value of any kind seeds the range.
    ''' If nothing is valid, the range fields keep whatever they held before.
    ''' </summary>
    Private Sub CalcPart(cP As clsPart)
        Dim FirstTime As Boolean = True
        Dim n2 As Integer, tmppt As clsGPoint, tmpL As clsGLine, tmpBar As clsGBar
        For Each tmppt In cP.cPoint
            ' A coordinate equal to BADVAL removes that point from the range.
            If tmppt.x <> BADVAL AndAlso tmppt.y <> BADVAL Then
                If FirstTime Then
                    cP.xMin = tmppt.x
                    cP.xMax = tmppt.x
                    cP.yMin = tmppt.y
                    cP.yMax = tmppt.y
                    ' The size range comes only from points; lines and bars leave sizMin and
                    ' sizMax untouched.
                    cP.sizMin = tmppt.size
                    cP.sizMax = tmppt.size
                    FirstTime = False
                Else
                    If cP.xMin > tmppt.x Then cP.xMin = tmppt.x
                    If cP.xMax < tmppt.x Then cP.xMax = tmppt.x
                    If cP.yMin > tmppt.y Then cP.yMin = tmppt.y
                    If cP.yMax < tmppt.y Then cP.yMax = tmppt.y
                    If cP.sizMin > tmppt.size Then cP.sizMin = tmppt.size
                    If cP.sizMax < tmppt.size Then cP.sizMax = tmppt.size
                End If
            End If
        Next
        For Each tmpL In cP.cLine
            ' A line sample counts when its x is valid. y1 and y2 at the same index are each
            ' skipped if BADVAL, and an empty y2 array means no second y series.
            For n2 = 0 To tmpL.x.GetUpperBound(0)
                If tmpL.x(n2) <> BADVAL Then
                    If FirstTime Then
                        cP.xMin = tmpL.x(n2)
                        cP.xMax = tmpL.x(n2)
                        ' If the seeding sample's y1 is BADVAL, yMin and yMax keep their earlier
                        ' values until a later valid y updates them.
                        If tmpL.y1(n2) <> BADVAL Then
                            cP.yMin = tmpL.y1(n2)
                            cP.yMax = tmpL.y1(n2)
                        End If
                        If tmpL.y2.GetUpperBound(0) > -1 AndAlso tmpL.y2(n2) <> BADVAL Then
                            If cP.yMin > tmpL.y2(n2) Then cP.yMin = tmpL.y2(n2)
                            If cP.yMax < tmpL.y2(n2) Then cP.yMax = tmpL.y2(n2)
                        End If
                        FirstTime = False
                    Else
                        If cP.xMin > tmpL.x(n2) Then cP.xMin = tmpL.x(n2)
                        If cP.xMax < tmpL.x(n2) Then cP.xMax = tmpL.x(n2)
                        If tmpL.y1(n2) <> BADVAL Then
                            If cP.yMin > tmpL.y1(n2) Then cP.yMin = tmpL.y1(n2)
                            If cP.yMax < tmpL.y1(n2) Then cP.yMax = tmpL.y1(n2)
                        End If

                        If tmpL.y2.GetUpperBound(0) > -1 AndAlso tmpL.y2(n2) <> BADVAL Then
                            If cP.yMin > tmpL.y2(n2) Then cP.yMin = tmpL.y2(n2)
                            If cP.yMax < tmpL.y2(n2) Then cP.yMax = tmpL.y2(n2)
                        End If
                    End If
                End If
            Next
        Next
        ' Each bar covers x from group to group+1, so a bar at group 3 extends xMax to 4.
        For Each tmpBar In cP.cBar
            If tmpBar.group <> BADVAL AndAlso tmpBar.val <> BADVAL Then
                If FirstTime Then
                    cP.xMin = tmpBar.group
                    cP.xMax = tmpBar.group + 1
                    cP.yMin = tmpBar.val
                    cP.yMax = tmpBar.val
                    FirstTime = False
                Else
                    If cP.xMax < tmpBar.group + 1 Then cP.xMax = tmpBar.group + 1
                    ' With stacking, each later valid bar adds its value to yMax, and xMin and
                    ' yMin are not updated. Bars (group 2, 5) then (group 3, 4) give xMin 2, xMax
                    ' 4, yMin 5, yMax 9 when stacked, or yMin 4, yMax 5 when not.
                    If cP.cGT.bBarStacked Then
                        cP.yMax += tmpBar.val
                    Else
                        If cP.xMin > tmpBar.group Then cP.xMin = tmpBar.group
                        If cP.yMin > tmpBar.val Then cP.yMin = tmpBar.val
                        If cP.yMax < tmpBar.val Then cP.yMax = tmpBar.val
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Shows the new-series dialog with the data source's application info. On OK, it builds a
    ''' template with defaults, the entered name and the chosen series type, then registers it in
    ''' cGraphTemplate and both template combo boxes. Returns Nothing when the dialog is not
    ''' confirmed.
    ''' </summary>
    Private Function CreateGraphTemplate(cDS As clsDataSource) As clsGraphTemplate
        CreateGraphTemplate = Nothing

        Dim tmpCreateSeries As New frmNewSeries
        tmpCreateSeries.ShowAppInfo(cDS.cAppInfo)

        If tmpCreateSeries.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim cGT As New clsGraphTemplate
            SetGraphDefaults(cGT)

            cGT.sName = tmpCreateSeries.txtName.Text
            ' Line is the fallback when neither bar nor point is checked.
            If tmpCreateSeries.optBar.Checked Then
                cGT.eSeriesType = enumSeriesType.Bar
            ElseIf tmpCreateSeries.optPoint.Checked Then
                cGT.eSeriesType = enumSeriesType.Point
            Else
                cGT.eSeriesType = enumSeriesType.Line
            End If
            ReDim Preserve cGraphTemplate(cGraphTemplate.GetUpperBound(0) + 1)
            cGraphTemplate(cGraphTemplate.GetUpperBound(0)) = cGT
            cGT.cAppInfo = cDS.cAppInfo
            ' Every new template gets two axes, index 0 and 1, each set up by SetAxisDefaults with
            ' its index.
            ReDim Preserve cGT.cAxes(1)
            cGT.cAxes(0) = New clsAxis
            cGT.cAxes(1) = New clsAxis
            SetAxisDefaults(cGT.cAxes(0), 0)
            SetAxisDefaults(cGT.cAxes(1), 1)

            CreateGraphTemplate = cGT
            cmbGraphTemplate.Items.Add(cGT)
            cmbGraphTemplateOV.Items.Add(cGT)

            'Change axis calc linking
            If cDS.GraphXAxisColID <> -1 Then
                cGT.cShareXaxisColumn = cDS.cAppInfo.cCol(cDS.GraphXAxisColID)
                cGT.cAxes(0).calcName = cGT.cShareXaxisColumn.name
                cGT.cAxes(0).calcUnits = cGT.cShareXaxisColumn.units
            End If

            ' For line templates, a temporary page holding only this data source and template is
            ' opened for editing, so columns can be picked through SelectColumns.
            If cGT.eSeriesType = enumSeriesType.Line Then
                Dim cPG As New clsPage
                ReDim cPG.cDS(0)
                cPG.cDS(0) = cDS
                cPG.cGT = cGT
                setEditPage(cPG, False)
                SelectColumns()
            End If
        End If
        ' The dialog is disposed whether or not it was confirmed.
        tmpCreateSeries.Dispose()
    End Function


End Class
