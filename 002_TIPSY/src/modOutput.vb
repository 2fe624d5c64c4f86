' Loads, saves and generates the text files that describe output reports and output columns, and
' keeps the loaded column catalogue in module-wide arrays. LoadDBColumns fills cAllColumns from a
' tab-separated catalogue and calls setDBGroup to build cAllGroups. LoadReport and SaveReport move
' a clsOutputReport to and from a sectioned key=value file whose column rows name catalogue
' columns. CreateVELVERO writes column and group lists from the catalogue. The ToString methods of
' clsPlotsyColumn and clsOutputColumn look up cAllColumns by enum value, so the catalogue must be
' loaded first, with its rows in enum order. Option Compare Text makes every string = and Select
' Case in this module case-insensitive.
Option Compare Text

Module modOutput
    ''' <summary>
    ''' The sections of a report file; LoadReport keeps the current one in a variable while it reads
    ''' line by line.
    ''' </summary>
    Public Enum enumReportSection
        none = 0
        CustomReport = 1
        CustomReportHeader = 2
        CustomReportColumns = 3
        TSreport = 4
    End Enum
    Friend sGraphType() As String = {"Line"}

    ''' <summary>
    ''' Seven display names, one for each enumReportType member, in the same order.
    ''' </summary>
    Friend sReportType() As String = {"Standard",
                                             "Timber Supply (Transposed)",
                                             "Database (by Stand)",
                                             "Database (by Treatment Unit)",
                                             "Database (Conifer vs Deciduous)",
                                             "Database (by Species)",
                                             "Graph"}
    Enum enumReportType
        standard
        transposed
        databaseByStand
        databaseByTreatmentUnit
        databaseByConDec
        databaseByEachSpecies
        graph
    End Enum

    Enum enumGraphType
        line
    End Enum

    ''' <summary>
    ''' SetPath sets this by comparing a report's folder with the known program folders; none (-1)
    ''' means no folder matched.
    ''' </summary>
    Enum enumPath
        none = -1
        installFolder = 0
        runPath = 1
        MyDocVELVERO = 2
        custom = 3
    End Enum

    Enum eAlign
        Auto = 0
        Left
        Right
        Middle
        multiple
    End Enum


    ''' <summary>
    ''' Starts empty. setDBGroup appends to it while the catalogue loads, and nothing in this module
    ''' clears it.
    ''' </summary>
    Friend cAllGroups() As clsAllGroup = {}
    ''' <summary>
    ''' LoadDBColumns replaces this array. Other code indexes it by enumAllColumns value, which
    ''' gives the right entry only when rows were loaded in enum order.
    ''' </summary>
    Friend cAllColumns() As clsAllColumn = {}

    ''' <summary>
    ''' ByRef, so the caller's array grows in place. It must be an array, possibly empty, not
    ''' Nothing. Example: sReports {"a.rpt"} and a folder holding "A.RPT" and "b.rpt" gives
    ''' {"a.rpt", "b.rpt"}.
    ''' </summary>
    Friend Sub FindReports(ByRef sReports() As String, path As String)
        'combine all .rpt files from all paths into one list (ignore duplicate names)
        Dim files() As String = IO.Directory.GetFiles(path, "*.rpt")
        For Each F As String In files
            ' Strips the folder (either separator, so Linux paths too).
            Dim sF As String = IO.Path.GetFileName(F)
            Dim iFound As Integer = -1
            ' On an empty array GetUpperBound returns -1, so the loop is skipped and the first
            ' name goes to index 0.
            For i = 0 To sReports.GetUpperBound(0)
                ' Case-insensitive, so names differing only in case count as the same report and
                ' the first spelling found is kept.
                If String.Compare(sReports(i), sF, True) = 0 Then
                    iFound = i
                    Exit For
                End If
            Next
            If iFound = -1 Then
                iFound = sReports.GetUpperBound(0) + 1
                ReDim Preserve sReports(iFound)
                sReports(iFound) = sF
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes three sections that LoadReport reads back. Flags are written as 1 or 0, and enums are
    ''' written by member name so Enum.TryParse can restore them. The target is sPath &amp; sFile,
    ''' so those must already be set (SetPath does this), and an existing file is overwritten.
    ''' </summary>
    Friend Sub SaveReport(ByVal cOR As clsOutputReport)
        Dim sb As New Text.StringBuilder
        'header info
        sb.AppendLine("[CustomReport]")
        sb.Append("Name=")
        sb.AppendLine(cOR.sReportName)
        sb.Append("IconID=")
        sb.AppendLine(cOR.iIconID.ToString)
        sb.Append("Identifier=")
        sb.AppendLine(cOR.eIdentifier.ToString)
        sb.Append("IdentifierInteger=")
        ' IIf returns Object, so ToString turns the chosen "1" or "0" into the text that ReadFlag
        ' accepts.
        sb.AppendLine(IIf(cOR.bUseIntegerStandID, "1", "0").ToString)
        sb.Append("Type=")
        sb.AppendLine(cOR.eReportType.ToString)
        ' Written only when an override exists. When the key is missing on load, cOverrideRange
        ' stays Nothing.
        If cOR.cOverrideRange IsNot Nothing Then
            sb.Append("TableRange=")
            sb.AppendLine(cOR.cOverrideRange.ToString)
        End If
        sb.Append("OutputFormat=")
        ' Writes the code string stored at the enum's position. LoadReport reverses this by
        ' finding that code's index.
        sb.AppendLine(sOutputDelimCode(cOR.eOverrideOutputDelim))
        Select Case cOR.eReportType
            Case enumReportType.graph
                sb.Append("Xaxis=")
                sb.AppendLine(cOR.eXAxis.ToString)
        End Select
        sb.Append("Border=")
        sb.AppendLine(cOR.iBorder.ToString)
        sb.Append("HeaderHeight=")
        sb.AppendLine(cOR.iHeaderHeight.ToString)
        sb.Append("FooterHeight=")
        sb.AppendLine(cOR.iFooterHeight.ToString)
        sb.AppendLine("")

        ' Graph reports, and reports with no header object, skip this section. LoadReport then
        ' keeps the default clsOutputHeader it creates.
        If cOR.eReportType <> enumReportType.graph AndAlso cOR.cOutputHeader IsNot Nothing Then
            sb.AppendLine("[CustomReportHeader]")
            sb.Append("ModelVersion=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bModelDescription, "1", "0").ToString)
            sb.Append("TU_InitDensity=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bTU_InitialDensity, "1", "0").ToString)
            sb.Append("TU_RegenType=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bTU_RegenType, "1", "0").ToString)
            sb.Append("TU_RegenDelay=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bTU_RegenDelay, "1", "0").ToString)
            sb.Append("TU_Treatments=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bTU_Treatments, "1", "0").ToString)
            sb.Append("TU_Area=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bTU_Area, "1", "0").ToString)
            sb.Append("Species_SiteCurve=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bSpecies_SiteCurve, "1", "0").ToString)
            sb.Append("Species_TopHeight=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bSpecies_TopHeight, "1", "0").ToString)
            sb.Append("Species_InitDensity=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bSpecies_InitialStems, "1", "0").ToString)
            sb.Append("Species_StockHeight=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bSpecies_StockHeight, "1", "0").ToString)
            sb.Append("Species_GenWorth=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bSpecies_GW, "1", "0").ToString)
            sb.Append("Species_Fertilization=")
            sb.AppendLine(IIf(cOR.cOutputHeader.bSpecies_Fert, "1", "0").ToString)
            sb.AppendLine("")
        End If

        sb.AppendLine("[CustomReportColumns]")
        If cOR.eReportType = enumReportType.graph Then
            ' The title row starts with an apostrophe, so LoadReport skips it as documentation.
            sb.AppendLine("'enum_db_column" & vbTab & "    " & vbTab &
                          "Width" & vbTab & vbTab &
                          "Header1Override    " & vbTab &
                          "Header2Override  " & vbTab &
                          "UnitsOverride" & vbTab &
                          "Colour" & vbTab &
                          "Style")
        Else
            sb.AppendLine("'enum_db_column" & vbTab & "    " & vbTab &
                          "Width" & vbTab & vbTab &
                          "Header1Override    " & vbTab &
                          "Header2Override  " & vbTab &
                          "UnitsOverride")
        End If

        ' Each row is name[:util:species-or-OAF] TAB width TAB header1 TAB header2 TAB units, plus
        ' colour and style for graphs. For example, Util125 with ConiferOnly gives the enum name
        ' followed by ":125:Con".
        For Each col As clsOutputColumn In cOR.cColumns
            sb.Append(col.eAllColumn.ToString)
            ' The qualifier part appears only when utilization or species differs from its
            ' default. Auto is spelled out when only the species part is set.
            If col.eUtil <> enumColUtil.AutoUtil OrElse col.eSpec <> enumColSpecies.All Then
                sb.Append(":")
                Select Case col.eUtil
                    Case enumColUtil.Total000
                        sb.Append("000")
                    Case enumColUtil.Util125
                        sb.Append("125")
                    Case enumColUtil.Util175
                        sb.Append("175")
                    Case Else
                        sb.Append("Auto")
                End Select
                Select Case col.eSpec
                    Case enumColSpecies.ConiferOnly
                        sb.Append(":Con")
                    Case enumColSpecies.DeciduousOnly
                        sb.Append(":Dec")
                    Case enumColSpecies.NonCommercial
                        sb.Append(":NC")
                    Case Else
                        ' The OAF code is written only when the species choice is All. LoadReport
                        ' matches any unrecognised token against the cOAFs codes.
                        If col.iOAFid <> -1 Then
                            sb.Append(":")
                            sb.Append(cOAFs(col.iOAFid).sCode)
                        End If
                End Select
            End If
            sb.Append(vbTab)

            ' -1 means no width set, so the field is left empty and the tab keeps the later fields
            ' in position.
            If col.iWidth <> -1 Then sb.Append(col.iWidth.ToString)

            ' A field is written when it, or any field after it, differs from the "[]" default.
            ' Trailing defaults are dropped, but positions stay aligned. Example: only units set
            ' gives width TAB [] TAB [] TAB units.
            If cOR.eReportType = enumReportType.graph OrElse
                    col.sColHeader1 <> "[]" OrElse
                    col.sColHeader2 <> "[]" OrElse
                    col.sUnits <> "[]" Then
                sb.Append(vbTab)
                sb.Append(col.sColHeader1)
            End If

            If cOR.eReportType = enumReportType.graph OrElse
                    col.sColHeader2 <> "[]" OrElse
                    col.sUnits <> "[]" Then
                sb.Append(vbTab)
                sb.Append(col.sColHeader2)
            End If

            If cOR.eReportType = enumReportType.graph OrElse col.sUnits <> "[]" Then
                sb.Append(vbTab)
                sb.Append(col.sUnits)
            End If

            ' The colour and style fields are left empty when unset. LoadReport then falls back to
            ' its palette default and the first line style.
            If cOR.eReportType = enumReportType.graph Then
                sb.Append(vbTab)
                If col.cLineColour IsNot Nothing Then
                    sb.Append(col.cLineColour.ToString)
                End If
                sb.Append(vbTab)
                If col.cLineStyle IsNot Nothing Then
                    sb.Append(col.cLineStyle.ToString)
                End If
            End If
            sb.AppendLine("")

        Next

        IO.File.WriteAllText(cOR.sPath & cOR.sFile, sb.ToString)

        ' Marks the report as matching its file.
        cOR.bSaveRequried = False
    End Sub

    ''' <summary>
    ''' A saved flag: True or False, or 1 for true as SaveReport writes it; anything else is false.
    ''' </summary>
    Private Function ReadFlag(sVal As String) As Boolean
        Dim bFlag As Boolean
        If Boolean.TryParse(sVal, bFlag) Then Return bFlag
        ' Under Option Compare Text this is a case-insensitive text match, so "0", an empty value
        ' or any other text gives False.
        Return sVal = "1"
    End Function

    ''' <summary>
    ''' Reads the file as a line-driven state machine: a bracketed line changes section, and other
    ''' lines are parsed by the current section. Returns Nothing if the file is missing, has no
    ''' content lines, or has the same file name (folder ignored) as a report already in lst. Every
    ''' item in lst must be a clsOutputReport, because the loop casts each one.
    ''' </summary>
    Friend Function LoadReport(ByVal filename As String, lst As ListBox) As clsOutputReport
        Dim eReportSection As enumReportSection = enumReportSection.none
        Dim cReport As clsOutputReport = Nothing
        ' Counts the accepted column rows, so each column gets the next palette colour by default.
        Dim iColor As Integer = 0
        If IO.File.Exists(filename) Then
            Dim lines() As String = IO.File.ReadAllLines(filename)
            For Each line In lines

                ' Comment and section tests look only at the first character, so those lines must
                ' start in column one.
                If line = "" Then
                    'ignore empty lines
                ElseIf line.Chars(0) = "'"c Then
                    'ignore documentation
                ElseIf line.Chars(0) = "["c Then
                    ' Trailing spaces after the bracket are allowed, and the name match ignores
                    ' case.
                    Dim vTemp As String = line.Trim
                    If vTemp = "[CustomReport]" Then
                        eReportSection = enumReportSection.CustomReport
                    ElseIf vTemp = "[CustomReportHeader]" Then
                        eReportSection = enumReportSection.CustomReportHeader
                    ElseIf vTemp = "[CustomReportColumns]" Then
                        eReportSection = enumReportSection.CustomReportColumns
                    Else
                        ' An unknown section sets none, so its lines are ignored until the next
                        ' known header.
                        eReportSection = enumReportSection.none
                        'REPORT NOT FOUND/READ
                    End If
                Else
                    ' The report is created at the first content line, even when that line is
                    ' outside any section. The default header object means files without a header
                    ' section still get one.
                    If cReport Is Nothing Then
                        cReport = New clsOutputReport
                        cReport.cOutputHeader = New clsOutputHeader
                        cReport.SetPath(filename.Trim)
                        ' Rejects a second report whose file name matches one already listed, even
                        ' if it comes from another folder.
                        For Each x As clsOutputReport In lst.Items
                            If x.sFile = cReport.sFile Then
                                Return Nothing
                            End If
                        Next
                    End If
                    Select Case eReportSection
                        Case enumReportSection.CustomReport
                            ' Splits at the first '=', so a value may itself contain '='.
                            Dim iEqual As Integer = line.IndexOf("="c)
                            Dim sVar As String = line.Substring(0, iEqual).Trim
                            Dim sVal As String = line.Substring(iEqual + 1).Trim
                            Select Case sVar
                                ' SaveReport does not write NullValue or Transposed. These keys
                                ' are read only when a file contains them.
                                Case "NullValue" : cReport.sNullValue = sVal

                                Case "Name" : cReport.sReportName = sVal
                                ' True sets the transposed type. A Type line later in the file
                                ' overrides it, and False leaves the type unchanged.
                                Case "Transposed"
                                    Dim bTemp As Boolean = False
                                    Boolean.TryParse(sVal, bTemp)
                                    If bTemp Then
                                        cReport.eReportType = enumReportType.transposed
                                    Else
                                    End If
                                Case "Type"
                                    ' Accepts a member name in any case, or a number. On failure
                                    ' TryParse writes 0, which is standard.
                                    If [Enum].TryParse(sVal, True, cReport.eReportType) Then
                                    Else
                                    End If
                                Case "Identifier"
                                    ' On failure TryParse writes the value 0 into the field.
                                    If [Enum].TryParse(sVal, True, cReport.eIdentifier) Then
                                    Else
                                    End If
                                Case "IdentifierInteger"
                                    cReport.bUseIntegerStandID = ReadFlag(sVal)
                                Case "IconID"
                                    ' A value that does not parse stores 0, not the constructor's
                                    ' -1.
                                    Integer.TryParse(sVal, cReport.iIconID)
                                Case "Xaxis"
                                    ' An unknown axis name is replaced with Year, rather than left
                                    ' at the zero value TryParse writes.
                                    If [Enum].TryParse(sVal, True, cReport.eXAxis) Then
                                    Else
                                        cReport.eXAxis = enumAllColumns.Year
                                    End If
                                Case "Border"
                                    ' As with the two keys below, text that does not parse stores
                                    ' 0.
                                    Integer.TryParse(sVal, cReport.iBorder)
                                Case "HeaderHeight"
                                    Integer.TryParse(sVal, cReport.iHeaderHeight)
                                Case "FooterHeight"
                                    Integer.TryParse(sVal, cReport.iFooterHeight)
                                Case "TableRange"
                                    cReport.cOverrideRange = getRange(sVal)
                                Case "OutputFormat"
                                    ' The matching code's position becomes the enum value. For
                                    ' example, a match at index 2 stores 2. With no match, the
                                    ' TabDelmited default from the constructor stays.
                                    For i = 0 To sOutputDelimCode.GetUpperBound(0)
                                        If String.Compare(sOutputDelimCode(i), sVal, True) = 0 Then
                                            cReport.eOverrideOutputDelim = i
                                            Exit For
                                        End If
                                    Next
                                Case Else
                                    'Unknown Variable
                            End Select
                        ' Keys use the names SaveReport writes. For example, Species_InitDensity
                        ' sets bSpecies_InitialStems. Unknown keys are ignored.
                        Case enumReportSection.CustomReportHeader
                            Dim iEqual As Integer = line.IndexOf("="c)
                            Dim sVar As String = line.Substring(0, iEqual).Trim
                            Dim sVal As String = line.Substring(iEqual + 1).Trim
                            Select Case sVar
                                Case "ModelVersion"
                                    cReport.cOutputHeader.bModelDescription = ReadFlag(sVal)
                                Case "TU_InitDensity"
                                    cReport.cOutputHeader.bTU_InitialDensity = ReadFlag(sVal)
                                Case "TU_RegenType"
                                    cReport.cOutputHeader.bTU_RegenType = ReadFlag(sVal)
                                Case "TU_RegenDelay"
                                    cReport.cOutputHeader.bTU_RegenDelay = ReadFlag(sVal)
                                Case "TU_Treatments"
                                    cReport.cOutputHeader.bTU_Treatments = ReadFlag(sVal)
                                Case "TU_Area"
                                    cReport.cOutputHeader.bTU_Area = ReadFlag(sVal)
                                Case "Species_SiteCurve"
                                    cReport.cOutputHeader.bSpecies_SiteCurve = ReadFlag(sVal)
                                Case "Species_TopHeight"
                                    cReport.cOutputHeader.bSpecies_TopHeight = ReadFlag(sVal)
                                Case "Species_InitDensity"
                                    cReport.cOutputHeader.bSpecies_InitialStems = ReadFlag(sVal)
                                Case "Species_StockHeight"
                                    cReport.cOutputHeader.bSpecies_StockHeight = ReadFlag(sVal)
                                Case "Species_GenWorth"
                                    cReport.cOutputHeader.bSpecies_GW = ReadFlag(sVal)
                                Case "Species_Fertilization"
                                    cReport.cOutputHeader.bSpecies_Fert = ReadFlag(sVal)
                            End Select


                        Case enumReportSection.CustomReportColumns
                            ' Field 0 is the column name with optional ':' qualifiers. The
                            ' following fields are width, two headers, units, colour and style.
                            Dim vals() As String = line.Split(vbTab)
                            Dim col As New clsOutputColumn
                            Dim cD() As String = vals(0).Split(":"c) '' specifies utilization and conifer/deciduous
                            ' A row whose name is not an enumAllColumns member is dropped without
                            ' a message. Qualifiers reset to defaults before the tokens are read.
                            If [Enum].TryParse(cD(0), True, col.eAllColumn) Then
                                col.eUtil = enumColUtil.AutoUtil
                                col.eSpec = enumColSpecies.All
                                col.iOAFid = -1
                                ' Tokens are handled in order, and a later token of the same kind
                                ' overrides an earlier one. Example: "X:175:Dec" gives Util175 and
                                ' DeciduousOnly. Species words are tested before OAF codes, so an
                                ' OAF code equal to one of those words selects the species
                                ' instead.
                                For i = 1 To cD.GetUpperBound(0)
                                    Dim v As String = cD(i)
                                    If v = "Auto" Then
                                        col.eUtil = enumColUtil.AutoUtil
                                    ElseIf v = "000" OrElse v = "0.0+" OrElse v = "0.0" Then
                                        col.eUtil = enumColUtil.Total000
                                    ElseIf v = "125" OrElse v = "12.5+" OrElse v = "12.5" Then
                                        col.eUtil = enumColUtil.Util125
                                    ElseIf v = "175" OrElse v = "17.5+" OrElse v = "17.5" Then
                                        col.eUtil = enumColUtil.Util175

                                    ElseIf v = "Con" OrElse v = "C" OrElse v = "Conifer" Then
                                        col.eSpec = enumColSpecies.ConiferOnly
                                    ElseIf v = "Dec" OrElse v = "D" OrElse v = "Deciduous" Then
                                        col.eSpec = enumColSpecies.DeciduousOnly
                                    ElseIf v = "NC" OrElse v = "N" OrElse v = "NonCommercial" Then
                                        col.eSpec = enumColSpecies.NonCommercial
                                    Else
                                        'assume oaf
                                        For o = 0 To cOAFs.GetUpperBound(0)
                                            If String.Compare(cOAFs(o).sCode, cD(i), True) = 0 Then
                                                col.iOAFid = o
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                                ' Optional fields are read by count. An empty width field fails
                                ' TryParse and stores 0.
                                If vals.GetUpperBound(0) > 0 Then
                                    Integer.TryParse(vals(1), col.iWidth)
                                End If
                                If vals.GetUpperBound(0) > 1 Then
                                    ' Headers are taken as written. A literal "[]" keeps the
                                    ' inherit-from-catalogue marker that ToString resolves.
                                    col.sColHeader1 = vals(2).Trim
                                End If
                                If vals.GetUpperBound(0) > 2 Then
                                    col.sColHeader2 = vals(3).Trim
                                End If
                                If vals.GetUpperBound(0) > 3 AndAlso vals(4).Trim <> "" Then
                                    col.sUnits = vals(4).Trim
                                End If
                                ' The default colour advances with each accepted column. A
                                ' non-empty colour field 5 or style field 6 then replaces the
                                ' default.
                                col.cLineColour = modPlotsy2.Colours(9 + iColor)
                                iColor += 1
                                col.cLineStyle = modPlotsy2.LineStyleLine1
                                If vals.GetUpperBound(0) > 4 AndAlso vals(5).Trim <> "" Then
                                    col.cLineColour = modPlotsy2.LookupColour(vals(5).Trim)
                                End If
                                If vals.GetUpperBound(0) > 5 AndAlso vals(6).Trim <> "" Then
                                    col.cLineStyle = modPlotsy2.LookupLineStyle(vals(6).Trim)
                                End If

                                ' cColumns starts as an empty array, so the first append lands at
                                ' index 0.
                                ReDim Preserve cReport.cColumns(cReport.cColumns.GetUpperBound(0) + 1)
                                cReport.cColumns(cReport.cColumns.GetUpperBound(0)) = col
                            Else
                                ''Column Not found/converted
                            End If
                        Case Else
                    End Select
                End If
            Next
            ' Logged whenever the file exists, even if no report was created.
            AddMsg("Report Loaded: " & filename, eMsgTyp.info)
        Else
            AddMsg("Report not found: " & filename, eMsgTyp.err)
        End If
        Return cReport
    End Function

    ''' <summary>
    ''' Finds a group by trimmed name, ignoring case, and adds the column to it. Otherwise it
    ''' creates the group with this column as its only member. Either way, cCol.cGroup points back
    ''' to the group.
    ''' </summary>
    Friend Sub setDBGroup(cCol As clsAllColumn, GroupName As String)
        GroupName = GroupName.Trim
        For Each G As clsAllGroup In cAllGroups
            If String.Compare(G.sName, GroupName, True) = 0 Then
                ' existing group
                cCol.cGroup = G
                ' An existing group always has at least one member from its creation below, so
                ' growing by one is valid.
                ReDim Preserve G.cAllCols(G.cAllCols.GetUpperBound(0) + 1)
                G.cAllCols(G.cAllCols.GetUpperBound(0)) = cCol
                Exit Sub
            End If
        Next

        'new group

        ReDim Preserve cAllGroups(cAllGroups.GetUpperBound(0) + 1)
        cAllGroups(cAllGroups.GetUpperBound(0)) = New clsAllGroup
        cAllGroups(cAllGroups.GetUpperBound(0)).sName = GroupName
        ' ReDim Preserve also works when the new group's array is Nothing, giving a one-element
        ' array.
        ReDim Preserve cAllGroups(cAllGroups.GetUpperBound(0)).cAllCols(0)
        cAllGroups(cAllGroups.GetUpperBound(0)).cAllCols(0) = cCol
        cCol.cGroup = cAllGroups(cAllGroups.GetUpperBound(0))
        ' Only a new group named "raw" (any case) is hidden, and the flag is set once, at
        ' creation.
        cCol.cGroup.bHidden = (String.Compare(GroupName, "raw", True) = 0)

    End Sub


    ''' <summary>
    ''' Fields per row are: 0 type, 1 enum name, 2 group, 3 and 4 headers, 5 units, 6 format, 7 and
    ''' 8 imperial conversion and units, 9 action codes, 10 and 11 utilization prefix and list or
    ''' calc operands. Calling it again replaces cAllColumns, but the columns are added to
    ''' cAllGroups again.
    ''' </summary>
    Friend Sub LoadDBColumns(ByVal filename As String)
        'ROW	ID	Group	DataTitle1	DataTitle2	DataUnits
        If IO.File.Exists(filename) Then
            Dim allRows() As String = IO.File.ReadAllLines(filename)
            ' Sized for every line first, then shrunk to the accepted count at the end. An empty
            ' file leaves an empty array.
            ReDim cAllColumns(allRows.GetUpperBound(0))
            Dim colCount As Integer = -1
            For Each Row As String In allRows
                ' Trim(" "c) removes only spaces at the start, so a leading tab stays and keeps
                ' field 0 in place. TrimEnd removes any trailing whitespace.
                Row = Row.Trim(" "c).TrimEnd
                If Row.StartsWith("'") OrElse Row.StartsWith("#") Then
                    'skip documentation
                Else
                    Dim Col() As String = Row.Split(vbTab)
                    ' Rows need at least seven fields, because Col(6) is read below. A blank line
                    ' has one field and draws this warning.
                    If Col.GetUpperBound(0) <= 5 Then
                        AddMsg("Expecting 6 columns: " & filename, eMsgTyp.warn)
                    Else
                        Dim c As New clsAllColumn

                        ' The enum name must parse. Otherwise the row is skipped and takes no
                        ' slot, so later columns stay contiguous.
                        If [Enum].TryParse(Col(1), True, c.eID) Then
                            'column found/converted
                            'add to correct group or create new
                            Select Case Col(0)
                                Case "Calc"
                                    c.eColType = enumColumnType.calc
                                Case "Base"
                                    c.eColType = enumColumnType.Base
                                Case "BaseCalc"
                                    c.eColType = enumColumnType.BaseCalc
                                Case "Full"
                                    c.eColType = enumColumnType.Full
                                Case "FullCalc"
                                    c.eColType = enumColumnType.FullCalc
                                Case "choose"
                                    c.eColType = enumColumnType.Choose
                                Case Else
                                    c.eColType = enumColumnType.none
                            End Select


                            c.sName = Col(1)
                            setDBGroup(c, Col(2)) 'assigns group
                            c.sHeader1 = Col(3)
                            c.sHeader2 = Col(4)
                            c.sUnits = Col(5)
                            c.sFormat = Col(6)
                            c.eImperialConversion = enumImperial.none
                            ' Imperial units need at least nine fields, because Col(8) is read
                            ' when Col(7) is set.
                            If Col.GetUpperBound(0) > 7 AndAlso Col(7) <> "" Then
                                c.eImperialConversion = getImperial(Col(7))
                                c.sUnitsImperial = Col(8)
                            End If
                            c.eOAFApply = enumOAFApply.none
                            c.eCalcOperation = enumColOperation.none
                            c.bChooseUtilization = False
                            c.bChooseConifDecid = False
                            c.bChooseOAF = False
                            c.eCalcColA = enumAllColumns.none
                            c.eCalcColB = enumAllColumns.none
                            c.bProportionalToArea = False
                            ' String.Contains is case-sensitive regardless of Option Compare, so
                            ' "/HA" does not match. The name test for CrownCover does ignore case.
                            If c.sUnits.Contains("/ha") Then
                                c.bProportionalToArea = True
                            ElseIf c.sName = "CrownCover" Then
                                c.bProportionalToArea = True
                            End If
                            If Col.GetUpperBound(0) >= 9 Then
                                'process action
                                For Each val As String In Col(9).Trim.Split({" ", ","}, StringSplitOptions.RemoveEmptyEntries)
                                    Select Case val.Trim
                                        Case "R"
                                            c.eOAFApply = enumOAFApply.ReduceOnly
                                        Case "RM"
                                            c.eOAFApply = enumOAFApply.ReduceMove
                                        Case "RB"
                                            c.eOAFApply = enumOAFApply.ReduceMove
                                        Case "SUM"
                                            c.eCalcOperation = enumColOperation.Sum_A_to_B
                                        Case "/"
                                            c.eCalcOperation = enumColOperation.A_Divide_B
                                        Case "MAI"
                                            c.eOAFApply = enumOAFApply.ReduceMove
                                            c.eCalcOperation = enumColOperation.MAI
                                        Case "DELTA"
                                            c.eCalcOperation = enumColOperation.Delta
                                        Case "BIOtoCarbon"
                                            c.eCalcOperation = enumColOperation.Biomass_To_Carbon
                                            c.eOAFApply = enumOAFApply.ReduceMove
                                        Case "BIOtoCO2e"
                                            c.eCalcOperation = enumColOperation.Biomass_To_CO2e
                                            c.eOAFApply = enumOAFApply.ReduceMove
                                        Case "CrnBlkDens"
                                            c.eCalcOperation = enumColOperation.CrownBulkDensity
                                            c.eOAFApply = enumOAFApply.ReduceMove
                                        Case "U"
                                            c.bChooseUtilization = True
                                        Case "C"
                                            c.bChooseConifDecid = True
                                        Case "O"
                                            c.bChooseOAF = True
                                        Case "UC", "CU"
                                            c.bChooseUtilization = True
                                            c.bChooseConifDecid = True
                                        Case "P"
                                            c.eCalcOperation = enumColOperation.ProRate
                                        Case "P250" ''rate column to 25+ utilization
                                            c.eCalcOperation = enumColOperation.ProRate250
                                        Case ""
                                            'no procedure
                                        Case Else
                                    End Select
                                Next
                            End If
                            ' With a utilization choice, field 10 is a prefix and field 11 a comma
                            ' list. Each prefix & item is parsed as a column. Example: "Vol" with
                            ' "000,125" tries Vol000 and Vol125. Items are not trimmed, so a space
                            ' after a comma becomes part of the name.
                            If c.bChooseUtilization Then
                                Dim sColPrefix As String = ""
                                Dim vCols() As String = {}
                                'what are we adding to the normal data column?
                                If Col.GetUpperBound(0) >= 10 AndAlso Col(10) <> "" Then
                                    sColPrefix = Col(10).Trim
                                    If Col.GetUpperBound(0) >= 11 AndAlso Col(11) <> "" Then
                                        vCols = Col(11).Split(","c)
                                        ReDim c.eColUtil(vCols.GetUpperBound(0))
                                        For i = 0 To vCols.GetUpperBound(0)
                                            c.eColUtil(i) = enumAllColumns.none
                                            [Enum].TryParse(sColPrefix & vCols(i), True, c.eColUtil(i))
                                        Next
                                    End If
                                End If

                            Else
                                ' Without a utilization choice, fields 10 and 11 name the A and B
                                ' operand columns for eCalcOperation.
                                If Col.GetUpperBound(0) >= 10 AndAlso Col(10) <> "" Then
                                    [Enum].TryParse(Col(10), True, c.eCalcColA)
                                End If
                                If Col.GetUpperBound(0) >= 11 AndAlso Col(11) <> "" Then
                                    [Enum].TryParse(Col(11), True, c.eCalcColB)
                                End If
                            End If
                            ' colCount counts only accepted rows, so cAllColumns has no gaps.
                            colCount += 1
                            cAllColumns(colCount) = c
                        Else
                            ''Column Not found
                            AddMsg("Expecting columns not found: " & Col(1), eMsgTyp.warn)
                        End If
                    End If
                End If
            Next
            ReDim Preserve cAllColumns(colCount)
            AddMsg("Output Columns Loaded: " & filename, eMsgTyp.info)
        Else
            AddMsg("Output Columns not found: " & filename, eMsgTyp.err)
        End If
    End Sub

    ''' <summary>
    ''' Writes three parts: an *OPTIONS block of code|label choices, one numbered row per catalogue
    ''' column, and a *GROUPS block listing each group's column numbers. It needs cAllColumns loaded
    ''' and every column's cGroup set by setDBGroup. The file is overwritten.
    ''' </summary>
    Friend Sub CreateVELVERO(filename As String)
        '$1="oaf",$1="condec",$1="utiliz",
        Dim sb As New Text.StringBuilder
        sb.AppendLine("*OPTIONS")

        sb.Append("{oaf}")
        For i = 0 To cOAFs.GetUpperBound(0)
            sb.Append(vbTab)
            sb.Append(cOAFs(i).sCode)
            sb.Append("|")
            sb.Append(cOAFs(i).sName)
        Next
        sb.AppendLine()

        sb.AppendLine("{condec}" & vbTab & "|All" & vbTab & "CON|Conifer" & vbTab & "DEC|Deciduous" & vbTab & "NC|Non Commercial")

        sb.AppendLine("{utiliz}" & vbTab & "|Automatic" & vbTab & "000|Total 0.0+" & vbTab & "125|12.5+" & vbTab & "175|17.5+")
        sb.AppendLine()

        'clear column list
        For i = 0 To cAllGroups.GetUpperBound(0)
            ' Cleared first, so repeated calls do not append to lists from an earlier run.
            cAllGroups(i).tmpColList = ""
        Next

        Dim cGroup As clsAllGroup = Nothing
        Dim iFirstGroupcol As Integer = -1
        Dim iLastGroupcol As Integer = -1
        ' iLastGroupcol is the 0-based number of the current column and rises once per column in
        ' both branches. Consecutive columns of one group form a run. Example: groups A, A, B, A
        ' give A "0-1,3" and B "2".
        For i = 0 To cAllColumns.GetUpperBound(0)
            Dim cCol As clsAllColumn = cAllColumns(i)
            ' The first column never matches, because cGroup starts as Nothing. Since
            ' iLastGroupcol is still -1 then, there is no run to finish.
            If cGroup Is cCol.cGroup Then
                iLastGroupcol += 1
            Else
                If iLastGroupcol > -1 Then
                    'finish last group
                    If cGroup.tmpColList <> "" Then cGroup.tmpColList &= ","
                    If iLastGroupcol = iFirstGroupcol Then
                        'save only one number
                        cGroup.tmpColList &= iLastGroupcol.ToString("0")
                    Else
                        'save as a range: x-y
                        cGroup.tmpColList &= iFirstGroupcol.ToString("0") & "-" & iLastGroupcol.ToString("0")
                    End If
                End If
                'set up new group
                cGroup = cCol.cGroup
                iLastGroupcol += 1
                iFirstGroupcol = iLastGroupcol
            End If

            sb.Append(iLastGroupcol.ToString("0"))
            sb.Append(vbTab)
            sb.Append(cCol.sName)
            sb.Append(vbTab)
            sb.Append(cCol.sUnits)
            sb.Append(vbTab)
            ' Decimals are the count of characters after the format's first '.'. Examples: "0.00"
            ' gives 2, and a format without a dot gives 0.
            If cCol.sFormat.Contains(".") Then
                Dim v() As String = cCol.sFormat.Trim.Split("."c)
                sb.Append(v(1).Length.ToString("0"))
            Else
                sb.Append("0")
            End If
            sb.Append(vbTab)
            sb.Append(cCol.sHeader1)
            sb.Append(vbTab)
            sb.Append(cCol.sHeader2)
            sb.AppendLine()
        Next

        ' Finishes the run of the last column, which the loop leaves open.
        If iLastGroupcol > -1 Then 'finish last group
            If cGroup.tmpColList <> "" Then cGroup.tmpColList &= ","
            If iLastGroupcol = iFirstGroupcol Then
                'save only one number
                cGroup.tmpColList &= iLastGroupcol.ToString("0")
            Else
                'save as a range: x-y
                cGroup.tmpColList &= iFirstGroupcol.ToString("0") & "-" & iLastGroupcol.ToString("0")
            End If
        End If

        'create groups
        sb.AppendLine("*GROUPS")
        sb.AppendLine("'Groups" & vbTab & "Range" & vbTab & "DontSort")
        sb.AppendLine("Current Table" & vbTab & "-1" & vbTab & "1")
        ' "All" covers every column number from 0 to the last one written.
        sb.AppendLine("All" & vbTab & "0-" & iLastGroupcol.ToString("0") & vbTab & "0")

        For i = 0 To cAllGroups.GetUpperBound(0)
            If cAllGroups(i).tmpColList <> "" Then
                sb.AppendLine(cAllGroups(i).sName & vbTab & cAllGroups(i).tmpColList & vbTab & "1")
            End If
        Next

        IO.File.WriteAllText(filename, sb.ToString)

    End Sub

    ''' <summary>
    ''' For each catalogue column, builds one row for each combination of its species or OAF
    ''' variants and its utilization variants, numbered with a running ID.
    ''' </summary>
    Friend Sub CreateTCL()
        Dim sb As New Text.StringBuilder
        sb.AppendLine("*COLUMNS")
        sb.AppendLine("'ID" & vbTab & "Name" & vbTab & "Units" & vbTab & "Decimals" & vbTab & "Desc" & vbTab & "Width" & vbTab & "HeaderID")

        Dim iCol As Integer = 0
        For Each c As clsAllColumn In cAllColumns
            Dim cOAF() As String = {""}
            Dim cUtil() As String = {""}
            If c.bChooseOAF Then
                ReDim cOAF(cOAFs.GetUpperBound(0))
                For i = 0 To cOAFs.GetUpperBound(0)
                    Dim cF As clsOAF = cOAFs(i)
                    cOAF(i) = "_" & cF.sCode
                Next
            End If
            ' The species choice replaces any OAF list, so a column with both options gets only
            ' the four species variants.
            If c.bChooseConifDecid Then
                ReDim cOAF(3)
                cOAF(0) = ""
                cOAF(1) = "_con"
                cOAF(2) = "_dec"
                cOAF(3) = "_nc"
            End If
            If c.bChooseUtilization Then
                ReDim cUtil(3)
                cUtil(0) = ""
                cUtil(1) = "_000"
                cUtil(2) = "_125"
                cUtil(3) = "_175"
            End If

            ' Emits one row per variant pair. A column with both species and utilization choices
            ' gives 4 × 4 = 16 rows. IDs here count from 1, unlike the 0-based numbers in
            ' CreateVELVERO.
            For i = 0 To cOAF.GetUpperBound(0)
                For j = 0 To cUtil.GetUpperBound(0)
                    iCol += 1

                    sb.Append(iCol.ToString("0"))
                    sb.Append(vbTab)
                    sb.Append(c.sName)
                    sb.Append(vbTab)
                    sb.Append(c.sUnits)
                    sb.Append(vbTab)
                    If c.sFormat.Contains(".") Then
                        Dim v() As String = c.sFormat.Trim.Split("."c)
                        sb.Append(v(1).Length.ToString("0"))
                    Else
                        sb.Append("0")
                    End If
                    sb.Append(vbTab)
                    sb.Append(c.sHeader1)
                    sb.Append(vbTab)
                    sb.Append("8") '' width
                    sb.Append(vbTab)
                Next
            Next

        Next

        sb.AppendLine("*GROUPS")
        sb.AppendLine("'Groups" & vbTab & "Range" & vbTab & "DontSort")
        sb.AppendLine("Current Table" & vbTab & "-1" & vbTab & "1")
        sb.AppendLine("All" & vbTab & "0-" & iCol.ToString("0") & vbTab & "0")
    End Sub

    ''' <summary>
    ''' One report definition. LoadReport builds it from a file, and SaveReport writes it back and
    ''' clears bSaveRequried. cColumns holds the report's columns in order.
    ''' </summary>
    Class clsOutputReport
        Friend ePath As enumPath
        Friend sReportName As String
        Friend bSaveRequried As Boolean
        Friend sFile As String
        Friend sPath As String
        Friend iIconID As Integer
        Friend cColumns() As clsOutputColumn
        Friend eReportType As enumReportType
        Friend bUseIntegerStandID As Boolean
        Friend bColumnCombineHeader1 As Boolean
        Friend bColumnShowHeader As Boolean
        Friend bColumnShowHeaderUnits As Boolean
        Friend cOutputHeader As clsOutputHeader
        Friend cOutputPage As clsOutputPage
        Friend eIdentifier As modTIPSY.enumOutputIdentifier
        Friend sNullValue As String
        Friend cOverrideRange As clsRange
        Friend eOverrideOutputDelim As modSettings.enumOutputDelim
        Friend iBorder As Integer
        Friend iHeaderHeight As Integer
        Friend iFooterHeight As Integer
        Friend eXAxis As modDatabase.enumAllColumns

        Public Sub New()
            ePath = enumPath.none
            sReportName = ""
            bSaveRequried = False
            sFile = ""
            sPath = ""
            iIconID = -1
            ' An empty array rather than Nothing, so appending with GetUpperBound + 1 starts at
            ' index 0.
            ReDim cColumns(-1)
            eReportType = enumReportType.standard
            bUseIntegerStandID = False
            bColumnCombineHeader1 = True
            bColumnShowHeader = True
            bColumnShowHeaderUnits = True
            cOutputHeader = Nothing
            cOutputPage = Nothing
            eIdentifier = modTIPSY.enumOutputIdentifier.none
            sNullValue = ""
            cOverrideRange = Nothing
            eOverrideOutputDelim = modSettings.enumOutputDelim.TabDelmited
            iBorder = 500
            iHeaderHeight = 250
            iFooterHeight = 250
            eXAxis = enumAllColumns.Year
        End Sub

        ''' <summary>
        ''' Splits at the last backslash, keeping the trailing backslash in sPath so SaveReport can
        ''' concatenate the parts. Example: "C:\r\a.rpt" gives sPath "C:\r\" and sFile "a.rpt". With
        ''' no backslash, sFile is the whole name and sPath is "".
        ''' </summary>
        Friend Sub SetPath(Filename As String)
            Dim i As Integer = Filename.LastIndexOf("\"c)
            sFile = Filename.Substring(i + 1)
            sPath = Filename.Substring(0, i + 1)
            ' Later matches win, so if two known folders are the same path, installFolder takes
            ' precedence over runPath, which takes precedence over MyDocVELVERO. An unmatched folder
            ' leaves ePath unchanged.
            If String.Compare(sPath, modTIPSY.pathMyDocVELVERO, True) = 0 Then ePath = enumPath.MyDocVELVERO
            If String.Compare(sPath, modTIPSY.pathStartup, True) = 0 Then ePath = enumPath.runPath
            If String.Compare(sPath, modTIPSY.pathExe, True) = 0 Then ePath = enumPath.installFolder
        End Sub

        ''' <summary>
        ''' True for the four database layouts only. Standard, transposed and graph give False.
        ''' </summary>
        Friend Function isDatabase() As Boolean
            Return eReportType = enumReportType.databaseByConDec OrElse
                eReportType = enumReportType.databaseByEachSpecies OrElse
                eReportType = enumReportType.databaseByStand OrElse
                eReportType = enumReportType.databaseByTreatmentUnit
        End Function
        Friend Function bIsGraph() As Boolean
            Return eReportType = enumReportType.graph
        End Function
    End Class

    ''' <summary>
    ''' Flags for the report's header block. LoadReport starts from these defaults. SaveReport
    ''' writes twelve of the flags, from ModelVersion to Species_Fertilization, so the other fields
    ''' keep their defaults after a reload.
    ''' </summary>
    Class clsOutputHeader
        Friend bModelDescription As Boolean
        Friend sStandTitle As String
        Friend bStand As Boolean
        Friend bTUs As Boolean
        Friend bTU_InitialDensity As Boolean
        Friend bTU_RegenType As Boolean
        Friend bTU_RegenDelay As Boolean
        Friend bTU_Treatments As Boolean
        Friend bTU_Area As Boolean
        Friend bSpecies As Boolean
        Friend bSpecies_SiteCurve As Boolean
        Friend bSpecies_TopHeight As Boolean
        Friend bSpecies_InitialStems As Boolean
        Friend bSpecies_StockHeight As Boolean
        Friend bSpecies_GW As Boolean
        Friend bSpecies_Fert As Boolean
        Friend bOAFs As Boolean
        Friend bInsertIssues As Boolean

        Public Sub New()
            bModelDescription = True
            sStandTitle = ""
            bStand = True
            bTUs = True
            bTU_InitialDensity = True
            bTU_RegenType = True
            bTU_RegenDelay = True
            bTU_Treatments = True
            bTU_Area = True
            bSpecies = True
            bSpecies_SiteCurve = False
            bSpecies_TopHeight = False
            bSpecies_InitialStems = False
            bSpecies_StockHeight = True
            bSpecies_GW = True
            bSpecies_Fert = True
            bOAFs = True
            bInsertIssues = True
        End Sub
    End Class

    ''' <summary>
    ''' Page layout defaults. The report constructor and LoadReport both leave cOutputPage as
    ''' Nothing.
    ''' </summary>
    Class clsOutputPage
        Friend iPageWidth As Integer
        Friend iPageHeight As Integer
        Friend iPageBorder As Integer
        Friend iPageFooter As Integer
        Friend iPageHeader As Integer
        Friend sPageHeaderLeft As String
        Friend sPageHeaderCenter As String
        Friend sPageHeaderRight As String
        Friend sPageFooterLeft As String
        Friend sPageFooterCenter As String
        Friend sPageFooterRight As String
        Friend bStartStandonNewPage As Boolean
        Friend bRepeatColumnHeadersOnNewPages As Boolean


        Public Sub New()
            iPageWidth = 8500
            iPageHeight = 11000
            iPageBorder = 500
            iPageFooter = 250
            iPageHeader = 250
            sPageHeaderLeft = "Stand Yield Modelling Unit"
            sPageHeaderCenter = "[stand]"
            sPageHeaderRight = "[model]"
            sPageFooterLeft = "[printedon]"
            sPageFooterCenter = "[filename]"
            sPageFooterRight = "[pageof]"
            bStartStandonNewPage = True
            bRepeatColumnHeadersOnNewPages = True
        End Sub
    End Class

    ''' <summary>
    ''' A catalogue column plus a utilization, species and OAF choice. ToString builds a compact
    ''' name from these.
    ''' </summary>
    Class clsPlotsyColumn
        Friend eAllColumn As modDatabase.enumAllColumns
        Friend eUtil As modDatabase.enumColUtil
        Friend eSpec As modDatabase.enumColSpecies
        Friend iOAFid As Integer

        Public Sub New(eAC As modDatabase.enumAllColumns,
                       Optional eU As modDatabase.enumColUtil = modDatabase.enumColUtil.AutoUtil,
                       Optional eS As modDatabase.enumColSpecies = modDatabase.enumColSpecies.All,
                       Optional iO As Integer = -1)
            eAllColumn = modDatabase.enumAllColumns.none
            eUtil = modDatabase.enumColUtil.AutoUtil
            eSpec = modDatabase.enumColSpecies.All
            iOAFid = -1
            eAllColumn = eAC
            eUtil = eU
            eSpec = eS
            iOAFid = iO
        End Sub

        ''' <summary>
        ''' Builds the name from the column name, then species, utilization and OAF suffixes.
        ''' Example: a column named Vol with ConiferOnly and Util125 gives "VolCON125". An OAF id
        ''' past the end of cOAFs returns "missingOAF#" and the id, and is checked before none.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim s As String = ""
            Select Case eSpec
                Case enumColSpecies.ConiferOnly
                    s &= "CON"
                Case enumColSpecies.DeciduousOnly
                    s &= "DEC"
                Case enumColSpecies.NonCommercial
                    s &= "NC"
            End Select
            Select Case eUtil
                Case enumColUtil.Total000
                    s &= "000"
                Case enumColUtil.Util125
                    s &= "125"
                Case enumColUtil.Util175
                    s &= "175"
            End Select
            If iOAFid > -1 Then
                If iOAFid <= cOAFs.GetUpperBound(0) Then
                    ' Replace is case-sensitive, so only the exact text "OAF" is removed from the
                    ' code.
                    s &= modOAFs.cOAFs(iOAFid).sCode.Replace("OAF", "")
                Else
                    Return "missingOAF#" & iOAFid.ToString
                End If
            End If

            If eAllColumn = enumAllColumns.none Then Return "- none -"
            Return cAllColumns(eAllColumn).sName & s
        End Function
    End Class

    ''' <summary>
    ''' A report column. "[]" in a header, format or units field means the catalogue value is used.
    ''' An iWidth of -1 means no width set. Colour and style stay Nothing until LoadReport assigns
    ''' them.
    ''' </summary>
    Class clsOutputColumn
        Friend eAllColumn As enumAllColumns
        Friend bHideColumn As Boolean
        Friend sColHeader1 As String
        Friend sColHeader2 As String
        Friend sFormat As String
        Friend sUnits As String
        Friend iWidth As Integer
        Friend iWidthChar As Integer
        Friend iTempLeft As Integer
        Friend iTempLeftChar As Integer
        Friend eUtil As enumColUtil
        Friend eSpec As enumColSpecies
        Friend iOAFid As Integer
        Friend Align As eAlign
        Friend cLineColour As modPlotsy2.clsColor
        Friend cLineStyle As modPlotsy2.clsLineStyle

        Public Sub New()
            eAllColumn = enumAllColumns.none
            bHideColumn = False
            sColHeader1 = "[]"
            sColHeader2 = "[]"
            sFormat = "[]"
            sUnits = "[]"
            iWidth = -1
            iWidthChar = -1
            iTempLeft = 0
            iTempLeftChar = 0
            eUtil = enumColUtil.AutoUtil
            eSpec = enumColSpecies.All
            iOAFid = -1
            Align = eAlign.Right
            cLineColour = Nothing
            cLineStyle = Nothing
        End Sub

        ''' <summary>
        ''' Resolves "[]" fields from the catalogue entry at eAllColumn and breaks "} {" between
        ''' placeholders onto separate lines. It then fills the {utiliz}, {condec} and {oaf}
        ''' placeholders and returns the two headers, a tab, and the enum name with species and
        ''' utilization text.
        ''' </summary>
        Public Overrides Function ToString() As String

            Dim sH1 As String = sColHeader1.Trim
            Dim sH2 As String = sColHeader2.Trim
            Dim sFormatLocal As String = sFormat.Trim
            Dim sUnitsLocal As String = sUnits.Trim

            If sH1 = "[]" Then sH1 = cAllColumns(eAllColumn).sHeader1.Trim
            If sH2 = "[]" Then sH2 = cAllColumns(eAllColumn).sHeader2.Trim
            If sFormatLocal = "[]" Then sFormatLocal = cAllColumns(eAllColumn).sFormat.Trim
            If sUnitsLocal = "[]" Then sUnitsLocal = cAllColumns(eAllColumn).sUnits.Trim

            ' Puts a line break between adjacent placeholders, so each substituted value sits on
            ' its own header line.
            sH1 = sH1.Replace("} {", "}" & vbCrLf & "{")
            sH2 = sH2.Replace("} {", "}" & vbCrLf & "{")

            If sH1.Contains("{utiliz}") Then sH1 = sH1.Replace("{utiliz}", sColUtilTitle(eUtil)).Trim
            If sH2.Contains("{utiliz}") Then sH2 = sH2.Replace("{utiliz}", sColUtilTitle(eUtil)).Trim
            If sH1.Contains("{condec}") Then sH1 = sH1.Replace("{condec}", sColSpeciesTitle(eSpec)).Trim
            If sH2.Contains("{condec}") Then sH2 = sH2.Replace("{condec}", sColSpeciesTitle(eSpec)).Trim
            ' -1 gives "OAF?" and an id past the end of cOAFs gives "Error". Otherwise the OAF
            ' code is used.
            If sH1.Contains("{oaf}") Then
                If iOAFid = -1 Then
                    sH1 = sH1.Replace("{oaf}", "OAF?").Trim
                ElseIf iOAFid > cOAFs.GetUpperBound(0) Then
                    sH1 = sH1.Replace("{oaf}", "Error").Trim
                Else
                    sH1 = sH1.Replace("{oaf}", cOAFs(iOAFid).sCode).Trim

                End If

            End If
            If sH2.Contains("{oaf}") Then
                If iOAFid = -1 Then
                    sH2 = sH2.Replace("{oaf}", "OAF?").Trim
                ElseIf iOAFid > cOAFs.GetUpperBound(0) Then
                    sH2 = sH2.Replace("{oaf}", "Error").Trim
                Else
                    sH2 = sH2.Replace("{oaf}", cOAFs(iOAFid).sCode).Trim

                End If
            End If

            ' The text before the tab is the joined headers, and the text after it identifies the
            ' column and its choices.
            Return (sH1 & " " & sH2).Trim & vbTab & eAllColumn.ToString & " (" & sColSpeciesTitle(eSpec) & " / " & sColUtilName(eUtil) & " utilization)"
        End Function
    End Class

End Module
