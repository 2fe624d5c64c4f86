' Loads a tab-separated standard definition (OPTIONS and COLUMNS sections) into module-level lists
' and turns free-form column codes into columns of one shared clsAppInfo of type "STANDARD".
' LoadStandard sends each line to addStandardOption or addStandardColumn. addStandardColumn splits
' a column code into literal parts and {option} placeholders, then attaches the column to a header
' and a group through getHeader and getGroup. makeStandardAppInfo must run before
' getStandardColumn or addStandardLinkage, because both read cStandardAppInfo. getStandardLinkage
' matches a code against the column templates, or else builds a CUSTOM column, and
' addStandardLinkage then reuses an equal column or appends a new one.
Option Compare Text

Module modStandard

    ''' <summary>
    ''' Section of the standard file being read; lines under none, including those before the first
    ''' section marker, are ignored.
    ''' </summary>
    Public Enum enumStandardSection
        none
        options
        columns
    End Enum


    Public Class clsStandardHeader
        Friend sName As String
        Friend cStandardColumn As New List(Of clsStandardColumn) ' columns are what show options, units, etc...
    End Class

    Public Class clsStandardGroup
        Friend sName As String
        Friend sRange As New List(Of String)
        Friend bSort As Boolean = True
        Friend cStandardColumn As New List(Of clsStandardColumn) 'instead of linkage?
        ''' <summary>
        ''' Index of this group in cStandardAppInfo.cColGroup, or -1 until makeStandardAppInfo or
        ''' getGroup gives it one.
        ''' </summary>
        Friend iColGroup As Integer = -1
    End Class

    ''' <summary>
    ''' One resolved column code: a standard column template plus the option item chosen for each of
    ''' its placeholders.
    ''' </summary>
    Public Class clsStandardLinkage
        ''' <summary>
        ''' Index into cStandardAppInfo.cCol once addStandardLinkage has placed or matched this
        ''' linkage.
        ''' </summary>
        Friend iStandardColID As Integer = -1
        Friend iInUseCount As Integer = 0 ' counts occurences in given chosen column config
        Friend cStandardColumn As clsStandardColumn
        Friend cStandardOptionItems As New List(Of clsStandardOptionItem)
        Friend sCode As String = ""

        ''' <summary>
        ''' Each option placeholder in the header texts is replaced by the chosen item's
        ''' description, e.g. header "Vol {a}" with item desc "Total" for option "{a}" gives "Vol
        ''' Total", and " - subheader" is appended only when the subheader is not blank.
        ''' String.Replace is case-sensitive here.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim vHeader As String = cStandardColumn.sHeader
            Dim vSubHeader As String = cStandardColumn.sSubHeader
            For Each itm In cStandardOptionItems
                vHeader = vHeader.Replace(itm.cOption.sCode, itm.sDesc)
                vSubHeader = vSubHeader.Replace(itm.cOption.sCode, itm.sDesc)
            Next
            vHeader = vHeader.Trim
            vSubHeader = vSubHeader.Trim
            If vSubHeader = "" Then
                Return vHeader
            Else
                Return vHeader & " - " & vSubHeader
            End If
        End Function

    End Class

    Public Class clsStandardColumn
        Friend iID As Integer = -1
        Friend sCode As String = ""
        ''' <summary>
        ''' The lowercased code split into literal segments and "{...}" placeholders, e.g. "ht{a}m"
        ''' gives "ht", "{a}", "m"; getStandardLinkage matches codes against these.
        ''' </summary>
        Friend sParts() As String = {}
        Friend sUnits As String = ""
        Friend iDecimals As Integer = 0
        Friend sHeader As String = ""
        Friend sSubHeader As String = ""
        Friend cStandardHeader As clsStandardHeader = Nothing
        Friend cStandardGroup As clsStandardGroup = Nothing

        ''' <summary>
        ''' Options whose code matched a placeholder, in placeholder order; placeholders with no
        ''' loaded option are left out.
        ''' </summary>
        Friend cOptions() As clsStandardOption = {}

        Public Overrides Function ToString() As String
            Return sCode
        End Function
    End Class

    Public Class clsStandardOption
        Friend sCode As String = ""
        Friend cItems As New List(Of clsStandardOptionItem)

        Public Overrides Function ToString() As String
            Return sCode
        End Function
    End Class

    Public Class clsStandardOptionItem
        Friend sCode As String = ""
        Friend sDesc As String = ""
        Friend cOption As clsStandardOption

        Public Overrides Function ToString() As String
            Return sDesc
        End Function
    End Class


    ' Options list

    Friend cStandardOptions As New List(Of clsStandardOption)

    ' columns
    Friend cStandardColumns As New List(Of clsStandardColumn)

    ' headers
    Friend cStandardHeader As New List(Of clsStandardHeader)

    ' groups
    Friend cStandardGroups As New List(Of clsStandardGroup)

    ' This is the appinfo for the standard to populate for population selection.  Its fixed so all will be the same.
    Friend cStandardAppInfo As clsAppInfo = Nothing

    ''' <summary>
    ''' Runs once: later calls return at once because cStandardAppInfo is already set.
    ''' </summary>
    Friend Sub makeStandardAppInfo()
        If cStandardAppInfo Is Nothing Then
            cStandardAppInfo = New clsAppInfo
            cStandardAppInfo.AppType = "STANDARD"
            ' The standard app info is appended as a new last element of the global cAppInfo
            ' array.
            ReDim Preserve cAppInfo(cAppInfo.GetUpperBound(0) + 1)
            cAppInfo(cAppInfo.GetUpperBound(0)) = cStandardAppInfo
            Dim i As Integer = 0
            ' One slot for the "View" group at index 0 plus one per standard group known now;
            ' groups added later are appended by getGroup.
            ReDim cStandardAppInfo.cColGroup(cStandardGroups.Count - 1 + 1)
            cStandardAppInfo.cColGroup(i) = New clsColGroup
            cStandardAppInfo.cColGroup(i).Sorted = False
            cStandardAppInfo.cColGroup(i).name = "View"
            cStandardAppInfo.cColGroup(i).Range = "-1"
            cStandardAppInfo.cColGroup(i).useTIPSYCustomColumns = True

            i += 1
            For Each grp In cStandardGroups
                cStandardAppInfo.cColGroup(i) = New clsColGroup
                cStandardAppInfo.cColGroup(i).Sorted = False
                cStandardAppInfo.cColGroup(i).name = grp.sName
                ' Records where the group landed so addStandardLinkage can file its columns under
                ' it.
                grp.iColGroup = i
                i += 1

            Next
        End If
    End Sub


    ''' <summary>
    ''' Returns an existing linkage when an earlier column uses the same template and includes every
    ''' option item of cL; otherwise appends a new clsCol for cL. Either way the returned linkage's
    ''' iInUseCount goes up by one.
    ''' </summary>
    Friend Function addStandardLinkage(ByVal cL As clsStandardLinkage) As clsStandardLinkage
        For i = 0 To cStandardAppInfo.cCol.GetUpperBound(0)
            Dim cC As clsCol = cStandardAppInfo.cCol(i)
            ' Assumes every column already in cCol carries a linkage, because each one was added
            ' through this function.
            If cC.cStandardLinkage.cStandardColumn Is cL.cStandardColumn Then
                ' ok, see if all the options are the same
                Dim bSame As Boolean = True
                ' Only checks that cL's items are a subset of the existing column's items, not
                ' that the two sets are equal.
                For Each oi In cL.cStandardOptionItems
                    If Not cC.cStandardLinkage.cStandardOptionItems.Contains(oi) Then
                        ' loaded cL has a different set of options that the ColDef column..
                        bSame = False
                    End If
                Next
                'end of for each item
                If bSame Then
                    ' found a match
                    cL.iStandardColID = i
                    cC.cStandardLinkage.iInUseCount += 1
                    ' The earlier linkage is returned, not cL, so callers must use the returned
                    ' object.
                    Return cC.cStandardLinkage
                End If
            End If
        Next

        With cStandardAppInfo
            ' The new column's ID is its index in cCol, which is also stored in aiColID and
            ' iStandardColID.
            Dim iID As Integer = .cCol.GetUpperBound(0) + 1
            ReDim Preserve .cCol(iID)
            Dim cC As New clsCol
            .cCol(iID) = cC
            cC.aiColID = iID
            cC.name = cL.ToString
            cC.units = cL.cStandardColumn.sUnits
            cC.decPlaces = cL.cStandardColumn.iDecimals
            cC.desc = cL.ToString
            cC.headerID = -1
            ' always define the postions as group ID, ID - safe??

            Dim iColGroup As Integer = cL.cStandardColumn.cStandardGroup.iColGroup
            ' A group with no col group index falls back to a trailing "CUSTOM" col group, which
            ' is created when the last col group has another name.
            If iColGroup = -1 Then
                ' last thing should have been custom now.
                iColGroup = cStandardAppInfo.cColGroup.GetUpperBound(0)
                ' Name comparison ignores case.
                If String.Compare(cStandardAppInfo.cColGroup(iColGroup).name, "CUSTOM", True) <> 0 Then
                    iColGroup = iColGroup + 1
                    ReDim Preserve cStandardAppInfo.cColGroup(iColGroup)
                    cStandardAppInfo.cColGroup(iColGroup) = New clsColGroup
                    cStandardAppInfo.cColGroup(iColGroup).Sorted = False
                    cStandardAppInfo.cColGroup(iColGroup).name = "CUSTOM"
                End If

            End If

            ' Grows the group's ColID array by one and stores the new column index in the last
            ' slot.
            ReDim Preserve .cColGroup(iColGroup).ColID(.cColGroup(iColGroup).ColID.GetUpperBound(0) + 1)
            .cColGroup(iColGroup).ColID(.cColGroup(iColGroup).ColID.GetUpperBound(0)) = iID
            cC.cStandardLinkage = cL
            cC.cStandardLinkage.iInUseCount += 1
            cC.cStandardLinkage.iStandardColID = iID
            Return cL
        End With
    End Function

    ''' <summary>
    ''' The standard app info's column for a code, added as a data file's *ColName adds it when it
    ''' is not there yet.
    ''' </summary>
    Friend Function getStandardColumn(ByVal code As String) As clsCol
        ' The ID is read from the returned linkage, which may be an earlier equal one rather than
        ' the fresh linkage.
        Dim iCol As Integer = addStandardLinkage(getStandardLinkage(code)).iStandardColID
        Return cStandardAppInfo.cCol(iCol)
    End Function

    ''' <summary>
    ''' Tries each standard column in list order and returns the first whose literal parts and
    ''' options fit the code; if none fits, a CUSTOM column made from the raw code is registered and
    ''' used.
    ''' </summary>
    Friend Function getStandardLinkage(ByVal code As String) As clsStandardLinkage
        ' Matching works on a trimmed, lowercased copy, while the original text is kept in sCode.
        Dim vCode As String = code.Trim.ToLower
        ' legacy column renames
        If vCode.StartsWith("stemcount") Then vCode = vCode.Replace("stemcount", "sph")
        If vCode.StartsWith("crowncover") Then vCode = vCode.Replace("crowncover", "cc")
        If vCode.StartsWith("meandbhg") Then vCode = vCode.Replace("meandbhg", "dbhg")
        If vCode.StartsWith("heighttass") Then vCode = vCode.Replace("heighttass", "height")

        Dim cRet As clsStandardLinkage = Nothing

        For Each slc In cStandardColumns
            Dim bFound As Boolean = True
            Dim vTmpCode As String = vCode
            ' A literal first part must be the code's prefix; it is cut off and replaced by a
            ' comma so the rest splits into option segments.
            If Not slc.sParts(0).StartsWith("{") Then
                'maybe sParts(0) = "code"
                If Not vCode.StartsWith(slc.sParts(0)) Then
                    Continue For
                Else
                    ' sParts(0) found..
                    vTmpCode = "," & vTmpCode.Substring(slc.sParts(0).Length)
                End If
            End If
            ' For a template of two or more parts, a literal last part must end the code and is
            ' swapped for a trailing comma.
            If slc.sParts.GetUpperBound(0) > 0 _
                            AndAlso Not slc.sParts(slc.sParts.GetUpperBound(0)).StartsWith("{") Then
                'maybe sParts(end) = "whatever}"){
                If Not vCode.EndsWith(slc.sParts(slc.sParts.GetUpperBound(0))) Then
                    Continue For
                Else
                    ' sParts(end)) found..
                    vTmpCode = vTmpCode.Substring(0, vTmpCode.Length - slc.sParts(slc.sParts.GetUpperBound(0)).Length) & ","
                End If
            End If
            ' now sParts(0) and sParts(end) done, sParts(1 to end-1) need to be searched for and replaced..
            If slc.sParts.GetUpperBound(0) > 1 Then
                ' check middle sParts
                For i = 1 To slc.sParts.GetUpperBound(0) - 1
                    If Not slc.sParts(i).StartsWith("{") Then
                        ' Middle literals only need to appear somewhere in the code; each one
                        ' becomes a comma separator.
                        If Not vCode.Contains(slc.sParts(i)) Then
                            bFound = False
                            Exit For
                        Else
                            vTmpCode = vTmpCode.Replace(slc.sParts(i), ",")
                        End If
                    End If
                Next
            End If
            If Not bFound Then Continue For
            cRet = New clsStandardLinkage
            cRet.cStandardColumn = slc
            cRet.sCode = code

            ' What is left between the commas are the option segments, e.g. template "ht{a}m" with
            ' code "htxm" leaves ",x," and one segment "x".
            Dim csplit() As String = vTmpCode.Split(New String() {","}, StringSplitOptions.RemoveEmptyEntries)
            ' A code made of literal parts only leaves no segment, so a single empty segment
            ' stands in and every option must then take its null item.
            If csplit.GetUpperBound(0) = -1 Then
                csplit = {""}
            End If
            ' should only ever find a match in the current option list
            Dim cClashes() As clsStandardOption = {}
            Dim iNoMatches As Integer = 0

            ' Each segment must be an item code of some option, or be empty; any other leftover
            ' text counts as a mismatch.
            For part = 0 To csplit.GetUpperBound(0)
                Dim FoundMatch As Boolean = False
                cClashes = {}
                ' Options are tried from the segment's own index onward, and every skipped option
                ' that has no null item adds a mismatch, even when a later option matches.
                For opt = part To slc.cOptions.GetUpperBound(0)
                    Dim sop As clsStandardOption = slc.cOptions(opt)
                    Dim nullItem As clsStandardOptionItem = Nothing
                    For Each soi In sop.cItems
                        ' An item with an empty code is the option's null choice, used when the
                        ' code leaves that option out.
                        If soi.sCode = "" Then
                            ' this gets added at the end for the null condition
                            nullItem = soi

                        ElseIf String.Compare(csplit(part), soi.sCode, True) = 0 Then
                            ' check for nulls..
                            cRet.cStandardOptionItems.Add(soi)
                            FoundMatch = True
                            GoTo L_match_found
                        End If
                    Next
