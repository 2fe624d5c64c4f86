' Handles three areas of the main form: editing the settings list, printing the stand report, and
' laying out the stands panel. A setting is edited through grpSettingEdit, whose Tag holds the
' clsSettingItem being changed. OK or Default writes the value back and saves the settings file,
' while Cancel only closes the editor. Printing runs the prnReport PrintPage event once per page.
' PrinterPage and NextPageStartRow carry state between those calls: they are reset before each
' print or preview and again at EndPrint. The first page gets the description and graph, then
' PrintTable moves NextPageStartRow forward until every row is printed. With Option Compare Text,
' string comparisons with = and <> in this file ignore letter case.
Option Compare Text

Imports System.Drawing.Drawing2D
Imports Microsoft.Web.WebView2.Core

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

#Region "Form - Settings"

    ''' <summary>
    ''' Copies the value from whichever editor control suits the item's type into the item, then
    ''' closes the editor and re-enables the list. Numeric input that fails to parse is stored as
    ''' zero, because TryParse sets its output to 0 on failure. For example, "abc" in an integer
    ''' setting is saved as "0". A numDec1 entry of "2.36" is saved as "2.4", and a numDec2 entry of
    ''' "2.36" stays "2.36".
    ''' </summary>
    Private Sub FinishEditSetting()

        ' A Nothing Tag means no edit is open, so the call does nothing at all.
        If grpSettingEdit.Tag IsNot Nothing Then
            Dim item As clsSettingItem = DirectCast(grpSettingEdit.Tag, clsSettingItem)
            ' The old text is kept so the change counter below can tell whether the value really
            ' changed.
            Dim start_val As String = item.sValue

            Select Case item.eType
                Case enumType.bool
                    ' Booleans are stored as the text TRUE or FALSE, not as a Boolean.
                    If chkSetting.Checked Then item.SetValue("TRUE") Else item.SetValue("FALSE")
                Case enumType.str
                    item.SetValue(txtSetting.Text.Trim)
                Case enumType.numInt
                    Dim i1 As Integer = 0
                    Integer.TryParse(txtSetting.Text, i1)
                    item.SetValue(i1.ToString("0"))
                Case enumType.numDec1
                    Dim d1 As Double = 0.0
                    Double.TryParse(txtSetting.Text, d1)
                    item.SetValue(d1.ToString("0.0"))
                Case enumType.numDec2
                    Dim d1 As Double = 0.0
                    Double.TryParse(txtSetting.Text, d1)
                    item.SetValue(d1.ToString("0.00"))
                Case enumType.eDistrict
                    ' The stored value is the name of the selected location's eLocation value, not
                    ' its display text.
                    item.SetValue(DirectCast(cmbSetting.SelectedItem, clsLocation).eLocation.ToString)
                Case enumType.eOutputDelim
                    ' These cases store the combo's list position, so reordering the combo's items
                    ' would change the value saved for the same choice.
                    item.SetValue(cmbSetting.SelectedIndex)
                Case enumType.eOutputMode
                    item.SetValue(cmbSetting.SelectedIndex)
                Case enumType.eLowMedHigh
                    item.SetValue(cmbSetting.SelectedIndex)
                Case enumType.eNoneOneEach
                    item.SetValue(cmbSetting.SelectedIndex)
                Case enumType.eNoPromptYes
                    item.SetValue(cmbSetting.SelectedIndex)
                Case enumType.eUserRequestOutside
                    item.SetValue(cmbSetting.SelectedIndex)
                Case enumType.fmt
                    item.SetValue(cmbSetting.SelectedItem.ToString())
            End Select

            ' With Option Compare Text, a change in letter case only, such as "abc" to "ABC", is
            ' not counted in iBTCchanges.
            If start_val <> item.sValue Then iBTCchanges += 1

            ' Clearing the Tag as well as hiding the group keeps FinishEditSetting and
            ' cmdSettingsDefault_Click from acting on a closed editor.
            grpSettingEdit.Visible = False
            grpSettingEdit.Tag = Nothing
            lstSettings.Enabled = True
            lstSettings.Refresh()
            cmdSettingsEdit.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' Closes the editor without reading the controls, so the item keeps the value it had before
    ''' the edit opened.
    ''' </summary>
    Private Sub CancelEditSettings()
        grpSettingEdit.Visible = False
        grpSettingEdit.Tag = Nothing
        lstSettings.Enabled = True
        lstSettings.Refresh()
        cmdSettingsEdit.Enabled = True
    End Sub

    Private Sub cmdSettingOk_Click(sender As System.Object, e As System.EventArgs) Handles cmdSettingOk.Click
        FinishEditSetting()
        ' The whole settings file is saved after every accepted edit. Its second argument is the
        ' current value of the bSettingSaveDifferences setting.
        SaveSettings(pathMyDocVELVERO & "Settings.txt", cSettingItems(enumSettings.bSettingSaveDifferences).bVal)
    End Sub

    Private Sub cmdSettingCancel_Click(sender As System.Object, e As System.EventArgs) Handles cmdSettingCancel.Click
        CancelEditSettings()
    End Sub

    ''' <summary>
    ''' Owner-draws each setting as "section - title" on the left and the value on the right. An
    ''' item whose value differs from its default is highlighted: it gets the Info background unless
    ''' selected, and its value is drawn in dark red. The list is greyed while disabled, which
    ''' happens while an edit is open.
    ''' </summary>
    Private Sub lstSettings_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstSettings.DrawItem

        Dim item As clsSettingItem = DirectCast(lstSettings.Items(e.Index), clsSettingItem)
        Dim fstyle As System.Drawing.Brush

        If CBool(e.State And DrawItemState.Selected) Then
            fstyle = SystemBrushes.HighlightText
        ElseIf lstSettings.Enabled Then
            fstyle = SystemBrushes.WindowText
        Else
            fstyle = SystemBrushes.GrayText
        End If

        ' The default comparison ignores case, so "true" against a default of "TRUE" still draws
        ' as unchanged.
        If String.Compare(item.sDefaultValue, item.sValue, True) = 0 Then
            e.DrawBackground()
            ' Only the text before the first "|" in sTitle is shown in the list.
            e.Graphics.DrawString(item.sSection & " - " & item.sTitle.Split("|")(0), e.Font, fstyle, e.Bounds, fmtL)
            e.Graphics.DrawString(item.sValue.ToString, e.Font, fstyle, e.Bounds, fmtR)
        Else
            If CBool(e.State And DrawItemState.Selected) Then
                e.DrawBackground()
            Else
                e.Graphics.FillRectangle(SystemBrushes.Info, e.Bounds)
            End If
            e.Graphics.DrawString(item.sSection & " - " & item.sTitle.Split("|")(0), e.Font, fstyle, e.Bounds, fmtL)
            e.Graphics.DrawString(item.sValue.ToString, e.Font, Brushes.DarkRed, e.Bounds, fmtR)
        End If

        e.DrawFocusRectangle()

    End Sub

    ''' <summary>
    ''' Resets the item under edit to its default, closes the editor and saves at once. Unlike the
    ''' OK path, this path does not add to iBTCchanges.
    ''' </summary>
    Private Sub cmdSettingsDefault_Click(sender As System.Object, e As System.EventArgs) Handles cmdSettingsDefault.Click
        If grpSettingEdit.Tag IsNot Nothing Then

            Dim item As clsSettingItem = DirectCast(grpSettingEdit.Tag, clsSettingItem)
            item.SetValue(item.sDefaultValue)
            ' Putting the item back into its own slot makes the ListBox refresh that entry's
            ' display.
            lstSettings.Items(lstSettings.SelectedIndex) = item
            grpSettingEdit.Visible = False
            grpSettingEdit.Tag = Nothing
            lstSettings.Enabled = True
            lstSettings.Refresh()
            cmdSettingsEdit.Enabled = True

            SaveSettings(pathMyDocVELVERO & "Settings.txt", cSettingItems(enumSettings.bSettingSaveDifferences).bVal)

        End If
    End Sub

    Private Sub lstSettings_DoubleClick(sender As Object, e As System.EventArgs) Handles lstSettings.DoubleClick
        EditItem(lstSettings.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Runs when the table text box loses focus after editing. It rebuilds the base table rows from
    ''' the box's lines, using the column headers built from the base group's fields. The same array
    ''' is then written back to the box, so any element changes UpdateRowsFromText made to the lines
    ''' become visible.
    ''' </summary>
    Private Sub txtTable_Validated(sender As Object, e As System.EventArgs) Handles txtTable.Validated
        Dim ent As enTable = entCompBase
        Dim txt As TextBox = txtTable
        Dim group As clsComposerGroup = cCompRun.cBaseGroup
        group.txt = txtTable
        Dim cols As enTable.clsTableColumn() =
            ViewIDsToHeader(group.cCompFields, group.ent, -1)
        Dim f As clsComposerField() = cCompRun.cBaseGroup.cCompFields
        Dim lines As String() = txtTable.Lines
        UpdateRowsFromText(cols, entCompBase, lines)

        txtTable.Lines = lines
    End Sub

    ''' <summary>
    ''' One handler serves three labels, telling them apart by their text. Under Option Compare Text
    ''' that comparison ignores case. It opens the format dialog on the matching option, then
    ''' reloads all three combos, because the dialog may have changed their lists.
    ''' </summary>
    Private Sub lblStand_Click(sender As System.Object, e As System.EventArgs) Handles lblStandDisplay.Click, lblStandFilter.Click, lblStandSort.Click
        Dim frmFormat As frmDispSortFilt
        Dim iSelected As Integer

        frmFormat = New frmDispSortFilt
        Select Case DirectCast(sender, Label).Text
            Case lblStandDisplay.Text
                frmFormat.optDisplay.Checked = True
            Case lblStandSort.Text
                frmFormat.optSort.Checked = True
            Case lblStandFilter.Text
                frmFormat.optFilter.Checked = True
        End Select
        frmFormat.ShowDialog()

        'Store the currently selected format and replace the contents of the combo box since they may have changed
        iSelected = cmbStandDisplay.SelectedIndex
        ' If the list shrank below the old selection, the selection falls back to the first entry.
        ' For example, index 4 with only three titles left becomes 0.
        If iSelected > cDisplayTitle.Length - 1 Then iSelected = 0
        cmbStandDisplay.Items.Clear()
        cmbStandDisplay.Items.AddRange(cDisplayTitle)
        cmbStandDisplay.SelectedIndex = iSelected

        iSelected = cmbStandSort.SelectedIndex
        If iSelected > cDisplaySort.Length - 1 Then iSelected = 0
        cmbStandSort.Items.Clear()
        cmbStandSort.Items.AddRange(cDisplaySort)
        cmbStandSort.SelectedIndex = iSelected

        iSelected = cmbStandFilter.SelectedIndex
        If iSelected > cDisplayFilter.Length - 1 Then iSelected = 0
        cmbStandFilter.Items.Clear()
        cmbStandFilter.Items.AddRange(cDisplayFilter)
        cmbStandFilter.SelectedIndex = iSelected

        ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
        frmFormat.Dispose()

    End Sub

