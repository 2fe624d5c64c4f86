' Handles the page panels in the main window: each panel's Tag holds its page, and the page's
' bitmap bm is read as a hit map whose red channel names the region under the mouse. Hover and
' click handlers turn that region into cursor changes, point hovering and selection toggling, or
' opening an axis, graph, legend or title editor. Selections feed the info grid. The mouse wheel
' sets a one-shot timer that redraws and repositions the zoomed panel. Other handlers arrange the
' four panels, reorder and rename data sources, and load the editing tabs from edtGraph, which
' setEditPage must set first. Option Compare Text makes string comparisons here case-insensitive.
Option Compare Text

Imports Plotsy2.modGraph
Imports System.Math
Imports Plotsy2.modType
Imports Plotsy2.modData
Imports Plotsy2.modPlotsy2
Imports Plotsy2.modFilter
Imports Plotsy2.modAppInfo


Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    Private Sub cmbLayout_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLayout.SelectedIndexChanged
        If cmbLayout.SelectedItem Is Nothing Then
            curLayout = Nothing
        Else
            curLayout = CType(cmbLayout.SelectedItem, clsLayout)
        End If
        ' Clearing the cached layouts of every template makes the next draw rebuild them from the
        ' newly chosen layout (or none).
        For Each cGT As clsGraphTemplate In cGraphTemplate ' setup default positions for titles and legends
            cGT.cLayCalcPrint = Nothing
            cGT.cLayCalcScreen = Nothing
            cGT.cLay = Nothing
        Next
        ' Every page is marked dirty, not just visible ones, so hidden pages also pick up the new
        ' layout when next shown.
        For Each scp As clsPage In cPages
            scp.bRedrawRequired = True
        Next
        ' Panels are resized before the refresh so that pages redraw at their new size.
        ResizeVisiblePages()
        RefreshVisiblePages()
    End Sub

