' Turns tab-separated text files into objects: data files become clsDataSource tables, .tcl column
' files become shared app info, and .grt files become graph templates. Each reader walks the
' lines, where a "*" line picks the topic for the lines that follow and an apostrophe line is
' skipped. LoadDataSource resolves its AppType through LoadColumns, which auto-loads that type's
' templates via LoadGraphTemplate, and it passes each cell to AddValue, which sets the column's
' type in the app info's cLookup on its first value. Results live in the module arrays
' cDataSource, cAppInfo and cGraphTemplate, so one app info serves every data source of its
' AppType. Option Compare Text makes =, <> and Select Case string tests ignore case.
Option Compare Text
Module modData
    ''' <summary>
    ''' Marker for a missing or unusable value in Data. AddValue also stores it for numbers below
    ''' it, so every stored number is at least BADVAL. The readers in clsDataSource return it for
    ''' any out-of-range request.
    ''' </summary>
    Friend Const BADVAL As Double = -100000000.0
    ''' <summary>
    ''' Row upper bound that SetColAmt allocates, which gives Data 351 row slots before it first has
    ''' to grow.
    ''' </summary>
    Private Const DefaultRowAmt As Integer = 350
    ''' <summary>
    ''' Rows added each time LoadDataSource runs out of room in Data; SetAxisDefaults also uses it
    ''' as the default tick size.
    ''' </summary>
    Private Const DefaultRowInc As Integer = 50

    Friend cAppInfoNone As modAppInfo.clsAppInfo = Nothing
    Friend cGraphTemplateNone As modGraph.clsGraphTemplate = Nothing

    ''' <summary>
    ''' LoadColumns appends every app info it reads here and searches this array by AppType first,
    ''' so each .tcl file is normally parsed once. The array starts empty, with upper bound -1.
    ''' </summary>
    Friend cAppInfo(-1) As modAppInfo.clsAppInfo
    ''' <summary>
    ''' LoadGraphTemplate appends each template it parses without looking for an earlier copy, so
    ''' loading the same file twice leaves two entries.
    ''' </summary>
    Friend cGraphTemplate(-1) As modGraph.clsGraphTemplate
    ''' <summary>
    ''' Integer codes of the GraphType key in older templates. The members take the values 0 to 3 in
    ''' declaration order, and LoadGraphTemplate casts the number from the file straight to this
    ''' enum.
    ''' </summary>
    Public Enum eOldGraphType
        RecordID
        LinearXAxis
        BarSeries
        oldMap
    End Enum
    ''' <summary>
    ''' Bit flags from the third field of an old *Series line. Several can be combined and each is
    ''' tested with And; for example 6 is Point plus Line.
    ''' </summary>
    Public Enum eOldSeriesType
        NONE = 0
        Visible = 1
        Point = 2
        Line = 4
        Area = 8
        Bar = 16
    End Enum


    ''' <summary>
    ''' Registry of loaded data files. LoadDataSource matches path and file name ignoring case, and
    ''' it resets the matching entry instead of adding a second one.
    ''' </summary>
    Friend cDataSource(-1) As clsDataSource
    ''' <summary>
    ''' Parses a data file into a clsDataSource, reusing the entry already registered for the same
    ''' path and file name. Returns Nothing when the file can't be read, and when the named AppType
    ''' column file cannot be found (the data source is then removed from cDataSource). Errors
    ''' collected on the way are shown in one message box at the end.
    ''' </summary>
    Friend Function LoadDataSource(ByVal path As String, ByVal Filename As String, ByVal lstDS As ListBox, ByVal cMonitor As modMonitor.clsMonitor) As clsDataSource
        ' Problems from the *View, *ColID and STANDARD checks are gathered here and shown in one
        ' box after parsing, so a file with bad entries still loads.
        Dim ErrMsg As String = ""
        Dim Line() As String
        Dim iTry As Integer = 0
        ' A file that is locked or still being written is retried for about a second; one that
        ' still can't be read (missing or unreadable) gives Nothing.
        Do
            Try
                iTry += 1
                Line = IO.File.ReadAllLines(path & Filename)
                Exit Do
            Catch ex As Exception
                ' Each failure waits 100 ms, so the tenth failed read returns Nothing after nine
                ' waits, about 0.9 s in all. The exception itself is discarded, and no registry
                ' entry has been made yet.
                If iTry = 10 Then Return Nothing
                Threading.Thread.Sleep(100)
            End Try
        Loop
        ' Topic set by the last "*" line. Lines before the first marker fall under None and are
        ' ignored.
        Dim curFileTopic As eFileTopic = eFileTopic.None
        Dim cDS As clsDataSource = Nothing
        Dim cAI As modAppInfo.clsAppInfo = Nothing
        ' Set by an AppType of STANDARD. The *View Columns and XAxisColID values are then standard
        ' codes, which are kept aside and resolved to column indexes after the loop, and *ColID
        ' lines are not used.
        Dim bStandard As Boolean = False
        ' Records that a *ColName line was read, which STANDARD files must have; if it is missing,
        ' that is reported after the loop.
        Dim bStandardHasColNames As Boolean = False
        ' Standard codes from *View in STANDARD mode wait here, together with the x-axis code
        ' below, because the matching app info columns are only known once all lines are read.
        Dim sDefViewCols(-1) As String
        Dim sDefXAxisColID As String = ""

        ' True only when this call creates the standard app info, so that type's auto-load
        ' templates are loaded once, after parsing.
        Dim blnReloadAppInfo As Boolean = False
        ' Both names are compared ignoring case. A match means the file is being reloaded, and its
        ' entry is reused and cleared below rather than duplicated.
        For Each cDS1 In cDataSource
            If String.Compare(cDS1.Filename, Filename, True) = 0 Then
                If String.Compare(cDS1.Path, path, True) = 0 Then
                    cDS = cDS1
                    Exit For
                End If
            End If
        Next
        If cDS Is Nothing Then
            ' The new entry is registered before any line is parsed; only the missing-AppType
            ' branch takes it out again.
            ReDim Preserve cDataSource(cDataSource.GetUpperBound(0) + 1)
            cDataSource(cDataSource.GetUpperBound(0)) = New clsDataSource
            cDS = cDataSource(cDataSource.GetUpperBound(0))
        End If

        cDS.cMonitor = cMonitor

        ' Setting the function's result here lets the normal end of the function return cDS
        ' without an explicit Return.
        LoadDataSource = cDS
        With cDS
            ' Clearing the run info, view, header and graph fields makes a reused entry start
            ' empty. RowAmt and ColAmt of -1 tell the *Data branch that the table is not sized
            ' yet.
            ReDim .sRunInfo(-1)
            ReDim .ViewColumns(-1)
            .ViewTitle = ""
            .ViewColStr = ""
            .Header = ""

            .curGraphTemplate = Nothing
            .RowAmt = -1
            .ColAmt = -1
            .GraphXAxisColID = -1
            .GraphThemeColID = -1

            .LastWriteTime = IO.File.GetLastWriteTime(path & Filename)
            .Updated = True
            .Path = path
            ' The stored name goes through FixFilename, so characters such as ":" or "?" become
            ' "-", while Path is kept as given.
            .Filename = FixFilename(Filename)

            For iLine As Integer = 0 To Line.GetUpperBound(0)
                ' A trimmed copy of the line is used to spot comments, markers and empty lines.
                Dim LineBuf As String = Line(iLine).Trim
                ' Inside *Header, a blank line still adds a line break, and a text line keeps its
                ' leading spaces because only its end is trimmed, so the header layout survives.
                If curFileTopic = eFileTopic.datHeader Then
                    If LineBuf = "" Then
                        .Header &= nl   'could cause a blank header row to be added to the datasource
                        Continue For
                    Else
                        LineBuf = Line(iLine).TrimEnd()
                    End If
                End If

                If LineBuf <> "" Then
                    ' The first character decides how the line is read: apostrophe lines are
                    ' comments, "*" lines change topic, and anything else is data for the current
                    ' topic.
                    Select Case LineBuf.Substring(0, 1)
                        Case "'" 'comment, ignore line
                        Case "*" 'topic marker, set topic
                            ' Markers are matched under Option Compare Text, so "*data" or "*DATA"
                            ' also select the data topic.
                            Select Case LineBuf
                                Case "*OPTIONS"
                                    curFileTopic = eFileTopic.stndOptions
                                Case "*COLUMNS"
                                    curFileTopic = eFileTopic.stndColumns

                                Case "*AppType"
                                    curFileTopic = eFileTopic.datAppType
                                Case "*XAxisColID"
                                    curFileTopic = eFileTopic.datXAxisColID
                                Case "*Run"
                                    curFileTopic = eFileTopic.datInfo
                                Case "*Header"
                                    curFileTopic = eFileTopic.datHeader
                                Case "*Data"
                                    curFileTopic = eFileTopic.datData
                                Case "*ColID"
                                    curFileTopic = eFileTopic.datColID
                                Case "*ColName"
                                    curFileTopic = eFileTopic.datColName
                                Case "*View"
                                    curFileTopic = eFileTopic.datViewInfo

                                ' Sections that belong to templates or other file kinds are
                                ' recognised and their lines skipped, so they raise no warning.
                                Case "*Graph", "*Series", "*HeadFoot", "*Notes", "*Axis", "*Columns"
                                    'these are the sections from the graph template
                                    curFileTopic = eFileTopic.None
                                Case "*Series2", "*Themes2", "*Filter2", "*Palettes"
                                    curFileTopic = eFileTopic.None

                                Case "*colours", "*fonts", "*linetypes"
                                    curFileTopic = eFileTopic.None

                                Case "*Product"
                                    curFileTopic = eFileTopic.None
                                Case "*EconomistData", "*FansierData"
                                    curFileTopic = eFileTopic.None
                                Case "*EconomistVars", "*FansierVars"
                                    curFileTopic = eFileTopic.None
                                Case "*Activities"
                                    curFileTopic = eFileTopic.None
                                Case "*Jobs", "*JobsData"
                                    curFileTopic = eFileTopic.None

                                Case "*ShortHeader"
                                    'ignore it for now
                                    curFileTopic = eFileTopic.None
                                ' Unknown topics are reported through AddMsg rather than ErrMsg,
                                ' so they do not appear in the final box. Their lines are skipped
                                ' until the next marker.
                                Case Else
                                    AddMsg("TOPIC not found:" & LineBuf, eMsgTyp.warn)
                                    curFileTopic = eFileTopic.None
                            End Select
                        Case Else
                            Select Case curFileTopic
                                Case eFileTopic.stndOptions
                                    ' Options and columns are passed on as tab-split fields.
                                    addStandardOption(LineBuf.Split(vbTab))
                                Case eFileTopic.stndColumns
                                    addStandardColumn(LineBuf.Split(vbTab))
                                Case eFileTopic.datViewInfo
                                    ' Each *View line is a key, a tab and a value.
                                    Dim showCols() As String = LineBuf.Split(vbTab)
                                    Select Case showCols(0)
                                        Case "Name"
                                            .ViewName = showCols(1)
                                        Case "Title"
                                            .ViewTitle = showCols(1)
                                        Case "Columns"
                                            ' In STANDARD mode the value is a comma list of
                                            ' standard codes, which is resolved after the loop.
                                            If bStandard = True Then
                                                sDefViewCols = showCols(1).Split(",")
                                            Else
                                                ' Otherwise the list holds app info column indexes,
                                                ' so *AppType must come before *View. Example with
                                                ' an app info whose columns run 0 to 9: "3,x,99,5"
                                                ' keeps 3, skips x, reports 99, and gives
                                                ' ViewColumns {3,5} and ViewColStr "3,5,".
                                                Dim sVS() As String = showCols(1).Split(",")
                                                ' The array is sized for every entry and cut back to
                                                ' the kept ones after the loop; when none are kept
                                                ' it ends with upper bound -1.
                                                ReDim .ViewColumns(sVS.GetUpperBound(0) + 1)
                                                Dim iv As Integer = -1
                                                For c As Integer = 0 To sVS.GetUpperBound(0)
                                                    If IsNumeric(sVS(c)) Then
                                                        Dim ic As Integer = CInt(sVS(c))
                                                        If ic > .cAppInfo.cCol.GetUpperBound(0) Then
                                                            ErrMsg &= "Invalid column ID in View: " & sVS(c) & nl
                                                            ic = 0
                                                        Else
                                                            iv += 1
                                                            .ViewColumns(iv) = ic
                                                            'if we have a ViewColStr, we want to use it to set the column selection for the data (only in PI this is a view)
                                                            .ViewColStr &= ic.ToString & ","
                                                        End If
                                                    End If
                                                Next
                                                ReDim Preserve .ViewColumns(iv)
                                            End If
                                        ' A non-numeric value leaves the -1 set at the start of
                                        ' the load.
                                        Case "ThemeColID"
                                            If IsNumeric(showCols(1).Trim) Then
                                                .GraphThemeColID = CInt(showCols(1).Trim)
                                            End If
                                        Case "XAxisColID"
                                            ' The value is reset to 0 first, so a non-numeric
                                            ' entry leaves column 0 rather than -1.
                                            .GraphXAxisColID = 0
                                            If bStandard = True Then
                                                sDefXAxisColID = showCols(1).Trim
                                            Else
                                                If IsNumeric(showCols(1).Trim) Then
                                                    ' The x-axis index goes in front of ViewColStr
                                                    ' whichever order the lines come in: Columns "3,5"
                                                    ' with XAxisColID 1 gives "1,3,5," both ways.
                                                    .GraphXAxisColID = CInt(showCols(1).Trim)
                                                    'if we have a ViewColStr, we want to add the XAxis column to the beginning (only in PI this is a view)
                                                    .ViewColStr = .GraphXAxisColID.ToString("0") & "," & .ViewColStr
                                                End If
                                            End If
                                    End Select
                                ' An AppType line picks the app info for the whole file. Later
                                ' topics index into it, so it must come before *View, *ColID and
                                ' *Data.
                                Case eFileTopic.datAppType
                                    'at the first sign of the DS, check if the appinfo is current
                                    If String.Compare(LineBuf, "STANDARD", True) = 0 Then
                                        'use the standard Appinfo
                                        bStandard = True
                                        ' The standard app info is built once and shared by every
                                        ' STANDARD file.
                                        If cStandardAppInfo Is Nothing Then
                                            makeStandardAppInfo()
                                            blnReloadAppInfo = True
                                        End If
                                        .cAppInfo = cStandardAppInfo
                                    Else
                                        ' LoadColumns returns an app info of that type that is
                                        ' already loaded, or reads its .tcl file; Nothing means no
                                        ' file was found.
                                        .cAppInfo = LoadColumns(path, LineBuf)
                                        If .cAppInfo Is Nothing Then
                                            'if we can't find the required appinfo file, delete the datasource and abort loading it
                                            Dim iRemove As Integer = 0
                                            ' Removes every occurrence of cDS. Later entries shift
                                            ' left by the number removed so far, then the array
                                            ' shrinks by that count; for example [A, cDS, B]
                                            ' becomes [A, B].
                                            For iFind As Integer = 0 To cDataSource.GetUpperBound(0)
                                                If cDataSource(iFind) Is cDS Then
                                                    iRemove += 1
                                                Else
                                                    If iRemove > 0 Then
                                                        cDataSource(iFind - iRemove) = cDataSource(iFind)
                                                    End If
                                                End If
                                            Next
                                            If iRemove > 0 Then
                                                ReDim Preserve cDataSource(cDataSource.GetUpperBound(0) - iRemove)
                                            End If
                                            MessageBox.Show("AppType file could not be found: " & LineBuf & vbCrLf & "Data not loaded: " & Filename)
                                            LoadDataSource = Nothing
                                            Exit Function
                                        End If
                                    End If
                                    ' cAI keeps this app info for the STANDARD resolution after
                                    ' the loop.
                                    cAI = .cAppInfo

                                ' Older files give the x-axis column as a bare number in its own
                                ' section; any other text is ignored.
                                Case eFileTopic.datXAxisColID
                                    If IsNumeric(LineBuf.Trim) Then
                                        .GraphXAxisColID = CInt(LineBuf.Trim)
                                    End If

                                ' A *ColName line lists one standard code per file column. It
                                ' switches the file to the standard app info and, through
                                ' SetColAmt, resizes and clears the table, so it must come before
                                ' *Data. Five names give ColAmt 4.
                                Case eFileTopic.datColName
                                    'set column count and indexes
                                    Dim ColNames() As String = LineBuf.Split(vbTab)
                                    bStandardHasColNames = True
                                    If cStandardAppInfo Is Nothing Then
                                        makeStandardAppInfo()
                                    End If
                                    .cAppInfo = cStandardAppInfo
                                    SetColAmt(cDS, ColNames.GetUpperBound(0))
                                    For iCol As Integer = 0 To ColNames.GetUpperBound(0)
                                        Dim s As clsStandardLinkage = getStandardLinkage(ColNames(iCol))
                                        .cStandardLinkage(iCol) = addStandardLinkage(s)
                                        'check to see if this code matches an earlier column code
                                        Dim isAlt As Boolean = False
                                        ' addStandardLinkage may hand back a different object than
                                        ' s. Only then are the earlier columns of this line
                                        ' searched for the same code, ignoring case.
                                        If s Is .cStandardLinkage(iCol) Then
                                        Else
                                            For cShk As Integer = 0 To iCol - 1
                                                If .cStandardLinkage(cShk) Is Nothing Then Continue For
                                                If String.Compare(s.sCode, .cStandardLinkage(cShk).sCode, True) = 0 Then
                                                    isAlt = True
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        ' A repeated code makes this column an alternate: its
                                        ' linkage is cleared and its mapping set to -1, so
                                        ' AddValue never stores its values. Otherwise the column
                                        ' maps to the standard column ID carried by s.
                                        If isAlt Then
                                            .cStandardLinkage(iCol) = Nothing
                                            .iDStoAI(iCol) = -1
                                        Else
                                            .iDStoAI(iCol) = s.iStandardColID
                                        End If
                                    Next

                                Case eFileTopic.datColID
                                    'this section maps the columns in the Datafile to the columns in the Appinfo
                                    If bStandard Then
                                        'it is an APPTYPE "STANDARD" we ignore links, toplogy is automatic
                                        ErrMsg = "STANDARD mode - ignoreing the *ColID section."
                                    Else
                                        ' SetColAmt sizes the table to this line's field count and
                                        ' clears it, so *ColID must come before *Data. A later
                                        ' *ColName or *ColID line clears the table again.
                                        Dim ColIDs() As String = LineBuf.Split(vbTab)
                                        ' Maps each file column to an app info column. IDs are
                                        ' accepted only within the app info's columns.
                                        ' Non-numeric entries keep the identity mapping set by
                                        ' SetColAmt.
                                        SetColAmt(cDS, ColIDs.GetUpperBound(0))
                                        For iCol As Integer = 0 To ColIDs.GetUpperBound(0)
                                            If IsNumeric(ColIDs(iCol)) Then
                                                Dim ID As Integer = CInt(ColIDs(iCol))
                                                If ID >= 0 And ID <= .cAppInfo.cCol.GetUpperBound(0) Then
                                                    .iDStoAI(iCol) = ID
                                                Else
                                                    .iDStoAI(iCol) = -1 'not Essential
                                                    ErrMsg &= "Invalid column ID: " & ColIDs(iCol) & " in column number: " & iCol.ToString & nl
                                                End If
                                            End If
                                        Next
                                    End If

                                Case eFileTopic.datData
                                    ' Without *ColName or *ColID, the first data line sizes the
                                    ' table to the app info's columns, with file column n mapped
                                    ' to app info column n.
                                    If .ColAmt = -1 Then SetColAmt(cDS, .cAppInfo.cCol.GetUpperBound(0))
                                    ' SetColAmt leaves RowAmt at -1, so this runs on the first
                                    ' data line of each load. It makes sure the shared cLookup has
                                    ' one entry per app info column.
                                    If .RowAmt = -1 Then SetLookupAmt(cDS)

                                    ' RowAmt is the index of the row being filled. Data is
                                    ' column-first, so ReDim Preserve can grow its last dimension,
                                    ' the rows. Row 351 overflows the first allocation of 0 to 350
                                    ' and grows it to 0 to 400.
                                    .RowAmt += 1
                                    If .RowAmt > .Data.GetUpperBound(1) Then
                                        ReDim Preserve .Data(.ColAmt, .Data.GetUpperBound(1) + DefaultRowInc)
                                    End If
                                    Dim DataLine() As String
                                    DataLine = LineBuf.Split(vbTab)
                                    ' Fields beyond the mapping are dropped. Cells of missing
                                    ' fields, and of columns mapped to -1, keep the 0 that ReDim
                                    ' gave them, not BADVAL.
                                    For iCol As Integer = 0 To Math.Min(DataLine.GetUpperBound(0), .iDStoAI.GetUpperBound(0))
                                        If .iDStoAI(iCol) <> -1 Then
                                            AddValue(cDS, iCol, DataLine(iCol))
                                        End If
                                    Next

                                Case eFileTopic.datInfo
                                    AddRunInfo(cDS, LineBuf)

                                Case eFileTopic.datHeader
                                    ' Each header line is appended with a line break.
                                    .Header &= LineBuf & nl
                            End Select
                    End Select
                End If
            Next
            ' Cuts the row dimension to the rows actually read and gives Selected one slot per
            ' row.
            ReDim Preserve cDS.Data(cDS.ColAmt, cDS.RowAmt)
            ReDim cDS.Selected(cDS.RowAmt)

            If bStandard Then
                If bStandardHasColNames = False Then
                    ErrMsg = "STANDARD mode must include the *ColName section."
                Else
                    ' The x-axis code is matched, ignoring case, against each app info column's
                    ' standard code, and the matching index becomes GraphXAxisColID. With no
                    ' match, the value set while reading *View stays.
                    If sDefXAxisColID <> "" Then
                        For iCol1 As Integer = 0 To cAI.cCol.GetUpperBound(0)
                            Dim c1 As modAppInfo.clsCol = cAI.cCol(iCol1)
                            If String.Compare(sDefXAxisColID, c1.cStandardLinkage.sCode, True) = 0 Then
                                .GraphXAxisColID = iCol1
                                Exit For
                            End If
                        Next
                    End If
                    ' Codes become column indexes in list order, and unmatched codes are dropped.
                    ' For example, codes "A,Q,B" with A at column 2, B at column 5 and no Q give
                    ' {2,5}.
                    If sDefViewCols.GetUpperBound(0) > -1 Then
                        ReDim .ViewColumns(sDefViewCols.GetUpperBound(0))
                        Dim iCount1 As Integer = -1
                        For iCol2 As Integer = 0 To sDefViewCols.GetUpperBound(0)
                            For iAI As Integer = 0 To cAI.cCol.GetUpperBound(0)
                                Dim c1 As modAppInfo.clsCol = cAI.cCol(iAI)
                                If String.Compare(sDefViewCols(iCol2), c1.cStandardLinkage.sCode, True) = 0 Then
                                    iCount1 += 1
                                    .ViewColumns(iCount1) = iAI
                                    Exit For
                                End If
                            Next
                        Next
                        ReDim Preserve .ViewColumns(iCount1)
                    End If
                End If
            End If

            'if Standard Options, look for graph templates and load them , also try temp and defaultuser
            If blnReloadAppInfo Then
                ' Loads the STANDARD auto-load templates now that the standard app info exists.
                AutoLoadGraphTemplates(cStandardAppInfo)
            End If

            ' The reverse map is built once all mappings are final, before callers read values.
            .UpdateColIndex()
            If ErrMsg <> "" Then
                MessageBox.Show("The following errors occured opening the Data Source: " & nl & path & Filename & nl & nl & ErrMsg, "Error Opening Data Source", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        End With
    End Function
    '***************************************************************************************************************************************
    Friend Sub SetColAmt(ByVal cDS As clsDataSource, ByVal ColAmt As Integer)
        With cDS
            .ColAmt = ColAmt
            .RowAmt = -1
            ReDim .ColImported(.ColAmt)              'initalise counts for imported data
            ReDim .iDStoAI(.ColAmt)      'initalise array to hold id columns
            ReDim .Data(.ColAmt, DefaultRowAmt)
            ReDim .cStandardLinkage(.ColAmt)
            For iCol As Integer = 0 To .ColImported.GetUpperBound(0)
                .ColImported(iCol) = 0
                .iDStoAI(iCol) = iCol
            Next
        End With
    End Sub
    ''' <summary>
    ''' Grows the app info's shared cLookup to one entry per column, and only new slots get empty
    ''' lookups. Field types, words and min/max from earlier loads of the same AppType therefore
    ''' stay. Example: lookups 0 to 4 with columns 0 to 7 adds entries 5 to 7. Words are only ever
    ''' appended, so word indexes already stored by other data sources keep their meaning.
    ''' </summary>
    Friend Sub SetLookupAmt(ByVal cDS As clsDataSource)
        Dim iStart As Integer = cDS.cAppInfo.cLookup.GetUpperBound(0) + 1
        ReDim Preserve cDS.cAppInfo.cLookup(cDS.cAppInfo.cCol.GetUpperBound(0))
        For iLook As Integer = iStart To cDS.cAppInfo.cLookup.GetUpperBound(0)
            cDS.cAppInfo.cLookup(iLook) = New modAppInfo.clsLookup
            ReDim cDS.cAppInfo.cLookup(iLook).Words(-1)
            ReDim cDS.cAppInfo.cLookup(iLook).Count(-1)
        Next
    End Sub


    ''' <summary>
    ''' Trims, drops one pair of enclosing double quotes, and trims again, so ' " a " ' becomes "a".
    ''' </summary>
    Friend Function CleanCSVval(ByVal value As String) As String
        value = value.Trim
        If value.StartsWith("""") And value.EndsWith("""") Then
            value = value.Substring(1, value.Length - 2) 'remove the quotes
        End If
        Return value.Trim
    End Function

    ''' <summary>
    ''' Replaces the run info of the split's temporary data source with one cleaned value per app
    ''' info run item, matched by position. sRun needs at least as many entries as cRun.
    ''' </summary>
    Friend Sub AddRunInfoRow(ByVal cS As modSplitDS.clsSplit, ByVal cAI As modAppInfo.clsAppInfo, ByVal sRun() As String)
        ReDim cS.tmpDS.sRunInfo(cAI.cRun.GetUpperBound(0))
        For iRun As Integer = 0 To cAI.cRun.GetUpperBound(0)
            cS.tmpDS.sRunInfo(iRun) = CleanCSVval(sRun(iRun))
        Next
    End Sub

    ''' <summary>
    ''' Reads one run info line, key then value. The key is matched ignoring case against the app
    ''' info's run descriptions, and a new key is appended to the shared cRun so every file of that
    ''' AppType uses the same index for it. Example: cRun {Site, Year} and "Plot&lt;tab&gt;7" add
    ''' Plot as index 2, grow sRunInfo to 0..2 and store "7" there. Fields after the second are
    ''' ignored.
    ''' </summary>
    Friend Sub AddRunInfo(ByRef cDS As clsDataSource, ByVal ln As String)
        Dim splt() As String = ln.Split(vbTab)
        If splt.GetUpperBound(0) = 0 Then
            AddMsg("RunInfo requires two items: " & ln, eMsgTyp.warn)
            Exit Sub
        End If
        splt(0) = splt(0).Trim
        ''do not trim the second item, it is a number or string that is often shifty, and leading spaces break it.
        Dim iRunItem As Integer = -1
        For iSrc As Integer = 0 To cDS.cAppInfo.cRun.GetUpperBound(0)
            If String.Compare(cDS.cAppInfo.cRun(iSrc).desc, splt(0), True) = 0 Then
                iRunItem = iSrc
                Exit For
            End If
        Next
        If iRunItem = -1 Then
            iRunItem = cDS.cAppInfo.cRun.GetUpperBound(0) + 1
            ReDim Preserve cDS.cAppInfo.cRun(iRunItem)
            cDS.cAppInfo.cRun(iRunItem) = New modAppInfo.clsCol
            cDS.cAppInfo.cRun(iRunItem).desc = splt(0)
        End If

        ' Growing sRunInfo keeps it aligned with cRun, which other files may already have
        ' lengthened.
        If cDS.sRunInfo.GetUpperBound(0) < cDS.cAppInfo.cRun.GetUpperBound(0) Then
            ReDim Preserve cDS.sRunInfo(cDS.cAppInfo.cRun.GetUpperBound(0))
        End If
        cDS.sRunInfo(iRunItem) = splt(1)
    End Sub

    ''' <summary>
    ''' Stores one file value in the current row. colID is the file column, and iDStoAI gives the
    ''' app info column whose shared lookup decides the type. The first non-empty value seen for
    ''' that column, across all loads, fixes the type: numeric if it is a number, lookup otherwise.
    ''' </summary>
    Friend Sub AddValue(ByVal cDS As clsDataSource, ByVal colID As Integer, ByVal sValue As String)
        Dim ColIDAppInfo As Integer
        Dim bNumRollover As Boolean = False
        sValue = sValue.Trim
        If sValue.StartsWith("""") And sValue.EndsWith("""") Then
            sValue = sValue.Substring(1, sValue.Length - 2) 'remove the quotes
        End If
        With cDS
            Dim iCol As Integer = colID
            ColIDAppInfo = .iDStoAI(colID)
            Select Case .cAppInfo.cLookup(ColIDAppInfo).FieldType
                Case modAppInfo.eFieldType.none
                    ' Before the type is known, "--" and empty values store BADVAL and count as
                    ' imported without fixing the type.
                    If sValue = "--" Or sValue = "" Then
                        .Data(iCol, .RowAmt) = BADVAL
                        .ColImported(iCol) += 1
                        Exit Sub
                    End If
                    ' The first numeric value also seeds min and max through bNumRollover.
                    If IsNumeric(sValue) Then
                        .cAppInfo.cLookup(ColIDAppInfo).FieldType = modAppInfo.eFieldType.numeric
                        bNumRollover = True
                    Else
                        .cAppInfo.cLookup(ColIDAppInfo).FieldType = modAppInfo.eFieldType.lookup
                    End If
            End Select
            Select Case .cAppInfo.cLookup(ColIDAppInfo).FieldType
                Case modAppInfo.eFieldType.numeric
                    ' Once a column is numeric, text, "--" and empty values all store BADVAL. Min
                    ' and max live on the shared lookup and are never reset, so they span every
                    ' file loaded for that AppType. Values below BADVAL store BADVAL and leave min
                    ' and max alone.
                    If IsNumeric(sValue) Then
                        Dim d As Double = CDbl(sValue)
                        If d < BADVAL Then
                            .Data(iCol, .RowAmt) = BADVAL
                        Else
                            .Data(iCol, .RowAmt) = d
                            If bNumRollover Then
                                .cAppInfo.cLookup(ColIDAppInfo).dMax = d
                                .cAppInfo.cLookup(ColIDAppInfo).dMin = d
                            Else
                                If .cAppInfo.cLookup(ColIDAppInfo).dMax < d Then .cAppInfo.cLookup(ColIDAppInfo).dMax = d
                                If .cAppInfo.cLookup(ColIDAppInfo).dMin > d Then .cAppInfo.cLookup(ColIDAppInfo).dMin = d
                            End If
                        End If
                        .ColImported(iCol) += 1
                    Else
                        .Data(iCol, .RowAmt) = BADVAL
                        .ColImported(iCol) += 1
                    End If
                ' Lookup cells store the word's index as a Double and count its uses. Words
                ' compare ignoring case and keep their first spelling: "a", "b", "A" give Words
                ' {a, b}, cells 0, 1, 0 and Count {2, 1}. An empty value becomes a word too.
                Case modAppInfo.eFieldType.lookup
                    Dim iWord As Integer = -1
                    Dim sWord As String = sValue.Trim
                    For iSrc As Integer = 0 To .cAppInfo.cLookup(ColIDAppInfo).Words.GetUpperBound(0)
                        If String.Compare(sWord, .cAppInfo.cLookup(ColIDAppInfo).Words(iSrc), True) = 0 Then
                            iWord = iSrc
                            Exit For
                        End If
                    Next
                    If iWord = -1 Then
                        'add the new word
                        iWord = .cAppInfo.cLookup(ColIDAppInfo).Words.GetUpperBound(0) + 1
                        ReDim Preserve .cAppInfo.cLookup(ColIDAppInfo).Words(iWord)
                        ReDim Preserve .cAppInfo.cLookup(ColIDAppInfo).Count(iWord)
                        .cAppInfo.cLookup(ColIDAppInfo).Words(iWord) = sWord
                        .cAppInfo.cLookup(ColIDAppInfo).Count(iWord) = 0
                    End If
                    .cAppInfo.cLookup(ColIDAppInfo).Count(iWord) += 1
                    .Data(iCol, .RowAmt) = iWord
                    .ColImported(iCol) += 1
                ' Other field types store nothing and are not counted.
                Case Else
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Reads a .grt file into a new template, registers it, lists it in both template combo boxes
    ''' on the main form and resolves its style names. Unrecognised keys in *Graph are ignored
    ''' silently; other problems are collected and shown in one box. cAI may be Nothing, in which
    ''' case an AppType key loads or builds the app info, and keys that need columns must come after
    ''' it. The file is read once, without the retry LoadDataSource uses.
    ''' </summary>
    Friend Function LoadGraphTemplate(ByVal path As String, ByVal filename As String, ByVal cAI As modAppInfo.clsAppInfo) As modGraph.clsGraphTemplate
        Dim sline() As String = IO.File.ReadAllLines(path & filename)
        Dim cFileTopic As eFileTopic = eFileTopic.None
        Dim ErrMsg As String = ""

        Dim cGT As New modGraph.clsGraphTemplate

        Dim cAxis As modType.clsAxis = Nothing

        ReDim cGT.cAxes(-1)
        cGT.FileName = filename
        cGT.Path = path
        ' The name is the file name minus its last four characters, which assumes ".grt"; a Name
        ' key can replace it.
        cGT.sName = filename.Substring(0, filename.Length - 4) 'no need for the extension ".grt"
        cGT.cAppInfo = cAI
        cGT.SavedOn = IO.File.GetLastWriteTime(path & filename)
        ReDim cGT.cHeadFoot(-1)
        ReDim cGT.cSerThm(-1)

        'initalise the variables
        modPlotsy2.SetGraphDefaults(cGT)

        For iLn As Integer = 0 To sline.GetUpperBound(0)
            ' Lines are not trimmed here, unlike in LoadDataSource, so a topic marker must stand
            ' alone on its line with no surrounding spaces.
            If sline(iLn) = "" Then Continue For
            Select Case sline(iLn).Substring(0, 1)
                Case "'"
                Case "*"
                    Select Case sline(iLn)
                        ' "*Graph2" is read the same way as "*Graph".
                        Case "*Graph", "*Graph2"
                            cFileTopic = eFileTopic.grpGraph
                        Case "*Series"
                            cFileTopic = eFileTopic.grpSeries
                        Case "*HeadFoot"
                            cFileTopic = eFileTopic.grpHeadFoot
                        Case "*Notes"
                            cFileTopic = eFileTopic.grpNotes
                        Case "*Axis"
                            cFileTopic = eFileTopic.grpAxis
                            ' Each *Axis section appends a new axis, and the lines after it fill
                            ' that axis, so axis indexes follow the order of the sections.
                            cAxis = New modType.clsAxis
                            ReDim Preserve cGT.cAxes(cGT.cAxes.GetUpperBound(0) + 1)
                            cGT.cAxes(cGT.cAxes.GetUpperBound(0)) = cAxis
                        Case "*Themes2"
                            cFileTopic = eFileTopic.grpThemes2
                        Case "*Series2"
                            cFileTopic = eFileTopic.grpSeries2
                        Case "*Filter2"
                            cFileTopic = eFileTopic.grpFilter2

                        Case "*AppType", "*Run", "*Header", "*Data", "*ColID", "*ColName"
                            'these are the sections from the Datafile 
                            cFileTopic = eFileTopic.None
                        Case "*colours", "*fonts", "*linetypes", "*palettes"
                            cFileTopic = eFileTopic.None
                        ' Unknown topics are reported, and their lines are skipped until the next
                        ' marker.
                        Case Else
                            ErrMsg = ErrMsg & "TOPIC not found:" & sline(iLn) & nl
                            cFileTopic = eFileTopic.None
                    End Select
                Case Else
                    ' Adding ten tabs before splitting makes indexes 0 to 10 always exist, empty
                    ' where the line lacks them; a line with k tabs reaches index k + 10.
                    Dim sTab() As String = (sline(iLn) & tab & tab & tab & tab & tab & tab & tab & tab & tab & tab).Split(vbTab)
                    Select Case cFileTopic
                        Case eFileTopic.grpGraph
                            ' Keys are trimmed and, under Option Compare Text, matched ignoring
                            ' case.
                            Select Case sTab(0).Trim
                                Case "FileName"
                                    cGT.FileName = sTab(1)
                                Case "Path"
                                    cGT.Path = sTab(1)
                                Case "SavedOn"
                                    cGT.SavedOn = CDate(sTab(1))
                                Case "GraphType"
                                    If IsNumeric(sTab(1)) Then
                                        ' Old numeric types: 2 (BarSeries) gives grouped bars, and
                                        ' 0 or 1 give lines. 3 and unknown numbers leave the type
                                        ' as it is.
                                        Select Case CType(CInt(sTab(1)), eOldGraphType)
                                            Case eOldGraphType.BarSeries
                                                cGT.eSeriesType = modGraph.enumSeriesType.Bar
                                                cGT.bBarGroupRows = True
                                                cGT.bBarAllRows = False
                                            Case eOldGraphType.LinearXAxis
                                                cGT.eSeriesType = modGraph.enumSeriesType.Line

                                            Case eOldGraphType.RecordID
                                                cGT.eSeriesType = modGraph.enumSeriesType.Line

                                        End Select
                                    End If
                                ' Here the key itself names the type, and the value is ignored.
                                Case "line"
                                    cGT.eSeriesType = modGraph.enumSeriesType.Line
                                Case "bar"
                                    cGT.eSeriesType = modGraph.enumSeriesType.Bar
                                Case "Prompt"
                                    If IsNumeric(sTab(1)) Then
                                        ' 1 turns prompting on; any other number turns it off.
                                        cGT.PromptForFields = (CInt(sTab(1)) = 1)
                                    End If
                                Case "XAxisColumn"
                                    ' Field 1 is tried as a column index, or, if it is not
                                    ' numeric, as a column name. A value such as 2.5 passes
                                    ' IsNumeric but not Integer.TryParse, so neither lookup
                                    ' applies. If the column is still Nothing, field 2 is looked
                                    ' up by name and a miss is reported in ErrMsg.
                                    Dim iID As Integer = -1
                                    If IsNumeric(sTab(1).Trim) Then
                                        If Integer.TryParse(sTab(1).Trim, iID) Then
                                            If iID > -1 And iID <= cAI.cCol.GetUpperBound(0) Then
                                                cGT.cShareXaxisColumn = cAI.cCol(iID)
                                            End If
                                        End If
                                    Else
                                        For iCol As Integer = 0 To cAI.cCol.GetUpperBound(0)
                                            If String.Compare(sTab(1).Trim, cAI.cCol(iCol).name, True) = 0 Then
                                                cGT.cShareXaxisColumn = cAI.cCol(iCol)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    If cGT.cShareXaxisColumn Is Nothing Then
                                        cGT.cShareXaxisColumn = getColumn(cAI, sTab(2), ErrMsg, sTab(0).Trim)
                                    End If
                                Case "YAxisColumn"
                                    ' A parsed integer also converts legacy series types, even
                                    ' when it is out of range. OldLinearx becomes Point for an
                                    ' index above 0 and Line otherwise, and OldRecord becomes
                                    ' Line.
                                    Dim iID As Integer = -1
                                    If Integer.TryParse(sTab(1).Trim, iID) Then
                                        If iID > -1 And iID <= cAI.cCol.GetUpperBound(0) Then
                                            cGT.cPointYaxisColumn = cAI.cCol(iID)
                                        End If
                                        If cGT.eSeriesType = modGraph.enumSeriesType.OldLinearx Then
                                            If iID > 0 Then
                                                cGT.eSeriesType = modGraph.enumSeriesType.Point
                                            Else
                                                cGT.eSeriesType = modGraph.enumSeriesType.Line
                                            End If
                                        ElseIf cGT.eSeriesType = modGraph.enumSeriesType.OldRecord Then
                                            cGT.eSeriesType = modGraph.enumSeriesType.Line
                                        End If
                                    End If
                                    If cGT.cPointYaxisColumn Is Nothing Then
                                        cGT.cPointYaxisColumn = getColumn(cAI, sTab(2), ErrMsg, sTab(0).Trim)
                                    End If
                                Case "ThemeColumn"
                                    Dim iID As Integer = -1
                                    If Integer.TryParse(sTab(1).Trim, iID) Then
                                        If iID > -1 And iID <= cAI.cCol.GetUpperBound(0) Then
                                            cGT.cBarThemeColumn = cAI.cCol(iID)
                                        End If
                                    End If
                                    If cGT.cBarThemeColumn Is Nothing Then
                                        cGT.cBarThemeColumn = getColumn(cAI, sTab(2), ErrMsg, sTab(0).Trim)
                                    End If
                                    ' The theme column also serves as the default point theme
                                    ' column.
                                    cGT.cPointDefaultThemeColumn = cGT.cBarThemeColumn
                                Case "ViewName"
                                    cGT.ViewName = sTab(1).Trim
                                Case "ViewColStr"
                                    cGT.ViewColStr = sTab(1).Trim
                                Case "AppType"
                                    ' With no app info passed in, the AppType key loads one.
                                    ' STANDARD builds the shared standard app info and, on first
                                    ' use, loads its auto-load templates; other types go through
                                    ' LoadColumns. When an app info was passed in, a different
                                    ' AppType is only reported and the passed app info is kept.
                                    If cAI Is Nothing Then
                                        If String.Compare(sTab(1).Trim, "STANDARD", True) = 0 Then
                                            ' STANDARD uses the built-in app info, made as LoadDataSource makes it.
                                            If cStandardAppInfo Is Nothing Then makeStandardAppInfo() : AutoLoadGraphTemplates(cStandardAppInfo)
                                            cAI = cStandardAppInfo
                                        Else
                                            cAI = LoadColumns(path, sTab(1).Trim)
                                        End If
                                        If cAI Is Nothing Then ErrMsg &= "'" & sTab(1).Trim & "' AppType in graph template not found!" & nl
                                        'changed to reload the appinfo if necessary
                                    ElseIf String.Compare(cAI.AppType, sTab(1).Trim, True) <> 0 Then
                                        ErrMsg &= "'" & sTab(1).Trim & "' AppType in graph template doesn't match '" & cAI.AppType & "'" & nl
                                    End If
                                    cGT.cAppInfo = cAI
                                Case "Name"
                                    'this should be the same as the filename without the extension
                                    cGT.sName = sTab(1).Trim
                                Case "TitleFont"
                                    cGT.sTitleColour = sTab(1).Trim
                                    cGT.sTitleFont = sTab(2).Trim
                                Case "TitleSize"
                                    If IsNumeric(sTab(1).Trim) Then
                                        cGT.iTitleHeight = CInt(sTab(1).Trim)
                                    End If
                                Case "Title"
                                    ' "|" becomes a line break and "{tab}" becomes a tab, so
                                    ' "A|{tab}B" is two lines with the second indented.
                                    cGT.TitleText = sTab(1).Replace("|", nl).Replace("{tab}", tab)
                                Case "Legend"
                                    cGT.sLegendColour = sTab(1).Trim
                                    cGT.sLegendFont = sTab(2).Trim
                                Case "LegendTitle"
                                    cGT.sLegendTitleColour = sTab(1).Trim
                                    cGT.sLegendTitleFont = sTab(2).Trim
                                Case "LegendFile"
                                    cGT.sLegendFileColour = sTab(1).Trim
                                    cGT.sLegendFileFont = sTab(2).Trim
                                Case "Label"
                                    cGT.sLabelColour = sTab(1).Trim
                                    cGT.sLabelFont = sTab(2).Trim
                                Case "Legend2"
                                    ' Legend2 replaces the legend with a new one built from fields
                                    ' 1 to 10 in fixed order, and each field must convert with
                                    ' CInt or CBool.
                                    cGT.cLegend = New modType.clsLegend
                                    cGT.cLegend.eLegendmode = CInt(sTab(1))
                                    cGT.cLegend.txtwd = CInt(sTab(2))
                                    cGT.cLegend.runwd = CInt(sTab(3))
                                    cGT.cLegend.appwd = CInt(sTab(4))
                                    cGT.cLegend.spc = CInt(sTab(5))
                                    cGT.cLegend.hdrht = CInt(sTab(6))
                                    cGT.cLegend.rowht = CInt(sTab(7))
                                    cGT.cLegend.bCellBorderOn = CBool(sTab(8))
                                    cGT.cLegend.bShowHeader = CBool(sTab(9))
                                    cGT.cLegend.bShowAppType = CBool(sTab(10))
                                Case "Background"
                                    cGT.sBackgroundColour = sTab(1).Trim
                                Case "Frame"
                                    cGT.sFrameColour = sTab(1).Trim
                                    cGT.sFrameLineType = sTab(2).Trim
                                Case "SeriesType"
                                    ' Takes an enum member name. When the parse fails,
                                    ' Enum.TryParse writes the enum's zero value, so a bad name
                                    ' replaces the current type.
                                    [Enum].TryParse(Of modGraph.enumSeriesType)(sTab(1), cGT.eSeriesType)
                                Case "ShareXaxisColumn"
                                    ' With the standard app info, a name that matches no column is
                                    ' handed to getStandardColumn as a standard code.
                                    cGT.cShareXaxisColumn = getColumn(cAI, sTab(1))
                                    If cGT.cShareXaxisColumn Is Nothing AndAlso cAI Is cStandardAppInfo Then cGT.cShareXaxisColumn = getStandardColumn(sTab(1).Trim)
                                Case "ThemePalette"
                                    ' GetPalette returns the first palette when the name is
                                    ' unknown.
                                    cGT.cPaletteTheme = GetPalette(sTab(1))
                                Case "Palette"
                                    cGT.cPalette = GetPalette(sTab(1))
                                Case "PointYaxisColumn"
                                    cGT.cPointYaxisColumn = getColumn(cAI, sTab(1))
                                Case "PointDefaultThemeColumn"
                                    cGT.cPointDefaultThemeColumn = getColumn(cAI, sTab(1))
                                Case "PointJoin"
                                    ' Boolean.TryParse accepts "True" or "False" in any case;
                                    ' anything else, including "1", sets the flag to False.
                                    Boolean.TryParse(sTab(1), cGT.bPointJoin)
                                Case "PointJoinColumn1"
                                    cGT.cPointJoinColumn1 = getColumn(cAI, sTab(1))
                                    ' Naming any join column turns joining on, whatever PointJoin
                                    ' said.
                                    If cGT.cPointJoinColumn1 IsNot Nothing Then cGT.bPointJoin = True
                                Case "PointJoinColumn2"
                                    cGT.cPointJoinColumn2 = getColumn(cAI, sTab(1))
                                    If cGT.cPointJoinColumn2 IsNot Nothing Then cGT.bPointJoin = True
                                Case "PointJoinColumn3"
                                    cGT.cPointJoinColumn3 = getColumn(cAI, sTab(1))
                                    If cGT.cPointJoinColumn3 IsNot Nothing Then cGT.bPointJoin = True
                                Case "PointBubble"
                                    Boolean.TryParse(sTab(1), cGT.bPointBubble)
                                Case "PointBubbleSizeColumn"
                                    cGT.cPointBubbleSizeColumn = getColumn(cAI, sTab(1))
                                Case "PointDefaultThemeColumn"
                                    cGT.cPointDefaultThemeColumn = getColumn(cAI, sTab(1))
                                Case "BarStacked"
                                    Boolean.TryParse(sTab(1), cGT.bBarStacked)
                                Case "BarAllRows"
                                    Boolean.TryParse(sTab(1), cGT.bBarAllRows)
                                Case "BarGroupRows"
                                    Boolean.TryParse(sTab(1), cGT.bBarGroupRows)
                                Case "BarThemeColumn"
                                    cGT.cBarThemeColumn = getColumn(cGT.cAppInfo, sTab(1))
                            End Select
                        Case eFileTopic.grpFilter2
                            ' Each *Filter2 line adds one row filter, read from field 0 onward.
                            Dim cFilter As New modFilter.clsFilter
                            ReDim Preserve cGT.cRowFilter(cGT.cRowFilter.GetUpperBound(0) + 1)
                            cGT.cRowFilter(cGT.cRowFilter.GetUpperBound(0)) = cFilter
                            cFilter.Load(cGT.cAppInfo, sTab, 0)    '0 indicated the start of the fitler string
                        Case eFileTopic.grpThemes2
                            Dim cTheme As New modType.clsTheme
                            ReDim Preserve cGT.cThemes(cGT.cThemes.GetUpperBound(0) + 1)
                            cGT.cThemes(cGT.cThemes.GetUpperBound(0)) = cTheme
                            cTheme.cThemeStyle = New modType.clsThemeStyle()
                            cTheme.cThemeStyle.Load(sTab, 1)    '0 indicated the start of the theme string
                            cTheme.cFilter = New modFilter.clsFilter()
                            cTheme.cFilter.Load(cGT.cAppInfo, sTab, 7)          '1 indicated the start of the filter string, 7 for the files following the style
                        ' Each *Series2 line becomes a graph column parsed by clsColumn.load.
                        Case eFileTopic.grpSeries2
                            Dim cColumn As New modGraph.clsColumn
                            cColumn.load(sTab, cGT.cAppInfo, cGT)
                            ReDim Preserve cGT.cColumns(cGT.cColumns.GetUpperBound(0) + 1)
                            cGT.cColumns(cGT.cColumns.GetUpperBound(0)) = cColumn

                        Case eFileTopic.grpSeries
                            ' In old *Series lines, field 0 is the kind and field 2 holds the type
                            ' flags when it is numeric.
                            Dim oldSeriesType As eOldSeriesType = eOldSeriesType.NONE
                            If IsNumeric(sTab(2).Trim) Then
                                oldSeriesType = CInt(sTab(2).Trim)
                            End If
                            ' A legacy graph type takes its type from the first series whose flags
                            ' carry Bar, Line, Area or Point, tested in that order, with Area
                            ' drawn as Line. Flags 6 (Point and Line) give Line. After conversion
                            ' the type is no longer legacy, so later lines leave it alone.
                            If cGT.eSeriesType = modGraph.enumSeriesType.OldLinearx Or cGT.eSeriesType = modGraph.enumSeriesType.OldRecord Then
                                If (oldSeriesType And eOldSeriesType.Bar) = eOldSeriesType.Bar Then
                                    cGT.eSeriesType = modGraph.enumSeriesType.Bar
                                ElseIf (oldSeriesType And eOldSeriesType.Line) = eOldSeriesType.Line Then
                                    cGT.eSeriesType = modGraph.enumSeriesType.Line
                                ElseIf (oldSeriesType And eOldSeriesType.Area) = eOldSeriesType.Area Then
                                    cGT.eSeriesType = modGraph.enumSeriesType.Line
                                ElseIf (oldSeriesType And eOldSeriesType.Point) = eOldSeriesType.Point Then
                                    cGT.eSeriesType = modGraph.enumSeriesType.Point
                                End If
                            End If
                            Dim bSeriesLvl As Boolean = False
                            Dim cSeriesLvl As modType.clsTheme
                            ' "Series" lines become theme entries unless the graph draws lines,
                            ' and "Bar" lines always do. "Cluster", "Column" and "Theme" lines
                            ' become graph columns. "Bar" and "Cluster" also set the Bar type when
                            ' no type is set.
                            Select Case sTab(0)
                                Case "Series"
                                    If cGT.eSeriesType = modGraph.enumSeriesType.Line Then
                                        bSeriesLvl = False
                                    Else
                                        bSeriesLvl = True
                                    End If
                                Case "Bar"
                                    If cGT.eSeriesType = modGraph.enumSeriesType.notset Then cGT.eSeriesType = modGraph.enumSeriesType.Bar
                                    bSeriesLvl = True
                                Case "Cluster"
                                    If cGT.eSeriesType = modGraph.enumSeriesType.notset Then cGT.eSeriesType = modGraph.enumSeriesType.Bar
                                Case "Column", "Theme"

                                Case Else
                                    ErrMsg = ErrMsg & "*SERIES - Subitem not found: " & sline(iLn) & nl
                            End Select

                            ' A theme entry filters rows where the column named in field 4 equals
                            ' field 7, and an empty field 7 turns the filter off. LookupColumn
                            ' falls back to column 0 when the name is unknown.
                            If bSeriesLvl Then
                                cSeriesLvl = New modType.clsTheme
                                cSeriesLvl.cThemeStyle = New modType.clsThemeStyle
                                cSeriesLvl.cFilter = New modFilter.clsFilter
                                cSeriesLvl.cFilter.cCol = LookupColumn(sTab(4).Trim, cAI)
                                If (oldSeriesType And eOldSeriesType.Bar) = eOldSeriesType.Bar Then
                                    If sTab(6).Trim <> "" AndAlso cSeriesLvl.cFilter.cCol Is Nothing Then    'older style template
                                        'we use the theme column if the year column is missing
                                        cSeriesLvl.cFilter.cCol = LookupColumn(sTab(6).Trim, cAI)
                                    End If
                                End If
                                cSeriesLvl.cFilter.cAppInfo = cAI
                                If sTab(7).Trim = "" Then
                                    cSeriesLvl.cFilter.bInUse = False
                                    cSeriesLvl.cFilter.eRowOperator = modFilter.eOperator.none
                                Else
                                    cSeriesLvl.cFilter.bInUse = True
                                    cSeriesLvl.cFilter.eRowOperator = modFilter.eOperator.Equals
                                    ReDim cSeriesLvl.cFilter.sList(0)
                                    cSeriesLvl.cFilter.sList(0) = sTab(7).Trim
                                End If
                                'Setup Style values if Series
                                If cGT.eSeriesType = modGraph.enumSeriesType.Point Then
                                    cSeriesLvl.cThemeStyle.Colour = GetColour(sTab(11).Trim)
                                Else
                                    cSeriesLvl.cThemeStyle.Colour = GetColour(sTab(8).Trim)
                                End If
                                cSeriesLvl.cThemeStyle.PenStyle = GetLineStyle(sTab(9).Trim)
                                cSeriesLvl.cThemeStyle.iSymShape = 0
                                If cGT.eSeriesType = modGraph.enumSeriesType.Point AndAlso IsNumeric(sTab(10).Trim) Then cSeriesLvl.cThemeStyle.iSymShape = GetShapeID(sTab(10).Trim)
                                If IsNumeric(sTab(13).Trim) Then cSeriesLvl.cThemeStyle.iSymSize = CInt(sTab(13).Trim)
                                ReDim Preserve cGT.cThemes(cGT.cThemes.GetUpperBound(0) + 1)
                                cGT.cThemes(cGT.cThemes.GetUpperBound(0)) = cSeriesLvl
                            Else
                                ' A graph column takes its title from field 1 and its unit from
                                ' field 3. Numeric flags in field 2 mean field 4 names the app
                                ' info column. Otherwise field 2 itself is a column name, kept in
                                ' tmpColName and resolved after the loop for STANDARD templates.
                                Dim cYCol As New modGraph.clsColumn
                                cYCol.cThemeStyle = New modType.clsThemeStyle
                                cYCol.sTitle = sTab(1).Trim
                                cYCol.sUnit = sTab(3).Trim
                                If IsNumeric(sTab(2)) = True Then
                                    'this means the series column is an index integer value (- releases)
                                    cYCol.cAppInfoCol = LookupColumn(sTab(4).Trim, cAI)
                                    cYCol.tmpColName = ""
                                Else
                                    'if notnumeric then there must be a name
                                    cYCol.cAppInfoCol = Nothing
                                    cYCol.tmpColName = sTab(2)
                                End If

                                cYCol.cThemeStyle.Colour = GetColour(sTab(8).Trim)
                                cYCol.cThemeStyle.PenStyle = GetLineStyle(sTab(9).Trim)
                                cYCol.cThemeStyle.iSymShape = 0
                                If cGT.eSeriesType = modGraph.enumSeriesType.Point AndAlso IsNumeric(sTab(10).Trim) Then cYCol.cThemeStyle.iSymShape = GetShapeID(sTab(10).Trim) 'uses the old series
                                If IsNumeric(sTab(13).Trim) Then cYCol.cThemeStyle.iSymSize = CInt(sTab(13).Trim)
                                ReDim Preserve cGT.cColumns(cGT.cColumns.GetUpperBound(0) + 1)
                                cGT.cColumns(cGT.cColumns.GetUpperBound(0)) = cYCol

                            End If

                        ' Lines under these sections are not applied, only reported one by one.
                        Case eFileTopic.grpHeadFoot
                            ErrMsg = ErrMsg & "*HEADER - not implemented: " & sline(iLn) & nl
                        Case eFileTopic.grpNotes
                            ErrMsg = ErrMsg & "*FOOTER - not implemented: " & sline(iLn) & nl
                        Case eFileTopic.grpAxis
                            With cAxis
                                ' Axis keys are matched without trimming. Style names are stored
                                ' as text and resolved later by LookupGraphIDs.
                                Select Case sTab(0)
                                    Case "ID" ' do nothing
                                    Case "Scale"
                                        If IsNumeric(sTab(1).Trim) Then .AxisSize = CInt(sTab(1).Trim)
                                        .sScaleColour = sTab(2).Trim
                                        .sScaleFont = sTab(3).Trim
                                        .sScaleFormat = sTab(4).Trim
                                        If IsNumeric(sTab(5).Trim) Then .ScaleDivisorUser = CSng(sTab(5).Trim)
                                    Case "TitleFont"
                                        .sTitleColour = sTab(1).Trim
                                        .sTitleFont = sTab(2).Trim
                                    Case "Title"
                                        .sTitleText = sTab(1).Replace("|", nl).Replace("{tab}", tab)
                                    Case "TitleSize"
                                        If IsNumeric(sTab(1).Trim) Then .iTitleSize = CInt(sTab(1))
                                    Case "Tick"
                                        If IsNumeric(sTab(1).Trim) Then .iTicSizeLeft = CInt(sTab(1).Trim)
                                        If IsNumeric(sTab(2).Trim) Then .iTicSizeRight = CInt(sTab(2).Trim)
                                        .sTicColour = sTab(3).Trim
                                        .sTicLineType = sTab(4).Trim
                                    Case "TickMinor"
                                        If IsNumeric(sTab(1).Trim) Then .TicMinor = CInt(sTab(1).Trim)
                                        If IsNumeric(sTab(2).Trim) Then .iTicMinorSizeLeft = CInt(sTab(2).Trim)
                                        If IsNumeric(sTab(3).Trim) Then .iTicMinorSizeRight = CInt(sTab(3).Trim)
                                        .sTicMinorColour = sTab(4).Trim
                                        .sTicMinorLineType = sTab(5).Trim
                                    Case "Override"
                                        If IsNumeric(sTab(1).Trim) Then .eOverrideScale = CInt(sTab(1).Trim)
                                        ' Override converts fields 2 to 4 with CSng without a
                                        ' numeric check, so they must be numbers.
                                        .OverrideMin = CSng(sTab(2).Trim)
                                        .OverrideMax = CSng(sTab(3).Trim)
                                        .inc = CSng(sTab(4).Trim)
                                        If IsNumeric(sTab(5).Trim) Then .LockXAxis = CInt(sTab(5).Trim)
                                    Case "Grid"
                                        If IsNumeric(sTab(1).Trim) Then .GridOn = CInt(sTab(1).Trim)
                                        .sGridColour = sTab(2).Trim
                                        .sGridLineType = sTab(3).Trim

                                    Case Else
                                        ErrMsg = ErrMsg & "*AXIS - Subitem not found: " & sline(iLn) & nl
                                End Select
                            End With
                    End Select

            End Select
        Next

        '************************************************************************************************************************
        'add default column names etc here, before closing
        If cGT.cAppInfo Is cStandardAppInfo Then
            ' For STANDARD templates, names left in tmpColName are matched ignoring case against
            ' the standard codes; an unmatched one gets its standard column made from the code, as a
            ' data file's *ColName makes it.
            For iCol As Integer = 0 To cGT.cColumns.GetUpperBound(0)
                Dim cColumn As modGraph.clsColumn = cGT.cColumns(iCol)
                If cColumn.cAppInfoCol Is Nothing AndAlso cColumn.tmpColName <> "" Then
                    'try to locate the column on the standard columns
                    For iCol2 As Integer = 0 To cStandardAppInfo.cCol.GetUpperBound(0)
                        If String.Compare(cColumn.tmpColName, cStandardAppInfo.cCol(iCol2).cStandardLinkage.sCode, True) = 0 Then
                            cColumn.cAppInfoCol = cStandardAppInfo.cCol(iCol2)
                            Exit For
                        End If
                    Next
                    If cColumn.cAppInfoCol Is Nothing Then cColumn.cAppInfoCol = getStandardColumn(cColumn.tmpColName)
                End If
            Next
        End If
        ' The template is registered even when errors were collected.
        ReDim Preserve cGraphTemplate(cGraphTemplate.GetUpperBound(0) + 1)
        cGraphTemplate(cGraphTemplate.GetUpperBound(0)) = cGT

        ' Each graph column is assigned an axis by its unit, which may add axes; FindAxis resolves
        ' the styles of any axis it creates.
        For iCol As Integer = 0 To cGT.cColumns.GetUpperBound(0)
            Dim cColumn As modGraph.clsColumn = cGT.cColumns(iCol)
            cColumn.iTmpAxisID = FindAxis(cGT, cColumn.sUnit, cColumn.iAxisID)
        Next

        If ErrMsg <> "" Then
            MessageBox.Show("The following errors occured opening the Graph: " & nl & path & filename & nl & nl & ErrMsg, "Error Opening Graph", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        LoadGraphTemplate = cGT
        ' Both combo boxes on the main form list the template, after any error box has been shown.
        frmPlotsy2.cmbGraphTemplate.Items.Add(cGT)
        frmPlotsy2.cmbGraphTemplateOV.Items.Add(cGT)
        ' Style names are resolved last, once every key has been read.
        LookupGraphIDs(cGT)
    End Function
    '***************************************************************************************************************************************
    Friend Function GetPalette(ByVal Name As String) As clsPalette
        For i As Integer = 0 To cPalettes.GetUpperBound(0)
            If String.Compare(Name, cPalettes(i).sName, True) = 0 Then
                Return cPalettes(i)
            End If
        Next
        Return cPalettes(0)
    End Function
    '***************************************************************************************************************************************
    Friend Function getColumn(ByVal cAppInfo As modAppInfo.clsAppInfo, ByVal colName As String) As modAppInfo.clsCol
        colName = colName.Trim
        If colName = "" Then
            Return Nothing
        Else
            If cAppInfo Is Nothing Then
                Return Nothing
            Else
                For Each c As modAppInfo.clsCol In cAppInfo.cCol
                    If String.Compare(c.name, colName, True) = 0 Then
                        Return c
                    End If
                Next
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Same search, but a miss against an existing app info appends "&lt;Field&gt; column not
    ''' found: '&lt;name&gt;'" to ErrMsg. An empty name or a missing app info adds no message.
    ''' </summary>
    Friend Function getColumn(ByVal cAppInfo As modAppInfo.clsAppInfo, ByVal colName As String, ByRef ErrMsg As String, Field As String) As modAppInfo.clsCol
        colName = colName.Trim
        If colName = "" Then
            Return Nothing
        Else
            If cAppInfo Is Nothing Then
                Return Nothing
            Else
                For Each c As modAppInfo.clsCol In cAppInfo.cCol
                    If String.Compare(c.name, colName, True) = 0 Then
                        Return c
                    End If
                Next
                ErrMsg &= Field & " column not found: '" & colName & "'" & nl 'This error message applies when the column referred to in the Graph Template is not found in the Datasource.
                Return Nothing
            End If
        End If
    End Function
    '***************************************************************************************************************************************
    Friend Sub LookupGraphIDs(ByVal cGT As modGraph.clsGraphTemplate)
        With cGT
            .cBackgroundColour = LookupColour(.sBackgroundColour)
            .cFrameColour = LookupColour(.sFrameColour)
            .cFrameLineType = LookupLineStyle(.sFrameLineType)
            .cTitleColour = LookupColour(.sTitleColour)
            .cTitleFont = LookupFont(.sTitleFont)
            .cLegendColour = LookupColour(.sLegendColour)
            .cLegendFont = LookupFont(.sLegendFont)
            .cLegendTitleColour = LookupColour(.sLegendTitleColour)
            .cLegendTitleFont = LookupFont(.sLegendTitleFont)
            .cLegendFileColour = LookupColour(.sLegendFileColour)
            .cLegendFileFont = LookupFont(.sLegendFileFont)
            .cLabelColour = LookupColour(.sLabelColour)
            .cLabelFont = LookupFont(.sLabelFont)

            For iAxis As Integer = 0 To .cAxes.GetUpperBound(0)
                LookupAxisIDs(.cAxes(iAxis))
            Next
            For Each cThm As modType.clsSerThm In .cSerThm
                cThm.cYColID = LookupColumn(cThm.sYColName, .cAppInfo)
                cThm.cThemeCol = LookupColumn(cThm.sThemeColName, .cAppInfo)
                cThm.cLineType = LookupLineStyle(cThm.sLineType)
                cThm.cColor = LookupColour(cThm.sColor)
                cThm.cShapeFillColorID = LookupColour(cThm.sShapeFillColor)
                cThm.cShapeOutColorID = LookupColour(cThm.sShapeOutColor)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Same resolution for the style names of one axis.
    ''' </summary>
    Friend Sub LookupAxisIDs(ByRef axis As modType.clsAxis)
        With axis
            .cScaleColourID = LookupColour(.sScaleColour)
            .cScaleFontID = LookupFont(.sScaleFont)
            .cGridColourID = LookupColour(.sGridColour)
            .cGridLineTypeID = LookupLineStyle(.sGridLineType)
            .cTicLineTypeID = LookupLineStyle(.sTicLineType)
            .cTicColourID = LookupColour(.sTicColour)
            .cTicMinorColourID = LookupColour(.sTicMinorColour)
            .cTicMinorLineTypeID = LookupLineStyle(.sTicMinorLineType)
            .cTitleColourID = LookupColour(.sTitleColour)
            .cTitleFontID = LookupFont(.sTitleFont)
            .cScaleColourID = LookupColour(.sScaleColour)
            .cScaleFontID = LookupFont(.sScaleFont)
            .cGridZeroColourID = LookupColour(.sGridZeroColour)
            .cGridZeroLineTypeID = LookupLineStyle(.sGridZeroLineType)
        End With
    End Sub

    ''' <summary>
    ''' Compares trimmed names, ignoring case, from column 1 on. Column 0 is returned for any
    ''' unmatched or empty name.
    ''' </summary>
    Friend Function LookupColumn(ByVal name As String, ByVal cAppInfo As modAppInfo.clsAppInfo) As modAppInfo.clsCol
        name = name.Trim
        'search from column 1, default to column 0
        For iCol As Integer = 1 To cAppInfo.cCol.GetUpperBound(0)
            If String.Compare(name, cAppInfo.cCol(iCol).name.Trim, True) = 0 Then
                'match found
                Return cAppInfo.cCol(iCol)
            End If
        Next
        Return cAppInfo.cCol(0)
    End Function

    ''' <summary>
    ''' Index 0 is the default, returned when no later entry has the name. Under Option Compare Text
    ''' the = ignores case, and the line style and colour lookups follow the same pattern.
    ''' </summary>
    Friend Function LookupFont(ByVal name As String) As clsFont
        For iFont As Integer = 1 To Fonts.GetUpperBound(0)
            If name = Fonts(iFont).name Then
                Return Fonts(iFont)
            End If
        Next
        Return Fonts(0)
    End Function

    Friend Function LookupLineStyle(ByVal name As String) As clsLineStyle
        For iLnS As Integer = 1 To LineStyle.GetUpperBound(0)
            If name = LineStyle(iLnS).name Then Return LineStyle(iLnS)
        Next
        Return LineStyle(0)
    End Function

    Friend Function LookupColour(ByVal name As String) As clsColor
        For iColur As Integer = 1 To Colours.GetUpperBound(0)
            If name = Colours(iColur).name Then
                Return Colours(iColur)
            End If
        Next
        Return Colours(0)
    End Function


    ''' <summary>
    ''' Moves offset places forward within the colour's own palette, wrapping round. Example: five
    ''' colours, current at position 3, offset 4 gives 7, which wraps to 2. An offset of 0 or less
    ''' gives the colour at its current position, and a colour with no palette is returned as it is.
    ''' </summary>
    Friend Function ColourOffset(ByVal cClr As clsColor, ByVal offset As Integer) As clsColor
        Dim cPalette As clsPalette = cClr.cPalette
        Dim iCur As Integer = -1
        If cPalette Is Nothing Then
            Return cClr
        Else
            For i As Integer = 0 To cClr.cPalette.ColorArray.GetUpperBound(0)
                If cClr Is cClr.cPalette.ColorArray(i) Then
                    iCur = i
                    Exit For
                End If
            Next
            If offset > 0 Then
                iCur = iCur + offset
            End If
            Do While iCur >= cPalette.ColorArray.GetLength(0)
                iCur = iCur - cPalette.ColorArray.GetLength(0)
            Loop
            Return cPalette.ColorArray(iCur)
        End If
    End Function

    ''' <summary>
    ''' Keeps the colour's position but moves offset palettes along cPalettes, wrapping round, and
    ''' the position also wraps to the target palette's size. Example: with three palettes, current
    ''' palette 2 and offset 2 give palette 1, and position 6 in a five-colour palette becomes 1.
    ''' </summary>
    Friend Function PaletteOffset(ByVal cClr As clsColor, ByVal offset As Integer) As clsColor
        Dim iCurP As Integer = -1
        For i As Integer = 0 To cPalettes.GetUpperBound(0)
            If cClr.cPalette Is cPalettes(i) Then
                iCurP = i
                Exit For
            End If
        Next
        Dim iCurC As Integer = -1
        For i As Integer = 0 To cClr.cPalette.ColorArray.GetUpperBound(0)
            If cClr Is cClr.cPalette.ColorArray(i) Then
                iCurC = i
                Exit For
            End If
        Next
        iCurP = iCurP + offset
        Do While iCurP >= cPalettes.GetLength(0)
            iCurP = iCurP - cPalettes.GetLength(0)
        Loop
        Do While iCurC >= cPalettes(iCurP).ColorArray.GetLength(0)
            iCurC = iCurC - cPalettes(iCurP).ColorArray.GetLength(0)
        Loop
        Return cPalettes(iCurP).ColorArray(iCurC)
    End Function

    ''' <summary>
    ''' A "palette|colour" code first searches the named palette, whose name is compared ignoring
    ''' case. The colour part is compared case-sensitively with each colour's name and input code.
    ''' If that fails, or the code has no "|", all palettes are searched in order and the first
    ''' match wins; the fallback is the first colour of the first palette.
    ''' </summary>
    Friend Function FindColor(ByVal code As String) As clsColor
        Dim Seg() As String = code.Split("|")
        Dim Colur As String
        If Seg.GetUpperBound(0) > 0 Then
            Colur = Seg(1).Trim
            For Each cP As clsPalette In cPalettes
                If String.Compare(cP.sName, Seg(0), True) = 0 Then
                    For Each cC As clsColor In cP.ColorArray
                        If String.Compare(cC.name, Colur, False) = 0 Then
                            Return cC
                        End If
                        If String.Compare(cC.InputCode, Colur, False) = 0 Then
                            Return cC
                        End If
                    Next
                End If
            Next
        Else
            Colur = Seg(0).Trim
        End If
        For Each cP As clsPalette In cPalettes
            For Each cC As clsColor In cP.ColorArray
                If String.Compare(cC.name, Colur, False) = 0 Then
                    Return cC
                End If
                If String.Compare(cC.InputCode, Colur, False) = 0 Then
                    Return cC
                End If
            Next
        Next
        Return cPalettes(0).ColorArray(0)
    End Function
    ''' <summary>
    ''' Each string in l1 is replaced by the string at the same position in l2. Slashes, colon,
    ''' asterisk, question mark and pipe become "-", quotes and angle brackets are removed,
    ''' superscript two and three become digits, and tabs and line breaks become spaces. Spaces are
    ''' then trimmed and runs of them collapsed, so "a:b  &lt;c&gt;?.dat" gives "a-b c-.dat".
    ''' </summary>
    Friend Function FixFilename(ByVal filename As String) As String
        Dim fn As String = filename
        'replace unsupported charactors
        Dim l1() As String = {"\", "/", ":", "*", "?", """", "<", ">", "|", "²", "³", tab, nl, vbCr, vbLf}
        Dim l2() As String = {"-", "-", "-", "-", "-", "", "", "", "-", "2", "3", " ", " ", " ", " "}
        For i As Integer = 0 To l1.GetUpperBound(0)
            fn = fn.Replace(l1(i), l2(i))
        Next
        fn = Trim(fn)
        While fn.Contains("  ")
            fn = fn.Replace("  ", " ")
        End While
        Return fn
    End Function
    '*************************************************************************************
    'this version takes just the AppType.
    Private Function LoadColumns(ByVal path As String, ByVal AppType As String) As modAppInfo.clsAppInfo
        LoadColumns = Nothing               'return value if the apptype is not found

        AppType = AppType.Trim
        For Each cAI1 As modAppInfo.clsAppInfo In cAppInfo
            If String.Compare(cAI1.AppType, AppType, True) = 0 Then
                LoadColumns = cAI1
                Exit Function
            End If
        Next

        Dim cAI As New modAppInfo.clsAppInfo
        Dim cPath As String = ""
        Dim cFile As String = AppType & ".tcl"

        'first try local path
        If cPath = "" AndAlso IO.File.Exists(path & cFile) Then cPath = path

        'second try in the Temp directory
        If cPath = "" AndAlso IO.File.Exists(pathTemp & cFile) Then cPath = pathTemp

        'third try the default user directory (or old task level)
        If cPath = "" AndAlso IO.File.Exists(pathDefaultUser & cFile) Then cPath = pathDefaultUser

        'next try the program directory (or old task level)
        If cPath = "" AndAlso IO.File.Exists(pathProg & cFile) Then cPath = pathProg

        If cPath <> "" Then
            ReDim Preserve cAppInfo(cAppInfo.GetUpperBound(0) + 1)
            cAppInfo(cAppInfo.GetUpperBound(0)) = cAI


            ReDim cAI.cCol(-1)
            ReDim cAI.cColGroup(-1)
            ReDim cAI.cColHeader(-1)
            cAI.AppType = AppType
            cAI.File = cFile
            cAI.Path = cPath

            Dim Line() As String = IO.File.ReadAllLines(cAI.Path & cAI.File)
            Dim cCurTopic As eFileTopic = eFileTopic.None


            For Each LineBuf As String In Line
                Dim sBuf As String = LineBuf.Trim
                If sBuf <> "" Then

                    Select Case sBuf.Substring(0, 1)
                        Case "'"
                        Case "*"
                            Select Case sBuf
                                Case "*COLORS", "*COLOURS"
                                    cCurTopic = eFileTopic.styColor
                                Case "*FONTS"
                                    cCurTopic = eFileTopic.styFont
                                Case "*LINETYPES"
                                    cCurTopic = eFileTopic.styLineType
                                Case "*HEADERS"
                                    cCurTopic = eFileTopic.colHeader
                                Case "*COLUMNS"
                                    cCurTopic = eFileTopic.colColumn
                                Case "*GROUPS"
                                    cCurTopic = eFileTopic.colGroup
                                Case Else
                                    AddMsg("TOPIC not found:" & sBuf, eMsgTyp.warn)
                                    cCurTopic = eFileTopic.None

                            End Select
                        Case Else
                            Dim sTb() As String = sBuf.Split(vbTab)
                            Select Case cCurTopic
                                Case eFileTopic.colColumn
                                    ' A column line needs at least an ID and a name, followed by
                                    ' optional units, decimal places, description, a header ID in
                                    ' field 6 and a standard code in field 7. Data mappings use
                                    ' the column's position in cCol, not the ID in field 0.
                                    If sTb.GetUpperBound(0) < 1 Then Continue For
                                    ReDim Preserve cAI.cCol(cAI.cCol.GetUpperBound(0) + 1)
                                    Dim cCol As New modAppInfo.clsCol
                                    cAI.cCol(cAI.cCol.GetUpperBound(0)) = cCol
                                    If IsNumeric(sTb(0).Trim) Then
                                        cCol.aiColID = CInt(sTb(0))
                                    End If
                                    cCol.name = sTb(1).Trim
                                    ' Defaults for missing fields: no units, one decimal place,
                                    ' header 0.
                                    cCol.units = ""
                                    cCol.decPlaces = 1
                                    cCol.headerID = 0
                                    If sTb.GetUpperBound(0) >= 2 Then
                                        cCol.units = sTb(2).Trim
                                    End If
                                    If sTb.GetUpperBound(0) >= 3 Then
                                        If IsNumeric(sTb(3).Trim) Then
                                            cCol.decPlaces = CInt(sTb(3))
                                        End If
                                    End If
                                    If sTb.GetUpperBound(0) >= 4 Then cCol.desc = sTb(4).Trim
                                    If sTb.GetUpperBound(0) >= 6 Then
                                        If IsNumeric(sTb(6).Trim) Then cCol.headerID = CInt(sTb(6))
                                    End If
                                    If sTb.GetUpperBound(0) >= 7 Then
                                        ' A standard code registers its linkage, creating the
                                        ' standard app info first if needed.
                                        If cStandardAppInfo Is Nothing Then makeStandardAppInfo()
                                        Dim cLink As modStandard.clsStandardLinkage
                                        cLink = getStandardLinkage(sTb(7))
                                        If cLink IsNot Nothing Then
                                            cLink = addStandardLinkage(cLink)
                                        End If
                                    End If

                                    '************************************************************
                                    'this is to rename DM-3-A to DM-4-A automatically
                                    For Each cUnitConv As modPlotsy2.clsUnitConversion In modPlotsy2.cUnitConv
                                        ' Only the first rule whose name fragment appears in the
                                        ' column name and whose unit matches is applied, both
                                        ' compared ignoring case. An empty fragment or unit
                                        ' matches anything.
                                        If cUnitConv.ColumnNameContains = "" OrElse cCol.name.ToLower.Contains(cUnitConv.ColumnNameContains.ToLower) Then
                                            If cUnitConv.UnitReplace = "" OrElse String.Compare(cUnitConv.UnitReplace, cCol.units, True) = 0 Then
                                                cCol.units = cUnitConv.ReplaceWith
                                                Exit For
                                            End If
                                        End If
                                    Next
                                    '************************************************************
                                    UpdateUnits(cCol)
                                ' Header lines give an id and a description.
                                Case eFileTopic.colHeader
                                    If sTb.GetUpperBound(0) < 1 Then Continue For
                                    ReDim Preserve cAI.cColHeader(cAI.cColHeader.GetUpperBound(0) + 1)
                                    cAI.cColHeader(cAI.cColHeader.GetUpperBound(0)) = New modAppInfo.clsColHeader
                                    Dim c As modAppInfo.clsColHeader = cAI.cColHeader(cAI.cColHeader.GetUpperBound(0))
                                    If IsNumeric(sTb(0).Trim) Then
                                        c.id = CInt(sTb(0))
                                    End If
                                    c.desc = sTb(1).Trim
                                    c = Nothing
                                ' A group line gives a name, a range and, optionally, "1" in field
                                ' 2 to mark the group unsorted. Range "-1" flags custom columns;
                                ' otherwise it is a comma list of IDs and inclusive ranges, so
                                ' "1,4-6,9" gives {1,4,5,6,9}. A single non-numeric item adds a 0.
                                Case eFileTopic.colGroup
                                    If sTb.GetUpperBound(0) < 1 Then Continue For
                                    ReDim Preserve cAI.cColGroup(cAI.cColGroup.GetUpperBound(0) + 1)
                                    cAI.cColGroup(cAI.cColGroup.GetUpperBound(0)) = New modAppInfo.clsColGroup

                                    Dim cCG As modAppInfo.clsColGroup = cAI.cColGroup(cAI.cColGroup.GetUpperBound(0))
                                    cCG.name = sTb(0).Trim
                                    cCG.Range = sTb(1).Trim
                                    cCG.Sorted = True
                                    If sTb.GetUpperBound(0) > 1 Then
                                        If sTb(2).Trim = "1" Then cCG.Sorted = False
                                    End If
                                    cCG.useTIPSYCustomColumns = False
                                    ReDim cCG.ColID(-1)
                                    If cCG.Range = "-1" Then
                                        cCG.useTIPSYCustomColumns = True
                                    Else
                                        Dim next_items() As String = cCG.Range.Split(",")
                                        For Each next_item As String In next_items
                                            If next_item.Contains("-") Then
                                                Dim ar() As String = next_item.Split("-")
                                                If ar.GetUpperBound(0) = 1 Then
                                                    Dim iGroup(1) As Integer
                                                    If IsNumeric(ar(0)) Then iGroup(0) = CInt(ar(0))
                                                    If IsNumeric(ar(1)) Then iGroup(1) = CInt(ar(1))
                                                    Dim stt As Integer = cCG.ColID.GetUpperBound(0) + 1
                                                    ReDim Preserve cCG.ColID(stt + iGroup(1) - iGroup(0))
                                                    For i As Integer = 0 To iGroup(1) - iGroup(0)
                                                        cCG.ColID(stt + i) = iGroup(0) + i
                                                    Next
                                                End If
                                            Else
                                                ReDim Preserve cCG.ColID(cCG.ColID.GetUpperBound(0) + 1)
                                                If IsNumeric(next_item) Then cCG.ColID(cCG.ColID.GetUpperBound(0)) = CInt(next_item)
                                            End If
                                        Next
                                    End If

                                    cCG = Nothing

                                Case eFileTopic.styColor
                                    ' Style sections add to the global colour, font and line style
                                    ' lists, which all app info share.
                                    AddColour(sTb)
                                Case eFileTopic.styFont
                                    AddFont(sTb)
                                Case eFileTopic.styLineType
                                    AddLineStyle(sTb)
                            End Select
                    End Select
                End If
            Next
            'check - there is no need to update the options if the STANDARD options are sent
            If cAI.iCntStandardColumns > 0 Then
                cAI.AppType = "STANDARD"
            End If

            AutoLoadGraphTemplates(cAI)

            ' One empty lookup is made per column; SetLookupAmt adds more if the columns later
            ' grow.
            ReDim cAI.cLookup(cAI.cCol.GetUpperBound(0))
            For iCol As Integer = 0 To cAI.cLookup.GetUpperBound(0)
                cAI.cLookup(iCol) = New modAppInfo.clsLookup
                ReDim cAI.cLookup(iCol).Words(-1)
                ReDim cAI.cLookup(iCol).Count(-1)
            Next
            Return cAI
        End If
    End Function

    ''' <summary>
    ''' Plain substring replacement, so "m3/ha" gives "m³/ha" and "mm2" gives "mm²"; UnFixUnits
    ''' reverses it.
    ''' </summary>
    Friend Sub FixUnits(ByRef s As String)
        s = s.Replace("m3", "m³")
        s = s.Replace("m2", "m²")
        s = s.Replace("ft3", "ft³")
        s = s.Replace("ft2", "ft²")
    End Sub
    Friend Sub UnFixUnits(ByRef s As String)
        s = s.Replace("m³", "m3")
        s = s.Replace("m²", "m2")
        s = s.Replace("ft³", "ft3")
        s = s.Replace("ft²", "ft2")
    End Sub
    ''' <summary>
    ''' Applied to both the name and the units of each .tcl column.
    ''' </summary>
    Friend Sub UpdateUnits(ByVal cCol As modAppInfo.clsCol)
        With cCol
            FixUnits(.name)
            FixUnits(.units)
        End With
    End Sub

    ''' <summary>
    ''' Loads every .grt file in the AutoLoad\&lt;AppType&gt; folders under the program, default
    ''' user and temp paths, in that order, and returns how many were loaded. Names are not
    ''' compared, so a template found in two folders loads twice.
    ''' </summary>
    Friend Function AutoLoadGraphTemplates(ByVal cAI As modAppInfo.clsAppInfo) As Integer
        Dim i As Integer = 0
        Dim dirs(2) As String
        dirs(0) = pathProg & "AutoLoad\" & cAI.AppType & "\"
        dirs(1) = pathDefaultUser & "AutoLoad\" & cAI.AppType & "\"
        dirs(2) = pathTemp & "AutoLoad\" & cAI.AppType & "\"
        For cn As Integer = 0 To 2
            If IO.Directory.Exists(dirs(cn)) Then
                ' GetFiles returns full paths under dirs(cn), and GetFileName leaves the bare
                ' file name. With a three-letter extension pattern, GetFiles also returns
                ' longer extensions that start with grt.
                Dim Fls() As String = System.IO.Directory.GetFiles(dirs(cn), "*.grt")
                For Each f As String In Fls
                    LoadGraphTemplate(dirs(cn), IO.Path.GetFileName(f), cAI)
                    i += 1
                Next
            End If
        Next
        Return i
    End Function

    '***************************************************************************************************************************************
    Private Sub AddFont(ByVal itm() As String)
        If itm.GetUpperBound(0) = 1 Then
            ReDim Preserve Fonts(Fonts.GetUpperBound(0) + 1)
            Dim itmAttr() As String = itm(1).Split(",")
            Dim tmpn As String = "Arial"
            Dim tmps As Single = 10
            tmpn = itmAttr(0)
            If itmAttr.GetUpperBound(0) >= 1 Then
                If IsNumeric(itmAttr(1)) Then tmps = CSng(itmAttr(1))
            End If
            Dim tmpa As Integer = 0
            If itmAttr.GetUpperBound(0) >= 2 Then
                If itmAttr(2).Contains("B") Then tmpa = tmpa + FontStyle.Bold
                If itmAttr(2).Contains("I") Then tmpa = tmpa + FontStyle.Italic
                If itmAttr(2).Contains("U") Then tmpa = tmpa + FontStyle.Underline
                If itmAttr(2).Contains("S") Then tmpa = tmpa + FontStyle.Strikeout
            End If
            With Fonts(Fonts.GetUpperBound(0))
                .name = itm(0)
                .fnt = New Font(tmpn, tmps, CType(tmpa, FontStyle))
            End With
        End If
    End Sub

    ''' <summary>
    ''' A line style line is a name and "type,thickness". Type names map to IDs 0 to 5, compared
    ''' ignoring case. An unknown type becomes Solid and its name gets an "ERR - " prefix, so
    ''' lookups by the original name fall back to entry 0. Thickness defaults to 10.
    ''' </summary>
    Private Sub AddLineStyle(ByVal itm() As String)
        If itm.GetUpperBound(0) = 1 Then
            ReDim Preserve LineStyle(LineStyle.GetUpperBound(0) + 1)
            With LineStyle(LineStyle.GetUpperBound(0))
                .name = itm(0)
                Dim tmpItms() As String = itm(1).Split(",")
                .LineTypename = tmpItms(0)
                Select Case tmpItms(0)
                    Case "Solid"
                        .LineTypeID = 0
                    Case "Dash"
                        .LineTypeID = 1
                    Case "Dot"
                        .LineTypeID = 2
                    Case "DashDot"
                        .LineTypeID = 3
                    Case "DashDotDot"
                        .LineTypeID = 4
                    Case "Custom"
                        .LineTypeID = 5
                    Case Else
                        'overwrite the name
                        .LineTypeID = 0
                        .name = "ERR - " & .name
                End Select
                .Thickness = 10
                If tmpItms.GetUpperBound(0) >= 1 Then
                    If IsNumeric(tmpItms(1)) Then
                        .Thickness = CInt(tmpItms(1))
                    End If
                End If
            End With
        End If
    End Sub


    '***************************************************************************************************************************************
    Friend Function FindAxis(ByVal curGraph As modGraph.clsGraphTemplate, ByVal sUnit As String, ByVal iAxis As Integer) As Integer
        If iAxis < 0 Then iAxis = -1
        If iAxis > curGraph.cAxes.GetUpperBound(0) Then iAxis = -1
        If iAxis <> -1 Then
            If String.Compare(curGraph.cAxes(iAxis).calcUnits, sUnit, True) = 0 Then
                Return iAxis
            Else
                Dim FndAlt As Integer = -1
                For i As Integer = 0 To curGraph.cAxes(iAxis).calcUnitsAlt.GetUpperBound(0)
                    If String.Compare(curGraph.cAxes(iAxis).calcUnitsAlt(i), sUnit, True) = 0 Then
                        FndAlt = i
                        Exit For
                    End If
                Next
                If FndAlt = -1 Then
                    FndAlt = curGraph.cAxes(iAxis).calcUnitsAlt.GetUpperBound(0) + 1
                    ReDim Preserve curGraph.cAxes(iAxis).calcUnitsAlt(FndAlt)
                    curGraph.cAxes(iAxis).calcUnitsAlt(FndAlt) = sUnit
                End If
                Return iAxis
            End If
        ElseIf iAxis = -1 Then
            For i As Integer = 1 To curGraph.cAxes.GetUpperBound(0)
                If String.Compare(curGraph.cAxes(i).calcUnits, sUnit, True) = 0 Then Return i
            Next
            For i As Integer = 1 To curGraph.cAxes.GetUpperBound(0)
                For ii As Integer = 0 To curGraph.cAxes(i).calcUnitsAlt.GetUpperBound(0)
                    If String.Compare(curGraph.cAxes(i).calcUnitsAlt(ii), sUnit, True) = 0 Then Return i
                Next
            Next
            For i As Integer = 1 To curGraph.cAxes.GetUpperBound(0)
                If curGraph.cAxes(i).calcUnits Is Nothing Then
                    curGraph.cAxes(i).calcUnits = sUnit
                    Return i
                ElseIf String.Compare(curGraph.cAxes(i).calcUnits, "", True) = 0 Then
                    curGraph.cAxes(i).calcUnits = sUnit
                    Return i
                ElseIf String.Compare(curGraph.cAxes(i).calcUnits, "*", True) = 0 Then
                    curGraph.cAxes(i).calcUnits = sUnit
                    Return i
                End If
            Next

            Dim FreeAxis As Integer = curGraph.cAxes.GetUpperBound(0) + 1
            ReDim Preserve curGraph.cAxes(FreeAxis)
            curGraph.cAxes(FreeAxis) = New modType.clsAxis
            SetAxisDefaults(curGraph.cAxes(FreeAxis), FreeAxis)
            curGraph.cAxes(FreeAxis).calcUnits = sUnit
            Return FreeAxis
        Else
            Return iAxis
        End If
    End Function
    ''' <summary>
    ''' Fills an axis with default style names and sizes, and titles it "[XSeries] [XUnit]" for axis
    ''' 0, or for example "[Y2Series] [Y2Unit]" for axis 2. It resolves the style names at once, so
    ''' an axis created by FindAxis has resolved styles.
    ''' </summary>
    Friend Sub SetAxisDefaults(ByVal axis As modType.clsAxis, ByVal axisid As Integer)
        With axis
            .eOverrideScale = modType.eScaleMode.normal
            .sScaleColour = "Text"
            .sScaleFont = "Scale"
            .sScaleFormat = ""
            .AxisSize = 500
            .GridOn = 0
            .sGridColour = "Grid"
            .sGridLineType = "Grid"
            .iTicSizeLeft = DefaultRowInc
            .iTicSizeRight = DefaultRowInc
            .sTicLineType = "Tick"
            .sTicColour = "Tick"
            .sTicMinorLineType = "TickMinor"
            .sTicMinorColour = "TickMinor"
            .sTitleColour = "Text"
            .sTitleFont = "AxisTitle"
            .calcUnits = ""
            .calcName = ""
            .ScaleDivisorDesc = ""
            .ScaleDivisorCalc = 1
            .ScaleDivisorUser = 0
            .sGridZeroColour = "Grid"
            .sGridZeroLineType = "Grid"
            .inc = 0
            .OverrideMax = 0
            .OverrideMin = 0
            Dim tmps As String = "X"
            If axisid > 0 Then tmps = "Y" & axisid.ToString("0")
            .sTitleText = "[" & tmps & "Series] [" & tmps & "Unit]"
            LookupAxisIDs(axis)
        End With
    End Sub

    ''' <summary>
    ''' One loaded data file. Data holds the values as [file column, row], iDStoAI maps file columns
    ''' to app info columns, and iAItoDS maps them back.
    ''' </summary>
    Friend Class clsDataSource
        Friend isList As Boolean = False
        Friend isListOV As Boolean = False
        Friend isSel As Boolean = False
        Friend isSelOV As Boolean = False
        Friend isNew As Boolean = True
        Friend hasStandard As Boolean = False
        Friend curGraphTemplate As modGraph.clsGraphTemplate = Nothing
        Friend Header As String = ""
        Friend cAppInfo As modAppInfo.clsAppInfo = Nothing
        Friend GraphMetric As Boolean
        Friend GraphXAxisColID As Integer
        Friend GraphThemeColID As Integer
        Friend ViewTitle As String = ""
        Friend ViewName As String = ""
        Friend ViewColStr As String = ""
        Friend ViewColumns(-1) As Integer
        Friend Filename As String = ""
        Friend Path As String = ""
        Friend LastWriteTime As Date = New DateTime(1900, 1, 1)
        Friend Updated As Boolean = True
        Friend cMonitor As modMonitor.clsMonitor = Nothing
        'table info
        Friend sRunInfo(-1) As String
        Friend ColAmt As Integer = -1    'total Column amount in structure
        Friend RowAmt As Integer = -1    ''total RecordCount in structure
        Friend iDStoAI(-1) As Integer  'Array of AI cols imported (or assigned) against AI col numbers (DS col num \ AI col num)
        Friend ColImported(-1) As Integer  'Count of pieces of data imported per column
        Friend cStandardLinkage(-1) As modStandard.clsStandardLinkage

        Friend iAItoDS(-1) As Integer  'Array of DS cols to AI cols imported (or assigned) against DS col numbers (AI col num \ DS col num)
        Friend Selected(-1) As Integer  ''Variable to hold Selected items - to possibly aditionally hold group information
        Friend Data(-1, -1) As Double       ' Double Array of data
        Friend Sub UpdateColIndex()
            'created to create a new index column for accessing data. calls to data will be by column number (dimension 1)
            'calls to the data index (dimension 0) need to be made using a routine that checks the column and then gets the index from the lookup index.
            Dim iMax As Integer = -1
            ' The reverse map is sized to the highest mapped ID, filled with -1, and then set; if
            ' two file columns map to one ID, the later one wins. iDStoAI {0,-1,3} gives
            ' {0,-1,-1,2}, and with no mapped column the map is empty.
            For icol As Integer = 0 To iDStoAI.GetUpperBound(0)
                If iMax < iDStoAI(icol) Then iMax = iDStoAI(icol)
            Next
            ReDim iAItoDS(iMax)
            For icol As Integer = 0 To iAItoDS.GetUpperBound(0)
                iAItoDS(icol) = -1
            Next
            For icol As Integer = 0 To iDStoAI.GetUpperBound(0)
                If iDStoAI(icol) <> -1 Then
                    iAItoDS(iDStoAI(icol)) = icol
                End If
            Next
        End Sub
        ''' <summary>
        ''' With isDS True, colID is a file column. Otherwise it is an app info column, turned into
        ''' a file column through iAItoDS, which is built on first use. Either way iAIC ends up
        ''' indexing Data and iDSC the lookup, and any out-of-range value gives BADVAL. Lookup cells
        ''' return their word read as a number: with words {"12","abc"}, index 0 gives 12 and index
        ''' 1 gives BADVAL.
        ''' </summary>
        Friend Function GetValueDbl(ByVal colID As Integer, ByVal isDS As Boolean, ByVal RowID As Integer) As Double
            If colID < 0 Then Return BADVAL
            Dim iDSC As Integer
            Dim iAIC As Integer
            If isDS Then
                If colID > Me.iDStoAI.GetUpperBound(0) Then Return BADVAL
                iAIC = colID
                iDSC = Me.iDStoAI(colID)
            Else
                If Me.iAItoDS.GetUpperBound(0) = -1 Then UpdateColIndex()
                If colID > Me.iAItoDS.GetUpperBound(0) Then Return BADVAL
                iDSC = colID
                iAIC = Me.iAItoDS(colID)
            End If

            If RowID < 0 Then Return BADVAL
            If RowID > Me.RowAmt Then Return BADVAL
            If iAIC < 0 Then Return BADVAL
            If iAIC > Me.ColAmt Then Return BADVAL
            If iDSC < 0 Then Return BADVAL
            If iDSC > Me.cAppInfo.cCol.GetUpperBound(0) Then Return BADVAL
            If Me.cAppInfo.cLookup(iDSC).FieldType = eFieldType.lookup Then
                If Me.Data(iAIC, RowID) = BADVAL Then Return BADVAL
                Dim s As String = Me.cAppInfo.cLookup(iDSC).Words(CInt(Me.Data(iAIC, RowID)))
                Dim dblRet As Double = BADVAL
                If Double.TryParse(s, dblRet) Then
                    Return dblRet
                Else
                    Return BADVAL
                End If
            Else
                Return Me.Data(iAIC, RowID)
            End If
        End Function
        ''' <summary>
        ''' A DS_ColID of -1 returns the row number as text; otherwise DS_ColID goes through
        ''' iAItoDS, as on the app info path of GetValueDbl. Out-of-range rows and unmapped columns
        ''' give "". Numeric cells use Double.ToString, so a BADVAL cell shows as -100000000.
        ''' </summary>
        Friend Function GetValueStr(ByVal DS_ColID As Integer, ByVal RowID As Integer) As String
            If DS_ColID = -1 Then Return RowID.ToString
            If Me.iAItoDS.GetUpperBound(0) = -1 Then UpdateColIndex()
            Dim iAIC As Integer = Me.iAItoDS(DS_ColID)
            If iAIC = -1 Then Return ""
            If iAIC < 0 Then Return ""
            If iAIC > Me.ColAmt Then Return ""
            If RowID < 0 Then Return ""
            If RowID > Me.RowAmt Then Return ""
            ' As in GetValueDbl, iAIC indexes Data and the app info column indexes cLookup.
            If Me.cAppInfo.cLookup(DS_ColID).FieldType = eFieldType.lookup Then
                If Me.Data(iAIC, RowID) = BADVAL Then Return ""
                Return Me.cAppInfo.cLookup(DS_ColID).Words(CInt(Me.Data(iAIC, RowID)))
            Else
                Return Me.Data(iAIC, RowID).ToString
            End If
        End Function
        ''' <summary>
        ''' Display text: the view title if there is one, else the file name without its "AppType-"
        ''' prefix, so with AppType "ABC" the file "ABC-run1.txt" shows as "run1.txt". StartsWith is
        ''' case-sensitive here and is not affected by Option Compare Text.
        ''' </summary>
        Public Overrides Function ToString() As String
            If ViewTitle = "" Then
                If cAppInfo IsNot Nothing AndAlso Filename.StartsWith(cAppInfo.AppType & "-") Then
                    Return Filename.Substring(cAppInfo.AppType.Length + 1)
                Else
                    Return Filename
                End If
            Else
                Return ViewTitle
            End If
        End Function
    End Class
End Module
