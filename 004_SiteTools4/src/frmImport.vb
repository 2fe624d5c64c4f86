' Lets the user build an import template for a batch input file. It guesses the delimiter, header
' row and input columns from the first loaded file, draws a grid preview of that file's rows into
' picReport, and lets the user add, edit, retype, enable or remove input columns through the
' mouse, context menus or the list. All settings live in cBatch.cTemplate, so each handler writes
' its change there, then calls ShowInput to rebuild lstInput and DrawInput to repaint. The Loading
' flag holds off write-backs and redraws until cmbTemplate_SelectedIndexChanged has copied a
' template's values into the controls. Templates can be named and saved to disk through
' cBatchTemplates.
Option Compare Text
Imports System.Drawing.Drawing2D
Public Class frmImport
    Private rept2B As Bitmap = Nothing 'the graphic image buffer for the report
    Private rept2G As Graphics = Nothing 'the graphic image buffer for the report
    ''' <summary>
    ''' Base pixel sizes of a cell and of the header bands at the designed width of grpTemplate.
    ''' DrawInput scales them into cht, cwd, hdrwd and hdrht on every redraw, and the mouse handlers
    ''' use the scaled values to map pixels back to characters.
    ''' </summary>
    Private Scht As Integer = 20
    Private Scwd As Integer = 15
    Private Shdrwd As Integer = 50
    Private Shdrht As Integer = 50
    Private cht As Integer = 20 'current cell height
    Private cwd As Integer = 15 'current cell width
    Private hdrwd As Integer = 50 'current header width
    Private hdrht As Integer = 50 'current header height
    ''' <summary>
    ''' DrawInput turns this into running totals. Entry j is the character offset where delimited
    ''' column j ends, so column j spans cols(j-1) to cols(j), and the last entry is the preview
    ''' width in characters. It stays empty for fixed-width input.
    ''' </summary>
    Private cols() As Integer = {} 'current column character widths including delimiters
    ''' <summary>
    ''' Both indexes are recalculated on every mouse move over the header band and are -1 elsewhere.
    ''' MouseDown, MouseUp and the column menus act on them.
    ''' </summary>
    Private curChar As Integer = -1 'index of row header character clicked
    Private curCol As Integer = -1 'index of column header clicked
    Private EdgeBgn As Integer = -1 'index of beginning edge of -1 if not near a boundary
    Private EdgeEnd As Integer = -1 'index of ending edge of -1 if not near a boundary
    ''' <summary>
    ''' Set on MouseDown over a character header so that MouseUp can add a column over the dragged
    ''' range; -1 means no drag is in progress.
    ''' </summary>
    Private firstChar As Integer = -1 'character first clicked on
    ''' <summary>
    ''' While True, the control change handlers neither update cBatch.cTemplate nor redraw, and
    ''' DrawInput returns at once. It becomes False only at the end of
    ''' cmbTemplate_SelectedIndexChanged, once the controls hold the template's values.
    ''' </summary>
    Private Loading As Boolean = True
    ''' <summary>
    ''' Gate for lstInput_ItemCheck: only check changes made while this is True are kept and copied
    ''' into the column's Process flag, and all others are reverted.
    ''' </summary>
    Private AllowCheck As Boolean = False
    ''' <summary>
    ''' Parallel to HeaderInput: entry j is a lowercase header keyword and HeaderInput(j) is the
    ''' input type it stands for. Synonyms of one type sit next to each other, which findheader
    ''' relies on when it counts distinct types.
    ''' </summary>
    Private HeaderStrings() As String = {"age", "total age", "bhage", "bh age", "breast height age", "y2bh", "years to breast height", _
            "height", "ht", "site index", "siteindex", "si", "species", "spc", "sp", "regen", "regeneration", _
            "loc", "location", "est", "estimate", "estimatemethod"}
    Private HeaderInput() As eInput = {eInput.TAge, eInput.TAge, eInput.BHAge, eInput.BHAge, eInput.BHAge, eInput.Y2BH, eInput.Y2BH, _
            eInput.Height, eInput.Height, eInput.SiteIndex, eInput.SiteIndex, eInput.SiteIndex, eInput.Species, eInput.Species, eInput.Species, _
            eInput.Regen, eInput.Regen, eInput.Location, eInput.Location, eInput.EstimateMethod, eInput.EstimateMethod, eInput.EstimateMethod}

    ''' <summary>
    ''' Keeps the path in the shared PathImport and also writes it under the value name ImportPath
    ''' through rgkSiteTools.
    ''' </summary>
    Friend Sub SaveImportPath(path As String)
        PathImport = path
        rgkSiteTools.SetValue("ImportPath", PathImport)
    End Sub

    ''' <summary>
    ''' numHeader is 1-based, while RowHeader is 0-based with -1 meaning no header row. The
    ''' spinner's visibility follows the box even during Loading, but the template is only changed
    ''' after that.
    ''' </summary>
    Private Sub chkHeaderRow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkHeaderRow.CheckedChanged
        numHeader.Visible = chkHeaderRow.Checked
        If Not Loading Then
            With cBatch.cTemplate
                If chkHeaderRow.Checked Then
                    .RowHeader = numHeader.Value - 1
                Else
                    .RowHeader = -1
                End If
            End With
            DrawInput(0)
        End If
    End Sub

    ''' <summary>
    ''' The combo index is stored directly as eInDel, so the order of the sDelim items has to match
    ''' eDelim. The custom delimiter box is shown only when Other is chosen.
    ''' </summary>
    Private Sub cmbDelim_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbDelim.SelectedIndexChanged
        If Not Loading Then
            With cBatch.cTemplate
                .eInDel = cmbDelim.SelectedIndex
                txtDelimOther.Visible = .eInDel = eDelim.Other
            End With
            DrawInput(0)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same conversion as chkHeaderRow_CheckedChanged: the 1-based spinner value becomes a
    ''' 0-based RowHeader, or -1 when the header box is unchecked.
    ''' </summary>
    Private Sub numHeader_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numHeader.ValueChanged
        If Not Loading Then
            With cBatch.cTemplate
                If chkHeaderRow.Checked Then
                    .RowHeader = numHeader.Value - 1
                Else
                    .RowHeader = -1
                End If
            End With
            DrawInput(0)
        End If
    End Sub
    ''' <summary>
    ''' RowFirst is the 0-based first data row. Rows above it are drawn in gray and stay outside the
    ''' white input-column area.
    ''' </summary>
    Private Sub numStart_ValueChanged(sender As System.Object, e As System.EventArgs) Handles numStart.ValueChanged
        If Not Loading Then
            cBatch.cTemplate.RowFirst = numStart.Value - 1
            DrawInput(0)
        End If
    End Sub

    ''' <summary>
    ''' Repaints the preview of cBatch.cFiles(FileID) into the rept2B buffer and shows it in
    ''' picReport. It also rebuilds cols, which GetColIdx and the input-column boxes depend on, so
    ''' it has to run after any change to the delimiter, header row, first row or column list.
    ''' Nothing is drawn until a delimiter kind is set and BrushHeadFoot exists.
    ''' </summary>
    Private Sub DrawInput(FileID As Integer)
        If Not Loading Then
            With cBatch.cTemplate
                If Not .eInDel = -1 AndAlso Not BrushHeadFoot Is Nothing Then
                    ' 269 is grpTemplate's designed width, so the S* base sizes are used unchanged
                    ' at that width and otherwise scaled by the current width over 269, rounded to
                    ' whole pixels.
                    Dim scale As Double = grpTemplate.Width / 269
                    ' Example: a group width of 538 gives a scale of 2, so cells are 40 by 30
                    ' pixels and the headers are 100 pixels.
                    cht = Scht * scale
                    cwd = Scwd * scale
                    hdrwd = Shdrwd * scale
                    hdrht = Shdrht * scale

                    ' The border pen and brush come from the shared pen and brush tables; a
                    ' gradient brush replaces the brush before any fill is made.
                    Dim bpen As Pen = cPen(GetPenID("HeaderBorder")).P
                    Dim bbrush As Brush = cBrush(GetBrushID("Linear")).B
                    Dim fnt As Font = New Font("Courier New", 9, FontStyle.Regular, GraphicsUnit.Point)
                    Dim fntb As Font = New Font("Courier New", 9, FontStyle.Bold, GraphicsUnit.Point)

                    Dim fmt As StringFormat = New StringFormat()
                    fmt.LineAlignment = StringAlignment.Center
                    fmt.Alignment = StringAlignment.Center

                    ' For Other the user's own character is used; for other kinds it is the
                    ' character listed in cOutDelim for that kind.
                    Dim delim As Char
                    If .eInDel = eDelim.Other Then
                        delim = .OtherInDelim
                    Else
                        delim = cOutDelim(.eInDel)
                    End If

                    Dim maxFixChar As Integer = 0 'maximum number of characters in the fixed-width file
                    ' cols is rebuilt from scratch on every redraw, so it matches the current
                    ' delimiter and row settings.
                    ReDim cols(-1)
                    If Not .eInDel = eDelim.Fixed Then
                        ' Only the header row and the rows from RowFirst on count toward column
                        ' widths, while other rows are shown but can run past their column.
                        ' cols(j) ends up as the longest field seen in column j, and the array
                        ' grows to match the row with the most fields.
                        For i = 0 To cBatch.cFiles(FileID).DataRows.GetUpperBound(0)
                            If i = .RowHeader Or i >= .RowFirst Then
                                Dim curCols As String() = cBatch.cFiles(FileID).DataRows(i).Split(delim)
                                If curCols.GetUpperBound(0) > cols.GetUpperBound(0) Then ReDim Preserve cols(curCols.GetUpperBound(0))
                                For j = 0 To curCols.GetUpperBound(0)
                                    If curCols(j).Length > cols(j) Then cols(j) = curCols(j).Length
                                Next
                            End If
                        Next

                        ' Converts the widths into cumulative end offsets, padding every column
                        ' except the last by 2. Widths {3,5,2} become {5,12,14}: at i=1, cols(0)
                        ' is padded to 5 and cols(1) becomes 5+5=10; at i=2, cols(1) is padded to
                        ' 12 and cols(2) becomes 2+12=14.
                        For i = 1 To cols.GetUpperBound(0)
                            cols(i - 1) += 2 'giving left and right 1 character padding
                            cols(i) += cols(i - 1)
                        Next

                        ' With no rows selected, cols is empty and maxFixChar stays 0, which skips
                        ' the drawing below.
                        If cols.GetUpperBound(0) > -1 Then
                            maxFixChar = cols(cols.GetUpperBound(0))
                        End If
                    Else
                        ' For fixed-width input the preview is as wide as the longest line,
                        ' counted in characters.
                        For i = 0 To cBatch.cFiles(FileID).DataRows.GetUpperBound(0)
                            If cBatch.cFiles(FileID).DataRows(i).Length > maxFixChar Then maxFixChar = cBatch.cFiles(FileID).DataRows(i).Length
                        Next

                    End If

                    ' At most 101 rows, indices 0 to 100, are previewed, which bounds the bitmap
                    ' height. Example: 11 rows at 20 pixels plus a 50-pixel header band gives 270.
                    Dim rphmax As Integer = cBatch.cFiles(FileID).DataRows.GetUpperBound(0)
                    If rphmax > 100 Then rphmax = 100
                    Dim szht As Integer = (rphmax + 1) * cht + hdrht
                    Dim szwd As Integer = hdrwd + maxFixChar * cwd
                    ' The extra pixel keeps the right and bottom border lines inside the bitmap.
                    picReport.Height = szht + 1
                    picReport.Width = szwd + 1
                    ' A new bitmap and Graphics pair is made on every redraw, so the previous pair
                    ' is disposed first.
                    If Not rept2B Is Nothing Then rept2B.Dispose()
                    rept2B = New Bitmap(picReport.Width, picReport.Height)
                    If Not rept2G Is Nothing Then rept2G.Dispose()
                    rept2G = Graphics.FromImage(rept2B)
                    rept2G.Clear(Color.LightGray)

                    ' Needs at least one row and a non-zero width; otherwise the preview stays a
                    ' plain gray area.
                    If cBatch.cFiles(FileID).DataRows.GetUpperBound(0) > -1 And maxFixChar > 0 Then
                        Dim rcz As Rectangle = New Rectangle(0, 0, cwd, cht)
                        Dim rcf As Rectangle
                        Dim cz As Brush = Brushes.Black
                        Dim cf As Brush
                        Dim fz As Font = fnt
                        Dim ff As Font

                        'draw column headers first
                        rcf = rcz
                        rcf.Y = 0
                        rcf.Height = hdrht
                        rcf.X = 0
                        rcf.Width = hdrwd
                        ' Draws the top-left corner cell above the row numbers. The gradient brush
                        ' made here is reused for the column header cells.
                        bbrush = New LinearGradientBrush(rcf, colButtonLight, colButtonDark, LinearGradientMode.Vertical)
                        rept2G.FillRectangle(bbrush, rcf)
                        rept2G.DrawRectangle(bpen, rcf)
                        rcf.X = hdrwd

                        ' Fixed-width headers are numbered per character from 1, with a gray guide
                        ' line at each character boundary. Delimited headers are lettered from
                        ' Chr(65) as A, B, C and span each column's width taken from cols.
                        If .eInDel = eDelim.Fixed Then
                            'most cases we don't have column headers
                            rcf.Width = cwd
                            For j = 0 To maxFixChar
                                rept2G.FillRectangle(bbrush, rcf)

                                rept2G.DrawRectangle(bpen, rcf)
                                rept2G.DrawString((j + 1).ToString, fnt, Brushes.Blue, rcf, fmt)
                                rcf.X += cwd
                                rept2G.DrawLine(Pens.DarkGray, rcf.X, hdrht, rcf.X, rept2B.Height)
                            Next
                        Else
                            'most cases we don't have column headers
                            For j = 0 To cols.GetUpperBound(0)
                                ' Column j's pixel width is its cumulative end minus the previous
                                ' end. The guide line goes at its left edge before X moves on.
                                rcf.Width = cols(j) * cwd
                                If j > 0 Then
                                    rcf.Width -= cols(j - 1) * cwd
                                End If
                                rept2G.FillRectangle(bbrush, rcf)
                                rept2G.DrawRectangle(bpen, rcf)
                                rept2G.DrawString(Chr(j + 65), fnt, Brushes.Blue, rcf, fmt)
                                rept2G.DrawLine(Pens.DarkGray, rcf.X, hdrht, rcf.X, rept2B.Height)
                                rcf.X += rcf.Width
                            Next
                        End If

                        'draw input columns
                        For i = 0 To .cColIn.GetUpperBound(0)
                            ' Each template input column gets a box over its header span. The box
                            ' is green when Process is set and gray otherwise, and it shows the
                            ' column's name and its type, or [???] for Other. Delimited columns
                            ' that have no cols entry are skipped.
                            With .cColIn(i)
                                If cBatch.cTemplate.eInDel = eDelim.Fixed Then
                                    ' Fixed-width columns are placed by their own 0-based
                                    ' firstChar and numbChar, so they need not line up with cols.
                                    rcf.X = hdrwd + .firstChar * cwd
                                    rcf.Width = .numbChar * cwd
                                Else
                                    If i > cols.GetUpperBound(0) Then Continue For
                                    rcf.X = hdrwd
                                    rcf.Width = cols(i) * cwd
                                    If i > 0 Then
                                        rcf.Width -= cols(i - 1) * cwd
                                        rcf.X += (cols(i - 1) * cwd)
                                    End If
                                End If
                                If .Process Then
                                    rept2G.FillRectangle(Brushes.LightGreen, rcf)
                                Else
                                    rept2G.FillRectangle(Brushes.LightGray, rcf)
                                End If
                                rept2G.DrawRectangle(Pens.DarkGreen, rcf)
                                If .eType = eInput.Other Then
                                    rept2G.DrawString(.Name & vbCrLf & "[???]", fntb, Brushes.DarkGreen, rcf, fmt)
                                Else
                                    rept2G.DrawString(.Name & vbCrLf & "[" & .eType.ToString & "]", fntb, Brushes.DarkGreen, rcf, fmt)
                                End If
                                ' Rows from RowFirst down are filled white before any text is
                                ' drawn, so data inside an input column stands out from the gray
                                ' background. The outline then covers every row, and rcf is reset
                                ' to the header band for the next column.
                                rcf.Y = hdrht + cBatch.cTemplate.RowFirst * cht
                                rcf.Height = rept2B.Height - rcf.Y
                                rept2G.FillRectangle(Brushes.White, rcf)
                                rcf.Y = hdrht
                                rcf.Height = rept2B.Height - rcf.Y
                                rept2G.DrawRectangle(Pens.DarkGreen, rcf)
                                rcf.Y = 0
                                rcf.Height = hdrht
                            End With
                        Next

                        'draw row headers
                        rcf.Height = cht
                        rcf.Y = hdrht
                        ' The brush is rebuilt at row height so that its vertical gradient fits
                        ' one row cell. The width check avoids building it from an empty
                        ' rectangle.
                        If rcf.Width > 0 Then
                            bbrush.Dispose()
                            bbrush = New LinearGradientBrush(rcf, colButtonLight, colButtonDark, LinearGradientMode.Vertical)
                        End If
                        ' The header row is drawn in bold, rows before RowFirst in dark gray and
                        ' the rest in black. Row numbers are shown 1-based.
                        For i = 0 To rphmax
                            If i = .RowHeader Then
                                ff = fntb
                                cf = Brushes.Black
                            Else
                                ff = fnt
                                If i >= .RowFirst Then
                                    cf = Brushes.Black
                                Else
                                    cf = Brushes.DarkGray
                                End If
                            End If

                            rcf.X = 0
                            rcf.Width = hdrwd
                            rept2G.FillRectangle(bbrush, rcf)
                            rept2G.DrawRectangle(bpen, rcf)
                            rept2G.DrawString((i + 1).ToString, fnt, Brushes.Blue, rcf, fmt)

                            'draw data
                            If .eInDel = eDelim.Fixed Then
                                'we already handled fixed-width above
                            Else
                                rcf.X = hdrwd
                                For j = 0 To cols.GetUpperBound(0)
                                    rcf.Width = cols(j) * cwd
                                    If j > 0 Then
                                        rcf.Width -= (cols(j - 1) * cwd)
                                    End If
                                    rcf.X += rcf.Width
                                Next
                            End If

                            ' Characters are drawn one per cell. A delimiter is not drawn; instead
                            ' it moves X to the end offset of the current column in cols, which is
                            ' where the next column starts. Drawing of the row stops at a
                            ' delimiter met after every cols entry has been used.
                            Dim ch() As Char = cBatch.cFiles(FileID).DataRows(i).ToCharArray
                            rcf.X = hdrwd
                            rcf.Width = cwd
                            Dim curcol As Integer = 0
                            For j = 0 To ch.GetUpperBound(0)
                                If ch(j) = delim Then
                                    If curcol > cols.GetUpperBound(0) Then Exit For
                                    rcf.X = hdrwd + cols(curcol) * cwd
                                    curcol += 1
                                Else
                                    rept2G.DrawString(ch(j), ff, cf, rcf, fmt)
                                    rcf.X += cwd
                                End If
                            Next
                            ' Draws a horizontal guide line under each row across the data area.
                            rept2G.DrawLine(Pens.DarkGray, hdrwd, rcf.Bottom, rept2B.Width, rcf.Bottom)
                            rcf.Y += cht
                        Next
                        bbrush.Dispose()
                    End If

                    ' The buffer stays with the form and is disposed at the next redraw, while the
                    ' fonts and the format are disposed at the end of each call.
                    picReport.Image = rept2B
                    fnt.Dispose()
                    fntb.Dispose()
                    fmt.Dispose()
                End If
            End With
        End If
    End Sub

    ''' <summary>
    ''' Detection runs only for a template that has no input columns: first the delimiter, then the
    ''' header row, then columns from that header if one was found. Loading is still True here, so
    ''' these steps do not redraw. ShowTemplates then selects the current template, and its
    ''' SelectedIndexChanged handler clears Loading and draws.
    ''' </summary>
    Private Sub frmImport_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        cmbDelim.Items.AddRange(sDelim)
        If cBatch.cTemplate.cColIn.GetUpperBound(0) = -1 Then
            'only if we have not already assigned a template will we try to find columns.
            SelectDelim(0)
            findheader(0)
            If cBatch.cTemplate.RowHeader > -1 Then FindColumns(0)
        End If
        ShowTemplates()
    End Sub

    ''' <summary>
    ''' The selection is matched by reference against cBatch.cTemplate; if no item matches, nothing
    ''' is selected.
    ''' </summary>
    Private Sub ShowTemplates()
        cmbTemplate.Items.Clear()
        cmbTemplate.Items.AddRange(cBatchTemplates)
        For i = 0 To cmbTemplate.Items.Count - 1
            If cmbTemplate.Items.Item(i) Is cBatch.cTemplate Then cmbTemplate.SelectedIndex = i : Exit For
        Next
    End Sub

    ''' <summary>
    ''' Scans at most the first six rows in lowercase. For each keyword found as a substring, the
    ''' count goes up only when its type differs from the previous match, so adjacent synonyms such
    ''' as height and ht count once. A row with more than two counts becomes the header: for "Age,
    ''' Height, SI", the matches age, height and si give 3. LastFound carries over from row to row.
    ''' If no row qualifies, RowHeader becomes -1.
    ''' </summary>
    Private Sub findheader(FileID As Integer)
        'Find the column header
        Dim LastFound As eInput = eInput.Other
        For i = 0 To Math.Min(5, cBatch.cFiles(FileID).DataRows.GetUpperBound(0))
            Dim count As Integer = 0
            Dim curRow As String = cBatch.cFiles(FileID).DataRows(i).Trim.ToLower
            For j = 0 To HeaderStrings.GetUpperBound(0)
                If curRow.Contains(HeaderStrings(j)) Then
                    If Not LastFound = HeaderInput(j) Then
                        LastFound = HeaderInput(j)
                        count += 1
                    End If
                End If
            Next
            If count > 2 Then
                cBatch.cTemplate.RowHeader = i
                Exit Sub
            End If
        Next
        cBatch.cTemplate.RowHeader = -1
    End Sub

    ''' <summary>
    ''' Tries tab and then comma on rows 5 to 10. Each row's field upper bound is compared with that
    ''' of row 5, and a gap over 2, or a single field in row 5, rejects the delimiter: bounds 4, 5,
    ''' 6 pass, while 4 then 8 fails. The first delimiter that passes is stored as its loop index,
    ''' so Delim's order has to match eDelim's first values. A file with fewer than six rows, or
    ''' with no passing delimiter, is set to fixed width.
    ''' </summary>
    Private Sub SelectDelim(FileID As Integer)
        'find the appropriate delimiter
        Dim Delim() As Char = {vbTab, ","c}
        Dim StartRow As Integer = 5
        Dim EndRow As Integer = 10
        With cBatch.cTemplate
            For i = 0 To Delim.GetUpperBound(0)
                Dim colspace As Integer = 0
                For j = StartRow To Math.Min(EndRow, cBatch.cFiles(FileID).DataRows.GetUpperBound(0))
                    Dim curcols() As String = cBatch.cFiles(FileID).DataRows(j).Split(Delim(i))
                    If j = StartRow Then
                        colspace = curcols.GetUpperBound(0)
                    ElseIf Math.Abs(colspace - curcols.GetUpperBound(0)) > 2 Then
                        colspace = 0
                    End If
                    If colspace = 0 Then Exit For
                Next
                If colspace > 0 Then .eInDel = i : Exit Sub
            Next
            .eInDel = eDelim.Fixed
        End With
    End Sub

    ''' <summary>
    ''' A press over an input column header starts no drag. A press over a character header records
    ''' the drag start in firstChar for MouseUp.
    ''' </summary>
    Private Sub picReport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picReport.MouseDown
        If Not curCol = -1 Then
            Me.Cursor = Cursors.Hand
            firstChar = -1
        ElseIf Not curChar = -1 Then
            Me.Cursor = Cursors.SizeWE
            firstChar = curChar
        End If
    End Sub

    Private Sub mnuEdit_Click(sender As System.Object, e As System.EventArgs) Handles mnuEdit.Click
        EditColIn(curCol)
    End Sub

    Private Sub cmdColInAdd_Click(sender As System.Object, e As System.EventArgs) Handles cmdColInAdd.Click
        EditColIn(-1)
    End Sub
    Private Sub cmdColInEdit_Click(sender As System.Object, e As System.EventArgs) Handles cmdColInEdit.Click
        Dim itm As Integer = lstInput.SelectedIndex
        If itm = -1 Then
            AddMsg("Please select an item to edit.", eMsgTyp.info)
            Exit Sub
        End If
        EditColIn(itm)
    End Sub

    ''' <summary>
    ''' Integer division maps a pixel to a 0-based character: with hdrwd 50 and cwd 15, x=95 gives
    ''' (95-50)\15 = 3. Callers pass only x values beyond hdrwd.
    ''' </summary>
    Private Function GetCharIdx(x As Integer) As Integer
        'return the index of the character at the specified pixel location
        Return (x - hdrwd) \ cwd
    End Function

    ''' <summary>
    ''' Sets curCol to the input column whose header span strictly contains x, using the same spans
    ''' that DrawInput draws, and resets the edge indexes. A point exactly on a boundary matches no
    ''' column, and where spans overlap the later column wins.
    ''' </summary>
    Private Sub GetColIdx(x As Integer)
        'find the index of the column at the specified pixel location
        Dim fromx As Integer = 0
        Dim untox As Integer = hdrwd
        EdgeBgn = -1
        EdgeEnd = -1
        curCol = -1
        With cBatch.cTemplate
            For i = 0 To .cColIn.GetUpperBound(0)
                With .cColIn(i)
                    If cBatch.cTemplate.eInDel = eDelim.Fixed Then
                        fromx = hdrwd + .firstChar * cwd
                        untox = fromx + .numbChar * cwd
                    Else
                        If i > cols.GetUpperBound(0) Then Continue For
                        fromx = hdrwd
                        untox = hdrwd + cols(i) * cwd
                        If i > 0 Then fromx += cols(i - 1) * cwd
                    End If
                    If x > fromx And x < untox Then curCol = i
                End With
            Next
        End With
    End Sub
    ''' <summary>
    ''' Gives the surrounding panel focus as soon as the pointer enters the preview.
    ''' </summary>
    Private Sub picReport_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles picReport.MouseEnter
        pnlReport.Select()
    End Sub

    ''' <summary>
    ''' Only the header band to the right of the corner cell selects anything; elsewhere both
    ''' indexes stay -1. During a drag the cursor is left unchanged.
    ''' </summary>
    Private Sub picReport_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picReport.MouseMove
        curChar = -1 'index of row header character clicked
        curCol = -1 'index of column header clicked
        If e.Y < hdrht AndAlso e.X > hdrwd Then
            GetColIdx(e.X)
            curChar = GetCharIdx(e.X)
            If firstChar = -1 Then
                If Not EdgeBgn = -1 Or Not EdgeEnd = -1 Then
                    Me.Cursor = Cursors.VSplit
                    Exit Sub
                ElseIf Not curCol = -1 Then
                    Me.Cursor = Cursors.Hand
                    Exit Sub
                ElseIf Not curChar = -1 Then
                    Me.Cursor = Cursors.Arrow
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' On an input column header, a right-click opens the column menu showing its current type, and
    ''' a left-click opens the editor. On a character header, a right-click opens the character
    ''' menu, and ending a drag adds a column across the dragged characters in either direction:
    ''' pressing at 7 and releasing at 3 adds characters 3 to 7, five wide. The list and the preview
    ''' are refreshed in every case.
    ''' </summary>
    Private Sub picReport_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picReport.MouseUp
        Me.Cursor = Cursors.Default
        With cBatch.cTemplate
            If Not curCol = -1 Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    mnuType.Text = "Type: " & sInput(.cColIn(curCol).eType)
                    mncColumn.Show(picReport, e.Location)
                Else
                    EditColIn(curCol)
                End If
            ElseIf Not curChar = -1 Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    mncChar.Show(picReport, e.Location)
                ElseIf Not firstChar = -1 Then
                    Dim CharAt As Integer
                    If firstChar > curChar Then
                        CharAt = firstChar
                        firstChar = curChar
                    Else
                        CharAt = curChar
                    End If
                    AddColumn(firstChar, CharAt, False)
                End If
            End If
            firstChar = -1
        End With
        ShowInput()
        DrawInput(0)
    End Sub

    ''' <summary>
    ''' Appends a processed column of type Other named "Auto n", where n is its 1-based position.
    ''' numbChar counts both ends, so characters 4 to 6 give 3. With Edit set, the new column is
    ''' opened in the editor.
    ''' </summary>
    Private Sub AddColumn(firstCol As Integer, LastCol As Integer, Edit As Boolean)
        with cbatch.cTemplate
            Dim colid As Integer = .cColIn.GetUpperBound(0) + 1
            ReDim preserve .cColIn(colid)
            .cColIn(colid) = New clsColumnIn
            with .cColIn(colid)
                .firstChar = firstCol
                .numbChar = LastCol - .firstChar + 1
                .ColumnNumber = colid
                .Name = "Auto " & (colid + 1).ToString
                .eType = eInput.Other
                .Process = true
            End with
            If Edit Then
                EditColIn(.cColIn.GetUpperBound(0))
            End If
        End with
    End Sub

    ''' <summary>
    ''' Rebuilds lstInput from the template and keeps the selected index if it still exists,
    ''' otherwise moves it to the last item; an empty list gets -1. AllowCheck is raised while items
    ''' are added so that their check marks, taken from Process, are accepted.
    ''' </summary>
    Private Sub ShowInput()
        With cBatch.cTemplate
            Dim CurItem As Integer = lstInput.SelectedIndex
            lstInput.Items.Clear()
            AllowCheck = True
            For i = 0 To .cColIn.GetUpperBound(0)
                lstInput.Items.Add(.cColIn(i), .cColIn(i).Process)
            Next
            AllowCheck = False
            If CurItem > lstInput.Items.Count - 1 Then CurItem = lstInput.Items.Count - 1
            lstInput.SelectedIndex = CurItem
            cmdColInEdit.Enabled = Not (lstInput.SelectedIndex = -1)
            cmdColInRemove.Enabled = Not (lstInput.SelectedIndex = -1)
        End With
    End Sub
    Private Sub lstInput_MouseDoubleClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lstInput.MouseDoubleClick
        Dim itm As Integer = lstInput.SelectedIndex
        If itm = -1 Then
            AddMsg("Please select an item to edit.", eMsgTyp.info)
            Exit Sub
        End If
        EditColIn(itm)
    End Sub

    ''' <summary>
    ''' Check changes are kept only while AllowCheck is set, and any other change, such as a plain
    ''' click on a box, is reverted. Process therefore changes only through lstInput_MouseClick or
    ''' ShowInput.
    ''' </summary>
    Private Sub lstInput_ItemCheck(sender As System.Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles lstInput.ItemCheck
        If AllowCheck Then
            CType(CType(sender, CheckedListBox).Items(e.Index), clsColumnIn).Process = e.NewValue = CheckState.Checked
        Else
            e.NewValue = e.CurrentValue
        End If
    End Sub

    ''' <summary>
    ''' A click in the leftmost 15 pixels toggles the item under the pointer, found by comparing Y
    ''' with each item's rectangle. AllowCheck is raised so that lstInput_ItemCheck stores the new
    ''' state in Process, and the preview then redraws.
    ''' </summary>
    Private Sub lstInput_MouseClick(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles lstInput.MouseClick
        Dim p As CheckedListBox = CType(sender, CheckedListBox)
        If e.X < 15 Then
            For i = 0 To p.Items.Count - 1
                If e.Y >= p.GetItemRectangle(i).Top Then
                    If e.Y <= p.GetItemRectangle(i).Bottom Then
                        AllowCheck = True
                        If p.GetItemChecked(i) Then
                            p.SetItemCheckState(i, CheckState.Unchecked)
                        Else
                            p.SetItemCheckState(i, CheckState.Checked)
                        End If
                        AllowCheck = False
                        DrawInput(0)
                        Exit Sub
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves later entries down one place and shrinks the array, so every index after the removed
    ''' column drops by one; removing the only column leaves an empty array. An index of -1 is
    ''' ignored.
    ''' </summary>
    Private Sub RemoveColIn(curItemID As Integer)
        If Not curItemID = -1 Then
            With cBatch.cTemplate
                For i = curItemID + 1 To .cColIn.GetUpperBound(0)
                    .cColIn(i - 1) = .cColIn(i)
                Next
                ReDim Preserve .cColIn(.cColIn.GetUpperBound(0) - 1)
                ShowInput()
                DrawInput(0)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Opens frmColIn for an existing column, or for a new one when curItemID is -1. The dialog
    ''' shows From 1-based, and it is stored back as a 0-based firstChar. From and Width are shown
    ''' only for fixed-width input, and the column number only for delimited input. Values are
    ''' copied back only on OK, and only then is a new column appended to the template.
    ''' </summary>
    Private Sub EditColIn(curItemID As Integer)
        Dim f As frmColIn = New frmColIn
        Dim col As clsColumnIn
        With cBatch.cTemplate
            If curItemID = -1 Then
                col = New clsColumnIn
            Else
                col = .cColIn(curItemID)
            End If
            f.cmbType.Items.AddRange(sInput)
            f.cmbType.SelectedIndex = col.eType
            f.txtName.Text = col.Name
            f.chkProcess.Checked = col.Process
            f.numFrom.Value = col.firstChar + 1
            f.numWidth.Value = col.numbChar
            f.numColumn.Value = col.ColumnNumber
            f.numScaler.Value = col.dScaler
            f.numFrom.Visible = (.eInDel = eDelim.Fixed)
            f.lblFrom.Visible = (.eInDel = eDelim.Fixed)
            f.numWidth.Visible = (.eInDel = eDelim.Fixed)
            f.lblWidth.Visible = (.eInDel = eDelim.Fixed)
            f.numColumn.Visible = Not (.eInDel = eDelim.Fixed)
            f.lblColumn.Visible = Not (.eInDel = eDelim.Fixed)
            f.cmbType.SelectedItem = col.eType
            If f.ShowDialog = DialogResult.OK Then
                col.Name = f.txtName.Text
                col.ColumnNumber = f.numColumn.Value
                col.firstChar = f.numFrom.Value - 1
                col.numbChar = f.numWidth.Value
                col.eType = f.cmbType.SelectedIndex
                col.Process = f.chkProcess.Checked
                col.dScaler = f.numScaler.Value
                If curItemID = -1 Then
                    ReDim Preserve .cColIn(.cColIn.GetUpperBound(0) + 1)
                    .cColIn(.cColIn.GetUpperBound(0)) = col
                    lstInput.Items.Add(col)
                End If
            End If
        End With
        f.Dispose()
        ShowInput()
        DrawInput(0)
    End Sub

    Private Sub cmdAuto_Click(sender As System.Object, e As System.EventArgs) Handles cmdAuto.Click
        FindColumns(0)
    End Sub

    ''' <summary>
    ''' Fixed-width input gets its columns from how often each character position is used. Delimited
    ''' input needs a header row below the last row index and gets one column per header field,
    ''' split on the custom character for Other. Without such a header the columns stay as they are,
    ''' but the list and the preview are still refreshed.
    ''' </summary>
    Private Sub FindColumns(FileID As Integer)
        With cBatch.cTemplate
            If .eInDel = eDelim.Fixed Then
                ProcessFixed(FileID)
            ElseIf .eInDel = eDelim.Other Then
                If .RowHeader > -1 And .RowHeader < cBatch.cFiles(FileID).DataRows.GetUpperBound(0) Then _
                        ProcessColumns(cBatch.cFiles(FileID).DataRows(.RowHeader), .OtherInDelim)
            Else
                If .RowHeader > -1 And .RowHeader < cBatch.cFiles(FileID).DataRows.GetUpperBound(0) Then _
                        ProcessColumns(cBatch.cFiles(FileID).DataRows(.RowHeader), cOutDelim(.eInDel))
            End If
        End With
        'List the input selections
        ShowInput()
        DrawInput(FileID)
    End Sub

    ''' <summary>
    ''' Counts, for each character position, how many rows from RowFirst on have a non-space there.
    ''' It then replaces the template's columns with runs of positions whose count is above 1, so
    ''' counts {3,3,1,0,4,4} give columns 0 to 1 and 4 to 5. The local cols hides the form field of
    ''' the same name.
    ''' </summary>
    Friend Sub ProcessFixed(FileID As Integer)
        Dim cols() As Integer = {}
        With cBatch.cTemplate
            For i = .RowFirst To cBatch.cFiles(FileID).DataRows.GetUpperBound(0)
                Dim ch() As Char = cBatch.cFiles(FileID).DataRows(i).ToCharArray
                If cols.GetUpperBound(0) < ch.GetUpperBound(0) Then
                    ReDim Preserve cols(ch.GetUpperBound(0))
                End If
                For j = 0 To ch.GetUpperBound(0)
                    If Not ch(j) = " " Then cols(j) += 1
                Next
            Next

            'find the start and end of a run of values
            .cColIn = {}
            Dim first As Integer = 0
            Dim blank As Integer = 1
            For j = 0 To cols.GetUpperBound(0)
                If first = -1 Then
                    If cols(j) > blank Then first = j
                ElseIf cols(j) <= blank Then
                    If first <= j - 1 Then AddColumn(first, j - 1, False)
                    first = -1
                End If
            Next
            If first <> -1 Then
                AddColumn(first, cols.GetUpperBound(0), False)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Replaces the template's columns with one per header field split by SplitCSV, and empty names
    ''' become {colN} with N counted from 1. A trimmed name that matches a keyword exactly, ignoring
    ''' case, takes that keyword's type and is marked for processing; other fields stay Other and
    ''' unprocessed. For example, "Age,SI,Notes" gives TAge and SiteIndex processed and Notes not.
    ''' </summary>
    Friend Sub ProcessColumns(headerrow As String, delim As Char)
        Dim hdrs As String() = SplitCSV(headerrow, delim)
        With cBatch.cTemplate
            ReDim .cColIn(hdrs.GetUpperBound(0))
            For i = 0 To hdrs.GetUpperBound(0)
                If hdrs(i) = "" Then hdrs(i) = "{col" & (i + 1).ToString & "}"
                .cColIn(i) = New clsColumnIn
                With .cColIn(i)
                    .Name = hdrs(i)
                    .ColumnNumber = i
                    .Process = False
                    .eType = eInput.Other
                    Dim chkname As String = hdrs(i).Trim
                    For j As Integer = 0 To HeaderStrings.GetUpperBound(0)
                        If String.Compare(HeaderStrings(j), chkname, True) = 0 Then
                            .eType = HeaderInput(j)
                            .Process = True
                            Exit For
                        End If
                    Next
                End With
            Next
        End With
        ShowInput()
        DrawInput(0)
    End Sub


    ''' <summary>
    ''' Rebuilds the type list each time the submenu opens, from the first fourteen sInput entries,
    ''' and keeps each item's index in its Tag for SelectType.
    ''' </summary>
    Private Sub mnuType_DropDownOpening(sender As System.Object, e As System.EventArgs) Handles mnuType.DropDownOpening
        mnuType.DropDownItems.Clear()
        For i As Integer = 0 To 13
            mnuType.DropDownItems.Add(sInput(i), Nothing, AddressOf SelectType).Tag = i
        Next
    End Sub

    ''' <summary>
    ''' Reads the index back from the clicked item's Tag and applies it as the type of the column
    ''' under the last right-click.
    ''' </summary>
    Private Sub SelectType(sender As Object, e As EventArgs)
        If Not curCol = -1 Then
            Dim i As Integer = CInt(CType(sender, ToolStripItem).Tag)
            cBatch.cTemplate.cColIn(curCol).eType = CType(i, eInput)
            mnuType.Text = "Type: " & sInput(i)
            ShowInput()
            DrawInput(0)
        End If
    End Sub
    Private Sub lstInput_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles lstInput.SelectedIndexChanged
        cmdColInEdit.Enabled = Not (lstInput.SelectedIndex = -1)
        cmdColInRemove.Enabled = Not (lstInput.SelectedIndex = -1)
    End Sub

    Private Sub mnuRemove_Click(sender As System.Object, e As System.EventArgs) Handles mnuRemove.Click
        RemoveColIn(curCol)
    End Sub
    Private Sub cmdColInRemove_Click(sender As System.Object, e As System.EventArgs) Handles cmdColInRemove.Click
        Dim itm As Integer = lstInput.SelectedIndex
        If itm = -1 Then
            AddMsg("Please select an item to remove.", eMsgTyp.info)
            Exit Sub
        End If
        RemoveColIn(itm)
    End Sub

    ''' <summary>
    ''' Copies the menu check mark into the column's Process flag; mncColumn_Opening set that mark
    ''' from the same flag when the menu opened.
    ''' </summary>
    Private Sub mnuProcess_Click(sender As System.Object, e As System.EventArgs) Handles mnuProcess.Click
        cBatch.cTemplate.cColIn(curCol).Process = mnuProcess.Checked
        ShowInput()
        DrawInput(0)
    End Sub

    Private Sub mncColumn_Opening(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles mncColumn.Opening
        mnuProcess.Checked = cBatch.cTemplate.cColIn(curCol).Process
    End Sub

    ''' <summary>
    ''' Entry 0 of cBatchTemplates is treated as the unsaved working template. Saving it moves it to
    ''' a new last slot and puts a fresh template at 0, while saving any other entry keeps its slot
    ''' under the new name. An empty name, which InputBox returns on cancel, saves nothing. The file
    ''' is written to pathTemplates plus the name plus .stt, and the saved template becomes the
    ''' current one.
    ''' </summary>
    Private Sub cmdTemplateSave_Click(sender As System.Object, e As System.EventArgs) Handles cmdTemplateSave.Click
        Dim curitem As Integer = cmbTemplate.SelectedIndex
        If Not curitem = -1 Then
            Dim name As String = ""
            If Not curitem = 0 Then name = cBatchTemplates(curitem).TemplateName
            name = InputBox("Enter a name for this template.", "Save Template", name)
            If Not name = "" Then
                If curitem = 0 Then
                    curitem = cBatchTemplates.GetUpperBound(0) + 1
                    ReDim Preserve cBatchTemplates(curitem)
                    cBatchTemplates(curitem) = cBatchTemplates(0)
                    cBatchTemplates(0) = New clsBatchTemplate
                End If
                cBatchTemplates(curitem).TemplateName = name
                SaveTemplate(pathTemplates & name & ".stt", cBatchTemplates(curitem))
                cBatch.cTemplate = cBatchTemplates(curitem)
                ShowTemplates()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loading is raised while the template's values are copied into the controls, so their change
    ''' handlers neither write back nor redraw. The 0-based rows are shown 1-based, and when there
    ''' is no header row numHeader keeps its old value.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
        If Not cmbTemplate.SelectedIndex = -1 Then
            cBatch.cTemplate = cmbTemplate.SelectedItem
            Loading = True
            With cBatch.cTemplate
                numStart.Value = .RowFirst + 1
                If .RowHeader = -1 Then
                    chkHeaderRow.Checked = False
                Else
                    numHeader.Value = .RowHeader + 1
                    chkHeaderRow.Checked = True
                End If
                cmbDelim.SelectedIndex = .eInDel
            End With
            Loading = False
            ShowInput()
            DrawInput(0)
        End If
    End Sub

    ''' <summary>
    ''' Setting Cancel stops the default help handling once the topic has been opened.
    ''' </summary>
    Private Sub formHelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.HelpButtonClicked
        Hlp(Me, eHelpTopic.Batch_Input_File_Template, HelpNavigator.Topic)
        e.Cancel = True
    End Sub
    ''' <summary>
    ''' F1 opens the same help topic as the title-bar help button.
    ''' </summary>
    Private Sub formKeyUp(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            Hlp(Me, eHelpTopic.Batch_Input_File_Template, HelpNavigator.Topic)
            e.Handled = True
        End If
    End Sub
End Class
