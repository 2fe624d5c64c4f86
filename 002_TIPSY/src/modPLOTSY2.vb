' Builds the program's shared style tables (colours, palettes, fonts and line styles) from a
' tab-separated text file and serves lookups and list-box drawing from them. LoadStyles first adds
' one default entry to each table and then reads the file section by section, passing each row to
' an Add routine. Each Add routine grows a module-level array. The Lookup and Find functions
' search those arrays and fall back to an early entry when nothing matches. The arrays are also
' read by index from the owner-draw handlers, so the list items must follow the same order as the
' arrays. Option Compare Text makes every "=" and Select Case string test here case-insensitive;
' String methods such as StartsWith and Contains stay case-sensitive.
Option Compare Text
Option Explicit On
Option Infer Off
Option Strict On
Imports System.Drawing.Drawing2D
Module modPlotsy2

    ''' <summary>
    ''' Set by AddPalette to the palette whose name equals "pastel" (case-insensitive). It stays
    ''' Nothing if no such palette is loaded.
    ''' </summary>
    Friend defaultPalette As clsPalette
    ''' <summary>
    ''' All module arrays start empty, so GetUpperBound gives -1 and the first ReDim Preserve to
    ''' bound +1 makes a one-element array.
    ''' </summary>
    Friend cPalettes() As clsPalette = {}
    ''' <summary>
    ''' Every colour ever created goes in here, including palette colours, so palette entries appear
    ''' in this list too. Index 0 is the default colour added by LoadStyles.
    ''' </summary>
    Friend Colours() As clsColor = {}
    Friend Fonts() As clsFont = {}
    Friend LineStyle() As clsLineStyle = {}
    Friend LineStyleLine1 As clsLineStyle = Nothing
    ''' <summary>
    ''' Holds the line styles whose names start with "line". They are the same objects that are also
    ''' stored in LineStyle.
    ''' </summary>
    Friend AutoLineStyle() As clsLineStyle = {}

    Private useAlphaOnSolidFills As Boolean = True
    ''' <summary>
    ''' Blend strength out of 255 used by AddColour to build each TransparentColour. With 85, each
    ''' channel keeps one third of its value and gains 170.
    ''' </summary>
    Private AlphaSolidFill As Integer = 85

    ''' <summary>
    ''' Section identifiers. In this module only the sty* values are assigned, from the "*" headers
    ''' in the styles file.
    ''' </summary>
    Public Enum eFileTopic
        None = 0
        Plotsy = 60

        datAppType = 1
        datHeader = 2
        datInfo = 3
        datColID = 4
        datData = 5
        datViewInfo = 6
        datXAxisColID = 7
        datVELVERO = 8
        datColName = 9
        colHeader = 10
        colColumn = 11
        colGroup = 12

        styColor = 20
        styFont = 21
        styLineType = 22
        styPalette = 23

        layBorder = 30
        layHeader = 31
        layFooter = 32
        layGraph = 33
        layLegend = 34
        layTable = 35
        laySettings = 36

        grpGraph = 40
        grpSeries = 41
        grpHeadFoot = 42
        grpAxis = 43
        grpNotes = 44
        grpSeries2 = 45
        grpFilter2 = 46
        grpThemes2 = 47

        regProduct = 50
        regData = 51
        regVars = 52
        regActivities = 53
        regShortHeader = 54
        regJobs = 55
        FileInfo = 70
        UserFields = 71
        ProductOverrides = 72
        regime = 74

    End Enum

    ''' <summary>
    ''' Bit flags: one shape value can be combined with filled or outline, e.g. circle Or filled =
    ''' 6.
    ''' </summary>
    Public Enum eShape
        none = 0
        outline = 1
        filled = 2
        circle = 4
        square = 8
        diamond = 16
        triangle = 32
        star4 = 64
        star5 = 128
        star6 = 256
        star8 = 512
        plus = 1024
        x = 2048
        font = 4096

    End Enum

    ''' <summary>
    ''' Marker sequence: index 0 is none, indices 1 to 10 are the filled shapes and 11 to 20 are the
    ''' same shapes unfilled.
    ''' </summary>
    Friend AutoShapes() As eShape = {eShape.none, eShape.circle Or eShape.filled, eShape.square Or eShape.filled, eShape.diamond Or eShape.filled _
                            , eShape.triangle Or eShape.filled, eShape.star4 Or eShape.filled, eShape.star5 Or eShape.filled, eShape.star6 Or eShape.filled, eShape.star8 Or eShape.filled _
                            , eShape.plus Or eShape.filled, eShape.x Or eShape.filled, eShape.circle, eShape.square, eShape.diamond, eShape.triangle, eShape.star4, eShape.star5, eShape.star6 _
                            , eShape.star8, eShape.plus, eShape.x}


    Public Class clsPalette
        Friend ColorArray() As clsColor = {}
        Friend sName As String

        Friend Sub New(Name As String, Colours() As clsColor)
            sName = Name
            ColorArray = Colours
        End Sub

        ''' <summary>
        ''' Wraps the index around the palette length, so the palette repeats. For example, with 5
        ''' colours id 7 gives ColorArray(2).
        ''' </summary>
        Friend Function GetColor(id As Integer) As clsColor
            GetColor = ColorArray(id Mod ColorArray.GetLength(0))
        End Function

        Public Overrides Function toString() As String
            toString = sName
        End Function

    End Class

    Public Class clsLineStyle
        Friend name As String
        Friend Thickness As Integer
        Friend LineTypeID As Integer
        Friend LineTypename As String

        Public Overrides Function ToString() As String
            ToString = name
        End Function

    End Class

    Public Class clsFont
        Friend name As String
        Friend fnt As System.Drawing.Font

        Public Overrides Function ToString() As String
            ToString = name
        End Function

    End Class

    Public Class clsColor
        Friend name As String = ""
        Friend AutoID As Integer = -1 ' Number (relevant only for a paleette colour - used in GetPaletteColour())
        Friend SolidColour As System.Drawing.Color = Color.Black
        Friend TransparentColour As System.Drawing.Color = Color.LightGray
        Friend InputCode As String = "" ' name or #000000-variant for solid colour but not transparent
        Friend cPalette As clsPalette = Nothing

        Public Overrides Function ToString() As String
            ToString = name

        End Function

        ''' <summary>
        ''' Gives "palette|name" for palette colours and just the name otherwise. FindColor splits
        ''' on the same "|" to find the colour again.
        ''' </summary>
        Friend Function SaveCode() As String
            If cPalette Is Nothing Then
                SaveCode = name
            Else
                SaveCode = cPalette.sName & "|" & name
            End If
        End Function
    End Class

    ''' <summary>
    ''' The three defaults are added before the file check, so index 0 of Colours, Fonts and
    ''' LineStyle exists even when the file is missing. The Lookup functions rely on that as their
    ''' fallback.
    ''' </summary>
    Friend Sub LoadStyles(filename As String)
        Dim itm() As String

        itm = {"Default Colour", "#ff0000"}
        AddColour(itm)

        itm = {"Default Font", "Arial,14,B"}
        AddFont(itm)

        itm = {"Default Line Style", "solid,30"}
        AddLineStyle(itm)

        ' Check if the file exists
        If Not System.IO.File.Exists(filename) Then
            ' When the file is missing, only the three defaults are loaded.
            Call AddMsg("Styles not found: " & filename, eMsgTyp.err)
            Exit Sub
        End If

        ' Load the contents of the file

        Dim txtFile As String() = System.IO.File.ReadAllLines(filename)
        Dim TopicId As eFileTopic = eFileTopic.None

        ' Each trimmed line is either blank, a "'" comment, a "*" section header, or a
        ' tab-separated data row handled by the current section.
        For Each Line As String In txtFile
            Select Case Line.Trim
                Case ""

                Case Else
                    Dim ln As String = Line.Trim
                    ' Safe because blank lines were caught by the outer Case "", so ln has at
                    ' least one character.
                    Select Case ln.Substring(0, 1)

                        Case "'"

                        Case "*"
                            ' Change section
                            Select Case ln
                                Case "*PALETTES"
                                    TopicId = eFileTopic.styPalette
                                Case "*COLORS", "*COLOURS"
                                    TopicId = eFileTopic.styColor
                                Case "*FONTS"
                                    TopicId = eFileTopic.styFont
                                Case "*LINETYPES"
                                    TopicId = eFileTopic.styLineType

                                Case Else
                                    ' An unknown header resets the section to None, so the data
                                    ' rows after it are ignored until the next known header. Rows
                                    ' before the first header are ignored in the same way.
                                    MessageBox.Show("TOPIC not found:" & ln)
                                    TopicId = eFileTopic.None
                            End Select

                        Case Else
                            itm = ln.Split(CChar(vbTab))
                            Select Case TopicId
                                Case eFileTopic.None
                                Case eFileTopic.styPalette
                                    AddPalette(itm)
                                Case eFileTopic.styColor
                                    AddColour(itm)
                                Case eFileTopic.styFont
                                    AddFont(itm)
                                Case eFileTopic.styLineType
                                    AddLineStyle(itm)
                            End Select
                    End Select
            End Select

        Next


        ' Add a message
        Call AddMsg("Styles Loaded: " & filename, eMsgTyp.info)

    End Sub

    ''' <summary>
    ''' Row format is name, tab, comma-separated colour codes. A row with fewer than two fields is
    ''' skipped. A palette whose name is already loaded (case-insensitive) is replaced in place;
    ''' otherwise the array grows by one.
    ''' </summary>
    Private Sub AddPalette(itm() As String)
        If itm.GetUpperBound(0) < 1 Then Exit Sub

        Dim P As Integer = -1
        For j As Integer = 0 To cPalettes.GetUpperBound(0)
            If String.Compare(itm(0), cPalettes(j).sName, True) = 0 Then
                P = j
                Exit For
            End If
        Next
        If P = -1 Then
            P = cPalettes.GetUpperBound(0) + 1
            ReDim Preserve cPalettes(P)
        End If

        ' Empty entries, e.g. from ",,", are skipped. The counter c advances only for real
        ' entries, so AutoID values run 0, 1, 2 with no gaps.
        Dim ColorCodes() As String = itm(1).Split(CChar((",")))
        Dim c As Integer = -1
        Dim Colours(ColorCodes.GetUpperBound(0)) As clsColor

        For i As Integer = 0 To ColorCodes.GetUpperBound(0)
            If ColorCodes(i) = "" Then Continue For
            c += 1
            ' Each code is sent as a one-field row, so it becomes both the colour's name and its
            ' InputCode, and it is also appended to the global Colours array.
            Colours(c) = AddColour(New String() {ColorCodes(i)})
            Colours(c).cPalette = cPalettes(P)
            Colours(c).AutoID = c

            ' Hex codes get a readable name made from the palette name and the 1-based position in
            ' the raw list. For example, in "pastel<TAB>#ff0000,,blue" the first entry is named
            ' "pastel:1" and "blue" keeps its name with AutoID 1.
            If Colours(c).name.StartsWith("#") Then Colours(c).name = itm(0) & ":" & (i + 1).ToString
        Next
        ' Shrinks the array to the entries actually filled. If every entry was empty, c is -1 and
        ' the array becomes empty.
        ReDim Preserve Colours(c)
        cPalettes(P) = New clsPalette(itm(0), Colours)

        If itm(0) = "pastel" Then defaultPalette = cPalettes(P)
        ' Add to each clsColor the appropriate cPalette
        With cPalettes(P)

            ' The cPalette set inside the loop above still points at the old palette object, or
            ' Nothing for a new one. This pass repoints each colour at the clsPalette object just
            ' built.
            For ccc As Integer = 0 To .ColorArray.GetUpperBound(0)

                .ColorArray(ccc).cPalette = cPalettes(P)
            Next

        End With

    End Sub

    ''' <summary>
    ''' A two-field row gives the name and the colour code; a one-field row uses the same text for
    ''' both. An empty code adds nothing and returns Nothing.
    ''' </summary>
    Friend Function AddColour(itm() As String) As clsColor

        Dim colorname As String = ""
        If itm.GetUpperBound(0) > 0 Then
            colorname = itm(1)
        Else
            colorname = itm(0)
        End If
        If colorname <> "" Then
            ReDim Preserve Colours(Colours.GetUpperBound(0) + 1)
            Colours(Colours.GetUpperBound(0)) = New clsColor
            With Colours(Colours.GetUpperBound(0))
                .name = itm(0)
                If itm.GetUpperBound(0) > 0 Then
                    .InputCode = itm(1)
                Else
                    .InputCode = colorname
                End If
                If colorname.StartsWith("#") Then
                    ' Codes starting with "#" are parsed as six hex digits. See HexToColor for
                    ' other lengths.
                    .SolidColour = HexToColor(colorname)

                Else
                    Try
                        .SolidColour = Color.FromName(colorname)
                        ' FromName returns a colour that is not a known colour for unrecognised
                        ' names. Such entries are kept, but they are prefixed "ERR - " and drawn
                        ' black.
                        If Not .SolidColour.IsKnownColor Then
                            .name = "ERR - " & .name
                            .SolidColour = Color.Black
                        End If
                    Catch Ex As Exception
                        .name = "ERR - " & .name
                        .SolidColour = Color.Black
                    End Try
                End If


                ' Blends the solid colour towards white. For #ff0000: R = 255*85/255 + 170 = 255,
                ' G = 0 + 170 = 170, B = 170, giving an opaque pale red.
                Dim AddtoAlpha As Integer = 255 - AlphaSolidFill
                Dim ratio As Double = (AlphaSolidFill / 255)
                .TransparentColour = Color.FromArgb(255,
                                                     Convert.ToInt32(.SolidColour.R * ratio) + AddtoAlpha,
                                                     Convert.ToInt32(.SolidColour.G * ratio) + AddtoAlpha,
                                                     Convert.ToInt32(.SolidColour.B * ratio) + AddtoAlpha)

            End With

            Return Colours(Colours.GetUpperBound(0))
        Else
            Return Nothing
        End If
    End Function

    Friend Function MakeTransparentColour(Colour As System.Drawing.Color, Alpha As Integer) As System.Drawing.Color
        ' Because the flag is set to True on entry, the result is always the same RGB with its
        ' alpha replaced by Alpha.
        useAlphaOnSolidFills = True

        If useAlphaOnSolidFills Then
            Return System.Drawing.Color.FromArgb(Alpha, Colour)
        Else
            Dim AddtoAlpha As Integer = 255 - Alpha
            Dim ratio As Double = (Alpha / 255)
            Return System.Drawing.Color.FromArgb(255,
                                                     Convert.ToInt32(Colour.R * ratio) + AddtoAlpha,
                                                     Convert.ToInt32(Colour.G * ratio) + AddtoAlpha,
                                                     Convert.ToInt32(Colour.B * ratio) + AddtoAlpha)

        End If
    End Function

    ''' <summary>
    ''' Needs exactly two tab fields: name and "family,size,styles". A missing or non-numeric size
    ''' leaves 10.
    ''' </summary>
    Private Sub AddFont(itm() As String)
        If itm.GetUpperBound(0) <> 1 Then Exit Sub

        ReDim Preserve Fonts(Fonts.GetUpperBound(0) + 1)
        Fonts(Fonts.GetUpperBound(0)) = New clsFont
        With Fonts(Fonts.GetUpperBound(0))
            Dim parts() As String = itm(1).Split(CChar((",")))
            'Defaults
            Dim fontname As String = "Arial"
            Dim Fontsz As Single = 10

            fontname = parts(0)
            If parts.GetUpperBound(0) >= 1 Then
                If IsNumeric(parts(1)) Then Fontsz = Convert.ToSingle(parts(1))
            End If

            ' The letters map onto FontStyle bits: B=Bold 1, I=Italic 2, U=Underline 4,
            ' S=Strikeout 8. So "BI" gives 3, i.e. bold italic. The letter check is
            ' case-sensitive.
            Dim Bstr As Integer = 0
            If parts.GetUpperBound(0) >= 2 Then
                If parts(2).Contains("B") Then Bstr += 1
                If parts(2).Contains("I") Then Bstr += 2
                If parts(2).Contains("U") Then Bstr += 4
                If parts(2).Contains("S") Then Bstr += 8
            End If

            .name = itm(0)
            .fnt = New Font(fontname, Fontsz, CType(Bstr, System.Drawing.FontStyle))
        End With


    End Sub

    ''' <summary>
    ''' Needs exactly two tab fields: name and "type,thickness". Thickness is stored in tenths of a
    ''' pixel, so "solid,30" draws 3 pixels wide.
    ''' </summary>
    Private Sub AddLineStyle(itm() As String)
        If itm.GetUpperBound(0) <> 1 Then Exit Sub

        Dim ls As New clsLineStyle
        ls.name = itm(0)
        Dim params() As String = itm(1).Split(","c)
        ls.LineTypename = params(0)
        ' The style is registered before its type is checked, so a "line..." style with a bad type
        ' is still added to AutoLineStyle, under its "ERR - " name.
        If itm(0).ToLower.StartsWith("line") Then
            ReDim Preserve AutoLineStyle(AutoLineStyle.GetUpperBound(0) + 1)
            AutoLineStyle(AutoLineStyle.GetUpperBound(0)) = ls
        End If

        ' Under Option Compare Text this match ignores case, so "solid" from the default row gives
        ' 0. The IDs equal the DashStyle values that DrawItemLineStyle casts them to.
        Select Case params(0)
            Case "Solid"
                ls.LineTypeID = 0
            Case "Dash"
                ls.LineTypeID = 1
            Case "Dot"
                ls.LineTypeID = 2
            Case "DashDot"
                ls.LineTypeID = 3
            Case "DashDotDot"
                ls.LineTypeID = 4
            Case "Custom"
                ls.LineTypeID = 5
            Case Else
                ls.LineTypeID = 0
                ls.name = "ERR - " & ls.name
        End Select

        ls.Thickness = 10
        If params.GetUpperBound(0) >= 1 Then
            If IsNumeric(params(1)) Then
                ls.Thickness = Convert.ToInt32(params(1))
            End If
        End If

        ReDim Preserve LineStyle(LineStyle.GetUpperBound(0) + 1)
        LineStyle(LineStyle.GetUpperBound(0)) = ls
        ' Only the first style named exactly "line1" is kept. This comparison is case-sensitive,
        ' unlike the ToLower test above.
        If LineStyleLine1 Is Nothing Then
            If String.Compare(ls.name, "line1", False) = 0 Then
                LineStyleLine1 = ls
            End If
        End If

    End Sub

    ''' <summary>
    ''' Hex pads each channel to two digits with spaces, which are then turned into zeros. For
    ''' example, (10, 255, 0) gives "0AFF00", with no "#" prefix.
    ''' </summary>
    Friend Function RGBtoHex(r As Integer, g As Integer, b As Integer) As String
        RGBtoHex = (Hex(r).PadLeft(2) & Hex(g).PadLeft(2) & Hex(b).PadLeft(2)).Replace(" ", "0")
    End Function

    Friend Function HexToColor(hx As String) As System.Drawing.Color
        ' should start with hash
        hx = hx.Replace("#", "").Trim
        ' Any length other than six after removing "#" gives black. Non-hex characters make
        ' Convert.ToInt32 throw. For example, "#FF8000" gives R=255, G=128, B=0.
        If hx.Length = 6 Then
            ' look for 2-digit hex
            Dim R As Integer = Convert.ToInt32(hx.Substring(0, 2), 16)
            Dim G As Integer = Convert.ToInt32(hx.Substring(2, 2), 16)
            Dim B As Integer = Convert.ToInt32(hx.Substring(4, 2), 16)
            HexToColor = Color.FromArgb(255, R, G, B)
        Else
            HexToColor = Color.Black
        End If
    End Function

    ''' <summary>
    ''' For "palette|colour", the named palette is searched first, by name and then by input code.
    ''' If nothing matches there, the search falls through to every palette using only the colour
    ''' part. Without "|", the whole code is matched across all palettes.
    ''' </summary>
    Friend Function FindColor(code As String) As clsColor
        Dim parts() As String = code.Split(CChar("|"))
        Dim cName As String
        If parts.GetUpperBound(0) > 0 Then
            cName = parts(1).Trim
            For Each pal As clsPalette In cPalettes
                If String.Compare(pal.sName, parts(0), True) = 0 Then
                    With pal
                        For Each col As clsColor In .ColorArray
                            If String.Compare(col.name, cName, False) = 0 Then
                                Return col
                            End If
                            If String.Compare(col.InputCode, cName, False) = 0 Then
                                Return col
                            End If

                        Next
                    End With
                End If
            Next
        Else
            cName = parts(0).Trim
        End If

        For Each pal As clsPalette In cPalettes
            With pal
                For Each col As clsColor In .ColorArray
                    If String.Compare(col.name, cName, False) = 0 Then
                        Return col
                    End If
                    If String.Compare(col.InputCode, cName, False) = 0 Then
                        Return col
                    End If

                Next
            End With
        Next

        ' When nothing matches, returns the first colour of the first loaded palette.
        Return cPalettes(0).ColorArray(0)
    End Function

    Friend Function LookupFont(name As String) As clsFont
        ' Look for a font
        For i As Integer = 1 To Fonts.GetUpperBound(0)
            If String.Compare(name, Fonts(i).name, True) = 0 Then
                Return Fonts(i)
            End If
        Next
        ' Default to first font
        Return Fonts(0)
    End Function

    Friend Function LookupLineStyle(name As String) As clsLineStyle
        ' Look for a line style
        For i As Integer = 1 To LineStyle.GetUpperBound(0)
            If String.Compare(name, LineStyle(i).name, True) = 0 Then
                Return LineStyle(i)
            End If
        Next
        ' Default to first line style
        Return LineStyle(0)
    End Function

    Friend Function LookupColour(name As String) As clsColor
        ' Look for a colour
        If name.StartsWith("line") Then
            ' Maps "lineN" to a colour name for N from 1 to 12. For example, "line3" becomes
            ' "green". Non-numeric or out-of-range suffixes leave the name unchanged, so it is
            ' searched as given.
            Dim lineColour() As String = {"", "red", "blue", "green", "magenta", "cyan", "orange", "gray", "lime", "navy", "brown", "purple", "yellow"}
            Dim lineNum As Integer = 0
            Integer.TryParse(name.Substring(4), lineNum)
            If lineNum > 0 AndAlso lineNum <= lineColour.GetUpperBound(0) Then
                name = lineColour(lineNum)
            End If
        End If
        ' The match ignores case and skips the default colour at index 0, which is returned if
        ' nothing matches.
        For i As Integer = 1 To Colours.GetUpperBound(0)
            If String.Compare(name, Colours(i).name, True) = 0 Then
                Return Colours(i)
            End If
        Next
        ' Default to first colour
        Return Colours(0)
    End Function

    ''' <summary>
    ''' Owner-draw handler for a colour list. e.Index is used directly as an index into Colours, so
    ''' the list's items must be in the same order as that array.
    ''' </summary>
    Friend Sub DrawItemColour(e As DrawItemEventArgs)
        Dim PenColour As System.Drawing.Pen
        Dim BrushesColour As Brush
        e.DrawBackground()

        If e.Index <> -1 Then
            With Colours(e.Index)
                ' Selected rows get white text and border so they show against the highlight drawn
                ' by DrawBackground.
                If CBool(e.State And DrawItemState.Selected) Then
                    PenColour = Pens.White
                    BrushesColour = Brushes.White
                Else
                    PenColour = Pens.Black
                    BrushesColour = Brushes.Black
                End If
                ' A 47-pixel-wide swatch at the left. The name text starts at +50, leaving a small
                ' gap after the swatch border.
                Dim r As Rectangle = New Rectangle(e.Bounds.X + 1, e.Bounds.Y + 1, 47, e.Bounds.Height - 3)
                ' Colour swatch
                Using SwatchBrush As New SolidBrush(.SolidColour)
                    e.Graphics.FillRectangle(SwatchBrush, r)
                End Using
                e.Graphics.DrawRectangle(PenColour, r) ' Colour Border
                ' Name of Color
                e.Graphics.DrawString(.name, e.Font, BrushesColour,
                                New RectangleF(e.Bounds.X + 50, e.Bounds.Y, e.Bounds.Width - 50, e.Bounds.Height))
            End With
            e.DrawFocusRectangle()
        End If
    End Sub
    ''' <summary>
    ''' Owner-draw handler for a line-style list, indexed into LineStyle in the same way as
    ''' DrawItemColour uses Colours.
    ''' </summary>
    Friend Sub DrawItemLineStyle(e As DrawItemEventArgs)

        Dim TextBrush As Brush
        Dim Pen As New Pen(Color.Black)

        e.DrawBackground()

        If e.Index <> -1 Then
            With LineStyle(e.Index)
                If CBool(e.State And DrawItemState.Selected) Then
                    TextBrush = Brushes.White
                Else
                    TextBrush = Brushes.Black
                End If

                Dim y As Single = CType(e.Bounds.Y + e.Bounds.Height / 2, Single)
                ' Integer division of the stored tenths gives the pen width. For example, 30 gives
                ' 3 and 15 gives 1.
                Pen.Width = CType(.Thickness \ 10, Single)
                Pen.DashStyle = CType(.LineTypeID, System.Drawing.Drawing2D.DashStyle)
                e.Graphics.DrawLine(Pen, e.Bounds.X + 1, y, 47, y)

                ' Name of Line
                e.Graphics.DrawString(.name, e.Font, TextBrush, New RectangleF(e.Bounds.X + 50, e.Bounds.Y, e.Bounds.Width, e.Bounds.Height))
            End With
            e.DrawFocusRectangle()
        End If
        ' The pen created above is disposed here. The Brushes.* and Pens.* objects used in these
        ' handlers are shared system objects and are not disposed.
        Pen.Dispose()
    End Sub

End Module
