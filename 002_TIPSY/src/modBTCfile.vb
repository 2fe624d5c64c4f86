' Saves and restores a session as a sectioned text file made of bracketed section names, key=value
' lines, and tab-separated tables whose header row starts with "#" and lists view IDs. SaveVELVERO
' reads the state of frmTIPSY, the stand lists, cOAFs and the composer run cCompRun, and writes
' the sections in a fixed order. LoadVELVERO clears that state, walks the file line by line and
' handles each line according to the section it is in. The two share curViewIDs, which holds the
' column IDs of the latest table header: saving writes headers from it and readHeader refills it
' on load. Option Compare Text makes every plain = and Select Case string test here
' case-insensitive, so keys such as "report" or "current" match in any case.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Text
Imports TIPSY.enTable

Module modBTCfile

    ''' <summary>
    ''' Section names indexed by eBTCsection, so the order here must match the enum. Slot 0 is empty
    ''' for none and is never compared on load.
    ''' </summary>
    Dim sBTCsection() As String = {"", "[Tabular]", "[View]", "[UtilizationGroup]", "[OAFs]", "[Species]", "[CustomReports]", "[Settings]", "[Selected]", "[Info]", "[ComposerStands]", "[ComposerGroup]"}
    Enum eBTCsection
        none
        Tabular
        View
        UtilizationGroup
        OAFs
        Species
        CustomReports
        Settings
        Selected
        Info
        ComposerStands
        ComposerGroup
        ''' <summary>
        ''' Upper bound of the section-matching loop in LoadVELVERO; a section added after
        ''' ComposerGroup must also move this alias.
        ''' </summary>
        last = ComposerGroup
    End Enum


    ''' <summary>
    ''' Set to zero after every successful save and load.
    ''' </summary>
    Friend iBTCchanges As Integer
    Friend sBTCfilename As String = ""

    ''' <summary>
    ''' Keeps the text after the last backslash. With no backslash, LastIndexOf gives -1 and the
    ''' whole name is kept, so "C:\a\b.btc" gives "b.btc" and "b.btc" stays "b.btc".
    ''' </summary>
    Private Function removePath(filename As String) As String
        removePath = filename.Substring(filename.LastIndexOf("\"c) + 1)
    End Function
    ''' <summary>
    ''' Also the target of SaveVELVERO, so it must be set before saving; the form title shows only
    ''' the bare file name.
    ''' </summary>
    Friend Sub SetBTCfilename(filename As String)
        sBTCfilename = filename
        frmTIPSY.Text = removePath(sBTCfilename) & " - BatchTIPSY Composer"
    End Sub

    ''' <summary>
    ''' Writes the sections in this order: View, UtilizationGroup, Tabular, OAFs, Settings,
    ''' Selected, then ComposerStands and ComposerGroup when a composer run exists. The loader
    ''' resolves Selected names against stands already read from Tabular, so Selected must stay
    ''' after Tabular.
    ''' </summary>
    Friend Sub SaveVELVERO()

        Dim sl As New StringBuilder

        sl.AppendLine(sBTCsection(eBTCsection.View))
        sl.AppendLine("report=" & DirectCast(frmTIPSY.cmbReportStand.SelectedItem, clsOutputReport).sReportName)
        sl.AppendLine("graph=" & DirectCast(frmTIPSY.cmbGraphStands.SelectedItem, clsOutputReport).sReportName)
        sl.AppendLine("range=" & DirectCast(frmTIPSY.cmbStandRange.SelectedItem, clsRange).ToString)
        ' IIf returns Object, hence the ToString; flags are saved as "1"/"0", and the loader also
        ' accepts "on"/"off".
        sl.AppendLine("map=" & IIf(frmTIPSY.tsbStandShowMap.Checked, "1", "0").ToString)
        sl.AppendLine("axislock=" & IIf(frmTIPSY.tsbGraphGlobalScale.Checked, "1", "0").ToString)
        sl.AppendLine("largegraph=" & IIf(frmTIPSY.tsbLargeGraph.Checked, "1", "0").ToString)
        If frmTIPSY.lstStands.cSelectedStand IsNot Nothing Then
            sl.AppendLine("current=" & frmTIPSY.lstStands.cSelectedStand.ToString)
        End If
        If frmTIPSY.lstStands.cBaseCaseStand IsNot Nothing Then
            sl.AppendLine("basecase=" & frmTIPSY.lstStands.cBaseCaseStand.ToString)
        End If

        sl.AppendLine(sBTCsection(eBTCsection.UtilizationGroup))
        sl.AppendLine("current=" & DirectCast(frmTIPSY.cmbUtiliz.SelectedItem, clsUtilizGroup).sName)

        ' The Tabular header below is built from curViewIDs right after this call on the full
        ' stand list.
        FindInUseColumns(frmTIPSY.lstStands.cStands, False)

        sl.AppendLine(sBTCsection(eBTCsection.Tabular))

        ' "#" marks the header row of view IDs; LoadVELVERO tells header rows from stand rows by this
        ' first character.
        sl.Append("#")
        ' Joins the IDs with tabs and no trailing tab, matching how readHeader splits the row.
        sl.Append(curViewIDs(0))
        For j = 1 To curViewIDs.GetUpperBound(0)
            sl.Append(vbTab)
            sl.Append(curViewIDs(j))
        Next
        sl.AppendLine()

        For Each s In frmTIPSY.lstStands.cStands
            ' Each stand appends its own row, with cells in the order of curViewIDs, so they line
            ' up under the header just written.
            s.addBTCrow(sl, curViewIDs)
        Next s


        sl.AppendLine(sBTCsection(eBTCsection.OAFs))
        For j = 0 To cOAFs.GetUpperBound(0)
            ' Written as "code=on" or "code=off", where off means the OAF is excluded; LoadVELVERO
            ' maps it back onto bExclude.
            sl.AppendLine(cOAFs(j).sCode & "=" & IIf(cOAFs(j).bExclude, "off", "on").ToString)
        Next

        sl.AppendLine(sBTCsection(eBTCsection.Settings))
        SaveAllSettings(sl, False)

        sl.AppendLine(sBTCsection(eBTCsection.Selected))
        ' Stands are identified only by their ToString text, which the loader matches
        ' case-insensitively against the loaded stands.
        For Each s In frmTIPSY.lstStands.cSelectedStands
            sl.AppendLine(s.ToString)
        Next

        If cCompRun IsNot Nothing Then
            sl.AppendLine(sBTCsection(eBTCsection.ComposerStands))

            Dim baseStands As New List(Of clsStand)
            baseStands.AddRange(cCompRun.cBaseStands)
            ' curViewIDs is refilled for the base stands only, so this table's columns can differ
            ' from the Tabular section.
            FindInUseColumns(baseStands, False)


            sl.Append("#")
            sl.Append(curViewIDs(0))
            For j = 1 To curViewIDs.GetUpperBound(0)
                sl.Append(vbTab)
                sl.Append(curViewIDs(j))
            Next
            sl.AppendLine()

            For Each s In cCompRun.cBaseStands
                s.addBTCrow(sl, curViewIDs)
            Next

            ' The base group must be written first: LoadVELVERO makes the first ComposerGroup header
            ' the base group and treats every later one as an added group.
            addComposerGroup(sl, cCompRun.cBaseGroup)
            For Each CG In cCompRun.cComposerGroup
                addComposerGroup(sl, CG)
            Next

        End If

        ' Overwrites the whole file in one call; the change counter is cleared only after the
        ' write returns.
        System.IO.File.WriteAllText(sBTCfilename, sl.ToString)
        iBTCchanges = 0
    End Sub

    ''' <summary>
    ''' Writes one group as a section header, a "#" row of its field IDs joined by tabs, then the
    ''' group's text box contents as they are. The loader trims each line and skips blank ones, so
    ''' blank lines and edge spaces in that text are not restored.
    ''' </summary>
    Private Sub addComposerGroup(sb As StringBuilder, cG As clsComposerGroup)

        sb.AppendLine(sBTCsection(eBTCsection.ComposerGroup))
        sb.Append("#")
        For k = 0 To cG.cCompFields.GetUpperBound(0)
            If k <> 0 Then sb.Append(vbTab)
            sb.Append(cG.cCompFields(k).iFieldID)
        Next
        sb.AppendLine()

        sb.AppendLine(cG.txt.Text)

    End Sub

    ''' <summary>
    ''' Splits at the first "=" only and trims both sides, so " a = b=c " gives {"a", "b=c"}. A line
    ''' with no "=" gives Nothing.
    ''' </summary>
    Private Function VarVal(line As String) As String()
        If line.Contains("=") Then
            Dim i As Integer = line.IndexOf("="c)
            Dim var As String = line.Substring(0, i).Trim
            Dim val As String = line.Substring(i + 1).Trim
            Return {var, val}
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Leaves all state unchanged when the file is missing. Otherwise it clears the stands,
    ''' selection and composer parts, then parses. iSection starts as Tabular, so rows before any
    ''' section header are read as Tabular rows.
    ''' </summary>
    Friend Sub LoadVELVERO(filename As String)

        Dim firstStand As Boolean = True
        Dim curStand As String = ""
        Dim iSection As eBTCsection = eBTCsection.Tabular

        If IO.File.Exists(filename) Then
            frmTIPSY.lstStands.cStands.Clear()
            frmTIPSY.lstStands.cSelectedStands.Clear()
            frmTIPSY.lstStands.cSelectedStand = Nothing
            RemoveComposerParts()

            frmTIPSY.UnHideComposer()


            Dim lines As String() = System.IO.File.ReadAllLines(filename)
            Dim cols As Integer() = {}

            Dim cSource As New clsSource(filename)
            Dim cCG As clsComposerGroup = Nothing

            For l = 0 To lines.GetUpperBound(0)
                Dim line As String = lines(l).Trim
                If line = "" Then
                    ' Blank lines are skipped in every section and never end one.
                    GoTo MyContinue
                ElseIf line(0) = "["c Then
                    'new section
                    iSection = eBTCsection.none

                    ' Starts at Tabular to skip the empty slot 0. The compare ignores case, so
                    ' "[view]" matches "[View]".
                    For q = eBTCsection.Tabular To eBTCsection.last
                        If String.Compare(line, sBTCsection(q), True) = 0 Then
                            iSection = q
                            Exit For
                        End If
                    Next

                Else
                    'Continuing the last section
                    'Add content to your current section. 
                    Select Case iSection
                        Case eBTCsection.Settings
                            ProcessSetting(line)

                        Case eBTCsection.Selected
                            ' Only the first stand whose name matches is selected; names with no
                            ' matching stand are dropped.
                            For Each st As clsStand In frmTIPSY.lstStands.cStands
                                If String.Compare(st.ToString, line, True) = 0 Then
                                    st.bSelected = True
                                    frmTIPSY.lstStands.cSelectedStands.Add(st)
                                    Exit For
                                End If
                            Next

                        Case eBTCsection.ComposerStands

                            ' Each "#" line here starts a new composer run. readHeader also
                            ' refills curViewIDs, and the IDs are kept as allViewIDs for the
                            ' pruning in UpdateComposerGroup.
                            If line(0) = "#"c Then
                                cCompRun = New clsComposerRun
                                AddLstHandler(frmTIPSY.lstCompCol)
                                cols = readHeader(line)
                                cCompRun.allViewIDs = cols
                            Else
                                Dim s As clsStand = readStand(line, cSource, l, cols)
                                ' Grows the base stand array by one and stores the new stand in
                                ' the last slot, keeping file order.
                                ReDim Preserve cCompRun.cBaseStands(cCompRun.cBaseStands.GetUpperBound(0) + 1)
                                cCompRun.cBaseStands(cCompRun.cBaseStands.GetUpperBound(0)) = s

                            End If

                        Case eBTCsection.ComposerGroup
                            If line(0) = "#"c Then
                                cols = readHeader(line)
                                ' The first group header becomes the base group bound to
                                ' entCompBase. Each later one is added through the form, and the
                                ' last element of cComposerGroup is taken as the group just
                                ' created.
                                If cCompRun.cBaseGroup Is Nothing Then
                                    cCompRun.cBaseGroup = New clsComposerGroup("base", 0, Nothing, Nothing)
                                    cCompRun.cBaseGroup.ent = frmTIPSY.entCompBase
                                    cCG = cCompRun.cBaseGroup
                                Else
                                    frmTIPSY.AddComposerGroup()
                                    cCG = cCompRun.cComposerGroup(cCompRun.cComposerGroup.GetUpperBound(0))
                                End If
                                ' Rebuilds the group's field list from the header, one field per
                                ' column, each pointing back to its group.
                                ReDim cCG.cCompFields(cols.GetUpperBound(0))
                                For k = 0 To cols.GetUpperBound(0)
                                    cCG.cCompFields(k) = New clsComposerField
                                    cCG.cCompFields(k).cGroup = cCG
                                    cCG.cCompFields(k).iFieldID = cols(k)
                                Next
                            Else
                                With cCG.txt
                                    ' Joins text lines with CRLF and puts no separator before the
                                    ' first.
                                    If .Text.Length > 0 Then .Text &= vbCrLf
                                    .Text &= line
                                End With
                            End If

                        Case eBTCsection.OAFs
                            Dim parts() As String = VarVal(line)
                            For i = 0 To cOAFs.GetUpperBound(0)
                                If String.Compare(cOAFs(i).sCode, parts(0), True) = 0 Then
                                    ' Only off/0 and on/1 change bExclude; any other value leaves
                                    ' the OAF as it was, and codes matching no OAF are ignored.
                                    Select Case parts(1).ToLower
                                        Case "off", "0"
                                            cOAFs(i).bExclude = True
                                        Case "on", "1"
                                            cOAFs(i).bExclude = False
                                    End Select
                                    Exit For
                                End If
                            Next

                        Case eBTCsection.View
                            Dim parts() As String = VarVal(line)
                            If parts Is Nothing Then
                                GoTo MyContinue
                            End If
                            ' Keys compare case-insensitively under Option Compare Text; unknown
                            ' keys fall through with no effect.
                            Select Case parts(0)
                                Case "report"
                                    For Each rep As clsOutputReport In frmTIPSY.cmbReportStand.Items
                                        If String.Compare(rep.sReportName, parts(1), True) = 0 Then
                                            frmTIPSY.cmbReportStand.SelectedItem = rep
                                            Exit For
                                        End If
                                    Next
                                Case "graph"
                                    For Each rep As clsOutputReport In frmTIPSY.cmbGraphStands.Items
                                        If String.Compare(rep.sReportName, parts(1), True) = 0 Then
                                            frmTIPSY.cmbGraphStands.SelectedItem = rep
                                            Exit For
                                        End If
                                    Next
                                Case "range"
                                    For Each rep As clsRange In frmTIPSY.cmbStandRange.Items
                                        If String.Compare(rep.ToString, parts(1), True) = 0 Then
                                            frmTIPSY.cmbStandRange.SelectedItem = rep
                                            Exit For
                                        End If
                                    Next
                                Case "map"
                                    Select Case parts(1).ToLower
                                        Case "off", "0"
                                            frmTIPSY.tsbStandShowMap.Checked = False
                                        Case "on", "1"
                                            frmTIPSY.tsbStandShowMap.Checked = True
                                            ' Turning the map on also enables its button, while
                                            ' "off" leaves the enabled state alone.
                                            frmTIPSY.tsbStandShowMap.Enabled = True
                                    End Select
                                Case "axislock"
                                    Select Case parts(1).ToLower
                                        Case "off", "0"
                                            frmTIPSY.tsbGraphGlobalScale.Checked = False
                                        Case "on", "1"
                                            frmTIPSY.tsbGraphGlobalScale.Checked = True
                                    End Select
                                Case "largegraph"
                                    Select Case parts(1).ToLower
                                        Case "off", "0"
                                            frmTIPSY.tsbLargeGraph.Checked = False
                                        Case "on", "1"
                                            frmTIPSY.tsbLargeGraph.Checked = True
                                    End Select
                                Case "current"
                                    ' The stand name is only kept here and matched while the
                                    ' Tabular rows are read. SaveVELVERO writes View before Tabular
                                    ' for this reason; if Tabular came first, the first stand
                                    ' would stay selected.
                                    curStand = parts(1)
                                Case "basecase"
                                    Dim basecase As String = parts(1)
                                    'Select this stand, based on the row ID. 
                                    'This is currently not implemented due to the complexity of the lstStands variable. 
                            End Select

                        Case eBTCsection.UtilizationGroup
                            Dim parts() As String = VarVal(line)
                            If parts Is Nothing Then
                                GoTo MyContinue
                            End If
                            ' Only the "current" key is read in this section; other keys are
                            ' ignored.
                            If parts(0) = "current" Then
                                For Each uti As clsUtilizGroup In frmTIPSY.cmbUtiliz.Items
                                    If String.Compare(uti.sName, parts(1), True) = 0 Then
                                        frmTIPSY.cmbUtiliz.SelectedItem = uti
                                        Exit For
                                    End If
                                Next
                            End If

                        Case eBTCsection.Tabular
                            ' A new "#" header replaces the column map, so later rows are read
                            ' against the newest header.
                            If line(0) = "#"c Then
                                cols = readHeader(line)
                            Else
                                Dim s As clsStand = readStand(line, cSource, l, cols)
                                frmTIPSY.lstStands.cStands.Add(s)
                                ' The first stand read is selected by default, so a stand is
                                ' selected even when the View section names none.
                                If firstStand Then
                                    frmTIPSY.lstStands.cSelectedStand = Nothing
                                    frmTIPSY.lstStands.cSelectedStand = s
                                    firstStand = False
                                End If
                                ' A stand whose name matches the View "current" value overrides
                                ' the default. curStand is then cleared, so later stands with the
                                ' same name don't take the selection again.
                                If curStand <> "" AndAlso String.Compare(curStand, s.ToString, True) = 0 Then
                                    frmTIPSY.lstStands.cSelectedStand = s
                                    curStand = ""
                                End If
                            End If

                    End Select
                End If
MyContinue:
            Next
            AddMsg("VELVERO file loaded: " & filename, eMsgTyp.info)
            ' Post-processing runs once the whole file is read. Base group rows are built from its
            ' text as saved; each added group is first pruned to view IDs in allViewIDs and then
            ' rebuilt from its pruned field list.
            If cCompRun IsNot Nothing Then
                Dim cG As clsComposerGroup = cCompRun.cBaseGroup
                UpdateRowsFromText(ViewIDsToHeader(cG.cCompFields, cG.ent, -1), cG.ent, cG.txt.Lines)
                For Each cCG In cCompRun.cComposerGroup
                    UpdateComposerGroup(cCG)
                    UpdateRowsFromText(ViewIDsToHeader(cCG.cCompFields, cCG.ent, -1), cCG.ent, cCG.txt.Lines)
                Next

                frmTIPSY.lstCompStands.Items.Clear()
                ' Shows the base stands of the composer run in their file order.
                frmTIPSY.lstCompStands.Items.AddRange(cCompRun.cBaseStands)
                frmTIPSY.UnHideComposer()
                frmTIPSY.PopuplateComposerTables(False)
            End If


            ' Makes later saves write back to the file just loaded and updates the window title.
            Call SetBTCfilename(filename)
            iBTCchanges = 0
        Else
            AddMsg("VELVERO file not found: " & filename, eMsgTyp.err)
        End If
    End Sub

    ''' <summary>
    ''' Removes every field whose ID is not among the run's allViewIDs and closes the gaps in place.
    ''' For example, allViewIDs {10, 25, 40} gives a table with 10→0, 25→1 and 40→2. Fields {25, 99,
    ''' 40} lose 99 (iMissing becomes 1); 40 shifts down to index 1, and ReDim trims the array to
    ''' {25, 40}.
    ''' </summary>
    Private Sub UpdateComposerGroup(cCG As clsComposerGroup)

        ' This header is taken before the fields are pruned below.
        Dim header As clsTableColumn() = ViewIDsToHeader(cCG.cCompFields, cCG.ent, -1)

        ' Lookup from view ID to its position in allViewIDs, -1 when absent; every ID used to
        ' index it must lie in 0 to 5999.
        Dim allHeader(5999) As Integer
        For j = 0 To 5999
            allHeader(j) = -1
        Next
        For i = 0 To cCompRun.allViewIDs.GetUpperBound(0)
            allHeader(cCompRun.allViewIDs(i)) = i
        Next

        Dim iColIsValid(cCompRun.allViewIDs.GetUpperBound(0)) As Integer
        For i = 0 To cCompRun.allViewIDs.GetUpperBound(0)
            iColIsValid(i) = -1
        Next
        Dim iMissing As Integer = 0
        For i = 0 To cCG.cCompFields.GetUpperBound(0)
            If allHeader(cCG.cCompFields(i).iFieldID) = -1 Then
                iMissing += 1
            Else
                iColIsValid(allHeader(cCG.cCompFields(i).iFieldID)) = cCG.cCompFields(i).iFieldID
                If iMissing > 0 Then
                    ' Shifts each kept field left by the number of fields dropped so far, so kept
                    ' fields keep their relative order.
                    cCG.cCompFields(i - iMissing) = cCG.cCompFields(i)
                End If
            End If
        Next
        ReDim Preserve cCG.cCompFields(cCG.cCompFields.GetUpperBound(0) - iMissing)

        UpdateRowsFromText(header, cCG.ent, cCG.txt.Lines)

    End Sub
    ''' <summary>
    ''' Drops the leading "#", trims, and splits on tabs. A cell that isn't an integer becomes -1,
    ''' which readStand treats as a column to skip. For example "#12\tx\t7" gives {12, -1, 7}. It
    ''' also overwrites curViewIDs with the same IDs.
    ''' </summary>
    Private Function readHeader(line As String) As Integer()
        Dim cols As String() = line.Substring(1).Trim.Split(vbTab)
        Dim iFields(cols.GetUpperBound(0)) As Integer
        ReDim curViewIDs(cols.GetUpperBound(0))
        For j = 0 To cols.GetUpperBound(0)
            If Not Integer.TryParse(cols(j), iFields(j)) Then iFields(j) = -1
            curViewIDs(j) = iFields(j)
        Next
        Return iFields
    End Function

    ''' <summary>
    ''' Builds a default stand from one tab-separated row and matches cells to header columns by
    ''' position. Empty cells and columns with ID -1 are skipped, so the default values stay. LineID
    ''' records the zero-based index of the row in the file's lines.
    ''' </summary>
    Private Function readStand(line As String, cSource As clsSource, l As Integer, cols As Integer()) As clsStand
        Dim ss As String() = line.Split(vbTab)
        Dim s As New clsStand
        s.createDefaultTU(enumPNC._default)
        s.bDefaultStand = True
        s.cSource = cSource
        s.LineID = l
        For j = 0 To ss.GetUpperBound(0)
            If cols(j) <> -1 AndAlso ss(j) <> "" Then
                s.SetValue(cols(j), ss(j))
            End If
        Next
        Return s
    End Function


End Module
