' Turns range specifications, such as "0-100:10, 125|label, INC=5", into a list of report values
' and a grid of evenly spaced values that those report values are placed on. LoadRanges reads a
' file with one specification per line, builds a clsRange from each and appends it to the shared
' cRanges array. getRange parses a given text and returns the loaded range whose word list prints
' the same, or the newly parsed one when none does. Each clsRange parses its text in processCode,
' which fills its clsReportItem array, builds dValues and gives every item an iIndex into it.
' Option Compare Text makes the string equality tests and Select Case matches here ignore case.
Option Compare Text
Module modRangeNew
    Friend glbRange As clsRange = Nothing
    Friend cRanges As clsRange() = {}
    Friend Function getRange(txtRange As String) As clsRange
        ' The text is always parsed, even when a loaded range is returned. Ranges match when their
        ' split words join to the same string, ignoring case. The words are not trimmed before
        ' joining, so extra spaces around a comma make two texts differ. The first match in
        ' cRanges wins.
        Dim lRange As New clsRange(txtRange.Trim())
        For Each curRange In cRanges
            If curRange.ToString() = lRange.ToString() Then
                Return curRange
            End If
        Next
        Return lRange
    End Function
    ''' <summary>
    ''' Each call appends to cRanges without clearing it, so loading a second file adds its ranges
    ''' after the first. A missing file is logged as an error and leaves cRanges unchanged.
    ''' </summary>
    Friend Sub LoadRanges(filename As String)
        Dim curRange As clsRange = Nothing
        If Not IO.File.Exists(filename) Then
            AddMsg("Table Range not found: " & filename, eMsgTyp.err)
            Exit Sub
        Else
            AddMsg("Table Range Loaded: " & filename, eMsgTyp.info)
        End If
        Dim lines() = IO.File.ReadAllLines(filename)
        For r As Integer = 0 To lines.GetUpperBound(0)
            Dim line As String = lines(r).Trim
            If line = "" Then Continue For
            If line.StartsWith("'") Then Continue For
            curRange = New clsRange(line)
            If curRange IsNot Nothing Then
                ' The array grows by one slot per range and keeps file order, so getRange finds
                ' the earliest matching line first.
                ReDim Preserve cRanges(cRanges.GetUpperBound(0) + 1)
                cRanges(cRanges.GetUpperBound(0)) = curRange
            End If
        Next
    End Sub
    ''' <summary>
    ''' Holds one value of a range with an optional label (sText) taken from the part after "|".
    ''' bNode is set when that label is non-empty. iIndex is the item's slot in the owning range's
    ''' dValues.
    ''' </summary>
    Public Class clsReportItem
        Implements IComparable
        Friend sText As String = ""
        Friend dValue As Double = 0.0
        Friend iIndex As Integer = 0
        Friend iHighlight As Integer = 0
        Friend bNode As Boolean = False
        ''' <summary>
        ''' Orders items by dValue only, ascending, which is what Array.Sort in processCode relies
        ''' on. A Nothing argument sorts before this item, and an object that is not a clsReportItem
        ''' raises InvalidCastException.
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            If obj Is Nothing Then Return 1
            Dim b As Double = CType(obj, clsReportItem).dValue
            If dValue > b Then
                Return 1
            ElseIf dValue < b Then
                Return -1
            Else
                Return 0
            End If
        End Function
        Public Overrides Function ToString() As String
            Return dValue.ToString & "   " & sText
        End Function
    End Class
    Public Class clsRange
        Friend words As String() = {}, bSort As Boolean = True
        Friend eRangeType As enumRangeType = enumRangeType.Age
        ''' <summary>
        ''' dInc is the grid step. processCode resets dMin to 0 and raises dMax to the largest item
        ''' value, so the grid always starts at 0.
        ''' </summary>
        Friend dInc As Double = 1.0, dMin As Double = 0.0, dMax As Double = 0.0
        ''' <summary>
        ''' Slots 0 to iAmountRange hold the grid values 0, dInc, 2*dInc and so on. They are
        ''' followed by iAmountExtra values of items that fall between grid points.
        ''' </summary>
        Friend dValues As Double() = {}
        Friend cReportItem As clsReportItem() = {}
        Friend iAmountRange As Integer = 0, iAmountExtra As Integer = 0
        ''' <summary>
        ''' Reparses into the same object. dInc and bSort keep their current values unless the new
        ''' text sets them, because processCode does not reset them.
        ''' </summary>
        Public Sub SetValues(text As String)
            processCode(text)
        End Sub
        Public Sub New(text As String)
            processCode(text)
        End Sub
        Private Function addReportItem(dVal As Double, sText As String) As clsReportItem
            Dim curRepItem As New clsReportItem With {.dValue = dVal, .sText = sText}
            curRepItem.bNode = sText <> ""
            Return curRepItem
        End Function
        Private Sub processCode(text As String)
            ' Makes room for 1001 items. The range loop below stops at this bound, and the array
            ' is cut to the used length after parsing.
            ReDim cReportItem(1000)
            Dim iCount As Integer = -1
            Dim iRound As Integer = 3
            words = text.Split(New String() {Chr(vbKeyTab), ","}, StringSplitOptions.RemoveEmptyEntries)
            dMax = 0.0
            eRangeType = enumRangeType.Age
            ' Scanning from the last word to the first lets the leftmost YEAR or HEIGHT word
            ' decide the type, which stays Age when neither appears. The type only picks the
            ' default step for ranges.
            For wd As Integer = words.GetUpperBound(0) To 0 Step -1
                Select Case words(wd).Trim
                    Case "HEIGHT"
                        eRangeType = enumRangeType.SiteHeight
                    Case "YEAR"
                        eRangeType = enumRangeType.Age
                End Select
            Next
            For Each word1 In words
                word1 = word1.Trim
                Dim node As String = ""
                ' A "|" splits a word into its value and a label: "50|Top" gives the value text
                ' "50" and the label "Top", which is carried into every item the word makes.
                If word1.Contains("|") Then
                    Dim iPos As Integer = word1.IndexOf("|"c)
                    node = word1.Substring(iPos + 1)
                    word1 = word1.Substring(0, iPos)
                End If
                Dim dAge As Double = 0.0
                ' These locals shadow the class fields dMin and dMax, so a range's bounds do not
                ' move the grid limits. A leading minus also lands here: "-5" parses "" as 0 and
                ' yields the range 0 to 5.
                If word1.Contains("-") Then ' min - max
                    Dim dStep As Double = 0.0 ' increment
                    Dim dMin As Double = 0.0 ' min
                    Dim dMax As Double = 0.0
                    ' Only the default step takes effect, because TryParse below replaces dMax
                    ' with the parsed maximum, or with 0 when parsing fails.
                    If eRangeType = enumRangeType.Age Then
                        dMax = 200.0
                        dStep = 10.0
                    ElseIf eRangeType = enumRangeType.SiteHeight Then
                        dMax = 50.0
                        dStep = 2.5
                    End If
                    ' A step after ":" overrides the default. An unparsable step becomes 0, and
                    ' the range then adds nothing.
                    If word1.Contains(":") Then ' 1-100:1 (incr the minimum)
                        Dim iColon As Integer = word1.IndexOf(":"c)
                        Double.TryParse(word1.Substring(iColon + 1), dStep)
                        word1 = word1.Substring(0, iColon).Trim
                    End If
                    Dim iPos As Integer = word1.IndexOf("-"c)
                    Dim sMin As String = word1.Substring(0, iPos)
                    Dim sMax As String = word1.Substring(iPos + 1)
                    Double.TryParse(sMin, dMin)
                    Double.TryParse(sMax, dMax)
                    ' Example: "0-30:5" adds 0, 5, 10, 15, 20, 25 and 30. With HEIGHT, "0-10" uses
                    ' step 2.5 and adds 0, 2.5, 5, 7.5 and 10. A reversed range such as "30-0"
                    ' adds nothing.
                    If dStep > 0.0 AndAlso dMax >= dMin Then
                        Dim max As Double = 1000.0
                        Dim repCount As Integer = 0
                        For dAge = dMin To dMax Step dStep
                            repCount += 1
                            ' Stops after 1000 values from one range, or when the item array is
                            ' full.
                            If repCount > max OrElse iCount >= cReportItem.GetUpperBound(0) Then Exit For
                            iCount += 1
                            cReportItem(iCount) = addReportItem(dAge, node)
                        Next
                    End If
                ElseIf word1.Contains("=") Then
                    Dim iPos As Integer = word1.IndexOf("="c)
                    Dim sStuff As String = word1.Substring(0, iPos).Trim
                    Dim sValue As String = word1.Substring(iPos + 1).Trim
                    ' INC sets the grid step and falls back to 1 when its value is unparsable. MAX
                    ' sets the field dMax, which can only raise the top of the grid, since dMax is
                    ' later raised to the largest item. SORT turns sorting off unless its value
                    ' parses as True.
                    Select Case sStuff
                        Case "INC"
                            dInc = 1.0
                            If Not Double.TryParse(sValue, dInc) Then dInc = 1.0
                        Case "MAX"
                            Double.TryParse(sValue, dMax)
                        Case "SORT"
                            Boolean.TryParse(sValue, bSort)
                    End Select
                ElseIf Double.TryParse(word1, dAge) Then
                    iCount += 1
                    cReportItem(iCount) = addReportItem(dAge, node)
                Else
                    ' SGOG adds the value 120. CULM, YEAR and HEIGHT are recognised but add no
                    ' item, and any other word is ignored.
                    Select Case word1
                        Case "SGOG"
                            iCount += 1
                            cReportItem(iCount) = addReportItem(120.0, node)
                        Case "CULM"
                        Case "YEAR"
                        Case "HEIGHT"
                    End Select
                End If
            Next
            ' Cuts the array to the items made. With none, iCount is -1 and the array becomes
            ' empty.
            ReDim Preserve cReportItem(iCount)
            dMin = 0.0
            For c As Integer = 0 To iCount
                If dMax < cReportItem(c).dValue Then dMax = cReportItem(c).dValue
            Next
            ' dInc must be positive, and the grid gets Round(dMax / dInc) + 1 slots. Example: dMax
            ' 200 with dInc 10 gives 21 values, 0 to 200. dMax 125 with dInc 10 gives Round(12.5)
            ' = 12, since Math.Round rounds halves to even, so there are 13 values, 0 to 120.
            Dim amtRangeTotal As Integer = CInt(Math.Round(dMax / dInc))
            ReDim dValues(CInt(amtRangeTotal))
            iAmountRange = -1
            For iAge As Double = dMin To dMax Step dInc
                If iAmountRange >= amtRangeTotal Then Exit For
                iAmountRange += 1
                ' Rounding to three decimals removes the drift of repeated Double addition, so the
                ' exact equality test below can match item values.
                dValues(iAmountRange) = Math.Round(iAge, iRound)
            Next
            ReDim Preserve dValues(iAmountRange)
            For r As Integer = 0 To iCount
                cReportItem(r).iIndex = -1
                ' An item whose value sits on the grid points at that slot, and any other value is
                ' appended after the grid as an extra. Example with dInc 10 and 13 grid slots: 120
                ' gives ind 12 and matches dValues(12). 125 gives CInt(12.5) = 12, but dValues(12)
                ' is 120, so 125 becomes an extra at slot 13.
                Dim ind As Integer = CInt(Math.Round((cReportItem(r).dValue - dMin) / dInc, iRound))
                If ind <= iAmountRange AndAlso cReportItem(r).dValue = dValues(ind) Then
                    cReportItem(r).iIndex = ind
                Else
                    ' Each off-grid item gets its own extra slot, so two items with the same
                    ' off-grid value add two entries.
                    iAmountExtra += 1
                    cReportItem(r).iIndex = iAmountRange + iAmountExtra
                    ReDim Preserve dValues(iAmountRange + iAmountExtra)
                    dValues(iAmountRange + iAmountExtra) = cReportItem(r).dValue
                End If
            Next
            ' Sorting happens after indexing, so every item keeps its iIndex. Array.Sort is not
            ' stable, so items with equal values may change order.
            If bSort Then Array.Sort(cReportItem)
        End Sub
        ''' <summary>
        ''' getRange uses this as the range's identity.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Join(words, "   ")
        End Function
    End Class
    Public Enum enumRangeType
        Age
        SiteHeight
    End Enum
End Module
