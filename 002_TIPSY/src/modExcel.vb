' Exports a table to a new Excel workbook through COM interop. It skips columns that are Nothing
' and writes a two-row header, with group names in row 1 and column titles in row 2, followed by
' one sheet row per table row. It then styles the cells and sets up printing. The thread culture
' is switched to en-US during the export and restored afterwards. ReleaseObject and a forced
' garbage collection then free the COM objects.
Option Compare Text

Imports Microsoft.Office.Interop

Module modExcel
  Friend Sub tableToExcel(eT As enTable, projectName As String)
    Dim xlApp As New Excel.Application()

    If xlApp IsNot Nothing Then
      Dim xlWorkBook As Excel.Workbook = Nothing
      Dim xlWorkSheet As Excel.Worksheet = Nothing
      Dim oldCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture

      Try
        'build list of columns to visible columns
        Dim iVisibleCols(eT.Columns.Count - 1) As Integer
        Dim iColCnt As Integer = 0
        Dim i As Integer

        For i = 0 To eT.Columns.Count - 1
          If eT.Columns(i) IsNot Nothing Then
            iVisibleCols(iColCnt) = i
            iColCnt += 1
          End If
        Next

        ReDim Preserve iVisibleCols(iColCnt - 1)

        Dim sColName(iColCnt - 1) As String

        ' Sets the culture so values reach Excel in en-US format. The previous culture is restored
        ' when the export ends.
        System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

        Dim missing As Object = System.Reflection.Missing.Value

        xlWorkBook = xlApp.Workbooks.Add(missing)

        xlWorkSheet = CType(xlWorkBook.Worksheets(1), Excel.Worksheet)

        ' iRow ends at 2, so the titles go in row 2 and row 1 is left for group names.
        Dim iRow As Integer = 0

        iRow += 1

        iRow += 1

        xlWorkSheet.Range("A1").RowHeight = 30
        xlWorkSheet.Range("A2").RowHeight = 30

        Dim sColA1 As String = ""
        Dim iCol As Integer

        For iCol = 0 To iVisibleCols.GetUpperBound(0)
          'write the column headers
          Dim sTitle As String = eT.Columns(iVisibleCols(iCol)).sTitle

          If eT.Columns(iVisibleCols(iCol)).sUnits <> "" Then
            sTitle = sTitle & vbCrLf & "(" & eT.Columns(iVisibleCols(iCol)).sUnits & ")"
          End If

          xlWorkSheet.Cells(iRow, iCol + 1) = sTitle

          ' Builds an A1 column letter. Column 0 gives "A", 26 gives "AA" and 51 gives "AZ".
          If iCol > 25 Then
            sColA1 = Chr(iCol \ 26 + 64)
          Else
            sColA1 = ""
          End If

          sColA1 &= Chr(iCol Mod 26 + 65)

          sColName(iCol) = sColA1


          xlWorkSheet.Range(sColA1 & "1").ColumnWidth = eT.Columns(iVisibleCols(iCol)).Width / 73.7
        Next

        'merge the columns group cells
        Dim cGroup As enTable.clsTableColumnGroup = Nothing
        Dim iGroupStartColIndex As Integer = -1

        ' Merges runs of adjacent columns that share the same group object across row 1. For
        ' groups G, G, none and H, this merges A1:B1, C1:C2 and D1.
        For iCol = 0 To iVisibleCols.GetUpperBound(0)
          If cGroup IsNot Nothing Then
            If eT.Columns(iVisibleCols(iCol)).cColumnGroup0 IsNot cGroup Then
              xlWorkSheet.Range(sColName(iGroupStartColIndex) & "1", sColName(iCol - 1) & "1").Merge()

              If eT.Columns(iVisibleCols(iCol)).cColumnGroup0 IsNot Nothing Then
                xlWorkSheet.Cells(1, iCol + 1) = eT.Columns(iVisibleCols(iCol)).cColumnGroup0.sName
                cGroup = eT.Columns(iVisibleCols(iCol)).cColumnGroup0
                iGroupStartColIndex = iCol
              End If
            End If

          ElseIf eT.Columns(iVisibleCols(iCol)).cColumnGroup0 IsNot Nothing Then
            xlWorkSheet.Cells(1, iCol + 1) = eT.Columns(iVisibleCols(iCol)).cColumnGroup0.sName
            cGroup = eT.Columns(iVisibleCols(iCol)).cColumnGroup0
            iGroupStartColIndex = iCol
          End If

          ' An ungrouped column spans both header rows and ends any open group.
          If eT.Columns(iVisibleCols(iCol)).cColumnGroup0 Is Nothing Then
            xlWorkSheet.Range(sColName(iCol) & "1", sColName(iCol) & "2").Merge()
            cGroup = Nothing
          End If
        Next

        ' A group still open at the last column has not been merged inside the loop, so it is
        ' merged here.
        If cGroup IsNot Nothing Then
          xlWorkSheet.Range(sColName(iGroupStartColIndex) & "1", sColName(sColName.GetUpperBound(0)) & "1").Merge()

        End If

        ' After the header loop, sColA1 holds the letter of the last visible column.
        Dim sRange1 As String = "A1:" & sColA1 & "2"

        With xlWorkSheet.Range(sRange1).Font
          .Name = "Calibri"
          .Bold = True
          .Size = 9
        End With

        With xlWorkSheet.Range(sRange1)
          .WrapText = True
          .HorizontalAlignment = Excel.XlHAlign.xlHAlignCenter
          .VerticalAlignment = Excel.XlVAlign.xlVAlignCenter
          .Interior.Color = Color.LightBlue
          .Borders.LineStyle = Excel.XlLineStyle.xlContinuous
          .Borders.Color = Color.DarkBlue
        End With

        ' Data starts at row 3, and each cell is written from the row's string value for that
        ' column.
        For i = 0 To eT.Rows.Count - 1
          iRow += 1
          For iCol = 0 To iVisibleCols.GetUpperBound(0)
            xlWorkSheet.Cells(iRow, iCol + 1) = eT.Rows(i).sValues(iVisibleCols(iCol))
          Next
        Next

        ' The print area covers the headers and all data rows.
        Dim sRange2 As String = "A1:" & sColA1 & iRow.ToString

        sRange1 = "A3:" & sColA1 & iRow.ToString

        With xlWorkSheet.Range(sRange1).Font
          .Name = "Calibri"
          .Size = 9
        End With

        With xlWorkSheet.Range(sRange1)
          .Borders.LineStyle = Excel.XlLineStyle.xlContinuous
          .Borders.Color = Color.DarkBlue
        End With

        ' Excel is made visible only after the data is written. The Catch block relies on this to
        ' tell whether to quit a hidden instance.
        xlApp.Visible = True
        xlWorkSheet.PageSetup.PrintArea = sRange2
        xlWorkSheet.PageSetup.Zoom = False
        xlWorkSheet.PageSetup.FitToPagesWide = 1
        ' False here removes the page limit for height, so the sheet fits one page wide and runs
        ' as many pages tall as needed.
        xlWorkSheet.PageSetup.FitToPagesTall = False
        xlWorkSheet.PageSetup.Orientation = Excel.XlPageOrientation.xlLandscape

        xlWorkSheet.PageSetup.LeftFooter = projectName
        xlWorkSheet.PageSetup.CenterFooter = "Created: " & Now.ToString("MMM d, yyyy - h:mm:ss tt")
        ' &P and &N are Excel header and footer codes for the current page and the total page
        ' count.
        xlWorkSheet.PageSetup.RightFooter = "Page: &P of &N"

      Catch ex As Exception
        MessageBox.Show(ex.Message, "Warning", MessageBoxButtons.OK)
        ' Quits only a hidden instance, so a workbook the user can already see is left open.
        ' DisplayAlerts is turned off so that no save prompt blocks the quit.
        If Not xlApp.Visible Then
          xlApp.DisplayAlerts = False
          xlApp.Quit()
        End If
      Finally
        ' Runs on success and on failure, restoring the caller's culture and releasing the sheet,
        ' then the workbook, then the application.
        System.Threading.Thread.CurrentThread.CurrentCulture = oldCulture
        If xlWorkSheet IsNot Nothing Then ReleaseObject(xlWorkSheet)
        If xlWorkBook IsNot Nothing Then ReleaseObject(xlWorkBook)
        If xlApp IsNot Nothing Then ReleaseObject(xlApp)
        GC.Collect()
      End Try
    End If
  End Sub

  ''' <summary>
  ''' Calls ReleaseComObject until the reference count reaches zero. Any exception it raises is
  ''' ignored.
  ''' </summary>
  Private Sub ReleaseObject(ByVal o As Object)
    Try
      While System.Runtime.InteropServices.Marshal.ReleaseComObject(o) > 0
      End While
    Catch
    Finally
      o = Nothing
    End Try
  End Sub
End Module
