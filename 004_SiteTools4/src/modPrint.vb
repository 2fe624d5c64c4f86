Option Compare Text
Imports System.Drawing.Printing
''' <summary>
''' Prints the report rows (repRows) page by page with the print fonts, brushes and pens of the
''' styles, a header with the document name and a footer with the page number.
''' </summary>
Module modPrint
    Friend BrushHeadFoot As Brush = Nothing
    Friend PrinterPage As Integer = 0
    Friend PrinterPageCount As Integer = 0
    Friend PrinterRow As Integer = 0
    Friend PrinterAreaTop As Integer = 0

    ''' <summary>
    ''' Draws rows from firstRow on one page whose printable height is pageHi, in thousandths of an
    ''' inch (the caller's 0.1 page scale), the same units as the report rows and tabs (ReportToPDF
    ''' lays 7000 of them across a letter page). Returns the next row to print, or 0 when the last
    ''' row is on this page.
    ''' </summary>
    Friend Function PrintReport(g As Graphics, pageHi As Integer, offL As Integer, offTop As Integer, firstRow As Integer, docName As String) As Integer
        Const mgnL As Integer = 750, mgnT As Integer = 500, hdrHt As Integer = 250
        CleanReport()
        If repRows.GetUpperBound(0) < 0 Then Return 0
        ' Drawn in hundredths of an inch at scale 1 (k converts the thousandths): libgdiplus (Mono)
        ' ignores the caller's 0.1 page scale, and this unit means the same on both.
        g.PageUnit = GraphicsUnit.Display
        g.PageScale = 1
        Const k As Single = 0.1F
        Dim fHead As Font = cFont(0).PrintF
        Dim bHead As Brush = If(BrushHeadFoot, Brushes.Black)
        ' Header and footer
        g.DrawString(docName, fHead, bHead, (offL + mgnL) * k, (offTop + mgnT - hdrHt) * k)
        g.DrawString("Page " & PrinterPage.ToString & " of " & PrinterPageCount.ToString, fHead, bHead, (offL + mgnL) * k, (offTop + pageHi) * k)
        Dim top0 As Integer = repRows(firstRow).Top
        For i As Integer = firstRow To repRows.GetUpperBound(0)
            Dim y As Integer = offTop + mgnT + (repRows(i).Top - top0)
            Dim h As Integer = repRows(i).Height
            If i > firstRow AndAlso y + h > offTop + pageHi Then Return i
            Dim x As Integer = offL + mgnL
            For c As Integer = 0 To Math.Min(repRows(i).Text.GetUpperBound(0), repTabs(repRows(i).TabsID).Width.GetUpperBound(0))
                Dim w As Integer = repTabs(repRows(i).TabsID).Width(c)
                Dim rect As New RectangleF(x * k, y * k, w * k, h * k)
                With repCell(repRows(i).RepCellID(c))
                    If .FillBrushID <> -1 AndAlso cBrush(.FillBrushID).printB IsNot Nothing Then g.FillRectangle(cBrush(.FillBrushID).printB, rect)
                    If repRows(i).Text(c) <> "" Then g.DrawString(repRows(i).Text(c), cFont(.FontID).PrintF, If(cBrush(.FontBrushID).printB, Brushes.Black), rect, .HAlign)
                    If .BorderPenID > 0 Then g.DrawRectangle(Pens.Gray, rect.X, rect.Y, rect.Width, rect.Height)
                End With
                x += w
            Next
        Next
        Return 0
    End Function
End Module
