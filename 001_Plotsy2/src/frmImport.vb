' A form for configuring how a loaded text file is split into import columns. It works on the
' shared current template (cTextFile.cTemplate) and its row data. A template chosen in the combo
' is loaded into the delimiter, start-row and header-row controls. DrawInput then renders a
' preview bitmap of the rows, with per-character or per-field header cells, and overlays each
' defined column on that grid. DrawInput also fills the cols array, which the mouse hit tests on
' the header strip rely on, so it must run before any column is clicked. Clicking or dragging on
' the header strip, the list box and the column dialog all change the template's columns in place,
' then call ShowInput and DrawInput to refresh.
Option Compare Text
Option Explicit On

Public Class frmImport
#Region "Form Load"
    ''' <summary>
    ''' Preview bitmap and its drawing surface; DrawInput disposes both and recreates them on every
    ''' redraw.
    ''' </summary>
    Dim reptB As Bitmap = Nothing
    Dim reptG As Graphics = Nothing
    ''' <summary>
    ''' Base cell sizes in pixels; DrawInput scales them by the group box width into cht, cwd, hdrwd
    ''' and hdrht, which the hit tests also use.
    ''' </summary>
    Dim Scht As Integer = 20
    Dim Scwd As Integer = 15
    Dim Shdrwd As Integer = 50
    Dim Shdrht As Integer = 50
    Dim cht As Integer = 20
    Dim cwd As Integer = 15
    Dim hdrwd As Integer = 50
    Dim hdrht As Integer = 50
    ''' <summary>
    ''' For delimited files, after DrawInput this holds the cumulative right edge of each field in
    ''' character cells, padding included; it is empty for fixed and TASS layouts.
    ''' </summary>
    Dim cols() As Integer = {}
    ''' <summary>
    ''' curChar and curCol are set by MouseMove from the header strip and are -1 when the pointer is
    ''' not over a character cell or a defined column.
    ''' </summary>
    Dim curChar As Integer = -1
    Dim curCol As Integer = -1
    Dim EdgeBgn As Integer = -1
    Dim EdgeEnd As Integer = -1
    ''' <summary>
    ''' Character index where a drag selection began in MouseDown, or -1 when no drag is in
    ''' progress.
    ''' </summary>
    Dim firstChar As Integer = -1
    ''' <summary>
    ''' While True, the control event handlers and DrawInput do nothing, so that filling controls
    ''' from a template does not write back into it.
    ''' </summary>
    Dim Loading As Boolean = True
    ''' <summary>
    ''' Longest row length for fixed and TASS layouts, used as the upper limit of the start position
    ''' in the column dialog; -1 means no limit.
    ''' </summary>
    Friend MaxRowWidth As Integer = -1
    Friend TemplateName As String = ""
    ''' <summary>
    ''' Gates lstInput_ItemCheck: check changes are kept only while this is True, which happens
    ''' during ShowInput and lstInput_MouseClick.
    ''' </summary>
    Dim AllowCheck As Boolean = False
    Private Sub SetupStyles()
        ' Creates the shared alignment and header pen only once, however often the form loads.
        If HAlign Is Nothing Then
            HAlign = New StringFormat
            HAlign.LineAlignment = StringAlignment.Center
            HAlign.Alignment = StringAlignment.Center
            HeaderPen = New Pen(colBorderHeader)
        End If
    End Sub
    ''' <summary>
    ''' Stores the import folder in the shared pathImport and persists it under the "ImportPath"
    ''' value.
    ''' </summary>
    Friend Sub SaveImportPath(ByVal path As String)
        pathImport = path
        rgkPlotsy.SetValue("ImportPath", pathImport)
    End Sub

    Private Sub chkHeaderRow_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkHeaderRow.CheckedChanged
        numHeader.Visible = chkHeaderRow.Checked
        If Not Loading Then
            With cTextFile.cTemplate
                ' The spinner is 1-based while RowHeader is 0-based; -1 means the file has no
                ' header row.
                If chkHeaderRow.Checked Then
                    .RowHeader = CInt(numHeader.Value) - 1
                Else
                    .RowHeader = -1
                End If
            End With
            DrawInput()
        End If
    End Sub

    Private Sub cmbDelim_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDelim.SelectedIndexChanged
        If Not Loading Then
            With cTextFile.cTemplate
                ' The combo index is stored directly as the delimiter kind, so the item order
                ' added from sDelim must match the eDelim values.
                .eDel = cmbDelim.SelectedIndex
                ChangeDelim(.eDel)
            End With
            DrawInput()
        End If
    End Sub
    ''' <summary>
    ''' In TASS mode the start-row and header controls are hidden, and ProcessTASS sets RowFirst
    ''' instead.
    ''' </summary>
    Private Sub ChangeDelim(ByVal eDel As eDelim)
        txtDelimOther.Visible = (eDel = eDelim.Other)
        lblBegin.Visible = Not (eDel = eDelim.TASS)
        numStart.Visible = Not (eDel = eDelim.TASS)
        chkHeaderRow.Visible = Not (eDel = eDelim.TASS)
        numHeader.Visible = Not (eDel = eDelim.TASS)
    End Sub
    Private Sub numHeader_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numHeader.ValueChanged
        If Not Loading Then
            With cTextFile.cTemplate
                If chkHeaderRow.Checked Then
                    .RowHeader = CInt(numHeader.Value) - 1
                Else
                    .RowHeader = -1
                End If
            End With
            DrawInput()
        End If
    End Sub

    Private Sub numStart_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles numStart.ValueChanged
        If Not Loading Then
            ' RowFirst is 0-based: a spinner value of 1 means data starts on the first row.
            cTextFile.cTemplate.RowFirst = CInt(numStart.Value) - 1
            DrawInput()
        End If
    End Sub
    ''' <summary>
    ''' Draws the preview image: a corner cell, header cells, each defined import column, then up to
    ''' maxRows data rows with row numbers, one character per cell.
    ''' </summary>
    Private Sub DrawInput()
        If Loading Then Exit Sub
        Dim maxRows As Integer = 100
        With cTextFile.cTemplate
            If .eDel = (-1) Then Exit Sub 'not intitalized
            ' Cell sizes shrink as the group box grows. A width of 269 keeps the base sizes, while
            ' a width of 538 gives a ratio of 0.5, so rows 10 high and headers 25 square.
            Dim Ratio As Double = 269.0 / grpTemplate.Width
            cht = Scht * Ratio
            cwd = Scwd * Ratio
            hdrwd = Shdrwd * Ratio
            hdrht = Shdrht * Ratio
            Dim delim As Char
            If .eDel = eDelim.Other Then
                delim = .OtherDelim
            Else
                ' For the built-in delimited kinds, the character comes from the cDelim table
                ' indexed by the kind.
                delim = cDelim(.eDel)
            End If
            Dim datawd As Integer = 0
            ReDim cols(-1)
            ' Fixed and TASS layouts have one cell per character, so the data width is the longest
            ' row over all rows.
            If (.eDel = eDelim.Fixed) Or (.eDel = eDelim.TASS) Then
                For l As Integer = 0 To cTextFile.DataRows.GetUpperBound(0)
                    If cTextFile.DataRows(l).Length > datawd Then datawd = cTextFile.DataRows(l).Length
                Next
                MaxRowWidth = datawd
            Else
                For l As Integer = 0 To cTextFile.DataRows.GetUpperBound(0)
                    ' Only the header row and the rows from RowFirst on count toward field widths,
                    ' so preamble lines before the data do not widen the fields.
                    If l = .RowHeader Or l >= .RowFirst Then
                        Dim values = cTextFile.DataRows(l).Split({delim})
                        If values.GetUpperBound(0) > cols.GetUpperBound(0) Then
                            ReDim Preserve cols(values.GetUpperBound(0))
                        End If
                        For j As Integer = 0 To values.GetUpperBound(0)
                            If values(j).Length > cols(j) Then cols(j) = values(j).Length
                        Next
                    End If
                Next
                ' Turns the widest value per field into cumulative right edges, adding 2 cells of
                ' padding to every field but the last. Widths {3,5,4} become {5,12,16}, so datawd
                ' is 16.
                For j As Integer = 1 To cols.GetUpperBound(0)
                    cols(j - 1) += 2
                    cols(j) += cols(j - 1)
                Next
                ' With no fields, datawd stays 0 and the drawing block below is skipped.
                If cols.GetUpperBound(0) > -1 Then datawd = cols(cols.GetUpperBound(0))
                MaxRowWidth = -1
            End If
            Dim hght As Integer = Math.Min(maxRows, cTextFile.DataRows.GetUpperBound(0) + 1) * cht + hdrht
            Dim wdth As Integer = hdrwd + datawd * cwd
            picReport.Height = hght + 1
            picReport.Width = wdth + 1
            ' The old bitmap and graphics are disposed before being replaced, so each redraw
            ' releases the previous image's resources.
            If reptG IsNot Nothing Then reptG.Dispose()
            If reptB IsNot Nothing Then reptB.Dispose()
            reptB = New Bitmap(picReport.Width, picReport.Height)
            reptG = Graphics.FromImage(reptB)
            reptG.Clear(Color.LightGray)
            Dim r As Rectangle
            ' An empty file or a zero data width leaves only the light gray background.
            If (cTextFile.DataRows.GetUpperBound(0) > -1) And (datawd > 0) Then
                r = New Rectangle(0, 0, cwd, cht)
                Dim txtBrush As Brush = Brushes.Black
                Dim header As Font = fnt
                r.Y = 0
                r.Height = hdrht
                r.X = 0
                r.Width = hdrwd
                ' HeaderBrush is disposed only when it is a LinearGradientBrush; a brush of any
                ' other type is left untouched.
                If TypeOf HeaderBrush Is Drawing2D.LinearGradientBrush Then HeaderBrush.Dispose()
                HeaderBrush = New Drawing2D.LinearGradientBrush(r, colButtonLight, colButtonDark, Drawing2D.LinearGradientMode.Vertical)
                reptG.FillRectangle(HeaderBrush, r)
                reptG.DrawRectangle(HeaderPen, r)
                r.X = hdrwd
                ' Fixed and TASS get one header cell per character position, numbered from 1, each
                ' with a vertical grid line at its right edge; the loop draws datawd+1 cells.
                If (.eDel = eDelim.Fixed) Or (.eDel = eDelim.TASS) Then
                    r.Width = cwd
                    For l As Integer = 0 To datawd
                        reptG.FillRectangle(HeaderBrush, r)
                        reptG.DrawRectangle(HeaderPen, r)
                        reptG.DrawString((l + 1).ToString, fnt, Brushes.Blue, r, HAlign)
                        r.X += cwd
                        reptG.DrawLine(Pens.DarkGray, r.X, hdrht, r.X, reptB.Height)
                    Next
                Else
                    ' Delimited fields get lettered header cells (A, B, C...); each cell's width
                    ' is the difference between two cumulative edges.
                    For l As Integer = 0 To cols.GetUpperBound(0)
                        r.Width = cols(l) * cwd
                        If l > 0 Then r.Width = r.Width - cols(l - 1) * cwd
                        reptG.FillRectangle(HeaderBrush, r)
                        reptG.DrawRectangle(HeaderPen, r)
                        reptG.DrawString(Chr(l + 65), fnt, Brushes.Blue, r, HAlign)
                        reptG.DrawLine(Pens.DarkGray, r.X, hdrht, r.X, reptB.Height)
                        r.X += r.Width
                    Next
                End If
                ' Overlays each defined column on the header strip. Fixed layouts place it by
                ' firstChar and numbChar, while delimited layouts place it by its list position
                ' over the field of the same index, skipping columns with no such field.
                For l As Integer = 0 To .cColumns.GetUpperBound(0)
                    Dim col As clsImportColumn = .cColumns(l)
                    If (cTextFile.cTemplate.eDel = eDelim.Fixed) Or (cTextFile.cTemplate.eDel = eDelim.TASS) Then
                        r.X = hdrwd + col.firstChar * cwd
                        r.Width = col.numbChar * cwd
                    Else
                        If l > cols.GetUpperBound(0) Then Continue For
                        r.X = hdrwd
                        r.Width = cols(l) * cwd
                        If l > 0 Then
                            r.Width = r.Width - cols(l - 1) * cwd
                            r.X += cols(l - 1) * cwd
                        End If
                    End If
                    If col.Process Then
                        reptG.FillRectangle(Brushes.LightGreen, r)
                    Else
                        reptG.FillRectangle(Brushes.LightGray, r)
                    End If
                    reptG.DrawRectangle(Pens.DarkGreen, r)
                    reptG.DrawString(col.Name & vbCrLf & "(" & col.Units & ")", fntB, Brushes.DarkGreen, r, HAlign)
                    ' Whitens the body under the column from the first data row down, outlines it
                    ' from the header down, then restores r to the header strip for the next
                    ' column.
                    r.Y = hdrht + cTextFile.cTemplate.RowFirst * cht
                    r.Height = reptB.Height - r.Y
                    reptG.FillRectangle(Brushes.White, r)
                    r.Y = hdrht
                    r.Height = reptB.Height - r.Y
                    reptG.DrawRectangle(Pens.DarkGreen, r)
                    r.Y = 0
                    r.Height = hdrht
                Next
                ' r keeps the last drawn width; the guard matters because a LinearGradientBrush
                ' cannot be built on a zero-width rectangle.
                r.Height = cht
                r.Y = hdrht
                If r.Width > 0 Then
                    If TypeOf HeaderBrush Is Drawing2D.LinearGradientBrush Then HeaderBrush.Dispose()
                    HeaderBrush = New Drawing2D.LinearGradientBrush(r, colButtonLight, colButtonDark, Drawing2D.LinearGradientMode.Vertical)
                End If
                For m As Integer = 0 To Math.Min(maxRows, cTextFile.DataRows.GetUpperBound(0))
                    ' Header row text is drawn bold, and rows above RowFirst are drawn gray to
                    ' show they are skipped.
                    If m = .RowHeader Then
                        header = fntB
                        txtBrush = Brushes.Black
                    Else
                        header = fnt
                        If m >= .RowFirst Then
                            txtBrush = Brushes.Black
                        Else
                            txtBrush = Brushes.DarkGray
                        End If
                    End If
                    r.X = 0
                    r.Width = hdrwd
                    reptG.FillRectangle(HeaderBrush, r)
                    reptG.DrawRectangle(HeaderPen, r)
                    reptG.DrawString((m + 1).ToString, fnt, Brushes.Blue, r, HAlign)
                    If Not ((.eDel = eDelim.Fixed) Or (.eDel = eDelim.TASS)) Then
                        r.X = hdrwd
                        For j As Integer = 0 To cols.GetUpperBound(0)
                            r.Width = cols(j) * cwd
                            If j > 0 Then r.Width = r.Width - cols(j - 1) * cwd
                            r.X += r.Width
                        Next
                    End If
                    Dim rowChars() As Char = cTextFile.DataRows(m).ToCharArray
                    r.X = hdrwd
                    r.Width = cwd
                    Dim c As Integer = 0
                    ' Each character gets its own cell. On a delimiter, X jumps to the next
                    ' field's start edge: with edges {5,12}, "ab,c" puts a and b in cells 0 and 1,
                    ' then c in cell 5. Because cols is empty for fixed layouts, every character
                    ' is drawn.
                    For l As Integer = 0 To rowChars.GetUpperBound(0)
                        If rowChars(l) = delim AndAlso c <= cols.GetUpperBound(0) Then
                            r.X = hdrwd + cols(c) * cwd
                            c += 1
                        Else
                            reptG.DrawString(rowChars(l), header, txtBrush, r, HAlign)
                            r.X += cwd
                        End If
                    Next
                    ' Horizontal separator under the row; r.Y then moves down one row height.
                    reptG.DrawLine(Pens.DarkGray, hdrwd, r.Bottom, reptB.Width, r.Bottom)
                    r.Y += cht
                Next
            End If
        End With
        picReport.Image = reptB
    End Sub

    Private Sub frmImport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetupStyles()
        cmbDelim.Items.AddRange(sDelim)
        ' The template list is filled on the first timer tick, after Load has finished; the tick
        ' disables the timer.
        timSelect.Enabled = True
    End Sub
    Private Sub ShowTemplates()
        cmbTemplate.Items.Clear()
        ' Selection is matched by reference to the current template, and selecting it fires
        ' cmbTemplate_SelectedIndexChanged, which loads that template into the controls.
        cmbTemplate.Items.AddRange(cTextTemplates)
        For l As Integer = 0 To cmbTemplate.Items.Count - 1
            If cmbTemplate.Items(l) Is cTextFile.cTemplate Then
                cmbTemplate.SelectedIndex = l
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Guesses the delimiter by trying tab, then comma, on rows 5 to 10 (0-based). The field count
    ''' of row 5 is the baseline, and a later row differing from it by more than 2 rejects the
    ''' candidate.
    ''' </summary>
    Private Sub SelectDelim()
        ' This local list shadows the shared sDelim that feeds the delimiter combo.
        Dim sDelim As Char() = {vbTab, ","}
        Dim firstRow As Integer = 5
        Dim LastRow As Integer = 10
        With cTextFile.cTemplate
            For s As Integer = 0 To sDelim.GetUpperBound(0)
                Dim maxoffset As Integer = 0
                For l As Integer = firstRow To Math.Min(LastRow, cTextFile.DataRows.GetUpperBound(0))
                    Dim values = cTextFile.DataRows(l).Split({sDelim(s)})
                    If l = firstRow Then
                        maxoffset = values.GetUpperBound(0)
                    Else
                        ' A baseline of 4 delimiters followed by a row with 7 gives a difference
                        ' of 3, so that candidate is rejected.
                        If Math.Abs(maxoffset - values.GetUpperBound(0)) > 2 Then
                            maxoffset = 0
                        End If
                    End If
                    If maxoffset = 0 Then Exit For
                Next
                ' The first candidate with a nonzero baseline wins, and eDel is set to its
                ' position in the local list. A file with fewer than 6 rows never enters the loop
                ' and falls back to Fixed.
                If maxoffset > 0 Then
                    .eDel = s
                    Exit Sub
                End If
            Next
            .eDel = eDelim.Fixed
        End With
    End Sub
#End Region
#Region "Import File Buttons"
    Private Sub picReport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picReport.MouseDown
        ' Pressing over a defined column starts no drag, so MouseUp opens that column. Pressing
        ' over a bare character cell records where a new column selection begins.
        If curCol <> -1 Then
            Me.Cursor = Cursors.Hand
            firstChar = -1
            Exit Sub
        End If
        If curChar <> -1 Then
            Me.Cursor = Cursors.SizeWE
            firstChar = curChar
        End If
    End Sub

    Private Sub mnuEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEdit.Click
        ' Uses the column found under the pointer when the context menu was opened.
        EditColumn(curCol)
    End Sub

    Private Sub cmdColInAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColInAdd.Click
        EditColumn(-1)
    End Sub

    Private Sub cmdColInEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColInEdit.Click
        Dim curItemID As Integer = lstInput.SelectedIndex
        If curItemID = -1 Then
            AddMsg("Please select an item to edit.", eMsgTyp.info)
        Else
            EditColumn(curItemID)
        End If
    End Sub
    ''' <summary>
    ''' Maps a pixel X to a 0-based character cell: with hdrwd 50 and cwd 15, x=80 gives (30)\15 =
    ''' 2, the third character.
    ''' </summary>
    Private Function GetCharIdx(ByVal x As Integer) As Integer
        Return (x - hdrwd) \ cwd
    End Function
    ''' <summary>
    ''' Hit-tests X against every defined column using the same geometry as DrawInput. The bounds
    ''' are strict, so edges do not match, and when columns overlap the last one found wins.
    ''' </summary>
    Private Sub GetColIdx(ByVal x As Integer)
        Dim c1 As Integer = 0
        Dim c2 As Integer = hdrwd
        EdgeBgn = -1
        EdgeEnd = -1
        curCol = -1
        With cTextFile.cTemplate
            For l As Integer = 0 To .cColumns.GetUpperBound(0)
                Dim c As clsImportColumn = .cColumns(l)
                If cTextFile.cTemplate.eDel = eDelim.Fixed Or cTextFile.cTemplate.eDel = eDelim.TASS Then
                    c1 = hdrwd + c.firstChar * cwd
                    c2 = c1 + c.numbChar * cwd
                Else
                    ' Delimited hit tests read cols, so they only work after DrawInput has
                    ' computed the field edges.
                    If l > cols.GetUpperBound(0) Then Continue For
                    c1 = hdrwd
                    c2 = hdrwd + cols(l) * cwd
                    If l > 0 Then
                        c1 += cols(l - 1) * cwd
                    End If
                End If
                If (x > c1 And x < c2) Then
                    curCol = l
                End If
            Next
        End With
    End Sub
    Private Sub picReport_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picReport.MouseEnter
        pnlReport.Select()
    End Sub
    Private Sub picReport_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picReport.MouseMove
        curChar = -1
        curCol = -1
        ' Hit testing covers only the header strip right of the row-number column; elsewhere both
        ' indices stay -1, and MouseUp only redraws.
        If e.Y >= hdrht Then Exit Sub
        If e.X <= hdrwd Then Exit Sub
        GetColIdx(e.X)
        curChar = GetCharIdx(e.X)
        ' During a drag the SizeWE cursor set in MouseDown is kept.
        If firstChar <> -1 Then Exit Sub
        If EdgeBgn <> -1 Or EdgeEnd <> -1 Then
            Me.Cursor = Cursors.VSplit
        ElseIf curCol <> -1 Then
            Me.Cursor = Cursors.Hand
        ElseIf curChar <> -1 Then
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

    Private Sub picReport_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picReport.MouseUp
        Me.Cursor = Cursors.Default
        With cTextFile.cTemplate
            If curCol <> -1 Then
                ' A right click opens the column or character context menu; a left click edits the
                ' column or finishes a drag.
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    mncColumn.Show(picReport, e.Location)
                Else
                    EditColumn(curCol)
                End If
            ElseIf curChar <> -1 Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    mncChar.Show(picReport, e.Location)
                Else
                    If firstChar <> -1 Then
                        Dim lchar As Integer
                        ' A drag may run right to left, so the ends are swapped: dragging from
                        ' cell 7 to cell 3 adds a column covering cells 3 to 7, 5 characters wide.
                        ' A drag released outside the header strip adds nothing.
                        If firstChar > curChar Then
                            lchar = firstChar
                            firstChar = curChar
                        Else
                            lchar = curChar
                        End If
                        AddColumn(firstChar, lchar, False)
                    End If
                End If
            End If
        End With
        ' The drag state is always cleared, and the list and preview are refreshed after any
        ' click.
        firstChar = -1
        ShowInput()
        DrawInput()
    End Sub
    ''' <summary>
    ''' Appends a column covering character cells firstCol through LastCol inclusive. ColumnNumber
    ''' and the "Auto" name are 1-based on the new position, and the column is marked for
    ''' processing.
    ''' </summary>
    Private Sub AddColumn(ByVal firstCol As Integer, ByVal LastCol As Integer, ByVal Edit As Boolean)
        With cTextFile.cTemplate
            Dim l As Integer = .cColumns.GetUpperBound(0) + 1
            ReDim Preserve .cColumns(l)
            .cColumns(l) = New clsImportColumn
            With .cColumns(l)
                .firstChar = firstCol
                ' An inclusive range, so cells 3 to 7 give numbChar 5.
                .numbChar = LastCol - .firstChar + 1
                .ColumnNumber = l + 1
                .Name = "Auto " & (l + 1).ToString
                .Process = True
            End With
            If Edit Then
                EditColumn(.cColumns.GetUpperBound(0))
            End If
        End With
    End Sub
    ''' <summary>
    ''' Rebuilds the checked list from the template's columns, with each check reflecting Process.
    ''' </summary>
    Private Sub ShowInput()
        Dim l As Integer
        With cTextFile.cTemplate
            Dim curItemID As Integer = lstInput.SelectedIndex
            lstInput.Items.Clear()
            ' AllowCheck is raised while items are added, so that any ItemCheck fired for checked
            ' items is accepted rather than reverted.
            AllowCheck = True
            For l = 0 To .cColumns.GetUpperBound(0)
                lstInput.Items.Add(.cColumns(l), .cColumns(l).Process)
            Next
            AllowCheck = False
            ' Keeps the previous selection, clamped to the new count: if item 4 was selected and 3
            ' items remain, item 2 is selected; an empty list gives -1, which means no selection.
            If curItemID > lstInput.Items.Count - 1 Then curItemID = lstInput.Items.Count - 1
            lstInput.SelectedIndex = curItemID
            cmdColInEdit.Enabled = lstInput.SelectedIndex <> -1
            cmdColInRemove.Enabled = lstInput.SelectedIndex <> -1
        End With
    End Sub

    Private Sub lstInput_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstInput.MouseDoubleClick
        Dim curItemID As Integer = lstInput.SelectedIndex
        If curItemID = -1 Then
            AddMsg("Please select an item to edit.", eMsgTyp.info)
        Else
            EditColumn(curItemID)
        End If
    End Sub

    Private Sub lstInput_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstInput.ItemCheck
        ' Accepted changes are mirrored into the column's Process flag, while all others are
        ' reverted. Checks therefore change only through lstInput_MouseClick and ShowInput.
        If AllowCheck Then
            Dim l As clsImportColumn = CType(sender, CheckedListBox).Items(e.Index)
            l.Process = e.NewValue = CheckState.Checked
        Else
            e.NewValue = e.CurrentValue
        End If
    End Sub

    Private Sub lstInput_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstInput.MouseClick
        Dim lst As CheckedListBox = sender
        ' Only clicks within 15 pixels of the left edge count as hits on a check box.
        If e.X >= 15 Then Exit Sub
        For l As Integer = 0 To lst.Items.Count - 1
            ' Finds the item whose rectangle contains the click; Top and Bottom are both
            ' inclusive, so a click on a shared border hits the upper item.
            If e.Y < lst.GetItemRectangle(l).Top Then Continue For
            If e.Y > lst.GetItemRectangle(l).Bottom Then Continue For
            AllowCheck = True
            If lst.GetItemChecked(l) Then
                lst.SetItemCheckState(l, CheckState.Unchecked)
            Else
                lst.SetItemCheckState(l, CheckState.Checked)
            End If
            AllowCheck = False
            DrawInput()
            Exit For
        Next
    End Sub
    Private Sub RemoveColIn(ByVal curItemID As Integer)
        If curItemID <> -1 Then
            Dim l As Integer
            With cTextFile.cTemplate
                ' Shifts the later columns down one place over the removed one, then drops the
                ' last slot. Removing the only column leaves an empty array.
                For l = curItemID + 1 To .cColumns.GetUpperBound(0)
                    .cColumns(l - 1) = .cColumns(l)
                Next
                ReDim Preserve .cColumns(.cColumns.GetUpperBound(0) - 1)
            End With
            ShowInput()
            DrawInput()
        End If
    End Sub

    ''' <summary>
    ''' Opens the column dialog. An index of -1 edits a new column that is appended only when the
    ''' dialog returns OK. Any other index edits the template's column object in place, so Cancel
    ''' leaves it unchanged.
    ''' </summary>
    Private Sub EditColumn(ByVal curItemID As Integer)

        Dim frmCol As New frmImportColumn
        Dim Col As clsImportColumn
        With cTextFile.cTemplate
            If curItemID = -1 Then
                Col = New clsImportColumn
            Else
                Col = .cColumns(curItemID)
            End If
            frmCol.txtName.Text = Col.Name
            frmCol.txtUnits.Text = Col.Units
            If MaxRowWidth <> -1 Then
                frmCol.numFrom.Maximum = MaxRowWidth
            End If
            ' The dialog shows the start position 1-based, while firstChar is 0-based.
            frmCol.numFrom.Value = Col.firstChar + 1
            frmCol.numWidth.Value = Col.numbChar

            Select Case Col.eColType
                Case enumColType.Data
                    frmCol.optData.Checked = True
                Case enumColType.Run
                    frmCol.optRunInfo.Checked = True
                Case enumColType.Split
                    frmCol.optSplit.Checked = True
            End Select
            frmCol.chkProcess.Checked = Col.Process
            frmCol.numScaler.Value = Col.dScaler
            ' Fixed and TASS layouts show the start and width fields, and delimited layouts show
            ' the field number instead.
            frmCol.numFrom.Visible = (.eDel = eDelim.Fixed) Or (.eDel = eDelim.TASS)
            frmCol.lblFrom.Visible = (.eDel = eDelim.Fixed) Or (.eDel = eDelim.TASS)
            frmCol.numWidth.Visible = (.eDel = eDelim.Fixed) Or (.eDel = eDelim.TASS)
            frmCol.lblWidth.Visible = (.eDel = eDelim.Fixed) Or (.eDel = eDelim.TASS)
            frmCol.numColumn.Visible = Not (.eDel = eDelim.Fixed) And Not (.eDel = eDelim.TASS)
            frmCol.lblColumn.Visible = Not (.eDel = eDelim.Fixed) And Not (.eDel = eDelim.TASS)
            If frmCol.numColumn.Visible Then
                frmCol.numColumn.Value = Col.ColumnNumber
            End If
            frmCol.txtHdrRows.Lines = Col.HdrRw
            If frmCol.ShowDialog = Windows.Forms.DialogResult.OK Then
                Col.Name = frmCol.txtName.Text
                Col.Units = frmCol.txtUnits.Text
                Col.Process = frmCol.chkProcess.Checked
                ' The first checked option wins; when none is checked the type becomes none.
                Select Case True

                    Case frmCol.optData.Checked
                        Col.eColType = enumColType.Data
                    Case frmCol.optRunInfo.Checked
                        Col.eColType = enumColType.Run
                    Case frmCol.optSplit.Checked
                        Col.eColType = enumColType.Split
                    Case Else
                        Col.eColType = enumColType.none
                End Select
                ' All position fields are written back whether or not they were visible in the
                ' dialog.
                Col.ColumnNumber = frmCol.numColumn.Value
                Col.firstChar = CInt(frmCol.numFrom.Value) - 1
                Col.numbChar = frmCol.numWidth.Value
                Col.dScaler = frmCol.numScaler.Value
                Col.HdrRw = frmCol.txtHdrRows.Lines
                If curItemID = -1 Then
                    ReDim Preserve .cColumns(.cColumns.GetUpperBound(0) + 1)
                    .cColumns(.cColumns.GetUpperBound(0)) = Col
                End If
            End If
        End With
        ' The dialog is disposed here; its values were already copied out above.
        frmCol.Dispose()
        ShowInput()
        DrawInput()
    End Sub
