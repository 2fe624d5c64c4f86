''' <summary>
''' Draws a scrollable, owner-painted list of clsStand objects and lets the user pick the current
''' stand, a multi-selection and a base-case stand. The full collection in cStands passes through
''' filterList and then sortList into cFilteredStands. resizeList sizes the off-screen bitmap and
''' the scroll bar from that filtered list. BuildRowIndex then copies the slice starting at the
''' scroll value into cVisibleScreenItems, and redrawList paints only that slice into the bitmap,
''' which OnPaint copies to the screen. Keyboard, mouse and delete operations change the shared
''' selection fields, then rebuild the slice, redraw and refresh. SelectedItemChanged or
''' BaseCaseItemChanged tells the owner what changed.
''' </summary>
Public Class enList
    Private Sub enList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Double buffering and user paint stop flicker, because all drawing goes through the
        ' cached bitmap in OnPaint. Selectable lets the control take focus so that ProcessCmdKey
        ' receives keys.
        Me.SetStyle(ControlStyles.DoubleBuffer Or
                    ControlStyles.ResizeRedraw Or
                    ControlStyles.AllPaintingInWmPaint Or
                    ControlStyles.UserPaint Or
                    ControlStyles.Selectable, True)

        ' Both dash pens draw the dotted base-case and group markers inside the focus square that
        ' redrawList paints.
        penDash1.DashStyle = Drawing2D.DashStyle.Dot
        penDash2.DashStyle = Drawing2D.DashStyle.Dot

        ' updateScale has to run before resizeList, because the row-count and scroll bar sums
        ' divide by iSclRowHeight.
        updateScale()
        resizeList()
        redrawList()
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Title supplies the columns and widths for each row, Filter supplies the field tests used by
    ''' filterList, and Sort supplies the ordered keys used by sortList; Nothing means no columns,
    ''' no filtering or ID order.
    ''' </summary>
    Friend curDisplayTitle As clsDispSortFilt = Nothing
    Friend curDisplayFilter As clsDispSortFilt = Nothing
    Friend curDisplaySort As clsDispSortFilt = Nothing

    ''' <summary>
    ''' Alpha 192 of the system highlight colour paints rows that are in the multi-selection but are
    ''' not the current stand.
    ''' </summary>
    Private brushHighLight2 As New SolidBrush(Color.FromArgb(192, SystemColors.Highlight))

    ''' <summary>
    ''' The current stand gets the full highlight and the focus square. It can also be a member of
    ''' cSelectedStands.
    ''' </summary>
    Friend cSelectedStand As clsStand = Nothing
    Friend cBaseCaseStand As clsStand = Nothing
    ''' <summary>
    ''' cStands is the master list and cFilteredStands is its filtered, sorted subset.
    ''' cSelectedStands holds the multi-selection, whose members also carry bSelected = True.
    ''' </summary>
    Friend cStands As New List(Of clsStand)
    Friend cFilteredStands As New List(Of clsStand)
    Friend cSelectedStands As New List(Of clsStand)
    Friend cVisibleScreenItems(-1) As clsStand

    Private overRowPos As Integer = -1  'the row position within the cVisibleScreenItems array of the item the mouse is over, -1 for none
    Private overItem As clsStand = Nothing  'the item the mouse is over, if any

    Private penColor As Color = Color.Black
    Private penLine As New Pen(penColor, 2)
    Private penDash1 As New Pen(Color.FromArgb(100, penColor), 3)
    Private penDash2 As New Pen(penColor, 3)
    Private bHasBorders As Boolean = False

    Private recItem As Rectangle    'to capture size pos of object on screen
    ''' <summary>
    ''' Divisor that converts stored sizes to pixels in scl: with 10, the 200 row height becomes 20
    ''' pixels.
    ''' </summary>
    Private formScale As Single = 10
    Private iRowHeight As Integer = 200  'store value in display units not scaled units
    Private iSclRowHeight As Integer = 0
    ''' <summary>
    ''' Left at 0 here, so the list and scroll bar start at the very top of the control.
    ''' </summary>
    Private iSclHeaderHeight As Integer = 0 'store size in scaled units for screen header size
    Private tmpVisRowsNotBlank As Integer = -1 'cached value of rows which hold data on the screen within the local control

    ' RowIndex 
    'Need to be populated for each movement on scroll bar or change to page size
    '
    'This allows code to just iterate through the grid as a limited window on a larger population of data effectively
    Private tmpVisRows As Integer = -1 'cached value of how many partial data rows are visible on the screen within the local control
    Private desRect As Rectangle  'destination rectangle used for drawings
    Private recList As Rectangle
    ''' <summary>
    ''' Off-screen bitmap and its Graphics. resizeList recreates both whenever the size changes;
    ''' redrawList paints into gList and OnPaint blits bList.
    ''' </summary>
    Private bList As Bitmap = Nothing
    Private gList As Graphics = Nothing

