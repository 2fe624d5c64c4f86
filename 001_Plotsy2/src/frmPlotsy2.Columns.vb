' Manages the column list of the graph being edited and the theme editor beside it. Each
' lstColumns entry is drawn as a legend sample, which is a bar swatch or a line with a symbol,
' followed by the column name. The up, down, delete and select buttons change the list, and
' UpdateColumns then copies the list back into edtGraph.cColumns in list order, so the list order
' becomes the graph's column order. SetPen, SetBrush and DrawPoints turn a colour, a line style,
' an overlay method and a data source index into pen and brush settings and draw symbols.
' ShowPointLineBar and lstTheme_SelectedIndexChanged load the graph's settings into the combo
' boxes and theme controls.
Imports System.Drawing.Drawing2D

Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the legend sample in the left cell (cellWidth, 40 px) and the name 25 px after it. It
    ''' does nothing when no graph is being edited. The text is centred vertically: with ItemHeight
    ''' 30 and scl 1, fntSize is 13 and textMid = (30 - 13) \ 2 = 8.
    ''' </summary>
    Private Sub lstColumns_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstColumns.DrawItem

        If edtGraph Is Nothing Then Exit Sub

        Dim curBrush As Brush
        Dim fullHeight As Integer = lstColumns.ItemHeight
        Dim halfHeight As Integer = lstColumns.ItemHeight \ 2
        Dim cellWidth As Integer = 40
        Dim halfCellWidth As Integer = cellWidth \ 2
        Dim fntSize As Integer = 13 * scl
        Dim textMid As Integer = (fullHeight - fntSize) \ 2
        e.DrawBackground()
        ' Determine if this is an empty line (possible when sorting is enabled)
        ' or the sentry start pointer in OnDrawItem.
        If e.Index <> System.Windows.Forms.ListBox.NoMatches Then

            Dim cTextRect As Rectangle
            Dim c As clsColumn = lstColumns.Items(e.Index)
            ' Gives a column with no style a default one, so the drawing below can read the theme.
            ' The symbol shape is the list position plus one, so the first row gets shape 1 rather
            ' than 0, which DrawPoints treats as no symbol.
            If c.cThemeStyle Is Nothing Then
                c.cThemeStyle = New Plotsy2.clsThemeStyle
                Dim cpt As Integer = e.Index
                c.cThemeStyle.Colour = c.cThemeStyle.Colour
                c.cThemeStyle.PenStyle = LookupLineStyle("Line1") ' Line1
                c.cThemeStyle.iSymShape = cpt + 1
                c.cThemeStyle.iSymSize = 30
            End If
            Dim theme As clsThemeStyle = c.cThemeStyle

            With Me.edtGraph
                Dim cPen As Pen
                ' A selected row is painted on the highlight background, so its pen and text brush
                ' switch to white.
                If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then ' it means the item is selected 
                    cPen = Pens.White
                    curBrush = Brushes.White
                Else
                    cPen = Pens.Black
                    curBrush = Brushes.Black
                End If
                Dim cs As String
                Select Case .eSeriesType
                    Case enumSeriesType.Bar
                        ' These are the fixed pixel heights of the four sample bars shown when
                        ' rows are grouped.
                        Dim ybars As Integer() = {12, 8, 17, 14}
                        ' Bars start from the bottom edge of the item. In stacked mode each pass
                        ' subtracts 3 from Y, so the bars pile upward: with Bounds.Y 0 and
                        ' ItemHeight 30, the tops are 26, 23, 20 and 17.
                        cTextRect.Y = e.Bounds.Y + fullHeight - 1
                        If .bBarGroupRows Then
                            For Irow = 0 To 3
                                If .bBarStacked Then
                                    cTextRect.Height = 3
                                    cTextRect.Y -= cTextRect.Height
                                    cTextRect.X = e.Bounds.X + 15
                                    cTextRect.Width = 10
                                Else
                                    ' Side-by-side bars are 5 px wide and shifted right by Irow *
                                    ' 5 from halfHeight. Each top is set so the bar ends at the
                                    ' bottom edge; for Irow 2 the height is 17.
                                    cTextRect.X = e.Bounds.X + halfHeight + Irow * 5
                                    cTextRect.Y = e.Bounds.Y + fullHeight - 1 - ybars(Irow)
                                    cTextRect.Width = 5
                                    cTextRect.Height = ybars(Irow)
                                End If
                                Dim sb As SolidBrush
                                ' With at least one theme, the bar colours cycle through the
                                ' themes using Mod. Otherwise they come from the graph palette by
                                ' row.
                                If .cThemes.GetUpperBound(0) > -1 Then
                                    sb = New SolidBrush(.cThemes(Irow Mod .cThemes.GetLength(0)).cThemeStyle.Colour.SolidColour)
                                Else
                                    sb = New SolidBrush(.cPalette.ColorArray(Irow).SolidColour)
                                End If
                                e.Graphics.FillRectangle(sb, cTextRect)
                                sb.Dispose()
                                e.Graphics.DrawRectangle(Pens.Black, cTextRect)
                            Next
                        Else
                            ' Without grouped rows, one 10x12 swatch in the column's own colour
                            ' sits on the bottom edge.
                            cTextRect.Height = 12
                            cTextRect.Y -= cTextRect.Height
                            cTextRect.X = e.Bounds.X + 15
                            cTextRect.Width = 10
                            Dim SB As New SolidBrush(c.cThemeStyle.Colour.SolidColour)
                            e.Graphics.FillRectangle(SB, cTextRect)
                            SB.Dispose()
                            e.Graphics.DrawRectangle(Pens.Black, cTextRect)
                        End If

                    Case enumSeriesType.Line ' line & point
                        Dim br As New SolidBrush(Color.Beige)
                        Dim pn As New Pen(Brushes.Beige)
                        ' SetPen sets the colour and base style, then width and dash are
                        ' overridden from the theme. A Thickness of 20 gives a 2 px line here.
                        SetPen(theme.Colour, theme.PenStyle.LineTypeID, enumOverlay.none, 0, pn)
                        pn.Width = theme.PenStyle.Thickness / 10
                        ' The style's LineTypeID is cast straight to DashStyle, so 0 is Solid, 1
                        ' is Dash and so on.
                        pn.DashStyle = CType(theme.PenStyle.LineTypeID, DashStyle)
                        Dim br2 As New SolidBrush(Color.Beige)
                        SetBrush(theme.Colour, 0, 0, br2)
                        br2.Dispose()
                        br2 = New SolidBrush(theme.Colour.TransparentColour)
                        Dim p(0) As PointF
                        ' A filled style draws a transparent-colour box with the line along its
                        ' top edge. The edge is moved down by the pen width so the line is not
                        ' clipped, and the symbol sits at the box centre. Otherwise a line runs
                        ' across the middle of the cell with the symbol at its centre.
                        If theme.bFilled Then
                            cTextRect.X = e.Bounds.X + 1
                            cTextRect.Y = e.Bounds.Y + 1 + CInt(pn.Width)
                            cTextRect.Width = cellWidth - 2
                            cTextRect.Height = e.Bounds.Height - 2 - CInt(pn.Width)
                            e.Graphics.FillRectangle(br2, cTextRect)
                            e.Graphics.DrawLine(pn, cTextRect.X, cTextRect.Y, cTextRect.X + cTextRect.Width, cTextRect.Y)
                            p(0).X = cTextRect.X + cTextRect.Width \ 2
                            p(0).Y = cTextRect.Y + cTextRect.Height \ 2
                        Else
                            p(0).X = e.Bounds.X + halfCellWidth
                            p(0).Y = e.Bounds.Y + halfHeight
                            e.Graphics.DrawLine(pn, e.Bounds.X + 1, e.Bounds.Y + halfHeight, e.Bounds.X + cellWidth - 2, e.Bounds.Y + halfHeight)
                        End If
                        ' The symbol fill takes the pen's final colour, including any overlay
                        ' change made by SetPen.
                        br.Color = pn.Color
                        ' draw the points
                        If (AutoShapes(theme.iSymShape) And eShape.filled) = eShape.filled Then
                            DrawPoints(e.Graphics, p, Pens.Black, br, theme.iSymShape, theme.iSymSize / 10)
                        Else
                            DrawPoints(e.Graphics, p, pn, br, theme.iSymShape, theme.iSymSize / 10)
                        End If
                        pn.Dispose()
                        br.Dispose()
                        br2.Dispose()
                    ' Point series draw no sample, only the name.
                    Case enumSeriesType.Point
                End Select
                ' draw the text
                cs = GetColName(c, Me.edtGraph)
                ' The text rectangle starts 25 px past the sample cell.
                e.Graphics.DrawString(cs, Me.Font, curBrush, New RectangleF(e.Bounds.X + cellWidth + 25, e.Bounds.Y + textMid, e.Bounds.Width - cellWidth - 15, fntSize))

                e.DrawFocusRectangle()
            End With
        End If

    End Sub

    ''' <summary>
    ''' Replaces the caller's brush, which is passed ByRef, with a new brush in the colour's solid
    ''' value. The old brush is disposed first, so other references to it must not be used
    ''' afterwards. The colour is then adjusted by the overlay method.
    ''' </summary>
    Friend Sub SetBrush(cColor As clsColor,
                        OverlayMethod As Integer,
                        DataSourceID As Integer,
                        ByRef br As SolidBrush)
        br.Dispose()
        br = New SolidBrush(cColor.SolidColour) ' retrieve the original colour

        Select Case OverlayMethod
            Case enumOverlay.Opacity
                ' Opacity overlay always passes the fixed value 85.
                br.Color = MakeTransparentColour(br.Color, 85)
            Case enumOverlay.Transparent
                Dim tgtID As Integer = DataSourceID
                ' DataSourceID is clamped to the last index of Trans. Index 0 is used here, unlike
                ' in the Case Else branch.
                If tgtID > Trans.GetUpperBound(0) Then tgtID = Trans.GetUpperBound(0)
                If tgtID > -1 Then br.Color = MakeTransparentColour(br.Color, Trans(tgtID))

            Case enumOverlay.Palette
                ' The default palette is written into cColor itself, so the colour object is
                ' changed for later calls.
                If cColor.cPalette Is Nothing Then cColor.cPalette = cPalettes(0) ' set default palette

                ' The palette colour is chosen by DataSourceID Mod palette length; ID 7 with 5
                ' colours picks entry 2.
                br.Color = cColor.cPalette.ColorArray(DataSourceID Mod cColor.cPalette.ColorArray.GetLength(0)).SolidColour

            Case Else ' case enumOverlay.none
                Dim tgtID As Integer = DataSourceID
                If tgtID > Trans.GetUpperBound(0) Then tgtID = Trans.GetUpperBound(0)
                ' This matches the Transparent branch, except that source 0 keeps the original
                ' colour.
                If tgtID > 0 Then br.Color = MakeTransparentColour(br.Color, Trans(tgtID))
        End Select
    End Sub

    ''' <summary>
    ''' Changes the passed pen in place; the reference is never reassigned. LineTypeID -2 gives a
    ''' fixed 10-wide solid pen. That pen is light grey for a non-first source with no overlay, and
    ''' black otherwise. Other IDs take their width and dash from the LineStyle table, and then the
    ''' overlay may change them.
    ''' </summary>
    Friend Sub SetPen(cColor As clsColor,
                      LineTypeID As Integer,
                      ByVal OverlayMethod As enumOverlay,
                      DataSourceID As Integer,
                      ByRef curpen As Pen)

        If LineTypeID = -2 Then
            ' must be the folder level
            curpen.Width = 10
            curpen.DashStyle = Drawing.Drawing2D.DashStyle.Solid
            If (OverlayMethod = enumOverlay.none) And (DataSourceID <> 0) Then
                curpen.Color = Color.LightGray
            Else
                curpen.Color = Color.Black
            End If
        Else

            curpen.Color = cColor.SolidColour
            curpen.Width = LineStyle(LineTypeID).Thickness
            curpen.DashStyle = CType(LineStyle(LineTypeID).LineTypeID, DashStyle)

            Select Case OverlayMethod
                Case enumOverlay.Colour
                    ' Colour overlay reads cColor.cPalette directly, so the palette must already
                    ' be set.
                    curpen.Color = cColor.cPalette.GetColor(DataSourceID).SolidColour
                Case enumOverlay.Style
                    ' Style overlay uses the style named after the source: source 0 gives "Line1"
                    ' and source 2 gives "Line3".
                    Dim c As clsLineStyle = LookupLineStyle("Line" & (DataSourceID + 1).ToString("0"))
                    curpen.Width = c.Thickness
                    curpen.DashStyle = CType(c.LineTypeID, DashStyle)
                Case enumOverlay.Opacity
                    ' Source 0 keeps full colour. Later sources take values from this table,
                    ' clamped at the last one: source 2 uses 36, and source 9 uses 4.
                    Dim h() As Integer = {255, 108, 36, 12, 4}
                    Dim tgtID As Integer = DataSourceID
                    If tgtID > h.GetUpperBound(0) Then tgtID = h.GetUpperBound(0)
                    If tgtID > 0 Then curpen.Color = MakeTransparentColour(curpen.Color, h(tgtID))
                Case enumOverlay.Palette

            End Select
        End If
    End Sub

    ''' <summary>
    ''' Draws symbol iShpType at every point in p, using the flag bits from AutoShapes. Radius is in
    ''' pixels. bubblesize, when given, scales the radius per point and needs an entry for each
    ''' point.
    ''' </summary>
    Friend Sub DrawPoints(ByRef gr As Graphics,
                          ByVal p() As PointF,
                          ByVal symPn As Pen,
                          ByVal symBr As Brush,
                          ByVal iShpType As Integer,
                          ByVal Radius As Single,
                          Optional ByVal bubblesize() As Single = Nothing)

        ' Shape 0 means no symbol.
        If iShpType = 0 Then Exit Sub

        ' draw the point
        Dim curShape As eShape = AutoShapes(iShpType)

        ' radius 3 diameter 6 30 50 75  / 10 3 5 7.5
        Dim curRadius As Single = Radius

        If (curShape And eShape.circle) = eShape.circle Then
            Dim n As Integer
            For n = 0 To p.GetUpperBound(0)
                If bubblesize Is Nothing Then
                    curRadius = Radius
                Else
                    curRadius = Radius * bubblesize(n)
                End If
                ' Circles skip points whose Y is NaN, so gaps in a series draw nothing.
                If Not Double.IsNaN(p(n).Y) Then
                    If (curShape And eShape.filled) = eShape.filled Then
                        gr.FillEllipse(symBr, p(n).X - curRadius, p(n).Y - curRadius, curRadius * 2, curRadius * 2)
                        gr.DrawEllipse(Pens.Black, p(n).X - curRadius, p(n).Y - curRadius, curRadius * 2, curRadius * 2)
                    Else
                        gr.DrawEllipse(symPn, p(n).X - curRadius, p(n).Y - curRadius, curRadius * 2, curRadius * 2)
                    End If
                End If
            Next n
        Else
            Dim dashShape(-1) As PointF
            ' MakeShape fills dashShape with vertex offsets around the origin for this radius and
            ' shape.
            Call MakeShape(curRadius, curShape, dashShape)
            ' The translated copy is sized once, from the first shape, and reused for every point.
            Dim dashShape2(dashShape.GetUpperBound(0)) As PointF
            Dim n As Integer
            For n = 0 To p.GetUpperBound(0)
                If bubblesize IsNot Nothing Then
                    curRadius = Radius * bubblesize(n)
                    ' With bubbles the offsets are rebuilt per point at the scaled radius.
                    Call MakeShape(curRadius, curShape, dashShape)
                End If
                Dim cDash As Integer
                For cDash = 0 To dashShape2.GetUpperBound(0)
                    dashShape2(cDash).X = p(n).X + dashShape(cDash).X
                    dashShape2(cDash).Y = p(n).Y + dashShape(cDash).Y
                Next
                ' A shape with no vertices draws nothing.
                If dashShape2.Length > 0 Then
                    If (curShape And eShape.filled) = eShape.filled Then
                        gr.FillPolygon(symBr, dashShape2)
                        gr.DrawPolygon(Pens.Black, dashShape2)
                    Else
                        gr.DrawPolygon(symPn, dashShape2)
                    End If
                End If
            Next n

        End If
    End Sub


    ''' <summary>
    ''' Moves the selected column up one place; a selection of 0, or no selection, does nothing.
    ''' Removing the item and reinserting it at iSel - 1 keeps the same object, so index 3 moves to
    ''' 2. UpdateColumns then makes the graph follow.
    ''' </summary>
    Private Sub cmdColumnUp_Click(sender As Object, e As System.EventArgs) Handles cmdColumnUp.Click
        Dim iSel As Integer = lstColumns.SelectedIndex
        If iSel < 1 Then Exit Sub

        Dim col As clsColumn = lstColumns.Items(iSel)
        lstColumns.Items.RemoveAt(iSel)
        lstColumns.Items.Insert(iSel - 1, col)
        lstColumns.SelectedIndex = iSel - 1
        UpdateColumns()

    End Sub

    Private Sub cmdColumnDown_Click(sender As Object, e As System.EventArgs) Handles cmdColumnDown.Click
        Dim iSel As Integer = lstColumns.SelectedIndex
        ' The last item, or no selection, cannot move down.
        If iSel < 0 OrElse iSel >= lstColumns.Items.Count - 1 Then Exit Sub

        Dim col As clsColumn = lstColumns.Items(iSel)
        lstColumns.Items.RemoveAt(iSel)
        lstColumns.Items.Insert(iSel + 1, col)
        lstColumns.SelectedIndex = iSel + 1
        UpdateColumns()
    End Sub

    ''' <summary>
    ''' Rebuilds edtGraph.cColumns from the list in order, using the same column objects. An empty
    ''' list gives a zero-length array. It then repaints the theme list and refreshes the edit page.
    ''' </summary>
    Private Sub UpdateColumns()
        ReDim edtGraph.cColumns(lstColumns.Items.Count - 1)
        Dim n As Integer
        For n = 0 To edtGraph.cColumns.GetUpperBound(0)
            edtGraph.cColumns(n) = lstColumns.Items(n)
        Next
        lstTheme.Refresh()
        Call RefreshEditPage()
    End Sub
    Private Sub cmdColumnDelete_Click(sender As Object, e As System.EventArgs) Handles cmdColumnDelete.Click
        Dim j As Integer
        ' Walks backward so each removal does not shift the indices still to be tested.
        ' SelectedIndices allows a multi-selection to be deleted.
        For j = lstColumns.Items.Count - 1 To 0 Step -1
            If lstColumns.SelectedIndices.Contains(j) Then lstColumns.Items.RemoveAt(j)
        Next
        UpdateColumns()
    End Sub
    Private Sub cmdColumns_Click(sender As Object, e As System.EventArgs) Handles cmdColumns.Click

        ' The order matters. SelectColumns rewrites the graph columns, ShowColumns and ShowTheme
        ' reload the lists from the graph, and UpdateColumns copies the list back and refreshes.
        SelectColumns()
        ShowColumns()
        ShowTheme()
        UpdateColumns() ' put it back into the properties list
        Call RefreshEditPage()

    End Sub
    Private Sub ShowColumns()

        lstColumns.Items.Clear()
        ' With no graph, the list is simply left empty.
        If edtGraph IsNot Nothing Then lstColumns.Items.AddRange(edtGraph.cColumns)

    End Sub
    Private Sub ShowTheme()
        lstTheme.Items.Clear()
        ' This reads edtGraph without a check, so a graph must be loaded.
        lstTheme.Items.AddRange(edtGraph.cThemes)
    End Sub


    Private Sub ShowPointLineBar()
        If edtGraph IsNot Nothing Then
            With edtGraph.cAppInfo
            End With
        End If

        ' Updating stays True until the end of the method, while the combos are being filled and
        ' selected.
        Updating = True
        cmbLineXaxis.Items.Clear()
        cmbPointXAxis.Items.Clear()
        cmbPointYAxis.Items.Clear()
        cmbPointJoin1.Items.Clear()
        cmbPointJoin2.Items.Clear()
        cmbPointJoin3.Items.Clear()
        cmbPointSize.Items.Clear()

        ' One shared "- none -" entry with aiColID -1 is created once. Because the same object is
        ' put into each combo and into the graph, SelectedItem can match it by reference.
        If cColNone Is Nothing Then
            cColNone = New clsCol
            cColNone.name = "- none -"
            cColNone.aiColID = -1
        End If
        ' add others -none-
        cmbPointJoin1.Items.Add(cColNone)
        cmbPointJoin2.Items.Add(cColNone)
        cmbPointJoin3.Items.Add(cColNone)
        ' add others only if they are numeric...
        cmbPointSize.Items.Add(cColNone)

        Dim n As Integer
        For n = 0 To edtGraph.cAppInfo.cCol.GetUpperBound(0)
            ' cLookup is indexed in parallel with cCol. Only numeric columns are offered as axes
            ' or bubble size, while any column can be a join column.
            If edtGraph.cAppInfo.cLookup(n).FieldType = eFieldType.numeric Then
                cmbPointSize.Items.Add(edtGraph.cAppInfo.cCol(n))
                cmbLineXaxis.Items.Add(edtGraph.cAppInfo.cCol(n))
                cmbPointXAxis.Items.Add(edtGraph.cAppInfo.cCol(n))
                cmbPointYAxis.Items.Add(edtGraph.cAppInfo.cCol(n))
            End If
            cmbPointJoin1.Items.Add(edtGraph.cAppInfo.cCol(n))
            cmbPointJoin2.Items.Add(edtGraph.cAppInfo.cCol(n))
            cmbPointJoin3.Items.Add(edtGraph.cAppInfo.cCol(n))
        Next
        ' Only the controls for the current series type are loaded from the graph.
        Select Case edtGraph.eSeriesType
            Case enumSeriesType.Bar
                chkBarAllRows.Checked = edtGraph.bBarAllRows
                chkBarStack.Checked = edtGraph.bBarStacked
                chkBarGroupRows.Checked = edtGraph.bBarGroupRows
            Case enumSeriesType.Line
                cmbLineXaxis.SelectedItem = edtGraph.cShareXaxisColumn
            Case enumSeriesType.Point
                ' Missing join and bubble columns are replaced in the graph itself by the "- none
                ' -" entry, so the combos show it rather than a blank.
                If edtGraph.cPointJoinColumn1 Is Nothing Then edtGraph.cPointJoinColumn1 = cColNone
                If edtGraph.cPointJoinColumn2 Is Nothing Then edtGraph.cPointJoinColumn2 = cColNone
                If edtGraph.cPointJoinColumn3 Is Nothing Then edtGraph.cPointJoinColumn3 = cColNone
                If edtGraph.cPointBubbleSizeColumn Is Nothing Then edtGraph.cPointBubbleSizeColumn = cColNone

                cmbPointXAxis.SelectedItem = edtGraph.cShareXaxisColumn
                cmbPointYAxis.SelectedItem = edtGraph.cPointYaxisColumn
                cmbPointJoin1.SelectedItem = edtGraph.cPointJoinColumn1
                cmbPointJoin2.SelectedItem = edtGraph.cPointJoinColumn2
                cmbPointJoin3.SelectedItem = edtGraph.cPointJoinColumn3
                cmbPointSize.SelectedItem = edtGraph.cPointBubbleSizeColumn
                chkPointJoin.Checked = edtGraph.bPointJoin
                chkPointSize.Checked = edtGraph.bPointBubble

        End Select

        ' A missing palette is set to the first palette on the graph itself before it is selected.
        If edtGraph.cPalette Is Nothing Then edtGraph.cPalette = cPalettes(0)
        cmbPalette.SelectedItem = edtGraph.cPalette

        If edtGraph.cPaletteTheme Is Nothing Then edtGraph.cPaletteTheme = cPalettes(0)
        cmbPaletteTheme.SelectedItem = edtGraph.cPaletteTheme


        Updating = False
    End Sub


    ''' <summary>
    ''' Opens the column picker with the current columns preselected. The current columns are
    ''' snapshotted into c first. On OK, cColumns is rebuilt in dialog order, reusing any existing
    ''' column whose cAppInfoCol is the same object, so its title, unit and theme survive. Cancel
    ''' leaves the columns unchanged. The dialog is disposed either way.
    ''' </summary>
    Friend Sub SelectColumns()
        If edtGraph.cAppInfo Is Nothing Then
            MessageBox.Show("AppInfo doesn't exist")
            Exit Sub
        End If
        Dim n As Integer

        Dim f As New frmColumns

        f.eSelMode = eSelMode.column
        f.cDS = edtPage.cDS

        f.defThemeColID = -1
        f.curAppInfo = edtGraph.cAppInfo
        Dim numFixedCols As Integer = f.curAppInfo.iCntStandardColumns

        Dim c(edtGraph.cColumns.GetUpperBound(0)) As clsColumn

        For n = 0 To edtGraph.cColumns.GetUpperBound(0)
            c(n) = edtGraph.cColumns(n)
            f.lstSelected.Items.Add(edtGraph.cColumns(n).cAppInfoCol)
        Next
        ' groups
        ' dangerous if selected items can be edited.
        f.cmbGroup.DataSource = edtGraph.cAppInfo.cColGroup
        ' If the first group uses custom columns and the first data source has no view columns,
        ' the second group is selected instead.
        If CType(f.cmbGroup.SelectedItem, clsColGroup).useTIPSYCustomColumns AndAlso edtPage.cDS(0).ViewColumns.Length = 0 Then

            f.cmbGroup.SelectedIndex = 1
        End If
        If f.ShowDialog = DialogResult.OK Then
            ' The ReDim leaves every slot Nothing, which is how the check further down finds picks
            ' with no existing column.
            ReDim edtGraph.cColumns(f.lstSelected.Items.Count - 1)
            For n = 0 To f.lstSelected.Items.Count - 1 ' loop through the new stuff then update
                Dim curclsCol As clsCol = f.lstSelected.Items(n)
                Dim m As Integer
                For m = 0 To c.GetUpperBound(0)
                    If c(m).cAppInfoCol Is curclsCol Then
                        edtGraph.cColumns(n) = c(m)
                        Exit For
                    End If
                Next

                If edtGraph.cColumns(n) Is Nothing Then
                    ' add new column...
                    edtGraph.cColumns(n) = New clsColumn
                    edtGraph.cColumns(n).cAppInfoCol = curclsCol
                    ' New columns get placeholder title and unit text, axis -1, and an axis chosen
                    ' by FindAxis from that unit.
                    edtGraph.cColumns(n).sTitle = "[ColName]"
                    edtGraph.cColumns(n).sUnit = "[ColUnit]"
                    edtGraph.cColumns(n).iAxisID = -1
                    edtGraph.cColumns(n).iTmpAxisID = FindAxis(edtGraph, edtGraph.cColumns(n).sUnit, edtGraph.cColumns(n).iAxisID)
                    ' The new column's colour comes from the graph palette at its list position.
                    Call AddColumnTheme(edtGraph.cColumns(n), n, edtGraph.cPalette)
                End If
            Next
        End If
        f.Dispose()
    End Sub

    ''' <summary>
    ''' Replaces the column's style with the "Line1" line style, the palette colour at pos, symbol
    ''' shape 0 (no symbol) and size 30.
    ''' </summary>
    Friend Sub AddColumnTheme(ByRef cC As clsColumn, pos As Integer, cPal As clsPalette)
        cC.cThemeStyle = New clsThemeStyle
        cC.cThemeStyle.PenStyle = GetLineStyle("Line1")
        cC.cThemeStyle.Colour = cPal.GetColor(pos)
        cC.cThemeStyle.iSymShape = 0
        cC.cThemeStyle.iSymSize = 30
    End Sub

    Private Sub lstTheme_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTheme.SelectedIndexChanged
        ' The edit group stays hidden unless an item is selected, and each selection fills it
        ' again.
        grpThemeEdit.Visible = False
        If edtGraph Is Nothing Then Exit Sub
        cmdThemeUp.Enabled = lstTheme.SelectedIndex > 0
        ' Down is enabled only for a selected item that is not last.
        cmdThemeDown.Enabled = lstTheme.SelectedIndex <> -1 And lstTheme.SelectedIndex < lstTheme.Items.Count - 1
        cmdThemeDelete.Enabled = lstTheme.SelectedIndex <> -1
        cmdThemeFilterEdit.Enabled = lstTheme.SelectedIndex <> -1

        If lstTheme.SelectedItems.Count > 0 Then
            ' select item
            With edtGraph
                Dim item As clsTheme = Nothing
                item = lstTheme.SelectedItem
                ' The filter text is shown read-only; changes go through the filter edit button.
                Dim sFilter As String = item.cFilter.ToString
                txtThemeLabel.Text = sFilter
                txtThemeLabel.Enabled = False
                txtThemeLabel.Width = cmbThemeColour.Width - cmdThemeFilterEdit.Width - 4

                cmdThemeFilterEdit.Visible = True
                numThemeSymbolSize.Visible = .eSeriesType <> enumSeriesType.Bar
                lblThemeSymbolSize.Visible = .eSeriesType <> enumSeriesType.Bar
                cmbThemeSymbol.Visible = .eSeriesType <> enumSeriesType.Bar
                lblThemeSymbol.Visible = .eSeriesType <> enumSeriesType.Bar
                optAxisByUnits.Checked = True
                txtAxisGroupName.Visible = optAxisGroup.Checked
                lblThemeAxis.Visible = False
                optAxisByUnits.Visible = False
                optAxisGroup.Visible = False
                optAxisIndividual.Visible = False

                ' Point series show colour always and line style only when points are joined.
                ' Other series show colour only for grouped bar rows.
                If .eSeriesType = enumSeriesType.Point Then
                    grpThemeEdit.Text = "Theme Properties"
                    lblThemeLabel.Text = "Filter:"
                    lblThemeColour.Visible = True
                    cmbThemeColour.Visible = True
                    cmbThemeLineStyle.Visible = chkPointJoin.Checked
                    lblThemeLineStyle.Visible = chkPointJoin.Checked

                    chkThemeStack.Visible = False
                    chkThemeFill.Visible = False
                Else
                    grpThemeEdit.Text = "Row Properties"
                    lblThemeLabel.Text = "Row:"
                    lblThemeColour.Visible = .bBarGroupRows
                    cmbThemeColour.Visible = .bBarGroupRows
                    cmbThemeLineStyle.Visible = .eSeriesType <> enumSeriesType.Bar
                    lblThemeLineStyle.Visible = .eSeriesType <> enumSeriesType.Bar
                    chkThemeStack.Visible = .eSeriesType <> enumSeriesType.Bar
                    chkThemeFill.Visible = .eSeriesType <> enumSeriesType.Bar
                End If

                If Not item.cThemeStyle Is Nothing Then
                    numThemeSymbolSize.Value = item.cThemeStyle.iSymSize
                    cmbThemeLineStyle.SelectedItem = item.cThemeStyle.PenStyle
                    cmbThemeColour.SelectedItem = item.cThemeStyle.Colour
                    cmbThemeSymbol.SelectedIndex = -1
                    For n = 0 To cmbThemeSymbol.Items.Count - 1
                        ' The symbol combo holds shape values, matched against AutoShapes at
                        ' iSymShape Mod the table length; shape 12 in a 10-entry table uses entry
                        ' 2. With no match, the selection stays -1.
                        If CInt(cmbThemeSymbol.Items(n)) = AutoShapes(item.cThemeStyle.iSymShape Mod AutoShapes.GetLength(0)) Then
                            cmbThemeSymbol.SelectedIndex = n
                            Exit For
                        End If
                    Next n
                End If
            End With
            grpThemeEdit.Visible = True
        End If
    End Sub

End Class
