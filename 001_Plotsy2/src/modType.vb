' Turns theme text into drawing styles and stores one theme row. GetShape, GetLineStyle and
' GetColour each accept either a number or a name, and Option Compare Text makes the Select Case
' name matches ignore letter case. clsThemeStyle.Load reads six fields through these converters,
' and Save writes the same six fields back in the same order, separated by tabs. Save writes the
' shape as its integer, which GetShape then returns unchanged, while a shape given by name is
' shifted by two.
Option Compare Text
Partial Module modType

    Friend Function GetShape(name As String) As modPlotsy2.eShape
        Dim idx As Integer = -1
        Dim shape As modPlotsy2.eShape
        ' Numeric text is cast straight to the enum, with no offset.
        If Integer.TryParse(name, idx) Then
            Return CType(idx, modPlotsy2.eShape)
        Else
            ' A name that matches no case leaves shape at enum value 0.
            Select Case name
                Case "circle"
                    shape = modPlotsy2.eShape.circle
                Case "square"
                    shape = modPlotsy2.eShape.square
                Case "diamond"
                    shape = modPlotsy2.eShape.diamond
                Case "triangle"
                    shape = modPlotsy2.eShape.triangle
                Case "star4"
                    shape = modPlotsy2.eShape.star4
                Case "star5"
                    shape = modPlotsy2.eShape.star5
                Case "star6"
                    shape = modPlotsy2.eShape.star6
                Case "star8"
                    shape = modPlotsy2.eShape.star8
                Case "plus"
                    shape = modPlotsy2.eShape.plus
                Case "x"
                    shape = modPlotsy2.eShape.x
                Case "font"
                    shape = modPlotsy2.eShape.font
            End Select
            ' Named shapes are shifted two enum places after matching, so an unmatched name
            ' returns value 2.
            shape = CType(shape + 2, modPlotsy2.eShape)
            Return shape
        End If
    End Function

    Friend Function GetLineStyle(name As String) As modPlotsy2.clsLineStyle
        Dim idx As Integer = -1
        If Integer.TryParse(name, idx) Then
            ' Numbers wrap by the table length; for example, 7 with five styles picks
            ' LineStyle(2).
            Return modPlotsy2.LineStyle(idx Mod modPlotsy2.LineStyle.GetLength(0))
        Else
            For i As Integer = 0 To modPlotsy2.LineStyle.GetUpperBound(0)
                If String.Compare(name, modPlotsy2.LineStyle(i).name, True) = 0 Then
                    Return modPlotsy2.LineStyle(i)
                End If
            Next
            ' An unknown name falls back to the first line style.
            Return modPlotsy2.LineStyle(0)
        End If
    End Function

    Friend Function GetColour(col As String) As modPlotsy2.clsColor
        Dim idx As Integer = -1
        ' Text in the form "palette:entry" picks from a named palette, either by 1-based number or
        ' by colour name.
        If col.Contains(":") Then
            Dim parts() As String = col.Split(":"c)
            For pal As Integer = 0 To modPlotsy2.cPalettes.GetUpperBound(0)
                If String.Compare(parts(0), modPlotsy2.cPalettes(pal).sName, True) = 0 Then
                    If Integer.TryParse(parts(1), idx) Then
                        ' Numbers are 1-based, though 0 stays 0, and large numbers wrap; with
                        ' eight colours, 10 becomes 9 and then 1, which is the second colour.
                        If idx > 0 Then idx -= 1
                        Do While idx > modPlotsy2.cPalettes(pal).ColorArray.GetUpperBound(0)
                            idx -= modPlotsy2.cPalettes(pal).ColorArray.GetLength(0)
                        Loop
                        Return modPlotsy2.cPalettes(pal).ColorArray(idx)
                    End If
                    For i As Integer = 0 To modPlotsy2.cPalettes(pal).ColorArray.GetUpperBound(0)
                        If String.Compare(parts(1), modPlotsy2.cPalettes(pal).ColorArray(i).name, True) = 0 Then
                            Return modPlotsy2.cPalettes(pal).ColorArray(i)
                        End If
                    Next
                    ' A known palette with unmatched entry text returns that palette's first
                    ' colour.
                    Return modPlotsy2.cPalettes(pal).ColorArray(0)
                End If
            Next
            ' An unknown palette name falls back to the first entry of Colours, not the first
            ' entry of a palette.
            Return modPlotsy2.Colours(0)
        ElseIf Integer.TryParse(col, idx) Then
            ' A bare number is a 0-based index into the first palette and wraps by the palette's
            ' length.
            Return modPlotsy2.cPalettes(0).ColorArray(idx Mod modPlotsy2.cPalettes(0).ColorArray.GetLength(0))
        ElseIf col.ToLower.StartsWith("line") AndAlso Integer.TryParse(col.Substring(4), idx) Then
            ' "lineN" is 1-based; line1 and line0 both give the first colour, and line3 gives the
            ' third.
            Return modPlotsy2.cPalettes(0).ColorArray(Math.Max(idx - 1, 0) Mod modPlotsy2.cPalettes(0).ColorArray.GetLength(0))
        Else
            For i As Integer = 0 To modPlotsy2.Colours.GetUpperBound(0)
                If String.Compare(col, modPlotsy2.Colours(i).name, True) = 0 Then
                    Return modPlotsy2.Colours(i)
                End If
            Next
            ' An unknown name is passed to AddColour as both elements of the array, and whatever
            ' AddColour returns is the result.
            Return modPlotsy2.AddColour(New String() {col, col})
        End If
    End Function

    Class clsLegend
        Friend eLegendmode As modFilter.enumLegendMode = modFilter.enumLegendMode.OverlayColumns
        Friend txtwd As Integer = 1500 '250 text block has xx characters "characters will become words in future"
        Friend runwd As Integer = 750 '125 run column width holds #### right aligned only "not in use will become columns"
        Friend appwd As Integer = 500 '78 application column width holds xxx right aligned only
        Friend spc As Integer = 100 '16.67 gap between the human reable text and the code that contains metadata
        Friend hdrht As Integer = 375 'header row height
        Friend rowht As Integer = 125 '75 row height of the individual rows of information
        Friend bCellBorderOn As Boolean = False 'draw a line around the outside of each cell
        Friend tmpCellBorderPen As System.Drawing.Pen = Pens.LightGray 'pen colour for the 2 above values
        Friend bShowHeader As Boolean = False 'In the legend there is a header row of names for each column 
        Friend bShowAppType As Boolean = False 'Include the application type eg fec after theACEI column header

    End Class ' in the output, not defined in the theme file 

    Public Class clsTheme
        Friend cFilter As modFilter.clsFilter = Nothing 'not used
        Friend cThemeStyle As clsThemeStyle = Nothing 'not used
    End Class

    Class clsThemeStyle
        Friend Colour As modPlotsy2.clsColor = Nothing
        Friend PenStyle As modPlotsy2.clsLineStyle = Nothing
        Friend iSymShape As Integer = 0
        Friend iSymSize As Integer = 30

        Friend bFilled As Boolean = False
        Friend bStacked As Boolean = False
        ''' <summary>
        ''' Reads six consecutive items starting at columnOffset, so itm must hold at least
        ''' columnOffset + 6 entries.
        ''' </summary>
        Friend Sub Load(itm() As String, columnOffset As Integer)

            'read theme description
            Colour = GetColour(itm(columnOffset + 0))
            ' Stores the enum's integer value, so a shape given by name arrives already shifted by
            ' GetShape.
            iSymShape = GetShape(itm(columnOffset + 1))
            ' TryParse overwrites its output on failure, so unparsable size text sets iSymSize to
            ' 0 rather than keeping 30.
            Integer.TryParse(itm(columnOffset + 2), iSymSize)
            PenStyle = GetLineStyle(itm(columnOffset + 3))
            ' Text that is not True or False sets bStacked, and on the next line bFilled, to
            ' False.
            Boolean.TryParse(itm(columnOffset + 4), bStacked)
            Boolean.TryParse(itm(columnOffset + 5), bFilled)
        End Sub
        ''' <summary>
        ''' Writes fields in Load's order; a missing colour or line style leaves its field empty but
        ''' keeps the tab, so the columns stay aligned.
        ''' </summary>
        Friend Sub Save(sb As System.Text.StringBuilder)
            If Colour IsNot Nothing Then sb.Append(Colour.name)
            sb.Append(tab)
            sb.Append(iSymShape)
            sb.Append(tab)
            sb.Append(iSymSize)
            sb.Append(tab)
            If PenStyle IsNot Nothing Then sb.Append(PenStyle.name)
            sb.Append(tab)
            sb.Append(bStacked)
            sb.Append(tab)
            sb.Append(bFilled)
        End Sub


    End Class

End Module