#Region "panel_routines"
    ''' <summary>
    ''' Paint only forwards to ShowSelected, and only for panels that carry a page.
    ''' </summary>
    Private Sub page_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim pnl As rpanel = CType(sender, rpanel)
        Dim cPG As clsPage = CType(pnl.Tag, clsPage)
        If Not cPG Is Nothing Then
            ShowSelected(pnl, cPG)
        End If
    End Sub

    Private Sub ShowNav()
        ' Pages are refreshed only when switching to the navigation tab, not when it is already
        ' showing.
        If tabs.SelectedTab Is tabNav Then
        Else
            RefreshVisiblePages()
            tabs.SelectedTab = tabNav
        End If
    End Sub
    ''' <summary>
    ''' The left-button press point, relative to the panel, is the anchor that page_MouseMove uses
    ''' to drag the panel.
    ''' </summary>
    Private Sub page_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pnl As rpanel = CType(sender, rpanel)
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            XPos = e.X
            YPos = e.Y
        End If
    End Sub

    ''' <summary>
    ''' Dragging with the left button moves the panel. Otherwise the pixel under the mouse in the
    ''' page's hit-map bitmap picks the cursor and the hover target.
    ''' </summary>
    Private Sub page_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pnl As rpanel = CType(sender, rpanel)
        Dim cPG As clsPage, cc As Color
        Dim p As Byte, ip As Integer, it As Integer
        Dim [rem] As Boolean
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then 'left mouse down
            ' Because e.X and e.Y are relative to the panel, which moves with the mouse, the
            ' offset from the anchor stays constant while dragging. Any difference moves the panel
            ' by that amount.
            If e.X > XPos Or e.X < XPos Or e.Y > YPos Or e.Y < YPos Then
                pnl.Left += (e.X - XPos)
                pnl.Top += (e.Y - YPos)
            End If
        Else
            cPG = CType(pnl.Tag, clsPage)
            ' The hit map may be smaller than the panel, so positions outside it are ignored
            ' before GetPixel, which would throw.
            If e.X >= cPG.bm.Width Or e.X < 0 Then Exit Sub
            If e.Y >= cPG.bm.Height Or e.Y < 0 Then Exit Sub
            cc = cPG.bm.GetPixel(e.X, e.Y)
            p = cc.R
            ' The red channel is the region code: 1 to 5 are the axes, plot area and legend; 10
            ' and above are data points.
            Select Case p
                Case 1 'x axis
                    pnl.Cursor = Cursors.Hand
                Case 2 'y axis
                    pnl.Cursor = Cursors.Hand
                Case 3 'y2 axis
                    pnl.Cursor = Cursors.Hand
                Case 4   'graph
                    pnl.Cursor = Cursors.Hand
                    ' Moving onto the plot background clears any hover point and repaints only
                    ' when there was one.
                    [rem] = False
                    If cPG.cHover IsNot Nothing Then cPG.cHover = Nothing : [rem] = True
                    If [rem] Then ShowSelected(pnl, cPG)
                Case 5 'legend 
                    pnl.Cursor = Cursors.Hand
                Case Is >= 10 'data
                    pnl.Cursor = Cursors.Cross
                    ' For data, red minus 10 is the data source index and green and blue form a
                    ' 16-bit row. For example, R=12, G=1, B=4 gives source 2, row 1*256+4 = 260.
                    it = cc.R - 10 : ip = (cc.G * 256 + cc.B)
                    If HoverPoint(cPG, it, ip) Then ShowSelected(pnl, cPG)
                Case Else
                    pnl.Cursor = Cursors.SizeAll
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Selection highlighting is drawn elsewhere; this only invalidates the panel so it repaints.
    ''' </summary>
    Private Sub ShowSelected(ByVal pnl As rpanel, ByVal cPG As clsPage)
        pnl.Invalidate()
    End Sub

    ''' <summary>
    ''' Makes the point at source DSid, row rw the page's hover target. It returns False only when
    ''' that point is already hovered, so the caller can skip a repaint.
    ''' </summary>
    Private Function HoverPoint(ByVal cPG As clsPage, ByVal DSid As Integer, ByVal rw As Integer) As Boolean
        If Not (cPG.cHover Is Nothing) Then
            If cPG.cHover.rw = rw AndAlso cPG.cHover.cDS Is cPG.cDS(DSid) Then
                Return False
            End If
        End If

        ' An already selected point is reused as the hover object. SelectPoint then finds the same
        ' instance in cSelected and can deselect it.
        cPG.cHover = Nothing
        For Each pt As clsPart In cPG.cParts
            If pt.cDS Is cPG.cDS(DSid) Then
                For Each clp As clsSelected In pt.cSelected
                    If clp.rw = rw Then
                        cPG.cHover = clp : Return True
                    End If
                Next
            End If
        Next

        ' An unselected point gets a new clsSelected that links the graph point, row, data source
        ' and part. It is not added to cSelected until SelectPoint runs.
        For Each pt As clsPart In cPG.cParts
            If pt.cDS Is cPG.cDS(DSid) Then
                For Each clp As clsGPoint In pt.cPoint
                    If clp.rw = rw Then
                        cPG.cHover = New clsSelected()
                        cPG.cHover.cPoint = clp
                        cPG.cHover.rw = rw
                        cPG.cHover.cDS = cPG.cDS(DSid)
                        cPG.cHover.cPart = pt
                        Return True
                    End If
                Next
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Toggles selection of the hovered point. If the hover object is in its part's cSelected, it
    ''' is removed and its Selected flag set to 0; otherwise it is appended and flagged 1. Returns
    ''' False when nothing is hovered.
    ''' </summary>
    Private Function SelectPoint(ByVal cPG As clsPage) As Boolean
        Dim rc As Integer, rt As Integer
        If cPG.cHover Is Nothing Then Return False
        rc = 0
        ' Compacts in place while scanning. For [A,H,B] with H hovered: at index 1, H matches and
        ' rc becomes 1; at index 2, B shifts to index 1, giving [A,B,B], which the ReDim trims to
        ' [A,B].
        For rt = 0 To cPG.cHover.cPart.cSelected.GetUpperBound(0)
            If rc > 0 Then cPG.cHover.cPart.cSelected(rt - rc) = cPG.cHover.cPart.cSelected(rt)
            If cPG.cHover.cPart.cSelected(rt) Is cPG.cHover Then
                cPG.cHover.cDS.Selected(cPG.cHover.rw) = 0
                rc += 1
            End If
        Next

        ' Matching is by reference, so only the same clsSelected instance, as set by HoverPoint,
        ' is removed. An empty array (upper bound -1) grows to one element.
        If rc > 0 Then
            ReDim Preserve cPG.cHover.cPart.cSelected(cPG.cHover.cPart.cSelected.GetUpperBound(0) - rc)
        Else
            ReDim Preserve cPG.cHover.cPart.cSelected(cPG.cHover.cPart.cSelected.GetUpperBound(0) + 1)
            cPG.cHover.cPart.cSelected(cPG.cHover.cPart.cSelected.GetUpperBound(0)) = cPG.cHover
            cPG.cHover.cDS.Selected(cPG.cHover.rw) = 1
        End If

        Return True
    End Function

#End Region
    ''' <summary>
    ''' Stops a dragged panel from being lost: at least 50 pixels of it stay inside the drawing area
    ''' on each side. For example, with height 300 and top -280, top plus height is 20, so top
    ''' becomes -250.
    ''' </summary>
    Private Sub KeepOnPage(ByVal pnl As rpanel)
        Dim Spaces As Integer = 50
        If (pnl.Top + pnl.Height) < Spaces Then pnl.Top = -pnl.Height + Spaces
        If (pnl.Left + pnl.Width) < Spaces Then pnl.Left = -pnl.Width + Spaces
        If (SplitContainer1.Panel2.Height - pnl.Top) < Spaces Then pnl.Top = SplitContainer1.Panel2.Height - Spaces
        If (SplitContainer1.Panel2.Width - pnl.Left) < Spaces Then pnl.Left = SplitContainer1.Panel2.Width - Spaces
    End Sub

    ''' <summary>
    ''' Each wheel notch changes PixelInch by one, kept within 2 to 50. The redraw is left to
    ''' timDraw, so a burst of wheel events causes one redraw.
    ''' </summary>
    Private Sub page_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pnl As rpanel = CType(sender, rpanel)
        Dim cPG As clsPage = CType(pnl.Tag, clsPage)

        If Not cPG Is Nothing Then
            Dim pi As Single = cPG.PixelInch
            cPG.PixelInch -= e.Delta / SystemInformation.MouseWheelScrollDelta
            If cPG.PixelInch < 2 Then cPG.PixelInch = 2
            If cPG.PixelInch > 50 Then cPG.PixelInch = 50
            If pi <> cPG.PixelInch Then
                ' The offsets build up across wheel events until the timer applies and clears
                ' them. With PixelInch going from 10 to 9 and e.X = 90, newX grows by 90*(10/9)-90
                ' = 10.
                newX += (e.X * (pi / cPG.PixelInch)) - e.X
                newY += (e.Y * (pi / cPG.PixelInch)) - e.Y
                timDraw.Tag = pnl : timDraw.Enabled = True
            End If
        End If
    End Sub

