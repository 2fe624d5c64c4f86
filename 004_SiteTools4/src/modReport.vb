' Reads a bracket-command template file into font, colour, pen and brush tables, and keeps a
' report as rows of cell text that can be measured, highlighted and saved. LoadNonForm reads the
' raw bytes. ParseData splits them into typed byte spans, and ProcessStyles turns the style spans
' into entries in the shared cColor, cPen, cBrush and cFont arrays. Colours must be loaded before
' the pens and brushes that name them, and SetupStyles should run after that. Report output reads
' repRows, repCell and repTabs, and ReportToText and SaveReport turn the rows into CSV,
' tab-separated text or PDF.
Option Compare Text
#Region "Imports"
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.IO
Imports System.Text
Imports System.Windows.Forms
Imports SiteTools4.modPrint
#End Region

Friend Module modReport
    ''' <summary>
    ''' Module-wide drawing state shared by the report routines; formScale and fontScale divide
    ''' template point sizes into screen font sizes in UpdateFont.
    ''' </summary>
    Friend repPreview As Boolean
    Friend formScale As Integer = 10, fontScale As Double = 1
    ''' <summary>
    ''' gDefault must already hold a Graphics before any font is loaded, because UpdateFont measures
    ''' each new font against it.
    ''' </summary>
    Friend reptB As Bitmap = Nothing, reptG As Graphics = Nothing, gDefault As Graphics = Nothing, bDefault As Bitmap = Nothing
    ''' <summary>
    ''' Fixed screen colours; the border colours are used by AddPen for the CELLBORDER and
    ''' HEADERBORDER pen kinds.
    ''' </summary>
    Friend colButtonLight As Color = Color.FromArgb(255, 249, 252, 253)
    Friend colButtonDark As Color = Color.FromArgb(255, 211, 219, 234)
    Friend colBorderHeader As Color = Color.FromArgb(255, 158, 182, 206)
    Friend colBorderTable As Color = Color.FromArgb(255, 208, 215, 229)
    ''' <summary>
    ''' Indexes into cFont, cBrush and cPen chosen by the Set* routines below; index 0 is the
    ''' fallback whenever a lookup fails.
    ''' </summary>
    Friend curFontID As Integer = 0, curFontBrushID As Integer = 0, curFillBrushID As Integer = 0, curPenID As Integer = 0, curAlignID As eAlign = eAlign.Auto
    Friend repType As ePage = ePage.none
    ''' <summary>
    ''' Report content: each clsRepRow holds cell text plus indexes into repCell (cell styles) and
    ''' repTabs (column layouts).
    ''' </summary>
    Friend repRows() As clsRepRow = {}, repCell() As clsRepCell = {}, repTabs() As clsRepTabs = {}
    ''' <summary>
    ''' Style tables, each grown by one entry per definition, in template order.
    ''' </summary>
    Friend cFont() As clsFont = {}, cColor() As clsColor = {}, cPen() As clsPen = {}, cBrush() As clsBrush = {}
    ''' <summary>
    ''' Command keywords whose positions must match eObjectType exactly, since GetObjectType returns
    ''' the array index as the enum value. Index 0 maps to none. Under Option Compare Text the match
    ''' ignores case.
    ''' </summary>
    Private sObjectType() As String = {"", "TABLE", "ENDTABLE", "table-row", "HEADER", "FOOTER", "VREPEAT", "HREPEAT", "REPORT", "METHOD", "END", "COLOR", "FONT", "PEN", "BRUSH", "TAB", "STYLE", "NL", "NL1", "POS", "POSR", "INDENT", "SIZE", "CURPEN", "CURFILL", "text", "LINK", "INPUT", "SHAPE", "IMAGE", "SYMBOL", "WINGDINGS", "SPC", "INSERT", "RESULT", "RESULTDESC", "RULE", "BLEND", "BLENDCHECK", "TOOLTIP", "DEFAULT", "DISABLED", "CALC", "FUNCTION", "function-code", "ENDFUNCTION", "PAGE", "MORE"}

