' Handles the theme, point-axis and data-source controls of the graph editor form, working on the
' graph being edited (edtGraph) and the selected items of lstTheme and lstColumns. The owner-drawn
' theme list previews each theme's colour, symbol or bar style. The layout of that preview depends
' on the graph's series type and flags. Style controls write into the cThemeStyle of every
' selected column or theme. Add, move and delete actions treat lstTheme as the order of record,
' and UpdateThemes copies that order back into edtGraph.cThemes. Almost every change ends with
' RefreshEditPage so the preview graph follows the edit.
Option Compare Text
Option Strict On
Option Explicit On

Imports Plotsy2.modType
Imports Plotsy2.MathFunc
Imports Plotsy2.modData
Imports Plotsy2.modGraph
Imports Plotsy2.modAppInfo
Imports Plotsy2.modImport
Imports Plotsy2.modFilter
Imports VB = Microsoft.VisualBasic
Imports Plotsy2.modMonitor
Imports Plotsy2.modPlotsy2

Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Owner-draws one theme row: a small glyph at the left chosen by edtGraph.eSeriesType, then
    ''' the theme filter's text to its right. Series types other than Bar and Point get no glyph,
    ''' only the text.
    ''' </summary>
    Private Sub lstTheme_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstTheme.DrawItem
        Dim itemPen As Pen
        Dim itemBrush As Brush
        Dim Yinc As Integer = lstTheme.ItemHeight
        Dim Yinc2 As Integer = lstTheme.ItemHeight \ 2
        Dim W As Integer = 40  ' width of symbol/line
        Dim W2 As Integer = W \ 2 ' half width of symbol/line
        ' Text height scales with scl, and h_xe centres it vertically; for example, an item height
        ' of 20 with scl 1 gives h_x 13 and h_xe (20-13)\2 = 3.
        Dim h_x As Integer = CInt(13 * scl) ' height of text
        Dim h_xe As Integer = (Yinc - h_x) \ 2

        e.DrawBackground()    'Draw the background of the ListBox control for each item.

        ' Index is -1 when there is no item to draw, so only the background is painted.
        If e.Index <> -1 Then

            Dim title As String = ""
            Dim p As clsTheme = Nothing
            p = DirectCast(lstTheme.Items(e.Index), clsTheme)
            ' The row's caption is the filter's text, so editing the filter changes what this list
            ' shows.
            title = p.cFilter.ToString

            With edtGraph
                ' Selected rows sit on the highlight background, so outlines and text switch to
                ' white there.
                If ((CInt(e.State) And DrawItemState.Selected) = DrawItemState.Selected) Then
                    itemPen = Pens.White
                    itemBrush = Brushes.White
                Else
                    itemPen = Pens.Black
                    itemBrush = Brushes.Black
                End If

                Select Case .eSeriesType
                    Case enumSeriesType.Bar
                        ' Four fixed heights give a small clustered-bar look when bars are side by
                        ' side.
                        Dim barHeights() As Integer = {12, 8, 17, 14}
                        Dim barRect As New Rectangle
                        ' Bars are bottom-aligned one pixel above the row's bottom edge.
                        barRect.Y = e.Bounds.Y + Yinc - 1
                        ' With one theme per row, a single 12-pixel bar in the theme's own colour
                        ' is drawn, its top found by subtracting the height from the bottom.
                        If .bBarGroupRows Then 'theme per row
                            barRect.Height = 12
                            barRect.Y = barRect.Y - barRect.Height
                            barRect.X = e.Bounds.X + 15
                            barRect.Width = 10
                            Dim barBrush As New SolidBrush(p.cThemeStyle.Colour.SolidColour)
                            e.Graphics.FillRectangle(barBrush, barRect)
                            barBrush.Dispose()
                            e.Graphics.DrawRectangle(Pens.Black, barRect)
                        Else   ' theme per column
                            For i As Integer = 0 To 3
                                ' Stacked mode piles four 3-pixel segments at the same X; each
                                ' pass moves Y up by 3, so the stack is 12 pixels tall in total.
                                If .bBarStacked Then
                                    barRect.Height = 3
                                    barRect.Y = barRect.Y - barRect.Height
                                    barRect.X = e.Bounds.X + 15
                                    barRect.Width = 10
                                Else
                                    ' Side-by-side mode starts at half the item height and steps 5
                                    ' pixels per bar; for example, Yinc 20 gives X offsets 10, 15,
                                    ' 20 and 25, and Y is set so that all bottoms line up.
                                    barRect.X = e.Bounds.X + Yinc2 + (i * 5)
                                    barRect.Y = e.Bounds.Y + Yinc - 1 - barHeights(i)
                                    barRect.Width = 5
                                    barRect.Height = barHeights(i)
                                End If

                                Dim barBrush As SolidBrush
                                ' Segment colours cycle through the graph's columns with Mod, so
                                ' with 3 columns bar 3 reuses column 0. With no columns, they
                                ' cycle through the first palette instead.
                                If .cColumns.GetLength(0) > 0 Then
                                    barBrush = New SolidBrush(.cColumns(i Mod .cColumns.GetLength(0)).cThemeStyle.Colour.SolidColour)
                                Else
                                    barBrush = New SolidBrush(cPalettes(0).ColorArray(i Mod cPalettes(0).ColorArray.GetLength(0)).SolidColour)
                                End If

                                e.Graphics.FillRectangle(barBrush, barRect)
                                barBrush.Dispose()
                                e.Graphics.DrawRectangle(Pens.Black, barRect)
                            Next i

                        End If

                    Case enumSeriesType.Point
                        ' Symbol size is held in tenths of a pixel radius: iSymSize 30 gives
                        ' radius 3. It is then clamped to half the row height so the glyph stays
                        ' inside the row.
                        Dim intRadPoint As Single = CSng(p.cThemeStyle.iSymSize) / 10
                        ' The shape index is mapped through AutoShapes to flags; the circle and
                        ' filled bits are tested separately below.
                        Dim shape As eShape = AutoShapes(p.cThemeStyle.iSymShape)
                        Dim pntBrush As New SolidBrush(p.cThemeStyle.Colour.SolidColour)
                        Dim pntPen As New Pen(p.cThemeStyle.Colour.SolidColour, 1)

                        If intRadPoint > e.Bounds.Height / 2 Then
                            intRadPoint = CSng(e.Bounds.Height / 2)
                        End If

                        If (shape And eShape.circle) = eShape.circle Then
                            ' Bubble mode draws three copies at 0.5, 1 and 1.5 times the radius,
                            ' 15 pixels apart around the W2 centre. Radius 3 gives radii 1.5, 3
                            ' and 4.5 at offsets -15, 0 and +15.
                            If edtGraph.bPointBubble Then
                                Dim pntDepth() As Single = {0.5F, 1.0F, 1.5F}
                                Dim X As Single = -15
                                For Each depth As Single In pntDepth
                                    Dim radpnt As Single = depth * intRadPoint
                                    If (shape And eShape.filled) = eShape.filled Then
                                        e.Graphics.FillEllipse(pntBrush, e.Bounds.X + X + W2 - radpnt, e.Bounds.Y + Yinc2 - radpnt, radpnt * 2, radpnt * 2)
                                        e.Graphics.DrawEllipse(Pens.Black, e.Bounds.X + X + W2 - radpnt, e.Bounds.Y + Yinc2 - radpnt, radpnt * 2, radpnt * 2)
                                    Else
                                        ' Unfilled bubble circles use the selection-dependent
                                        ' itemPen, while the single unfilled circle below uses the
                                        ' theme colour.
                                        e.Graphics.DrawEllipse(itemPen, e.Bounds.X + X + W2 - radpnt, e.Bounds.Y + Yinc2 - radpnt, radpnt * 2, radpnt * 2)
                                    End If
                                    X = X + 15
                                Next
                            Else
                                Dim radpnt As Single = intRadPoint
                                If (shape And eShape.filled) = eShape.filled Then
                                    e.Graphics.FillEllipse(pntBrush, e.Bounds.X + W2 - radpnt, e.Bounds.Y + Yinc2 - radpnt, radpnt * 2, radpnt * 2)
                                    e.Graphics.DrawEllipse(Pens.Black, e.Bounds.X + W2 - radpnt, e.Bounds.Y + Yinc2 - radpnt, radpnt * 2, radpnt * 2)
                                Else
                                    e.Graphics.DrawEllipse(pntPen, e.Bounds.X + W2 - radpnt, e.Bounds.Y + Yinc2 - radpnt, radpnt * 2, radpnt * 2)
                                End If
                            End If
                        Else
                            ' Non-circle shapes come back from MakeShape in pntPoly as vertices
                            ' around the origin, which are then shifted to the glyph centre.
                            Dim pntPoly() As PointF = {}
                            If edtGraph.bPointBubble Then
                                Dim pntDepth() As Single = {0.5F, 1.0F, 1.5F}
                                Dim X As Single = -15
                                For Each depth As Single In pntDepth
                                    MakeShape(depth * intRadPoint, shape, pntPoly)
                                    ' If pntPoly is empty, its upper bound of -1 makes temppnt
                                    ' empty too, and the Length test skips drawing.
                                    Dim temppnt(pntPoly.GetUpperBound(0)) As PointF
                                    For i As Integer = 0 To temppnt.GetUpperBound(0)
                                        temppnt(i).X = e.Bounds.X + X + W2 + pntPoly(i).X
                                        temppnt(i).Y = e.Bounds.Y + Yinc2 + pntPoly(i).Y
                                    Next
                                    If temppnt.Length > 0 Then
                                        If (shape And eShape.filled) = eShape.filled Then
                                            e.Graphics.FillPolygon(pntBrush, temppnt)
                                            e.Graphics.DrawPolygon(Pens.Black, temppnt)
                                        Else
                                            e.Graphics.DrawPolygon(pntPen, temppnt)
                                        End If
                                    End If
                                    X = X + 15
                                Next
                            Else
                                MakeShape(intRadPoint, shape, pntPoly)
                                Dim temppnt(pntPoly.GetUpperBound(0)) As PointF
                                For i As Integer = 0 To temppnt.GetUpperBound(0)
                                    temppnt(i).X = e.Bounds.X + W2 + pntPoly(i).X
                                    temppnt(i).Y = e.Bounds.Y + Yinc2 + pntPoly(i).Y
                                Next
                                If temppnt.Length > 0 Then
                                    If (shape And eShape.filled) = eShape.filled Then
                                        e.Graphics.FillPolygon(pntBrush, temppnt)
                                        e.Graphics.DrawPolygon(Pens.Black, temppnt)
                                    Else
                                        e.Graphics.DrawPolygon(pntPen, temppnt)
                                    End If
                                End If
                            End If
                        End If

                        ' Only the brush and pen created here are disposed; the stock Pens and
                        ' Brushes used elsewhere are shared and left alone.
                        pntBrush.Dispose()
                        pntPen.Dispose()

                End Select


                ' The caption starts W + 25 = 65 pixels from the row's left, past the glyph area,
                ' at the centred offset h_xe.
                e.Graphics.DrawString(title, Font, itemBrush, New RectangleF(e.Bounds.X + W + 25, e.Bounds.Y + h_xe, e.Bounds.Width - W - 15, h_x))
                e.DrawFocusRectangle()
            End With
        End If
 
    End Sub

    ''' <summary>
    ''' The three theme combos share drawing routines with the other style combos, so their items
    ''' look the same everywhere.
    ''' </summary>
    Private Sub cmbThemeLineStyle_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbThemeLineStyle.DrawItem
        DrawItemLineStyle(e)
    End Sub

    Private Sub cmbThemeColour_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbThemeColour.DrawItem
        DrawItemColour(e)
    End Sub

    Private Sub cmbThemeSymbol_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbThemeSymbol.DrawItem
        DrawItemSymbol(e)
    End Sub

    ''' <summary>
    ''' A label change is ignored unless a graph is being edited and the theme edit group is
    ''' showing. The new text goes only to the selected columns, and only when the column list is
    ''' visible.
    ''' </summary>
    Private Sub txtThemeLabel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtThemeLabel.TextChanged
        If edtGraph IsNot Nothing AndAlso grpThemeEdit.Visible Then
            If lstColumns.Visible Then
                For Each c As clsColumn In lstColumns.SelectedItems
                    c.sTitle = txtThemeLabel.Text
                Next
                RefreshEditPage()
                lstColumns.Refresh()
            End If
            RefreshEditPage()
        End If
    End Sub

    ''' <summary>
    ''' The chosen colour goes to every selected item of whichever lists are visible; when both are
    ''' visible, both get it.
    ''' </summary>
    Private Sub cmbThemeColour_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbThemeColour.SelectedIndexChanged
        If edtGraph IsNot Nothing AndAlso grpThemeEdit.Visible Then

            If lstColumns.Visible Then
                For Each c As clsColumn In lstColumns.SelectedItems
                    c.cThemeStyle.Colour = DirectCast(cmbThemeColour.SelectedItem, clsColor)
                Next
            End If


            If lstTheme.Visible Then
                For Each c As clsTheme In lstTheme.SelectedItems
                    c.cThemeStyle.Colour = DirectCast(cmbThemeColour.SelectedItem, clsColor)
                Next
            End If

            If lstColumns.Visible Then lstColumns.Refresh()
            If lstTheme.Visible Then lstTheme.Refresh()

            RefreshEditPage()

        End If
    End Sub


    ''' <summary>
    ''' Same pattern as the colour handler. Each visible list is redrawn right after its items
    ''' change so the previews match the new line style.
    ''' </summary>
    Private Sub cmbThemeLineStyle_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbThemeLineStyle.SelectedIndexChanged
        If grpThemeEdit.Visible AndAlso edtGraph IsNot Nothing Then

            If lstColumns.Visible Then
                For Each c As clsColumn In lstColumns.SelectedItems
                    c.cThemeStyle.PenStyle = DirectCast(cmbThemeLineStyle.SelectedItem, clsLineStyle)
                Next
                lstColumns.Refresh()
            End If

            If lstTheme.Visible Then
                For Each c As clsTheme In lstTheme.SelectedItems
                    c.cThemeStyle.PenStyle = DirectCast(cmbThemeLineStyle.SelectedItem, clsLineStyle)
                Next
                lstTheme.Refresh()
            End If
            RefreshEditPage()

        End If
    End Sub

    Private Sub cmbThemeSymbol_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbThemeSymbol.SelectedIndexChanged
        If grpThemeEdit.Visible AndAlso edtGraph IsNot Nothing Then

            If lstColumns.Visible Then
                For Each c As clsColumn In lstColumns.SelectedItems
                    ' The combo's position is stored as the shape index. The combo order must
                    ' therefore match AutoShapes, which DrawItem uses to turn this index back into
                    ' a shape.
                    c.cThemeStyle.iSymShape = cmbThemeSymbol.SelectedIndex
                Next
                lstColumns.Refresh()
            End If

            If lstTheme.Visible Then
                For Each c As clsTheme In lstTheme.SelectedItems
                    c.cThemeStyle.iSymShape = cmbThemeSymbol.SelectedIndex
                Next
                lstTheme.Refresh()
            End If
            RefreshEditPage()

        End If
    End Sub

    Private Sub numThemeSymbolSize_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numThemeSymbolSize.ValueChanged
        If grpThemeEdit.Visible AndAlso edtGraph IsNot Nothing Then

            If lstColumns.Visible Then
                For Each c As clsColumn In lstColumns.SelectedItems
                    ' The up-down Decimal value is stored as an integer in tenths, as DrawItem
                    ' reads it.
                    c.cThemeStyle.iSymSize = CInt(numThemeSymbolSize.Value)
                Next
                lstColumns.Refresh()
            End If

            If lstTheme.Visible Then
                For Each c As clsTheme In lstTheme.SelectedItems
                    c.cThemeStyle.iSymSize = CInt(numThemeSymbolSize.Value)
                Next
                lstTheme.Refresh()
            End If
            RefreshEditPage()

        End If
    End Sub

    ''' <summary>
    ''' Appends a new theme with defaults and selects it.
    ''' </summary>
    Private Sub cmdAddTheme_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAddTheme.Click
        If edtGraph IsNot Nothing Then
            ' Upper bound + 1 is the current count, so an empty array (bound -1) gives index 0.
            Dim index As Integer = edtGraph.cThemes.GetUpperBound(0) + 1
            Dim c As New clsTheme
            c.cFilter = New clsFilter
            c.cFilter.cAppInfo = edtGraph.cAppInfo
            c.cFilter.bInUse = True
            c.cFilter.eRowOperator = eOperator.none
            c.cThemeStyle = New clsThemeStyle
            c.cThemeStyle.Colour = New clsColor
            c.cThemeStyle.Colour.cPalette = DirectCast(cmbPaletteTheme.SelectedItem, clsPalette)
            c.cThemeStyle.Colour.cPalette = c.cThemeStyle.Colour.cPalette
            ' The colour is taken from the chosen palette by position. With 2 existing themes,
            ' index is 2 and GetColor receives 3.
            c.cThemeStyle.Colour = c.cThemeStyle.Colour.cPalette.GetColor(index + 1)
            c.cThemeStyle.PenStyle = New clsLineStyle
            c.cThemeStyle.PenStyle.LineTypename = "Line1"
            ' The default line style is found by name so that its ID matches the lookup table.
            c.cThemeStyle.PenStyle.LineTypeID = LookupLineStyle(c.cThemeStyle.PenStyle.LineTypename).LineTypeID
            ' Shapes cycle through AutoShapes by position, wrapping with Mod once the count passes
            ' the number of shapes.
            c.cThemeStyle.iSymShape = (index + 1) Mod AutoShapes.GetLength(0)
            c.cThemeStyle.iSymSize = 30
            ' The array grows by one, keeping existing themes, before the new theme is stored and
            ' listed.
            ReDim Preserve edtGraph.cThemes(index)
            edtGraph.cThemes(index) = c
            lstTheme.Items.Add(c)
            lstTheme.SelectedItem = c
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected theme up one place; index 0 cannot move. UpdateThemes then rebuilds the
    ''' graph's array in the new order.
    ''' </summary>
    Private Sub cmdThemeUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdThemeUp.Click
        Dim index As Integer = lstTheme.SelectedIndex
        Dim v As clsTheme
        If index >= 1 Then
            v = DirectCast(lstTheme.Items(index), clsTheme)
            lstTheme.Items.RemoveAt(index)
            lstTheme.Items.Insert(index - 1, v)
            lstTheme.SelectedIndex = index - 1
            UpdateThemes()
        End If
    End Sub

    Private Sub cmdThemeDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdThemeDown.Click
        Dim index As Integer = lstTheme.SelectedIndex
        Dim x As clsTheme
        ' The last item cannot move down, and -1 (no selection) is excluded.
        If index >= 0 AndAlso index < lstTheme.Items.Count - 1 Then
            x = DirectCast(lstTheme.Items(index), clsTheme)
            lstTheme.Items.RemoveAt(index)
            lstTheme.Items.Insert(index + 1, x)
            lstTheme.SelectedIndex = index + 1
            UpdateThemes()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds edtGraph.cThemes from lstTheme so the array order matches the list. An empty list
    ''' gives ReDim to -1, which leaves an empty array.
    ''' </summary>
    Private Sub UpdateThemes()
        ReDim edtGraph.cThemes(lstTheme.Items.Count - 1)
        For j As Integer = 0 To edtGraph.cThemes.GetUpperBound(0)
            edtGraph.cThemes(j) = DirectCast(lstTheme.Items(j), clsTheme)
        Next
        lstColumns.Refresh()
        RefreshEditPage()
    End Sub

    Private Sub cmdThemeDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdThemeDelete.Click
        ' The loop runs backwards so that removing an item does not shift the indices still to be
        ' tested.
        For i As Integer = lstTheme.Items.Count - 1 To 0 Step -1
            If lstTheme.SelectedIndices.Contains(i) Then lstTheme.Items.RemoveAt(i)
        Next
        UpdateThemes()
    End Sub

    ''' <summary>
    ''' Opens the filter editor on the selected theme's own filter object, so edits apply in place.
    ''' The editor is given the first data source of the page being edited.
    ''' </summary>
    Private Sub cmdThemeEditFilter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdThemeFilterEdit.Click
        If edtGraph IsNot Nothing AndAlso lstTheme.SelectedItem IsNot Nothing Then
            Dim editform As New frmEditFilter
            editform.cAppInfo = edtGraph.cAppInfo
            editform.cDS = edtPage.cDS(0)
            editform.cFilter = DirectCast(lstTheme.SelectedItem, clsTheme).cFilter
            editform.cFilter.bInUse = editform.cFilter.bInUse
            editform.cFilter.cAppInfo = edtGraph.cAppInfo

            editform.Showfilter()

            ' On OK, the list is redrawn because each row's caption comes from the filter's text.
            If editform.ShowDialog = DialogResult.OK Then
                lstTheme.Refresh()
                RefreshEditPage()
            End If
            editform.Dispose()
        End If

    End Sub

    Private Sub tabAxis_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabAxis.Resize
        ' Group width is the tab width less the scroll bar, a margin equal to grpAxisGrid.Left on
        ' each side, and the splitter. For example, 400 - 17 - 6 - 6 - 4 = 367.
        Dim ctlWidth As Integer = tabAxis.Width - SystemInformation.VerticalScrollBarWidth - grpAxisGrid.Left - grpAxisGrid.Left - SplitContainer1.SplitterWidth

        grpAxisGrid.Width = ctlWidth
        grpAxislabels.Width = ctlWidth
        grpAxisScale.Width = ctlWidth
        grpAxisSize.Width = ctlWidth
        grpAxisTitle.Width = ctlWidth
    End Sub

    Private Sub grpRun_resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles grpRun.Resize
        ' The data source list is stretched down to the top of the auto-select check box.
        lstDataSource.Height = chkAutoSelect.Top - lstDataSource.Top
    End Sub

    ''' <summary>
    ''' The shared X column also supplies axis 0's name and units, so the axis title follows the
    ''' selection.
    ''' </summary>
    Private Sub cmbPointXAxis_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPointXAxis.SelectedIndexChanged
        If edtGraph IsNot Nothing Then
            edtGraph.cShareXaxisColumn = DirectCast(cmbPointXAxis.SelectedItem, clsCol)
            edtGraph.cAxes(0).calcName = edtGraph.cShareXaxisColumn.name
            edtGraph.cAxes(0).calcUnits = edtGraph.cShareXaxisColumn.units
            RefreshEditPage()
        End If
    End Sub

    ''' <summary>
    ''' The point Y column supplies axis 1's name and units in the same way.
    ''' </summary>
    Private Sub cmbPointYAxis_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPointYAxis.SelectedIndexChanged
        If edtGraph IsNot Nothing Then
            edtGraph.cPointYaxisColumn = DirectCast(cmbPointYAxis.SelectedItem, clsCol)
            edtGraph.cAxes(1).calcName = edtGraph.cPointYaxisColumn.name
            edtGraph.cAxes(1).calcUnits = edtGraph.cPointYaxisColumn.units
            RefreshEditPage()
        End If
    End Sub

    Private Sub cmbPointJoin1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPointJoin1.SelectedIndexChanged
        If edtGraph IsNot Nothing Then
            edtGraph.cPointJoinColumn1 = DirectCast(cmbPointJoin1.SelectedItem, clsCol)
            RefreshEditPage()
        End If
    End Sub

    Private Sub cmbPointJoin2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPointJoin2.SelectedIndexChanged
        If edtGraph IsNot Nothing Then
            edtGraph.cPointJoinColumn2 = DirectCast(cmbPointJoin2.SelectedItem, clsCol)
            RefreshEditPage()
        End If
    End Sub

    Private Sub cmbPointJoin3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPointJoin3.SelectedIndexChanged
        If edtGraph IsNot Nothing Then
            edtGraph.cPointJoinColumn3 = DirectCast(cmbPointJoin3.SelectedItem, clsCol)
            RefreshEditPage()
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other column handlers, the page is refreshed even when no graph is being edited.
    ''' </summary>
    Private Sub cmbPointSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPointSize.SelectedIndexChanged
        If edtGraph IsNot Nothing Then
            edtGraph.cPointBubbleSizeColumn = DirectCast(cmbPointSize.SelectedItem, clsCol)
        End If
        RefreshEditPage()
    End Sub

    ''' <summary>
    ''' The join column combos and the line style combo are shown only while joining is on, since
    ''' line styles matter only for joined points.
    ''' </summary>
    Private Sub chkPointJoin_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPointJoin.CheckedChanged
        If edtGraph IsNot Nothing Then edtGraph.bPointJoin = chkPointJoin.Checked

        cmbPointJoin1.Visible = chkPointJoin.Checked
        lblPointJoin1.Visible = chkPointJoin.Checked
        cmbPointJoin2.Visible = chkPointJoin.Checked
        lblPointJoin2.Visible = chkPointJoin.Checked
        cmbPointJoin3.Visible = chkPointJoin.Checked
        lblPointJoin3.Visible = chkPointJoin.Checked
        cmbThemeLineStyle.Visible = chkPointJoin.Checked
        lblThemeLineStyle.Visible = chkPointJoin.Checked

        RefreshEditPage()
    End Sub

    Private Sub chkPointSize_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPointSize.CheckedChanged
        ' The theme list is redrawn because its point preview switches between one symbol and
        ' three bubble sizes on this flag.
        If edtGraph IsNot Nothing Then edtGraph.bPointBubble = chkPointSize.Checked

        cmbPointSize.Visible = chkPointSize.Checked
        lblPointSize.Visible = chkPointSize.Checked
        lstTheme.Refresh()
        RefreshEditPage()
    End Sub

    ''' <summary>
    ''' Reassigns column colours from the chosen palette by list position, wrapping with Mod; with
    ''' 10 columns and 8 colours, column 8 gets colour 0.
    ''' </summary>
    Private Sub cmdColumnPalette_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColumnPalette.Click
        For index As Integer = 0 To lstColumns.Items.Count - 1
            DirectCast(lstColumns.Items(index), clsColumn).cThemeStyle.Colour = cPalettes(cmbPalette.SelectedIndex).ColorArray(index Mod cPalettes(cmbPalette.SelectedIndex).ColorArray.GetLength(0))
        Next
        UpdateColumns()
        lstColumns.Refresh()
    End Sub

    ''' <summary>
    ''' Only clicks in the leftmost 15 pixels, the check box area, are handled. The item whose
    ''' rectangle spans e.Y is toggled, and because Top and Bottom are both inclusive, a click on a
    ''' shared edge goes to the earlier item.
    ''' </summary>
    Private Sub lstRowFilter_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstRowFilter.MouseClick
        If e.X >= 15 Then Exit Sub

        For i As Integer = 0 To lstRowFilter.Items.Count - 1
            If e.Y < lstRowFilter.GetItemRectangle(i).Top Then Continue For
            If e.Y > lstRowFilter.GetItemRectangle(i).Bottom Then Continue For

            ' AllowCheck is raised only while the check state is changed here, and lowered
            ' straight after.
            AllowCheck = True
            If lstRowFilter.GetItemChecked(i) Then
                lstRowFilter.SetItemCheckState(i, CheckState.Unchecked)
            Else
                lstRowFilter.SetItemCheckState(i, CheckState.Checked)
            End If
            AllowCheck = False

            Exit Sub

        Next

    End Sub

    'Add a datasource - the template is chosen by the file extension
    Private Sub butDSimport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butDSimport.Click, tsmImportData.Click
        ' The file dialog allows several files; the template is chosen once, from the first file's
        ' extension.
        Dim fd As New OpenFileDialog()
        cTextFile = New clsTextFile
        cTextFile.cTemplate = Nothing
        fd.Filter = "Text Files|*.txt;*.csv;*.cst;*.sum;*.dat;*.out|All Files|*.*"
        fd.Multiselect = True
        fd.InitialDirectory = pathImport
        If fd.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' The extension is everything after the last dot. A name with no dot makes LastIndexOf
            ' return -1, so the whole name is compared.
            Dim extension = fd.FileNames(0).Substring(fd.FileNames(0).LastIndexOf(".") + 1)
            For i As Integer = 0 To cTextTemplates.GetUpperBound(0)
                If cTextTemplates(i).Extension <> "" Then
                    ' A template may list several comma-separated extensions, compared
                    ' case-insensitively; the first matching template wins, and template 0 is the
                    ' fallback.
                    Dim ext() As String = cTextTemplates(i).Extension.Split(","c)
                    For Each e1 As String In ext
                        If String.Compare(extension, e1, True) = 0 Then
                            cTextFile.cTemplate = cTextTemplates(i)
                            Exit For
                        End If
                    Next
                    If cTextFile.cTemplate IsNot Nothing Then
                        Exit For
                    End If
                End If
            Next
            If cTextFile.cTemplate Is Nothing Then
                cTextFile.cTemplate = cTextTemplates(0)
            End If

            Dim importform As New frmImport()
            Cursor = Cursors.WaitCursor
            ' The first file is loaded before the import dialog opens so that the dialog has
            ' content to show.
            LoadTxtFile(fd.FileNames(0), False)
            Cursor = Cursors.Default
            If importform.ShowDialog = Windows.Forms.DialogResult.OK Then
                Dim existingTemplate As clsTextTemplate = cTextFile.cTemplate ' keep the chosen template
                ' After OK, every selected file, including the first, is loaded again and imported
                ' with the template kept from the dialog.
                For Each f As String In fd.FileNames  ' this allows same template to handle more than one file
                    Cursor = Cursors.WaitCursor
                    LoadTxtFile(f, False)
                    ' A template still carrying the placeholder name is renamed by joining Name(0)
                    ' of each of its columns.
                    If existingTemplate.TemplateName = "{New Template}" Then
                        Dim templateName As String = ""
                        For i As Integer = 0 To existingTemplate.cColumns.GetUpperBound(0)
                            templateName &= existingTemplate.cColumns(i).Name(0)
                        Next
                        existingTemplate.TemplateName = templateName
                    End If
                    cTextFile.cTemplate = existingTemplate
                    ImportFile(Nothing, lstDataSource)
                    Cursor = Cursors.Default
                Next
            End If
            importform.Dispose()

        End If
        fd.Dispose()

        ' The data source views are refreshed even when the dialog was cancelled.
        RefreshDSOV()
        ShowNav()
    End Sub

    ''' <summary>
    ''' Lets the user define range themes for the selected data source; nothing happens without a
    ''' graph being edited.
    ''' </summary>
    Private Sub cmdRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRange.Click
        If edtGraph Is Nothing Then Exit Sub

        Dim cDS As clsDataSource = DirectCast(lstDataSource.SelectedItem, clsDataSource)
        SelectRange(cDS)
        ShowTheme()
        RefreshEditPage()

    End Sub

    ''' <summary>
    ''' On OK, replaces all of the graph's themes with the range form's list in its order. A
    ''' non-empty result also turns off bBarAllRows.
    ''' </summary>
    Friend Sub SelectRange(ByVal cDS As clsDataSource)
        'define row/point filter themes
        Dim rangeform As New frmRange
        rangeform.cGT = edtGraph
        rangeform.cDS = cDS
        rangeform.Setup()
        If rangeform.ShowDialog = DialogResult.OK Then
            ReDim edtGraph.cThemes(rangeform.lstTheme.Items.Count - 1)
            For j As Integer = 0 To edtGraph.cThemes.GetUpperBound(0)
                edtGraph.cThemes(j) = DirectCast(rangeform.lstTheme.Items(j), clsTheme)
            Next
            If edtGraph.cThemes.GetUpperBound(0) > -1 Then
                edtGraph.bBarAllRows = False
            End If
            ShowTheme()
        End If
        rangeform.Dispose()
    End Sub

    ''' <summary>
    ''' Recolours the themes from the chosen palette by list position, wrapping with Mod as the
    ''' column version does, then syncs the array.
    ''' </summary>
    Private Sub cmdThemePallete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdThemePallete.Click
        'assign colour palette to theme colour
        For index As Integer = 0 To lstTheme.Items.Count - 1
            DirectCast(lstTheme.Items(index), clsTheme).cThemeStyle.Colour = cPalettes(cmbPaletteTheme.SelectedIndex).ColorArray(index Mod cPalettes(cmbPaletteTheme.SelectedIndex).ColorArray.GetLength(0))
        Next
        UpdateThemes()
        lstTheme.Refresh()
    End Sub

    Private Sub tsbEditStyles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEditStyles.Click
        Dim stylesform As New frmStyle
        stylesform.ShowDialog()
        stylesform.Dispose()
        ' Styles may be used by every graph, so everything is redrawn after the style dialog
        ' closes.
        RedrawAll()
    End Sub

    ''' <summary>
    ''' Copies the current page's bitmap to the clipboard.
    ''' </summary>
    Private Sub tsbCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmCopy.Click, tsbCopy.Click
        'copy to clip board

        If curPanel Is Nothing Then If cPanels.GetUpperBound(0) > -1 Then curPanel = cPanels(0)
        ' Falls back to the first panel when none is current; with no panels, the upper bound is
        ' -1 and the copy is abandoned.
        If curPanel Is Nothing Then Exit Sub

        ' A hidden current panel is replaced by the first visible one. If none is visible, the
        ' user is told and nothing is copied.
        If curPanel.pnl.Visible = False Then
            For Each p As clsPanel In cPanels
                If p.pnl.Visible Then
                    curPanel = p
                    Exit For
                End If
            Next
        End If
        If curPanel.pnl.Visible = False Then
            MessageBox.Show("Selected graph not visible.")
            Exit Sub
        End If

        Dim page As clsPage = DirectCast(curPanel.pnl.Tag, clsPage)
        If page Is Nothing Then Exit Sub

        Clipboard.Clear()
        Clipboard.SetImage(page.b)
    End Sub

    Private Sub tsbOverlayDS_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbOverlayDS.CheckStateChanged
        resizeForOverlay()
    End Sub

    Private Sub butDSmonitor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butDSmonitor.Click, tsmMonitorFolder.Click
        Dim f As New frmMonitor

        ' Any result other than Cancel applies the monitoring settings and refreshes the data
        ' sources. The settings are saved afterwards in every case.
        If f.ShowDialog <> DialogResult.Cancel Then
            UpdateMonitoring()
            RefreshDS()
            RefreshDSOV()
        End If

        f.Dispose()

        SaveMonitor(pathDefaultUser, "monitor.dat")

    End Sub

    ''' <summary>
    ''' Each monitor entry has its watcher switched on or off to match its IsMonitoring flag, so
    ''' repeated calls are harmless.
    ''' </summary>
    Private Sub UpdateMonitoring()
        'update monitoring.

        For k As Integer = 0 To cMonitor.GetUpperBound(0)
            If cMonitor(k).IsMonitoring Then
                WatchEnable(cMonitor(k))
            Else
                WatchDisable(cMonitor(k))
            End If
        Next

    End Sub

End Class