#Region "InfoForm"
    ''' <summary>
    ''' Fills the info grid with one column per selected point across all parts of edtPage. The rows
    ''' are the data source, the row number, then one row for each application-info column.
    ''' </summary>
    Private Sub ShowInfo()
        Dim cs, cf As Integer
        Dim cp() As Object, cn() As Object
        datInfo.SuspendLayout()
        datInfo.Columns.Clear()
        datInfo.Rows.Clear()
        datInfo.TopLeftHeaderCell.Value = "Column"
        datInfo.RowHeadersWidth = 100

        cmbLabelColour.SelectedItem = edtGraph.cLabelColour
        cmbLabelFont.SelectedItem = edtGraph.cLabelFont

        ' add columns
        cs = 0 ' column count
        ' A first pass counts the selected points to create the columns; the later passes walk the
        ' parts in the same order so values line up with those columns.
        For Each cp3 In edtPage.cParts ' for each part
            For Each clp As clsSelected In cp3.cSelected ' for each selected point
                ' create a column
                cs += 1
                datInfo.Columns.Add("Value " & cs.ToString(), "Value " & cs.ToString())
                datInfo.Columns(cs - 1).Width = 100
            Next
        Next

        ' With no selections cs is 0, and the arrays get upper bound -1, which is empty; no rows
        ' are then added.
        ReDim cp(cs - 1), cn(cs - 1)
        cf = -1
        For Each cp3 In edtPage.cParts ' for each part
            For Each clp As clsSelected In cp3.cSelected ' for each selected point
                cf = cf + 1 : cp(cf) = clp.cDS.ToString : cn(cf) = clp.rw.ToString("0")
            Next
        Next
        If cf > -1 Then
            datInfo.Rows.Add(cp)
            datInfo.Rows.Add(cn)
            datInfo.Rows(0).HeaderCell.Value = "Data Source"
            datInfo.Rows(1).HeaderCell.Value = "Row"
            With edtGraph.cAppInfo
                ' Rows 0 and 1 are the source and row headers, so application-info column aic goes
                ' in row 2+aic.
                For aic As Integer = 0 To .cCol.GetUpperBound(0)
                    Dim cd(cs - 1) As Object
                    cf = -1
                    For Each cp3 In edtPage.cParts ' for each part
                        For Each clp As clsSelected In cp3.cSelected ' for each selected point
                            cf = cf + 1
                            ' BADVAL marks a missing value and is shown as an empty cell.
                            If clp.cDS.Data(clp.cDS.iAItoDS(aic), clp.rw) = BADVAL Then
                                cd(cf) = Nothing
                            Else
                                ' A lookup with words turns the stored numeric value into the word
                                ' at that index; otherwise the raw number is shown.
                                If .cLookup(aic).Words.Count() = 0 Then
                                    cd(cf) = clp.cDS.Data(clp.cDS.iAItoDS(aic), clp.rw)
                                Else
                                    cd(cf) = .cLookup(aic).Words(CInt(clp.cDS.Data(clp.cDS.iAItoDS(aic), clp.rw)))
                                End If
                            End If
                        Next
                    Next
                    datInfo.Rows.Add(cd)
                    datInfo.Rows(2 + aic).HeaderCell.Value = .cCol(aic).ToString
                Next

            End With
        End If

        datInfo.ResumeLayout()
    End Sub