#Region "BOM"
    ''' <summary>
    ''' Byte-order marks CheckBOM can report; ParseData only treats UTF8 differently from the rest.
    ''' </summary>
    Public Enum eBOM
        none
        UTF8 '  http://en.wikipedia.org/wiki/UTF-8
        UTF16_BE '                                        http://en.wikipedia.org/wiki/UTF-16
        UTF16_LE '                                        http://en.wikipedia.org/wiki/UTF-16
        UTF32_BE '                                        http://en.wikipedia.org/wiki/UTF-32
        UTF32_LE '                                        http://en.wikipedia.org/wiki/UTF-32
        UTF7 '                                            http://en.wikipedia.org/wiki/UTF-7
        UTF1 '                                            http://en.wikipedia.org/wiki/UTF-1
        UTF_EBCDIC '                                      http://en.wikipedia.org/wiki/UTF-EBCDIC
        SCSU '                                            http://en.wikipedia.org/wiki/SCSU
        BOCU_1 '                                          http://en.wikipedia.org/wiki/BOCU-1
        GB18030 '                                         http://en.wikipedia.org/wiki/GB18030
    End Enum
    ''' <summary>
    ''' Compares the leading bytes with each known mark in turn and returns the first match, setting
    ''' AfterBOM to the number of mark bytes to skip. Up to four bytes may be read, so the array
    ''' should hold at least that many. When nothing matches, AfterBOM is left unchanged and none is
    ''' returned.
    ''' </summary>
    Friend Function CheckBOM(ByRef byt() As Byte, ByRef AfterBOM As Integer) As eBOM
        If byt(0) = 239 And byt(1) = 187 And byt(2) = 191 Then
            AfterBOM = 3 : Return eBOM.UTF8
        ElseIf byt(0) = 254 And byt(1) = 255 Then
            AfterBOM = 2 : Return eBOM.UTF16_BE
        ElseIf byt(0) = 255 And byt(1) = 254 Then
            AfterBOM = 2 : Return eBOM.UTF16_LE
        ElseIf byt(0) = 255 And byt(1) = 254 And byt(2) = 0 And byt(3) = 0 Then
            AfterBOM = 4 : Return eBOM.UTF32_BE
        ElseIf byt(0) = 0 And byt(1) = 0 And byt(2) = 254 And byt(3) = 255 Then
            AfterBOM = 4 : Return eBOM.UTF32_LE
        ElseIf byt(0) = 43 And byt(1) = 47 And byt(2) = 118 And (byt(3) = 56 Or byt(3) = 57 Or byt(3) = 43 Or byt(3) = 47) Then
            AfterBOM = 4 : Return eBOM.UTF7
        ElseIf byt(0) = 247 And byt(1) = 100 And byt(2) = 76 Then
            AfterBOM = 3 : Return eBOM.UTF1
        ElseIf byt(0) = 221 And byt(1) = 115 And byt(2) = 102 And byt(3) = 115 Then
            AfterBOM = 4 : Return eBOM.UTF_EBCDIC
        ElseIf byt(0) = 14 And byt(1) = 254 And byt(2) = 255 Then
            AfterBOM = 3 : Return eBOM.SCSU
        ElseIf byt(0) = 251 And byt(1) = 238 And byt(2) = 40 Then
            ' This mark is three bytes long, with an optional fourth byte that is also skipped
            ' when present.
            AfterBOM = 3 : If byt(3) = 255 Then AfterBOM = 4
            Return eBOM.BOCU_1
        ElseIf byt(0) = 132 And byt(1) = 49 And byt(2) = 149 And byt(3) = 51 Then
            AfterBOM = 4 : Return eBOM.GB18030
        Else
            Return eBOM.none
        End If
    End Function
#End Region

#Region "Load form information"

    ''' <summary>
    ''' The numeric value of each member is its index in sObjectType; adding a keyword means
    ''' inserting it at the same position in both lists.
    ''' </summary>
    Public Enum eObjectType
        none
        Table '             =  1
        EndTable '          =  2
        TableRow '          =  3
        SecHeader '         =  4
        SecFooter '         =  5
        SecVertRepeat '     =  6
        SecHorzRepeat '     =  7
        SecReport '         =  8
        SecMethod '         =  9
        SecEnd '            = 10
        Color '             = 11
        Font '              = 12
        Pen '               = 13
        Brush '             = 14
        Tab '               = 15
        Style '             = 16
        NL '                = 17
        NL1 '               = 18
        Pos '               = 19
        PosRel '            = 20
        Indent '            = 21
        Size '              = 22
        CurPen '            = 23
        CurFill '           = 24
        Text '              = 25
        Link '              = 26
        Input '             = 27
        Shape '             = 28
        Image '             = 29
        Symbol '            = 30
        Wingdings '         = 31
        Spc '               = 32
        Insert '            = 33
        ResultCode '        = 34
        ResultDesc '        = 35
        Rule '              = 36
        Blend '             = 37
        BlendCheck '        = 38
        Tooltip '           = 39
        DefaultValue '      = 40
        Disabled '          = 41
        Calc '              = 42
        Func '              = 43
        FuncCode '          = 44
        EndFunc '           = 45
        Page '              = 46
        More '              = 47
    End Enum
    ''' <summary>
    ''' Splits template bytes into objects, each a type plus an inclusive byte span iPos1..iPos2.
    ''' Text inside brackets up to the first comma or closing bracket names the command, while text
    ''' outside brackets becomes Text. For "[FONT,Body,Arial,12]" the span runs from F to 2, the
    ''' commas included because later bytes extend iPos2, and the type is Font. The arrays grow 50
    ''' slots at a time. count ends on the last slot, which may be unused with both positions -1.
    ''' </summary>
    Friend Sub ParseData(ByRef byt() As Byte, ByRef iType() As eObjectType, ByRef iPos1() As Integer, ByRef iPos2() As Integer, ByRef count As Integer)
        Dim RedimAdd As Integer = 50
        Dim curIndexRows As Integer = RedimAdd
        Dim curType As String = ""
        Dim bInParam As Boolean = False


        ReDim iPos1(curIndexRows)
        ReDim iPos2(curIndexRows)
        ReDim iType(curIndexRows)
        ' Slot values of -1 mark an object with no content yet, so it is reused rather than
        ' counted.
        iPos1(count) = -1
        iPos2(count) = -1
        iType(count) = eObjectType.none

        Dim bNew As Boolean = True
        Dim bEndParam As Boolean = False
        Dim bComment As Boolean = False
        Dim bEOL As Boolean = True

        Dim i As Integer = 0, AfterBOM As Integer = 0


        ' Other encodings only produce a warning, and parsing still starts after any detected
        ' mark, one byte at a time.
        If CheckBOM(byt, AfterBOM) <> eBOM.UTF8 Then MessageBox.Show("Caution ASCII template!  We recommend saving this file with UTF-8 encoding.")
        For i = AfterBOM To byt.GetUpperBound(0) ' start after BOM
            ' Inside a comment every byte is skipped until a CR or LF ends it.
            If bComment Then
                Select Case byt(i)
                    Case 10, 13
                        bComment = False
                        bEOL = True
                End Select
            Else
                ' Closing the previous object: it is kept only if it captured at least one byte,
                ' and an untyped one becomes Text.
                If bNew Then ' start of new object
                    If iPos1(count) <> -1 And iPos2(count) <> -1 Then
                        If iType(count) = eObjectType.none Then iType(count) = eObjectType.Text
                        count += 1
                    End If
                    If count > curIndexRows Then
                        curIndexRows += RedimAdd
                        ReDim Preserve iPos1(curIndexRows), iPos2(curIndexRows), iType(curIndexRows)
                    End If
                    iPos1(count) = -1 : iPos2(count) = -1 : iType(count) = eObjectType.none : curType = ""
                    bNew = False
                End If
                Select Case byt(i)
                    ' An apostrophe starts a comment only as the first byte of a line; after a
                    ' space or tab bEOL is false, so indented apostrophes are ordinary text.
                    Case Asc("'")
                        If bEOL Then
                            bComment = True
                            bNew = True
                        End If
                    Case Asc("["c) ' start of formatting sequence
                        ' "[[" or "[]" is plain text: both bytes join the current span and the
                        ' loop skips the second one, so it is never read as a command bracket.
                        If i < byt.GetUpperBound(0) AndAlso (byt(i + 1) = Asc("["c) Or byt(i + 1) = Asc("]"c)) Then ' doubled command brace indicates plain text
                            If iPos1(count) = -1 Then iPos1(count) = i
                            iPos2(count) = i
                            If bInParam Then curType &= Chr(byt(i))
                            i += 1
                            Continue For
                        Else
                            bNew = True
                            bInParam = True
                        End If

                    Case Asc("]")
                        bNew = True
                        If bInParam Then bEndParam = True
                    Case Asc(",")
                        If bInParam Then bEndParam = True
                    Case 13
                        bNew = True
                    Case 10
                        bNew = True
                    Case 9
                    ' Spaces and tabs never start or end a span, so leading and trailing blanks
                    ' drop out while inner blanks stay inside iPos1..iPos2.
                    Case 32 ' Ignore white space
                    Case Else
                        If iPos1(count) = -1 Then iPos1(count) = i
                        iPos2(count) = i
                        If bInParam Then curType &= Chr(byt(i))
                End Select
                ' The command name is resolved once, at the first comma or closing bracket after
                ' the opening bracket; later parameters only widen the span.
                If bEndParam Then
                    ' First ENDPARAM
                    bInParam = False
                    If curType <> "" Then iType(count) = GetObjectType(curType)
                End If
                bEndParam = False
                ' Tracks whether this byte ended a line, for the comment rule above.
                bEOL = (byt(i) = 10 Or byt(i) = 13)
            End If
        Next i
    End Sub
    ''' <summary>
    ''' Takes only the text before any comma, trims it and upper-cases it, then looks it up in
    ''' sObjectType. Unknown names give none, and ParseData then stores the object as Text.
    ''' </summary>
    Private Function GetObjectType(code As String) As eObjectType
        Dim sCode() As String = code.Trim.Split(","c), sCmd As String = (sCode(0).Trim).ToUpper
        For i As Integer = 0 To sObjectType.GetUpperBound(0)
            If sCmd = sObjectType(i) Then Return i
        Next i
        Return eObjectType.none
    End Function
    ''' <summary>
    ''' A missing file is reported through AddMsg and loads nothing. Otherwise only the style
    ''' definitions in the file are applied; other object types are parsed and ignored here.
    ''' </summary>
    Friend Sub LoadNonForm(filename As String)
        If File.Exists(filename) = False Then
            AddMsg("Can not load 'nonform', file not found: " + filename, eMsgTyp.err)
            Exit Sub
        End If
        Dim byt() As Byte = File.ReadAllBytes(filename)
        Dim itype() As eObjectType = {}, iPos1() As Integer = {}, iPos2() As Integer = {}
        Dim count As Integer = 0
        ParseData(byt, itype, iPos1, iPos2, count)
        ProcessStyles(byt, itype, iPos1, iPos2, count)
    End Sub
