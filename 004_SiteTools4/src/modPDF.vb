Option Compare Text
Option Explicit On
Imports System.Text
Imports System.IO

Module modPDF
  'Generate a PDF with fixed size landscape or portrait and fixed margins.
  Friend Function ReportToPDF(ByVal Filename As String, ByVal Landscape As Boolean) As Integer
    'index following example from http://www.etasoft.com/prod_docs/staff/uguide/Advanced/pdfformatintro.htm
    'PDF can generate anything, because everything in PDF is made up of lines, so all I really need is text within boxes and lines between boxes. (boxes are lines.)
    'see also http://www.planetpdf.com/developer/article.asp?ContentID=test_for_the_pdf_hacker

    Dim PageHt As Integer = 11 * 1000
    Dim PageWd As Integer = 8.5 * 1000
    Dim mgnL As Integer = 0.75 * 1000
    Dim mgnR As Integer = 0.75 * 1000
    Dim mgnT As Integer = 0.75 * 1000
    Dim mgnB As Integer = 0.5 * 1000
    Dim mgnTskip As Integer = 0.25 * 1000
    ' Landscape changes only the page size and the left and right margins; the top and bottom
    ' margins stay.
    If Landscape Then
      'for landscape, swap margins and size
      PageWd = 11 * 1000
      PageHt = 8.5 * 1000
      mgnL = 0.5 * 1000
      mgnR = 0.5 * 1000
    End If
    Dim wdMainCharts As Integer = PageWd - mgnL - mgnR
    ' Portrait gives 7000 wide by 9500 high; landscape gives 10000 by 7000.
    Dim htMainCharts As Integer = PageHt - mgnT - mgnB - mgnTskip

    'check scale for number of columns
    Dim scl As Double = 1
    Dim maxLeft As Integer
    For T = 0 To repTabs.GetUpperBound(0)
      ' A tab set with no columns (the calculator report has no table) has no right edge.
      If repTabs(T).Left.GetUpperBound(0) < 0 Then Continue For
      ' Takes the right edge of the last tab in each set, using the Left upper bound for Width as
      ' well, so Width needs at least as many entries as Left.
      If repTabs(T).Left(repTabs(T).Left.GetUpperBound(0)) + repTabs(T).Width(repTabs(T).Left.GetUpperBound(0)) > maxLeft Then
        maxLeft = repTabs(T).Left(repTabs(T).Left.GetUpperBound(0)) + repTabs(T).Width(repTabs(T).Left.GetUpperBound(0))
      End If
    Next
    ' Only shrinks, never enlarges; e.g. 14000 of columns on a 7000 width gives scl 0.5. Row
    ' heights and page breaks are not scaled.
    If maxLeft > wdMainCharts Then scl = wdMainCharts / maxLeft
    'page location
    Dim pageY As Integer = mgnT
    Dim TabsY As Integer = 0
    Dim TextID As Integer = -1
    'create PDF
    Dim PDF As New clsPDF(Filename, Landscape)
    PDF.CreateFont("Arial")
    PDF.CreateFont("Arial,Bold")
    PDF.CreatePage()

    'build PDF by writing text from top of next page
    For I = 0 To repRows.GetUpperBound(0)
      'skip to the next page if this row won't fit
      If repRows(I) Is Nothing Then Exit For
      If repRows(I).Top - TabsY + repRows(I).Height > htMainCharts Then
        PDF.CreatePage()
        pageY = mgnT
        TabsY = repRows(I).Top
        ' The new page's cText starts empty, so numbering restarts.
        TextID = -1
      End If

      ' Writes only cells that have both text and a tab position.
      For K As Integer = 0 To Math.Min(repRows(I).Text.GetUpperBound(0), repTabs(repRows(I).TabsID).Width.GetUpperBound(0))
        'write each tab in this row
        Dim tCell As clsRepCell = repCell(repRows(I).RepCellID(K))
        'write tab text
        TextID += 1 : ReDim Preserve PDF.cPage(PDF.cPage.GetUpperBound(0)).cText(TextID)
        ' PDF y runs upward from the bottom edge, so the row's distance from the top is subtracted
        ' from the page height.
        PDF.cPage(PDF.cPage.GetUpperBound(0)).cText(TextID) = New clsPDF.clsText(repRows(I).Text(K),
                                                                                 mgnL + repTabs(repRows(I).TabsID).Left(K) * scl,
                                                                                 PageHt - pageY,
                                                                        repTabs(repRows(I).TabsID).Width(K) * scl,
                                                                        repRows(I).Height,
                                                                        tCell.BorderPenID,
                                                                        cFont(tCell.FontID).F.Size * scl,
                                                                        cFont(tCell.FontID).F.Bold,
                                                                        tCell.FillBrushID <> -1)
        tCell = Nothing
      Next
      pageY += repRows(I).Height
    Next

    'create PDF
    Dim PDFstr As New StringBuilder
    PDF.CreatePDF(PDFstr)

    'save PDF
    Try
      If File.Exists(Filename) Then File.Delete(Filename)
      ' Xref offsets and stream lengths are character counts; code page 1252 writes each character
      ' as one byte, so they equal byte positions.
      File.WriteAllText(Filename, PDFstr.ToString, Encoding.GetEncoding(1252))
      Return 0
    Catch ex As Exception
      AddMsg("Error saving PDF: " & ex.Message, eMsgTyp.warn)
      ' Failures are reported and returned as -1 instead of raised.
      Return -1
    End Try
  End Function
  Public Class clsPDF
    'PDF creator class based on spike prototype.
    Const PDFscl As Double = 0.072 'scale from pixels to PDF coordinates (PDF is about 72 ppi, rather than 96)
    Friend cPage() As clsPage = {} 'the collection of pages, usually with a title and then several charts
    Private oHeader As Integer 'ID for header object
    Private oCatalog As Integer 'ID for catalog object
    Private oPages As Integer 'ID for the collection of pages
    Private sFileName As String  'output file name
    Private cFontName() As clsFontName = {} 'the font objects
    Private cObjects() As clsObject = {}
    Private curID As Integer = -1
    Private bLandscape As Boolean
    Public Enum eTyp
      header
      catalog
      pages
      font
      page
      contents
    End Enum

    Public Class clsObject
      Friend iPos As Integer
      Friend iSize As Integer
      Friend sCode As String
      Friend eType As eTyp
    End Class
    Public Class clsText
      Friend sText As String
      Friend dX, dY, dWd, dHt As Double
      Friend bFill As Boolean
      Friend iBorder As Integer = 0
      Friend dSize As Double
      Friend offsetX As Double
      Friend offsetY As Double
      ''' <summary>
      ''' 1 and 2 name /F1 and /F2, which follow CreateFont order, so the regular font must be
      ''' created before the bold one.
      ''' </summary>
      Friend iFont As Integer = 1
      Friend Sub New(ByVal text As String, ByVal x As Double, ByVal y As Double, ByVal wd As Double, ByVal ht As Double, ByVal border As Integer, ByVal FontSize As Double, Optional ByVal fontbold As Boolean = False, Optional ByVal Fill As Boolean = False)
        ' Backslash goes first, or the backslashes added below would be doubled; parentheses are
        ' escaped because the text sits inside ( ) Tj literals.
        sText = text.Replace("\", "\\")
        ' Written as an octal escape so the character goes out as one byte code of the WinAnsi
        ' font.
        sText = sText.Replace("³", "\263")
        sText = sText.Replace("(", "\(")
        sText = sText.Replace(")", "\)")
        ' Height is negated so the re box runs downward from dY, the cell's top edge.
        dX = x * PDFscl : dY = y * PDFscl : dWd = wd * PDFscl : dHt = -ht * PDFscl
        ' Font size is not multiplied by PDFscl; only positions and box sizes are.
        bFill = Fill : dSize = FontSize
        If fontbold Then iFont = 2 Else iFont = 1
        iBorder = border
      End Sub
    End Class
    Public Class clsFontName
      Friend FontName As String
      Friend oFont As Integer
    End Class
    Public Class clsPage
      Friend cText() As clsText = {}
      Friend oPage As Integer
      Friend oContents As Integer
    End Class
    Friend Sub New(ByVal FileName As String, ByVal Landscape As Boolean)
      sFileName = FileName
      bLandscape = Landscape
    End Sub
    Friend Sub CreateFont(ByVal sFontName As String)
      ReDim Preserve cFontName(cFontName.GetUpperBound(0) + 1)
      cFontName(cFontName.GetUpperBound(0)) = New clsFontName
      cFontName(cFontName.GetUpperBound(0)).FontName = sFontName
    End Sub
    Friend Sub CreatePage()
      ReDim Preserve cPage(cPage.GetUpperBound(0) + 1)
      cPage(cPage.GetUpperBound(0)) = New clsPage
      cPage(cPage.GetUpperBound(0)).cText = {}
    End Sub
    Friend Sub CreatePDF(ByRef sb As StringBuilder)
      curID = -1
      'create empty PDF spots
      oHeader = nxtID() : oCatalog = nxtID() : oPages = nxtID()
      For I = 0 To cFontName.GetUpperBound(0) : cFontName(I).oFont = nxtID() : Next
      For I = 0 To cPage.GetUpperBound(0) : cPage(I).oPage = nxtID() : cPage(I).oContents = nxtID() : Next
      ' Sized to exactly the IDs handed out above.
      ReDim cObjects(curID)

      'Start creating PDF text
      addHeader()
      addCatalog()
      addPages()
      For I As Integer = 0 To cFontName.GetUpperBound(0) : addFont(I) : Next
      For I As Integer = 0 To cPage.GetUpperBound(0) : addPage(I) : addContents(I) : Next
      ' Objects must be written in ID order, because each iPos was computed from the object before
      ' it.
      For I As Integer = 0 To curID : sb.Append(cObjects(I).sCode) : Next
      addXREF(sb)
      sb.Append("%%EOF")
    End Sub
    Private Function nxtID() As Integer
      curID += 1 : Return curID
    End Function
    ''' <summary>
    '''  PDF for future? 1.5 defined by Adobe in 2006, but most software still in version 1.3 (from 1999)
    ''' </summary>
    Private Sub addHeader()
      cObjects(oHeader) = New clsObject
      With cObjects(oHeader)
        .sCode = "%PDF-1.5" & vbCrLf
        .iSize = .sCode.Length : .iPos = 0 : .eType = eTyp.header
      End With
    End Sub
    Private Sub addCatalog()
      Dim code As String = ""
      code &= "  /Type /Catalog" & vbCrLf
      code &= "  /Pages " & oPages.ToString("0") & "  0 R" & vbCrLf
      addObject(oCatalog, code, eTyp.catalog)
    End Sub
    Private Sub addPages()
      Dim code As String = ""
      code &= "  /Type /Pages" & vbCrLf
      If bLandscape Then
        ' 792 by 612 points is 11 by 8.5 inches at 72 points per inch.
        code &= "  /MediaBox [ 0 0 792 612 ]" & vbCrLf
      Else
        code &= "  /MediaBox [ 0 0 612 792 ]" & vbCrLf
      End If
      code &= "  /Count " & (cPage.GetUpperBound(0) + 1).ToString("0") & vbCrLf
      code &= "  /Kids ["
      For I = 0 To cPage.GetUpperBound(0)
        code &= "    " & cPage(I).oPage.ToString("0") & " 0 R" & vbCrLf
      Next
      code &= "  ]"
      addObject(oPages, code, eTyp.pages)
    End Sub
    Private Sub addFont(ByVal f As Integer)
      Dim code As String = ""
      code &= "  /Type /Font" & vbCrLf
      code &= "  /Subtype /Type1" & vbCrLf
      code &= "  /BaseFont /" & cFontName(f).FontName & vbCrLf
      code &= "  /Encoding /WinAnsiEncoding" & vbCrLf
      addObject(cFontName(f).oFont, code, eTyp.font)
    End Sub
    Private Sub addPage(ByVal p As Integer)
      Dim code As String = ""
      code &= "  /Type /Page" & vbCrLf
      code &= "  /Parent " & oPages.ToString("0") & " 0 R" & vbCrLf
      code &= "  /Resources <<" & vbCrLf
      code &= "    /Font <<" & vbCrLf
      For I As Integer = 0 To cFontName.GetUpperBound(0)
        ' Resource names count from 1 in CreateFont order; clsText.iFont refers to them.
        code &= "      /F" & (I + 1).ToString("0") & " " & cFontName(I).oFont.ToString("0") & " 0 R" & vbCrLf
      Next
      code &= "    >>" & vbCrLf
      code &= "  >>" & vbCrLf
      code &= "  /Contents " & cPage(p).oContents.ToString("0") & " 0 R" & vbCrLf
      addObject(cPage(p).oPage, code, eTyp.page)
    End Sub
    Private Function addObject(ByVal curID As Integer, ByVal code As String, ByVal typ As eTyp, Optional ByVal stream As String = "") As Integer
      cObjects(curID) = New clsObject
      With cObjects(curID)
        .sCode = curID.ToString & " 0 obj" & vbCrLf : .sCode &= "<<" & vbCrLf : .sCode &= code : .sCode &= ">>" & vbCrLf
        If stream <> "" Then .sCode &= "stream" & vbCrLf : .sCode &= stream : .sCode &= "endstream" & vbCrLf
        .sCode &= "endobj" & vbCrLf
        ' Needs the object with the previous ID already added, so objects must be added in ID
        ' order and never at ID 0.
        .iSize = .sCode.Length : .iPos = cObjects(curID - 1).iPos + cObjects(curID - 1).iSize : .eType = typ
      End With
      Return curID
    End Function
    Private Sub addXREF(ByVal sb As StringBuilder)
      sb.AppendLine("xref")
      ' One subsection from 0: the free entry plus objects 1 to curID.
      sb.AppendLine("0 " & (1 + curID).ToString("0"))
      sb.AppendLine("0000000000 65535 f")
      ' Each entry must be exactly 20 bytes: 10 digits, space, 5 digits, space, keyword, and the
      ' two-byte CRLF from AppendLine.
      For I As Integer = 1 To curID : sb.AppendLine(cObjects(I).iPos.ToString("0000000000") & " 00000 n") : Next
      sb.AppendLine("trailer")
      sb.AppendLine("<<")
      sb.AppendLine("  /Size " & (1 + curID).ToString("0"))
      sb.AppendLine("  /Root 1 0 R")
      sb.AppendLine(">>")
      sb.AppendLine("startxref")
      ' Objects sit back to back before the xref, so it starts where the last object ends.
      sb.AppendLine((cObjects(curID).iPos + cObjects(curID).iSize).ToString("0"))
    End Sub
    Private Sub addContents(ByVal p As Integer)
      Dim currentPage As clsPage = cPage(p)
      Dim lastX As Double = 0
      Dim lastY As Double = 0
      Dim offsetX As Double = 2
      Dim offsetY As Double = 2
      Dim CrLf() As String = {vbCrLf}

      Dim SB As New StringBuilder
      Dim viFont As Integer = -1
      Dim vdSize As Double = 0
      ' Stroke colour, line width and fill colour; filled cells then go into one path closed,
      ' filled and stroked by b, and bordered unfilled cells into one path stroked by s.
      SB.Append("0.816 0.843 0.898 RG" & vbCrLf)
      SB.Append("0.35 w" & vbCrLf)
      SB.Append("0.894 0.926 0.969 rg" & vbCrLf)
      For lp As Integer = 0 To currentPage.cText.GetUpperBound(0)
        With currentPage.cText(lp)
          If .bFill Then
            SB.Append(.dX.ToString("0.###") & " " & .dY.ToString("0.###") _
                  & " " & .dWd.ToString("0.###") & " " & .dHt.ToString("0.###") & " re" & vbCrLf)
          End If
        End With
      Next
      SB.Append("b" & vbCrLf)
      For T As Integer = 0 To currentPage.cText.GetUpperBound(0)
        With currentPage.cText(T)
          If Not .bFill And .iBorder > -1 Then
            SB.Append(.dX.ToString("0.###") & " " & .dY.ToString("0.###") _
                  & " " & .dWd.ToString("0.###") & " " & .dHt.ToString("0.###") & " re" & vbCrLf)
          End If
        End With
      Next
      SB.Append("s" & vbCrLf)
      SB.Append("0.0 0.0 0.5 rg" & vbCrLf)
      SB.Append("BT" & vbCrLf)
      For I As Integer = 0 To currentPage.cText.GetUpperBound(0)
        With currentPage.cText(I)
          'put text
          If .sText <> "" Then
            'change fonts if needed
            If viFont <> .iFont Or vdSize <> .dSize Then
              SB.Append("/F" & .iFont.ToString & " " & .dSize.ToString("0.###") & " Tf" & vbCrLf)
              viFont = .iFont : vdSize = .dSize
            End If
            Dim txt() As String = .sText.Split(CrLf, StringSplitOptions.None)
            Dim sTextLines As Integer = txt.GetUpperBound(0) + 1
            '                                                                                      ^ center of multi-line text block
            '                                                         ^ new full line after text, since text will advance full line      ^ half 'line height'
            offsetY = Math.Abs((.dHt + .dSize * sTextLines) / 2)
            'after full line             ^ mid-top of this item's block
            .offsetX = .dX + offsetX - lastX
            '                ^ this item's top
            .offsetY = .dY - offsetY - .dSize - lastY
            For J As Integer = 0 To sTextLines - 1
              '                      J=0 move to this item       J > 0 so just advance to next line
              If J = 0 Then
                SB.Append(.offsetX.ToString("0.###") & " " & .offsetY.ToString("0.###") & " Td" & vbCrLf)
              Else
                ' Line spacing equals the font size.
                SB.Append("0 -" & (.dSize).ToString("0.###") & " Td" & vbCrLf)
              End If
              SB.Append("(" & txt(J) & ") Tj" & vbCrLf)
            Next
            lastX = .dX + offsetX
            '                       this item location         leftIndent    ^ first line - already counted    ^ next line
            lastY = .dY - sTextLines * .dSize - offsetY
            '                       this item location                    ^ next line - already counted      ^ half a full line to the bottom
          End If
        End With
      Next
      SB.Append("ET" & vbCrLf)

      Dim newCode As String = ""
      newCode &= "  /Length " & SB.Length.ToString("0") & vbCrLf
      addObject(currentPage.oContents, newCode, eTyp.page, SB.ToString)
    End Sub
  End Class
End Module
