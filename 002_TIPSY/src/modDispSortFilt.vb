' Keeps three module-level lists of named column sets (for display, sort and filter) and saves
' them to, or loads them from, a tab-separated text file. Each set is written as a header line
' ("*Display", "*Sort" or "*Filter", a tab, then its name), one line per clsVELVEROField starting
' with its iID, and a blank line. LoadDispSortFilt parses the same layout and appends to whatever
' the three arrays already hold. The operator column of filter lines is written and read through
' the sNumericOperator and sStringOperator tables, whose positions match the enum values.
Option Compare Text
Imports System.IO
Imports System.Text

Module modDispSortFilt

    ''' <summary>
    ''' These three arrays are the state that saving and loading share; they start empty, and
    ''' loading only ever appends to them.
    ''' </summary>
    Friend cDisplayTitle() As clsDispSortFilt = {}
    Friend cDisplaySort() As clsDispSortFilt = {}
    Friend cDisplayFilter() As clsDispSortFilt = {}

    ''' <summary>
    ''' Values 1 to 3 index the header strings used when saving.
    ''' </summary>
    Public Enum enumDisSortFilt
        none = 0
        Display
        Sort
        Filter
    End Enum
    ''' <summary>
    ''' Writes the Display, then Sort, then Filter sets, and replaces the whole file.
    ''' </summary>
    Friend Sub SaveDispSortFilter(ByVal filename As String)
        Dim sb As New Text.StringBuilder
        SaveDispSortFilter(sb, cDisplayTitle, enumDisSortFilt.Display)
        SaveDispSortFilter(sb, cDisplaySort, enumDisSortFilt.Sort)
        SaveDispSortFilter(sb, cDisplayFilter, enumDisSortFilt.Filter)
        IO.File.WriteAllText(filename, sb.ToString)
    End Sub
    Friend Sub SaveDispSortFilter(ByVal sb As Text.StringBuilder, ByVal cDispSortFilt() As clsDispSortFilt,
                                  ByVal eDSF As enumDisSortFilt)
        ' Index 0 is empty to line up with enumDisSortFilt.none, so the enum value can be used
        ' directly as the index.
        Dim sHeader() As String = {"", "*Display", "*Sort", "*Filter"}
        For Each v In cDispSortFilt
            sb.Append(sHeader(eDSF))
            sb.Append(Chr(9))
            sb.AppendLine(v.sName)
            For Each w In v.cFlds
                sb.Append(w.iID)
                sb.Append(Chr(9))
                ' After the ID, fields are separated by tabs: Display writes width and format
                ' (e.g. 3, 80, 0.00), Sort writes the isNumeric flag, and Filter writes the flag,
                ' operator text and value (e.g. 3, True, >=, 5).
                Select Case eDSF
                    Case enumDisSortFilt.Display
                        sb.Append(w.iWidth.ToString)
                        sb.Append(Chr(9))
                        sb.AppendLine(w.sFormat)
                    Case enumDisSortFilt.Sort
                        sb.AppendLine(w.isNumeric.ToString)
                    Case enumDisSortFilt.Filter
                        sb.Append(w.isNumeric.ToString)
                        sb.Append(Chr(9))
                        If w.isNumeric Then
                            ' Which table the operator text comes from depends on isNumeric, so
                            ' loading must read the flag first to know which table to match
                            ' against.
                            sb.Append(sNumericOperator(w.eNumericOperator))
                        Else
                            sb.Append(sStringOperator(w.eStringOperator))
                        End If
                        sb.Append(Chr(9))
                        sb.AppendLine(w.sVal)
                End Select
            Next
            ' The blank line separates sets; loading skips it.
            sb.AppendLine()
        Next
    End Sub
    Friend Sub LoadDispSortFilt(ByVal filename As String)
        Dim cDS As clsDispSortFilt = Nothing
        ' A missing file is not treated as an error; the arrays are left as they were.
        If IO.File.Exists(filename) Then
            Dim sarr() As String = File.ReadAllLines(filename)
            For ll As Integer = 0 To sarr.GetUpperBound(0)
                ' Lines are trimmed, so trailing tabs disappear; a filter line with an empty value
                ' splits into fewer parts and its sVal stays Nothing.
                Dim f As String = sarr(ll).Trim
                ' Blank lines and lines starting with an apostrophe are skipped.
                If f <> "" AndAlso f.StartsWith("'") = False Then
                    If f.StartsWith("*") Then
                        Dim sa() As String = f.Split(Chr(9))
                        cDS = New clsDispSortFilt
                        ' Option Compare Text makes these header matches ignore case. An unknown
                        ' header sets cDS to Nothing, so its field lines are ignored until the
                        ' next valid header.
                        Select Case sa(0)
                            Case "*Display"
                                cDS.eDisSortFilt = enumDisSortFilt.Display
                                ReDim Preserve cDisplayTitle(cDisplayTitle.GetUpperBound(0) + 1)
                                cDisplayTitle(cDisplayTitle.GetUpperBound(0)) = cDS
                            Case "*Sort"
                                cDS.eDisSortFilt = enumDisSortFilt.Sort
                                ReDim Preserve cDisplaySort(cDisplaySort.GetUpperBound(0) + 1)
                                cDisplaySort(cDisplaySort.GetUpperBound(0)) = cDS
                            Case "*Filter"
                                cDS.eDisSortFilt = enumDisSortFilt.Filter
                                ReDim Preserve cDisplayFilter(cDisplayFilter.GetUpperBound(0) + 1)
                                cDisplayFilter(cDisplayFilter.GetUpperBound(0)) = cDS
                            Case Else
                                AddMsg("Expecting *Display, *Sort, or *Filter", eMsgTyp.warn)
                                cDS = Nothing
                        End Select
                        If cDS IsNot Nothing Then
                            If sa.GetUpperBound(0) > 0 Then cDS.sName = sa(1)
                            ReDim cDS.cFlds(-1)
                        End If
                    Else
                        ' Field lines before any valid header are dropped, and so is a line whose
                        ' first part is not an integer.
                        If cDS IsNot Nothing Then
                            Dim sa() As String = f.Split(Chr(9))
                            Dim iid As Integer = -1
                            If Integer.TryParse(sa(0), iid) Then
                                Dim f2 As New clsVELVEROField(iid)
                                Select Case cDS.eDisSortFilt
                                    Case enumDisSortFilt.Display
                                        ' A failed TryParse writes 0 or False into the target, so
                                        ' a bad width becomes 0 rather than the -1 default, and a
                                        ' bad flag becomes False rather than the True default.
                                        If sa.GetUpperBound(0) > 0 Then Integer.TryParse(sa(1), f2.iWidth)
                                        If sa.GetUpperBound(0) > 1 Then f2.sFormat = sa(2).Trim
                                        f2.eDisSortFilt = enumDisSortFilt.Display
                                    Case enumDisSortFilt.Sort
                                        If sa.GetUpperBound(0) > 0 Then Boolean.TryParse(sa(1), f2.isNumeric)
                                        f2.eDisSortFilt = enumDisSortFilt.Sort
                                    Case enumDisSortFilt.Filter
                                        If sa.GetUpperBound(0) > 0 Then Boolean.TryParse(sa(1), f2.isNumeric)
                                        f2.eNumericOperator = enumNumericOperator.none
                                        f2.eStringOperator = enumStringOperator.none
                                        If sa.GetUpperBound(0) > 1 Then
                                            If f2.isNumeric Then
                                                ' Matching ignores case and checks positions 1 to
                                                ' last, e.g. ">=" gives 4 (GreaterThanEquals); no
                                                ' match leaves the operator as none.
                                                For i As Integer = 1 To enumNumericOperator.last
                                                    If String.Compare(sNumericOperator(i), sa(2), True) = 0 Then
                                                        f2.eNumericOperator = i
                                                    End If
                                                Next
                                            Else 'string
                                                For i As Integer = 1 To enumStringOperator.last
                                                    If String.Compare(sStringOperator(i), sa(2), True) = 0 Then
                                                        f2.eStringOperator = i
                                                    End If
                                                Next
                                            End If
                                        End If

                                        If sa.GetUpperBound(0) > 2 Then f2.sVal = sa(3).Trim
                                        f2.eDisSortFilt = enumDisSortFilt.Filter
                                End Select
                                ' The array grows by one per field line, keeping the fields in
                                ' file order.
                                Dim j As Integer = cDS.cFlds.GetUpperBound(0) + 1
                                ReDim Preserve cDS.cFlds(j)
                                cDS.cFlds(j) = f2
                            End If
                        End If
                    End If
                End If
            Next
        End If


    End Sub
    ''' <summary>
    ''' One named set of fields of a single kind, as read from or written to one header block.
    ''' </summary>
    Public Class clsDispSortFilt
        Friend eDisSortFilt As enumDisSortFilt = enumDisSortFilt.none
        Friend sName As String
        Friend cFlds() As clsVELVEROField = {}
        Public Sub New()

        End Sub
        Public Overrides Function ToString() As String
            Return sName
        End Function
    End Class

    ''' <summary>
    ''' One column entry inside a set; iWidth stays -1 when no width is given.
    ''' </summary>
    Public Class clsVELVEROField
        Friend eDisSortFilt As enumDisSortFilt = enumDisSortFilt.none
        Friend iID As Integer = 0
        Friend iWidth As Integer = -1
        Friend iTmpCalcWidth As Integer = 0
        Friend sFormat As String = ""
        Friend isNumeric As Boolean = True
        Friend eStringOperator As enumStringOperator = enumStringOperator.none
        Friend eNumericOperator As enumNumericOperator = enumNumericOperator.none
        Friend dVal As Double
        Friend sVal As String
        Public Sub New(ByVal ID As Integer, Optional ByVal width As Integer = -1)
            iID = ID
            iWidth = width
        End Sub
        Public Overrides Function ToString() As String
            ' Filter entries render as "[name]     operator     value", with string values in
            ' double quotes; display and sort entries show only the name that clsStand.GetName
            ' returns for iID.
            If eDisSortFilt = enumDisSortFilt.Filter Then
                If isNumeric Then
                    Return "[" & clsStand.GetName(iID) & "]     " & sNumericOperator(eNumericOperator) & "     " & sVal
                Else
                    Return "[" & clsStand.GetName(iID) & "]     " & sStringOperator(eStringOperator) & "     " & Chr(34) & sVal & Chr(34)
                End If
            End If
            Return clsStand.GetName(iID)
        End Function
    End Class
    ''' <summary>
    ''' Index 0 is the empty text for none and the other positions follow the enum values, so an
    ''' added operator must take the same position in its table and its enum, with last moved to it.
    ''' </summary>
    Friend sNumericOperator() As String = {"", "=", ">", "<", ">=", "<=", "!="}
    Friend sStringOperator() As String = {"", "Equals", "Starts With", "Ends With", "Contains"}

    Public Enum enumNumericOperator
        none = 0
        Equals = 1
        GreaterThan = 2
        LessThan = 3
        GreaterThanEquals = 4
        LessThanEquals = 5
        NotEqual = 6
        ''' <summary>
        ''' last aliases the final operator and bounds the matching loop in LoadDispSortFilt.
        ''' </summary>
        last = NotEqual
    End Enum
    Public Enum enumStringOperator
        none = 0
        Equals = 1
        StartsWith = 2
        EndsWith = 3
        Contains = 4
        last = Contains
    End Enum
End Module