#End Region

#Region "Report Classes"
    ''' <summary>
    ''' Column description with a default width of 1000 units.
    ''' </summary>
    Friend Class clsCol
        Friend Width As Integer, Name As String, Units As String, sFormat As String
        Public Sub New(colName As String, colUnits As String, format As String, Optional colWidth As Integer = 1000)
            Name = colName : Units = colUnits : sFormat = format : Width = colWidth
        End Sub
    End Class
#End Region

#Region "Load Report Styles"
    ''' <summary>
    ''' Gives each row a Top equal to the summed heights above it: heights 20, 30, 25 give tops 0,
    ''' 20, 50. The array is cut off at the first Nothing row, and a Nothing in slot 0 leaves it
    ''' empty.
    ''' </summary>
    Friend Sub CleanReport()
        Dim Ypos As Integer = 0
        Dim row As Integer
        For row = 0 To repRows.GetUpperBound(0)
            If repRows(row) Is Nothing Then
                ReDim Preserve repRows(row - 1)
                Return
            Else
                repRows(row).Top = Ypos
                Ypos += repRows(row).Height
            End If
        Next row
    End Sub

    Private Sub AddFont(sCode As String)
        Dim c() As String = (sCode & ",,,,").Split(",")
        ReDim Preserve cFont(cFont.GetUpperBound(0) + 1)
        cFont(cFont.GetUpperBound(0)) = New clsFont
        With cFont(cFont.GetUpperBound(0))
            .Name = c(1).ToUpper.Trim
            .face = "Arial"
            If c(2) <> "" Then .face = c(2)
            .size = 10.0
            If IsNumeric(c(3)) Then .size = Convert.ToSingle(c(3))
            .style = FontStyle.Regular
            ' Adding works because each FontStyle flag is a separate bit, and each letter is
            ' tested only once.
            If c(4).Contains("B") Then .style += FontStyle.Bold
            If c(4).Contains("I") Then .style += FontStyle.Italic
            If c(4).Contains("U") Then .style += FontStyle.Underline
            .VertOffset = 0
            If c.GetUpperBound(0) > 4 Then
                If IsNumeric(c(5)) Then .VertOffset = Convert.ToInt32(c(5))
            End If
        End With
        UpdateFont(cFont(cFont.GetUpperBound(0)))
    End Sub
    ''' <summary>
    ''' Rebuilds the screen and print fonts, disposing old ones first so repeated calls do not pile
    ''' up handles. The screen size is size*10/formScale/fontScale, so size 10 gives 10 with the
    ''' defaults. The print size is size*PrintScale, 9 for size 10.
    ''' </summary>
    Friend Sub UpdateFont(ByRef cfnt As clsFont, Optional PrintScale As Double = 0.9)
        With cfnt
            If Not .F Is Nothing Then .F.Dispose()
            .F = New Font(.face, Convert.ToSingle(.size * 10 / formScale / fontScale), .style)
            If Not .Flink Is Nothing Then .Flink.Dispose()
            .Flink = New Font(.F, FontStyle.Underline)
            If Not .PrintF Is Nothing Then .PrintF.Dispose()
            .PrintF = New Font(.face, Convert.ToSingle(.size * PrintScale), .style)
            If Not .PrintFlink Is Nothing Then .PrintFlink.Dispose()
            .PrintFlink = New Font(.face, Convert.ToSingle(.size * PrintScale), FontStyle.Underline)
            ' Ht is the measured height of "Xy" times formScale, in the same scaled units as row
            ' heights; a 16-pixel line gives 160.
            .Ht = Convert.ToInt32(MeasureText("Xy", .F, gDefault).Height * formScale)
        End With
    End Sub
    ''' <summary>
    ''' Measures the ink bounds of the whole string as one character range in a fixed 10000-square
    ''' layout box. The StringFormat and range array are static and reused between calls. An empty
    ''' string returns a fixed 1000 by 1000 box instead of measuring.
    ''' </summary>
    Friend Function MeasureText(txt As String, fnt As Font, ByRef g As Graphics) As RectangleF
        Static Setup As Boolean = True
        Static rectf As RectangleF
        Static strfmt As StringFormat
        Static rectf1(0) As CharacterRange
        Static regions(0) As Region

        If Setup Then
            rectf = New RectangleF(0, 0, 10000, 10000)
            strfmt = New StringFormat()
            regions(0) = New Region
            Setup = False
        End If
        If txt = "" Then Return New RectangleF(0, 0, 1000, 1000)
        rectf1(0) = New CharacterRange(0, txt.Length)
        strfmt.SetMeasurableCharacterRanges(rectf1)
        regions = g.MeasureCharacterRanges(txt, fnt, rectf, strfmt)

        Return regions(0).GetBounds(g)
    End Function
    ''' <summary>
    ''' Walks every parsed object in file order and passes the span text of style commands to their
    ''' Add routine. Because pens and brushes look colours up by name, a colour must appear earlier
    ''' in the file than anything using it.
    ''' </summary>
    Friend Sub ProcessStyles(ByRef byt() As Byte, ByRef iType() As eObjectType, ByRef iPos1() As Integer, ByRef iPos2() As Integer, ByRef count As Integer)
        For i As Integer = 0 To count
            Select Case iType(i)
                Case eObjectType.Brush : AddBrush(Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Pen : AddPen(Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Color : AddColor(Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
                Case eObjectType.Font : AddFont(Text.Encoding.UTF8.GetString(byt, iPos1(i), iPos2(i) - iPos1(i) + 1))
            End Select
        Next
    End Sub
    ''' <summary>
    ''' Must run after ProcessStyles: it looks up the HEADFOOT brush, falling back to index 0, and
    ''' adds the fixed cell, header, linear and row styles, whose pens read the colour named Normal.
    ''' </summary>
    Friend Sub SetupStyles()
        BrushHeadFoot = cBrush(GetBrushID("HeadFoot")).B
        AddPen("Pen,CellBorder,CELLBORDER,1")
        AddPen("Pen,HeaderBorder,HEADERBORDER,1")
        AddBrush("BRUSH,Linear,Linear")
        AddBrush("BRUSH,Row,Row")
    End Sub
    ''' <summary>
    ''' Same measurement as the overload above, but with the caller's layout box and format; it sets
    ''' the measurable range on that caller-owned StringFormat.
    ''' </summary>
    Friend Function MeasureText(txt As String, fnt As Font, ByRef g As Graphics, r As RectangleF, f As StringFormat) As RectangleF
        Static Setup As Boolean = True
        Static rectf1(0) As CharacterRange
        Static regions(0) As Region

        If Setup Then
            regions(0) = New Region
            Setup = False
        End If
        If txt = "" Then Return New RectangleF(0, 0, 1000, 1000)
        rectf1(0) = New CharacterRange(0, txt.Length)
        f.SetMeasurableCharacterRanges(rectf1)
        regions = g.MeasureCharacterRanges(txt, fnt, r, f)

        Return regions(0).GetBounds(g)
    End Function
    ''' <summary>
    ''' Index of the first brush with this name, compared case-insensitively under Option Compare
    ''' Text. A miss returns 0, which cannot be told apart from the first brush.
    ''' </summary>
    Friend Function GetBrushID(sCode As String) As Integer
        For i As Integer = 0 To cBrush.GetUpperBound(0)
            If cBrush(i).Name = sCode Then Return i
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Parses "BRUSH,name,kind,colour". SOLID uses one brush for screen and print. LINEAR only sets
    ''' a fixed light print fill and the Linear flag. ROW shares one fixed light fill for both. Kind
    ''' matching ignores case.
    ''' </summary>
    Private Function AddBrush(sCode As String) As Integer
        Dim c() As String = (sCode & ",,,,").Split(",")
        ReDim Preserve cBrush(cBrush.GetUpperBound(0) + 1)
        cBrush(cBrush.GetUpperBound(0)) = New clsBrush
        cBrush(cBrush.GetUpperBound(0)).Name = c(1).ToUpper.Trim
        Select Case c(2)
            Case "SOLID"
                cBrush(cBrush.GetUpperBound(0)).B = New SolidBrush(cColor(GetColorID(c(3))).C)
                cBrush(cBrush.GetUpperBound(0)).printB = cBrush(cBrush.GetUpperBound(0)).B
            Case "LINEAR"
                cBrush(cBrush.GetUpperBound(0)).printB = New SolidBrush(Color.FromArgb(255, 228, 236, 247))
                cBrush(cBrush.GetUpperBound(0)).Linear = True
            Case "ROW"
                cBrush(cBrush.GetUpperBound(0)).B = New SolidBrush(Color.FromArgb(255, 228, 236, 247))
                cBrush(cBrush.GetUpperBound(0)).printB = cBrush(cBrush.GetUpperBound(0)).B
            Case Else
                MessageBox.Show("Brush not specified")
        End Select

        Return cBrush.GetUpperBound(0)
    End Function
    ''' <summary>
    ''' Parses "PEN,name,kind,width,dash". Width defaults to 10 when not numeric, and the print pen
    ''' is always ten times it. For CELLBORDER and HEADERBORDER the screen pen uses the fixed border
    ''' colour at width 1 and the print pen uses the Normal colour. Any other kind is a colour name
    ''' for both pens.
    ''' </summary>
    Private Function AddPen(sCode As String) As Integer
        Dim c() As String = (sCode & ",,,,").Split(",")
        Dim w As Single = 10.0
        If IsNumeric(c(3)) Then w = Convert.ToSingle(c(3))
        ReDim Preserve cPen(cPen.GetUpperBound(0) + 1)
        cPen(cPen.GetUpperBound(0)) = New clsPen
        cPen(cPen.GetUpperBound(0)).Name = c(1).ToUpper.Trim
        Select Case c(2)
            Case "CELLBORDER" : cPen(cPen.GetUpperBound(0)).P = New Pen(colBorderTable) : cPen(cPen.GetUpperBound(0)).PrintP = New Pen(cColor(GetColorID("Normal")).C, w * 10)
            Case "HEADERBORDER" : cPen(cPen.GetUpperBound(0)).P = New Pen(colBorderHeader) : cPen(cPen.GetUpperBound(0)).PrintP = New Pen(cColor(GetColorID("Normal")).C, w * 10)
            Case Else : cPen(cPen.GetUpperBound(0)).P = New Pen(cColor(GetColorID(c(2))).C, w) : cPen(cPen.GetUpperBound(0)).PrintP = New Pen(cColor(GetColorID(c(2))).C, w * 10)
        End Select

        ' Dash style applies only to the screen pen; unknown or empty values give a solid line.
        Select Case c(4)
            Case "DASH" : cPen(cPen.GetUpperBound(0)).P.DashStyle = DashStyle.Dash
            Case "DASHDOT" : cPen(cPen.GetUpperBound(0)).P.DashStyle = DashStyle.DashDot
            Case "DASHDOTDOT" : cPen(cPen.GetUpperBound(0)).P.DashStyle = DashStyle.DashDotDot
            Case "DOT" : cPen(cPen.GetUpperBound(0)).P.DashStyle = DashStyle.Dot
            Case Else : cPen(cPen.GetUpperBound(0)).P.DashStyle = DashStyle.Solid
        End Select

        Return cPen.GetUpperBound(0)
    End Function
    ''' <summary>
    ''' Parses "COLOR,name,value", where value is #RRGGBB or a known colour name.
    ''' </summary>
    Private Sub AddColor(sCode As String)
        Dim c() As String = (sCode & ",,,,").Split(",")
        ReDim Preserve cColor(cColor.GetUpperBound(0) + 1)
        cColor(cColor.GetUpperBound(0)) = New clsColor
        With cColor(cColor.GetUpperBound(0))
            .Name = c(1).ToUpper.Trim
            If c(2).StartsWith("#") Then
                .C = HexToColor(c(2))
            Else
                Try
                    .C = Color.FromName(c(2))
                Catch ex As Exception
                    AddMsg("Named Color not found: " + sCode, eMsgTyp.err)
                    .Name = .Name : .C = Color.Red
                End Try
            End If
        End With
    End Sub
    ''' <summary>
    ''' Takes exactly six hex digits after removing "#": "#1A2B3C" gives red 26, green 43, blue 60
    ''' at full opacity. Any other length is reported and returns Red.
    ''' </summary>
    Friend Function HexToColor(hx As String) As Color
        hx = hx.Replace("#", "").Trim
        If hx.Length = 6 Then
            Dim r As Integer = Convert.ToInt32(hx.Substring(0, 2), 16)
            Dim g As Integer = Convert.ToInt32(hx.Substring(2, 2), 16)
            Dim b As Integer = Convert.ToInt32(hx.Substring(4, 2), 16)
            Return Color.FromArgb(255, r, g, b)
        End If
        AddMsg("Invalid HEX Color: " + hx, eMsgTyp.err)
        Return Color.Red
    End Function
    ''' <summary>
    ''' Name-based lookup; a miss is reported and falls back to the first colour loaded.
    ''' </summary>
    Friend Function GetColorID(ColorName As String) As Integer
        ColorName = ColorName.ToUpper
        For i As Integer = 0 To cColor.GetUpperBound(0)
            If cColor(i).Name = ColorName Then Return i
        Next
        AddMsg("Color not found: " + ColorName, eMsgTyp.err)
        Return 0
    End Function
    Private Sub SetFontID(FontName As String)
        curFontID = GetFontID(FontName)
    End Sub
    ''' <summary>
    ''' Upper-cases and trims the name to match AddFont's stored form; a miss is reported and
    ''' returns font 0.
    ''' </summary>
    Friend Function GetFontID(fontName As String) As Integer
        fontName = fontName.ToUpper.Trim
        For i As Integer = 0 To cFont.GetUpperBound(0)
            If cFont(i).Name = fontName Then Return i
        Next
        AddMsg("Font not found: " + fontName, eMsgTyp.err)
        Return 0
    End Function
    Private Sub SetFontBrushID(BrushName As String)
        BrushName = BrushName.ToUpper.Trim
        For i As Integer = 0 To cBrush.GetUpperBound(0)
            If cBrush(i).Name = BrushName Then curFontBrushID = i : Exit Sub
        Next
        AddMsg("Font Brush not found: " + BrushName, eMsgTyp.err)
        curFontBrushID = 0
    End Sub
    ''' <summary>
    ''' Maps alignment words to eAlign, ignoring case under Option Compare Text; an empty string
    ''' means Auto.
    ''' </summary>
    Private Sub SetAlign(Alignment As String)
        Select Case Alignment
            Case "", "Auto" : curAlignID = eAlign.Auto
            Case "Left", "Near" : curAlignID = eAlign.Left
            Case "Center", "Centre", "Middle" : curAlignID = eAlign.Middle
            Case "Right", "Far" : curAlignID = eAlign.Right
            Case Else : curAlignID = eAlign.Auto : AddMsg("Alignment not recognized: " + Alignment, eMsgTyp.err)
        End Select
    End Sub
    ''' <summary>
    ''' The search starts at index 1, so brush 0 cannot be picked by name and only serves as the
    ''' value when nothing matches.
    ''' </summary>
    Private Sub SetFillBrushID(BrushName As String)
        BrushName = BrushName.ToUpper.Trim
        For i As Integer = 1 To cBrush.GetUpperBound(0)
            If cBrush(i).Name = BrushName Then curFillBrushID = i : Exit Sub
        Next
        AddMsg("Fill Brush not found: " + BrushName, eMsgTyp.err)
        curFillBrushID = 0
    End Sub
    ''' <summary>
    ''' Pen 0 stands for no pen: "NONE" returns it directly, and the search skips it and falls back
    ''' to it on a miss.
    ''' </summary>
    Friend Function GetPenID(PenName As String) As Integer
        PenName = PenName.ToUpper.Trim
        If PenName = "NONE" Then Return 0
        For i As Integer = 1 To cPen.GetUpperBound(0)
            If cPen(i).Name = PenName Then Return i
        Next
        AddMsg("Pen not found: " + PenName, eMsgTyp.err)
        Return 0
    End Function
    Private Sub SetPenID(PenName As String)
        curPenID = GetPenID(PenName)
    End Sub