#End Region
#Region "Column Processing"
    Private Sub cmdAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuto.Click
        FindColumns()
    End Sub
    ''' <summary>
    ''' Builds columns automatically for the current delimiter kind. TASS first finds its data
    ''' start, then splits by character like Fixed. Delimited kinds take names from row 0, whatever
    ''' RowHeader is set to.
    ''' </summary>
    Private Sub FindColumns()
        With cTextFile.cTemplate
            If .eDel = eDelim.Fixed Then
                ProcessFixed()
            ElseIf .eDel = eDelim.TASS Then
                ProcessTASS()
                ProcessFixed()
            ElseIf .eDel = eDelim.Other Then
                ProcessColumns(cTextFile.DataRows(0), .OtherDelim)
            Else
                ProcessColumns(cTextFile.DataRows(0), cDelim(.eDel))
            End If
        End With
        ShowInput()
        DrawInput()
    End Sub

    ''' <summary>
    ''' A line-based state machine: it skips leading blank lines, passes a first block of text and
    ''' the blank gap after it, enters a second block, then stops at a line starting with "---".
    ''' RowFirst becomes the row after that line, or -1 if none is found.
    ''' </summary>
    Friend Sub ProcessTASS()
        Dim rw As Integer = -1
        With cTextFile
            Dim state As Integer = 0
            For l As Integer = 0 To .DataRows.GetUpperBound(0)
                Select Case state

                    Case 0
                        If Not .DataRows(l).Trim = "" Then
                            state += 1
                        End If
                    Case 1
                        If .DataRows(l).Trim = "" Then
                            Dim EndRange As Integer = l - 1
                            state += 1
                        End If
                    Case 2
                        If Not .DataRows(l).Trim = "" Then
                            state += 1
                        End If
                    ' With text on rows 1 to 3, a blank row 4, text on row 5 and "-----" on row 6,
                    ' RowFirst becomes 7. The line that opens the second block is never itself
                    ' checked for dashes.
                    Case 3
                        If .DataRows(l).StartsWith("---") Then
                            Dim TextRange As Integer = l - 1
                            rw = l + 1
                            Exit For
                        End If
                End Select
            Next
            .cTemplate.RowFirst = rw
        End With
    End Sub
    ''' <summary>
    ''' Finds fixed-width columns from data rows. For each character position it counts the rows
    ''' from RowFirst on that have a non-space there. A run of positions counted more than nc times
    ''' becomes a column, and any existing columns are replaced.
    ''' </summary>
    Friend Sub ProcessFixed()
        Dim st As Integer
        Dim nc As Integer

        With cTextFile.cTemplate
            Dim nonBlankCount() As Integer = {}
            For l As Integer = Math.Max(.RowFirst, 0) To cTextFile.DataRows.GetUpperBound(0)
                Dim ch() As Char = cTextFile.DataRows(l).ToCharArray
                If nonBlankCount.GetUpperBound(0) < ch.GetUpperBound(0) Then
                    ReDim Preserve nonBlankCount(ch.GetUpperBound(0))
                End If
                For j As Integer = 0 To ch.GetUpperBound(0)
                    If Not ch(j) = " " Then nonBlankCount(j) += 1
                Next
            Next
            ReDim .cColumns(-1)
            st = 0
            nc = 1
            ' Counts {5,5,0,1,6,6,6} give column 0-1, closed by the 0 at position 2; position 3
            ' stays a gap, and column 4-6 is closed after the loop. A run must span at least 2
            ' positions to be kept.
            For j As Integer = 0 To nonBlankCount.GetUpperBound(0)
                If st = -1 Then
                    If nonBlankCount(j) > nc Then st = j
                ElseIf nonBlankCount(j) <= nc Then
                    If st < j - 1 Then
                        AddColumn(st, j - 1, False)
                    End If
                    st = -1
                End If
            Next
            If st <> -1 Then
                AddColumn(st, nonBlankCount.GetUpperBound(0), False)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Splits a line on delim, ignoring delimiters inside double quotes. Each field is trimmed and
    ''' all its quote marks are removed, so a,"b,c", d gives {a, b,c, d}.
    ''' </summary>
    Friend Function SplitCSV(ByVal lin As String, ByVal delim As Char) As String()
        Dim i As Integer = 0
        Dim inQt As Boolean = False
        Dim arr(100) As String
        Dim ColNum As Integer = -1
        Dim ColBgn As Integer = 0
        Dim ColLgth As Integer = 0
        ' ColLgth counts the current field plus the character just read, which is why the
        ' delimiter is cut off with ColLgth - 1.
        For i = 0 To lin.Length - 1
            ColLgth += 1
            If lin(i) = """"c Then
                inQt = Not inQt
            ElseIf lin(i) = delim AndAlso Not inQt Then
                ColNum += 1
                arr(ColNum) = lin.Substring(ColBgn, ColLgth - 1).Trim.Replace("""", "")
                ColLgth = 0
                ColBgn = i + 1
            End If
        Next
        ' The last field runs to the end of the line. An empty line yields one empty field, and a
        ' trailing delimiter yields a final empty field.
        ColNum += 1
        ColLgth += 1
        arr(ColNum) = lin.Substring(ColBgn, ColLgth - 1).Trim.Replace("""", "")

        ReDim Preserve arr(ColNum)
        Return arr
    End Function
    ''' <summary>
    ''' Replaces the template's columns with one per field of the header line, using the field text
    ''' as the name; here ColumnNumber is the 0-based field index.
    ''' </summary>
    Friend Sub ProcessColumns(ByVal headerrow As String, ByVal delim As Char)
        Dim arr() As String = SplitCSV(headerrow, delim)
        With cTextFile.cTemplate
            ReDim .cColumns(arr.GetUpperBound(0))
            For l As Integer = 0 To arr.GetUpperBound(0)
                ' Blank header fields get a 1-based placeholder name, such as {col3} for the third
                ' field.
                If arr(l) = "" Then arr(l) = "{col" & (l + 1).ToString & "}"
                Dim c As clsImportColumn
                .cColumns(l) = New clsImportColumn
                c = .cColumns(l)
                c.Name = arr(l).Trim
                ' Text inside the first parentheses becomes the units and is removed from the
                ' name: "Speed (km/h) avg" gives name "Speed avg" and units "km/h".
                If arr(l).Contains("(") AndAlso arr(l).Contains(")") Then
                    Dim a1 As Integer = arr(l).IndexOf("("c)
                    Dim a2 As Integer = arr(l).IndexOf(")"c)
                    c.Units = arr(l).Substring(a1 + 1, a2 - a1 - 1).Trim
                    c.Name = (arr(l).Substring(0, a1).Trim & " " & arr(l).Substring(a2 + 1).Trim).Trim
                End If
                c.ColumnNumber = l
                c.Process = False
                ' A column is processed only when its name, with any units removed, matches a
                ' known field name ignoring case. The match then supplies the type, units and a
                ' three-part label, and a later match overrides an earlier one.
                For Each gg In cTextFile.cTemplate.cImportTypes
                    If String.Compare(gg.FieldName, c.Name, True) = 0 Then
                        c.eColType = gg.eColType
                        c.Units = gg.Units
                        c.Name = gg.lbl(0).Trim & " " & gg.lbl(1).Trim & " " & gg.lbl(2).Trim
                        c.Process = True
                    End If
                Next
            Next
        End With
        ShowInput()
        DrawInput()
    End Sub
#End Region

#Region "Column Buttons"
    Private Sub lstInput_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstInput.SelectedIndexChanged
        cmdColInEdit.Enabled = lstInput.SelectedIndex <> -1
        cmdColInRemove.Enabled = lstInput.SelectedIndex <> -1
    End Sub

    Private Sub mnuRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemove.Click
        ' Relies on curCol from the hit test that opened the column context menu; MouseUp opens
        ' that menu only when curCol is not -1.
        RemoveColIn(curCol)
    End Sub

    Private Sub cmdColInRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColInRemove.Click
        Dim curItemID As Integer = lstInput.SelectedIndex
        If curItemID = -1 Then
            AddMsg("Please select an item to remove.", eMsgTyp.info)
        Else
            RemoveColIn(curItemID)
        End If
    End Sub
#End Region

    Private Sub mnuProcess_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuProcess.Click
        cTextFile.cTemplate.cColumns(curCol).Process = mnuProcess.Checked
        ShowInput()
        DrawInput()
    End Sub

    Private Sub mncColumn_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles mncColumn.Opening
        mnuProcess.Checked = cTextFile.cTemplate.cColumns(curCol).Process
    End Sub

    Private Sub cmdTemplateSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemplateSave.Click
        Dim cIdx As Integer = cmbTemplate.SelectedIndex
        If cIdx <> -1 Then
            Dim TemplateName As String = ""
            ' Slot 0 holds the unnamed working template, so its name prompt starts empty.
            ' Cancelling or entering an empty name saves nothing.
            If cIdx <> 0 Then TemplateName = cTextTemplates(cIdx).TemplateName
            TemplateName = InputBox("Enter a name for this template.", "Save Template", TemplateName)
            If TemplateName <> "" Then
                ' Saving slot 0 moves it to a new slot at the end and puts a fresh template at 0,
                ' so an unnamed working template is always available.
                If cIdx = 0 Then
                    cIdx = cTextTemplates.GetUpperBound(0) + 1
                    ReDim Preserve cTextTemplates(cIdx)
                    cTextTemplates(cIdx) = cTextTemplates(0)
                    cTextTemplates(0) = New clsTextTemplate
                End If
                cTextTemplates(cIdx).TemplateName = TemplateName
                ' The file name is the template name with ".int" in the templates folder.
                ' Reselecting through ShowTemplates fires SelectedIndexChanged, which reloads the
                ' controls.
                SaveTemplate(pathTemplates & TemplateName & ".int", cTextTemplates(cIdx))
                cTextFile.cTemplate = cTextTemplates(cIdx)
                ShowTemplates()
            End If
        End If
    End Sub

    ''' <summary>
    ''' SelectDelim runs after cTemplate is replaced, so it sets eDel on the newly
    ''' selected template.
    ''' </summary>
    Private Sub cmbTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTemplate.SelectedIndexChanged
        ' Clearing the items leaves no selection, and that event is ignored.
        If cmbTemplate.SelectedIndex = -1 Then Exit Sub
        cTextFile.cTemplate = cmbTemplate.SelectedItem
        If cmbTemplate.SelectedIndex = 0 Then
            If cTextFile.cTemplate.cColumns.GetUpperBound(0) = -1 Then SelectDelim()
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Loading stays True while the controls are filled, so their change handlers neither
        ' overwrite the template nor redraw half-loaded state.
        Loading = True
        With cTextFile.cTemplate
            numStart.Value = .RowFirst + 1
            TemplateName = .TemplateName
            If .RowHeader = -1 Then
                chkHeaderRow.Checked = False
            Else
                numHeader.Value = .RowHeader + 1
                chkHeaderRow.Checked = True
            End If
            ' The delimiter kind is used directly as the combo index, the reverse of
            ' cmbDelim_SelectedIndexChanged.
            cmbDelim.SelectedIndex = .eDel
            Select Case .eDel
                Case eDelim.TASS
                    ProcessTASS()
            End Select
            ChangeDelim(.eDel)
        End With
        ' DrawInput must run before FindColumns is called, because Loading is cleared only at this
        ' point.
        Loading = False
        ShowInput()
        DrawInput()
        With cTextFile.cTemplate
            ' A template with no columns gets them detected automatically, and FindColumns redraws
            ' afterwards.
            If .cColumns.GetUpperBound(0) = -1 Then FindColumns()
        End With
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cmdColInAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColInAll.Click
        ' Marks every column for processing, then refreshes the list checks and the preview.
        For l As Integer = 0 To cTextFile.cTemplate.cColumns.GetUpperBound(0)
            cTextFile.cTemplate.cColumns(l).Process = True
        Next
        ShowInput()
        DrawInput()
    End Sub

    Private Sub timSelect_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timSelect.Tick
        ' A one-shot timer: it disables itself before filling the template list.
        timSelect.Enabled = False
        ShowTemplates()
    End Sub
End Class