#End Region

#Region "Form - Variables"

    ''' <summary>
    ''' Draws each input column's name at the left, with its mapped variable from mid-width after
    ''' "&gt;&gt;". Columns not marked for processing are greyed: light grey when selected, gray
    ''' otherwise.
    ''' </summary>
    Private Sub lstInputColumns_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles lstInputColumns.DrawItem
        Dim c As clsColumn = DirectCast(lstInputColumns.Items(e.Index), clsColumn)
        Dim fstyle As System.Drawing.Brush
        If CBool(e.State And DrawItemState.Selected) Then
            If c.bProcess Then fstyle = SystemBrushes.HighlightText Else fstyle = Brushes.LightGray
        Else
            If c.bProcess Then fstyle = SystemBrushes.WindowText Else fstyle = Brushes.Gray
        End If

        e.DrawBackground()
        e.Graphics.DrawString(c.sName,
                              e.Font,
                              fstyle,
                              e.Bounds.X,
                              e.Bounds.Y)
        If c.cVarItem IsNot Nothing Then

            e.Graphics.DrawString(">>  " & c.cVarItem.ToString,
                                  e.Font,
                                  fstyle,
                                  e.Bounds.X + e.Bounds.Width \ 2,
                                  e.Bounds.Y)
        End If
        e.DrawFocusRectangle()

    End Sub

#End Region

#Region "Form - Report"

    ''' <summary>
    ''' Lets the user pick a printer, then shows a preview and prints only if the preview dialog
    ''' returns OK. The page range is pinned to 1..1 and the dialog allows only "all pages".
    ''' </summary>
    Private Sub tsmPrintPreviewReport_Click(sender As System.Object, e As System.EventArgs) Handles tsmPrintPreviewReport.Click, tsbPrintPreviewReport.Click
        prnReport.DocumentName = "Report"
        prnReport.PrinterSettings.MinimumPage = 1
        prnReport.PrinterSettings.MaximumPage = 1
        prnReport.PrinterSettings.FromPage = prnReport.PrinterSettings.MinimumPage
        prnReport.PrinterSettings.ToPage = prnReport.PrinterSettings.MaximumPage
        prnReport.PrinterSettings.PrintRange = Drawing.Printing.PrintRange.AllPages

        diaPrint.AllowCurrentPage = False
        diaPrint.AllowPrintToFile = True
        diaPrint.AllowSomePages = False
        diaPrint.AllowSelection = False
        diaPrint.UseEXDialog = True
        diaPrint.Document = prnReport
        If diaPrint.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The preview renders by raising PrintPage, so pagination has to start at page 0 with
            ' the description not yet printed (-1).
            PrinterPage = 0
            NextPageStartRow = -1

            diaPrintPreview.Document = prnReport
            If diaPrintPreview.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' The preview run ended with EndPrint, which reset the counters, so this real
                ' print starts again from the first page.
                prnReport.Print()
            End If
        End If
    End Sub
    ''' <summary>
    ''' EndPrint follows every print or preview run. It leaves the counters ready for the next run
    ''' whichever way it was started.
    ''' </summary>
    Private Sub resetPrinter(sender As System.Object, p As System.Drawing.Printing.PrintEventArgs) Handles prnReport.EndPrint
        PrinterPage = 0
        NextPageStartRow = -1
    End Sub
    Private Sub tsmPrintReport_Click(sender As System.Object, e As System.EventArgs) Handles tsmPrintReport.Click, tsbPrintReport.Click

        prnReport.DocumentName = "Report"
        prnReport.PrinterSettings.MinimumPage = 1
        prnReport.PrinterSettings.MaximumPage = 1
        prnReport.PrinterSettings.FromPage = prnReport.PrinterSettings.MinimumPage
        prnReport.PrinterSettings.ToPage = prnReport.PrinterSettings.MaximumPage
        prnReport.PrinterSettings.PrintRange = Drawing.Printing.PrintRange.AllPages

        ' The counters are reset both before and after the dialog, so a run that ends early or is
        ' cancelled cannot leave a stale page count behind.
        PrinterPage = 0
        NextPageStartRow = -1

        diaPrint.AllowCurrentPage = True
        diaPrint.AllowPrintToFile = True
        diaPrint.AllowSomePages = True
        diaPrint.AllowSelection = True
        diaPrint.UseEXDialog = True
        diaPrint.Document = prnReport

        'Show Print dialog. Attempt to print if user clicks the OK button.
        If diaPrint.ShowDialog() = Windows.Forms.DialogResult.OK Then
            PrinterPage = 0
            NextPageStartRow = -1
            prnReport.Print()
        End If

    End Sub

    ''' <summary>
    ''' Sets portrait and half-inch margins once; PageSettings margins are in hundredths of an inch,
    ''' so 50 is half an inch. Afterwards bPageDefaults keeps any changes made in Page Setup from
    ''' being overwritten.
    ''' </summary>
    Private Sub SetPageDefaults()
        If bPageDefaults Then Exit Sub

        With prnReport.DefaultPageSettings
            .Landscape = False
            .Margins.Top = 50
            .Margins.Bottom = 50
            .Margins.Left = 50
            .Margins.Right = 50
        End With

        bPageDefaults = True
    End Sub

    ''' <summary>
    ''' Works out the printable area once, in thousandths of an inch. It multiplies the
    ''' hundredths-of-an-inch page values by 10, swapping paper width and height in landscape. For
    ''' portrait letter paper (850 x 1100) with 50 margins, the width is (850-100)*10 = 7500 and the
    ''' height is 10000.
    ''' </summary>
    Private Sub SetPrintArea()
        If bPrintAreaSet = True Then Exit Sub
        SetPageDefaults()
        With prnReport.DefaultPageSettings
            PrintAreaTop = .Margins.Top * 10
            PrintAreaLeft = .Margins.Left * 10
            If .Landscape = True Then
                PrintAreaHeight = (.PaperSize.Width - .Margins.Top - .Margins.Bottom) * 10
                PrintAreaWidth = (.PaperSize.Height - .Margins.Left - .Margins.Right) * 10
            Else
                PrintAreaWidth = (.PaperSize.Width - .Margins.Left - .Margins.Right) * 10
                PrintAreaHeight = (.PaperSize.Height - .Margins.Top - .Margins.Bottom) * 10
            End If
        End With

        bPrintAreaSet = True
    End Sub

    ''' <summary>
    ''' Draws one page each time it is raised. Every page gets the header and footer, the first page
    ''' adds the stand description and graph, and the rest of the space goes to the table. It sets
    ''' HasMorePages while PrintTable reports rows left over. All coordinates are in thousandths of
    ''' an inch.
    ''' </summary>
    Private Sub prnReport_PrintPage(sender As System.Object, ev As Printing.PrintPageEventArgs) Handles prnReport.PrintPage

        SetPrintArea()

        'Set graphics object to use full page area
        With ev.Graphics
            .ResetTransform()
            .CompositingQuality = CompositingQuality.HighQuality
            .InterpolationMode = InterpolationMode.HighQualityBicubic
            .SmoothingMode = SmoothingMode.HighQuality

            ' On a printer the default page unit is hundredths of an inch, so a scale of 0.1 makes
            ' one unit a thousandth of an inch. That matches the ×10 conversions below.
            .PageScale = 0.1
        End With

        'Possible to print directly to destination
        If prnReport.PrintController.IsPreview Then
            XOffset = 0
            YOffset = 0
        Else
            'get the offsets from the printing controller and
            'reverse them in graphics
            XOffset = Convert.ToInt32(ev.PageSettings.HardMarginX * -10)
            YOffset = Convert.ToInt32(ev.PageSettings.HardMarginY * -10)
        End If

        ' PrinterPage is raised before drawing, so the footer of the first page shows "Page 1".
        PrinterPage += 1

        Dim left As Single = ev.PageSettings.Margins.Left * 10
        Dim top As Single = ev.PageSettings.Margins.Top * 10

        Dim header_height As Single = 250
        Dim footer_height As Single = 250
        Const header2stand_height As Single = 250
        Const stand2graph_height As Single = 250
        Const graph_height As Single = 3000

        ' Bounds follows the page orientation, so these sizes are right in landscape too. For
        ' portrait letter with 50 margins, the table width is (850-50-50)*10 = 7500.
        Dim table_width As Single = (ev.PageSettings.Bounds.Width - ev.PageSettings.Margins.Left - ev.PageSettings.Margins.Right) * 10
        Dim table_height As Single = (ev.PageSettings.Bounds.Height - ev.PageSettings.Margins.Top - ev.PageSettings.Margins.Bottom) * 10

        ' For example, with top 500, table_height 10000 and no offset, footer_top = 500 + 10000 -
        ' 250 = 10250.
        Dim footer_top As Single = YOffset + top + table_height - footer_height
        ' The header is drawn upward from current_top, so the band between top and current_top
        ' holds the stand name and logo.
        Dim current_top As Single = YOffset + top + header_height

        PrintHeader(ev.Graphics, current_top, left + XOffset, header_height, table_width)
        PrintFooter(ev.Graphics, footer_top, left + XOffset, footer_height, table_width)

        ' PrintStandDescription and PrintGraph take table_top by reference and push it down by
        ' what they draw.
        Dim table_top As Single = current_top

        'Print the stand description only (should) fit one page
        If NextPageStartRow = -1 Then

            'Print the stand description
            PrintStandDescription(ev.Graphics, table_top, left + XOffset)

            table_top += header2stand_height

            'Print the graph
            PrintGraph(ev.Graphics, table_top, table_width, graph_height, left + XOffset)

            table_top += stand2graph_height

            ' Setting 0 marks the first-page content as done, so later pages go straight to the
            ' table.
            NextPageStartRow = 0

        End If

        'If remaining space is less than minimum for a new table, print it on the next page
        If footer_top - table_top < 2000 Then
            ' The table needs at least 2000 units (two inches) above the footer. For example, a
            ' table_top of 9000 against a footer_top of 10250 leaves 1250, so the table starts on
            ' the next page. There NextPageStartRow is 0 and no description or graph is drawn.
            ev.HasMorePages = True
            Exit Sub
        End If

        'Print the report table. PrintTable will reset NextPageStartRow and our page doc

        PrintTable(ev.Graphics, entStand, NextPageStartRow, table_top, footer_top, left + XOffset, table_width, 2)
        ' PrintTable sets the row back to 0 when every row fitted, and anything above 0 is the row
        ' where the next page resumes.
        ev.HasMorePages = NextPageStartRow > 0

    End Sub

    ''' <summary>
    ''' Draws the selected stand's name just above a rule one padding above top, with the logo at
    ''' the right edge above the rule. Measuring "A0g" gives a line height that covers both tall and
    ''' descending letters. The logo box is 375 units square, so with width 7500 it starts at left +
    ''' 7125.
    ''' </summary>
    Private Sub PrintHeader(ByVal g As System.Drawing.Graphics, ByRef top As Single, ByVal left As Single, ByVal height As Single, ByVal width As Single)

        Dim ln_padding As Single = 50
        Dim fontC As New Font("Calibri", 9)

        Dim sStand As SizeF = g.MeasureString("A0g", fontC)

        Dim stand As clsStand = lstStands.cSelectedStand

        g.DrawString(stand.ToString, fontC, Brushes.Black, left, top - sStand.Height - ln_padding)

        g.DrawLine(Pens.Black, left, top - ln_padding, left + width, top - ln_padding)

        'Draw the logo
        Dim width_logo As Single = 375
        Dim height_logo As Single = 375
        Dim logo_rect As RectangleF
        logo_rect = New RectangleF(left + width - width_logo, top - ln_padding - ln_padding - height_logo, width_logo, height_logo)
        Dim image_rect As New Rectangle(0, 0, picLogo.Width, picLogo.Height)
        ' The source rectangle uses the picture box's size in pixels.
        g.DrawImage(picLogo.Image, logo_rect, image_rect, GraphicsUnit.Pixel)

        fontC.Dispose()

    End Sub

    ''' <summary>
    ''' Splits the footer into three boxes: the date in a 1250-wide box on the left, the stand name
    ''' in a 5000-wide box centred, and the page number in a 1250-wide box on the right. With width
    ''' 7500, the centre box starts at left + 1250. The rule is drawn along the top of those boxes.
    ''' </summary>
    Private Sub PrintFooter(ByVal g As System.Drawing.Graphics, ByRef top As Single, ByVal left As Single, ByVal height As Single, ByVal width As Single)

        Dim ln_padding As Single = 50

        Dim fontC As New Font("Calibri", 9)

        Dim r_l As RectangleF
        r_l = New RectangleF(left, top + ln_padding, 1250, height - ln_padding)

        Dim r_c As RectangleF
        r_c = New RectangleF(left + (width - 5000) / 2, top + ln_padding, 5000, height - ln_padding)

        Dim r_r As RectangleF
        r_r = New RectangleF(left + width - 1250, top + ln_padding, 1250, height - ln_padding)


        Dim stand As clsStand = lstStands.cSelectedStand
        ' The date uses the abbreviated month name in the current culture.
        g.DrawString(Now.ToString("MMM d, yyyy"), fontC, Brushes.Black, r_l, fmtL)

        'Stand Identifier
        g.DrawString(stand.ToString, fontC, Brushes.Black, r_c, fmtC)
        g.DrawString("Page " & PrinterPage.ToString("0"), fontC, Brushes.Black, r_r, fmtR)
        g.DrawLine(Pens.Black, left, top + ln_padding, left + width, top + ln_padding)

        fontC.Dispose()

    End Sub

    ''' <summary>
    ''' Prints the description lines before the first line containing "++++++", dropping trailing
    ''' blank lines. Each line takes 125 units, and top moves down by that much per line. For
    ''' example, lines "A","B","","++++++","X" stop at index 3, back up to 2, skip the blank and
    ''' print A and B, moving top by 250. With no marker the whole text is used, and an empty box
    ''' prints nothing.
    ''' </summary>
    Private Sub PrintStandDescription(ByVal g As System.Drawing.Graphics, ByRef top As Single, ByVal left As Single)

        Dim aLines As String() = txtStandDescription.Lines
        Dim fontDesc As New Font("Courier New", 8)

        'Determine last line of stand description
        Dim last_desc_line As Integer = 0
        ' String.Contains is an ordinal match, so Option Compare Text does not affect the marker
        ' search.
        Do While last_desc_line <= aLines.GetUpperBound(0) AndAlso Not aLines(last_desc_line).Contains("++++++")
            last_desc_line += 1
            If last_desc_line > aLines.GetUpperBound(0) Then Exit Do
        Loop

        last_desc_line -= 1
        Do While last_desc_line >= 0 AndAlso aLines(last_desc_line) = ""
            last_desc_line -= 1
        Loop

        For i As Integer = 0 To last_desc_line
            g.DrawString(aLines(i), fontDesc, Brushes.Black, left, top)
            top += 125
        Next

        fontDesc.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the stand graph into a box GraphWidth by GraphHeight at top. It moves top down only
    ''' when a graph exists, so without one the table follows the description directly.
    ''' </summary>
    Private Sub PrintGraph(ByVal g As System.Drawing.Graphics, ByRef top As Single, ByVal GraphWidth As Single, ByVal GraphHeight As Single, ByVal MarginLeft As Single)

        'Draw the graph
        Dim r_graph As RectangleF = New RectangleF(MarginLeft, top, GraphWidth, GraphHeight)

        Dim iGraph As Double = 1

        If cStandGraph IsNot Nothing Then
            DrawYieldGraph(g, cStandGraph, iGraph, r_graph, 10)

            top += GraphHeight

        End If

    End Sub

    ''' <summary>
    ''' Draws the header cells and level-0 group bands for ent, then its rows from StartingRow until
    ''' the next row would pass ReportBottom. When the columns are wider than the report, everything
    ''' is scaled by ReportWidth / total width. For example, columns totalling 10000 on a 7500-wide
    ''' page give 0.75, 4.5pt header text, 5.25pt body text and rows 131.25 high. On return
    ''' StartingRow holds the row to resume from, or 0 when all rows were printed.
    ''' </summary>
    Private Sub PrintTable(ByVal g As System.Drawing.Graphics,
                           ByVal ent As enTable,
                           ByRef StartingRow As Integer, ByRef top As Single, ByVal ReportBottom As Single, ByVal ReportLeft As Single, ByVal ReportWidth As Single,
                           Optional ByVal dRowModulus As Double = 0)

        Dim dTextFontSize As Single = 1
        Dim iRowHeightFactor As Single = 175

        'Calculate a total table width that fits the report
        Dim table_widths As Single = 0

        For column As Integer = 0 To ent.Columns.Count - 1
            table_widths += ent.Columns(column).Width
        Next

        If table_widths > ReportWidth Then dTextFontSize = ReportWidth / table_widths

        Dim fontReportHeader As New Font("Calibri", 6 * dTextFontSize, FontStyle.Bold)
        Dim fontReportText As New Font("Calibri", 7 * dTextFontSize)

        Dim x_pos As Single = 0

        Dim rHeaders(ent.Columns.Count - 1) As RectangleF
        Dim rHeadersGroup0 As Single = ent.HeaderGroupHeight0 * dTextFontSize
        Dim rHeadersGroup1 As Single = ent.HeaderGroupHeight1 * dTextFontSize
        Dim rGroupHeaders(-1) As RectangleF

        Dim nGroupFirstCol As Integer = -1
        Dim bg As New SolidBrush(Color.FromArgb(Convert.ToInt32("FFF2F2EE", 16)))
        'Calculate positions of Headers
        For col As Integer = 0 To ent.Columns.Count - 1

            rHeaders(col) = New RectangleF
            rHeaders(col).Y = top
            rHeaders(col).Height = ent.HeaderHeight * dTextFontSize
            ' x_pos adds up unscaled widths and is scaled only here, so cells stay next to each
            ' other after scaling.
            rHeaders(col).X = ReportLeft + x_pos * dTextFontSize
            rHeaders(col).Width = ent.Columns(col).Width * dTextFontSize

            'Resize current header to account for group header
            If ent.Columns(col).cColumnGroup0 IsNot Nothing Then
                rHeaders(col).Y += rHeadersGroup0
                rHeaders(col).Height -= rHeadersGroup0
            End If

            'If beginning new group, record which column
            If nGroupFirstCol = -1 AndAlso ent.Columns(col).cColumnGroup0 IsNot Nothing Then
                nGroupFirstCol = col
                'if this is the last column of the group
            ElseIf nGroupFirstCol = -1 OrElse col = ent.Columns.Count - 1 OrElse
                   ent.Columns(col).cColumnGroup0 IsNot ent.Columns(nGroupFirstCol).cColumnGroup0 Then

                If nGroupFirstCol <> -1 OrElse col = ent.Columns.Count - 1 Then

                    Dim iTemp As Integer = col - 1
                    If col = ent.Columns.Count - 1 Then iTemp = col
                    ' rGroupHeaders starts empty (upper bound -1) and grows by one for each group
                    ' band drawn.
                    ReDim Preserve rGroupHeaders(rGroupHeaders.GetUpperBound(0) + 1)
                    rGroupHeaders(rGroupHeaders.GetUpperBound(0)) = New RectangleF(rHeaders(nGroupFirstCol).X, top, rHeaders(iTemp).X + rHeaders(iTemp).Width - rHeaders(nGroupFirstCol).X, rHeadersGroup0)
                    g.FillRectangle(bg, rGroupHeaders(rGroupHeaders.GetUpperBound(0)))
                    g.DrawString(ent.Columns(nGroupFirstCol).cColumnGroup0.sName,
                                 fontReportHeader,
                                 Brushes.Black,
                                 rGroupHeaders(rGroupHeaders.GetUpperBound(0)),
                                 fmtC)

                    If col <> ent.Columns.Count - 1 Then
                        ' The column that ended the previous group starts the next one if it
                        ' belongs to a group.
                        If ent.Columns(col).cColumnGroup0 Is Nothing Then nGroupFirstCol = -1 Else nGroupFirstCol = col
                    End If
                End If

            End If

            'if the current column is in a column group 
            'Remove space for the second group header level
            If ent.Columns(col).cColumnGroup1 IsNot Nothing Then
                rHeaders(col).Y += rHeadersGroup1
                rHeaders(col).Height -= rHeadersGroup1
            End If

            x_pos += ent.Columns(col).Width

            g.FillRectangle(bg, rHeaders(col))

            'Write to our custom page
            Dim temp2 As String = ent.Columns(col).sTitle
            ' Units go on a second line in brackets under the title.
            If ent.Columns(col).sUnits <> "" Then temp2 &= vbNewLine & "(" & ent.Columns(col).sUnits & ")"
            g.DrawString(temp2, fontReportHeader, Brushes.Black, rHeaders(col), fmtC)

        Next

        ' Outlines are drawn after every fill so the fills cannot cover the borders.
        g.DrawRectangles(Pens.Black, rHeaders)
        g.DrawRectangles(Pens.Black, rGroupHeaders)

        Dim row_height As Single = iRowHeightFactor * dTextFontSize

        ' The header rectangles are reused as row cells, first moved to sit just below the header
        ' and resized to one row height.
        For col As Integer = 0 To ent.Columns.Count - 1
            rHeaders(col).Y += rHeaders(col).Height
            rHeaders(col).Height = row_height
        Next

        Dim countedToEnd As Boolean = False
        For row As Integer = StartingRow To ent.Rows.Count - 1

            Dim currentRowModulas As Double = -1.0
            ' TryParse sets the value to 0 on failure, so a row whose first cell is not a number
            ' still passes the filter below.
            Double.TryParse(ent.Rows(row).sValues(0), currentRowModulas)

            ' With dRowModulus 2, as PrintPage passes, first-column values 10, 11 and 12 print
            ' only 10 and 12, and 10.5 is skipped because 10.5 Mod 2 = 0.5. A modulus of 0 or less
            ' prints every row.
            If dRowModulus <= 0 OrElse currentRowModulas Mod dRowModulus = 0 Then

                ' The 50-unit allowance keeps the last row clear of the footer. The row that does
                ' not fit is kept so the next page starts with it.
                If rHeaders(0).Y + rHeaders(0).Height + 50 > ReportBottom Then
                    countedToEnd = True
                    StartingRow = row
                    Exit For
                End If

                For col As Integer = 0 To ent.Columns.Count - 1

                    ' Exact zero cells written as "0.0" are greyed; other zero forms such as "0"
                    ' or "0.00" are drawn in black.
                    If ent.Rows(row).sValues(col) = "0.0" Then
                        g.DrawString(ent.Rows(row).sValues(col), fontReportText, Brushes.LightGray, rHeaders(col), fmtR)
                    Else
                        g.DrawString(ent.Rows(row).sValues(col), fontReportText, Brushes.Black, rHeaders(col), fmtR)
                    End If
                    g.DrawRectangles(Pens.Black, New RectangleF() {rHeaders(col)})

                    rHeaders(col).Y += rHeaders(col).Height

                Next

            End If
        Next
        ' Reaching the end of the rows resets StartingRow to 0, which PrintPage reads as "no more
        ' pages".
        If countedToEnd = False Then StartingRow = 0

        fontReportHeader.Dispose()
        fontReportText.Dispose()
        bg.Dispose()
    End Sub

    ''' <summary>
    ''' Applies the page defaults first, so the dialog opens on them, then lets the user edit
    ''' prnReport's own default page settings. PrintPage reads margins and bounds from each page's
    ''' settings, so changes made here reach the next printout.
    ''' </summary>
    Private Sub tsmPageSetup_Click(sender As System.Object, e As System.EventArgs) Handles tsmPageSetup.Click, tsbPageSetup.Click

        SetPrintArea()

        diaPageSetup.Document = prnReport
        diaPageSetup.AllowPrinter = True
        diaPageSetup.PrinterSettings = prnReport.PrinterSettings
        diaPageSetup.PageSettings = prnReport.DefaultPageSettings
        diaPageSetup.ShowDialog()

    End Sub

