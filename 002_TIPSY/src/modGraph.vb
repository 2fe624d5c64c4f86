' Draws forestry growth charts into GDI+ bitmaps that are then shown as panel backgrounds. The
' yield chart works in two passes. First, AddScale finds or creates an axis scale for each plotted
' column and gathers the minimum and maximum values for each unit. Then DrawYieldGraph fits those
' scales to the pixel area and draws gridlines, curves, report markers, difference strips, the
' legend and the titles. calcDifference resamples regeneration data onto a stand's X values,
' giving the row-for-row comparison table that the difference strips read. Module fields carry the
' plot size, the stand and base-case graphs, and a running per-column maximum between calls.
Option Compare Text

Module modGraph
    ''' <summary>
    ''' Every drawing routine here overwrites this field and graphWd at its start, so their values
    ''' come from whichever routine ran last.
    ''' </summary>
    Dim graphHt As Integer                  ' form-level copy of graph height
    Dim graphWd As Integer                  ' form-level copy of graph width

    Dim GraphSclFactX As Double             ' graph scaling factor for X-axis
    ''' <summary>
    ''' Running maximum per output column, indexed by a line's allColumnID. It only ever grows
    ''' during the module's lifetime, which lets several charts share one Y range when the
    ''' global-scale toolbar button is checked.
    ''' </summary>
    Dim globalScaleMax() As Double = {}

    ''' <summary>
    ''' Colour palette for fertilizer response curves, taken in order by curve index. Eight colours
    ''' are available.
    ''' </summary>
    Friend brFertResp() As Brush = {Brushes.Blue, Brushes.Green, Brushes.Cyan, Brushes.Orange, Brushes.Red, Brushes.Magenta, Brushes.Gray, Brushes.Yellow}

    ''' <summary>
    ''' Pixels per data unit, derived in calcGraphMax by dividing the plot height by the matching
    ''' rounded maximum.
    ''' </summary>
    Dim GraphSclFactHt As Double            ' graph scaling factor for height
    Dim GraphSclFactVol As Double           ' graph scaling factor for volume
    Dim GraphSclFactMAI As Double           ' graph scaling factor for mai
    Dim GraphSclFactDBH As Double           ' graph scaling factor for dbh

    ''' <summary>
    ''' Gridline steps, which calcGraphMax also uses as the rounding step when raising each maximum.
    ''' </summary>
    Dim GraphSclHt As Double = 10           ' how often to draw ht gridlines
    Dim GraphSclVol As Double = 350         ' How often to draw volume gridlines
    Dim GraphSclMAI As Double = 1           ' Often to draw mai gridlines
    Dim GraphSclDBH As Double = 5           ' Often to draw dbh gridlines

    ''' <summary>
    ''' Rounded axis maxima. Because calcGraphMax only adds to them, they keep the largest value
    ''' reached so far.
    ''' </summary>
    Dim GraphMaxAge As Integer = 300        ' maximum age on graph
    Dim GraphMaxHt As Double = 0            ' maximum height on graph
    Dim GraphMaxVol As Double = 0           ' maximum volume on graph
    Dim GraphMaxMAI As Double = 0           ' maximum mai on graph
    Dim GraphMaxDBH As Double = 0           ' maximum dbh on graph


    ''' <summary>
    ''' The stand and base-case graphs that DrawYieldGraph reads directly, separately from the
    ''' default graph passed to it. Either may be Nothing.
    ''' </summary>
    Friend cStandGraph As clsGraph = Nothing
    Friend cBaseCaseGraph As clsGraph = Nothing

    ''' <summary>
    ''' Takes the largest volume, height and volume-per-age value over all rows. It raises each
    ''' module maximum in gridline-sized steps until it covers that value, then turns the maxima
    ''' into pixels-per-unit factors.
    ''' </summary>
    Private Sub calcGraphMax(data(,) As Double)
        Dim maxV As Double = 0
        Dim maxH As Double = 0
        Dim maxD As Double = 0
        Dim maxM As Double = 0
        For i As Integer = 0 To data.GetUpperBound(0)
            If maxV < data(i, clsRegeneration.enumReg.VoHV) Then maxV = data(i, clsRegeneration.enumReg.VoHV)
            If maxH < data(i, clsRegeneration.enumReg.Ht) Then maxH = data(i, clsRegeneration.enumReg.Ht)
            Dim mai As Double = 0
            ' Rows with age zero or less contribute an MAI of 0, which avoids dividing by zero.
            If data(i, clsRegeneration.enumReg.Age) > 0 Then
                mai = data(i, clsRegeneration.enumReg.VoHV) / data(i, clsRegeneration.enumReg.Age)
            End If
            If maxM < mai Then maxM = mai
        Next

        ' Each loop adds whole steps. For example, a maximum volume of 800 with a step of 350 and
        ' a starting value of 0 moves through 350 and 700 to 1050.
        While GraphMaxVol < maxV
            GraphMaxVol += GraphSclVol
        End While
        While GraphMaxHt < maxH
            GraphMaxHt += GraphSclHt
        End While
        While GraphMaxMAI < maxM
            GraphMaxMAI += GraphSclMAI
        End While
        While GraphMaxDBH < maxD
            GraphMaxDBH += GraphSclDBH
        End While

        ' calculate the scaling factor for the graph
        GraphSclFactVol = graphHt / GraphMaxVol
        ' For example, with graphHt 400 and GraphMaxHt 40, each metre of height is 10 pixels.
        GraphSclFactHt = graphHt / GraphMaxHt
        GraphSclFactDBH = graphHt / GraphMaxDBH
        GraphSclFactMAI = graphHt / GraphMaxMAI
        ' The X factor spreads the fixed GraphMaxAge of 300 across the plot width, so a width of
        ' 600 gives 2 pixels per year.
        GraphSclFactX = CDbl(graphWd) / GraphMaxAge

    End Sub

    ''' <summary>
    ''' Finds the Y scale whose unit matches the line's units, ignoring case, or appends a new one.
    ''' It links the line to that scale and widens the scale's min/max with the line's positive
    ''' values. cScl is ByRef so the caller sees any appended scale. With rgm set, the values are
    ''' not divided by the divisor column.
    ''' </summary>
    Friend Sub AddScale(ByRef cScl() As clsAxisScale, data(,) As Double, ByRef cGL As clsGraphLine, dCalcProportion As Double, Optional rgm As Boolean = False)
        Dim scl As clsAxisScale = Nothing
        ' The search skips X scales. A line with units "X" therefore never matches an existing
        ' scale, and each call for it appends a fresh one.
        For Each cS As clsAxisScale In cScl
            If Not cS.isX Then
                If String.Compare(cS.Unit, cGL.sUnits, True) = 0 Then
                    scl = cS
                    Exit For
                End If
            End If
        Next

        If scl Is Nothing Then
            scl = New clsAxisScale()
            ' Under Option Compare Text this test also matches a lower-case "x".
            If cGL.sUnits = "X" Then
                scl.isX = True
                scl.Unit = "yrs"
            Else
                scl.Unit = cGL.sUnits
            End If
            ' amt starts at -1 so that the first accepted value brings it to 0 and seeds both minV
            ' and maxV.
            scl.amt = -1
            ' On the empty array the caller starts with, the upper bound is -1, so this grows the
            ' array to a single element.
            ReDim Preserve cScl(cScl.GetUpperBound(0) + 1)
            cScl(cScl.GetUpperBound(0)) = scl
        End If

        cGL.cScl = scl

        Dim colID As Integer = cGL.dataColID


        If rgm Then colID = cGL.dataColID

        ' Only positive values that are not NaN count. If a column has none, a new scale keeps amt
        ' at -1 and its min and max at 0.
        For row As Integer = 0 To data.GetUpperBound(0)
            If Not Double.IsNaN(data(row, colID)) Then
                If data(row, colID) > 0 Then
                    Dim dValue As Double = data(row, colID) * dCalcProportion
                    ' divide to get value per hectare!
                    If Not rgm Then
                        ' For example, a value of 120 with dCalcProportion 0.5 and a divisor cell
                        ' of 2.5 gives 24. Rows whose divisor cell is zero or negative are left
                        ' out of the range.
                        If cGL.divisorColID <> -1 Then
                            If data(row, cGL.divisorColID) > 0 Then
                                dValue = dValue / data(row, cGL.divisorColID)
                            Else
                                Continue For
                            End If
                        End If
                    End If

                    scl.amt += 1
                    If scl.amt = 0 Then
                        scl.maxV = dValue
                        scl.minV = dValue
                    Else
                        If scl.minV > dValue Then scl.minV = dValue
                        If scl.maxV < dValue Then scl.maxV = dValue
                    End If
                End If
            End If
        Next

        ' Grows the running-maximum array so that this column's index exists before it is read.
        If cGL.allColumnID > globalScaleMax.GetUpperBound(0) Then ReDim Preserve globalScaleMax(cGL.allColumnID)
        If globalScaleMax(cGL.allColumnID) < scl.maxV Then globalScaleMax(cGL.allColumnID) = scl.maxV

        ' With the toolbar's global scale checked, the scale's top is replaced by the largest
        ' maximum seen for this column in any earlier call.
        If frmTIPSY.tsbGraphGlobalScale.Checked Then
            scl.maxV = globalScaleMax(cGL.allColumnID)
        End If

    End Sub

    ''' <summary>
    ''' This function draws the yield graph
    ''' </summary>
    Friend Sub DrawYieldGraph(g As Graphics, cDefaultGraph As clsGraph, dCalcProportion As Double, rect As RectangleF, scl As Single)


        ' Does nothing when the default graph has no data. Otherwise it lays out a plot area
        ' inside rect and builds the axis scales from the default X line, the base case and the
        ' stand. It picks two Y scales for display, plots the curves and then adds the overlays.
        ' scl multiplies every margin and offset, so passing 1 gives screen size.
        If cDefaultGraph.data IsNot Nothing Then

            ' First we must place all the columns in the appropriate location!
            ' max scale on left of graph...
            Dim mxColID As Integer = 0

            ' Line-width multiplier. It stays at 1 up to scl 2 and then grows as scl/2, for
            ' example 5 at scl 10.
            Dim pWidth As Single = 1
            If scl > 2 Then pWidth = scl / 2

            ' The plot leaves 40*scl of height and 100*scl of width for margins. Since y sits
            ' 30*scl above the bottom, the plot's top edge lands at rect.Y + 10*scl.
            graphHt = CInt(rect.Height - (40 * scl))  ' we need to know the height of the graph
            graphWd = CInt(rect.Width - (100 * scl))

            Dim maxGraphWd As Single = graphWd

            Dim x As Single = rect.X + (50 * scl)
            Dim y As Single = rect.Y + rect.Height - (30 * scl)

            Dim sfRight As New StringFormat
            Dim sfCenter As New StringFormat
            Dim sfLeft As New StringFormat
            sfRight.Alignment = StringAlignment.Far
            sfCenter.Alignment = StringAlignment.Center
            sfLeft.Alignment = StringAlignment.Near
            sfLeft.LineAlignment = StringAlignment.Center
            sfCenter.LineAlignment = StringAlignment.Near
            sfRight.LineAlignment = StringAlignment.Center

            ' Paints the plot area white from the baseline y up graphHt pixels and across the full
            ' plot width.
            g.FillRectangle(Brushes.White, x, y - graphHt, maxGraphWd, graphHt)

            Dim fontSz As Single = 7
            Dim fontSzLegend As Single = 9
            ' Only an exact scl of 10 switches to the smaller fonts.
            If scl = 10 Then
                fontSz = 6
                fontSzLegend = 8
            End If

            Dim fntSmall As New Font("Calibri", fontSz)
            Dim fntLegend As New Font("Calibri", fontSzLegend)
            Dim fntLegendHead As New Font("Calibri", fontSzLegend, FontStyle.Bold)

            ' available X units for scaling:
            '   "cm", "m", "m2", "m3", "m3/ha", "#"
            Dim cScl() As clsAxisScale = {}


            ' The default X line is added first to the empty list, so cScl(0) always exists and
            ' serves as the X scale for all later positioning.
            AddScale(cScl, cDefaultGraph.data, cDefaultGraph.cGLX, dCalcProportion)
            If cDefaultGraph.dataRgm IsNot Nothing Then ' do the same for the regeneration column
                cDefaultGraph.cGLX.dataRgmColID = 0
                AddScale(cScl, cDefaultGraph.dataRgm, cDefaultGraph.cGLX, dCalcProportion, True)
            End If


            If cBaseCaseGraph IsNot Nothing Then
                If cBaseCaseGraph.data IsNot Nothing Then
                    ' loop through all the columns on the graph
                    For Each cGL In cBaseCaseGraph.cGL
                        ' Base-case pens are swapped for copies with alpha 80 and the old pens are
                        ' disposed. FromArgb sets the alpha outright rather than scaling it, so
                        ' redrawing keeps the same translucency.
                        AddScale(cScl, cBaseCaseGraph.data, cGL, dCalcProportion)
                        Dim oldPen1 As Pen = cGL.pPen1
                        Dim oldPen2 As Pen = cGL.pPen2
                        cGL.pPen1 = New Pen(Color.FromArgb(80, oldPen1.Color), oldPen1.Width)
                        cGL.pPen2 = New Pen(Color.FromArgb(80, oldPen2.Color), oldPen2.Width)
                        oldPen1.Dispose()
                        oldPen2.Dispose()
                    Next
                End If
            End If

            If cStandGraph IsNot Nothing Then
                If cStandGraph.data IsNot Nothing Then

                    ' loop through all the columns on the graph
                    For Each cGL In cStandGraph.cGL
                        AddScale(cScl, cStandGraph.data, cGL, dCalcProportion)

                        ' Regeneration values go into the same unit's scale without the divisor,
                        ' so the Y range covers both stand curves and regeneration curves.
                        If cStandGraph.dataRgm IsNot Nothing Then ' do the same for the regeneration column
                            cGL.dataRgmColID = cGL.dataColID
                            AddScale(cScl, cStandGraph.dataRgm, cGL, dCalcProportion, True)
                        End If
                    Next

                End If
            End If


            ' now loop through and give all axis scales the appropriate number of increments
            Dim sclRight As clsAxisScale = Nothing
            Dim sclLeft0 As clsAxisScale = Nothing
            Dim sclLeft1 As clsAxisScale = Nothing
            Dim sclLeft2 As clsAxisScale = Nothing
            Dim sclLeft3 As clsAxisScale = Nothing

            ' we will display two scales only...
            Dim cSclAlign(1) As clsAxisScale
            Dim scaleIndex As Integer = 0

            For Each scale In cScl

                ' Pulls every axis down to start at zero at most, so positive-only data still
                ' rises from the baseline.
                If scale.minV > 0 Then scale.minV = 0

                ' An infinite maximum leaves the scale unsized and unassigned.
                If Not Double.IsInfinity(scale.maxV) Then
                    If scale.Unit = "m" Then
                        sclLeft0 = scale
                        scale.incV = 5
                        ' The maximum is rounded up to the next multiple of 5 and always gains an
                        ' extra step. For example, 23.4 becomes CInt 23, then 23 \ 5 = 4, and (4 +
                        ' 1) * 5 = 25. An exact 25 becomes 30. When maxV equals minV, scl becomes
                        ' infinity, which the plotting code checks.
                        scale.maxV = (CInt(scale.maxV) \ CInt(scale.incV) + 1) * scale.incV
                        scale.scl = graphHt / (scale.maxV - scale.minV) ' graphHt

                        scale.title = "Height (m)"
                    ElseIf scale.Unit = "m³/ha" Then
                        sclRight = scale
                        scale.incV = 100
                        ' Volume rounds up the same way in steps of 100, so a maximum of 412
                        ' becomes 500.
                        scale.maxV = (CInt(scale.maxV) \ CInt(scale.incV) + 1) * scale.incV
                        scale.scl = graphHt / (scale.maxV - scale.minV) ' graphHt

                        scale.title = "Volume ( m³ / ha )"
                    ElseIf scale.Unit = "m³/ha/yr" Then
                        sclLeft1 = scale
                        scale.incV = 1
                        scale.maxV = (CInt(scale.maxV) \ CInt(scale.incV) + 1) * scale.incV
                        scale.scl = graphHt / (scale.maxV - scale.minV) ' graphHt

                        scale.title = "MAI  ( m³ / ha / yr )"
                    ElseIf scale.Unit.Trim = "" Then
                        If sclLeft2 Is Nothing Then
                            sclLeft2 = scale
                        ElseIf sclLeft3 Is Nothing Then
                            sclLeft3 = scale
                        End If
                        scale.incV = 1
                        scale.scl = graphHt / (scale.maxV - scale.minV) ' graphHt

                        scale.title = ""
                    Else
                        ' StartsWith is a method call, so Option Compare Text does not apply and
                        ' the prefix test is case-sensitive. Units outside this list still get
                        ' sized but take no display slot.
                        For Each s In {"cm", "m²", "m³", "#", "bf", "ODT", "tonne", "%", "Kg/m³"}
                            If scale.Unit.StartsWith(s) Then
                                If sclLeft2 Is Nothing Then
                                    sclLeft2 = scale
                                ElseIf sclLeft3 Is Nothing Then
                                    sclLeft3 = scale
                                End If
                                Exit For
                            End If
                        Next
                        scale.incV = 1
                        ' For example, with a maximum of 730 the increment grows from 1 to 10 to
                        ' 100, which gives 7.3 ticks. That is not under 3, so the divide by 5 is
                        ' skipped. It is under 10, so the increment halves to 50.
                        While (scale.maxV / scale.incV) > 20
                            scale.incV *= 10
                        End While
                        If (scale.maxV / (scale.incV)) < 3 Then scale.incV /= 5
                        If (scale.maxV / (scale.incV)) < 10 Then scale.incV /= 2
                        scale.title = scale.Unit
                        ' The 0.9 factor leaves the top tenth of the plot empty above the largest
                        ' value.
                        scale.scl = graphHt / (scale.maxV - scale.minV) * 0.9
                    End If
                End If
            Next


            ' In terms of where the scales appear, we prefer:
            ' left axis: volume, height, MAI, ...
            ' right axis: Dominant Ht...

            scaleIndex = 0
            Dim maxAlign As Integer = 2
            If sclRight IsNot Nothing Then
                ' Only two slots are filled, in the order volume, height, MAI, then the two
                ' others. Slot 0 gets the left-hand labels and gridlines, and slot 1 gets the
                ' right-hand labels. When volume exists it therefore lands on the left.
                If scaleIndex < maxAlign Then cSclAlign(scaleIndex) = sclRight : scaleIndex += 1
            End If
            If sclLeft0 IsNot Nothing Then
                If scaleIndex < maxAlign Then cSclAlign(scaleIndex) = sclLeft0 : scaleIndex += 1
            End If
            If sclLeft1 IsNot Nothing Then
                If scaleIndex < maxAlign Then cSclAlign(scaleIndex) = sclLeft1 : scaleIndex += 1
            End If
            If sclLeft2 IsNot Nothing Then
                If scaleIndex < maxAlign Then cSclAlign(scaleIndex) = sclLeft2 : scaleIndex += 1
            End If
            If sclLeft3 IsNot Nothing Then
                If scaleIndex < maxAlign Then cSclAlign(scaleIndex) = sclLeft3 : scaleIndex += 1
            End If

            ' Now draw the scales and increments for each scale!

            Dim maxScaleX As Integer = 200
            Dim incScaleX As Integer = 25
            ' The X axis runs from 0 to 200 in steps of 25, or from 0 to 350 in steps of 50 when
            ' the X maximum passes 200. For example, a width of 600 at 200 gives 3 pixels per
            ' unit.
            If Math.Floor(cScl(0).maxV) > 200 Then maxScaleX = 350 : incScaleX = 50

            cScl(0).scl = graphWd / maxScaleX

            Dim rulePen As New Pen(Brushes.LightGray, 1)
            rulePen.DashStyle = Drawing2D.DashStyle.Dash

            ' draw grid-lines for the X scale
            For dbl As Double = 0 To maxScaleX Step incScaleX
                Dim sgl As Single = CSng(dbl * cScl(0).scl)
                g.DrawLine(rulePen, x + sgl, y, x + sgl, y - graphHt) ' draw the tick mark
                ' rect.Y + graphHt + 13*scl works out to 3*scl below the baseline y.
                g.DrawString(dbl.ToString, fntSmall, Brushes.Black, x + sgl, rect.Y + graphHt + (13 * scl), sfCenter)
            Next


            Dim unitsLabel As String = ""
            If cDefaultGraph.cGLX.sUnits.Trim <> "" Then unitsLabel = " ( " & cDefaultGraph.cGLX.sUnits.Trim & " )"
            g.DrawString(cDefaultGraph.cGLX.sTitle.Trim & unitsLabel, fntLegend, Brushes.Black, x + graphWd \ 2, rect.Y + graphHt + (25 * scl), sfCenter)


            ' The maxV-versus-minV check rules out a zero-height range before the loop steps
            ' through it.
            If cSclAlign(1) IsNot Nothing Then
                If cSclAlign(1).maxV <> cSclAlign(1).minV Then

                    ' draw the labels for the second scale
                    For dbl As Double = cSclAlign(1).minV To cSclAlign(1).maxV Step cSclAlign(1).incV
                        Dim sgl As Single = CSng(dbl * cSclAlign(1).scl)
                        g.DrawString(dbl.ToString("#,0"), fntSmall, Brushes.Black, rect.X + graphWd + (53 * scl), y - sgl, sfLeft)
                    Next
                End If
            End If

            If cSclAlign(0) IsNot Nothing Then
                If cSclAlign(0).maxV <> cSclAlign(0).minV Then

                    ' draw grid-lines for the first scale
                    For dbl As Double = cSclAlign(0).minV To cSclAlign(0).maxV Step cSclAlign(0).incV
                        Dim sgl As Single = CSng(dbl * cSclAlign(0).scl)
                        g.DrawLine(rulePen, x, y - sgl, x + graphWd, y - sgl)
                        g.DrawString(dbl.ToString("#,0"), fntSmall, Brushes.Black, rect.X + 48 * scl, y - sgl, sfRight)
                    Next
                End If
            End If
            rulePen.Dispose()

            If cSclAlign(0) IsNot Nothing Then
                ' Moves the origin to the middle of the left margin and turns it so the title
                ' reads upward. ResetTransform then returns to identity, which also drops any
                ' transform the caller had set on g.
                g.TranslateTransform(rect.X + (5 * scl), rect.Y + (graphHt \ 2))
                g.RotateTransform(-90)
                g.DrawString(cSclAlign(0).title, fntLegend, Brushes.Black, 0, 0, sfCenter)
                g.ResetTransform()
            End If

            If cSclAlign(1) IsNot Nothing Then
                g.TranslateTransform(rect.X + graphWd + (80 * scl), rect.Y + (graphHt \ 2))
                g.RotateTransform(-90)
                g.DrawString(cSclAlign(1).title, fntLegend, Brushes.Black, 0, 0, sfCenter)
                g.ResetTransform()
            End If

            ' Now, Plot the lines!
            ' Plot the base case first, then plot the stand curve
            Dim cLines(1)() As clsGraphLine
            ' Slot 0 is drawn first as thick dotted lines and slot 1 on top as solid lines. With
            ' only a stand, slot 0 holds the same line objects paired with the comparison table. A
            ' base case replaces slot 0 with its own lines and data.
            Dim Data(1)(,) As Double
            If cStandGraph IsNot Nothing Then
                cLines(1) = cStandGraph.cGL
                Data(1) = cStandGraph.data
                cLines(0) = cStandGraph.cGL
                Data(0) = cStandGraph.dataComp
            End If
            If cBaseCaseGraph IsNot Nothing Then
                cLines(0) = cBaseCaseGraph.cGL
                Data(0) = cBaseCaseGraph.data
            End If
            For i As Integer = 0 To 1
                If Data(i) IsNot Nothing Then


                    Dim data2(,) As Double = Data(i)
                    Dim lastRow As Integer = data2.GetUpperBound(0)
                    ' Scans back from the end for the last row whose column 0 is positive, keeping
                    ' row 0 as a floor. If no row qualifies, lastRow stays at the upper bound.
                    For row As Integer = data2.GetUpperBound(0) To 1 Step -1
                        If Not Double.IsNaN(data2(row, 0)) Then
                            If data2(row, 0) > 0 Then lastRow = row : Exit For
                        End If
                    Next


                    For Each cGraphLine In cLines(i)
                        ' Each line's point buffer is reused. When both slots share line objects,
                        ' slot 1 overwrites the points that slot 0 built.
                        ReDim cGraphLine.pnt(lastRow)
                        cGraphLine.cnt = -1
                        For row As Integer = 0 To lastRow

                            'NONE (-1) = -999.0
                            'UNDEFINED (0) = -9999.0
                            'NA (1) = -8888.0
                            'NULL (2) = -9999999.0

                            If Not Double.IsNaN(data2(row, cGraphLine.dataColID)) Then
                                ' Cells at or below -1000 are not plotted.
                                If data2(row, cGraphLine.dataColID) > -1000 Then
                                    cGraphLine.cnt += 1

                                    ' Column 0 supplies the X value, scaled by the X scale's
                                    ' pixels per unit.
                                    cGraphLine.pnt(cGraphLine.cnt).X = x + CSng(data2(row, mxColID) * cScl(0).scl)

                                    ' divide to get value per hectare!
                                    Dim dValue As Double = data2(row, cGraphLine.dataColID) * dCalcProportion
                                    ' Unlike AddScale, a zero or negative divisor here keeps the
                                    ' undivided value rather than dropping the row.
                                    If cGraphLine.divisorColID <> -1 Then
                                        If data2(row, cGraphLine.divisorColID) > 0 Then
                                            dValue = dValue / data2(row, cGraphLine.divisorColID)
                                        End If
                                    End If

                                    ' A scale with zero range has an infinite factor, so its
                                    ' points are pinned to Y 0 instead.
                                    If Double.IsInfinity(cGraphLine.cScl.scl) Then
                                        cGraphLine.pnt(cGraphLine.cnt).Y = 0
                                    Else
                                        cGraphLine.pnt(cGraphLine.cnt).Y = y - CSng(dValue * cGraphLine.cScl.scl)
                                    End If
                                End If
                            End If
                        Next

                        ' Trims the buffer to the points actually filled. DrawLines needs at least
                        ' two points, which is why a curve is drawn only when cnt reaches 1.
                        ReDim Preserve cGraphLine.pnt(cGraphLine.cnt)
                        If cGraphLine.cnt > 0 Then

                            ' These changes stay on the line's pen, so the legend drawn later at
                            ' scl 1 shows whichever style was set last.
                            If i = 0 Then
                                cGraphLine.pPen1.DashStyle = Drawing2D.DashStyle.Dot
                                cGraphLine.pPen1.Width = 4 * pWidth

                            Else
                                cGraphLine.pPen1.DashStyle = Drawing2D.DashStyle.Solid
                                cGraphLine.pPen1.Width = 2 * pWidth


                            End If

                            g.DrawLines(cGraphLine.pPen1, cGraphLine.pnt)
                        End If

                    Next


                    ' For the solid curves, a square of 6*pWidth is drawn in the pen's colour at
                    ' each report row flagged as a node, if that row falls within the plotted
                    ' rows.
                    If i = 1 Then
                        For Each cGraphLine In cLines(i)
                            For row As Integer = 0 To modRangeNew.glbRange.cReportItem.GetUpperBound(0)
                                If modRangeNew.glbRange.cReportItem(row).bNode Then
                                    Dim outputRow As Integer = modRangeNew.glbRange.cReportItem(row).iIndex
                                    If outputRow <= lastRow Then
                                        If Not Double.IsNaN(data2(outputRow, cGraphLine.dataColID)) Then
                                            If data2(outputRow, cGraphLine.dataColID) > -1000 Then

                                                cGraphLine.cnt += 1
                                                Dim sglX As Single = x + CSng(data2(outputRow, mxColID) * cScl(0).scl)

                                                ' divide to get value per hectare!
                                                Dim dValue As Double = data2(outputRow, cGraphLine.dataColID) * dCalcProportion
                                                If cGraphLine.divisorColID <> -1 Then
                                                    If data2(outputRow, cGraphLine.divisorColID) > 0 Then
                                                        dValue = dValue / data2(outputRow, cGraphLine.divisorColID)
                                                    End If
                                                End If

                                                If Not Double.IsInfinity(cGraphLine.cScl.scl) Then
                                                    Dim sglY As Single = y - CSng(dValue * cGraphLine.cScl.scl)
                                                    Using br As Brush = cGraphLine.pPen1.Brush
                                                        g.FillRectangle(br, sglX - (3 * pWidth), sglY - (3 * pWidth), (6 * pWidth), (6 * pWidth))
                                                    End Using
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            Next
                        Next
                    End If
                End If
            Next

            If cStandGraph IsNot Nothing Then
                If cStandGraph.dataComp IsNot Nothing Then
                    Dim sclFactor As Single = 10
                    Dim iYieldCnt As Integer = cStandGraph.cGL.GetUpperBound(0) + 1
                    ' The strip count is at least 5, so a few lines do not stretch their strips.
                    ' For example, with graphHt 400 and 3 lines the strips are 40 pixels, and
                    ' their baselines sit at rect.Y+40, +120 and +200.
                    If iYieldCnt < 5 Then iYieldCnt = 5
                    Dim graphLineHt As Single = CSng(graphHt / iYieldCnt / 2)
                    Dim graphLineY As Single = rect.Y + graphLineHt
                    Dim pnGraphLinePen As New Pen(Brushes.Red)
                    pnGraphLinePen.DashStyle = Drawing2D.DashStyle.Dot
                    pnGraphLinePen.Width = 3

                    For Each cGraphLine In cStandGraph.cGL
                        ReDim cGraphLine.pnt(cStandGraph.data.GetUpperBound(0))
                        cGraphLine.cnt = -1
                        g.DrawLine(Pens.DarkRed, x, graphLineY, x + graphWd, graphLineY)
                        Dim unit As String = ""
                        If cGraphLine.sUnits.Trim <> "" Then unit = " ( " & cGraphLine.sUnits.Trim & " )"
                        g.DrawString(cGraphLine.sTitle.Trim & unit & " x " & sclFactor.ToString("0"), fntLegend, Brushes.Red, x + (2 * scl), graphLineY - (6 * scl), sfLeft)
                        For row As Integer = 0 To cStandGraph.data.GetUpperBound(0)
                            ' Only rows where both the stand value and the comparison value are
                            ' positive are plotted. Rows that calcDifference filled with -1 are
                            ' therefore left out.
                            If Not Double.IsNaN(cStandGraph.data(row, cGraphLine.dataColID)) AndAlso Not Double.IsNaN(cStandGraph.dataComp(row, cGraphLine.dataColID)) Then
                                If cStandGraph.data(row, cGraphLine.dataColID) > 0 AndAlso cStandGraph.dataComp(row, cGraphLine.dataColID) > 0 Then
                                    cGraphLine.cnt += 1
                                    cGraphLine.pnt(cGraphLine.cnt).X = x + CSng(cStandGraph.data(row, mxColID) * cScl(0).scl)
                                    Dim dValue As Double = cStandGraph.data(row, cGraphLine.dataColID) - cStandGraph.dataComp(row, cGraphLine.dataColID)
                                    ' The stand-minus-comparison difference is magnified tenfold
                                    ' with the line's own axis factor and drawn upward from the
                                    ' strip baseline.
                                    cGraphLine.pnt(cGraphLine.cnt).Y = graphLineY - CSng(dValue * sclFactor * cGraphLine.cScl.scl)
                                End If
                            End If

                        Next
                        If cGraphLine.cnt > 0 Then
                            ReDim Preserve cGraphLine.pnt(cGraphLine.cnt)
                            g.DrawLines(pnGraphLinePen, cGraphLine.pnt)
                        End If

                        ' Each strip takes two strip heights, one above its baseline and one
                        ' below.
                        graphLineY += graphLineHt + graphLineHt

                    Next
                    pnGraphLinePen.Dispose()
                End If
            End If

            Dim colXfirst As Single = 5 * scl
            ' The legend is 250*scl wide and appears only when the plot is wider than that.
            Dim colWidth As Single = 250 * scl

            If colWidth < graphWd Then
                ' This puts the legend's right edge 5*scl inside the plot's right edge.
                Dim colX As Single = rect.X + graphWd + (50 * scl) - colWidth - colXfirst
                Dim whiteBrush As New SolidBrush(Color.FromArgb(192, 255, 255, 255))

                Dim amtForLegendLine As Single = 15 * scl
                ' The height is 23*scl for the heading plus 15*scl per line. At scl 1 with three
                ' lines that is 68.
                Dim amtForLegend As Single = (15 + 8) * scl
                For Each graphLine In cDefaultGraph.cGL
                    amtForLegend += amtForLegendLine
                Next

                ' The plot bottom is rect.Y + 10*scl + graphHt, so the box's lower edge sits 5*scl
                ' above the baseline.
                Dim colY As Single = rect.Y + graphHt - amtForLegend + (10 * scl) - colXfirst
                g.FillRectangle(whiteBrush, colX, colY, colWidth, amtForLegend)
                whiteBrush.Dispose()
                g.DrawRectangle(Pens.Gray, colX, colY, colWidth, amtForLegend)
                colY += (10 * scl)
                colX += (5 * scl)
                g.DrawString("Legend", fntLegendHead, Brushes.Black, colX, colY, sfLeft)
                For Each graphLine In cDefaultGraph.cGL
                    colY += amtForLegendLine


                    Dim unit As String = ""
                    If graphLine.sUnits.Trim <> "" Then
                        unit = " ( " & graphLine.sUnits.Trim & " )"
                    End If


                    Dim rcRect As New RectangleF(colX + (25 * scl), colY + 1 - (amtForLegendLine / 2), colWidth - 30, amtForLegendLine)
                    g.DrawString(graphLine.sTitle.Trim & unit, fntLegend, Brushes.Black, rcRect, sfLeft)

                    ' At screen scale the swatch uses the plotting pen. At larger scales it uses
                    ' the wider pPen2, creating a translucent one from pPen1 if none exists.
                    If scl = 1 Then
                        g.DrawLine(graphLine.pPen1, colX, colY, colX + (20 * scl), colY)
                    Else
                        If graphLine.pPen2 Is Nothing Then graphLine.pPen2 = New Pen(Color.FromArgb(100, graphLine.pPen1.Color), graphLine.pPen1.Width * pWidth)
                        g.DrawLine(graphLine.pPen2, colX, colY, colX + (20 * scl), colY)
                    End If

                Next
            End If

            ' The title block, with its line swatches and the plot frame, is skipped when the plot
            ' is 150 pixels wide or narrower.
            If graphWd > (150) Then
                Dim titleX As Single = x + CSng(graphWd \ 2)
                Dim colY As Single = rect.Y + (20 * scl)
                If cStandGraph IsNot Nothing Then
                    g.DrawString(cStandGraph.Title, fntLegend, Brushes.Black, titleX - (20 * scl), colY, sfLeft)
                    Dim pnStand As New Pen(Brushes.Black)
                    pnStand.DashStyle = Drawing2D.DashStyle.Solid
                    pnStand.Width = 2 * scl
                    g.DrawLine(pnStand, titleX - (50 * scl), colY - (1 * scl), titleX - (25 * scl), colY - (1 * scl))
                    pnStand.Dispose()
                    colY += (15 * scl)
                End If

                If cBaseCaseGraph IsNot Nothing Then
                    g.DrawString(cBaseCaseGraph.Title, fntLegend, Brushes.Gray, titleX - (20 * scl), colY, sfLeft)
                    Dim pnBase As New Pen(Brushes.Gray)
                    pnBase.DashStyle = Drawing2D.DashStyle.Dot
                    pnBase.Width = 4 * pWidth
                    g.DrawLine(pnBase, titleX - (50 * scl), colY - (1 * scl), titleX - (25 * scl), colY - (1 * scl))
                    pnBase.Dispose()
                ElseIf cStandGraph IsNot Nothing AndAlso cStandGraph.dataRgm IsNot Nothing Then
                    g.DrawString(cStandGraph.TitleRgm, fntLegend, Brushes.Black, titleX - (20 * scl), colY, sfLeft)
                    Dim pnRgm As New Pen(Brushes.Black)
                    pnRgm.DashStyle = Drawing2D.DashStyle.Dot
                    pnRgm.Width = 4 * pWidth
                    g.DrawLine(pnRgm, titleX - (50 * scl), colY - (1 * scl), titleX - (25 * scl), colY - (1 * scl))
                    pnRgm.Dispose()
                End If

                ' This frame matches the plot area: its top is at rect.Y + 10*scl and it is
                ' graphWd by graphHt.
                g.DrawRectangle(Pens.Gray, rect.X + (50 * scl), rect.Y + (10 * scl), graphWd, graphHt)
            End If

            ' The fonts and string formats are created and disposed only inside the data check, so
            ' an empty graph allocates none of them.
            fntSmall.Dispose()
            fntLegend.Dispose()
            fntLegendHead.Dispose()
            sfRight.Dispose()
            sfCenter.Dispose()
            sfLeft.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Resamples the regeneration table onto the X values of data by linear interpolation. It
    ''' builds a new dataCompare with the same shape, row for row. Both tables must be in ascending
    ''' X order, because the pointer into dataRgm only moves forward. An empty or missing
    ''' regeneration table leaves dataCompare untouched.
    ''' </summary>
    Friend Sub calcDifference(ByRef data(,) As Double, ByRef dataRgm(,) As Double, ByRef dataCompare(,) As Double, cGLs() As clsGraphLine, XdataColID As Integer)

        If dataRgm IsNot Nothing Then
            If dataRgm.GetUpperBound(0) <> -1 Then
                ' Cells never written stay 0, which is the case for rows whose fraction falls
                ' outside 0 to 1.
                dataCompare = New Double(data.GetUpperBound(0), data.GetUpperBound(1)) {}
                For row As Integer = 0 To data.GetUpperBound(0)
                    dataCompare(row, XdataColID) = data(row, XdataColID)
                Next
                Dim dataRgmID As Integer = 0
                Dim dPercent As Double = 0
                ' For each data row, the inner loop advances until dataRgm(id+1) is at or beyond
                ' the row's X, so rows id and id+1 bracket it.
                For i As Integer = 0 To data.GetUpperBound(0)
                    ' continue while the x-value of the 2nd point of dataset 1 is less than the x-value of the first point of dataset 0
                    Do While dataRgm(dataRgmID + 1, XdataColID) < data(i, XdataColID) ' find next point on data set 1 that lies beyond first point of dataset 0
                        dataRgmID += 1
                        ' Once regeneration data runs out, every cell from this row onward,
                        ' including X, is set to -1 and the routine ends.
                        If dataRgmID + 1 > dataRgm.GetUpperBound(0) Then
                            For j As Integer = i To data.GetUpperBound(0)
                                For k As Integer = 0 To data.GetUpperBound(1)
                                    dataCompare(j, k) = -1
                                Next k
                            Next j
                            Return
                        End If
                    Loop

                    'now, loop through each of the Y-Columns
                    If dataRgm(dataRgmID, XdataColID) = data(i, XdataColID) Then
                        dPercent = 0
                    Else
                        ' For example, with regeneration X values 10 and 20 and a row X of 14, the
                        ' fraction is (14-10)/(20-10) = 0.4.
                        dPercent = (data(i, XdataColID) - dataRgm(dataRgmID, XdataColID)) / (dataRgm(dataRgmID + 1, XdataColID) - dataRgm(dataRgmID, XdataColID))
                    End If

                    For col As Integer = 0 To data.GetUpperBound(1)
                        If col <> XdataColID Then
                            ' Continuing that example, with values 5 and 9 the result is 5 +
                            ' (9-5)*0.4 = 6.6. A fraction of exactly 1 copies the upper point.
                            Select Case dPercent
                                Case 0
                                    dataCompare(i, col) = dataRgm(dataRgmID, col)
                                Case 1
                                    dataCompare(i, col) = dataRgm(dataRgmID + 1, col)
                                ' A row X before the first regeneration point gives a negative
                                ' fraction, and its cells stay 0.
                                Case Is < 0
                                Case Is > 1
                                Case Else
                                    dataCompare(i, col) = dataRgm(dataRgmID, col) + ((dataRgm(dataRgmID + 1, col) - dataRgm(dataRgmID, col)) * dPercent)
                            End Select
                        End If
                    Next col
                Next i
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clears the bitmap and draws the yield chart over its full size at scale 1. The stand graph
    ''' is used as the default when present, otherwise the base case. The bitmap then becomes the
    ''' panel's background and the panel is shown. The returned flag is never set in this routine,
    ''' so it returns False.
    ''' </summary>
    Friend Function updateYieldGraph(b As Bitmap, g As Graphics, pnl As Panel, dCalcProportion As Double) As Boolean
        Dim bGraphLinesVisible As Boolean = False

        g.Clear(Color.White)

        If cStandGraph IsNot Nothing OrElse cBaseCaseGraph IsNot Nothing Then ' draw the base case if the stand graph is absent
            Dim cDef As clsGraph = cStandGraph
            If cDef Is Nothing Then cDef = cBaseCaseGraph
            Dim myRect As New RectangleF(0, 0, b.Width, b.Height)
            DrawYieldGraph(g, cDef, dCalcProportion, myRect, 1)
        End If

        pnl.BackgroundImage = b
        pnl.Refresh()
        pnl.Visible = True

        Return bGraphLinesVisible
    End Function

    ''' <summary>
    ''' Plots each row of the factor table against position in years, over a fixed 0–350-year,
    ''' 0–120% frame. Each solid curve is followed by a dotted segment that projects the last slope
    ''' out to the right edge.
    ''' </summary>
    Friend Sub updateGraphOAF(b As Bitmap, g As Graphics, pnl As Panel, cOAF As modOAFs.clsOAF)
        graphHt = b.Height - 1
        graphWd = b.Width - 1
        g.Clear(Color.White)
        Dim fnt As New Font("Calibri", 9)

        Dim maxAge As Double = 350 ' GraphMaxAge


        Dim x As Single = 0
        ' The baseline comes from the panel's height while the scale comes from the bitmap's, so
        ' the two heights are expected to match.
        Dim y As Single = pnl.Height - 2

        g.FillRectangle(Brushes.White, x, y - graphHt, CSng(graphWd), CSng(graphHt))

        Dim sclOAF As Double = graphHt / 1.2
        Dim sclX As Double = graphWd / maxAge

        ' draw grid lines

        For dbl As Double = 0 To 1.2 Step 0.2
            Dim gridY As Double = dbl * sclOAF
            ' The 100% line is drawn in red and the other levels in light gray.
            If dbl = 1 Then
                g.DrawLine(Pens.Red, CSng(x), y - CSng(gridY), CSng(x + graphWd), y - CSng(gridY))
            Else
                g.DrawLine(Pens.LightGray, CSng(x), y - CSng(gridY), CSng(x + graphWd), y - CSng(gridY))

            End If

            g.DrawString(dbl.ToString("0%"), fnt, Brushes.Gray, x + 2, y - CSng(gridY) - 14)
        Next


        ' Vertical lines mark 0, 100, 200 and 300 years, with labels at the top.
        For i As Integer = 0 To 300 Step 100
            Dim gridX As Single = CSng(x + i * sclX)
            g.DrawLine(Pens.LightGray, gridX, y, gridX, y - CSng(graphHt))
            g.DrawString(i.ToString() & " yrs", fnt, Brushes.Gray, gridX + 2, 0)
        Next

        Dim clrBrush() As Brush = {Brushes.Blue, Brushes.Green, Brushes.Cyan}
        ' Draw the value plot first, the slope second
        Dim valuePen As New Pen(clrBrush(0), 2)
        Dim slopePen As New Pen(clrBrush(0), 2)
        slopePen.DashStyle = Drawing2D.DashStyle.Dot


        For i As Integer = 0 To cOAF.dValues.GetUpperBound(0)
            ' The buffer has room for every column plus spare slots for the optional leading
            ' point. It is trimmed to the filled count below.
            Dim valuePoint(cOAF.dValues.GetUpperBound(1) + 3) As PointF

            Dim cnt As Integer = -1

            ' When the first position is not zero, the curve starts at 100% at year 0.
            If cOAF.dPos(0) <> 0 Then
                cnt += 1
                valuePoint(cnt).X = x
                valuePoint(cnt).Y = CSng(y - 1 * sclOAF)
            End If

            Dim AreaY As Double = 0
            Dim value As Double = 0
            Dim slope As Double = 0

            ' After this loop, AreaY, value and slope hold the last column's position, value and
            ' slope, which seed the projection.
            For j As Integer = 0 To cOAF.dValues.GetUpperBound(1)
                cnt += 1
                valuePoint(cnt).X = CSng(x + (cOAF.dPos(j) * sclX))
                valuePoint(cnt).Y = CSng(y - cOAF.dValues(i, j) * sclOAF)

                AreaY = cOAF.dPos(j)
                value = cOAF.dValues(i, j)
                slope = cOAF.dSlopes(i, j)
            Next

            ' With no columns, cnt stays -1 and the trim gives an empty array, which the index
            ' reads just below would not survive.
            ReDim Preserve valuePoint(cnt)

            If cnt > 0 Then
                valuePen.Brush = clrBrush(i)
                g.DrawLines(valuePen, valuePoint)
            End If

            Dim sCnt As Integer = 0

            ' Slot 0 is reused as the start of the dotted projection at the curve's last point.
            valuePoint(sCnt).X = valuePoint(cnt).X
            valuePoint(sCnt).Y = valuePoint(cnt).Y

            ' Steps one year at a time, adding the slope, until the right edge or until the value
            ' would drop below zero, where it is clamped to 0. For example, a value of 0.5 at year
            ' 100 with slope -0.001 reaches 0.25 at year 350.
            While AreaY < maxAge
                AreaY += 1                              ' step 1 year ahead
                value += slope
                If value < 0 Then
                    value = 0
                    Exit While
                End If
            End While

            sCnt += 1

            ReDim Preserve valuePoint(sCnt)
            ' The dotted segment always ends at the right edge, even when the value reached zero
            ' earlier.
            valuePoint(sCnt).X = CSng(x + (maxAge * sclX))
            valuePoint(sCnt).Y = CSng(y - value * sclOAF)

            If sCnt > 0 Then
                slopePen.Brush = clrBrush(i)
                g.DrawLines(slopePen, valuePoint)
            End If
        Next i

        valuePen.Dispose()
        slopePen.Dispose()
        fnt.Dispose()

        pnl.BackgroundImage = b
        pnl.Refresh()
    End Sub

    ''' <summary>
    ''' Draws one curve per site-index response, with age on X and response rate on Y. The frame is
    ''' 0–400 years and 0–150 rates, or 0–200 and 0–75 when zoomed.
    ''' </summary>
    Friend Sub updateGraphFert(b As Bitmap, g As Graphics, pnl As Panel, cFertResp As modFert.clsFertilizationResponse, Zoom2x As Boolean)
        graphHt = b.Height - 1
        graphWd = b.Width - 1
        g.Clear(Color.White)


        Dim maxAge As Double = 400 ' GraphMaxAge
        Dim maxRateForThisGraph As Double = 150
        If Zoom2x Then
            maxAge = 200
            maxRateForThisGraph = 75
        End If


        Dim x As Single = 0
        Dim y As Single = pnl.Height - 1

        g.FillRectangle(Brushes.White, x, y - graphHt, CSng(graphWd), CSng(graphHt))

        Dim sclRate As Double = graphHt / maxRateForThisGraph
        Dim sclX As Double = graphWd / maxAge

        For dbl As Double = 0 To maxRateForThisGraph Step 25
            Dim gridY As Double = dbl * sclRate
            ' The line at 100 is drawn in black, but only when not zoomed, because the zoomed loop
            ' stops at 75.
            If dbl = 100 Then
                g.DrawLine(Pens.Black, CSng(x), y - CSng(gridY), CSng(x + graphWd), y - CSng(gridY))
            Else
                g.DrawLine(Pens.LightGray, CSng(x), y - CSng(gridY), CSng(x + graphWd), y - CSng(gridY))
            End If
        Next


        Dim index As Integer = -1
        Dim valuePen As New Pen(brFertResp(0), 2)
        For Each cResp As modFert.clsResponseSI In cFertResp.cRespSI
            index += 1
            ' Each response's age/value pairs become one polyline, coloured by the response's
            ' order in brFertResp.
            Dim valuePoint(cResp.cRespAt.GetUpperBound(0)) As PointF
            For cnt As Integer = 0 To cResp.cRespAt.GetUpperBound(0)
                valuePoint(cnt).X = CSng(x + cResp.cRespAt(cnt).dAge * sclX)
                valuePoint(cnt).Y = CSng(y - cResp.cRespAt(cnt).dValue * sclRate)
            Next
            valuePen.Brush = brFertResp(index)
            g.DrawLines(valuePen, valuePoint)

        Next

        valuePen.Dispose()


        pnl.BackgroundImage = b
        pnl.Refresh()
    End Sub


    ''' <summary>
    ''' Holds one chart's inputs. data is read as rows by columns, with column 0 as X. dataRgm is a
    ''' regeneration table in the same column layout, and dataComp is a comparison table aligned row
    ''' for row with data. cGL lists the Y lines and cGLX the X line.
    ''' </summary>
    Class clsGraph
        Friend cGraphColumn() As modOutput.clsOutputColumn = {}
        Friend cGL() As clsGraphLine = {}
        Friend cGLX As clsGraphLine
        Friend data(,) As Double
        Friend dataRgm(,) As Double
        Friend dataComp(,) As Double


        Friend Title As String = ""
        Friend TitleRgm As String = ""


    End Class

    Class clsGraphLine

        ''' <summary>
        ''' Column indexes into the data tables. divisorColID -1 means values are not divided.
        ''' </summary>
        Friend dataColID As Integer = -1
        Friend dataRgmColID As Integer = -1
        Friend divisorColID As Integer = -1
        Friend sTitle As String = ""
        Friend sUnits As String = ""
        Friend cLineColor As modPlotsy2.clsColor = Nothing
        Friend cLineStyle As modPlotsy2.clsLineStyle = Nothing

        Friend pPen1 As Pen = Nothing
        Friend pPen1rgm As Pen = Nothing
        Friend pPen2 As Pen = Nothing
        ''' <summary>
        ''' A point buffer that the drawing code reallocates each time, with cnt as the index of the
        ''' last filled point, where -1 means none.
        ''' </summary>
        Friend pnt() As PointF = {}
        Friend pntRgm() As PointF = {}
        Friend cnt As Integer = 0
        Friend cntRgm As Integer = 0
        Friend cScl As clsAxisScale = Nothing
        ''' <summary>
        ''' Index into the module's running per-column maximum.
        ''' </summary>
        Friend allColumnID As modDatabase.enumAllColumns = modDatabase.enumAllColumns.none

        ''' <summary>
        ''' The stored LineTypeID is used directly as a DashStyle. pPen1 gets a tenth of pPen2's
        ''' width, so a thickness of 30 gives widths of 2 and 20.
        ''' </summary>
        Friend Sub New(title As String, units As String, colID As Integer, lineColor As modPlotsy2.clsColor, lineStyle As modPlotsy2.clsLineStyle, eAllColID As modDatabase.enumAllColumns, Optional divisorID As Integer = -1)
            sTitle = title
            sUnits = units
            cLineColor = lineColor
            cLineStyle = lineStyle
            pPen1 = New Pen(cLineColor.SolidColour, CSng(cLineStyle.Thickness / 15))
            pPen1.DashStyle = cLineStyle.LineTypeID
            pPen2 = New Pen(cLineColor.SolidColour, CSng(cLineStyle.Thickness / 1.5))
            pPen2.DashStyle = cLineStyle.LineTypeID

            dataColID = colID
            divisorColID = divisorID

            allColumnID = eAllColID

        End Sub

    End Class
    ''' <summary>
    ''' One axis range. AddScale fills minV, maxV and amt, and DrawYieldGraph then sets incV, title
    ''' and scl.
    ''' </summary>
    Class clsAxisScale

        Friend minV As Double = 0
        Friend maxV As Double = 0           ' minimum and maximum grid values
        Friend incV As Double = 1           ' grid increment value
        ''' <summary>
        ''' Index of the last value counted. AddScale starts new scales at -1.
        ''' </summary>
        Friend amt As Integer = 0
        Friend Unit As String = ""          ' unit name for scaling
        ''' <summary>
        ''' Pixels per data unit. It is infinite when the range is zero.
        ''' </summary>
        Friend scl As Double = 0
        Friend isX As Boolean = False ' X or Y axis
        Friend title As String = ""     ' scale text
    End Class


End Module