#End Region
    ''' <summary>
    ''' Sets the page and graph being edited and enables the toolbar to match. ov chooses the page's
    ''' overlay template cGTov instead of cGT. A Nothing page disables everything and clears
    ''' edtGraph.
    ''' </summary>
    Friend Sub setEditPage(ByVal cPage As clsPage, ByVal ov As Boolean)
        edtPage = cPage
        If edtPage Is Nothing Then
            edtGraph = Nothing
            tsnAxisX.Enabled = False
            tsnAxisY.Enabled = False
            tsnAxisY2.Enabled = False
            tsnTitle.Enabled = False
            tsnLegend.Enabled = False
            tsnBar.Visible = False
            tsnScattergram.Visible = False
            tsnLinear.Visible = False
            tsbPrint.Enabled = False
            tsbPrintPreview.Enabled = False
            tsbCopy.Enabled = False
            tsmPrintGraph.Enabled = False
            tsmPrintPreview.Enabled = False
            tsmCopy.Enabled = False
            tsnInfo.Visible = False
            Exit Sub
        End If
        If ov Then
            edtGraph = cPage.cGTov
        Else
            edtGraph = cPage.cGT
        End If
        If edtGraph Is Nothing Then
            tsnAxisX.Enabled = False
            tsnAxisY.Enabled = False
            tsnAxisY2.Enabled = False
            tsnTitle.Enabled = False
            tsnLegend.Enabled = False
            tsnBar.Visible = False
            tsnScattergram.Visible = False
            tsnLinear.Visible = False
            tsnInfo.Visible = False
        Else
            tsnAxisX.Enabled = True
            tsnAxisY.Enabled = True
            ' The Y2 axis button is enabled only when the graph has at least three axes, that is,
            ' an upper bound above 1.
            tsnAxisY2.Enabled = edtGraph.cAxes.GetUpperBound(0) > 1
            tsnTitle.Enabled = True
            tsnLegend.Enabled = True
            ' The bar, scattergram and line buttons follow the series type, and the info button
            ' appears only for point graphs, where points can be selected.
            tsnBar.Visible = edtGraph.eSeriesType = enumSeriesType.Bar
            tsnScattergram.Visible = edtGraph.eSeriesType = enumSeriesType.Point
            tsnLinear.Visible = edtGraph.eSeriesType = enumSeriesType.Line
            tsnInfo.Visible = edtGraph.eSeriesType = enumSeriesType.Point
        End If

        ' Printing and copying work on the page itself, so they are enabled even when it has no
        ' graph template.
        tsbPrint.Enabled = True
        tsbPrintPreview.Enabled = True
        tsbCopy.Enabled = True
        tsmPrintGraph.Enabled = True
        tsmPrintPreview.Enabled = True
        tsmCopy.Enabled = True


    End Sub

    ''' <summary>
    ''' A click ends a drag or picks a target. Any release first makes this panel's page the edit
    ''' page and brings the panel to the front.
    ''' </summary>
    Private Sub page_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim cPG As clsPage
        Dim pnl As rpanel = CType(sender, rpanel)
        setEditPage(CType(pnl.Tag, clsPage), False)

        pnl.BringToFront()
        If e.X >= edtPage.bm.Width OrElse e.Y >= edtPage.bm.Height OrElse e.X < 0 OrElse e.Y < 0 Then Exit Sub
        Dim cc = edtPage.bm.GetPixel(e.X, e.Y)
        If (e.Button And Windows.Forms.MouseButtons.Left) = Windows.Forms.MouseButtons.Left Then
            ' On left release, the panel is first kept on screen after a possible drag. Only data
            ' pixels (red 10 or more) go on to toggle the hovered point's selection.
            KeepOnPage(pnl)
            If cc.R < 10 Then Exit Sub
            cPG = CType(pnl.Tag, clsPage)
            If Not cPG Is Nothing Then
                ' After a toggle the page is redrawn and the info grid rebuilt. The info tab is
                ' shown and the side panel expanded in either case.
                If SelectPoint(cPG) Then cPG.bRedrawRequired = True : RefreshPage(cPG) : ShowInfo()
                tabInfo.Tag = cPG
                tabs.SelectedTab = tabInfo

                tsbPanelShow.Visible = False
                tsbPanelHide.Visible = True
                SplitContainer1.Panel1Collapsed = False
            End If
        ElseIf (e.Button And Windows.Forms.MouseButtons.Right) = Windows.Forms.MouseButtons.Right Then

            If edtPage Is Nothing OrElse edtGraph Is Nothing Then Exit Sub

            ' A right click opens the editor for the region under the mouse. The axis index passed
            ' to EditAxes is 0 for X, 1 for Y and 2 for Y2. Plot area and data both open the
            ' series tab chosen by EditGraph.
            Select Case cc.R
                Case 1 'x axis
                    tabs.SelectedTab = tabAxis
                    EditAxes(0, Me)

                Case 2 'y axis
                    tabs.SelectedTab = tabAxis
                    EditAxes(1, Me)

                Case 3 'y2 axis
                    tabs.SelectedTab = tabAxis
                    EditAxes(2, Me)

                Case 4, Is >= 10 'graph, data
                    tabs.SelectedTab = EditGraph(Me)

                Case 5 'legend 
                    tabs.SelectedTab = tabLegend
                    EditLegend(Me)

                Case 6 'title
                    tabs.SelectedTab = tabTitle
                    EditTitle(Me)

                Case Else
            End Select

        End If
    End Sub
#Region "Picture Timer"

    ''' <summary>
    ''' One-shot: the timer turns itself off so each wheel burst redraws once. The panel moves back
    ''' by the accumulated zoom offset, which is then reset, and its size is set to the new
    ''' bitmap's.
    ''' </summary>
    Private Sub timDraw_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timDraw.Tick
        timDraw.Enabled = False
        If timDraw.Tag IsNot Nothing Then
            Dim r As rpanel = CType(timDraw.Tag, rpanel) 'panel
            Dim cPG As clsPage = CType(r.Tag, clsPage) ' page
            DrawPage(cPG, True, Nothing) : r.Location = New Point(r.Left - newX, r.Top - newY) : newX = 0 : newY = 0 : r.Size = New Size(cPG.b.Width, cPG.b.Height) : r.Refresh()


        End If
    End Sub