#Region "Paint"
    ''' <summary>
    ''' Does nothing until resizeList has built the bitmap. The bitmap is drawn unscaled at the
    ''' origin, so it must already match the list area.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As System.Windows.Forms.PaintEventArgs)
        If bList Is Nothing = False Then
            e.Graphics.Clear(SystemColors.ButtonFace)
            e.Graphics.DrawImageUnscaled(bList, 0, 0)
        End If
        MyBase.OnPaint(e)
    End Sub
#End Region

#Region "Refresh List"
    ''' <summary>
    ''' Repaints after only selection or highlight state changed; skips filtering and sorting.
    ''' </summary>
    Friend Sub RefreshSelectedStand()
        redrawList()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Full pipeline after the stand collection or display settings change. The order matters:
    ''' resizeList needs the new filtered count for the scroll range and visible slice, and
    ''' redrawList needs that slice.
    ''' </summary>
    Friend Sub RefreshStands()
        'filter List
        filterList()

        'sort List
        sortList()

        resizeList()

        'redraw screen
        redrawList()
        Me.Refresh()
    End Sub
#End Region

#Region "Raise Event when selected item changes"
    <System.ComponentModel.Description("Raised when as cell has been edited")>
    Public Event SelectedItemChanged(sender As Object, e As EventArgs)
#End Region

#Region "Raise Event when base case item changes"
    Public Event BaseCaseItemChanged(sender As Object, e As EventArgs)
#End Region

#Region "Key Pressed"
    ''' <summary>
    ''' Returning True consumes the key so the form does not handle it too; Left, Right and other
    ''' keys return False and go through normal processing.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData
            Case Keys.A Or Keys.Control
                'select all
                ClearSelected()
                ' Selects every filtered stand, not hidden ones, and marks each so redrawList
                ' tints it.
                cSelectedStands.AddRange(cFilteredStands)
                For Each cStand In cSelectedStands
                    cStand.bSelected = True
                Next
                redrawList()
                Me.Refresh()

            Case Keys.Up,
                Keys.Down,
                Keys.Home,
                Keys.End
                ' IndexOf gives -1 when nothing is selected, so Down moves to 0 and Up clamps to
                ' 0; either way the first row is chosen.
                Dim tmpIndex As Integer = cFilteredStands.IndexOf(cSelectedStand)
                ' An empty list has no index to move to, but the key is still consumed.
                If cFilteredStands.Count = 0 Then Return True

                Select Case keyData
                    Case Keys.Down
                        tmpIndex += 1
                        If tmpIndex >= cFilteredStands.Count Then
                            tmpIndex = cFilteredStands.Count - 1
                        End If
                    Case Keys.Up
                        tmpIndex -= 1
                        If tmpIndex < 0 Then
                            tmpIndex = 0
                        End If

                    Case Keys.Home
                        tmpIndex = 0

                    Case Keys.End
                        tmpIndex = cFilteredStands.Count - 1
                End Select

                ' Moving with the keys drops the multi-selection and keeps just the newly current
                ' stand.
                ClearSelected()
                cSelectedStand = cFilteredStands(tmpIndex)

                ' MakeVisible scrolls if needed and also rebuilds, redraws and refreshes, so no
                ' separate repaint follows here.
                MakeVisible(cSelectedStand)

                Dim e As New EventArgs
                RaiseEvent SelectedItemChanged(Me, e)


            Case Keys.Left,
              Keys.Right
                Return False

            Case Else
                Return False
        End Select

        Return True


    End Function
#End Region
#Region "Make Item Visible - if it is not currently within the current screen view"
    ''' <summary>
    ''' Scrolls so cStnd is on screen, then always rebuilds and repaints, even when no scroll was
    ''' needed.
    ''' </summary>
    Friend Sub MakeVisible(cStnd As clsStand)
        'make Selected visible
        Dim bVisible As Boolean = False
        For Each cLI In cVisibleScreenItems
            If cLI Is cStnd Then
                bVisible = True
                Exit For
            End If
        Next
        If bVisible = False Then
            ' Puts the target one row below the top for context. An index of 7 gives scroll value
            ' 6; a stand not in the list gives -2, which then clamps to Minimum.
            Dim tmpNewPos As Integer = cFilteredStands.IndexOf(cStnd) - 1
            ' Maximum is Count - 1 and LargeChange the visible row count, so with 30 items and 12
            ' rows the top can be at most 17, which keeps the last page full.
            If tmpNewPos > scrVert.Maximum - scrVert.LargeChange Then tmpNewPos = scrVert.Maximum - scrVert.LargeChange
            If tmpNewPos < scrVert.Minimum Then tmpNewPos = scrVert.Minimum

            ' Setting Value raises scrVert_ValueChanged, which rebuilds and repaints as well,
            ' before the explicit calls below.
            scrVert.Value = tmpNewPos


        End If

        BuildRowIndex()
        redrawList()
        Me.Refresh()
    End Sub