L_match_found:
                    ' An option that failed to match but has a null item is queued in cClashes,
                    ' which is cleared for each new segment.
                    If FoundMatch Then
                        Exit For
                    Else
                        If nullItem IsNot Nothing Then
                            ' add to the clashes
                            ReDim Preserve cClashes(cClashes.GetUpperBound(0) + 1)
                            cClashes(cClashes.GetUpperBound(0)) = sop
                        Else
                            iNoMatches += 1
                        End If
                    End If
                Next
                ' A segment that no option knows is leftover text, so the column doesn't fit the code.
                If Not FoundMatch AndAlso csplit(part) <> "" Then iNoMatches += 1
            Next
            ' Options after the last segment were never tried; those with a null item take it.
            For opt = csplit.GetUpperBound(0) + 1 To slc.cOptions.GetUpperBound(0)
                Dim sop As clsStandardOption = slc.cOptions(opt)
                ' Options already queued or already given an item are skipped so their null item
                ' is not added twice.
                If Array.IndexOf(cClashes, sop) >= 0 OrElse cRet.cStandardOptionItems.Exists(Function(o) o.cOption Is sop) Then Continue For
                If sop.cItems.Exists(Function(o) o.sCode = "") Then
                    ReDim Preserve cClashes(cClashes.GetUpperBound(0) + 1)
                    cClashes(cClashes.GetUpperBound(0)) = sop
                End If
            Next
            ' A template is accepted only with no mismatches; each queued option then gets its
            ' null item, e.g. template "ht{a}" with code "ht" gets the null item of "{a}".
            If iNoMatches = 0 Then
                ' ok in this case there were explicit matches for the options in this column definition
                ' but there are clashes WITH NULL VALUES that need to be resolved.  These will be resolved by adding the NULLS to the definition.
                For Each cs In cClashes
                    For Each soi In cs.cItems
                        ' Comparing with "" finds the first item whose code is empty.
                        If String.Compare(soi.sCode, "", True) = 0 Then
                            ' found the null option..
                            cRet.cStandardOptionItems.Add(soi)
                            GoTo L_null_found_and_added
                        End If
                    Next

