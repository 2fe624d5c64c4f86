' Imports stands into the form's stand list from regime (RGM), TIP, DBF or shapefile, and
' fixed-width or delimited text files. The import button's handler prepares the shared import
' template held in curImport, then branches on the file type and turns each file, record or line
' into a clsStand. For text formats, the LineToColumnVars helpers cut each line into one value per
' template column before TextToStand converts it. For regime files without VELVERO fields,
' ProcessTIPSYheader reads the regime header into the stand, one default treatment unit and its
' species, using WordBetween and TIPSYspeciesNameToVRI. Option Compare Text makes the VB string
' operators and Select Case in this file compare without regard to case.
Option Compare Text

Imports System.IO

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs one import pass over curImport.cFiles, using curImport.eFileType to choose the reader.
    ''' Most branches show the first batch of stands one at a time, so the list fills visibly, and
    ''' then add the rest in one AddRange. The processing groups are disabled for the whole pass and
    ''' re-enabled at the end.
    ''' </summary>
    Private Sub cmdImportStands_Click(sender As Object, e As EventArgs) Handles cmdImportStands.Click

        ' With overwrite checked, the selection and all three stand collections are emptied first;
        ' otherwise the new stands are appended to the ones already loaded.
        If chkInputOverwrite.Checked = True Then

            'empty previous entries
            lstStands.cSelectedStand = Nothing
            lstStands.cSelectedStands.Clear()
            lstStands.cFilteredStands.Clear()
            lstStands.cStands.Clear()


        End If


        ''--------------------------------------------------
        Call ExitTSR()
        ''---------------------------------------------------

        grpProcess.Enabled = False
        ' Application.DoEvents is called repeatedly below, so the form keeps handling input during
        ' the import; disabling these two groups keeps their controls unusable until the end of
        ' the handler.
        grpProcessing.Enabled = False

        ' Only the RGM and TIP branches can run without a template from an earlier preview; the
        ' text branch reads cColumns, eDelimiter and iFirstRow from it.
        If curImport.cTemplate Is Nothing Then curImport.cTemplate = New clsImportTemplate

        ' iFirstRow is one-based; the text branch starts its loop at iFirstRow - 1.
        curImport.cTemplate.iFirstRow = numFirstLine.Value

        ' Rebuilds iTUnumSpecies so that index = treatment unit id and value = highest species id
        ' mapped to that unit by any column. For example, columns mapped to (TU 1, SP 3), (TU 2,
        ' SP 1) and (TU 1, SP 5) give {0, 5, 1}. Slot 0 is never written because only ids above
        ' zero are counted.
        ReDim curImport.cTemplate.iTUnumSpecies(0)
        Dim iTU As Integer, iSP As Integer, iCol As Integer
        For iCol = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
            ' Columns with no variable item are not mapped to a stand variable and cannot affect
            ' the species counts.
            If curImport.cTemplate.cColumns(iCol).cVarItem Is Nothing Then Continue For
            iTU = curImport.cTemplate.cColumns(iCol).cVarItem.iTUid
            If iTU > 0 Then
                If iTU > curImport.cTemplate.iTUnumSpecies.GetUpperBound(0) Then
                    ' Preserve keeps the maxima already found for lower unit ids while the array
                    ' grows to the new id.
                    ReDim Preserve curImport.cTemplate.iTUnumSpecies(iTU)
                End If
                iSP = curImport.cTemplate.cColumns(iCol).cVarItem.iSPid
                If iSP > curImport.cTemplate.iTUnumSpecies(iTU) Then
                    curImport.cTemplate.iTUnumSpecies(iTU) = iSP
                End If
            End If

        Next

        Dim iFirstLine As Integer
        ' enumFileType.none imports nothing but still reaches ShowImport and the re-enabling
        ' below.
        Select Case curImport.eFileType
            Case enumFileType.RGM
                ' Sized one slot larger than the file count, so every stand past the one-at-a-time
                ' phase has a slot; the array is trimmed to the used length after the loop.
                Dim cStandsRGM(curImport.cFiles.GetLength(0)) As clsStand
                AddMsg("Processing " & curImport.cFiles.GetUpperBound(0).ToString("#,0") & " records.", eMsgTyp.info)
                tooProgress.Value = 0
                tooProgress.Maximum = curImport.cFiles.GetLength(0)
                tooProgress.Visible = True
                Application.DoEvents()

                ' iUtilCheck counts stands from -50. Values -49 to -1, the first 49 stands, are
                ' added and refreshed one at a time. From the 50th stand on, it is 0, 1, ... and
                ' is used directly as the index into cStandsRGM. iUntilRefresh controls how often
                ' the progress bar and message pump run.
                Dim iUntilRefresh As Integer = 5
                Dim iUtilCheck As Integer = -50
                Dim iItem As Integer = 0
                'force stands to Stands Tab
                tabsMain.SelectedTab = tabStands
                For Each sF As clsImportFile In curImport.cFiles
                    iItem += 1
                    Dim sContents() As String
                    Dim dSTart As Date = Now
                    Dim ts As TimeSpan

                    ' Keeps retrying the read, pumping messages between attempts, until it
                    ' succeeds or 10 seconds have passed since the first try. This allows for a
                    ' file that is briefly locked.
                    Do
                        Try
                            sContents = File.ReadAllLines(sF.sFilename, System.Text.Encoding.UTF7)
                            Exit Do
                        Catch myEx As Exception
                            ts = (Now - dSTart)
                            If ts.TotalSeconds > 10 Then
                                Dim sMsg As String = "File was not readable after 10 seconds" & vbCrLf & myEx.Message
                                MessageBox.Show(sMsg)
                                ' Continue For leaves both the Catch and the Do loop and moves to
                                ' the next file, so an unreadable file produces no stand.
                                Continue For
                            End If
                            Application.DoEvents()
                        End Try
                    Loop

                    Dim rgmNew As New clsRegime
                    rgmNew.cAppInfo = Nothing


                    ' Splits the full name at the last backslash into a bare file name and a
                    ' folder path that keeps its trailing backslash.
                    Dim iFilenameLen As Integer = sF.sFilename.LastIndexOf("\"c)
                    ' A backslash at index 0 or 1, or none at all, is treated as having no folder,
                    ' and the whole name becomes the file name.
                    If iFilenameLen > 1 Then
                        rgmNew.filename = sF.sFilename.Substring(iFilenameLen + 1)
                        rgmNew.path = sF.sFilename.Substring(0, iFilenameLen + 1)
                    Else
                        rgmNew.filename = sF.sFilename
                        rgmNew.path = ""
                    End If

                    Dim iMDRpresent As Integer = -1
                    Dim iSPSSpresent As Integer = -1
                    LoadRegimeFile(0, rgmNew, sContents, iMDRpresent, iSPSSpresent, iFirstLine)

                    Dim cNewStand As New clsStand
                    cNewStand.cRGM = rgmNew
                    cNewStand.cSource = New clsSource(rgmNew.filename)

                    ' Regime files that carry VELVERO fields supply the stand values directly.
                    ' Otherwise geography comes from the run info and the rest from the TIPSY
                    ' header text.
                    If rgmNew.eBTCfields.GetUpperBound(0) > -1 Then

                        ' eBTCfields and sBTCraw are parallel arrays: each field id is set on the
                        ' stand from the raw text at the same index.
                        For iGeog As Integer = 0 To rgmNew.eBTCfields.GetUpperBound(0)
                            cNewStand.SetValue(rgmNew.eBTCfields(iGeog), rgmNew.sBTCraw(iGeog))
                        Next
                    Else
                        Call GeographyFromStandRun(rgmNew.RunInfo, cNewStand)
                        Call ProcessTIPSYheader(rgmNew, curImport, cNewStand)
                    End If

                    ' Replaces the bare-filename source made above with one built from the full
                    ' path, so stands from same-named files in different folders keep distinct
                    ' sources.
                    cNewStand.cSource = New clsSource(sF.sFilename)

                    cNewStand.LineID = -1
                    If cNewStand Is Nothing = False Then
                        iUtilCheck += 1
                        PrepStand(cNewStand, glbRange)

                        ' Negative values mean the stand is still in the one-at-a-time phase. -49
                        ' is the first stand of the pass, and it becomes the selected item.
                        If iUtilCheck < 0 Then
                            lstStands.cStands.Add(cNewStand)
                            lstStands.RefreshStands()
                            If iUtilCheck = -49 Then lstStands.SetSelectedItem(cNewStand)
                        Else
                            ' Stands from here on wait in the array and join the list in one
                            ' AddRange after the loop.
                            cStandsRGM(iUtilCheck) = cNewStand
                        End If
                    End If

                    ' Fires every 5 files while stands are still added one by one and every 25
                    ' files afterwards. The counter is reset only when it reaches zero.
                    iUntilRefresh -= 1
                    If iUntilRefresh = 0 Then
                        If iUtilCheck < 0 Then
                            iUntilRefresh = 5
                        Else
                            iUntilRefresh = 25
                        End If

                        tooProgress.Value = iItem
                        Application.DoEvents()
                    End If
                Next

                ' A value of 0 or more means the array holds iUtilCheck + 1 stands; the trim drops
                ' the unused Nothing slots before AddRange.
                If iUtilCheck > -1 Then
                    ReDim Preserve cStandsRGM(iUtilCheck)
                    lstStands.cStands.AddRange(cStandsRGM)
                    lstStands.RefreshStands()
                End If

                tooProgress.Visible = False
                tooProgress.Value = 0

                ClearMsg()
            Case enumFileType.TIP
                tooProgress.Value = 0
                ' iC is the last filled index, so ReDim Preserve cStandsTIP(iC) leaves exactly the
                ' stands that were added. If none were, iC stays -1 and the array becomes empty.
                Dim cStandsTIP(curImport.cFiles.GetLength(0)) As clsStand
                Dim iC As Integer = -1
                For Each sFile As clsImportFile In curImport.cFiles
                    Dim cTIP As clsTIP
                    cTIP = LoadTIP(sFile.sFilename)

                    Dim st As clsStand = TIPtoSTAND(cTIP, curImport)
                    st.cSource = New clsSource(sFile.sFilename)
                    st.LineID = -1
                    If st Is Nothing = False Then
                        iC += 1
                        PrepStand(st, glbRange)
                        cStandsTIP(iC) = st
                    End If
                Next
                ReDim Preserve cStandsTIP(iC)
                lstStands.cStands.AddRange(cStandsTIP)
                lstStands.RefreshStands()
                'force stands to Stands Tab
                tabsMain.SelectedTab = tabStands
                ' The first stand of this import is selected, and the guard skips selection when
                ' the list is empty.
                If lstStands.cStands.Count > 0 Then lstStands.SetSelectedItem(cStandsTIP(0))
                Call StandsToTableTIPSY()

            Case enumFileType.DBF, enumFileType.SHP_DBF

                ' Each DBF file is processed in full, including its table refresh and message
                ' clearing, before the next one starts.
                For [iF] As Integer = 0 To curImport.cFiles.GetUpperBound(0)
                    Dim cMapData As clsMap = Nothing
                    ' The map toggle is switched on for every SHP_DBF file. The shapefile is
                    ' opened only when the DBF entry names one, so cMapData can stay Nothing.
                    If curImport.eFileType = enumFileType.SHP_DBF Then
                        If curImport.cFiles([iF]).cDBF.sShpFilename <> "" Then
                            cMapData = OpenShapeFile(Me, curImport.cFiles([iF]).cDBF.sShpFilename)
                        End If
                        tsbStandShowMap.Checked = True
                        tsbStandShowMap.Enabled = True
                    End If

                    Dim DBF As clsDBF = curImport.cFiles([iF]).cDBF
                    Dim cSrc As New clsSource(DBF.sDbfFilename)
                    AddMsg("Processing " & DBF.cRecord.GetUpperBound(0).ToString("#,0") & " records.", eMsgTyp.info)
                    tooProgress.Value = 0
                    tooProgress.Maximum = DBF.cRecord.GetUpperBound(0)
                    tooProgress.Visible = True
                    Application.DoEvents()


                    'force stands to Stands Tab
                    tabsMain.SelectedTab = tabStands

                    ' Same batching as the RGM branch, but the first 99 stands (iUtilCheck -99 to
                    ' -1) are added one at a time, and records for which TextToStand returns
                    ' Nothing do not advance the counter.
                    Dim cStandsRGM(DBF.cRecord.GetLength(0)) As clsStand
                    Dim iUntilRefresh As Integer = 1000
                    Dim iUtilCheck As Integer = -100
                    For iR As Integer = 0 To DBF.cRecord.GetUpperBound(0)
                        Dim cNewStand As clsStand
                        cNewStand = TextToStand(DBF.cRecord(iR).Words, curImport)

                        If cNewStand Is Nothing = False Then

                            iUtilCheck += 1
                            ' LineID is the one-based record number, while the shape lookup below
                            ' uses the zero-based index iR.
                            cNewStand.LineID = iR + 1
                            cNewStand.cSource = cSrc
                            If cMapData Is Nothing = False Then
                                cNewStand.cShape = getShape(cMapData, iR)
                            End If
                            ' In this branch the file type is DBF or SHP_DBF, so the comparison
                            ' with Composer gives False.
                            cNewStand.bComposer = (curImport.eFileType = enumFileType.Composer)

                            If iUtilCheck < 0 Then
                                lstStands.cStands.Add(cNewStand)
                                lstStands.RefreshStands()
                                If iUtilCheck = -99 Then lstStands.SetSelectedItem(cNewStand)
                            Else
                                cStandsRGM(iUtilCheck) = cNewStand
                            End If

                            'For some reason 'age total' is housed in the SMA_AGE variable, check to see if there is no data in the SMA field
                            Dim sSMA As String = cNewStand.GetValue(enumSTANDVARS.SMA, "", False, "")
                            Dim sAge As String
                            ' When SMA has a value, AGE_ATU1STSTAND is filled either from the two
                            ' years or from AGE_TOTAL. With established 1990 and projected 2020
                            ' the age is 30. If either year fails its bound, AGE_TOTAL is copied
                            ' when it is not empty.
                            If sSMA <> "" Then
                                If cNewStand.iYearEstablished > 1500 And cNewStand.iYearProjected > 2000 Then
                                    cNewStand.SetValue(enumSTANDVARS.AGE_ATU1STSTAND, (cNewStand.iYearProjected - cNewStand.iYearEstablished).ToString("0"))
                                Else
                                    sAge = cNewStand.GetValue(enumSTANDVARS.AGE_TOTAL, "", False, "")
                                    If sAge <> "" Then
                                        cNewStand.SetValue(enumSTANDVARS.AGE_ATU1STSTAND, sAge)
                                    End If
                                End If
                            End If

                            ' Counted only for non-null stands, so the progress bar moves every
                            ' 1000 stands, set to the current record index.
                            iUntilRefresh -= 1
                            If iUntilRefresh = 0 Then
                                tooProgress.Value = iR
                                iUntilRefresh = 1000
                                Application.DoEvents()

                            End If
                        End If
                    Next
                    If iUtilCheck > -1 Then
                        ReDim Preserve cStandsRGM(iUtilCheck)
                        lstStands.cStands.AddRange(cStandsRGM)
                        lstStands.RefreshStands()
                    End If
                    ' Runs after each DBF file, not once at the end of the import.
                    Call StandsToTableTIPSY()
                    tooProgress.Visible = False
                    tooProgress.Value = 0
                    ClearMsg()
                Next

            Case enumFileType.BTP, enumFileType.TextFixed, enumFileType.TextDelimited, enumFileType.Tass_Input, enumFileType.Composer
                For Each cFile As clsImportFile In curImport.cFiles
                    ' Starts empty so that a failed read leaves zero lines; the check below then
                    ' shows the "File not found" box for that file.
                    Dim sLines() As String = {}
                    Try
                        ' A file missing from disk falls back to the lines kept from its preview.
                        If File.Exists(cFile.sFilename) Then
                            sLines = File.ReadAllLines(cFile.sFilename)
                        Else
                            sLines = cFile.sPreviewLines
                        End If
                    Catch ex As Exception
                        AddMsg("Error reading file: '" & cFile.sFilename & "' - " & ex.Message, eMsgTyp.err)
                    End Try

                    If sLines.GetUpperBound(0) > -1 Then
                        Dim cSrc As New clsSource(cFile.sFilename)

                        AddMsg("Processing " & sLines.GetUpperBound(0).ToString("#,0") & " lines.", eMsgTyp.info)
                        tooProgress.Value = 0
                        tooProgress.Maximum = sLines.GetUpperBound(0)
                        tooProgress.Visible = True
                        Application.DoEvents()


                        'force stands to Stands Tab
                        tabsMain.SelectedTab = tabStands

                        Dim cStandsRGM(sLines.GetLength(0)) As clsStand
                        Dim iUntilRefresh As Integer = 1000
                        Dim iUtilCheck As Integer = -100
                        ' iFirstRow is one-based, so a value of 1 starts at index 0; header lines
                        ' above it are skipped.
                        For i As Integer = curImport.cTemplate.iFirstRow - 1 To sLines.GetUpperBound(0)
                            If sLines(i) Is Nothing Then Continue For
                            If sLines(i).Trim = "" Then Continue For
                            Dim sLineVar() As String = {}
                            Dim cNewStand As clsStand
                            ' BTP and fixed text are cut by column positions. Delimited,
                            ' Tass_Input and Composer files are cut by the template delimiter.
                            Select Case curImport.eFileType

                                Case enumFileType.BTP, enumFileType.TextFixed
                                    sLineVar = LineToColumnVarsFIXED(sLines(i), curImport.cTemplate.cColumns)
                                Case enumFileType.TextDelimited, enumFileType.Tass_Input, enumFileType.Composer
                                    Dim eDel As enumDelim = curImport.cTemplate.eDelimiter
                                    Select Case eDel
                                        Case enumDelim.TabDelmited
                                            sLineVar = LineToColumnVarsTAB(sLines(i), curImport.cTemplate.cColumns)
                                        Case enumDelim.CSV
                                            sLineVar = LineToColumnVarsCSV(sLines(i), curImport.cTemplate.cColumns)
                                    End Select

                            End Select


                            ' A delimiter other than tab or CSV leaves sLineVar empty, so every
                            ' line is skipped.
                            If sLineVar.GetUpperBound(0) = -1 Then Continue For

                            cNewStand = TextToStand(sLineVar, curImport)

                            ' For TASS input, the parsed fields and the new stand, which may be
                            ' Nothing, are also passed to TSRprecheck.
                            If curImport.eFileType = enumFileType.Tass_Input Then
                                Call TSRprecheck(sLineVar, cNewStand)
                            End If
                            If cNewStand Is Nothing = False Then
                                ' i + 1 is the one-based line number in the file, which counts any
                                ' header rows too.
                                cNewStand.LineID = i + 1
                                cNewStand.cSource = cSrc
                                iUtilCheck += 1
                                cNewStand.bComposer = (curImport.eFileType = enumFileType.Composer)

                                If iUtilCheck < 0 Then
                                    lstStands.cStands.Add(cNewStand)
                                    lstStands.RefreshStands()
                                    If iUtilCheck = -99 Then lstStands.SetSelectedItem(cNewStand)
                                Else
                                    cStandsRGM(iUtilCheck) = cNewStand
                                End If

                                iUntilRefresh -= 1
                                If iUntilRefresh = 0 Then
                                    tooProgress.Value = i
                                    iUntilRefresh = 1000
                                    Application.DoEvents()

                                End If
                            End If
                        Next
                        If iUtilCheck > -1 Then
                            ReDim Preserve cStandsRGM(iUtilCheck)
                            lstStands.cStands.AddRange(cStandsRGM)
                            lstStands.RefreshStands()
                        End If
                        Call StandsToTableTIPSY()
                        AddMsg("Processing complete", eMsgTyp.info)
                        tooProgress.Visible = False
                        tooProgress.Value = 0
                    Else
                        MessageBox.Show("File not found: " & cFile.sFilename)
                    End If
                Next
            Case enumFileType.none
        End Select

        ' Runs for every file type, after every branch, and the processing groups are enabled
        ' again.
        Call ShowImport(Nothing)
        grpProcess.Enabled = True
        grpProcessing.Enabled = True
    End Sub


    ''' <summary>
    ''' Returns one value per template column, in column order. iColumn is a zero-based index into
    ''' the CSV fields. A negative index or one past the last field gives "". For example, on "a, b
    ''' ,c", columns with iColumn 1, -1 and 5 give {"b", "", ""}, each trimmed.
    ''' </summary>
    Friend Function LineToColumnVarsCSV(ln As String, cCols() As clsColumn) As String()
        Dim iMax As Integer = cCols.GetUpperBound(0)
        Dim sVars(iMax) As String
        Dim VarList() As String = {}
        SplitCSV(ln, VarList)
        For iCols As Integer = 0 To cCols.GetUpperBound(0)
            Dim iSplit As Integer = cCols(iCols).iColumn
            If iSplit < 0 Then
                sVars(iCols) = ""
            Else
                If iSplit > VarList.GetUpperBound(0) Then
                    sVars(iCols) = ""
                Else
                    sVars(iCols) = VarList(cCols(iCols).iColumn).Trim
                End If
            End If
        Next
        LineToColumnVarsCSV = sVars
    End Function
    ''' <summary>
    ''' Same column mapping as LineToColumnVarsCSV, with the fields produced by SplitTAB instead of
    ''' SplitCSV.
    ''' </summary>
    Friend Function LineToColumnVarsTAB(ln As String, cCols() As clsColumn) As String()
        Dim iMax As Integer = cCols.GetUpperBound(0)
        Dim sVars(iMax) As String
        Dim VarList() As String = {}
        SplitTAB(ln, VarList)
        For iCols As Integer = 0 To cCols.GetUpperBound(0)
            Dim iSplit As Integer = cCols(iCols).iColumn
            If iSplit < 0 Then
                sVars(iCols) = ""
            Else
                If iSplit > VarList.GetUpperBound(0) Then
                    sVars(iCols) = ""
                Else
                    sVars(iCols) = VarList(cCols(iCols).iColumn).Trim
                End If
            End If
        Next
        LineToColumnVarsTAB = sVars
    End Function
    ''' <summary>
    ''' Treats iFrom and iTo as one-based, inclusive character positions. Columns 3 to 5 of
    ''' "ABCDEFG" give Substring(2, 3) = "CDE". A start past the end of the line or a reversed range
    ''' gives "". An end past the line takes everything from iFrom onwards.
    ''' </summary>
    Friend Function LineToColumnVarsFIXED(ln As String, cCols() As clsColumn) As String()
        Dim iMax As Integer = cCols.GetUpperBound(0)
        Dim sVars(iMax) As String
        For iCols As Integer = 0 To cCols.GetUpperBound(0)
            If cCols(iCols).iFrom > ln.Length Then
                sVars(iCols) = ""
            ElseIf cCols(iCols).iFrom < 0 OrElse cCols(iCols).iTo < cCols(iCols).iFrom Then
                sVars(iCols) = ""
            ElseIf cCols(iCols).iTo > ln.Length Then
                sVars(iCols) = ln.Substring(cCols(iCols).iFrom - 1)
            Else
                sVars(iCols) = ln.Substring(cCols(iCols).iFrom - 1, cCols(iCols).iTo - (cCols(iCols).iFrom - 1)).Trim
            End If
        Next
        LineToColumnVarsFIXED = sVars
    End Function

    Friend Sub ProcessTASSheader()

    End Sub


    ''' <summary>
    ''' Maps a TIPSY species name to its VRI code; names that match no case return "". Under Option
    ''' Compare Text the Select Case match ignores case.
    ''' </summary>
    Friend Function TIPSYspeciesNameToVRI(SpecName As String, eCstInt As enumCstIntFIZ) As String
        Select Case SpecName
            Case "Amabilis fir"
                Return "Ba"
            Case "Subalpine fir"
                Return "Bl"
            Case "Mountain Hemlock"
                Return "Hm"
            Case "Western Larch"
                Return "Lw"
            Case "Western White Pine"
                Return "Pw"
            Case "Ponderosa Pine"
                Return "Py"
            Case "Engelmann Spruce"
                Return "Se"
            Case "Trembling Aspen"
                Return "At"
            Case "Coastal Western Redcedar"
                ' Each coastal/interior variant returns the plain code only when eCstInt matches
                ' its own zone (0 for the coastal names, Interior for the interior names).
                ' Otherwise it returns the code with a c or i suffix.
                If eCstInt = 0 Then Return "Cw" Else Return "Cwc"
            Case "Interior Western Redcedar"
                If eCstInt = enumCstIntFIZ.Interior Then Return "Cw" Else Return "Cwi"
            Case "Red Alder"
                Return "Dr"
            Case "Paper Birch"
                Return "Ep"
            Case "Coastal Douglas-fir"
                If eCstInt = 0 Then Return "Fd" Else Return "Fdc"
            Case "Interior Douglas-fir"
                If eCstInt = enumCstIntFIZ.Interior Then Return "Fd" Else Return "Fdi"
            Case "Coastal Western Hemlock"
                If eCstInt = 0 Then Return "Hw" Else Return "Hwc"
            Case "Interior Western Hemlock"
                If eCstInt = enumCstIntFIZ.Interior Then Return "Hw" Else Return "Hwi"
            Case "Non-Commerical"
                Return "Nc"
            Case "Lodgepole Pine"
                Return "Pl"
            Case "Sitka Spruce"
                Return "Ss"
            Case "White Spruce"
                Return "Sw"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Takes the text after the first sFrom and ends it at the first sTo that follows. For example,
    ''' WordBetween("delay = 2; x", "delay = ", ";") gives "2". A missing sFrom gives "". An empty
    ''' or missing sTo returns everything after sFrom.
    ''' </summary>
    Friend Function WordBetween(ln As String, sFrom As String, sTo As String) As String
        'returns the word found between two words/characters
        If ln.Contains(sFrom) = False Then
            Return ""
        End If
        Dim iStartQ As Integer = ln.IndexOf(sFrom) + sFrom.Length
        Dim sPartial As String = ln.Substring(iStartQ)
        If sTo = "" Then
            Return sPartial
        End If
        If sPartial.Contains(sTo) = False Then
            Return sPartial
        End If
        Dim iEndQ As Integer = sPartial.IndexOf(sTo)
        sPartial = sPartial.Substring(0, iEndQ)
        Return sPartial

    End Function
    ''' <summary>
    ''' Reads the regime header line by line into one default treatment unit on the stand. The unit
    ''' gets establishment values, thinning and species rows; the stand gets geography and OAF
    ''' values. Species detail lines (site curve, stock height, genetic worth) apply to the most
    ''' recently read species row, so they depend on the header order.
    ''' </summary>
    Friend Sub ProcessTIPSYheader(cRGM As clsRegime, curImport As clsImport, ByRef cStand As clsStand)

        Dim cTU As clsTreatmentUnit = cStand.createDefaultTU(enumPNC._default)
        ' The header is split on CR LF only, so lines separated by a bare LF stay joined.
        Dim sHead() As String = cRGM.Header.Split(New String() {Chr(13) & Chr(10)}, StringSplitOptions.None)
        Dim gotGeog As Boolean = False
        Dim iTU As Integer = -1
        Dim iSp As Integer = 0
        Do While iSp < sHead.GetUpperBound(0)
            Dim ln As String = sHead(iSp)
            If ln.Trim = "" Then
                iSp += 1
                Continue Do
            End If
            ' These header labels are matched and ignored, so their lines cannot reach the
            ' Contains tests further down.
            If ln.StartsWith("FLNRORD") = True Then
            ElseIf ln.StartsWith("MOF") = True Then
            ElseIf ln.StartsWith("AGENCY") = True Then
            ElseIf ln.StartsWith("PROJECT") = True Then
                ' Takes 33 characters starting at index 10, which requires the PROJECT line to be
                ' at least 43 characters long.
                cStand.sFeatureID = ln.Substring(10, 33).Trim
            ElseIf ln.Trim.StartsWith("GEOGRAPHY:") = True Then
                Dim iG As Integer = 1
                ' Text after index 13 is split on " / ". When that yields a single part, it is
                ' split on "/" and read from part 0; otherwise part 0 is skipped (iG = 1). With
                ' five " / " parts p0 to p4: p1 is the region, p2 the district, p3 the BEC value
                ' and p4 the partial site series. With three parts, p1 is the region and p2 the
                ' BEC value.
                Dim sParts() As String = ln.Substring(13).Trim.Split(New String() {" / "}, StringSplitOptions.None)
                If sParts.GetUpperBound(0) = 0 Then
                    iG = 0
                    sParts = ln.Substring(13).Trim.Split("/"c)
                End If
                ' When a district part exists, the location from the district replaces the one
                ' from the region, and both the REGION and DISTRICT codes are then taken from it.
                Dim eL As enumLocation = SetLocationRegionName(sParts(iG).Trim)

                If sParts.GetUpperBound(0) > iG + 1 Then
                    eL = SetLocationDistrictName(sParts(iG + 1).Trim)
                    cStand.SetValue(enumSTANDVARS.BEC_SE, sParts(iG + 2).Trim)
                Else
                    cStand.SetValue(enumSTANDVARS.BEC_SE, sParts(iG + 1).Trim)

                End If
                cStand.SetValue(enumSTANDVARS.REGION, LocationRegionCode(eL))
                cStand.SetValue(enumSTANDVARS.DISTRICT, LocationDistrictCode(eL))
                cStand.SetValue(enumSTANDVARS.CUT_CLASS, CStr(cCstIntFIZ(cStand.eCalcCstInt)))
                'partial site series
                If sParts.GetUpperBound(0) > iG + 2 Then
                    ' Uses the first three characters of the part with % removed. A bracketed
                    ' value is rebuilt with its brackets, so "[10%]" becomes "[10", which becomes
                    ' "[10]".
                    Dim sPSiteS As String = sParts(iG + 3).Substring(0, 3).Replace("%", "").Trim
                    If sPSiteS.StartsWith("[") Then
                        cStand.SetValue(enumSTANDVARS.BEC_PSS, "[" & sPSiteS.Replace("[", "").Replace("]", "").Trim & "]")
                    Else
                        cStand.SetValue(enumSTANDVARS.BEC_PSS, sPSiteS)
                    End If
                End If
                gotGeog = True

            ElseIf ln.Trim.StartsWith("ESTABLISHMENT:") = True Then
                ' If no GEOGRAPHY line came before this one, geography is taken from the regime
                ' instead.
                If gotGeog = False Then Call GetGeographyFromRGM(cStand, cRGM)
                Dim sPlantDelay As String = WordBetween(ln, "delay = ", ";")
                cTU.SetValue(enumTUVars.REGEN_DELAY, sPlantDelay)
                ' The density runs up to the next space after the label.
                Dim sDensity As String = WordBetween(ln, "Target Density = ", " ")
                cTU.SetValue(enumTUVars.REGEN_DENSITY, sDensity)
                ' Only the first character inside the first parentheses is kept as the
                ' establishment type.
                Dim sEstType As String = WordBetween(ln, "(", ")").Trim.Substring(0, 1)
                cTU.SetValue(enumTUVars.REGEN_PNC, sEstType) '=P/S/N

            ElseIf ln.Trim.StartsWith("OPERATIONAL") = True Then
                ' Expects the OAF1 label on the next line and its values on the line after; the
                ' third whitespace-separated token is stored. OAF2 follows the same two-line
                ' layout.
                If sHead(iSp + 1).Trim.StartsWith("OAF1") Then
                    Dim sOAF1() As String = sHead(iSp + 2).Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    cStand.SetValue(enumSTANDVARS.OAF1, sOAF1(2))
                    If sHead(iSp + 3).Trim.StartsWith("OAF2") Then
                        Dim sOAF2() As String = sHead(iSp + 4).Trim.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                        cStand.SetValue(enumSTANDVARS.OAF2, sOAF2(2))
                        ' Together with the iSp += 1 at the end of the loop, this moves past the
                        ' four OAF label and value lines.
                        iSp += 4
                    End If
                End If
            ElseIf ln.StartsWith("SPECIES") = True Then
            ElseIf ln.Contains("; Site Index =") = True Then
                'height
                Dim sHeight As String = WordBetween(ln, "% ", ";")
                ' Text in parentheses after the species name is dropped.
                If sHeight.Contains("(") = True Then
                    sHeight = sHeight.Substring(0, sHeight.IndexOf("("c)).Trim
                End If
                Dim sVRIcode As String = ""
                ' Values shorter than four characters are taken as VRI codes already. Longer ones
                ' are treated as names: they go through the TIPSY name table first, then a
                ' case-insensitive search of the cSpeciesVRI list by name.
                If sHeight.Length < 4 Then
                    sVRIcode = sHeight
                Else
                    sVRIcode = TIPSYspeciesNameToVRI(sHeight, cStand.eCalcCstInt)
                    If sVRIcode Is "" Then
                        For Each cSp As clsSpeciesVRI In cSpeciesVRI
                            If String.Compare(cSp.sName, sHeight, True) = 0 Then
                                sVRIcode = cSp.sCode
                                Exit For
                            End If
                        Next
                    End If
                End If
                'SetSite Index
                Dim sSIndex As String = WordBetween(ln, "Site Index = ", "").Trim

                ' Removes a ".00" ending, so "24.00" is stored as "24", while "24.50" is kept as
                ' it is.
                If sSIndex.EndsWith(".00") = True Then sSIndex = sSIndex.Substring(0, sSIndex.Length - 3)
                ' The species percent is read from the first three characters of the line.
                Dim sPercntSite As String = ln.Substring(0, 3).Trim
                ' iTU counts species rows within the single treatment unit, not treatment units.
                ' Each species line fills the next slot, and the array grows when needed.
                iTU += 1

                'create first species
                If cTU.cSpecies.GetUpperBound(0) < iTU Then
                    ReDim Preserve cTU.cSpecies(iTU)
                End If
                If cTU.cSpecies(iTU) Is Nothing Then
                    cTU.cSpecies(iTU) = New clsSpecies
                    cTU.cSpecies(iTU).cTU = cTU
                End If

                cTU.cSpecies(iTU).SetValue(enumSPECIES.SPECIES_CODE, sVRIcode)
                cTU.cSpecies(iTU).SetValue(enumSPECIES.BA_SITE_INDEX, sSIndex)
                cTU.cSpecies(iTU).SetValue(enumSPECIES.SPECIES_POPN_PERCENT, sPercntSite)

            ElseIf ln.Contains("Site curve") = True Then
                Dim sSiteCurve As String = WordBetween(ln, "Site curve: ", "")
                If sSiteCurve.StartsWith("*") = True Then sSiteCurve = sSiteCurve.Substring(1)

                ' The curve is compared only when the species has VRI data. The expected curve is
                ' the plantation curve when the unit's PNC is the default and the natural curve
                ' otherwise, taken for the stand's coastal/interior zone. A different name is
                ' recorded as a Conversion error on the species, and the value read from the
                ' header is not stored.
                If cTU.cSpecies(iTU) Is Nothing = False AndAlso cTU.cSpecies(iTU).cSpecVRI Is Nothing = False Then
                    Dim Def As String = ""
                    If cTU.ePNC = enumPNC._default Then
                        Def = cTU.cSpecies(iTU).cSpecVRI.cSINDEX(cStand.eCalcCstInt).cPlantCurve.sCurveName
                    Else
                        Def = cTU.cSpecies(iTU).cSpecVRI.cSINDEX(cStand.eCalcCstInt).cNatCurve.sCurveName
                    End If
                    If String.Compare(Def, sSiteCurve, True) <> 0 Then
                        cTU.cSpecies(iTU).err.Add("Site Curve changed", "Using different height curve " & sSiteCurve & " default is now " & Def,
                                                  enumErrorType.Conversion, cTU.cSpecies(iTU), 0)
                    End If
                End If

            ElseIf ln.Contains("Top Ht") = True Then
            ElseIf ln.Contains("Stock ht") = True Then
                ' The stock height is the text between the label and "cm"; it goes to the latest
                ' species row.
                Dim sStockHT As String = WordBetween(ln, "Stock ht = ", "cm")
                cTU.cSpecies(iTU).SetValue(enumSPECIES.STOCK_HT, sStockHT)
            ElseIf ln.Contains("Genetic Worth") = True Then
                ' The worth is read up to the "%" sign and its age from between "gain " and "
                ' years"; both go to the latest species row.
                Dim sGeneticWorth As String = WordBetween(ln, "Genetic Worth: ", "%")
                Dim sGW_Age As String = WordBetween(ln, "gain ", " years")
                cTU.cSpecies(iTU).SetValue(enumSPECIES.GENETIC_WORTH, sGeneticWorth)
                cTU.cSpecies(iTU).SetValue(enumSPECIES.GENETIC_WORTH_AGE, sGW_Age)
            ElseIf ln.Contains("Pre-commercial thinning") = True Then
                ' A thinning line marks the unit with PCT = "Y" and stores the number read before
                ' " trees/ha" as the target.
                Dim sTarget As String = WordBetween(ln, "Pre-commercial thinning to ", " trees/ha")
                cTU.SetValue(enumTUVars.PCT, "Y")
                cTU.SetValue(enumTUVars.PCT_TARGET, sTarget)
            End If
            iSp += 1
        Loop

    End Sub


End Class