#End Region
#Region "Active data source"
    Private Sub cmdDSUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDSUp.Click
        Dim i = lstDataSource.SelectedIndex
        ' Index below 1 means no selection or already at the top.
        If i < 1 Then Exit Sub
        Dim sd As clsDataSource = CType(lstDataSource.Items(i), clsDataSource)
        ' RefreshDS lists cDataSource in its order, so the two swap places there too.
        Dim j As Integer = Array.IndexOf(cDataSource, sd), k As Integer = Array.IndexOf(cDataSource, lstDataSource.Items(i - 1))
        ' The two data sources swap places in the global array, found by reference, as well as in
        ' the list box.
        cDataSource(j) = cDataSource(k) : cDataSource(k) = sd
        lstDataSource.Items.RemoveAt(i)
        lstDataSource.Items.Insert(i - 1, sd)
        lstDataSource.SelectedIndex = i - 1
    End Sub

    Private Sub cmdDSDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDSDown.Click
        Dim i = lstDataSource.SelectedIndex
        ' Does nothing with no selection or when the item is already last.
        If i < 0 OrElse i >= lstDataSource.Items.Count - 1 Then Exit Sub
        Dim sd As clsDataSource = CType(lstDataSource.Items(i), clsDataSource)
        ' RefreshDS lists cDataSource in its order, so the two swap places there too.
        Dim j As Integer = Array.IndexOf(cDataSource, sd), k As Integer = Array.IndexOf(cDataSource, lstDataSource.Items(i + 1))
        cDataSource(j) = cDataSource(k) : cDataSource(k) = sd
        lstDataSource.Items.RemoveAt(i)
        lstDataSource.Items.Insert(i + 1, sd)
        lstDataSource.SelectedIndex = i + 1
    End Sub

    ''' <summary>
    ''' val is replaced only on OK. Cancelled is only ever set to True, so callers must start it
    ''' False.
    ''' </summary>
    Friend Sub gInputBox(ByVal text As String, ByVal title As String, ByRef val As String, ByRef Cancelled As Boolean)
        Dim f As New frmInput
        f.Text = text : f.txtText.Text = val : f.txtText.SelectAll() : f.lblTitle.Text = title ' frmInput dialog
        If f.ShowDialog() = DialogResult.OK Then val = f.txtText.Text Else Cancelled = True
        f.Dispose()
    End Sub

    Private Sub cmdDSRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDSRename.Click
        RenameDataSource()
    End Sub

    Private Sub RenameDataSource()
        If lstDataSource.SelectedIndex = -1 Then Exit Sub
        Dim i = lstDataSource.SelectedIndex
        Dim sd As clsDataSource = CType(lstDataSource.Items(i), clsDataSource)
        Dim vt As String = sd.ToString
        Dim cancel As Boolean = False
        gInputBox("Rename Data Source", "Enter a new Title for this Data Source or blank to use the filename:", vt, cancel) : If Not cancel Then sd.ViewTitle = vt
        ' Assigning the item back makes the list box show its new ToString. The window title also
        ' follows the renamed source.
        lstDataSource.Items(i) = sd : Me.Text = sd.ToString & " - " & glbTitle
    End Sub