L_null_found_and_added:

                Next
                Return cRet
            End If
            ' Cleared so a rejected template is not returned after the loop ends.
            cRet = Nothing

        Next
        ' Nothing here when no standard column was accepted; a CUSTOM
        ' column built from the raw code is then registered.
        If cRet Is Nothing Then
            ' The fallback template uses the whole raw code as its single part, with "CUSTOM" as
            ' header and the code as subheader, so its ToString gives "CUSTOM - code".
            cRet = New clsStandardLinkage
            Dim cC As New clsStandardColumn
            cRet.cStandardColumn = cC
            cC.sHeader = "CUSTOM"
            cC.sCode = code
            cC.sParts = {code}
            cC.sSubHeader = code
            ' getGroup creates the CUSTOM group on first use and gives it a col group index when
            ' the app info exists.
            cC.cStandardGroup = getGroup("CUSTOM")
            cC.cStandardGroup.cStandardColumn.Add(cC)
            ' Adding it to cStandardColumns lets later lookups try this template too.
            cStandardColumns.Add(cC)
        End If
        Return cRet
    End Function

    ''' <summary>
    ''' Reads the whole file; blank lines and lines starting with an apostrophe are skipped, and
    ''' lines starting with * switch the section.
    ''' </summary>
    Friend Sub LoadStandard(ByVal filename As String)
        Dim CurrentSection As New enumStandardSection
        Dim v() As String = IO.File.ReadAllLines(filename)
        For Each ln In v
            If ln = "" Then Continue For
            If ln.StartsWith("'") Then Continue For ' skip comments
            If ln.StartsWith("*") Then
                ' maybe section change
                Select Case ln
                    ' Under Option Compare Text these Select Case labels match regardless of case.
                    Case "*OPTIONS"
                        CurrentSection = enumStandardSection.options
                    Case "*COLUMNS"
                        CurrentSection = enumStandardSection.columns
                    Case Else
                        ' An unknown marker makes the following lines be ignored until a known
                        ' section starts.
                        CurrentSection = enumStandardSection.none
                End Select
                Continue For

            Else
                ' process line
                Dim itm() As String = ln.Split(Chr(9))
                ' 0 - code
                ' 1 - units
                ' 2 - decimals
                ' 3 - column header
                ' 4 - column subheader
                ' 5 - field group

                Select Case CurrentSection
                    ' Option lines hold the option code followed by item fields.
                    Case enumStandardSection.options
                        addStandardOption(itm)
                    Case enumStandardSection.columns
                        addStandardColumn(itm)
                End Select

            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds a column template from a COLUMNS line, or updates the existing one with the same code;
    ''' it needs at least six tab fields and integer decimals, or it throws.
    ''' </summary>
    Friend Sub addStandardColumn(ByVal itm() As String)
        itm(0) = itm(0).Trim
        Dim cC As clsStandardColumn = Nothing
        For Each c In cStandardColumns
            ' Codes are compared without case, so a repeated definition updates the same object
            ' and any existing references see the new values.
            If String.Compare(c.sCode, itm(0), True) = 0 Then
                cC = c
                Exit For
            End If
        Next
        If cC Is Nothing Then
            cC = New clsStandardColumn
            cStandardColumns.Add(cC)
        Else
            ' column code already defined, check its the same and report any differences
            Dim icnt As Integer = 0
            ' Units, decimals, header and subheader are compared to report a redefinition; the
            ' group is not compared.
            If String.Compare(cC.sUnits, itm(1).Trim, True) <> 0 Then
                icnt += 1
            End If
            If cC.iDecimals <> Integer.Parse(itm(2)) Then
                icnt += 1
            End If
            If String.Compare(cC.sHeader, itm(3).Trim, True) <> 0 Then
                icnt += 1
            End If
            If String.Compare(cC.sSubHeader, itm(4).Trim, True) <> 0 Then
                icnt += 1
            End If
            If icnt > 0 Then
                ' The user is warned, but the new values still overwrite the old ones below.
                MessageBox.Show("Redefining Standard Column: " & itm(0))
            End If
        End If

        cC.sCode = itm(0)
        cC.sUnits = itm(1).Trim
        cC.iDecimals = Integer.Parse(itm(2))
        cC.sHeader = itm(3).Trim
        cC.sSubHeader = itm(4).Trim

        ' Delimiters are put around every brace, e.g. "ht{a}{b}m" becomes "ht|{a}||{b}|m", and the
        ' empty pieces are dropped by the split.
        Dim sPartsDef As String = cC.sCode.ToLower
        sPartsDef = sPartsDef.Replace("}{", "}|{")
        sPartsDef = sPartsDef.Replace("}", "}|")
        sPartsDef = sPartsDef.Replace("{", "|{")
        cC.sParts = sPartsDef.Split(New String() {"|"}, StringSplitOptions.RemoveEmptyEntries)
        ' Reset before rebuilding, so a redefinition does not keep the old options.
        cC.cOptions = {}

        For i = 0 To cC.sParts.GetUpperBound(0)
            Dim si As String = cC.sParts(i)
            If si.StartsWith("{") AndAlso si.EndsWith("}") Then
                ' Only options loaded before this line can be linked, so options must appear in
                ' the file before the columns that use them.
                For Each cO In cStandardOptions
                    If String.Compare(si, cO.sCode, True) = 0 Then
                        ReDim Preserve cC.cOptions(cC.cOptions.GetUpperBound(0) + 1)
                        cC.cOptions(cC.cOptions.GetUpperBound(0)) = cO
                        Exit For
                    End If
                Next
            Else
                ' its a meta or base code
            End If
        Next

        ' The column is added once to its header's list and once to its group's list, which
        ' getHeader and getGroup create on first use.
        cC.cStandardHeader = getHeader(itm(3).Trim)
        If Not cC.cStandardHeader.cStandardColumn.Contains(cC) Then cC.cStandardHeader.cStandardColumn.Add(cC)

        cC.cStandardGroup = getGroup(itm(5).Trim)
        If Not cC.cStandardGroup.cStandardColumn.Contains(cC) Then cC.cStandardGroup.cStandardColumn.Add(cC)
    End Sub

    ''' <summary>
    ''' Creates or extends an option from an OPTIONS line: field 0 is the option code and each later
    ''' field is an item, either "code" or "code|description".
    ''' </summary>
    Friend Sub addStandardOption(ByVal itm() As String)
        Dim cO As clsStandardOption = Nothing
        For Each c In cStandardOptions
            ' An option code seen again adds to the existing option, whose items are merged.
            If String.Compare(c.sCode, itm(0), True) = 0 Then
                'if in both options and columns, maybe we only want one creation
                cO = c
                Exit For
            End If
        Next
        If cO Is Nothing Then
            cO = New clsStandardOption
            cO.sCode = itm(0)
            cStandardOptions.Add(cO)
        End If
        For i = 1 To itm.GetUpperBound(0)
            ' itm(i) is Blank|(blank)
            ' itm(i) is B | blank
            Dim cOI As New clsStandardOptionItem
            ' Chr(124) is "|"; with no bar the code doubles as the description, and an empty field
            ' gives a null item.
            Dim v() As String = itm(i).Split(Chr(124))
            cOI.cOption = cO
            cOI.sCode = v(0)
            If v.Length = 1 Then
                cOI.sDesc = v(0)
            Else
                cOI.sDesc = v(1)
            End If
            ' An item with the same code, ignoring case, is removed and the new one is appended,
            ' so a redefined item moves to the end of the list.
            Dim c As clsStandardOptionItem = cO.cItems.Find(Function(o) String.Compare(o.sCode, v(0), True) = 0)
            If c IsNot Nothing Then
                cO.cItems.Remove(c)
            End If
            cO.cItems.Add(cOI)

        Next
    End Sub

    ''' <summary>
    ''' Finds a group by name, ignoring case, or creates it; a new group also gets a col group in
    ''' the standard app info if that already exists.
    ''' </summary>
    Friend Function getGroup(ByVal name As String) As clsStandardGroup
        For Each gr In cStandardGroups
            If String.Compare(gr.sName, name, True) = 0 Then
                Return gr
            End If
        Next
        Dim grp As New clsStandardGroup
        grp.sName = name
        cStandardGroups.Add(grp)
        'now add to the appInfo..
        If cStandardAppInfo IsNot Nothing Then
            ' Every group still at -1, not only the new one, is appended as a col group so that
            ' iColGroup stays a valid index.
            Dim i = cStandardAppInfo.cColGroup.GetUpperBound(0)
            For Each gr As clsStandardGroup In cStandardGroups
                If gr.iColGroup = -1 Then
                    i += 1
                    ReDim Preserve cStandardAppInfo.cColGroup(i)
                    cStandardAppInfo.cColGroup(i) = New clsColGroup
                    cStandardAppInfo.cColGroup(i).Sorted = False
                    cStandardAppInfo.cColGroup(i).name = gr.sName
                    gr.iColGroup = i
                End If
            Next
        End If

        Return grp
    End Function


    ''' <summary>
    ''' Finds a header by name, ignoring case, or creates and registers a new one.
    ''' </summary>
    Friend Function getHeader(ByVal name As String) As clsStandardHeader
        For Each gr In cStandardHeader
            If String.Compare(gr.sName, name, True) = 0 Then
                Return gr
            End If
        Next
        Dim hdr As New clsStandardHeader
        hdr.sName = name
        cStandardHeader.Add(hdr)

        Return hdr
    End Function


End Module