#End Region

#Region "scale functions"
    ''' <summary>
    ''' Rounds size / formScale to the nearest integer through Convert.ToInt32, for example 200 / 10
    ''' = 20 pixels.
    ''' </summary>
    Private Function scl(ByVal size As Single) As Integer 'scales from TMs into screen pixels
        Return Convert.ToInt32(size / formScale)
    End Function

    Private Sub updateScale()
        iSclRowHeight = scl(iRowHeight)
    End Sub

#End Region

#Region "filter List"
    ''' <summary>
    ''' Clears every stand's hidden flag first, so flags from an earlier filter do not leak into
    ''' this pass.
    ''' </summary>
    Private Sub filterList()
        'store all the list elements in the filtered list collection
        'reset all stands - so they are all unhidden/filtered
        For Each cStnd In cStands
            cStnd.bHidden = False
        Next

        cFilteredStands.Clear()

        'if no filter then return w/o doing anything...
        If curDisplayFilter Is Nothing Then
            'add everything to preView
            cFilteredStands.AddRange(cStands)

            Exit Sub
        End If

        'else filter the stands
        For Each cStnd In cStands
            ' Fields combine with AND: any single failing test hides the stand, and later fields
            ' are skipped.
            For Each clsFld In curDisplayFilter.cFlds
                If clsFld.isNumeric = True Then
                    ' Uses the stand's value for the field as text; a numeric field whose value
                    ' does not parse hides the stand regardless of the operator.
                    Dim dVal As Double = 0.0 : If Double.TryParse(cStnd.GetValue(clsFld.iID, "", False, ""), dVal) = False Then
                        'not a numeric value, yet the filter field is numeric - exclude the stand
                        cStnd.bHidden = True
                    Else
                        Select Case clsFld.eNumericOperator
                            ' A none operator leaves bHidden as it was, so that field keeps the
                            ' stand.
                            Case enumNumericOperator.none
                                'ignore filter
                            Case enumNumericOperator.Equals
                                cStnd.bHidden = Not (dVal = clsFld.dVal)
                            Case enumNumericOperator.GreaterThan
                                cStnd.bHidden = Not (dVal > clsFld.dVal)
                            Case enumNumericOperator.GreaterThanEquals
                                cStnd.bHidden = Not (dVal >= clsFld.dVal)
                            Case enumNumericOperator.LessThan
                                cStnd.bHidden = Not (dVal < clsFld.dVal)
                            Case enumNumericOperator.NotEqual
                                cStnd.bHidden = dVal = clsFld.dVal
                        End Select
                    End If
                Else
                    Dim sVal As String = cStnd.GetValue(clsFld.iID, "", False, "").Trim

                    ' A text field with no comparison string is skipped rather than hiding
                    ' anything.
                    If clsFld.sVal Is Nothing Then
                        'Ignore nonconforming filter
                    Else
                        Select Case clsFld.eStringOperator
                            Case enumStringOperator.none
                                'ignore filter
                            Case enumStringOperator.Equals
                                ' Case-insensitive whole-value match on the trimmed text: " abc "
                                ' equals "ABC".
                                cStnd.bHidden = String.Compare(sVal, clsFld.sVal, True) <> 0
                            Case enumStringOperator.StartsWith
                                cStnd.bHidden = Not sVal.StartsWith(clsFld.sVal, StringComparison.InvariantCultureIgnoreCase)
                            Case enumStringOperator.EndsWith
                                cStnd.bHidden = Not sVal.EndsWith(clsFld.sVal, StringComparison.InvariantCultureIgnoreCase)
                            Case enumStringOperator.Contains
                                ' Contains lowercases both sides with the current culture, unlike
                                ' StartsWith and EndsWith, which use invariant-culture
                                ' ignore-case.
                                cStnd.bHidden = Not sVal.ToLower.Contains(clsFld.sVal.ToLower)
                        End Select
                    End If
                End If
                'stop further tests if already excluded...
                If cStnd.bHidden = True Then Exit For
            Next

            If cStnd.bHidden = False Then cFilteredStands.Add(cStnd)
        Next
    End Sub
#End Region

