' DrawPage renders one page of a graph, either into a cached screen bitmap or onto a Graphics
' supplied for printing. On screen it keeps two equal-sized bitmaps: the visible one, and a hidden
' map in which each layout region is filled with its own red-channel ID colour so a mouse position
' can be matched to a region. It then resets and rebuilds every axis min, max, increment, format
' and name from the data ranges, overrides and series columns. Next it merges axes whose units
' match between the main and overlay templates, and draws the graphs, axes, legend, title and
' borders. Printing temporarily swaps the page's Graphics and sets PixelInch to 1, restoring both
' at the end. Option Compare Text makes the "=" string tests below, such as calcName = "[]",
' case-insensitive.
Option Compare Text
Imports Plotsy2.modPlotsy2
Imports Plotsy2.modType
Imports Plotsy2.modGraph
Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' cPG supplies the templates, axes, bitmaps and scale. bClearBackground only matters on the
    ''' screen path. A non-Nothing PrintG selects the print path, and every draw call then goes to
    ''' that Graphics instead of the page bitmap.
    ''' </summary>
    Private Sub DrawPage(ByVal cPG As clsPage, ByVal bClearBackground As Boolean, Optional ByVal PrintG As System.Drawing.Graphics = Nothing)
        Dim cTempG As Drawing.Graphics
        Dim cL As clsCalcLayout
        Dim cLov As clsCalcLayout
        Dim bTempAlphaOnSolidFills As Boolean
        Dim PageBmpWd As Integer
        Dim PageBmpHt As Integer
        ' With no main template there is nothing to lay out, so the method returns before touching
        ' bitmaps or resetting bRedrawRequired.
        If cPG.cGT Is Nothing Then Exit Sub
        ' "[]" marks the y axis names as not yet derived, so the name-filling steps below may
        ' overwrite them; any marker still left is blanked just before the y axes are drawn.
        cPG.cGT.cAxes(1).calcName = "[]"
        If cPG.cGT.cAxes.GetUpperBound(0) > 1 Then cPG.cGT.cAxes(2).calcName = "[]"
        cL = Nothing
        cTempG = Nothing
        ' The screen PixelInch is kept so the print path can put it back after forcing it to 1.
        Dim cTempPIXELInch As Single = cPG.PixelInch

        '--PAGE BACKGROUND--'
        bTempAlphaOnSolidFills = useAlphaOnSolidFills
        If PrintG Is Nothing Then ' only recalc if this is the screen drawing and not the print drawing
            'calculates page layout
            cL = cPG.cGT.cLayCalcScreen
            ' Text scale is inversely tied to pixel density; for example a PixelInch of 10 gives
            ' txtscl 1, which matches the fixed scale used when printing.
            cL.txtscl = 10 / cPG.PixelInch
            ' Layout sizes are in layout units and become pixels by dividing by PixelInch; for
            ' example a paperWd of 2100 at PixelInch 10 gives 210 pixels, and assigning to Integer
            ' rounds the quotient.
            PageBmpWd = cL.paperWd / cPG.PixelInch
            PageBmpHt = cL.paperHT / cPG.PixelInch
            If Not cPG.b Is Nothing Then
                ' A size change makes the cached bitmaps unusable. Both Graphics objects are
                ' disposed together with the bitmaps they draw on, and b is set to Nothing to
                ' trigger recreation.
                If PageBmpWd <> cPG.b.Width Or PageBmpHt <> cPG.b.Height Then
                    cPG.g.Dispose()
                    cPG.gm.Dispose()
                    cPG.b.Dispose()
                    cPG.bm.Dispose()
                    cPG.b = Nothing
                End If
            End If
            If cPG.b Is Nothing Then
                ' b receives the visible drawing and bm the hidden region-ID map; they must stay
                ' the same size so one pixel position means the same place in both.
                cPG.b = New Bitmap(PageBmpWd, PageBmpHt)
                cPG.bm = New Bitmap(PageBmpWd, PageBmpHt)
                cPG.g = Drawing.Graphics.FromImage(cPG.b)
                cPG.g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                cPG.g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                cPG.g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
                cPG.gm = Drawing.Graphics.FromImage(cPG.bm)
                ' The panel is resized to the bitmap. It is given the new bitmap, this page and
                ' the screen layout only when the bitmaps are recreated.
                cPG.cPanel.pnl.Width = PageBmpWd
                cPG.cPanel.pnl.Height = PageBmpHt
                If Not cPG.cPanel.pnl.b Is Nothing Then cPG.cPanel.pnl.b.Dispose()
                cPG.cPanel.pnl.b = cPG.b
                cPG.cPanel.pnl.cPG = cPG
                cPG.cPanel.pnl.cL = cL
            End If
            '
            If bClearBackground Then cPG.g.Clear(cPG.cGT.cBackgroundColour.SolidColour)
            ' Black has red 0, which none of the region fills below use, so it marks pixels
            ' outside every region.
            cPG.gm.Clear(Color.Black)
            '
            'draw the ax, ay1 and ay2 rectangles so we overwrite all white spaces with the ID colours (for clicking on to find what is under the cursor on the bitmap mouse move event)
            Dim AXrect As New RectangleF(cL.ax.x / cPG.PixelInch, cL.ax.y / cPG.PixelInch, cL.ax.wd / cPG.PixelInch, cL.ax.ht / cPG.PixelInch)
            ' Each region gets a distinct red value from 1 to 6. Later fills overwrite earlier
            ' ones where rectangles overlap, so the title (6) wins over the legend (5), the legend
            ' over the drawing area (4), and so on.
            Using br As New SolidBrush(Color.FromArgb(255, 1, 0, 0))
                cPG.gm.FillRectangle(br, AXrect)
            End Using
            Dim AY1rect As New RectangleF(cL.ay1.x / cPG.PixelInch, cL.ay1.y / cPG.PixelInch, cL.ay1.wd / cPG.PixelInch, cL.ay1.ht / cPG.PixelInch)
            Using br As New SolidBrush(Color.FromArgb(255, 2, 0, 0))
                cPG.gm.FillRectangle(br, AY1rect)
            End Using
            Dim AY2rect As New RectangleF(cL.ay2.x / cPG.PixelInch, cL.ay2.y / cPG.PixelInch, cL.ay2.wd / cPG.PixelInch, cL.ay2.ht / cPG.PixelInch)
            Using br As New SolidBrush(Color.FromArgb(255, 3, 0, 0))
                cPG.gm.FillRectangle(br, AY2rect)
            End Using
            Dim drwrect As New RectangleF(cL.drw.x / cPG.PixelInch, cL.drw.y / cPG.PixelInch, cL.drw.wd / cPG.PixelInch, cL.drw.ht / cPG.PixelInch)
            Using br As New SolidBrush(Color.FromArgb(255, 4, 0, 0))
                cPG.gm.FillRectangle(br, drwrect)
            End Using
            Dim lgdrect As New RectangleF(cL.lgd.x / cPG.PixelInch, cL.lgd.y / cPG.PixelInch, cL.lgd.wd / cPG.PixelInch, cL.lgd.ht / cPG.PixelInch)
            Using br As New SolidBrush(Color.FromArgb(255, 5, 0, 0))
                cPG.gm.FillRectangle(br, lgdrect)
            End Using
            Dim titlerect As New RectangleF(cL.title.x / cPG.PixelInch, cL.title.y / cPG.PixelInch, cL.title.wd / cPG.PixelInch, cL.title.ht / cPG.PixelInch)
            Using br As New SolidBrush(Color.FromArgb(255, 6, 0, 0))
                cPG.gm.FillRectangle(br, titlerect)
            End Using
        Else
            ' Print path: alpha on solid fills is disabled. The screen Graphics is parked in
            ' cTempG, and PixelInch is set to 1 so every "/ cPG.PixelInch" below leaves layout
            ' units unchanged on the printer.
            useAlphaOnSolidFills = False
            cTempG = cPG.g
            cTempPIXELInch = cPG.PixelInch
            cPG.PixelInch = 1
            cPG.g = PrintG
            'calculates page layout for printing
            If cPG.cGT.cLayCalcPrint Is Nothing Then
                ' The print layout is computed once and cached on the template; later prints reuse
                ' it as is.
                cPG.cGT.cLayCalcPrint = CalcPageLayout(curLayout, cPG.cGT.xoffset, cPG.cGT.yoffset)
                CalcGraphLayout(cPG.cGT.cLayCalcPrint, cPG.cGT, False)
            End If
            cL = cPG.cGT.cLayCalcPrint
            cL.txtscl = 1
        End If

        ' Resetting to 0 means the min and max merges below always keep 0 inside the range. For
        ' example, data from 5 to 20 yields calcMin 0 and calcMax 20.
        For Each cGT As clsGraphTemplate In {cPG.cGT, cPG.cGTov}
            If Not cGT Is Nothing Then
                For ax As Integer = 0 To cGT.cAxes.GetUpperBound(0)
                    cGT.cAxes(ax).calcMax = 0
                    cGT.cAxes(ax).calcMin = 0
                Next
            End If
        Next

        'axis Template Max/Min
        If cPG.xAxis IsNot Nothing Then
            ' An override writes straight into the page's axis object, so the replaced data range
            ' persists beyond this draw.
            If cPG.cGT.cAxes(0).eOverrideScale = eScaleMode.override Then
                cPG.xAxis.dMin = cPG.cGT.cAxes(0).OverrideMin
                cPG.xAxis.dMax = cPG.cGT.cAxes(0).OverrideMax
            End If
            If cPG.cGT.cAxes(0).calcMax < cPG.xAxis.dMax Then cPG.cGT.cAxes(0).calcMax = cPG.xAxis.dMax
            If cPG.cGT.cAxes(0).calcMin > cPG.xAxis.dMin Then cPG.cGT.cAxes(0).calcMin = cPG.xAxis.dMin
        End If
        If cPG.xAxisOv IsNot Nothing Then
            If cPG.cGTov.cAxes(0).eOverrideScale = eScaleMode.override Then
                cPG.xAxisOv.dMin = cPG.cGTov.cAxes(0).OverrideMin
                cPG.xAxisOv.dMax = cPG.cGTov.cAxes(0).OverrideMax
            End If
            If cPG.cGTov.cAxes(0).calcMax < cPG.xAxisOv.dMax Then cPG.cGTov.cAxes(0).calcMax = cPG.xAxisOv.dMax
            If cPG.cGTov.cAxes(0).calcMin > cPG.xAxisOv.dMin Then cPG.cGTov.cAxes(0).calcMin = cPG.xAxisOv.dMin
        End If
        For i As Integer = 0 To cPG.cGT.cAxes.GetUpperBound(0)
            ' yAxis(i) pairs with cAxes(i + 1) because cAxes(0) is the x axis; the bounds tests
            ' skip y axes that either side lacks.
            If i <= cPG.yAxis.GetUpperBound(0) AndAlso Not cPG.yAxis(i) Is Nothing AndAlso i + 1 <= cPG.cGT.cAxes.GetUpperBound(0) Then
                If cPG.cGT.cAxes(i + 1).eOverrideScale = eScaleMode.override Then
                    cPG.yAxis(i).dMin = cPG.cGT.cAxes(i + 1).OverrideMin
                    cPG.yAxis(i).dMax = cPG.cGT.cAxes(i + 1).OverrideMax
                End If
                If cPG.cGT.cAxes(i + 1).calcMax < cPG.yAxis(i).dMax Then cPG.cGT.cAxes(i + 1).calcMax = cPG.yAxis(i).dMax
                If cPG.cGT.cAxes(i + 1).calcMin > cPG.yAxis(i).dMin Then cPG.cGT.cAxes(i + 1).calcMin = cPG.yAxis(i).dMin
            End If
        Next
        If Not cPG.cGTov Is Nothing Then
            ' The overlay loop uses the same pairing, counting template axes from 1 so that
            ' yAxisOv(i - 1) matches cAxes(i).
            For i As Integer = 1 To cPG.cGTov.cAxes.GetUpperBound(0)
                If i - 1 <= cPG.yAxisOv.GetUpperBound(0) Then
                    If cPG.cGTov.cAxes(i).eOverrideScale = eScaleMode.override Then
                        cPG.yAxisOv(i - 1).dMin = cPG.cGTov.cAxes(i).OverrideMin
                        cPG.yAxisOv(i - 1).dMax = cPG.cGTov.cAxes(i).OverrideMax
                    End If
                    If cPG.cGTov.cAxes(i).calcMax < cPG.yAxisOv(i - 1).dMax Then cPG.cGTov.cAxes(i).calcMax = cPG.yAxisOv(i - 1).dMax
                    If cPG.cGTov.cAxes(i).calcMin > cPG.yAxisOv(i - 1).dMin Then cPG.cGTov.cAxes(i).calcMin = cPG.yAxisOv(i - 1).dMin
                End If
            Next
        End If
        For n As Integer = 0 To 1
            Dim cGT As clsGraphTemplate = {cPG.cGT, cPG.cGTov}(n)
            If Not cGT Is Nothing Then
                For i As Integer = 0 To cGT.cAxes.GetUpperBound(0)
                    Dim ax As clsAxis = cGT.cAxes(i)
                    ' For line series the x name comes from the shared x column, y1 from the first
                    ' column and y2 from the second. Each is filled only while the name is still
                    ' "[]" or empty, so the first axis pass sets it and the remaining passes keep
                    ' it.
                    If cGT.eSeriesType = enumSeriesType.Line Then
                        If Not cGT.cShareXaxisColumn Is Nothing Then
                            If cGT.cAxes(0).calcName = "[]" OrElse cGT.cAxes(0).calcName = "" Then
                                cGT.cAxes(0).calcName = cGT.cShareXaxisColumn.name
                                cGT.cAxes(0).calcUnits = cGT.cShareXaxisColumn.units
                            End If
                        End If

                        If cGT.cColumns.GetUpperBound(0) > -1 AndAlso Not cGT.cColumns(0) Is Nothing Then
                            If cGT.cAxes(1).calcName = "[]" OrElse cGT.cAxes(1).calcName = "" Then
                                cGT.cAxes(1).calcName = GetColName(cGT.cColumns(0), cGT)
                                cGT.cAxes(1).calcUnits = GetColUnits(cGT.cColumns(0), cGT)
                            End If
                        End If
                        If cGT.cColumns.GetUpperBound(0) > 0 AndAlso Not cGT.cColumns(1) Is Nothing AndAlso cGT.cAxes.GetUpperBound(0) > 1 Then
                            If cGT.cAxes(2).calcName = "[]" OrElse cGT.cAxes(2).calcName = "" Then
                                cGT.cAxes(2).calcName = GetColName(cGT.cColumns(1), cGT)
                                cGT.cAxes(2).calcUnits = GetColUnits(cGT.cColumns(1), cGT)
                            End If
                        End If
                    End If

                    ' A bar chart's x axis gets no increment or max rounding; every other axis
                    ' does.
                    If Not (i = 0 And cGT.eSeriesType = enumSeriesType.Bar) Then
                        ' A nonzero user increment is used as is. Otherwise the increment starts
                        ' at 1000000 and is divided by 10 until it fits the range, then refined.
                        ' For range 0..20 it stops at 10, 20/10 = 2 is below 5 so it becomes 2,
                        ' and 20/2 = 10 is not below 10, so it stays 2. With a zero range the loop
                        ' never runs and the three refinements leave 10000.
                        If ax.inc <> 0 Then
                            ax.calcInc = ax.inc
                        Else
                            Dim range As Double = ax.calcMax - ax.calcMin
                            ax.calcInc = 1000000
                            Do While ax.calcInc > range And ax.calcInc > 0 And range > 0
                                ax.calcInc /= 10
                            Loop
                            If (range / ax.calcInc) < 2 Then ax.calcInc /= 10
                            If (range / ax.calcInc) < 5 Then ax.calcInc /= 5
                            If (range / ax.calcInc) < 10 Then ax.calcInc /= 2
                            ax.calcFmt = "#,0"
                            ' Fractional increments get as many decimals as the increment's text
                            ' has after "0."; for example "0.02" gives the format "0.00".
                            If ax.calcInc < 1 And ax.calcInc <> 0 Then ax.calcFmt = "0." & StrDup(ax.calcInc.ToString.Length - 2, "0")
                        End If
                        ' calcMax is pushed up to the next whole increment, while calcMin is left
                        ' as is. For example, 19 with increment 2 becomes 19 - 1 + 2 = 20, and 20
                        ' stays 20.
                        If ax.calcMax Mod ax.calcInc <> 0 Then
                            ax.calcMax = ax.calcMax - (ax.calcMax Mod ax.calcInc) + ax.calcInc
                        End If
                    End If
                Next
                ' Point series names are always overwritten from their x and y columns, whatever
                ' earlier steps put there.
                If cGT.eSeriesType = enumSeriesType.Point Then
                    If Not cGT.cShareXaxisColumn Is Nothing Then
                        cGT.cAxes(0).calcName = cGT.cShareXaxisColumn.name
                        cGT.cAxes(0).calcUnits = cGT.cShareXaxisColumn.units
                    End If
                    If Not cGT.cPointYaxisColumn Is Nothing Then
                        cGT.cAxes(1).calcName = cGT.cPointYaxisColumn.name
                        cGT.cAxes(1).calcUnits = cGT.cPointYaxisColumn.units
                    End If
                End If
            End If
        Next
        ' Index 0 is x, 1 is y1 and 2 is y2. Flags are only set when an overlay exists, and the
        ' units are compared ignoring case.
        Dim bSharedUnits(2) As Boolean 'bSharedUnits contains the indication of whether we replace the two overlay axis into a single axis with one max and min based on both
        If Not cPG.cGTov Is Nothing Then
            If Not cPG.xAxis Is Nothing AndAlso Not cPG.xAxisOv Is Nothing Then
                If String.Compare(cPG.cGT.cAxes(0).calcUnits, cPG.cGTov.cAxes(0).calcUnits, True) = 0 Then bSharedUnits(0) = True
            End If
            For i As Integer = 0 To 1
                If cPG.yAxis.GetUpperBound(0) >= i AndAlso cPG.yAxisOv.GetUpperBound(0) >= i AndAlso String.Compare(cPG.cGT.cAxes(i + 1).calcUnits, cPG.cGTov.cAxes(i + 1).calcUnits, True) = 0 Then bSharedUnits(i + 1) = True
            Next
        End If

        'axisCalcMaxMin = graphTemplate
        For i As Integer = 0 To cPG.cGT.cAxes.GetUpperBound(0)
            ' Only the rounded max is copied back to the page axes; their mins keep the data or
            ' override values.
            If i <= cPG.yAxis.GetUpperBound(0) AndAlso Not cPG.yAxis(i) Is Nothing AndAlso i + 1 <= cPG.cGT.cAxes.GetUpperBound(0) Then
                cPG.yAxis(i).dMax = cPG.cGT.cAxes(i + 1).calcMax
            End If
        Next

        If Not cPG.cGTov Is Nothing Then
            For i As Integer = 0 To cPG.cGTov.cAxes.GetUpperBound(0)
                If i <= cPG.yAxisOv.GetUpperBound(0) AndAlso Not cPG.yAxisOv(i) Is Nothing AndAlso i + 1 <= cPG.cGTov.cAxes.GetUpperBound(0) Then
                    cPG.yAxisOv(i).dMax = cPG.cGTov.cAxes(i + 1).calcMax
                End If
            Next
        End If

        If Not cPG.xAxis Is Nothing Then cPG.xAxis.dMax = cPG.cGT.cAxes(0).calcMax
        If Not cPG.xAxisOv Is Nothing Then cPG.xAxisOv.dMax = cPG.cGTov.cAxes(0).calcMax

        'Store common bar label
        For k As Integer = 0 To 1 '---main graph and overlayed data here---
            Dim cGT As clsGraphTemplate = {cPG.cGT, cPG.cGTov}(k)
            ' For bar series, a common label of the form "y text \ x text" is split so the part
            ' after the backslash names x and the part before names y. Parts past a second
            ' backslash are ignored.
            If Not cGT Is Nothing AndAlso cGT.eSeriesType = enumSeriesType.Bar Then
                '-
                CreateCommonLabel(cGT)
                '-
                If Not cGT.tempBarCommonLabel Is Nothing Then
                    If cGT.tempBarCommonLabel.Contains("\") Then
                        Dim formattedBarLabel() As String = cGT.tempBarCommonLabel.Split("\"c)
                        cGT.cAxes(0).calcName = formattedBarLabel(1).Trim
                        cGT.cAxes(1).calcName = formattedBarLabel(0).Trim
                        For i As Integer = 0 To 1
                            ' A name with one bracketed part splits into exactly two pieces.
                            ' "Speed (km/h)" gives the name "Speed " (untrimmed) and the units
                            ' "km/h"; any other shape leaves the name unchanged.
                            Dim unitsAxis() As String = cGT.cAxes(i).calcName.Split({"("c, ")"c}, StringSplitOptions.RemoveEmptyEntries)
                            If unitsAxis.GetUpperBound(0) = 1 Then cGT.cAxes(i).calcName = unitsAxis(0) : cGT.cAxes(i).calcUnits = unitsAxis(1)
                        Next
                    End If
                End If
            End If
        Next

        'If shared units between the two axes then calc max
        If bSharedUnits(0) Then
            cPG.cGTov.cAxes(0).calcMax = Math.Max(cPG.xAxis.dMax, cPG.xAxisOv.dMax)
            cPG.cGTov.cAxes(0).calcMin = Math.Min(cPG.xAxis.dMin, cPG.xAxisOv.dMin)
            cPG.cGT.cAxes(0).calcMax = cPG.cGTov.cAxes(0).calcMax
            cPG.cGT.cAxes(0).calcMin = cPG.cGTov.cAxes(0).calcMin
            cPG.xAxisOv.dMax = Math.Max(cPG.xAxis.dMax, cPG.xAxisOv.dMax)
            cPG.xAxisOv.dMin = Math.Min(cPG.xAxis.dMin, cPG.xAxisOv.dMin)
            cPG.xAxis.dMax = cPG.xAxisOv.dMax
            cPG.xAxis.dMin = cPG.xAxisOv.dMin
        End If
        For i As Integer = 0 To 1
            If bSharedUnits(i + 1) Then
                cPG.cGTov.cAxes(i + 1).calcMax = Math.Max(cPG.yAxis(i).dMax, cPG.yAxisOv(i).dMax)
                cPG.cGTov.cAxes(i + 1).calcMin = Math.Min(cPG.yAxis(i).dMin, cPG.yAxisOv(i).dMin)
                cPG.cGT.cAxes(i + 1).calcMax = cPG.cGTov.cAxes(i + 1).calcMax
                cPG.cGT.cAxes(i + 1).calcMin = cPG.cGTov.cAxes(i + 1).calcMin
                cPG.yAxisOv(i).dMax = Math.Max(cPG.yAxis(i).dMax, cPG.yAxisOv(i).dMax)
                cPG.yAxisOv(i).dMin = Math.Min(cPG.yAxis(i).dMin, cPG.yAxisOv(i).dMin)
                cPG.yAxis(i).dMax = cPG.yAxisOv(i).dMax
                cPG.yAxis(i).dMin = cPG.yAxisOv(i).dMin
            End If
        Next

        '--GRAPH--'
        Dim cLov2 As clsCalcLayout = cL
        If Not cPG.cGTov Is Nothing Then
            If PrintG Is Nothing Then
                'calculates graph and axis layout
                cLov = cPG.cGTov.cLayCalcScreen
                cLov.txtscl = 10 / cPG.PixelInch
            Else
                cLov = cPG.cGT.cLayCalcPrint
                cLov.txtscl = 1
            End If
            cLov2 = cLov
        End If
        ' The overlay is drawn only while its toolbar button is checked. Whichever graph is drawn
        ' first ends up behind, and the overlay's own x axis is added only when its units differ
        ' from the main one.
        If tsbOverlayDS.Checked Then
            If OVinBack Then
                DrawGraph(cLov2, cPG, True, PrintG)
                DrawGraph(cL, cPG, False, PrintG) 'draws "cL"
                If Not bSharedUnits(0) Then AddAxis(cPG, eAxisType.X, cLov2, True, True)
                AddAxis(cPG, eAxisType.X, cL, False, Not bSharedUnits(0))
            Else
                DrawGraph(cL, cPG, False, PrintG)
                DrawGraph(cLov2, cPG, True, PrintG) 'draws "cLov2"
                AddAxis(cPG, eAxisType.X, cL, False, Not bSharedUnits(0))
                If Not bSharedUnits(0) Then AddAxis(cPG, eAxisType.X, cLov2, True, True)
            End If
        Else
            DrawGraph(cL, cPG, False, PrintG)
            AddAxis(cPG, eAxisType.X, cL, False, False)
        End If
        ' Y names still holding the "[]" marker are blanked so the y axes below are drawn without
        ' a placeholder name.
        If cPG.cGT.cAxes(1).calcName = "[]" Then cPG.cGT.cAxes(1).calcName = ""
        If cPG.cGT.cAxes.GetUpperBound(0) > 1 AndAlso cPG.cGT.cAxes(2).calcName = "[]" Then cPG.cGT.cAxes(2).calcName = ""
        AddAxis(cPG, eAxisType.Y1, cL, False, Not bSharedUnits(1))
        If Not bSharedUnits(1) Then AddAxis(cPG, eAxisType.Y1, cLov2, True, True)
        ' The second y axis is added only when the page has one with an axis definition attached.
        If cPG.yAxis.GetUpperBound(0) >= 1 AndAlso Not cPG.yAxis(1).cAxis Is Nothing Then
            AddAxis(cPG, eAxisType.Y2, cL, False, Not bSharedUnits(2))
        End If
        If cPG.yAxisOv.GetUpperBound(0) >= 1 AndAlso Not cPG.yAxisOv(1).cAxis Is Nothing AndAlso Not bSharedUnits(2) Then
            AddAxis(cPG, eAxisType.Y2, cLov2, True, (cPG.yAxis.GetUpperBound(0) >= 1))
        End If
        AddLegend(cPG, cL)
        '
        Dim rectT As New RectangleF(cL.title.x / cPG.PixelInch, cL.title.y / cPG.PixelInch, cL.title.wd / cPG.PixelInch, cL.title.ht / cPG.PixelInch)
        Dim sfT As New Drawing.StringFormat
        sfT.Alignment = Drawing.StringAlignment.Center
        sfT.LineAlignment = Drawing.StringAlignment.Center
        Dim f As System.Drawing.Font = New Drawing.Font(cPG.cGT.cTitleFont.fnt.FontFamily, cPG.cGT.cTitleFont.fnt.Size * cL.txtscl, cPG.cGT.cTitleFont.fnt.Style)
        Dim sbr As New SolidBrush(cPG.cGT.cTitleColour.SolidColour)
        Dim sText As String = cPG.cGT.TitleText
        sText = modGraph.UpdateDataSourceFields(sText, cPG.cDS)
        sText = modGraph.UpdateGraphFields(sText, cPG.cGT)
        cPG.g.DrawString(sText, f, sbr, rectT, sfT)
        f.Dispose()
        sbr.Dispose()
        sfT.Dispose()

        'layout background box draw
        If Not cPG.cGT.cLay Is Nothing Then
            ' Each layout border uses the colour, dash style and thickness of its layout item,
            ' with the pen width converted to pixels the same way as the positions.
            For i As Integer = 0 To cL.border.GetUpperBound(0)
                Dim p As New Drawing.Pen(cPG.cGT.cLay.item(cL.border(i).ItemID).cColour.SolidColour)
                p.DashStyle = cPG.cGT.cLay.item(cL.border(i).ItemID).cLineStyle.LineTypeID
                p.Width = cPG.cGT.cLay.item(cL.border(i).ItemID).cLineStyle.Thickness / cPG.PixelInch
                cPG.g.DrawRectangle(p, cL.border(i).x / cPG.PixelInch, cL.border(i).y / cPG.PixelInch, cL.border(i).wd / cPG.PixelInch, cL.border(i).ht / cPG.PixelInch)
                p.Dispose()
            Next
        End If
        '--SET STOP EXECUTION FLAG HERE
        If PrintG Is Nothing Then
            ' On screen the page is marked as drawn. On the print path the screen Graphics and
            ' PixelInch are put back, and PrintG is left for the caller to dispose.
            cPG.bRedrawRequired = False
            useAlphaOnSolidFills = bTempAlphaOnSolidFills
        Else
            cPG.g = cTempG
            cPG.PixelInch = cTempPIXELInch
            useAlphaOnSolidFills = bTempAlphaOnSolidFills
        End If
    End Sub

End Class
