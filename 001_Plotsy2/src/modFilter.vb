' Holds row filters that decide which data values stay visible in a graph, together with the
' operator names used to store and show them. A clsFilter is built from one tab-split line through
' Load, tested value by value through bFilter, written back with Save and described for display
' with ToString. The operator text table is indexed by the eOperator value, so Load, Save and
' ToString all depend on the two staying in the same order. Text comparisons ignore case, and the
' numeric operators compare against only the first one or two list values.
Option Compare Text

Imports System.Text
Imports Plotsy2.modAppInfo

Module modFilter

    Public Enum enumLegendMode
        OverlayColumns
        OverlayRows
        OldMethod
    End Enum

    ''' <summary>
    ''' Each member's numeric value is its index into sOperator, and Load assigns the matching index
    ''' straight into the operator field, so adding or reordering members needs the same change in
    ''' sOperator.
    ''' </summary>
    Public Enum eOperator
        none
        List
        NotList
        between
        Equals
        GreaterThan
        LessThan
        GreaterThanEquals
        LessThanEquals
        NotEqual
    End Enum

    ''' <summary>
    ''' Display and file text for each operator in eOperator order; the empty first entry means a
    ''' blank operator field loads as none rather than the Equals default.
    ''' </summary>
    Friend sOperator() As String = {"", "List", "Not List", "Between", "=", ">", "<", ">=", "<=", "<>"}
    Public Class clsFilter
        'Filters hide data from display
        'They are applied to the x data
        'If the filter is not applied then the entire line must be hidden including all duplicate points

        Friend bInUse As Boolean = True
        Friend cCol As clsCol = Nothing
        Friend eRowOperator As eOperator = eOperator.none
        ''' <summary>
        ''' Comparison values as loaded; List and NotList use all of them, between uses the first
        ''' two as lower and upper bound, and every other operator uses only the first.
        ''' </summary>
        Friend sList() As String = {}
        Friend cAppInfo As clsAppInfo
        ''' <summary>
        ''' The list operators are checked first and need no numbers; every other operator needs at
        ''' least one list value and a numeric parse of both sides, so under those operators a
        ''' non-numeric value is hidden. Equals is the exception, since it first tries a
        ''' case-insensitive text match.
        ''' </summary>
        Friend Function bFilter(ByVal sValue As String) As Boolean
            'Returns true if value is seen false if value is hidden

            If bInUse = False Then Return True

            sValue = sValue.Trim

            Select Case eRowOperator
                Case eOperator.none 'Leave everything shown, don't even include
                    Return True
                ' With an empty list nothing matches, so every value is hidden; NotList below does
                ' the opposite and shows every value.
                Case eOperator.List 'Leave shown if one of these values, or LIST of values
                    For i = 0 To sList.GetUpperBound(0)
                        If String.Compare(sValue, sList(i), True) = 0 Then
                            Return True
                        End If
                    Next i
                    Return False
                Case eOperator.NotList
                    For i = 0 To sList.GetUpperBound(0)
                        If String.Compare(sValue, sList(i), True) = 0 Then
                            Return False
                        End If
                    Next i
                    Return True
            End Select

            ' Comparison operators with no value to compare against hide everything.
            If sList.GetUpperBound(0) < 0 Then Return False

            ' A text match wins before any parsing, so Equals also works for names, and a numeric
            ' Equals still matches 1.0 against 1 further down.
            If eRowOperator = eOperator.Equals Then
                If String.Compare(sValue, sList(0), True) = 0 Then
                    Return True
                End If
            End If

            Dim isNumber As Double = 0
            Dim matchNumber As Double = 0

            ' Double.TryParse uses the current culture, so decimal separators in the data and in
            ' stored values must follow it.
            If Double.TryParse(sValue, isNumber) = False Then Return False
            If Double.TryParse(sList(0), matchNumber) = False Then Return False

            Select Case eRowOperator
                Case eOperator.between
                    If sList.GetUpperBound(0) < 1 Then Return False 'Need 2 variables to work
                    Dim uprLmt As Double = 0
                    If Double.TryParse(sList(1), uprLmt) = False Then Return False
                    ' The range is half-open: with list values 10 and 20, the values 10 and 19.9
                    ' are shown but 20 is hidden.
                    Return isNumber >= matchNumber And isNumber < uprLmt

                Case eOperator.Equals
                    Return isNumber = matchNumber
                Case eOperator.GreaterThan
                    Return isNumber > matchNumber
                Case eOperator.LessThan
                    Return isNumber < matchNumber
                Case eOperator.GreaterThanEquals
                    Return isNumber >= matchNumber
                Case eOperator.LessThanEquals
                    Return isNumber <= matchNumber
                Case eOperator.NotEqual
                    Return isNumber <> matchNumber
            End Select
            ' Reached only for an operator value outside the cases above, which hides the value.
            Return False
        End Function


        ''' <summary>
        ''' columnOffset is the index of the InUse field in itm, and the column name, operator text
        ''' and values follow it in that order, matching what Save writes. Every element of itm is
        ''' trimmed in place, so the caller's array changes. An unknown column name leaves cCol
        ''' Nothing, and unknown operator text falls back to Equals.
        ''' </summary>
        Friend Sub Load(ByVal curAppInfo As clsAppInfo, ByVal itm() As String, ByVal columnOffset As Integer)
            cAppInfo = curAppInfo
            ' Convert.ToBoolean accepts only True or False text, which is what Save writes for
            ' bInUse.
            bInUse = Convert.ToBoolean(itm(columnOffset + 0))
            For i = 0 To itm.GetUpperBound(0)
                itm(i) = itm(i).Trim
            Next i
            'Connect the columns
            cCol = Nothing
            For Each c As clsCol In curAppInfo.cCol
                If String.Compare(c.name, itm(columnOffset + 1), True) = 0 Then
                    cCol = c
                    Exit For
                End If
            Next c
            'Match the filter operator
            eRowOperator = eOperator.Equals

            For i = 0 To sOperator.GetUpperBound(0)
                If String.Compare(sOperator(i), itm(columnOffset + 2), True) = 0 Then
                    eRowOperator = i
                    Exit For
                End If
            Next i

            'Now get the values to filter on
            If itm.GetUpperBound(0) >= columnOffset + 3 Then
                ' Reached only when at least one value field follows the operator; otherwise sList
                ' keeps its earlier contents. Blank value fields are skipped, so a line whose
                ' value fields are all empty yields an empty list.
                ReDim sList(-1)
                For i = 0 To itm.GetUpperBound(0) - 3 - columnOffset
                    If itm(columnOffset + 3 + i).Trim <> "" Then
                        ReDim Preserve sList(sList.GetUpperBound(0) + 1)
                        sList(sList.GetUpperBound(0)) = itm(columnOffset + 3 + i)
                    End If
                Next i
            End If

        End Sub

        ''' <summary>
        ''' Writes one tab-separated record that starts at the InUse field, in the layout Load reads
        ''' from columnOffset onward. A filter with no column writes an empty name, which Load turns
        ''' back into a Nothing column.
        ''' </summary>
        Friend Sub Save(ByVal sb As StringBuilder)
            'InUse	Column	Operator	Value	Value	Value	Value  
            sb.Append(bInUse)
            sb.Append(tab)
            If cCol IsNot Nothing Then sb.Append(cCol.name)
            sb.Append(tab)
            sb.Append(sOperator(eRowOperator))
            For i = 0 To sList.GetUpperBound(0)
                sb.Append(tab)
                sb.Append(sList(i))
            Next i
        End Sub

        Friend Sub New()
            'Empty call
        End Sub
        ''' <summary>
        ''' Offset 1 skips the first field of the line, so the InUse flag is read from the second
        ''' field.
        ''' </summary>
        Friend Sub New(ByVal curAppInfo As clsAppInfo, ByVal itm() As String)
            'Normal call to load from line of file
            Load(curAppInfo, itm, 1)
        End Sub


        ''' <summary>
        ''' between is shown as a half-open range to match bFilter, and operators that lack their
        ''' required values produce error text instead of throwing.
        ''' </summary>
        Public Overrides Function ToString() As String
            'Gives you the criteria as a string
            If cCol Is Nothing Then Return "- no filter -"
            Dim txt As String = cCol.name
            Select Case eRowOperator
                Case eOperator.List
                    txt &= " is "
                    For i = 0 To sList.GetUpperBound(0)
                        If i <> 0 Then txt &= " or "
                        txt &= sList(i).Trim
                    Next i
                Case eOperator.NotList
                    txt &= " is not "
                    For i = 0 To sList.GetUpperBound(0)
                        If i <> 0 Then txt &= " and not "
                        txt &= sList(i).Trim
                    Next i
                Case eOperator.between
                    If sList.GetUpperBound(0) >= 1 Then
                        txt &= " >= " & sList(0) & " and < " & sList(1)
                    Else
                        txt &= " Error between needs 2 vars"
                    End If
                ' Also covers none, whose empty operator text leaves a double space before the
                ' value.
                Case Else
                    If sList.GetUpperBound(0) >= 0 Then
                        txt &= " " & sOperator(eRowOperator) & " " & sList(0)
                    Else
                        txt &= " Error" & sOperator(eRowOperator) & " requires 1 var"
                    End If
            End Select
            Return txt
        End Function
    End Class
End Module