#Region "sort List"
    ''' <summary>
    ''' Sorts cFilteredStands in place; it must run after filterList, which rebuilds that list in
    ''' cStands order.
    ''' </summary>
    Private Sub sortList()
        If curDisplaySort Is Nothing OrElse curDisplaySort.cFlds.Count = 0 Then
            'sort results on their IDs...
            cFilteredStands.Sort(Function(cLI1 As clsStand, cLI2 As clsStand) cLI1.iStandID - cLI2.iStandID)
            Exit Sub
        End If

        ' Each sort field is tried in turn as a tie-breaker. Later fields count only when all
        ' earlier ones compare equal, and 0 is returned only if every field ties.
        cFilteredStands.Sort(Function(cLI1 As clsStand, cLI2 As clsStand)
                                 For Each clsFld In curDisplaySort.cFlds
                                     If clsFld.isNumeric = True Then
                                         'Numeric Sort field
                                         Dim dVal1 As Double = 0.0
                                         Dim dVal2 As Double = 0.0

                                         ' Non-numeric values sort after numeric ones: "n/a"
                                         ' against 5 returns 1, 5 against "n/a" returns -1, and
                                         ' two non-numeric values fall through to the next field.
                                         If Double.TryParse(cLI1.GetValue(clsFld.iID, "", False, ""), dVal1) = False Then
                                             If Double.TryParse(cLI2.GetValue(clsFld.iID, "", False, ""), dVal2) = False Then Continue For
                                             Return 1
                                         Else
                                             If Double.TryParse(cLI2.GetValue(clsFld.iID, "", False, ""), dVal2) = False Then
                                                 Return -1
                                             Else
                                                 If dVal1 > dVal2 Then
                                                     Return 1
                                                 ElseIf dVal1 < dVal2 Then
                                                     Return -1
                                                 End If
                                             End If
                                         End If
                                     Else
                                         ' Text fields compare case-insensitively, so "abc" and
                                         ' "ABC" tie and the next field decides.
                                         Dim iSort As Integer = String.Compare(cLI1.GetValue(clsFld.iID, "", False, ""), cLI2.GetValue(clsFld.iID, "", False, ""), True)
                                         If iSort <> 0 Then Return iSort
                                     End If
                                 Next

                                 Return 0
                             End Function)

    End Sub
#End Region

    ''' <summary>
    ''' Derives the on-screen list area, the scroll bar geometry and range, the visible row count
    ''' and a fresh bitmap from the control size and the filtered count.
    ''' </summary>
    Private Sub resizeList()
        'recItem (screen dimensions) -> listRec (screen) -> listRec (scaled units)


        updateScale()

        ' Leaves room on the right for the vertical scroll bar, which is placed at the list's
        ' right edge below.
        Dim tmpWidth As Integer = Me.Width - SystemInformation.VerticalScrollBarWidth
        Dim tmpHeight As Integer = Me.Height - iSclHeaderHeight

        recItem.Y = iSclHeaderHeight
        recItem.X = 0
        recItem.Width = tmpWidth
        If tmpHeight < 1 Then tmpHeight = 1 'error trap for sizing too small as height was < 0
        recItem.Height = tmpHeight

        ' The bar is active only when the rows overflow: 20 stands at 20 pixels need 400, more
        ' than a 250-pixel area.
        scrVert.Enabled = cFilteredStands.Count * iSclRowHeight > recItem.Height

        scrVert.Width = SystemInformation.VerticalScrollBarWidth
        scrVert.Height = recItem.Height
        scrVert.Top = recItem.Top
        scrVert.Left = recItem.Width + recItem.Left - 1

        'Gather Data - Render in recList real pixels
        recList.X = 0
        recList.Y = 0
        recList.Height = recItem.Height
        recList.Width = Me.Width - scrVert.Width - 1

        ' Integer division counts whole rows, for example 250 \ 20 = 12. BuildRowIndex sizes its
        ' array to this value plus one slot, so the partly shown row underneath is filled and
        ' drawn too.
        tmpVisRows = recItem.Height \ iSclRowHeight  'gets visible rows, however many obscured with decimals 
        BuildRowIndex()

        ' An empty list gives Maximum -1; BuildRowIndex then leaves every slot blank.
        scrVert.Maximum = cFilteredStands.Count - 1
        scrVert.Minimum = 0
        scrVert.LargeChange = tmpVisRows
        scrVert.SmallChange = 1

        ' The old Graphics and bitmap are disposed before being replaced, so repeated resizes do
        ' not accumulate GDI objects.
        If gList Is Nothing = False Then
            gList.Dispose()
            gList = Nothing
        End If
        If bList Is Nothing = False Then
            bList.Dispose()
            bList = Nothing
        End If

        ' A zero or negative width skips bitmap creation, which leaves bList and gList Nothing;
        ' OnPaint and redrawList then draw nothing.
        If recItem.Width > 0 Then
            bList = New Bitmap(recList.Width, recList.Height)
            gList = Graphics.FromImage(bList)
            gList.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        End If

    End Sub