#End Region

#Region "Stands - Panel"

    ''' <summary>
    ''' When the compare group is shown, the description group moves below it and shrinks to the
    ''' rest of grpEditFert's height. Otherwise it takes grpEditFert's exact location and size.
    ''' </summary>
    Private Sub tsmCompare_Click(sender As System.Object, e As System.EventArgs) Handles tsmCompare.Click
        grpCompare.Visible = tsmCompare.Checked
        If tsmCompare.Checked Then
            grpStandDesc.Top = grpCompare.Height + 4
            grpStandDesc.Size = New Size(grpStandDesc.Size.Width, grpEditFert.Height - grpStandDesc.Top)
        Else
            grpStandDesc.Location = grpEditFert.Location
            grpStandDesc.Size = grpEditFert.Size
        End If
    End Sub

    ''' <summary>
    ''' The menu item and toolbar button copy each other's state. Setting Checked to the value it
    ''' already has raises no further CheckedChanged, so the pair does not loop.
    ''' </summary>
    Private Sub tsmLargeGraph_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tsmLargeGraph.CheckedChanged
        tsbLargeGraph.Checked = tsmLargeGraph.Checked
    End Sub

    ''' <summary>
    ''' Also runs when the split container resizes, so the graph panel is re-laid out and redrawn at
    ''' the new size. The large mode fills Panel2; the small mode sits to the right of the list and
    ''' description group, 362 high.
    ''' </summary>
    Private Sub tsbLargeGraph_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tsbLargeGraph.CheckedChanged, sptStands.Resize
        tsmLargeGraph.Checked = tsbLargeGraph.Checked

        ' The panel is hidden while it is moved and redrawn, and brought to the front so the large
        ' mode covers the controls beneath it.
        pnlStandGraph.Visible = False
        pnlStandGraph.BringToFront()
        If tsbLargeGraph.Checked Then
            pnlStandGraph.Location = New Drawing.Point(0, 0)
            pnlStandGraph.Size = New Size(sptStands.Panel2.Width, sptStands.Panel2.Height)
        Else
            pnlStandGraph.Location = New Drawing.Point(lstStand.Width + lstStand.Left * 3 + grpStandDesc.Width, lstStand.Top - 10)
            pnlStandGraph.Size = New Size(sptStands.Panel2.Width - pnlStandGraph.Location.X, 362)
        End If


        ' A panel 100 or less in either direction stays hidden. Above that, each side is raised to
        ' at least 200, so 150 wide becomes 200.
        If pnlStandGraph.Height > 100 And pnlStandGraph.Width > 100 Then

            If pnlStandGraph.Width < 200 Then pnlStandGraph.Width = 200
            If pnlStandGraph.Height < 200 Then pnlStandGraph.Height = 200

            ' The old bitmap and its Graphics are disposed before new ones sized to the panel
            ' replace them.
            If gGraphStands IsNot Nothing Then gGraphStands.Dispose()
            If bGraphStands IsNot Nothing Then bGraphStands.Dispose()
            bGraphStands = New Bitmap(pnlStandGraph.Width, pnlStandGraph.Height)
            gGraphStands = Graphics.FromImage(bGraphStands)
            gGraphStands.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            gGraphStands.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            gGraphStands.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            gGraphStands.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

            updateYieldGraph(bGraphStands, gGraphStands, pnlStandGraph, 1)

            pnlStandGraph.Visible = True

        Else
            pnlStandGraph.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Has no Handles clause. Toggling the menu item starts the CheckedChanged chain that syncs the
    ''' button and re-lays out the graph.
    ''' </summary>
    Private Sub cmdStandZoom_Click(sender As System.Object, e As System.EventArgs)
        tsmLargeGraph.Checked = Not tsmLargeGraph.Checked
    End Sub

    ''' <summary>
    ''' ShowHideMap runs only from this handler, so the menu item reaches it by changing the
    ''' button's state.
    ''' </summary>
    Private Sub tsbStandShowMap_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tsbStandShowMap.CheckedChanged
        tsmMap.Checked = tsbStandShowMap.Checked
        ShowHideMap()
    End Sub

    Private Sub tsmMap_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles tsmMap.CheckedChanged
        tsbStandShowMap.Checked = tsmMap.Checked
    End Sub

    ''' <summary>
    ''' Showing the map moves the display panel down to 200 and the stand list to 320. Hiding it
    ''' puts them back at 0 and 120. Either way the list then fills the rest of Panel1's height.
    ''' </summary>
    Private Sub ShowHideMap()
        If tsbStandShowMap.Checked Then
            pnlDisplay.Top = 200
            pnlMap.Visible = True
            lstStands.Top = 320
        Else
            pnlDisplay.Top = 0
            pnlMap.Visible = False
            lstStands.Top = 120
        End If

        'Adjust height of stand list
        lstStands.Height = sptStands.Panel1.Height - lstStands.Top

    End Sub

    ''' <summary>
    ''' Fills the report list from the chosen range and shows its span. For example, min 0, max 10,
    ''' step 2 with six values reads "0 to 10 step 2   (6 calculations)".
    ''' </summary>
    Private Sub cmbTableRange_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbTableRange.SelectedIndexChanged
        lstRangeReport.Items.Clear()
        glbRange = cmbTableRange.SelectedItem
        If glbRange IsNot Nothing Then
            lstRangeReport.Items.AddRange(glbRange.cReportItem)

            lblGraphRangeInfo.Text = glbRange.dMin.ToString & " to " & glbRange.dMax.ToString & " step " & glbRange.dInc.ToString & "   (" & glbRange.dValues.Count.ToString & " calculations)"

        End If
    End Sub

    ''' <summary>
    ''' An index below 0 means there is no item to draw, so nothing is drawn.
    ''' </summary>
    Private Sub cmbTableRange_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles cmbTableRange.DrawItem
        If e.Index < 0 Then Exit Sub
        Dim r As clsRange = DirectCast(cmbTableRange.Items(e.Index), clsRange)
        e.DrawBackground()
        Dim y As Single = e.Bounds.Height \ 2
        ' Draw the Words
        Dim iStringWidth As Single = 0
        ' The words are drawn side by side with a 10-pixel gap. Their widths are measured with the
        ' combo's own font.
        For Each word As String In r.words
            e.Graphics.DrawString(word, e.Font, SystemBrushes.WindowText, e.Bounds.X + iStringWidth, e.Bounds.Y)
            iStringWidth += e.Graphics.MeasureString(word, cmbTableRange.Font).Width
            iStringWidth += 10
        Next

        e.DrawFocusRectangle()

    End Sub
    ''' <summary>
    ''' Redraws the stand graph into the existing bitmap when the global-scale button changes state.
    ''' </summary>
    Private Sub tsbGraphGlobalScale_Click(sender As System.Object, e As System.EventArgs) Handles tsbGraphGlobalScale.CheckedChanged
        updateYieldGraph(bGraphStands, gGraphStands, pnlStandGraph, 1)
    End Sub

    ''' <summary>
    ''' Clicking the graph toggles between the small and large layouts through the toolbar button's
    ''' CheckedChanged handler.
    ''' </summary>
    Private Sub pnlStandGraph_Click(sender As Object, e As System.EventArgs) Handles pnlStandGraph.Click
        tsbLargeGraph.Checked = Not tsbLargeGraph.Checked
    End Sub

#End Region

End Class
