' Loads a tab-delimited table of default stock heights into the shared cDefaultStockHeight array
' and copies each height onto the first site species with the same code, so cSiteSpecies must
' already be filled. Lines starting with ! build sSource_StockHeight, a $TIPSYchm=value line
' registers a help entry, and ', # and other $ lines are skipped.
Option Compare Text
Imports System.IO

Module modStockHt

    Friend cDefaultStockHeight() As clsDefaultStockHeight = {}
    Friend sSource_StockHeight As String = ""
    Friend sFilename_StockHeight As String = ""

    Friend Sub LoadStockHeights(filename As String)
        sFilename_StockHeight = filename
        sSource_StockHeight = ""
        ' A missing file is logged and cDefaultStockHeight keeps its old rows, though the filename
        ' and the emptied source text are already set.
        If Not File.Exists(filename) Then
            errProject.Add("File not found", "Loading stock heights, file not found:" & filename, enumErrorType.ErrorHideResults, Nothing, 0)
            Exit Sub
        End If
        Dim content() As String = File.ReadAllLines(filename)
        Dim index As Integer = -1
        ' One slot per line, trimmed to the filled rows after the loop; with no data rows index
        ' stays -1 and the array ends empty.
        ReDim cDefaultStockHeight(content.GetUpperBound(0))
        For Each row As String In content
            row = row.Trim
            If Not row.StartsWith("'") Then
                If row.StartsWith("!") Then
                    If sSource_StockHeight <> "" Then sSource_StockHeight &= vbNewLine
                    sSource_StockHeight &= row.Substring(1)

                ElseIf row.StartsWith("$") Then
                    If row.StartsWith("$TIPSYchm") Then
                        ' Only the text between the first and second = is used: $TIPSYchm=a=b
                        ' registers a.
                        Dim rr() As String = row.Split("=")
                        If rr.GetUpperBound(0) > 0 Then cHelp_Stockheight.addHelp(enumHelp.TIPSYchm, rr(1))
                    End If

                ElseIf Not row.StartsWith("#") Then
                    Dim words() As String = row.Split(ControlChars.Tab)
                    ' Shorter rows are skipped silently; codes matching no species and duplicate
                    ' codes still get their own entries.
                    If words.GetUpperBound(0) >= 2 Then
                        index += 1
                        cDefaultStockHeight(index) = New clsDefaultStockHeight
                        cDefaultStockHeight(index).sCode = words(0)
                        ' Field 1 is not read. The height is parsed as a Double, as in the species
                        ' table below, and rounded to whole centimetres.
                        Dim dHeightCM As Double = 0
                        If Double.TryParse(words(2), dHeightCM) AndAlso Math.Abs(dHeightCM) <= Integer.MaxValue Then
                            ' CInt rounds halves to even: 152.5 gives 152 and 153.5 gives 154. A
                            ' failed parse leaves 0.
                            cDefaultStockHeight(index).iHeightCM = CInt(dHeightCM)
                        End If
                        cDefaultStockHeight(index).iAge = 1
                        cDefaultStockHeight(index).bWeighted = False
                        If words.GetUpperBound(0) >= 3 Then
                            ' Only an upper-case W counts as weighted.
                            cDefaultStockHeight(index).bWeighted = words(3).Trim.StartsWith("W")
                        End If

                        For i As Integer = 0 To cSiteSpecies.GetUpperBound(0)
                            ' Matching ignores case; the species gets the unrounded value, or 0
                            ' when field 2 is not a number.
                            If String.Compare(words(0), cSiteSpecies(i).sCode, True) = 0 Then
                                cSiteSpecies(i).defaultStockHeightcm = 0
                                Double.TryParse(words(2), cSiteSpecies(i).defaultStockHeightcm)
                                Exit For
                            End If
                        Next i
                    End If
                End If
            End If
        Next row
        ReDim Preserve cDefaultStockHeight(index)
    End Sub

    Public Class clsDefaultStockHeight
        Friend sCode As String = ""
        Friend iAge As Integer = 1
        Friend iHeightCM As Integer = 0
        Friend bWeighted As Boolean = False

        Overrides Function ToString() As String
            Return sCode & " " & iHeightCM.ToString("0") & "cm " & iAge.ToString("0") & "yrs"
        End Function


    End Class

End Module
