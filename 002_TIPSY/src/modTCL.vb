' Reads .tcl column-layout files into clsAppInfo objects that describe output columns, column
' headers and column groups, and caches one object per application type in cAppInfo. The
' file-based LoadTCL finds the file, has the line-based LoadTCL parse it, and falls back to the
' copy in pathExe when the first file links no column to an enumAllColumns value. Section markers
' switch which table later data rows fill, and Option Compare Text makes the marker and AppType
' comparisons ignore case.
Option Compare Text
Module modTCL

    Friend cAppInfo() As clsAppInfo = {}

    ''' <summary>
    ''' Clears the three tables on ApIn and fills them from lnes in one pass; numBTCcolumnLinkages
    ''' is only added to, so callers pass a fresh object. Data rows before the first known marker,
    ''' or after an unknown one, are ignored, and *EOF stops reading.
    ''' </summary>
    Friend Sub LoadTCL(ByRef ApIn As clsAppInfo, ByRef lnes() As String, ByRef FirstLine As Integer)

        Dim FileTopic As eFileTopic = eFileTopic.None
        ApIn.cCol = New clsCol() {}
        ApIn.cColGroup = New clsColGroup() {}
        ApIn.cColHeader = New clsColHeader() {}
        For f As Integer = 0 To lnes.GetUpperBound(0)
            Dim ln As String = lnes(f).Trim()
            If ln <> "" Then
                ' ln is non-empty here, so taking its first character cannot fail; a leading '
                ' marks a comment line.
                Select Case ln.Substring(0, 1)
                    Case "'"
                    Case "*"
                        Select Case ln
                            Case "*EOF" : Exit For
                            Case "*HEADERS" : FileTopic = eFileTopic.colHeader
                            Case "*COLUMNS" : FileTopic = eFileTopic.colColumn
                            Case "*GROUPS" : FileTopic = eFileTopic.colGroup
                            Case Else
                                FileTopic = eFileTopic.None
                        End Select
                    Case Else
                        Dim words As String() = ln.Split(ControlChars.Tab)
                        Select Case FileTopic
                            Case eFileTopic.colColumn
                                ' A column row needs an id and a name; fields 2 to 7 are optional
                                ' and fall back to the defaults set below, except desc, which
                                ' stays Nothing without a fifth field. A non-numeric id leaves 0.
                                If words.GetUpperBound(0) >= 1 Then
                                    ReDim Preserve ApIn.cCol(ApIn.cCol.GetUpperBound(0) + 1)
                                    ApIn.cCol(ApIn.cCol.GetUpperBound(0)) = New clsCol
                                    With ApIn.cCol(ApIn.cCol.GetUpperBound(0))
                                        If IsNumeric(words(0).Trim) Then .id = Convert.ToInt32(words(0))
                                        .name = words(1).Trim
                                        .units = ""
                                        .width = 5
                                        .decPlaces = 1
                                        .headerID = 0

                                        If words.GetUpperBound(0) >= 2 Then .units = words(2).Trim
                                        If words.GetUpperBound(0) >= 3 Then If IsNumeric(words(3).Trim) Then .decPlaces = Convert.ToInt32(words(3))
                                        If words.GetUpperBound(0) >= 4 Then .desc = words(4).Trim
                                        If words.GetUpperBound(0) >= 5 Then If IsNumeric(words(5).Trim) Then .width = Convert.ToInt32(words(5))
                                        If words.GetUpperBound(0) >= 6 Then If IsNumeric(words(6).Trim) Then .headerID = Convert.ToInt32(words(6))
                                        .eAllColumns = enumAllColumns.none
                                        ' A non-empty field 7 that parses to an enumAllColumns
                                        ' value other than none links this column; each linked
                                        ' column raises numBTCcolumnLinkages, which the file
                                        ' loader checks to decide whether the file is usable.
                                        If words.GetUpperBound(0) >= 7 Then
                                            Dim sTExt As String = words(7).Trim()
                                            If sTExt <> "" Then
                                                [Enum].TryParse(words(7).Trim, .eAllColumns)
                                            End If
                                        End If
                                        If .eAllColumns <> enumAllColumns.none Then
                                            ApIn.numBTCcolumnLinkages += 1
                                        End If

                                        ' Turns plain unit powers into superscripts in names and
                                        ' units, so m3/ha shows as m³/ha; the replacement is
                                        ' case-sensitive, so M3 is left alone.
                                        .name = .name.Replace("m3", "m³")
                                        .name = .name.Replace("m2", "m²")
                                        .name = .name.Replace("ft3", "ft³")
                                        .name = .name.Replace("ft2", "ft²")
                                        .units = .units.Replace("m3", "m³")
                                        .units = .units.Replace("m2", "m²")
                                        .units = .units.Replace("ft3", "ft³")
                                        .units = .units.Replace("ft2", "ft²")

                                    End With
                                End If
                            Case eFileTopic.colHeader
                                ' A header row is an id and a description; the id stays 0 when not
                                ' numeric.
                                If words.GetUpperBound(0) >= 1 Then
                                    ReDim Preserve ApIn.cColHeader(ApIn.cColHeader.GetUpperBound(0) + 1)
                                    ApIn.cColHeader(ApIn.cColHeader.GetUpperBound(0)) = New clsColHeader
                                    With ApIn.cColHeader(ApIn.cColHeader.GetUpperBound(0))
                                        If IsNumeric(words(0).Trim) Then .id = Convert.ToInt32(words(0))
                                        .desc = words(1).Trim
                                    End With
                                End If
                            Case eFileTopic.colGroup
                                If words.GetUpperBound(0) >= 1 Then
                                    ReDim Preserve ApIn.cColGroup(ApIn.cColGroup.GetUpperBound(0) + 1)
                                    ApIn.cColGroup(ApIn.cColGroup.GetUpperBound(0)) = New clsColGroup
                                    With ApIn.cColGroup(ApIn.cColGroup.GetUpperBound(0))
                                        .name = words(0).Trim
                                        .Range = words(1).Trim
                                        .Sorted = True
                                        ' Groups are sorted unless a third field equal to 1 is
                                        ' given.
                                        If words.GetUpperBound(0) > 1 Then If words(2).Trim = "1" Then .Sorted = False
                                        .useTIPSYCustomColumns = False
                                        ReDim .ColID(-1)
                                        ' A range of -1 leaves ColID empty and sets
                                        ' useTIPSYCustomColumns instead.
                                        If .Range = "-1" Then
                                            .useTIPSYCustomColumns = True
                                        Else
                                            ' Other ranges are comma lists of single ids and
                                            ' spans, appended in order: 1,3-5,x gives ColID 1, 3,
                                            ' 4, 5, 0, since a non-numeric entry still takes a
                                            ' slot holding 0.
                                            Dim strCols() As String = .Range.Split(",")
                                            For c As Integer = 0 To strCols.GetUpperBound(0)
                                                If strCols(c).Contains("-") Then
                                                    Dim strLUs() As String = strCols(c).Split("-")
                                                    ' Only ascending spans with exactly one dash are expanded.
                                                    ' Any other span adds nothing.
                                                    If strLUs.GetUpperBound(0) = 1 Then
                                                        Dim iRange(1) As Integer
                                                        ' A non-numeric end counts as 0, so a-4 expands to 0
                                                        ' through 4.
                                                        If IsNumeric(strLUs(0)) Then iRange(0) = Convert.ToInt32(strLUs(0))
                                                        If IsNumeric(strLUs(1)) Then iRange(1) = Convert.ToInt32(strLUs(1))
                                                        If iRange(1) >= iRange(0) Then
                                                            ' r is the first free slot; for 3-5 the array grows
                                                            ' by three and gets 3, 4 and 5.
                                                            Dim r As Integer = .ColID.GetUpperBound(0) + 1
                                                            ReDim Preserve .ColID(r + iRange(1) - iRange(0))
                                                            For i As Integer = 0 To iRange(1) - iRange(0)
                                                                .ColID(r + i) = iRange(0) + i
                                                            Next i
                                                        End If
                                                    End If
                                                Else
                                                    ReDim Preserve .ColID(.ColID.GetUpperBound(0) + 1)
                                                    If IsNumeric(strCols(c)) Then .ColID(.ColID.GetUpperBound(0)) = Convert.ToInt32(strCols(c))
                                                End If
                                            Next c
                                        End If
                                    End With
                                End If
                        End Select
                End Select
            End If
        Next f

    End Sub
    ''' <summary>
    ''' Returns the cached layout for AppType if one exists; otherwise searches for AppType.tcl in
    ''' path, pathMyDocVELVERO, pathStartup and pathExe, in that order, and returns Nothing without
    ''' caching when none has it. Folders are joined to the file name directly, so each must end
    ''' with a separator.
    ''' </summary>
    Friend Function LoadTCL(path As String, AppType As String) As clsAppInfo
        For i As Integer = 0 To cAppInfo.GetUpperBound(0)
            If cAppInfo(i).AppType = AppType Then Return cAppInfo(i)
        Next i

        Dim sPath As String = ""
        Dim sFile As String = AppType & ".tcl"
        If sPath = "" Then If IO.File.Exists(path & sFile) Then sPath = path
        If sPath = "" Then If IO.File.Exists(pathMyDocVELVERO & sFile) Then sPath = pathMyDocVELVERO
        If sPath = "" Then If IO.File.Exists(pathStartup & sFile) Then sPath = pathStartup
        If sPath = "" Then If IO.File.Exists(pathExe & sFile) Then sPath = pathExe
        If sPath = "" Then Return Nothing

        Dim Ap As New clsAppInfo
        Ap.AppType = AppType
        Ap.File = sFile
        Ap.Path = sPath
        Dim lnes() As String = IO.File.ReadAllLines(Ap.Path & Ap.File)
        LoadTCL(Ap, lnes, 0)
        ' When no column is linked, the result is rebuilt from pathExe; if that file is missing
        ' the returned object has no columns and no file or path, yet it is still cached, so later
        ' calls for this AppType get it without searching again. If the first file already came
        ' from pathExe, the same file is read twice and the error follows.
        If Ap.numBTCcolumnLinkages = 0 Then
            AddMsg("'" & sPath & sFile & "' doesn't contain the VELVERO colum, using included file instead.", eMsgTyp.warn)
            Ap = New clsAppInfo
            Ap.AppType = AppType
            If IO.File.Exists(pathExe & sFile) Then
                sPath = pathExe
                Ap.File = sFile
                Ap.Path = sPath
                lnes = IO.File.ReadAllLines(Ap.Path & Ap.File)
                LoadTCL(Ap, lnes, 0)
                If Ap.numBTCcolumnLinkages = 0 Then
                    AddMsg("'" & sPath & sFile & "' also doesn't contain the VELVERO colum.", eMsgTyp.err)
                End If
            End If
        End If

        ' Every layout that reached parsing is cached, including ones whose columns failed to
        ' link.
        ReDim Preserve cAppInfo(cAppInfo.GetUpperBound(0) + 1)
        cAppInfo(cAppInfo.GetUpperBound(0)) = Ap

        ' This runs after caching, but the cached entry is the same object, so it also gets these
        ' 269 slots (0 to 268), all set to -1. A cache hit returns iVELVERO as earlier callers left
        ' it.
        ReDim Ap.iVELVERO(268)
        For s As Integer = 0 To 268
            Ap.iVELVERO(s) = -1
        Next s
        Return Ap

    End Function

    ''' <summary>
    ''' One application type's layout: where it was read from, its groups, headers and columns, how
    ''' many columns are linked, and the iVELVERO table sized by LoadTCL.
    ''' </summary>
    Public Class clsAppInfo
        Friend AppType As String
        Friend File As String
        Friend Path As String
        Friend numBTCcolumnLinkages As Integer = 0
        Friend cColGroup() As clsColGroup = {}
        Friend cColHeader() As clsColHeader = {}
        Friend cCol() As clsCol = {}
        Friend iVELVERO() As Integer = {}
    End Class
    ''' <summary>
    ''' A named list of column ids; ColID stays empty when useTIPSYCustomColumns is set.
    ''' </summary>
    Public Class clsColGroup
        Friend name As String
        Friend Range As String
        Friend ColID() As Integer
        Friend Sorted As Boolean
        Friend useTIPSYCustomColumns As Boolean
        Overrides Function ToString() As String
            Return name
        End Function
    End Class
    Public Class clsColHeader
        Friend id As Integer
        Friend desc As String
    End Class
    Public Class clsCol
        Friend id As Integer
        Friend name As String
        Friend MetricImperial As String
        Friend units As String
        Friend decPlaces As Integer
        Friend desc As String
        Friend width As Integer
        Friend headerID As Integer
        Friend eAllColumns As enumAllColumns = enumAllColumns.none
        Overrides Function ToString() As String
            Return name
        End Function
    End Class
End Module
