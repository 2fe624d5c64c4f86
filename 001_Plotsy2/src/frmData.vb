' Displays one data source in a window with three parts: its header text, a list of run
' information, and a grid of its imported columns. It also copies the grid to the clipboard or
' exports the source to a delimited text file. ShowRunData fills the header and the run list and
' starts a timer, whose first tick turns itself off and calls PopulateTable, so the grid is filled
' after the form appears. PopulateTable and ExportASCII walk Data the same way: the first
' dimension is source columns, the second is rows, columns not flagged in ColImported are skipped,
' iDStoAI maps each kept column to its app-info column, BADVAL prints as "--", and lookup fields
' print as words. Option Compare Text makes string comparisons in this file case-insensitive.
Option Compare Text

Public Class frmData
    ''' <summary>
    ''' The source shown and exported here; ShowRunData, PopulateTable and the Export menu all read
    ''' it without a null check, so it must be set before they run.
    ''' </summary>
    Friend curDataSource As modData.clsDataSource

    Private Sub frmData_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dispose()

    End Sub
    Private Sub tsCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmCopy.Click, tsbCopy.Click
        ' The clipboard gets the header text, a newline, then the grid with a column-header row,
        ' each field separated by modPlotsy2.tab.
        Dim s As String = ""
        TableToText(s, modPlotsy2.tab, True)
        Clipboard.Clear()
        Clipboard.SetText(Me.txtHeader.Text & modPlotsy2.nl & s)
    End Sub

    ''' <summary>
    ''' Appends to txt rather than replacing it. Header text includes the units, for example "Temp
    ''' (C)". An empty cell still gets its delimiter, so fields stay aligned: a row of 0, Nothing, 5
    ''' gives "0", delim, delim, "5".
    ''' </summary>
    Private Sub TableToText(ByRef txt As String, ByVal delim As String, ByVal ColumnHeaders As Boolean)
        Dim s As String = ""
        If ColumnHeaders Then
            s = grdData.Columns(0).HeaderText
            For x As Integer = 1 To grdData.Columns.Count - 1
                s &= delim & grdData.Columns(x).HeaderText
            Next
            txt &= s & modPlotsy2.nl
        End If
        For iRow As Integer = 0 To grdData.Rows.Count - 1
            s = ""
            ' The first cell has no leading delimiter and each later cell is prefixed by one, so n
            ' cells yield n-1 delimiters.
            If grdData.Rows(iRow).Cells(0).Value IsNot Nothing Then s = grdData.Rows(iRow).Cells(0).Value.ToString
            For iCol As Integer = 1 To grdData.Rows(iRow).Cells.Count - 1
                s &= delim
                If grdData.Rows(iRow).Cells(iCol).Value IsNot Nothing Then s &= grdData.Rows(iRow).Cells(iCol).Value.ToString
            Next
            txt &= s & modPlotsy2.nl
        Next
    End Sub

    Private Sub tsmClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmClose.Click
        Me.Close()

    End Sub

    Private Sub tsmExportAscii_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmExportAscii.Click
        ExportASCII(curDataSource)
    End Sub

    Private Sub frmData_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The owner-drawn list's row height is scaled by modPlotsy2.scl.
        lstRunInfo.ItemHeight *= modPlotsy2.scl

        ' Uses the main form's help namespace, so help here opens the same help file.
        Me.hlp.HelpNamespace = My.Forms.frmPlotsy2.hlp.HelpNamespace
    End Sub

    Private Sub lstRunInfo_DrawItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstRunInfo.DrawItem
        ' An index of -1 means there is no item to draw.
        If e.Index = -1 Then Exit Sub
        e.DrawBackground()
        ' The description is drawn in a fixed 160-pixel-wide box and the value from x+160 across
        ' the rest of the row; longer descriptions are clipped.
        Dim iTab As Integer = 160
        Dim f As Brush
        ' Selected rows get white text over the highlight that DrawBackground paints.
        If Convert.ToBoolean(e.State And DrawItemState.Selected) Then
            f = Brushes.White
        Else
            f = Brushes.Black
        End If
        ' Adding a trailing tab ensures Split returns at least two parts, so sSplit(1) exists.
        ' "Operator" becomes {"Operator", ""}. With extra tabs, only the first two parts are
        ' drawn.
        Dim sSplit() As String = (lstRunInfo.Items(e.Index).ToString & modPlotsy2.tab).Split(CChar(modPlotsy2.tab))
        e.Graphics.DrawString(sSplit(0), Me.Font, f, New RectangleF(e.Bounds.X, e.Bounds.Y, iTab, e.Bounds.Height))
        e.Graphics.DrawString(sSplit(1), Me.Font, f, New RectangleF(e.Bounds.X + iTab, e.Bounds.Y, e.Bounds.Width - iTab, e.Bounds.Height))
        e.DrawFocusRectangle()

    End Sub

    Friend Sub ShowRunData()
        ' Starts the one-shot timer that fills the grid after this returns.
        timStart.Enabled = True
        ' The header pane collapses when the header is empty or only whitespace.
        SplitContainer2.Panel2Collapsed = curDataSource.Header.Trim = ""
        txtHeader.Text = curDataSource.Header
        lstRunInfo.Items.Clear()
        ' Descriptions and values are paired by index, and the shorter array sets the count. With
        ' 5 descriptions and 3 values, items 0 to 2 are listed. The tab joining them is what
        ' DrawItem splits on.
        Dim iIndexMax As Integer = Math.Min(curDataSource.cAppInfo.cRun.GetUpperBound(0), curDataSource.sRunInfo.GetUpperBound(0))
        For i As Integer = 0 To iIndexMax
            lstRunInfo.Items.Add(curDataSource.cAppInfo.cRun(i).desc & modPlotsy2.tab & curDataSource.sRunInfo(i))
        Next
        ' Clears any selection and puts the caret at the start.
        txtHeader.SelectionLength = 0
        txtHeader.SelectionStart = 0
        Me.Text = "View Data Source - " & curDataSource.cAppInfo.AppType & " - " & curDataSource.ToString

    End Sub

    Friend Sub PopulateTable()
        ' Lets pending paint messages run before the long fill starts.
        System.Windows.Forms.Application.DoEvents()
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        grdData.Enabled = False
        Dim sUnits As String
        grdData.Columns.Clear()
        grdData.Rows.Clear()
        grdData.RowHeadersWidth = 80
        grdData.TopLeftHeaderCell.Value = "Row"
        For iDSCol As Integer = 0 To curDataSource.Data.GetUpperBound(0)
            ' Grid columns appear in source-column order, but only for imported columns. The
            ' header is "name (units)", or just the name when there are no units.
            If curDataSource.ColImported(iDSCol) Then
                Dim iAppInfoCol As Integer = curDataSource.iDStoAI(iDSCol)
                sUnits = ""
                If curDataSource.cAppInfo.cCol(iAppInfoCol).units <> "" Then sUnits = " (" & curDataSource.cAppInfo.cCol(iAppInfoCol).units & ")"
                Dim name As String = curDataSource.cAppInfo.cCol(iAppInfoCol).name
                grdData.Columns.Add(name, name & sUnits)
            End If
        Next
        grdData.SuspendLayout()
        ' Grid row i holds source row i, and its row header shows i starting from 0.
        For iDSRow As Integer = 0 To curDataSource.Data.GetUpperBound(1)
            grdData.Rows.Add()
            ' Done once, at row 100: layout resumes and DoEvents runs so the first rows show and
            ' the form responds. The remaining rows are then added with layout suspended again.
            If iDSRow = 100 Then
                grdData.ResumeLayout()
                Me.Cursor = System.Windows.Forms.Cursors.Default
                System.Windows.Forms.Application.DoEvents()
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                grdData.SuspendLayout()
            End If
            ' iC advances only on imported columns, so it matches the grid columns added above.
            ' With flags {imported, not, imported}, source columns 0 and 2 fill grid cells 0 and
            ' 1.
            Dim iC As Integer = -1
            For iDSCol As Integer = 0 To curDataSource.Data.GetUpperBound(0)
                If curDataSource.ColImported(iDSCol) > 0 Then
                    Dim iAppInfoCol As Integer = curDataSource.iDStoAI(iDSCol)
                    iC += 1
                    ' A stored BADVAL is shown as "--" rather than as a number.
                    If curDataSource.Data(iDSCol, iDSRow) = BADVAL Then
                        grdData.Rows(iDSRow).Cells(iC).Value = "--"
                    Else
                        ' Lookup fields store a word index as a number; CInt rounds it and the
                        ' result selects an entry from Words.
                        If curDataSource.cAppInfo.cLookup(iAppInfoCol).FieldType = modAppInfo.eFieldType.lookup Then
                            grdData.Rows(iDSRow).Cells(iC).Value = curDataSource.cAppInfo.cLookup(iAppInfoCol).Words(CInt(curDataSource.Data(iDSCol, iDSRow)))
                        Else
                            grdData.Rows(iDSRow).Cells(iC).Value = curDataSource.Data(iDSCol, iDSRow)
                        End If
                    End If
                End If
            Next
            grdData.Rows(iDSRow).HeaderCell.Value = iDSRow.ToString("0")
        Next
        grdData.ResumeLayout()
        grdData.Enabled = True
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' If the options dialog returns OK, the checked option picks the delimiter and file filter.
    ''' After a save-file prompt, the whole text is built in memory and written at once with
    ''' WriteAllText, which replaces any existing file.
    ''' </summary>
    Friend Sub ExportASCII(ByVal cDS As modData.clsDataSource)
        Dim ofrmExport As New frmExport
        Dim ofd As DialogResult
        Dim s As String
        ofd = ofrmExport.ShowDialog()
        If ofd = Windows.Forms.DialogResult.OK Then
            Dim delim As String = ""

            Dim FilterText As String = ""
            If ofrmExport.optDelTab.Checked Then
                delim = modPlotsy2.tab
                FilterText = "Tab delimited text (TXT)|*.txt"
            ElseIf ofrmExport.optDelComma.Checked Then
                delim = ","
                FilterText = "Comma Seperated Values (CSV)|*.csv"
            ElseIf ofrmExport.optDelSpace.Checked Then
                delim = " "
                FilterText = "Text File (TXT)|*.txt"
            ElseIf ofrmExport.optDelOther.Checked Then
                delim = ofrmExport.txtDelOther.Text
                FilterText = "Text File (TXT)|*.txt"
            End If
            Dim ofdg As New SaveFileDialog

            s = ""

            ofdg.Filter = FilterText
            ofdg.FilterIndex = 1
            ' The suggested name is the last-used path plus the source name passed through
            ' FixFilename.
            ofdg.FileName = modPlotsy2.pathLastUser & modData.FixFilename(cDS.ToString)
            ofdg.Title = "Export Data Source Data"
            If ofdg.ShowDialog() = DialogResult.OK Then
                ' Output order is the header, then run-info values one per line followed by a
                ' blank line, then the column-header row, then the data rows. Only values are
                ' exported for run info, not their descriptions.
                If ofrmExport.chkHeader.Checked Then
                    s &= cDS.Header & modPlotsy2.nl
                End If
                If ofrmExport.chkRunInfo.Checked Then
                    For iRunInfoIndex As Integer = 0 To cDS.sRunInfo.GetUpperBound(0)
                        s &= cDS.sRunInfo(iRunInfoIndex) & modPlotsy2.nl
                    Next
                    s &= modPlotsy2.nl
                End If
                If ofrmExport.chkColumnHeaders.Checked Then
                    ' Same iC scheme as PopulateTable: the delimiter goes before every field
                    ' except the first in the line.
                    Dim iC As Integer = -1
                    For iDSCol As Integer = 0 To cDS.Data.GetUpperBound(0)
                        If cDS.ColImported(iDSCol) Then
                            Dim iAppInfoCol As Integer = cDS.iDStoAI(iDSCol)
                            iC += 1
                            If iC <> 0 Then
                                s &= delim
                            End If
                            s &= cDS.cAppInfo.cCol(iAppInfoCol).name
                            If cDS.cAppInfo.cCol(iAppInfoCol).units <> "" Then
                                s &= " (" & cDS.cAppInfo.cCol(iAppInfoCol).units & ")"
                            End If
                        End If
                    Next
                    s &= modPlotsy2.nl
                End If
                For iDSRow As Integer = 0 To cDS.Data.GetUpperBound(1)
                    Dim iC As Integer = -1
                    For iDSCol As Integer = 0 To cDS.Data.GetUpperBound(0)
                        If cDS.ColImported(iDSCol) > 0 Then
                            Dim iAppInfoCol As Integer = cDS.iDStoAI(iDSCol)
                            iC += 1
                            If iC <> 0 Then
                                s &= delim
                            End If
                            ' Cells are rendered as in the grid: BADVAL as "--", lookup indexes as
                            ' words, and other values through ToString.
                            If cDS.Data(iDSCol, iDSRow) = BADVAL Then
                                s &= "--"
                            Else
                                If cDS.cAppInfo.cLookup(iAppInfoCol).FieldType = modAppInfo.eFieldType.lookup Then
                                    s &= cDS.cAppInfo.cLookup(iAppInfoCol).Words(CInt(cDS.Data(iDSCol, iDSRow)))
                                Else
                                    s &= cDS.Data(iDSCol, iDSRow).ToString
                                End If
                            End If
                        End If
                    Next
                    s &= modPlotsy2.nl
                Next
                IO.File.WriteAllText(ofdg.FileName, s)
            End If
        End If
        ' Runs whether the dialogs were confirmed or cancelled.
        ofrmExport.Dispose()

    End Sub

    Private Sub timStart_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles timStart.Tick
        ' Turned off first so the grid is filled only once per ShowRunData call.
        timStart.Enabled = False
        Me.PopulateTable()

    End Sub
End Class