#End Region
#Region "Arrange"
    ''' <summary>
    ''' One handler serves all five arrange buttons. tsbx and dmx are parallel arrays, so the
    ''' clicked button's index picks its display mode.
    ''' </summary>
    Private Sub tsbArrange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCustom.Click, tsbSingle.Click, tsbHorz.Click, tsbVert.Click, tsbFour.Click
        Dim tsb As ToolStripButton = CType(sender, ToolStripButton)
        Dim tsbx() As ToolStripButton = New ToolStripButton() {tsbSingle, tsbHorz, tsbVert, tsbFour, tsbCustom}
        Dim dmx() As eDisplayMode = New eDisplayMode() {eDisplayMode.Full, eDisplayMode.Horizontal, eDisplayMode.Vertical, eDisplayMode.Four, eDisplayMode.custom}

        ' Leaving custom mode first saves each panel's current position, so choosing custom again
        ' restores that placement.
        If tsbCustom.Checked Then
            For Each p As clsPanel In cPanels
                p.customX = p.pnl.Left : p.customY = p.pnl.Top
            Next
        End If
        For ic As Integer = 0 To tsbx.GetUpperBound(0)
            If tsbx(ic) Is tsb Then
                tsbx(ic).Checked = True : ArrangePanels(dmx(ic))
            Else
                tsbx(ic).Checked = False
            End If
        Next
        ' Arranging turns overlay off, which also re-enables the overlay data source button.
        tsbOverlay.Checked = False
        tsbOverlayDS.Enabled = Not tsbOverlay.Checked
        RedrawAll()
    End Sub

    ''' <summary>
    ''' Places and sizes the panels for a display mode, using spc as the gap. In Four mode with a
    ''' 800x600 area and spc 10, each panel is 370x270, and the right column starts at 10+370+10 =
    ''' 390.
    ''' </summary>
    Private Sub ArrangePanels(ByVal dm As eDisplayMode)
        If cPanels.GetUpperBound(0) = -1 Then Exit Sub
        If cPanels(0) Is Nothing Then Exit Sub
        Dim pw As Integer, ph As Integer
        Dim pc As Integer
        curDM = dm : pw = SplitContainer1.Panel2.Width : ph = SplitContainer1.Panel2.Height : pc = 1
        Select Case dm
            Case eDisplayMode.Full
                maxwd = pw - spc - spc : maxht = ph - spc - spc
                cPanels(0).pnl.Top = spc : cPanels(0).pnl.Left = spc : cPanels(0).bounds.X = spc : cPanels(0).bounds.Y = spc
                pc = 1
            Case eDisplayMode.Horizontal
                ' Each half loses three gaps so that two panels plus outer and middle gaps fit the
                ' height; Vertical does the same across the width.
                maxwd = pw - spc - spc : maxht = ph \ 2 - spc - spc - spc
                cPanels(0).pnl.Left = spc
                cPanels(1).pnl.Left = spc
                cPanels(0).pnl.Top = spc
                cPanels(1).pnl.Top = spc + maxht + spc
                pc = 2
            Case eDisplayMode.Vertical
                maxwd = pw \ 2 - spc - spc - spc
                maxht = ph - spc - spc
                cPanels(0).pnl.Left = spc : cPanels(1).pnl.Left = spc + maxwd + spc
                cPanels(0).pnl.Top = spc : cPanels(1).pnl.Top = spc
                pc = 2
            Case eDisplayMode.Four
                maxwd = pw \ 2 - spc - spc - spc
                maxht = ph \ 2 - spc - spc - spc

                cPanels(0).pnl.Left = spc : cPanels(1).pnl.Left = spc + maxwd + spc
                cPanels(2).pnl.Left = spc : cPanels(3).pnl.Left = spc + maxwd + spc
                cPanels(0).pnl.Top = spc : cPanels(1).pnl.Top = spc
                cPanels(2).pnl.Top = spc + maxht + spc : cPanels(3).pnl.Top = spc + maxht + spc
                pc = 4
            ' Custom mode restores the saved positions but leaves maxwd and maxht as set by the
            ' previous mode, so all four panels take that size.
            Case eDisplayMode.custom
                For Each p As clsPanel In cPanels
                    p.pnl.Left = p.customX : p.pnl.Top = p.customY
                Next
                pc = 4
        End Select
        ' For mode value zero, sizes and in-use flags are left unchanged. Otherwise the first pc
        ' panels get the cell size and are marked in use, and the rest up to index 3 are marked
        ' unused.
        If dm <> 0 Then
            For ic As Integer = 0 To pc - 1
                cPanels(ic).bounds.Width = maxwd : cPanels(ic).bounds.Height = maxht
                cPanels(ic).pnl.Width = maxwd : cPanels(ic).pnl.Height = maxht
                cPanels(ic).inuse = True
            Next
            For ic As Integer = pc To 3 : cPanels(ic).inuse = False : Next
        End If

        UpdatePanels()
    End Sub
#End Region

    ''' <summary>
    ''' Owner-draw handlers share the module's drawing routines for colour, font and line-style
    ''' combo boxes.
    ''' </summary>
    Private Sub cmbColor_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbColorAG.DrawItem, cmbColorAS.DrawItem, cmbColorAT.DrawItem, cmbColorTitle.DrawItem, cmbLabelColour.DrawItem
        modPlotsy2.DrawItemColour(e)
    End Sub

    Private Sub cmbFont_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbFontAS.DrawItem, cmbFontAT.DrawItem, cmbFontTitle.DrawItem, cmbLabelFont.DrawItem
        modPlotsy2.DrawItemFont(e)
    End Sub

    Private Sub lstLineStyles_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbLineStyleAG.DrawItem
        modPlotsy2.DrawItemLineStyle(e)
    End Sub

#Region "Edit Legend, Graph, Title"
    ''' <summary>
    ''' Loads the legend tab from edtGraph. Legend sizes are stored in thousandths and shown divided
    ''' by 1000, so a txtwd of 1500 shows as 1.5.
    ''' </summary>
    Friend Sub EditLegend(ByVal f As frmPlotsy2)
        If edtGraph Is Nothing Then Exit Sub
        ' Updating stays True while the controls are loaded from the graph and is set back to
        ' False afterwards.
        f.Updating = True
        f.numLegLabelWidth.Value = CType(edtGraph.cLegend.txtwd / 1000, Decimal)
        f.numLegRowHt.Value = CType(edtGraph.cLegend.rowht / 1000, Decimal)
        f.numLegTitleWidth.Value = CType(edtGraph.cLegend.runwd / 1000, Decimal)
        f.numLegHdrHeight.Value = CType(edtGraph.cLegend.hdrht / 1000, Decimal)
        f.numLegSpace.Value = CType(edtGraph.cLegend.spc / 1000, Decimal)
        f.numLegType.Value = CType(edtGraph.cLegend.appwd / 1000, Decimal)
        f.chkLegCellBorders.Checked = edtGraph.cLegend.bCellBorderOn
        f.chkLegTableHeader.Checked = edtGraph.cLegend.bShowHeader
        f.chkApplicationType.Checked = edtGraph.cLegend.bShowAppType

        ' OverlayColumns maps to optOverlayDS, OverlayRows to optOverlayCol, and OldMethod to
        ' optOverlayNone. Other modes leave the option buttons as they were.
        Select Case edtGraph.cLegend.eLegendmode
            Case enumLegendMode.OverlayColumns
                f.optOverlayDS.Checked = True
            Case enumLegendMode.OverlayRows
                f.optOverlayCol.Checked = True
            Case enumLegendMode.OldMethod
                f.optOverlayNone.Checked = True
        End Select
        f.Updating = False
    End Sub

    ''' <summary>
    ''' Returns the tab for edtGraph's series type, after laying out and filling its shared group
    ''' boxes. ct stays Nothing for a type not listed.
    ''' </summary>
    Friend Function EditGraph(ByVal f As frmPlotsy2) As TabPage
        ShowColumns()
        Dim ct As TabPage = Nothing
        f.Updating = True

        Select Case edtGraph.eSeriesType
            Case enumSeriesType.Bar
                ct = tabBar

            Case enumSeriesType.Line
                ct = tabLinear

            Case enumSeriesType.Point
                ct = tabScattergram
        End Select

        LayoutScreen(ct)
        ShowPointLineBar()
        UpdateColumns()

        f.Updating = False
        Return ct
    End Function
    ''' <summary>
    ''' Moves the shared group boxes onto cTab and stacks them under the series group in the order
    ''' row filter, theme, columns, theme editor. Each box's top is the previous box's top plus its
    ''' height plus 2, so a box at 10 with height 100 puts the next at 112.
    ''' </summary>
    Friend Sub LayoutScreen(ByVal cTab As TabPage)
        Dim rf As Boolean = False, cs As Boolean = False, pl As Boolean = False, pe As Boolean = True
        Dim space As Integer = 2
        Dim prev As GroupBox = Nothing
        Select Case edtGraph.eSeriesType
            ' Bar shows the theme box, titled Rows, only when not all rows are used, plus columns;
            ' Line shows row filter and columns; Point shows row filter and the Theme box.
            Case enumSeriesType.Bar
                prev = grpBar
                rf = Not edtGraph.bBarAllRows
                cs = True
                grpTheme.Text = "Rows"
            Case enumSeriesType.Line
                cs = True
                pl = True
                prev = grpLine
            Case enumSeriesType.Point
                pl = True
                rf = True
                grpTheme.Text = "Theme"
                prev = grpPoint
        End Select
        If pl Then
            grpRowFilter.Parent = cTab
            grpRowFilter.Top = prev.Top + prev.Height + space
            ShowRowFilter()
            prev = grpRowFilter
            grpRowFilter.Visible = True
        Else
            grpRowFilter.Visible = False
        End If
        If rf Then
            grpTheme.Parent = cTab
            grpTheme.Top = prev.Top + prev.Height + space
            ShowTheme()
            prev = grpTheme
            grpTheme.Visible = True
        Else
            grpTheme.Visible = False
        End If
        If cs Then
            grpColumns.Parent = cTab
            grpColumns.Top = prev.Top + prev.Height + space
            ShowColumns()
            prev = grpColumns
            grpColumns.Visible = True
        Else
            grpColumns.Visible = False
        End If

        ' The theme editor is always positioned below the stack but left hidden.
        If pe Then
            grpThemeEdit.Parent = cTab
            grpThemeEdit.Top = prev.Top + prev.Height + space
            grpThemeEdit.Visible = False
            prev = grpThemeEdit
        End If
    End Sub


    ''' <summary>
    ''' Loads the title tab from edtGraph. An empty Path means the graph was never saved, so all
    ''' three file labels say so.
    ''' </summary>
    Friend Sub EditTitle(ByVal f As frmPlotsy2)
        If edtGraph Is Nothing Then Exit Sub
        f.Updating = True
        f.txtGraphName.Text = edtGraph.sName
        f.lblGraphAppType.Text = edtGraph.cAppInfo.ToString
        If edtGraph.Path = "" Then
            f.lblSavedOn.Text = "NOT SAVED" : f.lblpath.Text = "NOT SAVED" : f.lblFilename.Text = "NOT SAVED"
        Else
            f.lblSavedOn.Text = edtGraph.SavedOn.ToShortDateString() & "  " & edtGraph.SavedOn.ToShortTimeString()
            f.lblpath.Text = edtGraph.Path : f.lblFilename.Text = edtGraph.FileName
        End If

        f.txtGraphTitle.Text = edtGraph.TitleText
        ' Colour and font are matched by exact item text. When FindStringExact finds no match it
        ' returns -1, which leaves the combo box with no selection.
        f.cmbColorTitle.SelectedIndex = cmbColorTitle.FindStringExact(edtGraph.sTitleColour)
        f.cmbFontTitle.SelectedIndex = cmbFontTitle.FindStringExact(edtGraph.sTitleFont)
        f.numTitleHeight.Value = CType(edtGraph.iTitleHeight / 1000, Decimal)
        f.Updating = False
    End Sub


#End Region
End Class
