Option Compare Text
Imports System.Convert
Public Class frmRange
    Friend cGT As clsGraphTemplate
    Friend cDS As clsDataSource
    Private Sub cmdAddRange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddRange.Click
        Dim dFrom As Double = 0
        Dim dTo As Double = 0
        Dim dStep As Double = 0
        Dim dMin As Double = 0.001 'Make sure we don't go mad with decimal places
        Dim sFormat As String = cmbFormat.SelectedItem.ToString()

        ' A failed parse leaves 0. A blank step is then rejected below, and a blank from or to
        ' counts as 0.
        Double.TryParse(txtFrom.Text, dFrom)
        Double.TryParse(txtTo.Text, dTo)
        Double.TryParse(txtStep.Text, dStep)

        If dFrom > dTo Then
            MessageBox.Show("The 'from' value must be less than or equal to the 'to' value.")
        ElseIf dStep <= dMin Then
            MessageBox.Show("The step size must be at least " & dMin.ToString())
        Else
            ' This caps how many entries one click can add.
            Dim iMaxCount As Integer = 50
            Dim iCount As Integer = 0
            For dVal As Double = dFrom To dTo Step dStep
                iCount += 1
                ' The count is checked before each add.
                If iCount > iMaxCount Then
                    MessageBox.Show("Only the first " & iMaxCount.ToString() & " items were added.")
                    Exit For
                End If
                If chkBetween.Checked Then
                    ' With "between" checked, each entry spans one step. From 5 to 50 step 5 gives
                    ' 5 to 10 up to 50 to 55; unchecked, it gives the ten single values 5 to 50.
                    AddThemeItem(dVal.ToString(sFormat), (dVal + dStep).ToString(sFormat))
                Else
                    AddThemeItem(dVal.ToString(sFormat), "")
                End If
            Next
        End If
        cmdOk.Enabled = lstTheme.Items.Count > 0

    End Sub
    ''' <summary>
    ''' cGT and cDS must be set before this is called.
    ''' </summary>
    Friend Sub Setup()
        'Load the existing themes
        lstTheme.Items.AddRange(cGT.cThemes)
        'Setup the palette list
        cmbPaletteTheme.Items.Clear()
        cmbPaletteTheme.Items.AddRange(cPalettes)
        ' The themes are loaded above so that a palette change raised here can recolour them.
        cmbPaletteTheme.SelectedItem = cGT.cPaletteTheme
        'Setup the column list
        cmbColumn.Items.Clear()
        cmbColumn.Items.AddRange(cGT.cAppInfo.cCol)
        'Select the correct column based on the graph template series type
        Select Case cGT.eSeriesType
            Case enumSeriesType.Bar
                ' Setting the column raises cmbColumn_SelectedIndexChanged, which fills the value
                ' list and the range boxes. Line series select no column here.
                cmbColumn.SelectedItem = cGT.cBarThemeColumn
            Case enumSeriesType.Point
                cmbColumn.SelectedItem = cGT.cPointDefaultThemeColumn
        End Select
        ' cmdAddRange_Click reads SelectedItem, so a format must be chosen before any range is
        ' added.
        cmbFormat.SelectedIndex = 0
    End Sub
    Private Sub cmbColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColumn.SelectedIndexChanged
        'Get the column object selected
        Dim cCol As clsCol = cmbColumn.SelectedItem
        'Firstly, blank all the values from the listbox
        lstValues.Items.Clear()
        'Fill upped with the acceptable values, if lookup table exists
        If cGT.cAppInfo.cLookup(cCol.aiColID).Words.GetUpperBound(0) > -1 Then
            For iWord As Integer = 0 To cGT.cAppInfo.cLookup(cCol.aiColID).Words.GetUpperBound(0)
                ' Lookup words start checked, while raw data values start unchecked.
                lstValues.Items.Add(cGT.cAppInfo.cLookup(cCol.aiColID).Words(iWord), True)
            Next iWord
        Else
            'If no lookup words exist, just get all the values
            For iRow As Integer = 0 To cDS.Data.GetUpperBound(1)
                lstValues.Items.Add(cDS.Data(cCol.aiColID, iRow))
            Next iRow
        End If
        'Now set up the range values
        txtFrom.Text = cGT.cAppInfo.cLookup(cCol.aiColID).dMin.ToString()
        txtTo.Text = cGT.cAppInfo.cLookup(cCol.aiColID).dMax.ToString()
        txtStep.Text = cGT.cAppInfo.cLookup(cCol.aiColID).dIncrement.ToString()
    End Sub
    Private Sub cmdAddList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddList.Click
        For i As Integer = 0 To lstValues.CheckedItems.Count - 1
            AddThemeItem(lstValues.CheckedItems(i).ToString(), "")
        Next i
        cmdOk.Enabled = lstTheme.Items.Count > 0
    End Sub
    Private Sub AddThemeItem(ByVal sVal As String, ByVal sTo As String)

        'Add a theme style object
        Dim cTheme As New clsTheme
        cTheme.cFilter = New clsFilter
        Dim iThemeCount As Integer = lstTheme.Items.Count

        With cTheme.cFilter
            .bInUse = True
            .cCol = cmbColumn.SelectedItem
            ' An empty sTo makes a single-value List filter; otherwise the two values become the
            ' bounds of a between filter.
            If sTo = "" Then
                ReDim .sList(0)
                .sList(0) = sVal
                .eRowOperator = eOperator.List
            Else
                ReDim .sList(1)
                .sList(0) = sVal
                .sList(1) = sTo
                .eRowOperator = eOperator.between
            End If
            .cAppInfo = cGT.cAppInfo
        End With

        'create a new theme style object
        cTheme.cThemeStyle = New clsThemeStyle

        With cTheme.cThemeStyle

            If cGT.cPalette Is Nothing Then
                cGT.cPalette = cPalettes(0)  'this means palettes MUST already be loaded
            End If


            Select Case cGT.eSeriesType
                Case enumSeriesType.Bar
                    .PenStyle = LookupLineStyle("Line1")
                    .iSymShape = 0
                Case enumSeriesType.Line
                    .PenStyle = LookupLineStyle("Line1")
                    .iSymShape = 0
                Case enumSeriesType.Point
                    .PenStyle = LookupLineStyle("Thin")
                    'Loop through the auto shapes to find a solid one, only if run off the bottom of the list
                    Do While (iThemeCount + 1) > AutoShapes.GetUpperBound(0)
                        iThemeCount = iThemeCount - AutoShapes.GetUpperBound(0) 'If bigger than the number of different shapes, go around again
                    Loop
                    .iSymShape = iThemeCount + 1
            End Select

            ' This replaces any palette set above with the one chosen in the combo.
            cGT.cPalette = cmbPaletteTheme.SelectedItem
            .Colour = cGT.cPalette.GetColor(iThemeCount)

            .iSymSize = 30
        End With

        lstTheme.Items.Add(cTheme)
    End Sub
    Private Sub cmdAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAll.Click
        For iRow As Integer = 0 To lstValues.Items.Count - 1
            lstValues.SetItemChecked(iRow, True)
        Next iRow
    End Sub

    Private Sub cmdNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNone.Click
        For iRow As Integer = 0 To lstValues.Items.Count - 1
            lstValues.SetItemChecked(iRow, False)
        Next iRow
    End Sub

    Private Sub lstTheme_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstTheme.DrawItem
        'Fundamental settings
        Const iRadius As Single = 6

        'Dimensions of the component parts
        Dim iItemHeight As Int32 = lstTheme.ItemHeight
        Dim iHalfHeight As Integer = lstTheme.ItemHeight \ 2
        Dim iExampleWidth As Integer = 40
        Dim iHalfExample As Integer = iExampleWidth \ 2

        'Size dimensions for the colour ex
        '(use for both symbols and lines)

        Dim bxr As New Rectangle

        'Brushes and pens - these will change depending on the selected mode
        Dim Pencil As Pen
        Dim Brush As Brush

        ' Drawn even for index -1, so an empty list still gets its background.
        e.DrawBackground()

        Dim sb As New SolidBrush(Color.Red)

        'Draw the line samples and the symbols
        If e.Index <> -1 Then
            'Create the symbol and thickness specification for the style example
            Dim cTheme As clsTheme = lstTheme.Items(e.Index)
            ' eShape is treated as flags: the circle and filled bits are tested separately below.
            Dim eSym As eShape = AutoShapes(cTheme.cThemeStyle.iSymShape)

            'Set the correctpencil and brush
            If Convert.ToBoolean(e.State And DrawItemState.Selected) Then
                Pencil = Pens.White
                Brush = Brushes.White
            Else
                Pencil = Pens.Black
                Brush = Brushes.Black
            End If

            Dim bLine As Boolean = False
            Dim bSym As Boolean = False
            Dim bBar As Boolean = False
            Select Case cGT.eSeriesType
                Case enumSeriesType.Bar
                    bBar = True
                Case enumSeriesType.Line
                    bLine = True
                    bSym = True
                Case enumSeriesType.Point
                    bSym = True
            End Select

            If bBar Then
                'Draw a bar
                Dim iBarHeight() As Integer = {12, 8, 17, 14}

                For i As Integer = 0 To 3
                    bxr.X = e.Bounds.X + iHalfHeight + (i * 5)
                    ' Bars stand on the item's bottom edge. With ItemHeight 20, the 12-pixel bar
                    ' starts 7 pixels down, and the bars sit at x offsets 10, 15, 20 and 25.
                    bxr.Y = e.Bounds.Y + iItemHeight - 1 - iBarHeight(i)
                    bxr.Width = 5
                    bxr.Height = iBarHeight(i)
                    Dim bx As New SolidBrush(cTheme.cThemeStyle.Colour.SolidColour)
                    e.Graphics.FillRectangle(bx, bxr)
                    bx.Dispose()
                    'Draw a black border
                    e.Graphics.DrawRectangle(Pens.Black, bxr)
                Next i
            Else

                If bLine Then
                    'Draw the colour sample Line
                    Dim pn As New Pen(cTheme.cThemeStyle.Colour.SolidColour)
                    ' The pen width is a tenth of the stored thickness: a thickness of 20 gives 2
                    ' pixels.
                    pn.Width = cTheme.cThemeStyle.PenStyle.Thickness / 10
                    pn.DashStyle = cTheme.cThemeStyle.PenStyle.LineTypeID
                    'Start
                    e.Graphics.DrawLine(pn, e.Bounds.X + 1, e.Bounds.Y + iHalfHeight, e.Bounds.X + iExampleWidth - 2, e.Bounds.Y + iHalfHeight)
                    pn.Dispose()
                End If

                If bSym Then
                    '   Symbols
                    '   Now for the symbol...
                    sb.Color = cTheme.cThemeStyle.Colour.SolidColour
                    ' Symbols are centred 10 pixels in from the item's corner. A radius of 6 fills
                    ' 4 to 16.
                    If (eSym And eShape.circle) = eShape.circle Then
                        'Circle
                        If (eSym And eShape.filled) = eShape.filled Then
                            'Filled Circle
                            e.Graphics.FillEllipse(sb, e.Bounds.X + 10 - iRadius, e.Bounds.Y + 10 - iRadius, iRadius * 2, iRadius * 2)
                            'Draw a black border
                            e.Graphics.DrawEllipse(Pens.Black, e.Bounds.X + 10 - iRadius, e.Bounds.Y + 10 - iRadius, iRadius * 2, iRadius * 2)
                        Else
                            'Empty Circle
                            e.Graphics.DrawEllipse(Pencil, e.Bounds.X + 10 - iRadius, e.Bounds.Y + 10 - iRadius, iRadius * 2, iRadius * 2)
                        End If

                    Else
                        'Polygon of some description
                        Dim p() As PointF = {}
                        MakeShape(iRadius, eSym, p)
                        'Move the origin to the center of the picture box
                        Dim ps(p.GetUpperBound(0)) As PointF
                        For i As Integer = 0 To ps.GetUpperBound(0)
                            ps(i).X = e.Bounds.X + 10 + p(i).X
                            ps(i).Y = e.Bounds.Y + 10 + p(i).Y
                        Next i
                        Dim iEndPoint As Integer = ps.GetUpperBound(0)

                        If (eSym And eShape.filled) = eShape.filled Then
                            'Filled polygon
                            e.Graphics.FillPolygon(sb, ps)
                            e.Graphics.DrawPolygon(Pens.Black, ps)
                        Else
                            'Empty polygon
                            e.Graphics.DrawPolygon(Pencil, ps)
                        End If
                    End If
                End If
            End If

            'Text of the range
            e.Graphics.DrawString(cTheme.cFilter.ToString(), e.Font, _
               Brush, New RectangleF(e.Bounds.X + 50, e.Bounds.Y, e.Bounds.Width - 50, e.Bounds.Height))

            e.DrawFocusRectangle()
        End If
        sb.Dispose()
    End Sub

    Private Sub cmbPaletteTheme_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPaletteTheme.SelectedIndexChanged
        'Change the colours of the existing items
        cGT.cPaletteTheme = cmbPaletteTheme.SelectedItem
        For iRow As Integer = 0 To lstTheme.Items.Count - 1
            ' Colours cycle through the palette by row. With 7 colours, row 9 gets colour 2.
            CType(lstTheme.Items(iRow), clsTheme).cThemeStyle.Colour = cGT.cPaletteTheme.ColorArray(iRow Mod cGT.cPaletteTheme.ColorArray.GetLength(0))
        Next iRow
        ' Owner-drawn items are not repainted when only the theme object behind them changes.
        lstTheme.Refresh()
    End Sub


    Private Sub cmdAddValues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddValues.Click
        Dim sSep() As String = {", "}
        'Clean up the string to only include 0-9 ,-:
        Dim sCat As String = ""
        ' Only digits and '.' are kept; a separator is written just before the next digit, so
        ' separators at either end drop out. A pending space gives way to '-' or ':', so "3 - 5"
        ' stays a range. Example: "1, 3-5:2 x7" becomes "1, 3-5:2, 7".
        Dim cS As Char() = txtValue.Text.ToCharArray()
        Dim iLastOp As Integer = -1
        For iChr As Integer = 0 To cS.GetUpperBound(0)
            Dim c As Char = cS(iChr)
            If c = " "c Then
                If iLastOp = -1 Then
                    iLastOp = 0
                End If
            Else
                If c = ","c OrElse c = ControlChars.Tab Then
                    iLastOp = 0
                ElseIf c = "-"c Then
                    iLastOp = 1
                ElseIf c = ":"c Then
                    iLastOp = 2
                ElseIf (c >= "0"c AndAlso c <= "9"c) OrElse (c = "."c) Then
                    Select Case iLastOp
                        Case 0
                            sCat &= ", "
                        Case 1
                            sCat &= "-"
                        Case 2
                            sCat &= ":"
                        Case Else
                            'do nothing
                    End Select
                    sCat &= cS(iChr)
                    iLastOp = -1
                End If
            End If
        Next iChr
        'We now should have a clean collection of numbers separated by commas and seperated by more than one space
        Dim iCountRanges As Integer = 0
        Dim iCountItems As Integer = 0
        Dim bxcItems() As String = {}
        For Each sItem As String In sCat.Split(sSep, StringSplitOptions.RemoveEmptyEntries)
            Dim iValues(2) As Double
            iCountItems += 1
            GetRange(sItem, iValues)
            If iValues(0) <> iValues(1) Then
                iCountRanges += 1
            End If

            ' Each item expands to every value from its start to its end by its step. "3-5:2"
            ' gives 3 and 5.
            For n As Double = iValues(0) To iValues(1) Step iValues(2)
                ' The array grows by one slot per value.
                ReDim Preserve bxcItems(bxcItems.GetUpperBound(0) + 1)
                bxcItems(bxcItems.GetUpperBound(0)) = n.ToString()
            Next

        Next

        'now add them all
        For Each sItem As String In bxcItems
            AddThemeItem(sItem, "")
        Next
        cmdOk.Enabled = lstTheme.Items.Count > 0
    End Sub
    Public Overloads Sub GetRange(ByVal w As String, ByRef num() As Double)
        'First, find out how many '-' or ':' there are in the item
        Dim oP() As String = {"-", ":"}
        ' num holds from, to and step. Parts that are missing or not numeric become -1. Then "7"
        ' gives {7, 7, 1}, and "9-4" gives {9, 9, 1}. Because '-' always splits, no negative value
        ' can reach here.
        Dim vS As String() = w.Split(oP, StringSplitOptions.RemoveEmptyEntries)
        For k As Integer = 0 To num.GetUpperBound(0)
            If vS.GetUpperBound(0) >= k AndAlso IsNumeric(vS(k)) Then
                num(k) = Convert.ToDouble(vS(k))
            Else
                num(k) = -1
            End If
        Next

        If num(1) = -1 Then num(1) = num(0)
        If num(0) > num(1) Then num(1) = num(0)

        'Step must be positive
        If num(2) <= 0 Then num(2) = 1
    End Sub
End Class