#End Region

#Region "Common Functions"
    ''' <summary>
    ''' Draws selection shading on h.bSel, a copy of report bitmap b, redrawing only when the
    ''' selection call reports a change or the size of b differs from the overlay. Entries going to
    ''' selected get a translucent highlight, and those going back to none are restored by copying
    ''' the same rectangle from b. Each entry then records its new state, so a later call redraws
    ''' only changed areas.
    ''' </summary>
    Friend Sub HighlightReport(h As clsHighlight, b As Bitmap, mode As eHighLight)
        If b Is Nothing Then Exit Sub
        Dim change As Boolean = False

        Select Case mode
            Case eHighLight.SelectAll
                change = h.SelectAll()
            Case eHighLight.SelectNone
                change = h.SelectNone()
            Case eHighLight.SelectTable
                change = h.SelectReport(False)
            Case eHighLight.SelectText
                change = h.SelectReport(True)
        End Select

        If Not h.bSel Is Nothing AndAlso Not (h.bSel.Width = b.Width And h.bSel.Height = b.Height) Then
            ' Allow report display width to change.  If it changes things will look garbled for a short time.
            h.gSel.Dispose() : h.bSel.Dispose()
            h.bSel = Nothing : change = True
        End If
        If Not change Then Exit Sub

        If h.bSel Is Nothing Then
            h.bSel = New Bitmap(b.Width, b.Height)
            h.gSel = Graphics.FromImage(h.bSel)
            h.gSel.DrawImageUnscaled(b, 0, 0)
        End If
        Dim brush As New SolidBrush(Color.FromArgb(64, SystemColors.Highlight))
        For i As Integer = 0 To h.repHighlight.GetUpperBound(0)
            With h.repHighlight(i)
                Dim rect As New Rectangle(.x, .y, .right - .x, .bottom - .y)
                Select Case .Selected
                    Case eSel.toselected
                        h.gSel.FillRectangle(brush, rect)
                        .Selected = eSel.selected
                    Case eSel.backtonone
                        h.gSel.DrawImage(b, rect, rect, GraphicsUnit.Pixel)
                        .Selected = eSel.none
                End Select
            End With
        Next i
    End Sub
    ''' <summary>
    ''' Writes one line per row until the first Nothing row, separating cells with commas for CSV or
    ''' tabs otherwise. Empty cells still get a separator. Line breaks inside a cell become spaces.
    ''' In CSV, a cell containing a comma or quote is quoted with inner quotes doubled, so cells a,
    ''' b,c and empty give: a,"b,c",
    ''' </summary>
    Friend Function ReportToText(isCSV As Boolean) As String
        Dim sWrite As New StringBuilder
        For row As Integer = 0 To repRows.GetUpperBound(0)
            If repRows(row) Is Nothing Then Exit For
            Dim cid As clsRepCell
            For col As Integer = 0 To repRows(row).Text.GetUpperBound(0)
                cid = repCell(repRows(row).RepCellID(col))
                If repRows(row).Text(col) <> "" Then
                    If isCSV AndAlso (repRows(row).Text(col).Contains(",") = True Or repRows(row).Text(col).Contains("""") = True) Then
                        sWrite.Append("""" + repRows(row).Text(col).Replace(vbCrLf, " ").Replace("""", """""") + """")
                    Else
                        sWrite.Append(repRows(row).Text(col).Replace(vbCrLf, " "))
                    End If
                End If
                If col = repRows(row).Text.GetUpperBound(0) Then
                    sWrite.AppendLine()
                ElseIf isCSV Then
                    sWrite.Append(",")
                Else
                    sWrite.Append(vbTab)
                End If
            Next col
        Next row
        Return sWrite.ToString
    End Function
    ''' <summary>
    ''' The file type written follows the filter the user picks in the dialog; ext only chooses the
    ''' preselected filter and default name. A PDF is opened afterwards only when ReportToPDF
    ''' returns zero or more.
    ''' </summary>
    Friend Sub SaveReport(ext As String)
        Dim sName As String = "unnamed." + ext, sDir As String = ""

        If sDir <> "" AndAlso Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)
        Dim dlg As New SaveFileDialog

        dlg.Filter = "PDF (*.pdf)|*.pdf|Comma Seperated Values (*.csv)|*.csv|Text File (*.txt)|*.txt"
        Select Case ext
            Case "pdf" : dlg.FilterIndex = 1
            Case "csv" : dlg.FilterIndex = 2
            Case "txt" : dlg.FilterIndex = 3
        End Select
        dlg.Title = "Save Report"
        dlg.FileName = sName
        dlg.InitialDirectory = sDir
        If dlg.ShowDialog = DialogResult.OK Then
            Select Case dlg.FilterIndex
                Case 1
                    If ReportToPDF(dlg.FileName, False) >= 0 Then Process.Start(dlg.FileName)
                    Exit Select
                Case 2
                    WriteAllText(dlg.FileName, ReportToText(True))
                    Exit Select
                Case 3
                    WriteAllText(dlg.FileName, ReportToText(False))
                    Exit Select
            End Select
        End If
        dlg.Dispose()
    End Sub
    ''' <summary>
    ''' Retries the UTF-8 write for as long as each IOException is answered with Retry; Cancel gives
    ''' up silently, and other exception types are not caught here.
    ''' </summary>
    Private Sub WriteAllText(path As String, ByRef contents As String)
        Do
            Try
                File.WriteAllText(path, contents, Encoding.UTF8)
                Exit Do
            Catch ex As IOException
                If MessageBox.Show("Error saving file: " + path + vbCrLf + vbCrLf + "If the file is open in a program such as Excel, please close it now and then press retry." + vbCrLf + vbCrLf + ex.Message, "Error Saving File", MessageBoxButtons.RetryCancel, MessageBoxIcon.Information) = DialogResult.Retry Then
                Else
                    Exit Do
                End If
            End Try
        Loop
    End Sub
