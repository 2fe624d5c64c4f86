' Runs a batch job over every input file of the current import. Each row becomes a stand, except
' for regime files, where the whole file becomes one stand. Each stand is calculated, and the
' report chosen in the batch combo is written to output and, optionally, error files. Before any
' row is read, the processing list is filled with a header describing the program, report, range,
' OAFs, settings and input columns, and it can be saved as a timestamped log. Output goes either
' to one custom-named file for all inputs or to a per-input file, as delimited rows, a transposed
' layout, or SQL CREATE TABLE and INSERT scripts. Text is built in two StringBuilders and appended
' to disk in chunks, and the form's groups are disabled for the run and re-enabled at the
' NoProcess label.
Option Compare Text
Imports System.Text
Imports System.IO

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

#Region "Batch Processing"

    ''' <summary>
    ''' Does nothing when there is no current import. All work runs on the UI thread, and the row
    ''' loop calls Application.DoEvents to repaint. The import and process groups are therefore
    ''' disabled first and only re-enabled after NoProcess, while other form events can run between
    ''' chunks.
    ''' </summary>
    Private Sub BatchProcess()
        Dim bSaveChanged As Integer

        If curImport Is Nothing Then Exit Sub
        ' The current iBTCchanges value is kept and written back at NoProcess, so whatever the
        ' batch does to it does not outlast the run.
        bSaveChanged = iBTCchanges

        'check setting
        lstProcessing.Items.Clear()
        ' Custom mode writes every input into one named output file, so its name must exist before
        ' anything starts. Append mode derives names from each input file inside the file loop and
        ' is not checked here.
        If optBatchCustom.Checked = True Then
            If txtBatchFileOutput.Text = "" Then
                MessageBox.Show("A filename for the Output file has not be specified.")
                Exit Sub
            End If
            ' An error file name is required only when error output is ticked; the check trims it,
            ' so a name of only spaces counts as missing.
            If chkBatchError.Checked = True AndAlso txtBatchError.Text.Trim = "" Then
                MessageBox.Show("A filename for the Error file has not be specified.")
                Exit Sub
            End If
        End If

        Dim iLineNumber As Integer
        Dim iTotalErrNumber As Integer
        Dim sIdent As String
        Dim iOutputRows As Integer
        Dim iErrNumber As Integer = 0
        Dim iErrNumberDB As Integer = 0
        Dim sqlID As String = ""
        Dim iSQLrows As Integer = 0
        Dim iSQLrowsErr As Integer = 0
        Dim bSQLBTC As Boolean = False
        ' Starts as the global range. A report with its own override range replaces it below, and
        ' this is the range that PrepStand, CalcStand, calcStandReports and the transposed layout
        ' all receive.
        Dim rOverRide As clsRange = glbRange
        'Lets go
        grpImport2.Enabled = False
        grpImport3.Visible = False
        grpImportColumns.Visible = False
        ' grpProcessing takes the vertical position of the column group it covers, then is moved
        ' horizontally to sit 10 pixels right of grpProcess.
        grpProcessing.Location = grpImportColumns.Location
        grpProcessing.Left = grpProcess.Left + grpProcess.Width + 10
        grpProcess.Enabled = False
        grpProcessing.Visible = True


        lstProcessing.BackColor = Color.LightGoldenrodYellow  'switch color to give a visual cue that it is on again

        Dim sAppend As String
        sAppend = " (64 bit)"
        ' IntPtr.Size is 4 in a 32-bit process and 8 in a 64-bit one, so the label reports the
        ' bitness the process is actually running as, not how the machine is set up.
        If IntPtr.Size = 4 Then
            sAppend = " (32 bit)"
        End If

        lstProcessing.Items.Add("Program:" & vbTab & My.Application.Info.Title & sAppend)
        lstProcessing.Items.Add("Version:" & vbTab & (My.Application.Info.Version.ToString & " " & ProgType).Trim)

        lstProcessing.Items.Add("VerDate:" & vbTab & VersionDate.ToString("MMM d, yyyy"))	'1.2.2
        lstProcessing.Items.Add("SIndex: " & vbTab & SIndexVersionNumber)
        lstProcessing.Items.Add("Started:" & vbTab & Now.ToString("MMM d, yyyy H:mm:ss"))
        lstProcessing.Items.Add("Database:" & vbTab & sDatabaseTitle)
        lstProcessing.Items.Add("")

        Dim sFolder As String = ""
        ' The log goes in the folder of the previewed file. A name without a directory separator
        ' leaves the log in the current directory.
        If curImport.cFilePreview.sFilename.Contains(IO.Path.DirectorySeparatorChar) = True Then
            ' For a preview file at C:\data\in.csv this keeps C:\data\ with its trailing
            ' separator, so the log name can be appended directly.
            sFolder = curImport.cFilePreview.sFilename.Substring(0, curImport.cFilePreview.sFilename.LastIndexOf(IO.Path.DirectorySeparatorChar)) & IO.Path.DirectorySeparatorChar
        Else
            sFolder = ""
        End If
        ' The log name is Log, the date as yyyyMMdd, a T, the time as HHmmss and .txt, so runs
        ' started in different seconds never share a log name.
        Dim sProcessFile As String = sFolder & "Log" & Now.ToString("yyyyMMdd") & "T" & Now.ToString("HHmmss") & ".txt"
        ' With this setting on, the file is written here with only the header lines and again at
        ' NoProcess after processing, so a log exists even when a run stops at a failed file
        ' check.
        If cSettingItems(enumSettings.bOuputVersionInfoFile).bVal = True Then SaveProcessingFile(sProcessFile)

        SetupStatusLog(sProcessFile)

        ' A template must exist because the first row and the per-TU species counts are stored on
        ' it below and read by later steps.
        If curImport.cTemplate Is Nothing Then curImport.cTemplate = New clsImportTemplate

        ' numFirstLine is one-based while the row loops index zero-based arrays from iFirstRow -
        ' 1, so a first line of 3 starts reading at index 2.
        curImport.cTemplate.iFirstRow = numFirstLine.Value


        'Count Species
        ReDim curImport.cTemplate.iTUnumSpecies(0)
        ' Builds iTUnumSpecies so each slot, indexed by TU id, holds the highest species id mapped
        ' for that TU. Columns (TU 2, SP 3), (TU 2, SP 1) and (TU 1, SP 2) give a three-slot array
        ' of 0, 2, 3. Columns without a variable or with TU id 0 or less are ignored.
        For lp As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
            If curImport.cTemplate.cColumns(lp).cVarItem Is Nothing = False Then
                If curImport.cTemplate.cColumns(lp).cVarItem.iTUid > 0 Then
                    ' The array only grows, with ReDim Preserve keeping counts already found, so
                    ' columns can appear in any TU order.
                    If curImport.cTemplate.cColumns(lp).cVarItem.iTUid > curImport.cTemplate.iTUnumSpecies.GetUpperBound(0) Then
                        ReDim Preserve curImport.cTemplate.iTUnumSpecies(curImport.cTemplate.cColumns(lp).cVarItem.iTUid)
                    End If
                    If curImport.cTemplate.cColumns(lp).cVarItem.iSPid > curImport.cTemplate.iTUnumSpecies(curImport.cTemplate.cColumns(lp).cVarItem.iTUid) Then
                        curImport.cTemplate.iTUnumSpecies(curImport.cTemplate.cColumns(lp).cVarItem.iTUid) = curImport.cTemplate.cColumns(lp).cVarItem.iSPid
                    End If
                End If
            End If
        Next


        Dim sqlOut As StringBuilder = New StringBuilder()
        Dim sqlErr As StringBuilder = New StringBuilder()
        Dim sOutputFile As String = ""	'1.3.0.5
        Dim sErrorFile As String = ""	'1.3.0.5
        Dim iMaxOuputRows As Integer = 2500
        Dim sEr As String = ""
        Dim bNoHeader As Boolean = False

        ' Only these file types are processed. Any other type skips straight to NoProcess with
        ' just the program header in the list.
        Select Case curImport.eFileType
            Case enumFileType.BTP, enumFileType.DBF, enumFileType.SHP_DBF, enumFileType.RGM, enumFileType.TextFixed, enumFileType.TextDelimited, enumFileType.Tass_Input, enumFileType.Composer
                Dim cReport As New clsReport
                ' The report definition comes from the batch combo's selected item; every column,
                ' range and output choice below is read from it.
                cReport.cOutputReport = cmbBatchReports.SelectedItem

                Dim bAllTU As Boolean = False
                ' One report column that refers to an entry of the all-columns table is enough to
                ' set bAllTU, which is later passed to CalcStand for every stand.
                For lpCL As Integer = 0 To cReport.cOutputReport.cColumns.GetUpperBound(0)
                    If cReport.cOutputReport.cColumns(lpCL).eAllColumn > enumAllColumn.INVALID Then
                        'All TU, lets do a lot of tu's
                        bAllTU = True
                        Exit For
                    End If
                Next

                ' A report-level override range replaces the global range for the whole run, and
                ' the replacement is what the Range line logs.
                If cReport.cOutputReport.cOverrideRange Is Nothing = False Then rOverRide = cReport.cOutputReport.cOverrideRange
                lstProcessing.Items.Add("Report:" & vbTab & cReport.cOutputReport.sReportName)
                Dim sTmp As String
                For lp2 As Integer = 0 To cReport.cOutputReport.cColumns.GetUpperBound(0)
                    sTmp = cReport.cOutputReport.cColumns(lp2).ToString
                    lstProcessing.Items.Add(sTmp)
                Next
                lstProcessing.Items.Add("")

                lstProcessing.Items.Add("Range:" & vbTab & rOverRide.ToString.Replace(vbTab, "     "))

                lstProcessing.Items.Add("")
                lstProcessing.Items.Add("Utilization Group:" & vbTab & curUtilizationGroup.sName)
                For lp2 As Integer = 0 To curUtilizationGroup.cUItem.GetUpperBound(0)
                    lstProcessing.Items.Add(vbTab & curUtilizationGroup.cUItem(lp2).Comment)
                Next
                lstProcessing.Items.Add("")

                Dim bKeep As Integer() = New Integer(cOAFs.GetUpperBound(0)) {}
                ' Each index stays -1 unless an OAF with the matching stand field is found. The
                ' column loop below appends to the OAF at these indexes, so it relies on the
                ' matching OAF having been found here.
                Dim iOAF1 As Integer = -1 'Search for OAFs
                Dim iOAF2 As Integer = -1
                Dim iOAFAR As Integer = -1
                Dim iOAFDS As Integer = -1
                Dim iOAFDSG As Integer = -1

                ' Excluded OAFs are only marked as such. Included ones start as off and are then
                ' described by their volume-curve filter or by their default setting, giving one
                ' status text per OAF for the log.
                For lp2 As Integer = 0 To cOAFs.GetUpperBound(0)
                    If cOAFs(lp2).bExclude = False Then
                        cOAFs(lp2).tmpStatus = "off"
                        Select Case cOAFs(lp2).eStandField
                            Case enumStandFields.none
                                If cOAFs(lp2).sFilterVolumeCurve.GetUpperBound(0) > -1 Then
                                    cOAFs(lp2).tmpStatus = "'Volume Curve' = " & Join(cOAFs(lp2).sFilterVolumeCurve, ",")
                                End If
                            Case enumStandFields.OAF1
                                iOAF1 = lp2
                                ' For OAF1, OAF2, DSC and DSG, a setting value of 1 is reported as
                                ' off. The ARM default instead counts as off at an integer value
                                ' of 0.
                                If cSettingItems(enumSettings.DefaultOAF1).dVal = 1 Then
                                    cOAFs(lp2).tmpStatus = "Default off"
                                Else
                                    cOAFs(lp2).tmpStatus = "Default " & cSettingItems(enumSettings.DefaultOAF1).getString
                                End If
                            Case enumStandFields.OAF2
                                iOAF2 = lp2
                                If cSettingItems(enumSettings.DefaultOAF2).dVal = 1 Then
                                    cOAFs(lp2).tmpStatus = "Default Off"
                                Else
                                    cOAFs(lp2).tmpStatus = "Default " & cSettingItems(enumSettings.DefaultOAF2).getString
                                End If
                            Case enumStandFields.OAFarm
                                iOAFAR = lp2
                                If cSettingItems(enumSettings.eDefaultARM).iVal = 0 Then
                                    cOAFs(lp2).tmpStatus = "Default Off"
                                Else
                                    cOAFs(lp2).tmpStatus = "Default " & cSettingItems(enumSettings.eDefaultARM).getString
                                End If
                            Case enumStandFields.OAFdsc
                                iOAFDS = lp2
                                If cSettingItems(enumSettings.DefaultDSC).dVal = 1 Then
                                    cOAFs(lp2).tmpStatus = "Default Off"
                                Else
                                    cOAFs(lp2).tmpStatus = "Default " & cSettingItems(enumSettings.DefaultDSC).getString
                                End If
                            Case enumStandFields.OAFdsg
                                iOAFDSG = lp2
                                If cSettingItems(enumSettings.DefaultDSG).dVal = 1 Then
                                    cOAFs(lp2).tmpStatus = "Default Off"
                                Else
                                    cOAFs(lp2).tmpStatus = "Default " & cSettingItems(enumSettings.DefaultDSG).getString
                                End If

                        End Select
                    Else
                        cOAFs(lp2).tmpStatus = "- Excluded -"
                    End If
                Next
                ' Only processed columns whose variable has an OAF field type add a Reading note,
                ' so the log shows both the default and the input column the value is taken from.
                For lp As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
                    If curImport.cTemplate.cColumns(lp).bProcess = True AndAlso curImport.cTemplate.cColumns(lp).cVarItem Is Nothing = False Then
                        Select Case curImport.cTemplate.cColumns(lp).cVarItem.cFieldType.ID
                            Case enumSysFieldType.OAF1
                                cOAFs(iOAF1).tmpStatus &= " / Reading '" & curImport.cTemplate.cColumns(lp).cVarItem.sName & "'"
                            Case enumSysFieldType.OAF2
                                cOAFs(iOAF2).tmpStatus &= " / Reading '" & curImport.cTemplate.cColumns(lp).cVarItem.sName & "'"
                            Case enumSysFieldType.OAFarm
                                cOAFs(iOAFAR).tmpStatus &= " / Reading '" & curImport.cTemplate.cColumns(lp).cVarItem.sName & "'"
                            Case enumSysFieldType.OAFdsc
                                cOAFs(iOAFDS).tmpStatus &= " / Reading '" & curImport.cTemplate.cColumns(lp).cVarItem.sName & "'"
                            Case enumSysFieldType.OAFdsg
                                cOAFs(iOAFDSG).tmpStatus &= " / Reading '" & curImport.cTemplate.cColumns(lp).cVarItem.sName
                            Case Else

                        End Select
                    End If
                Next

                lstProcessing.Items.Add("OAFs:")
                'List all the OAFs codes found
                For lp As Integer = 0 To cOAFs.GetUpperBound(0)
                    lstProcessing.Items.Add(cOAFs(lp).sCode & vbTab & cOAFs(lp).tmpStatus)
                Next

                lstProcessing.Items.Add("")
                ' The BEC rule text is fixed wording, listed only when the setting to derive
                ' Coast/Interior from BEC is on.
                If cSettingItems(enumSettings.CalculateCstIntfromBEC).bVal = True Then	'1.1.0.7	
                    lstProcessing.Items.Add("Coast/Interior from BEC:")

                    'Create BEC conversion list...
                    lstProcessing.Items.Add(vbTab & "CWH, CDF, or MH = 'Coast'")
                    lstProcessing.Items.Add(vbTab & "else = 'Interior'")
                    lstProcessing.Items.Add("")
                End If
                Dim sGWcols As String = ""
                Dim sSHcols As String = ""
                ' Gathers the processed species-section columns mapped to genetic worth or stock
                ' height, comma separated (for example "GW1, GW2"), so the log can name where
                ' those values are read from.
                For lp As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
                    If curImport.cTemplate.cColumns(lp).bProcess = True AndAlso curImport.cTemplate.cColumns(lp).cVarItem Is Nothing = False AndAlso curImport.cTemplate.cColumns(lp).cVarItem.cFieldType.eFieldSect = enumFieldSect.Species Then
                        Select Case curImport.cTemplate.cColumns(lp).cVarItem.cFieldType.ID
                            Case enumSysFieldType.SINDEX_gw	'added 1.3.0.3
                                If sGWcols <> "" Then sGWcols &= ", "
                                sGWcols &= curImport.cTemplate.cColumns(lp).sName
                            Case enumSysFieldType.STOCKHEIGHT	'1.1.0.7
                                If sSHcols <> "" Then sSHcols &= ", "
                                sSHcols &= curImport.cTemplate.cColumns(lp).sName
                        End Select
                    End If
                Next lp

                lstProcessing.Items.Add("Genetic Worth:")
                If sGWcols <> "" Then lstProcessing.Items.Add(vbTab & "Importing from: " & sGWcols.ToString)
                ' -1 means ZENLANIA defaults and 0 means off. Any other value is a percentage
                ' shown to one decimal, e.g. 12.5 gives "12.5%".
                Select Case cSettingItems(enumSettings.GenWorthtGainDefault).dVal
                    Case -1
                        lstProcessing.Items.Add(vbTab & "Default Genetic Worth: ZENLANIA defaults")
                    Case 0
                        lstProcessing.Items.Add(vbTab & "Default Genetic Worth: off")
                    Case Else
                        lstProcessing.Items.Add(vbTab & "Default Genetic Worth: " & cSettingItems(enumSettings.GenWorthtGainDefault).dVal.ToString("0.0") & "%")
                End Select

                lstProcessing.Items.Add("")
                lstProcessing.Items.Add("Stock Height:")
                If sSHcols <> "" Then lstProcessing.Items.Add(vbTab & "Importing from: " & sSHcols.ToString)
                lstProcessing.Items.Add(vbTab & "Default Stock Height: ZENLANIA defaults")

                lstProcessing.Items.Add("")
                lstProcessing.Items.Add("Settings:")
                'Report settings of concern
                For lp As Integer = 0 To cSettingItems.GetUpperBound(0)
                    lstProcessing.Items.Add(vbTab & cSettingItems(lp).ToString)
                Next
                lstProcessing.Items.Add("")
                lstProcessing.Items.Add("Input Columns:")
                ' Each input column is logged with what it maps to. TU id 2, name Height, species
                ' id 3 and units m log as "TU2 - Height 3 (m)". Unprocessed or unmapped columns
                ' show "- ignore -".
                For lp As Integer = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
                    Dim sMGMT As String = ""
                    If curImport.cTemplate.cColumns(lp).bProcess = True AndAlso curImport.cTemplate.cColumns(lp).cVarItem Is Nothing = False Then
                        If curImport.cTemplate.cColumns(lp).cVarItem.iTUid > 0 Then sMGMT = "TU" & curImport.cTemplate.cColumns(lp).cVarItem.iTUid.ToString("0") & " - "
                        sMGMT &= curImport.cTemplate.cColumns(lp).cVarItem.sName
                        If curImport.cTemplate.cColumns(lp).cVarItem.iSPid > 0 Then sMGMT &= " " & curImport.cTemplate.cColumns(lp).cVarItem.iSPid.ToString("0")
                        If curImport.cTemplate.cColumns(lp).cVarItem.cFieldType.sUnits <> "" Then sMGMT &= " (" & curImport.cTemplate.cColumns(lp).cVarItem.cFieldType.sUnits & ")"
                    Else
                        sMGMT = "- ignore -"
                    End If
                    lstProcessing.Items.Add(curImport.cTemplate.cColumns(lp).sName & vbTab & sMGMT)
                Next
                lstProcessing.Items.Add("")

                ' A fresh data holder for the run. calcStandReports receives this report for each
                ' stand, and the output code then reads dataStand.data, whose second dimension
                ' sets how many formats and values each row has.
                cReport.dataStand = New clsData
                ' iLineNumber counts stands over all input files, iTotalErrNumber sums input
                ' errors over the run, and iNumError is handed to the error writers and shown as
                ' the warning count.
                iLineNumber = 0
                iTotalErrNumber = 0
                Dim iNumError As Integer = 0
                Dim bSkipOutputSet As Boolean = False
                iOutputRows = 0

                'based on delimiter, create necessary bits if custom
                Dim sOutputDelim As Char
                ' CSV and SQL output both use a comma. Any other setting falls back to a space,
                ' which also controls whether commas are stripped from number formats below.
                Select Case cSettingItems(enumSettings.eOutputDelim).iVal
                    Case enumOutputDelim.CSV
                        sOutputDelim = ","c
                    Case enumOutputDelim.TabDelmited
                        sOutputDelim = vbTab
                    Case enumOutputDelim.SQL
                        sOutputDelim = ","c
                    Case Else
                        'error!
                        sOutputDelim = " "c
                End Select

                Dim sLineOutputs As String = ""
                Dim sLineErrors As String = ""
                'now create a filename..
                If optBatchCustom.Checked = True Then
                    ' In custom mode one output file serves every input file, so it is checked and
                    ' set up once, before the file loop.
                    sOutputFile = txtBatchFileOutput.Text
                    'write out the report name in the log.
                    lstProcessing.Items.Add("Creating:" & vbTab & sOutputFile)

                    iOutputRows = 0
                    sOutputFile = txtBatchFileOutput.Text
                    ' ReadWriteCheck returns an empty string when the file can be used and a
                    ' message otherwise. In custom mode a failure jumps to NoProcess, so no input
                    ' file is read at all.
                    sEr = ReadWriteCheck(sOutputFile)
                    If sEr <> "" Then
                        lstProcessing.Items.Add(sEr)
                        lstProcessing.Items.Add("FAILED:" & vbTab & sOutputFile)
                        GoTo NoProcess
                    End If
                    ' The returned text is kept and passed to ShowStatusOutput for every later
                    ' progress update of this output file.
                    sLineOutputs = SetupStatusOuput(sOutputFile)


                    ' Asks the file loop to build the SQL table header during the first input file
                    ' only. The flag is cleared after that, so custom mode writes one CREATE TABLE
                    ' for all inputs.
                    bSkipOutputSet = True

                    ' Only the transposed layout gets a column header here. Append mode writes
                    ' transposed and standard headers for each file inside the loop.
                    If cReport.cOutputReport.eReportType = enumReportType.transposed Then
                        CreateReportTransposedColumnHeader(sqlOut, cReport, rOverRide, sOutputDelim)   '1.2.2
                    End If
                    ' Without error output ticked, sLineErrors stays empty in custom mode, and
                    ' every later error-file write is skipped.
                    If chkBatchError.Checked = True Then
                        sErrorFile = txtBatchError.Text
                        sEr = ReadWriteCheck(sErrorFile)
                        If sEr <> "" Then
                            lstProcessing.Items.Add(sEr)
                            lstProcessing.Items.Add("FAILED:" & vbTab & sErrorFile)
                            GoTo NoProcess
                        Else
                            lstProcessing.Items.Add("Creating:" & vbTab & sErrorFile)
                            sLineErrors = SetupStatusError(sErrorFile)

                        End If
                    End If

                End If

                ' Each input file is handled in turn; a missing file is logged and skipped without
                ' stopping the batch.
                For Each cFile In curImport.cFiles  'each file to be processed
                    Dim iLineOutputs As Integer = 0
                    Dim iBatchLines As Integer = 0

                    If File.Exists(cFile.sFilename) = False Then
                        lstProcessing.Items.Add("File Not found:" & vbTab & cFile.sFilename)
                        Continue For
                    End If

                    If optBatchAppend.Checked = True Then
                        ' The output name is derived from the input file name, the output suffix
                        ' setting and the delimiter setting, giving every input its own output
                        ' file.
                        sOutputFile = CreateFilenameAppend(cFile.sFilename, cSettingItems(enumSettings.sOutputOutAppend).sValue, cSettingItems(enumSettings.eOutputDelim).iVal)
                        sEr = ReadWriteCheck(sOutputFile)
                        If sEr <> "" Then
                            lstProcessing.Items.Add(sEr)
                            lstProcessing.Items.Add("FAILED:" & vbTab & sOutputFile)
                            ' In append mode a failed check skips only this input file, unlike
                            ' custom mode, which abandons the run.
                            Continue For
                        Else
                            lstProcessing.Items.Add("Creating:" & vbTab & sOutputFile)
                        End If
                        ' Reset for each file, so the Complete line counts this file's rows.
                        ' Custom mode never resets it, so there the count accumulates over all
                        ' inputs.
                        iOutputRows = 0
                        sLineOutputs = SetupStatusOuput(sOutputFile)

                        ' Set again per file so each appended output file receives its own SQL
                        ' table header.
                        bSkipOutputSet = True
                        If cReport.cOutputReport.eReportType = enumReportType.transposed Then
                            CreateReportTransposedColumnHeader(sqlOut, cReport, rOverRide, sOutputDelim)	'1.2.2
                        ElseIf cReport.cOutputReport.eReportType = enumReportType.standard Then
                            CreateReportColumnHeader(sqlOut, cReport, sOutputDelim)
                        End If

                        If chkBatchError.Checked = True Then
                            sErrorFile = CreateFilenameAppend(cFile.sFilename, cSettingItems(enumSettings.sOutputErrAppend).sValue, cSettingItems(enumSettings.eOutputDelim).iVal)   '1.2.2
                            sEr = ReadWriteCheck(sErrorFile)
                            If sEr <> "" Then
                                lstProcessing.Items.Add(sEr)
                                lstProcessing.Items.Add("FAILED:" & vbTab & sErrorFile)
                                ' A failed error file also skips this input, although its output
                                ' file has already been checked and set up.
                                Continue For
                            Else
                                lstProcessing.Items.Add("Creating:" & vbTab & sErrorFile)
                                sLineErrors = SetupStatusError(sErrorFile)
                            End If
                        Else
                            sLineErrors = SetupStatusError("")
                        End If
                    End If

                    ' The identifier type name becomes the first heading of the delimited error
                    ' file header.
                    sIdent = GetIdentType(cReport.cOutputReport.eIdentifier)


                    If bSkipOutputSet = True Then
                        Select Case cReport.cOutputReport.eReportType
                            Case enumReportType.databaseByStand, enumReportType.databaseByTreatmentUnit, enumReportType.databaseByConDec, enumReportType.databaseByEachSpecies
                                ' Switches flushing to SQL mode, where output reaches disk in
                                ' INSERT chunks of dbRowMax rows rather than every iMaxOuputRows
                                ' stands.
                                bSQLBTC = True
                                iErrNumber = 0
                                ' The table name is picked by the report type's underlying integer
                                ' value, so the name each database report gets depends on its
                                ' position in that enumeration.
                                Dim aSQL As String() = {"", "", "VELVERO_STAND", "VELVERO_TREATMENTUNTI", "VELVERO_CONDEC", "VELVERO_SPECIES", "VELVERO_TRANSPOSED"}
                                sqlOut.AppendLine("CREATE TABLE " & aSQL(cReport.cOutputReport.eReportType) & "(")
                                sqlOut.AppendLine("    StandID         INTEGER      Not NULL,")
                                sqlOut.AppendLine("    RowID           INTEGER      Not NULL,")
                                Dim eIdent As enumOutputIdentifier = cReport.cOutputReport.eIdentifier
                                ' A report set to use the first ID column takes the identifier
                                ' type from the import template instead.
                                If eIdent = enumOutputIdentifier.FirstIDcolumn Then eIdent = curImport.cTemplate.eFirstOutputIdentifier

                                If cReport.cOutputReport.bUseIntegerStandID = True Then
                                    ' The identifier column's SQL type follows bUseIntegerStandID,
                                    ' and its name is padded so the type starts 16 characters in.
                                    ' A 6-character name gets 10 spaces.
                                    sqlOut.AppendLine("    " & sOutputFieldName(eIdent) & Space(16 - sOutputFieldName(eIdent).Length) & "INTEGER      Not NULL,")
                                Else
                                    sqlOut.AppendLine("    " & sOutputFieldName(eIdent) & Space(16 - sOutputFieldName(eIdent).Length) & "VARCHAR(31)  Not NULL,")
                                End If
                                ' The error table repeats the first three key columns of the
                                ' output table, followed by fixed text columns for the error's
                                ' type, title, details and section.
                                sqlErr.AppendLine("CREATE TABLE VELVERO_ERROR (")
                                sqlErr.AppendLine("    StandID         INTEGER      Not NULL,")
                                sqlErr.AppendLine("    RowID           INTEGER      Not NULL,")
                                If cReport.cOutputReport.bUseIntegerStandID = True Then
                                    sqlErr.AppendLine("    " & sOutputFieldName(eIdent) & Space(16 - sOutputFieldName(eIdent).Length) & "INTEGER      Not NULL,")
                                Else
                                    sqlErr.AppendLine("    " & sOutputFieldName(eIdent) & Space(16 - sOutputFieldName(eIdent).Length) & "VARCHAR(31)  Not NULL,")
                                End If
                                sqlErr.AppendLine("    ErrType         VARCHAR(1)   Not NULL,")
                                sqlErr.AppendLine("    Title           VARCHAR(100) Not NULL,")
                                sqlErr.AppendLine("    Details         VARCHAR(500) Not NULL,")
                                sqlErr.AppendLine("    Section         VARCHAR(20)  Not NULL")
                                sqlErr.AppendLine(");")
                                sqlErr.AppendLine()
                                sqlErr.AppendLine()
                                'need to create title line
                                dbInsertErr = "INSERT INTO VELVERO_ERROR (StandID,RowID," & sOutputFieldName(eIdent) & ",ErrType,Title,Details,Section) VALUES "
                                ' The INSERT header is kept in dbInsertErr so it can be appended
                                ' again in custom mode after each input file's error statement is
                                ' closed.
                                sqlErr.AppendLine(dbInsertErr)
                                iSQLrowsErr = 0
                                ' The INSERT column list starts with the three key columns and
                                ' gains the extra key columns of treatment-unit, condec and
                                ' species tables below, matching their CREATE TABLE lines.
                                Dim sTitleVal As String = "StandID,RowID," & sOutputFieldName(eIdent)
                                Select Case cReport.cOutputReport.eReportType	'1.1.0.5
                                    Case enumReportType.databaseByTreatmentUnit
                                        sqlOut.AppendLine("    TU              VARCHAR(10)  Not NULL,")
                                        sTitleVal &= ",TU"
                                    Case enumReportType.databaseByConDec
                                        sqlOut.AppendLine("    TU              VARCHAR(10)  Not NULL,")
                                        sqlOut.AppendLine("    ConDec          VARCHAR(1)   Not NULL,")
                                        sTitleVal &= ",TU,ConDec"
                                    Case enumReportType.databaseByEachSpecies
                                        sqlOut.AppendLine("    TU              VARCHAR(10)  Not NULL,")
                                        sqlOut.AppendLine("    Species         VARCHAR(3)   Not NULL,")
                                        sTitleVal &= ",TU,Species"
                                End Select

                                ' Suffix tables indexed by each column's eUtil and eSpec values;
                                ' index 0 adds no suffix.
                                Dim aTtlUtil As String() = {"", "_000", "_125", "_175"}
                                Dim aTtlCD As String() = {"", "_Conifer", "_Deciduous", "_NonCom"}


                                sqlID = "INSERT INTO " & aSQL(cReport.cOutputReport.eReportType) & " (" & sTitleVal
                                ' Each report column becomes a REAL column named from its two
                                ' headers. A header starting with [ takes the default from the
                                ' all-columns table, and placeholders in the second header are
                                ' replaced before the two are joined.
                                For lp As Integer = 0 To cReport.cOutputReport.cColumns.GetUpperBound(0)
                                    Dim sDB1 As String = cReport.cOutputReport.cColumns(lp).sColHeader1.Trim
                                    If sDB1.StartsWith("[") Then sDB1 = cAllColumns(cReport.cOutputReport.cColumns(lp).eAllColumn).sHeader1.Trim
                                    Dim sDB2 As String = cReport.cOutputReport.cColumns(lp).sColHeader2.Trim
                                    If sDB2.StartsWith("[") Then sDB2 = cAllColumns(cReport.cOutputReport.cColumns(lp).eAllColumn).sHeader2.Trim
                                    If sDB2.ToLower.Contains("{condec}") Then
                                        sDB2 = sDB2.Replace("{condec}", aTtlCD(cReport.cOutputReport.cColumns(lp).eSpec) & " ")
                                    End If

                                    If sDB2.ToLower.Contains("{utiliz}") Then
                                        sDB2 = sDB2.Replace("{utiliz}", aTtlUtil(cReport.cOutputReport.cColumns(lp).eUtil) & " ")
                                    End If
                                    If sDB2.ToLower.Contains("{oaf}") Then	'1.1.0.5
                                        ' An unset OAF id of -1 and an id past the OAF list each
                                        ' get their own placeholder text, so the column still gets
                                        ' a name.
                                        If cReport.cOutputReport.cColumns(lp).iOAFid = -1 Then
                                            'error!
                                            sDB2 = sDB2.Replace("{oaf}", "OAF? ")
                                        Else
                                            If cReport.cOutputReport.cColumns(lp).iOAFid > cOAFs.GetUpperBound(0) Then
                                                'error
                                                sDB2 = sDB2.Replace("{oaf}", "Error ")
                                            Else
                                                sDB2 = sDB2.Replace("{oaf}", cOAFs(cReport.cOutputReport.cColumns(lp).iOAFid).sName & " ")
                                            End If

                                        End If
                                    End If

                                    sDB2 = sDB2.Trim
                                    sDB1 &= sDB2    'basically ConDec1 _ Value
                                    ' With header1 Vol and header2 "{condec}{utiliz}", eSpec 1 and
                                    ' eUtil 2 give "Vol_Conifer _125", which the space removal
                                    ' turns into Vol_Conifer_125. Commas then become underscores.
                                    sDB1 = sDB1.Replace(" ", "")
                                    sDB1 = sDB1.Replace(","c, "_"c)
                                    sqlID &= "," & sDB1
                                    sqlOut.Append("    " & sDB1)
                                    ' Max(1, ...) keeps at least one space before REAL, so names
                                    ' of 16 characters or more stay separated from the type.
                                    sqlOut.Append(Space(System.Math.Max(1, 16 - sDB1.Length)))
                                    sqlOut.Append("REAL         Not NULL")
                                    ' The last column gets no comma, so the list is valid before
                                    ' the closing ");".
                                    If lp <> cReport.cOutputReport.cColumns.GetUpperBound(0) Then
                                        sqlOut.Append(",")	'This is different from VELVERO
                                    End If
                                    sqlOut.AppendLine()
                                Next
                                sqlOut.AppendLine(");")
                                sqlOut.AppendLine()
                                sqlOut.AppendLine()
                                ' sqlID ends in VALUES. It is written once now and again each time
                                ' a full INSERT chunk is flushed.
                                sqlID &= ") VALUES "
                                sqlOut.AppendLine(sqlID)
                                iSQLrows = 0
                        End Select
                        ' Once per output file: custom mode's later input files add to this one.
                        bSkipOutputSet = False
                    End If
                    'Set a blank
                    Dim sNullTransRow As String = ""
                    ' Empty by default, so a failed read leaves iInputRowMax at -1 and the row
                    ' loop does not run for that file.
                    Dim aInputRows As String() = {}

                    Dim iInputRowMax As Integer = -1
                    Dim cStand As clsStand = Nothing

                    Select Case curImport.eFileType
                        Case enumFileType.DBF, enumFileType.SHP_DBF
                            ' DBF and shape-DBF records are already held on the file object, so
                            ' their rows are indexed directly rather than read here.
                            iInputRowMax = cFile.cDBF.cRecord.GetUpperBound(0)
                        Case enumFileType.BTP, enumFileType.TextFixed, enumFileType.TextDelimited, enumFileType.Tass_Input, enumFileType.Composer
                            'all these text based types have the file read into a SYS array once.
                            Try
                                ' A read failure shows a message, adds an error line and logs it,
                                ' and processing continues with the next input file.
                                aInputRows = File.ReadAllLines(cFile.sFilename)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message, "Reading Batch Input File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                sqlErr.AppendLine("ERROR" & sOutputDelim & "Reading Batch Input File" & sOutputDelim & ex.Message)
                                lstProcessing.Items.Add("ERROR:" & vbTab & ex.Message)
                            End Try
                            iInputRowMax = aInputRows.GetUpperBound(0)
                        Case enumFileType.RGM
                            'filewise read one at a time
                            iInputRowMax = curImport.cTemplate.iFirstRow - 1
                            Try
                                ' Regime files are read with UTF-7 encoding, whereas the other
                                ' text types use ReadAllLines' default decoding.
                                aInputRows = File.ReadAllLines(cFile.sFilename, System.Text.Encoding.UTF7)
                            Catch ex As Exception
                                MessageBox.Show(ex.Message, "Reading Batch Input File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                sqlErr.AppendLine("ERROR" & sOutputDelim & "Reading Batch Input File" & sOutputDelim & ex.Message)
                                lstProcessing.Items.Add("ERROR:" & vbTab & ex.Message)
                            End Try
                            Dim crgm As clsRegime = New clsRegime()	'this is the file as a whole
                            crgm.cAppInfo = Nothing
                            ' Splits at the last backslash: C:\runs\a.rgm gives file a.rgm and
                            ' path C:\runs\ with the separator kept. A backslash at index 0 or 1
                            ' is treated as no path.
                            Dim iAt As Integer = cFile.sFilename.LastIndexOf("\"c)	'Carve up file
                            If iAt > 1 Then	'	filename passed is a path split filename from path
                                crgm.filename = cFile.sFilename.Substring(iAt + 1)
                                crgm.path = cFile.sFilename.Substring(0, iAt + 1)
                            Else
                                'has no path, is just a filename
                                crgm.filename = cFile.sFilename
                                crgm.path = ""
                            End If

                            Dim iStart As Integer = -1
                            Dim iEnd As Integer = -1
                            Dim iLoadError As Integer
                            ' Parses the lines into crgm; the start, end and error values it
                            ' returns are not read again in this method.
                            LoadRegimeFile(0, crgm, aInputRows, iStart, iEnd, iLoadError)

                            'Create a stand to parse into.
                            cStand = New clsStand()
                            ' The stand keeps the parsed regime and a source named after the file,
                            ' so reports can refer back to it.
                            cStand.cRGM = crgm
                            cStand.cSource = New clsSource(crgm.filename)
                            ' Stand values come straight from VELVERO fields when the regime file has
                            ' them. Otherwise they are derived from the run info and header.
                            If crgm.eBTCfields.GetUpperBound(0) > -1 Then
                                For lp As Integer = 0 To crgm.eBTCfields.GetUpperBound(0)
                                    ' Each VELVERO field is set from its raw text at the same
                                    ' index, so eBTCfields and sBTCraw must line up one to one.
                                    cStand.SetValue(crgm.eBTCfields(lp), crgm.sBTCraw(lp))
                                Next
                            Else
                                GeographyFromStandRun(crgm.RunInfo, cStand)
                                ProcessTIPSYheader(crgm, curImport, cStand)
                            End If

                            ' A LineID of -1 marks a stand built from a whole file rather than
                            ' from one input row.
                            cStand.LineID = -1
                            If cStand Is Nothing = False Then
                                ' PrepStand applies the run's range to the regime stand before the
                                ' row loop calculates it.
                                PrepStand(cStand, rOverRide)	'added 1.1.1.0	
                            End If
                    End Select

                    tooProgress.Visible = True
                    tooProgress.Maximum = (iInputRowMax + 1) - (curImport.cTemplate.iFirstRow - 1)
                    For lpR As Integer = curImport.cTemplate.iFirstRow - 1 To iInputRowMax
                        'Read file

                        Select Case curImport.eFileType
                            Case enumFileType.BTP, enumFileType.TextFixed, enumFileType.TextDelimited, enumFileType.Tass_Input, enumFileType.Composer
                                'check if the row is null (ie could be a blank line here.).  Only in the text files, not DBF. (done below)
                                If aInputRows(lpR) Is Nothing OrElse aInputRows(lpR).Trim = "" Then Continue For
                        End Select

                        Dim aR As String() = {}


                        Select Case curImport.eFileType
                            Case enumFileType.DBF, enumFileType.SHP_DBF
                                ' A DBF record with no words is treated as a blank row and
                                ' skipped.
                                aR = cFile.cDBF.cRecord(lpR).Words
                                If aR.GetUpperBound(0) = -1 Then Continue For 'skip blank rows	'rev 1.0.2
                            Case enumFileType.BTP, enumFileType.TextFixed
                                ' Fixed-width rows are cut into column values by the template
                                ' columns; an empty result means nothing usable, so the row is
                                ' skipped.
                                aR = LineToColumnVarsFIXED(aInputRows(lpR), curImport.cTemplate.cColumns)
                                If aR.GetUpperBound(0) = -1 Then Continue For
                            Case enumFileType.TextDelimited, enumFileType.Tass_Input, enumFileType.Composer
                                ' A delimiter setting other than tab or CSV leaves aR empty, so
                                ' every such row is skipped.
                                Select Case curImport.cTemplate.eDelimiter
                                    Case enumDelim.TabDelmited
                                        aR = LineToColumnVarsTAB(aInputRows(lpR), curImport.cTemplate.cColumns)
                                    Case enumDelim.CSV
                                        aR = LineToColumnVarsCSV(aInputRows(lpR), curImport.cTemplate.cColumns)
                                End Select
                                If aR.GetUpperBound(0) = -1 Then Continue For
                            Case enumFileType.RGM
                                'nothing here, the regime file was read above this loop
                        End Select

                        Select Case curImport.eFileType
                            Case enumFileType.RGM
                                'nothing happens
                            Case Else
                                ' Each text or DBF row builds a new stand from its column values.
                                ' TASS input also gets a TSR precheck, whose count feeds the skip
                                ' test below.
                                cStand = TextToStand(aR, curImport)
                                If curImport.eFileType = enumFileType.Tass_Input Then
                                    TSRprecheck(aR, cStand)
                                End If
                                ' LineID keeps the zero-based row index, while the error writers
                                ' receive lpR + 1 as a one-based row number.
                                cStand.LineID = lpR
                        End Select

                        If cStand Is Nothing = False Then
                            ' iLineNumber runs over the whole batch, iLineOutputs over this file
                            ' (for the progress bar), and iBatchLines since the last flush.
                            iLineNumber += 1

                            iLineOutputs += 1
                            iBatchLines += 1
                            ' A stand with input or TSR errors is not calculated at all, and those
                            ' counts are added to the run's error total here.
                            Dim bSkip As Boolean = (cStand.err.iErrorCnt + cStand.err.iTSRcnt > 0)
                            iTotalErrNumber += cStand.err.iTSRcnt + cStand.err.iErrorCnt
                            Dim sGetIdent As String = GetIdent(cStand, cReport.cOutputReport.eIdentifier)
                            Dim sRowLine As String() = {}
                            If bSkip = False Then
                                Dim iHeight As Integer = -1
                                ' CalcStand starts from a height of -1 and returns per-species age
                                ' and height data, which calcStandReports uses with the run's
                                ' range to fill the report's data sets.
                                Dim aASR As clsSpeciesAgeHtData() = CalcStand(cStand, rOverRide, iHeight, bAllTU)	'1.1.1.0	
                                calcStandReports(cStand, rOverRide, iHeight, aASR, New clsReport() {cReport})	'1.1.1.0

                                ' Errors found during calculation are summed over the stand, each
                                ' treatment unit and each species. Any of them makes the stand's
                                ' values be left out, though these counts do not join
                                ' iTotalErrNumber.
                                Dim iErrCount As Integer = cStand.err.iErrorCnt
                                For Each cTU In cStand.cTreatmentUnit
                                    iErrCount += cTU.err.iErrorCnt
                                    For Each cSP In cTU.cSpecies
                                        iErrCount += cSP.err.iErrorCnt
                                    Next
                                Next

                                bSkip = (iErrCount > 0)
                            End If

                            If bSkip = False Then
                                'output data
                                ReDim sRowLine(cReport.dataStand.data.GetUpperBound(1))
                                For lpC As Integer = 0 To cReport.dataStand.data.GetUpperBound(1)
                                    sRowLine(lpC) = cReport.cOutputReport.cColumns(lpC).sFormat
                                    If sRowLine(lpC).StartsWith("[") Then sRowLine(lpC) = cAllColumns(cReport.cOutputReport.cColumns(lpC).eAllColumn).sFormat
                                    If sOutputDelim = ","c Then sRowLine(lpC) = sRowLine(lpC).Replace(",", "")
                                Next
                            End If
                            'Aggregate and output line to right file(s)

                            Select Case cReport.cOutputReport.eReportType
                                Case enumReportType.databaseByStand, enumReportType.databaseByTreatmentUnit, enumReportType.databaseByConDec, enumReportType.databaseByEachSpecies
                                    If bSkip = False Then
                                        ' Each database report type writes rows from its own data
                                        ' set: one set for by-stand, or the arrays of per-TU,
                                        ' condec and species sets.
                                        Dim aUse(-1) As clsData
                                        Select Case cReport.cOutputReport.eReportType
                                            Case enumReportType.databaseByStand
                                                aUse = New clsData() {cReport.dataStand}
                                            Case enumReportType.databaseByTreatmentUnit
                                                aUse = cReport.dataTU
                                            Case enumReportType.databaseByConDec
                                                aUse = cReport.dataConDec
                                            Case enumReportType.databaseByEachSpecies
                                                aUse = cReport.dataSpecies
                                        End Select

                                        For Each cD As clsData In aUse
                                            For lpR2 As Integer = 0 To cD.data.GetUpperBound(0)
                                                ' When the INSERT holds dbRowMax rows, it is closed,
                                                ' appended to the file, and a new INSERT header is
                                                ' started. Otherwise, from the second row on, the
                                                ' previous row is closed with "),". The first row of
                                                ' a chunk gets no separator.
                                                If iSQLrows >= dbRowMax Then
                                                    sqlOut.AppendLine(");")
                                                    File.AppendAllText(sOutputFile, sqlOut.ToString)
                                                    sqlOut.Clear()
                                                    sqlOut.AppendLine(sqlID)
                                                    iSQLrows = 0
                                                ElseIf iSQLrows > 0 Then
                                                    sqlOut.AppendLine("),")
                                                End If
                                                ' Reset to 0 for each output file when its CREATE
                                                ' TABLE block is written.
                                                iErrNumber += 1
                                                iSQLrows += 1
                                                ' AddDBident writes the key values for this row,
                                                ' with the running iErrNumber passed as the row
                                                ' number.
                                                AddDBident(cReport, sqlOut, iErrNumber, sGetIdent, cD, sOutputDelim, iLineNumber)

                                                ' The value count comes from dataStand's columns for
                                                ' every data set, so TU, condec and species sets are
                                                ' written with the same number of values.
                                                For lpCL As Integer = 0 To cReport.dataStand.data.GetUpperBound(1)

                                                    sqlOut.Append(sOutputDelim)
                                                    If Double.IsNaN(cD.data(lpR2, lpCL)) Then
                                                        sqlOut.Append(cReport.cOutputReport.sNullValue)
                                                    Else
                                                        ' An empty format appends the Double in its default
                                                        ' text; otherwise the column's format is applied.
                                                        ' NaN values always become the report's null text.
                                                        If sRowLine(lpCL) = "" Then
                                                            sqlOut.Append(cD.data(lpR2, lpCL))
                                                        Else
                                                            sqlOut.Append(cD.data(lpR2, lpCL).ToString(sRowLine(lpCL)))
                                                        End If
                                                    End If

                                                Next
                                                iOutputRows += 1

                                            Next
                                        Next
                                    End If
                                    ' Errors are written for every stand, including skipped ones,
                                    ' when an error file was asked for.
                                    If sLineErrors <> "" Then OutputErrorsDB(cStand, sqlErr, iTotalErrNumber, iNumError, ",", iErrNumberDB, sGetIdent, iLineNumber, iSQLrowsErr, sErrorFile, cReport.cOutputReport)
                                Case enumReportType.transposed	'1.2.2
                                    ' A transposed line starts with the identifier and then lists,
                                    ' for each report column, the value for every range step.
                                    sqlOut.Append(sGetIdent)
                                    If bSkip = False Then
                                        For lpR2 As Integer = 0 To cReport.dataStand.data.GetUpperBound(1)			'columns
                                            For lpC As Integer = 0 To cReport.dataStand.data.GetUpperBound(0)				'row kind of
                                                sqlOut.Append(sOutputDelim)
                                                If Double.IsNaN(cReport.dataStand.data(lpC, lpR2)) Then
                                                    sqlOut.Append(cReport.cOutputReport.sNullValue)
                                                Else
                                                    sqlOut.Append(cReport.dataStand.data(lpC, lpR2).ToString(sRowLine(lpR2)))
                                                End If
                                            Next
                                            ' When the range has more steps than data rows, the
                                            ' last row's value is repeated. With data rows 0 to 2
                                            ' and range steps 0 to 4, steps 3 and 4 repeat row 2.
                                            For lpC As Integer = cReport.dataStand.data.GetUpperBound(0) + 1 To rOverRide.dValues.GetUpperBound(0)
                                                sqlOut.Append(sOutputDelim)
                                                If Double.IsNaN(cReport.dataStand.data(cReport.dataStand.data.GetUpperBound(0), lpR2)) Then
                                                    sqlOut.Append(cReport.cOutputReport.sNullValue)
                                                Else
                                                    sqlOut.Append(cReport.dataStand.data(cReport.dataStand.data.GetUpperBound(0), lpR2).ToString(sRowLine(lpR2)))
                                                End If
                                            Next
                                        Next
                                    Else
                                        ' A skipped stand gets a row of delimiters built once and
                                        ' reused. With data upper bounds 3 and 4 this is 3 × 5 =
                                        ' 15 delimiters.
                                        If sNullTransRow = "" Then sNullTransRow = StrDup(cReport.dataStand.data.GetUpperBound(0) * (cReport.dataStand.data.GetUpperBound(1) + 1), sOutputDelim)
                                        sqlOut.Append(sNullTransRow)
                                    End If
                                    iOutputRows += 1
                                    sqlOut.AppendLine()
                                    OutputErrors(cStand, sqlErr, iTotalErrNumber, iNumError, sOutputDelim, lpR + 1, sGetIdent, iLineNumber)
                                Case enumReportType.standard	'built two betters VELVERO and CSV

                                    ' Each data row becomes one line. A skipped stand still
                                    ' produces a line per row, holding only the identifier.
                                    For lpR2 As Integer = 0 To cReport.dataStand.data.GetUpperBound(0)
                                        ' Under Option Compare Text this test ignores case. When
                                        ' GetIdent returns "??", lines start directly with the
                                        ' values.
                                        If sGetIdent <> "??" Then
                                            sqlOut.Append(sGetIdent)
                                            sqlOut.Append(sOutputDelim)
                                        End If
                                        If bSkip = False Then
                                            For lpCL As Integer = 0 To cReport.dataStand.data.GetUpperBound(1)
                                                If lpCL <> 0 Then sqlOut.Append(sOutputDelim)
                                                If Double.IsNaN(cReport.dataStand.data(lpR2, lpCL)) Then
                                                    sqlOut.Append(cReport.cOutputReport.sNullValue)
                                                Else
                                                    sqlOut.Append(cReport.dataStand.data(lpR2, lpCL).ToString(sRowLine(lpCL)))
                                                End If
                                            Next
                                        End If
                                        iOutputRows += 1
                                        sqlOut.AppendLine()
                                    Next
                                    OutputErrors(cStand, sqlErr, iTotalErrNumber, iNumError, sOutputDelim, lpR + 1, sGetIdent, iLineNumber)
                            End Select

                            ' In SQL mode output is flushed by dbRowMax chunks elsewhere, so this
                            ' only refreshes progress every iMaxOuputRows stands.
                            If bSQLBTC Then
                                If iBatchLines >= iMaxOuputRows Then
                                    tooProgress.Value = iLineOutputs
                                    ShowStatusOutput(sLineOutputs, iOutputRows)

                                    lblFileOutput.Refresh()
                                    lblFileError.Refresh()

                                    Application.DoEvents()
                                    iBatchLines = 0
                                End If
                            Else
                                ' Every iMaxOuputRows stands (2500), buffered output and error
                                ' text are appended to disk, the status labels refresh and
                                ' DoEvents lets the form repaint.
                                If iBatchLines >= iMaxOuputRows Then
                                    tooProgress.Value = iLineOutputs
                                    ShowStatusOutput(sLineOutputs, iOutputRows)
                                    File.AppendAllText(sOutputFile, sqlOut.ToString)
                                    sqlOut.Clear()
                                    lblFileOutput.Refresh()
                                    If sLineErrors <> "" Then
                                        ShowStatusError(sLineErrors, iNumError, iTotalErrNumber)
                                        ' bNoHeader is never reset in this method, so the error
                                        ' header is written once per run even when append mode
                                        ' creates several error files.
                                        If bNoHeader = False Then
                                            File.AppendAllText(sErrorFile, (sIdent & sOutputDelim & "RowNum" & sOutputDelim & "Type" & sOutputDelim & "Time" & sOutputDelim & "Title" & sOutputDelim & "Details" & sOutputDelim & "Info" & vbNewLine))
                                            bNoHeader = True
                                        End If
                                        File.AppendAllText(sErrorFile, sqlErr.ToString)
                                        sqlErr.Clear()
                                        lblFileError.Refresh()
                                    End If
                                    Application.DoEvents()
                                    iBatchLines = 0
                                End If
                            End If
                        End If
                    Next
                    ' Closes and writes any open INSERT for this file. In custom mode a new INSERT
                    ' header is started so the next input file's rows can follow in the same
                    ' script.
                    If bSQLBTC Then
                        If iSQLrows > 0 Then
                            sqlOut.AppendLine(");")
                            File.AppendAllText(sOutputFile, sqlOut.ToString)
                            sqlOut.Clear()
                            ' In custom mode the next input file's rows go on in a new INSERT.
                            If optBatchCustom.Checked Then sqlOut.AppendLine(sqlID) : iSQLrows = 0
                        End If
                        If iSQLrowsErr > 0 Then
                            sqlErr.AppendLine(");")
                            File.AppendAllText(sErrorFile, sqlErr.ToString)
                            sqlErr.Clear()
                            If optBatchCustom.Checked Then sqlErr.AppendLine(dbInsertErr) : iSQLrowsErr = 0
                        End If
                    Else
                        ' Writes whatever output is left after the last full chunk, then any
                        ' remaining error text, with the header added if not yet written.
                        File.AppendAllText(sOutputFile, sqlOut.ToString)
                        sqlOut.Clear()
                        If sLineErrors <> "" Then
                            If bNoHeader = False Then
                                File.AppendAllText(sErrorFile, (sIdent & sOutputDelim & "RowNum" & sOutputDelim & "Type" & sOutputDelim & "Time" & sOutputDelim & "Title" & sOutputDelim & "Details" & sOutputDelim & "Info" & vbNewLine))
                                bNoHeader = True
                            End If
                            File.AppendAllText(sErrorFile, sqlErr.ToString)
                            sqlErr.Clear()
                        End If

                    End If
                    ' The row count is this file's in append mode but the running total in custom
                    ' mode, since iOutputRows is only reset per file in append mode.
                    lstProcessing.Items.Add("Complete:" & vbTab & sOutputFile & "     (" & iOutputRows.ToString("#,0") & " rows)")
                    ShowStatusOutput(sLineOutputs, iOutputRows)
                    If sLineErrors <> "" Then
                        ShowStatusError(sLineErrors, iNumError, iTotalErrNumber)
                        lstProcessing.Items.Add("Complete:" & vbTab & sErrorFile & "     (" & iNumError.ToString("#,0") & " warnings / " & iTotalErrNumber.ToString("#,0") & " errors)")

                    End If
                    ' The progress bar is hidden and the flush counter cleared, so the next file
                    ' starts its own progress.
                    tooProgress.Visible = False
                    iBatchLines = 0
                Next


        End Select
' Reached after all files, after an unprocessed file type, or from a failed custom-mode file
' check; the closing steps run in every case.
NoProcess:
        ' The log is saved again here so it includes everything added during processing.
        If cSettingItems(enumSettings.bOuputVersionInfoFile).bVal = True Then SaveProcessingFile(sProcessFile)
        ' Puts iBTCchanges back to its value before the run, discarding any change made during the
        ' batch.
        iBTCchanges = bSaveChanged

        lstProcessing.BackColor = SystemColors.Window   'turn off the color
        ' The close button is tinted light green to draw attention once processing ends, and the
        ' groups disabled at the start are enabled again.
        cmdProcessingIssuesClose.BackColor = Color.FromArgb(255, 220, 255, 220)	'1.1.0.7
        grpImport2.Enabled = True
        grpProcessing.Visible = True
        grpProcess.Enabled = True

    End Sub
#End Region

End Class