#Region "Resize List"
    ''' <summary>
    ''' Any size change needs a new bitmap and row count, then a full redraw.
    ''' </summary>
    Private Sub enList_Resize(sender As Object, e As System.EventArgs) Handles Me.Resize
        resizeList()

        'redraw screen
        redrawList()


        Me.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' Paints the visible slice into the off-screen bitmap; the screen changes only on the next
    ''' Refresh.
    ''' </summary>
    Private Sub redrawList()
        'clear bList
        If gList Is Nothing = False Then
            ' With no chosen title, the first entry of cDisplayTitle becomes the default column
            ' layout.
            If curDisplayTitle Is Nothing AndAlso cDisplayTitle.GetUpperBound(0) > -1 Then
                curDisplayTitle = cDisplayTitle(0)
            End If

            gList.Clear(SystemColors.ButtonFace)

            Dim iTmpWidth As Integer = Math.Max(0, recItem.Width - 2)
            desRect.Width = iTmpWidth
            desRect.X = 0

            ' With borders, each row is one pixel taller so adjacent outlines overlap rather than
            ' double.
            If bHasBorders Then
                desRect.Height = iSclRowHeight + 1  'rectangle in real pixel coordinates
            Else
                desRect.Height = iSclRowHeight  'rectangle in real pixel coordinates
            End If


            'create a header row to hold column widths
            Dim iTmpTotalWidths As Integer = iTmpWidth

            If curDisplayTitle IsNot Nothing Then
                Dim iTmpChanged As Integer = 0

                ' A positive iWidth is a fixed width in pixels; a negative one is a weight that
                ' shares the space left over.
                For I As Integer = 0 To curDisplayTitle.cFlds.GetUpperBound(0)
                    If curDisplayTitle.cFlds(I).iWidth < 0 Then
                        iTmpChanged += -curDisplayTitle.cFlds(I).iWidth
                    Else
                        iTmpTotalWidths -= curDisplayTitle.cFlds(I).iWidth
                    End If
                Next

                ' Widths 100, -1 and -3 in a 500-pixel row leave 400, split in 4 weights of 100,
                ' giving 100 and 300. If fixed widths fill the row, weighted columns get 0 and are
                ' skipped.
                If iTmpTotalWidths > 0 AndAlso iTmpChanged > 0 Then iTmpTotalWidths \= iTmpChanged
                For I As Integer = 0 To curDisplayTitle.cFlds.GetUpperBound(0)
                    If curDisplayTitle.cFlds(I).iWidth < 0 Then
                        If iTmpTotalWidths > 0 Then
                            curDisplayTitle.cFlds(I).iTmpCalcWidth = iTmpTotalWidths * -curDisplayTitle.cFlds(I).iWidth
                        Else
                            curDisplayTitle.cFlds(I).iTmpCalcWidth = 0
                        End If
                    Else
                        curDisplayTitle.cFlds(I).iTmpCalcWidth = curDisplayTitle.cFlds(I).iWidth
                    End If
                Next
            End If

            Dim iTmpTopHeader As Integer = 0
            If bHasBorders = False Then iTmpTopHeader += 1


            'draw rows into bList.

            'Draw Each of the rows of data...
            Dim brDraw As Brush = Nothing
            ' Slots that are Nothing are blank rows below the end of the list and are left in the
            ' background colour.
            For tmpARowIndex As Integer = 0 To cVisibleScreenItems.GetUpperBound(0)
                If cVisibleScreenItems(tmpARowIndex) Is Nothing = False Then
                    'draw rectangle in real pixel coordinates
                    desRect.Y = (iTmpTopHeader + (tmpARowIndex * iSclRowHeight))
                    desRect.X = 0
                    desRect.Width = iTmpWidth

                    ' Colour precedence is current stand, then multi-selected, then base case,
                    ' then an alternate-row stripe; each case also sets the text brush.
                    If cVisibleScreenItems(tmpARowIndex) Is cSelectedStand Then
                        gList.FillRectangle(SystemBrushes.Highlight, desRect)
                        brDraw = SystemBrushes.HighlightText
                    Else
                        If cVisibleScreenItems(tmpARowIndex).bSelected Then
                            gList.FillRectangle(brushHighLight2, desRect)
                            brDraw = Brushes.White
                        Else
                            If cVisibleScreenItems(tmpARowIndex) Is cBaseCaseStand Then
                                gList.FillRectangle(Brushes.Gainsboro, desRect)
                                brDraw = Brushes.DarkGray
                            Else
                                ' The stripe follows the item's position in the filtered list, not
                                ' its screen row, so stripes stay attached to items while
                                ' scrolling.
                                If (cFilteredStands.IndexOf(cVisibleScreenItems(tmpARowIndex)) And 1) = 0 Then
                                    gList.FillRectangle(Brushes.WhiteSmoke, desRect)
                                Else
                                    gList.FillRectangle(SystemBrushes.Window, desRect)
                                End If
                                brDraw = SystemBrushes.ControlText
                            End If
                        End If
                    End If
#Region "Draw Focus Check"

                    ' A square one pixel smaller than the row is drawn at the right end of rows
                    ' for the current and base-case stands.
                    If cVisibleScreenItems(tmpARowIndex) Is cSelectedStand OrElse cVisibleScreenItems(tmpARowIndex) Is cBaseCaseStand Then
                        Dim tmpDimen As Single = iSclRowHeight - 1
                        gList.FillRectangle(Brushes.White, iTmpWidth - tmpDimen, desRect.Y, tmpDimen, tmpDimen)
                        gList.DrawRectangle(Pens.Gray, iTmpWidth - tmpDimen, desRect.Y, tmpDimen, tmpDimen)


                        ' One line sits at half height; when two markers may share the square, the
                        ' lines move to one third and two thirds. A 20-pixel row gives 9.5, or
                        ' about 6.3 and 12.7.
                        Dim tmpStartY As Single = tmpDimen / 2
                        Dim tmpEndY As Single = tmpStartY
                        If cSelectedStand Is Nothing = False AndAlso ((cVisibleScreenItems(tmpARowIndex) Is cSelectedStand AndAlso cVisibleScreenItems(tmpARowIndex) Is cBaseCaseStand) OrElse cSelectedStand.cRGM Is Nothing = False) Then
                            tmpStartY = tmpDimen / 3
                            tmpEndY = tmpDimen / 3 * 2
                        End If

                        If cVisibleScreenItems(tmpARowIndex) Is cSelectedStand Then
                            gList.DrawLine(penLine, iTmpWidth - tmpDimen, desRect.Y + tmpStartY, iTmpWidth, desRect.Y + tmpStartY)
                            ' The 6-by-6 block is centred on the solid line: 3 pixels each side of
                            ' the square's centre.
                            gList.FillRectangle(Brushes.Black, iTmpWidth - tmpDimen / 2 - 3, desRect.Y + tmpStartY - 3, 6, 6)

                            'if selected and in group display - draw selected in basecase location
                            If cSelectedStand.cRGM Is Nothing = False And cBaseCaseStand Is Nothing Then
                                gList.DrawLine(penDash2, iTmpWidth - tmpDimen, desRect.Y + tmpEndY, iTmpWidth, desRect.Y + tmpEndY)
                            End If

                        End If

                        If cBaseCaseStand Is Nothing = False AndAlso cVisibleScreenItems(tmpARowIndex) Is cBaseCaseStand Then
                            gList.DrawLine(penDash1, iTmpWidth - tmpDimen, desRect.Y + tmpEndY, iTmpWidth, desRect.Y + tmpEndY)
                        End If
                    End If
#End Region

                    'allowing for column headers to display
                    If curDisplayTitle Is Nothing = False AndAlso curDisplayTitle.cFlds.GetUpperBound(0) > -1 Then
#Region "Draw field by field based on headers"
                        desRect.X = 0
                        ' Columns are placed left to right using the widths calculated above;
                        ' zero-width columns take no space and draw nothing.
                        For I As Integer = 0 To curDisplayTitle.cFlds.GetUpperBound(0)
                            If curDisplayTitle.cFlds(I).iTmpCalcWidth > 0 Then
                                desRect.Width = curDisplayTitle.cFlds(I).iTmpCalcWidth

                                'get the value from the field list
                                gList.DrawString(cVisibleScreenItems(tmpARowIndex).GetValue(curDisplayTitle.cFlds(I).iID, "",
                                             False, ""), Me.Font, brDraw, desRect, fmtL)

                                desRect.X += desRect.Width
                            End If
                        Next
#End Region
                    Else
                        'draw text here when there are no column headers - single list
                        gList.DrawString(cVisibleScreenItems(tmpARowIndex).ToString, Me.Font, brDraw, desRect, fmtL)
                    End If

                    If bHasBorders Then gList.DrawRectangle(Pens.LightGray, desRect)
                End If
            Next
        End If
    End Sub

#Region "Build Row Index"
    ''' <summary>
    ''' Fills cVisibleScreenItems from cFilteredStands starting at the scroll value. It must run
    ''' again after any scroll, resize, filter or sort.
    ''' </summary>
    Private Sub BuildRowIndex()

        ' ReDim clears old entries, so any slot past the end of the list stays Nothing.
        ReDim cVisibleScreenItems(tmpVisRows)

        If scrVert.Value = -1 OrElse cFilteredStands Is Nothing OrElse cFilteredStands.Count = 0 Then
            'just keep the item collection empty
        Else
            Dim tmpIndex As Integer = scrVert.Value
            For I As Integer = 0 To cVisibleScreenItems.GetUpperBound(0)
                ' Near the end of the list, for example top 25 of 30 with 13 slots, only 5 slots
                ' fill and the rest stay Nothing.
                If tmpIndex < cFilteredStands.Count Then
                    cVisibleScreenItems(I) = cFilteredStands(tmpIndex)
                    tmpIndex += 1
                End If
            Next
        End If

    End Sub
#End Region

#Region "Handle Scroll Event for scroll bar"
    ''' <summary>
    ''' Runs for user scrolling and for code that sets Value, such as MakeVisible and the wheel
    ''' handler.
    ''' </summary>
    Private Sub scrVert_ValueChanged(sender As Object, e As System.EventArgs) Handles scrVert.ValueChanged
        'scroll the data through the screen view
        BuildRowIndex()

        redrawList()
        Me.Refresh()
    End Sub
#End Region

#Region "Handle Mouse Wheel Scroll Event for scroll bar"
    Private Sub TextToTable_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        If scrVert.Enabled = False Then Exit Sub

        ' One wheel notch (Delta 120) with 3 scroll lines moves the top by 3 rows; scrolling down
        ' gives a negative Delta and so a larger value.
        Dim tmpNewPos As Integer = Convert.ToInt32(scrVert.Value - e.Delta * SystemInformation.MouseWheelScrollLines / 120)

        If tmpNewPos < scrVert.Minimum Then tmpNewPos = scrVert.Minimum
        ' Uses the same upper limit as MakeVisible, and never below 0 even when the list is
        ' shorter than the page.
        If tmpNewPos > Math.Max(0, scrVert.Maximum - scrVert.LargeChange) Then tmpNewPos = Math.Max(0, scrVert.Maximum - scrVert.LargeChange)
        scrVert.Value = tmpNewPos

    End Sub
#End Region

#Region "Mouse Down"
    ''' <summary>
    ''' Recomputes the row under the cursor first, so a click with no prior move still hits the
    ''' correct item.
    ''' </summary>
    Private Sub enList_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseDown
        UpdateMouseOver(e)

        If overItem Is Nothing = False Then
            'controls selection... here
            If e.Button = Windows.Forms.MouseButtons.Left Then

                'Allow shift select......
                If frmTIPSY.bCTRLPressed = False Then ClearSelected()

                If frmTIPSY.bShiftPressed Then
                    ' Marks the range from the current stand toward the clicked one, excluding the
                    ' clicked stand, which is added after. From 2 to 5 marks 2 to 4, then 5; from
                    ' 5 to 2 steps down, 5 to 3, then 2.
                    Dim iTmpStep As Integer = 1
                    'may need to reverse direction
                    If cFilteredStands.IndexOf(cSelectedStand) > cFilteredStands.IndexOf(overItem) Then iTmpStep = -1

                    ' With no current stand in the filtered list, only the clicked item is added.
                    ' The current stand stays unchanged in shift clicks, and no event is raised.
                    If cFilteredStands.IndexOf(cSelectedStand) > -1 Then
                        For I As Integer = cFilteredStands.IndexOf(cSelectedStand) To cFilteredStands.IndexOf(overItem) - iTmpStep Step iTmpStep
                            cFilteredStands.Item(I).bSelected = True
                            cSelectedStands.Add(cFilteredStands.Item(I))
                        Next
                    End If

                    'need to add in the final record
                    overItem.bSelected = True
                    cSelectedStands.Add(overItem)
                Else
                    'toggle 1 item at a time
                    If overItem.bSelected Then
                        overItem.bSelected = False
                        cSelectedStands.Remove(overItem)
                        cSelectedStand = Nothing
                    Else
                        overItem.bSelected = True
                        cSelectedStands.Add(overItem)
                        cSelectedStand = overItem
                    End If


                    Dim e2 As New EventArgs
                    RaiseEvent SelectedItemChanged(Me, e2)
                End If
            Else
                'right click - update Basecase item
                If cBaseCaseStand Is overItem Then
                    cBaseCaseStand = Nothing
                Else
                    cBaseCaseStand = overItem
                End If

                Dim e2 As New EventArgs
                RaiseEvent BaseCaseItemChanged(Me, e2)

            End If

            redrawList()
            Me.Refresh()
        End If
    End Sub
#End Region

#Region "Mouse Update - Mouse Move and BTN down"
    Private Sub enList_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        UpdateMouseOver(e)
    End Sub

    Private Sub UpdateMouseOver(e As MouseEventArgs)
        ' Integer division maps a y position to a screen row, for example y 45 with 20-pixel rows
        ' is row 2.
        overRowPos = e.Y \ iSclRowHeight
        overItem = Nothing

        ' Rows past the array, or blank slots in it, leave overItem Nothing, so MouseDown ignores
        ' the click.
        If overRowPos > -1 AndAlso overRowPos <= cVisibleScreenItems.GetUpperBound(0) Then
            overItem = cVisibleScreenItems(overRowPos)
        End If
    End Sub
#End Region

#Region "clear all the selected items on the screen"
    ''' <summary>
    ''' Resets each stand's flag before emptying the list, so no stand keeps a stale highlight; the
    ''' current stand is not changed.
    ''' </summary>
    Friend Sub ClearSelected()
        'clear old records
        For Each cBS In cSelectedStands
            cBS.bSelected = False
        Next

        cSelectedStands.Clear()

    End Sub
#End Region

#Region "Delete Selected"
    ''' <summary>
    ''' Removes every multi-selected stand from the master list and the filtered list, then selects
    ''' the row just above the old current stand's position.
    ''' </summary>
    Friend Sub DeleteAllSelectedItems()
        'delete all selected stands
        If cSelectedStands Is Nothing = False Then
            'remember last location for new selected item...
            Dim iControlPos As Integer = -1
            ' The position is read before removals, because the current stand may be among the
            ' deleted items.
            If cSelectedStand Is Nothing = False Then iControlPos = cFilteredStands.IndexOf(cSelectedStand)

            For Each cStnd In cSelectedStands
                If cStnd Is cSelectedStand Then cSelectedStand = Nothing
                'If the result is only hidden then it should be irrelevant for itemdeletion
                cStands.Remove(cStnd)
                cFilteredStands.Remove(cStnd)

            Next


            'deselect all
            ClearSelected()


            If iControlPos = -1 Then
                cSelectedStand = Nothing
            Else
                'need to select something - preferably the item above the original selected item
                If iControlPos > 0 Then iControlPos -= 1

                If iControlPos < cFilteredStands.Count Then
                    SetSelectedItem(cFilteredStands(iControlPos))
                Else
                    'control is empty
                    SetSelectedItem(Nothing)
                End If
            End If


            ' Re-runs filter, sort and resize so the scroll range and visible slice match the
            ' shortened lists.
            RefreshStands()
        End If
    End Sub

    ''' <summary>
    ''' Removes only the current stand and moves the selection to the row above, without
    ''' refiltering; SetSelectedItem's MakeVisible rebuilds the slice and repaints.
    ''' </summary>
    Friend Sub DeleteSelectedItem()
        If cSelectedStand Is Nothing = False Then

            'If the result is only hidden then it should be irrelevant for itemdeletion
            cStands.Remove(cSelectedStand)

            Dim iControlPos As Integer = cFilteredStands.IndexOf(cSelectedStand)

            ' A stand hidden by the filter is removed from the master list only, and the selection
            ' is cleared.
            If iControlPos = -1 Then
                cSelectedStand = Nothing
            Else
                cFilteredStands.Remove(cSelectedStand)

                'need to select something - preferably the item above the original selected item
                If iControlPos > 0 Then iControlPos -= 1

                If iControlPos < cFilteredStands.Count Then
                    SetSelectedItem(cFilteredStands(iControlPos))
                Else
                    'control is empty
                    SetSelectedItem(Nothing)
                End If
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Sets the current stand without touching the multi-selection, scrolls it into view and
    ''' notifies the owner; Nothing clears it.
    ''' </summary>
    Friend Sub SetSelectedItem(cStnd As clsStand)
        cSelectedStand = cStnd
        MakeVisible(cStnd)

        Dim e As New EventArgs
        RaiseEvent SelectedItemChanged(Me, e)
    End Sub

#Region "enList Disposed - clear members"
    ''' <summary>
    ''' Releases the pens created in the field initialisers.
    ''' </summary>
    Private Sub enList_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        penDash1.Dispose()
        penDash2.Dispose()
        penLine.Dispose()
    End Sub
#End Region

#Region "Parsing values"
    ''' <summary>
    ''' Three alignment names numbered 0 to 2, as declared.
    ''' </summary>
    Public Enum enumAlign
        Left = 0
        Centre = 1
        Right = 2
    End Enum

#End Region
End Class