#End Region

#Region "Enumerated Types"
    Public Enum eHighLight
        SelectNone
        SelectText
        SelectTable
        SelectAll
    End Enum
    Public Enum eAlign
        Auto
        Left
        Right
        Middle
    End Enum
    Public Enum ePage
        none
        Calculation
    End Enum
#End Region

#Region "Classes"
    ''' <summary>
    ''' Named entries for the style tables; names are upper-cased when loaded.
    ''' </summary>
    Public Class clsColor
        Friend Name As String, C As Color
    End Class
    Public Class clsBrush
        ''' <summary>
        ''' For LINEAR brushes only printB is set by AddBrush, and the Linear flag is how callers
        ''' tell them apart.
        ''' </summary>
        Friend Name As String, B As Brush, printB As Brush, Linear As Boolean = False, rect As New Rectangle(0, 0, 1, 0)
    End Class
    Public Class clsPen
        Friend Name As String, P As Pen, PrintP As Pen
    End Class
    Public Class clsFont
        ''' <summary>
        ''' F and Flink are scaled for screen, PrintF and PrintFlink for print. Ht is the scaled
        ''' line height, and face, style and size keep the template values so UpdateFont can rebuild
        ''' them.
        ''' </summary>
        Friend Name As String, F As Font, Flink As Font, PrintF As Font, PrintFlink As Font, VertOffset As Integer, Ht As Integer, face As String, style As FontStyle, size As Double
    End Class
    Public Class clsRepCell
        ''' <summary>
        ''' FillBrushID and BorderPenID of -1 mean no fill and no border.
        ''' </summary>
        Friend FontID As Integer, FontBrushID As Integer, UnderlineAmount As Integer = 0, FillBrushID As Integer = -1, BorderPenID As Integer = -1
        Friend HAlign As StringFormat
        ''' <summary>
        ''' Resolves style names to table indexes once at construction. Text is vertically centred,
        ''' with horizontal alignment from the Alignment argument.
        ''' </summary>
        Public Sub New(FontName As String, FontBrush As String, Optional Underline As Integer = 0, Optional FillBrush As String = "", Optional BorderPen As String = "", Optional Alignment As StringAlignment = StringAlignment.Near)
            FontID = GetFontID(FontName)
            FontBrushID = GetBrushID(FontBrush)
            UnderlineAmount = Underline
            HAlign = New StringFormat
            HAlign.LineAlignment = StringAlignment.Center
            HAlign.Alignment = Alignment
            BorderPenID = -1 : If BorderPen <> "" Then BorderPenID = GetPenID(BorderPen)
            FillBrushID = -1 : If FillBrush <> "" Then FillBrushID = GetBrushID(FillBrush)
        End Sub
    End Class
    ''' <summary>
    ''' Column layout as widths plus running left edges: widths 100, 200, 50 give lefts 0, 100, 300.
    ''' </summary>
    Public Class clsRepTabs
        Friend Left() As Integer = {}, Width() As Integer = {}
        Public Sub New(colWidths() As Integer)
            ReDim Width(colWidths.GetUpperBound(0)), Left(colWidths.GetUpperBound(0))
            Dim sumwidth As Integer = 0
            For i As Integer = 0 To colWidths.GetUpperBound(0)
                Width(i) = colWidths(i) : Left(i) = sumwidth
                sumwidth += Width(i)
            Next
        End Sub
    End Class
    Public Class clsRepRow
        Friend Height As Integer, Top As Integer = 0, HeaderRowID As Integer, TabsID As Integer, RepCellID() As Integer, Text() As String
        ''' <summary>
        ''' Copies the cell texts and gives each cell a style index. When CellID is shorter than the
        ''' cells, its last entry is reused: ids 3, 5 for four cells give 3, 5, 5, 5. Without CellID
        ''' every cell uses style 0.
        ''' </summary>
        Public Sub New(cellText() As String, RowHeight As Integer, RepTabsID As Integer, Optional HeaderRow As Integer = -1, Optional CellID() As Integer = Nothing)
            Height = RowHeight : HeaderRowID = HeaderRow : TabsID = RepTabsID : ReDim Text(cellText.GetUpperBound(0)), RepCellID(cellText.GetUpperBound(0))
            For i As Integer = 0 To cellText.GetUpperBound(0)
                Text(i) = cellText(i)
                If CellID IsNot Nothing Then
                    If i > CellID.GetUpperBound(0) Then
                        RepCellID(i) = CellID(CellID.GetUpperBound(0))
                    Else
                        RepCellID(i) = CellID(i)
                    End If
                Else
                    RepCellID(i) = 0
                End If
            Next i
        End Sub
        ''' <summary>
        ''' Same as the array constructor but takes one tab-separated string, so "a" &amp; vbTab
        ''' &amp; "b" gives two cells.
        ''' </summary>
        Public Sub New(RowText As String, RowHeight As Integer, RepTabsID As Integer, Optional HeaderRow As Integer = -1, Optional CellID() As Integer = Nothing)
            Height = RowHeight : HeaderRowID = HeaderRow : TabsID = RepTabsID
            Dim Temp() As String = RowText.Split(vbTab)
            ReDim Text(Temp.GetUpperBound(0)), RepCellID(Temp.GetUpperBound(0))
            For i As Integer = 0 To Temp.GetUpperBound(0)
                Text(i) = Temp(i)
                If CellID IsNot Nothing Then
                    If i > CellID.GetUpperBound(0) Then
                        RepCellID(i) = CellID(CellID.GetUpperBound(0))
                    Else
                        RepCellID(i) = CellID(i)
                    End If
                Else
                    RepCellID(i) = 0
                End If
            Next i
        End Sub
    End Class
#End Region

End Module
