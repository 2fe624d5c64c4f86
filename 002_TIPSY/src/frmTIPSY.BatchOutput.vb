' Handles stand-list editing, tab switching, output-file checks, status-bar labels and the writing
' of validation messages for a stand as text rows or batched SQL insert rows. StartEditing
' branches on the type of the selected list item, and an "add" placeholder grows its parent's
' array and inserts the new object into the list just above the placeholder. ReadWriteCheck loops
' until a test write and read-back succeeds or the user or batch mode gives up. Message output
' walks the stand, then each treatment unit, then each of its species, adding error and warning
' counts to ByRef totals; the SQL variant flushes to the file whenever a batch reaches dbRowMax
' rows.
Option Compare Text

Imports System.IO
Imports System.Text
Imports System.Runtime.InteropServices
Imports TIPSY.modError
Imports TIPSY.modOutput
Imports TIPSY.modStand
Imports TIPSY.modFert
Imports TIPSY.modMsg
Imports TIPSY.modSettings
Imports TIPSY.modSorting

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

#Region "Properties - used internally and in the command line args"

#End Region

    'SECTION: Class Variables

#Region "Variables - internal, temporary"
#End Region

    Private Sub StartEditing()
        ' FinishEditing is called with the current selection before any editor for that item is
        ' opened.
        FinishEditing(Me.lstStand.SelectedItem)

        ' With no selection nothing more happens after FinishEditing.
        If Me.lstStand.SelectedItem Is Nothing Then
            'do nothing
        ElseIf TypeOf Me.lstStand.SelectedItem Is clsStand Then
            'currently editing a stand
            grpEditStand.Tag = Me.lstStand.SelectedItem
            ShowEditStand()
        ElseIf TypeOf Me.lstStand.SelectedItem Is clsError Then
            ShowEditIssue(CType(Me.lstStand.SelectedItem, clsError))
        ElseIf TypeOf Me.lstStand.SelectedItem Is clsTreatmentUnit Then
            ShowEditTU(CType(Me.lstStand.SelectedItem, clsTreatmentUnit), True)
        ElseIf TypeOf Me.lstStand.SelectedItem Is clsSpecies Then
            ShowEditSpecies(CType(Me.lstStand.SelectedItem, clsSpecies))
        ElseIf TypeOf Me.lstStand.SelectedItem Is clsFert Then
            grpEditFert.Tag = Me.lstStand.SelectedItem
            ShowEditFert(CType(Me.lstStand.SelectedItem, clsFert))

        ElseIf TypeOf Me.lstStand.SelectedItem Is clsAddItem Then
            Dim tmpAdd As clsAddItem = CType(Me.lstStand.SelectedItem, clsAddItem)

            Select Case tmpAdd.eTypeToAdd
                Case enumStandPart.fertilization
                    Select Case tmpAdd.eParentType
                        Case enumStandPart.stand
                            'stand level add fertilization
                            Dim cS As clsStand = CType(tmpAdd.cParent, clsStand)
                            ' The next free slot is one past the upper bound, e.g. with 5
                            ' treatments the upper bound is 4, iIndex is 5 and the add is refused,
                            ' so only indices 0 to 4 are ever filled.
                            Dim iIndex As Integer = cS.cFertilization.GetUpperBound(0) + 1

                            If iIndex > 4 Then
                                AddMsg("A maximum of 5 fertilization treatments can be added to each stand!", eMsgTyp.warn)
                                Return
                            End If

                            ' ReDim Preserve grows the array by one slot and keeps the existing
                            ' treatments.
                            ReDim Preserve cS.cFertilization(iIndex)

                            Dim tmpfert As New clsFert
                            ' The back-reference to the owning stand is set before the treatment
                            ' is stored and shown.
                            tmpfert.cStand = cS
                            cS.cFertilization(iIndex) = tmpfert

                            tmpfert.SetValue(1, "25") 'default value for Year Applied


                            Dim i As Integer = Me.lstStand.SelectedIndex
                            ' Inserting at the placeholder's own index pushes the placeholder down
                            ' one row, so it stays below the entries it creates, and the new item
                            ' becomes the selection.
                            Me.lstStand.Items.Insert(i, tmpfert)
                            Me.lstStand.SelectedIndex = i

                            ' Only the fertilization branch refreshes the current stand here.
                            UpdateCurrentStand()
                    End Select
                Case enumStandPart.speciesCon, enumStandPart.speciesDec
                    Select Case tmpAdd.eParentType
                        Case enumStandPart.treatmentUnitPla, enumStandPart.treatmentUnitNat
                            'treatment unit level add species
                            Dim cT As clsTreatmentUnit = CType(tmpAdd.cParent, clsTreatmentUnit)
                            Dim iIndex As Integer = cT.cSpecies.GetUpperBound(0) + 1
                            ' Indices 0 to 7 are allowed, so a ninth species gives iIndex 8 and is
                            ' refused.
                            If iIndex > 7 Then
                                AddMsg("A maximum of 8 species can be added to each treatment unit!", eMsgTyp.warn)
                                Return
                            End If

                            ReDim Preserve cT.cSpecies(iIndex)

                            Dim tmpSpecies As New clsSpecies
                            cT.cSpecies(iIndex) = tmpSpecies

                            tmpSpecies.cTU = cT
                            ' The first species of a unit starts at -1 while each later one starts
                            ' at 0.
                            If iIndex = 0 Then
                                tmpSpecies.dProportionPercent = -1
                            Else
                                tmpSpecies.dProportionPercent = 0
                            End If

                            Dim i As Integer = Me.lstStand.SelectedIndex
                            Me.lstStand.Items.Insert(i, tmpSpecies)
                            Me.lstStand.SelectedIndex = i
                    End Select
                Case enumStandPart.treatmentUnitPla, enumStandPart.treatmentUnitNat
                    Select Case tmpAdd.eParentType
                        Case enumStandPart.stand
                            'stand level add treatment unit
                            Dim cS As clsStand = CType(tmpAdd.cParent, clsStand)
                            Dim iIndex As Integer = cS.cTreatmentUnit.GetUpperBound(0) + 1
                            ' With the setting off iMaxAllowed stays 0, so only index 0 can be
                            ' filled; e.g. one existing unit gives iIndex 1, which exceeds 0 and
                            ' shows the "disabled" message. With it on, indices 0 to 4 allow five
                            ' units.
                            Dim iMaxAllowed As Integer = 0
                            If cSettingItems(enumSettings.AllowMultipleTreatmentUnits).bVal Then iMaxAllowed = 4
                            If iIndex > iMaxAllowed Then
                                If cSettingItems(enumSettings.AllowMultipleTreatmentUnits).bVal Then
                                    AddMsg("A maximum of 5 treatment units can be added to each stand!", eMsgTyp.warn)
                                    Return
                                End If

                                AddMsg("'Allow Mutliple Treatment Units' is disabled in the settings screen!", eMsgTyp.warn)
                                Return
                            End If

                            ReDim Preserve cS.cTreatmentUnit(iIndex)

                            Dim tmpTU As New clsTreatmentUnit
                            tmpTU.cStand = cS
                            cS.cTreatmentUnit(iIndex) = tmpTU

                            Dim i As Integer = Me.lstStand.SelectedIndex
                            ' Both inserts use index i: the species placeholder goes in first,
                            ' then the unit is inserted above it, giving the order unit, its
                            ' add-species item, then the original add-unit item; index i then
                            ' selects the new unit.
                            Me.lstStand.Items.Insert(i, New clsAddItem(tmpTU, enumStandPart.treatmentUnitPla, enumStandPart.speciesCon))
                            Me.lstStand.Items.Insert(i, tmpTU)
                            Me.lstStand.SelectedIndex = i
                    End Select
            End Select
        End If
    End Sub

    Private Sub chkSpeciesExclude_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSpeciesExclude.CheckedChanged
        'this routine was set for user input
        'need to update the list box if not just changed by the program
        'here just change the cTU variables - not the box (since it is already changed
        If grpEditSpecies.Tag Is Nothing Then Exit Sub

        Dim tmpSpecies As clsSpecies = CType(grpEditSpecies.Tag, clsSpecies)

        tmpSpecies.bExcludeSpecies = chkSpeciesExclude.Checked
        ' The unit's species composition is recalculated before the stand's treatment-unit
        ' proportions, and only then are both lists refreshed.
        tmpSpecies.cTU.CalcSpeciesComposition(False)
        tmpSpecies.cTU.cStand.calcTUporportions()
        UpdateCurrentStand()
        Me.lstStand.Refresh()
        Me.lstStands.RefreshSelectedStand()
    End Sub

    Private Sub tabsMain_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabsMain.SelectedIndexChanged
        If tabsMain.SelectedTab Is tabTabular Then
            ShowStandTable()
        ElseIf tabsMain.SelectedTab Is tabComposer Then
        ElseIf tabsMain.SelectedTab Is tabStands Then
            ' If the combo already shows the global range, UpdateBaseCase is called directly;
            ' otherwise the combo is pointed at that range.
            If Me.cmbStandRange.SelectedItem IsNot modRangeNew.glbRange Then
                Me.cmbStandRange.SelectedItem = modRangeNew.glbRange
            Else
                UpdateBaseCase()
            End If
            StartEditing()
            Me.lstStands.RefreshStands()
        ElseIf tabsMain.SelectedTab Is tabModel Then
            ' The species grid is filled only while it holds fewer than 10 rows, so returning to
            ' the model tab does not reload a filled grid.
            If entSpecies.Rows.Count < 10 Then ShowSpecies()
        End If

        ' This second test runs after the tab-specific loading above, so the model tab and help
        ' text are shown once their data is in place.
        If tabsMain.SelectedTab Is tabModel Then
            ShowModelTab()
        ElseIf tabsMain.SelectedTab Is tabStands Then
            ShowHelp(cHelp_StandDesc)
        Else
            ShowHelp(Nothing)
        End If

        enableToolbarItems()

    End Sub

    'SECTION: Status Bar Control
    'keep track of the error file, log file, and output file
    Friend Function ReadWriteCheck(ByVal sFilename As String) As String

        ' The loop has no exit condition; it ends only through a Return, and a Retry in the error
        ' dialog runs the whole check again. An empty string means the file can be written;
        ' anything else is a message.
        Do
            Try
                If File.Exists(sFilename) Then
                    ' In batch mode an existing file is deleted without asking; in the GUI the
                    ' setting picks refuse (0), prompt (1) or overwrite (2), and any other value
                    ' skips deletion, so the test write below replaces the contents.
                    If Not bGUI Then
                        File.Delete(sFilename)
                    Else
                        Select Case ModSettings.cSettingItems(enumSettings.eOverWriteOutputFiles).iVal
                            Case 0
                                Return "File already exists: " & sFilename
                            Case 1
                                'prompt the user to overwrite
                                If MessageBox.Show("File already exists.  Do you want to overwrite" & vbNewLine & vbNewLine & sFilename, "Read/Write Check", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then
                                    Return "User chose not to overwrite: " & sFilename
                                Else
                                    File.Delete(sFilename)
                                End If
                            Case 2
                                File.Delete(sFilename)
                        End Select
                    End If
                End If

                ' A timestamp line is written, read back and compared; on a match the test file is
                ' deleted, so the path is left free for the real output, while on a mismatch it
                ' stays on disk.
                Dim s As String = "VELVERO READ/WRITE on " & Now.ToShortDateString & " @ " & Now.ToShortTimeString
                File.WriteAllText(sFilename, s)
                Dim sCheck As String = File.ReadAllText(sFilename)

                If String.Compare(s, sCheck) = 0 Then
                    'looks good
                    File.Delete(sFilename)
                    Return ""
                Else
                    Return "ReadWriteCheck FAILED: " & sFilename
                End If
            Catch ex As Exception
                ' In batch mode any exception sets exit code 5 and asks the application to exit,
                ' but the message is still returned to the caller.
                If Not bGUI Then
                    Environment.ExitCode = 5
                    Application.Exit()
                    Return "ReadWriteCheck: " & sFilename & "  " & ex.Message
                Else
                    ' In the GUI, Retry repeats the loop and any other button returns the message.
                    If MessageBox.Show("One of your output files may be in-use and locked by another application (Excel?).  Please try closing the file and then press Retry." & vbNewLine & vbNewLine & sFilename & vbNewLine & vbNewLine & ex.Message, "Read/Write Check", MessageBoxButtons.RetryCancel, MessageBoxIcon.Error) <> DialogResult.Retry Then
                        Return "ReadWriteCheck: " & sFilename & "  " & ex.Message
                    End If
                End If
            End Try

        Loop

    End Function
    Friend Function CreateFilenameAppend(ByVal sFilename As String, ByVal sAppend As String, ByVal eOutputDelim As enumOutputDelim) As String

        ' The text after the last dot is the extension; e.g. "run.dat", "_err" and CSV give
        ' "run_err.csv". A delimiter value of 0 gives ".txt", and other values keep the original
        ' extension, or none if the name has no dot.
        Dim iExt As Integer = sFilename.LastIndexOf("."c)
        Dim sExt As String = ""
        Dim sFilePart As String = sFilename
        If iExt > -1 Then
            sExt = sFilename.Substring(iExt)
            sFilePart = sFilename.Substring(0, iExt)
        End If
        If eOutputDelim = enumOutputDelim.CSV Then
            sExt = ".csv"
        ElseIf eOutputDelim = enumOutputDelim.SQL Then
            sExt = ".sql"
        ElseIf eOutputDelim = 0 Then
            sExt = ".txt"
        End If

        Return sFilePart & sAppend & sExt

    End Function
    Friend Function CreateFilenameExt(ByVal sFilename As String, ByVal sExt As String) As String

        ' Everything from the last dot on is replaced, so sExt must carry its own dot; e.g.
        ' "run.txt" with ".log" gives "run.log".
        Dim iExt As Integer = sFilename.LastIndexOf("."c)
        Return sFilename.Substring(0, iExt) & sExt

    End Function

    Private Function SetupStatusError(ByVal sFilenameErr As String) As String
        'SECTION: Status Bar Control
        If sFilenameErr = "" Then
            lblFileError.Text = "n/a"
            lblFileError.Tag = ""
            ToolTips.SetToolTip(lblFileError, "Error file not requested!")
            Return ""
        Else
            ' Only the text after the last backslash is shown, e.g. "C:\out\err.csv" shows
            ' "err.csv", while Tag and tooltip keep the full path; a name with no backslash is
            ' shown whole.
            Dim iLoc As Integer = sFilenameErr.LastIndexOf("\"c)
            Dim s As String = sFilenameErr.Substring(iLoc + 1)
            lblFileError.Text = s
            lblFileError.Tag = sFilenameErr
            ToolTips.SetToolTip(lblFileError, sFilenameErr)
            Return s
        End If

    End Function

    Private Function SetupStatusOuput(ByVal sFilenameout As String) As String
        'SECTION: Status Bar Control
        Dim iLoc As Integer = sFilenameout.LastIndexOf("\"c)
        Dim s As String = sFilenameout.Substring(iLoc + 1)
        lblFileOutput.Text = s
        lblFileOutput.Tag = sFilenameout
        ToolTips.SetToolTip(lblFileOutput, sFilenameout)
        Return s
    End Function

    Private Sub SetupStatusLog(ByVal sFilenamelog As String)
        'SECTION: Status Bar Control
        Dim iLoc As Integer = sFilenamelog.LastIndexOf("\"c)
        Dim s As String = sFilenamelog.Substring(iLoc + 1)
        lblFileLog.Text = s
        lblFileLog.Tag = sFilenamelog
        ToolTips.SetToolTip(lblFileLog, sFilenamelog)
    End Sub

    Private Sub ShowStatusError(ByVal sFilenameErr As String, ByVal numWarn As Integer, ByVal NumErrors As Integer)
        'SECTION: Status Bar Control
        lblFileError.Text = sFilenameErr & " (" & numWarn.ToString("#,0") & " warnings / " & NumErrors.ToString("#,0") & " errors)"
    End Sub

    Private Sub ShowStatusOutput(ByVal sFilenameOut As String, ByVal NumOutputRows As Integer)
        ' The "#,0" format adds group separators, e.g. 12345 rows shows as "12,345 rows".
        lblFileOutput.Text = sFilenameOut & " (" & NumOutputRows.ToString("#,0") & " rows)"
    End Sub

    Private Sub OutputErrors(ByVal tmpStand As clsStand, ByVal sbErr As StringBuilder, ByRef iErr As Integer, ByRef iWrn As Integer, ByVal delim As String, ByVal RowID As Integer, ByVal Ident As String, ByVal StandID As Integer)
        ' The stand's own messages come first, then each unit followed by its species, and each
        ' level's counts are added to the ByRef totals the caller passes in.
        OutputErrors(tmpStand.err, sbErr, delim, RowID, Ident, StandID)
        iErr += tmpStand.err.iErrorCnt
        iWrn += tmpStand.err.iWarningCnt
        For Each t As clsTreatmentUnit In tmpStand.cTreatmentUnit
            OutputErrors(t.err, sbErr, delim, RowID, Ident, StandID)
            iErr += t.err.iErrorCnt
            iWrn += t.err.iWarningCnt
            For Each x As clsSpecies In t.cSpecies
                OutputErrors(x.err, sbErr, delim, RowID, Ident, StandID)
                iErr += x.err.iErrorCnt
                iWrn += x.err.iWarningCnt
            Next
        Next
    End Sub
    Private Sub OutputErrors(ByVal err As modError.clsErrors, ByVal sbErr As StringBuilder, ByVal delim As String, ByVal RowID As Integer, ByVal Ident As String, ByVal StandID As Integer)
        ' Each message becomes one line: Ident, RowID, type, time, title and quoted details, with
        ' the species code as an extra quoted column only for species messages. Every type other
        ' than Warning is written as "Error".
        For Each e As modError.clsError In err.cError
            If e Is Nothing Then Continue For
            sbErr.Append(Ident)
            sbErr.Append(delim)
            sbErr.Append(RowID.ToString)
            sbErr.Append(delim)
            Select Case e.eErrorType
                Case modTIPSY.enumErrorType.Warning
                    sbErr.Append("Warning")
                Case Else
                    sbErr.Append("Error")
            End Select
            sbErr.Append(delim)
            sbErr.Append(e.dWhen.ToString("HH:mm:ss"))
            sbErr.Append(delim)
            sbErr.Append(e.sTitle)
            sbErr.Append(delim)
            sbErr.Append(Chr(34) & e.sDetails & Chr(34))

            If TypeOf e.oSection Is modStand.clsStand Then
            ElseIf TypeOf e.oSection Is modStand.clsTreatmentUnit Then
            ElseIf TypeOf e.oSection Is modStand.clsSpecies Then
                sbErr.Append(delim)
                sbErr.Append(Chr(34) & CType(e.oSection, modStand.clsSpecies).sSpeciesCode & Chr(34))
            ElseIf TypeOf e.oSection Is modFert.clsFert Then
            End If
            sbErr.AppendLine()
        Next
    End Sub
    Private Sub OutputErrorsDB(ByVal tmpStand As clsStand, ByVal sbErr As StringBuilder, ByRef iErr As Integer, ByRef iWrn As Integer, ByVal delim As String, ByRef errRowID As Integer, ByVal Ident As String, ByVal StandID As Integer, ByRef dbRowErr As Integer, ByVal sFilenameErr As String, ByVal cR As clsOutputReport)
        ' errRowID and dbRowErr are ByRef, so row numbering and the current insert batch continue
        ' across levels and across stands.
        OutputErrorsDB(tmpStand.err, sbErr, delim, errRowID, Ident, StandID, dbRowErr, sFilenameErr, cR)
        iErr += tmpStand.err.iErrorCnt
        iWrn += tmpStand.err.iWarningCnt
        For Each t As clsTreatmentUnit In tmpStand.cTreatmentUnit
            OutputErrorsDB(t.err, sbErr, delim, errRowID, Ident, StandID, dbRowErr, sFilenameErr, cR)
            iErr += t.err.iErrorCnt
            iWrn += t.err.iWarningCnt
            For Each x As clsSpecies In t.cSpecies
                OutputErrorsDB(x.err, sbErr, delim, errRowID, Ident, StandID, dbRowErr, sFilenameErr, cR)
                iErr += x.err.iErrorCnt
                iWrn += x.err.iWarningCnt
            Next
        Next
    End Sub
    Private Sub OutputErrorsDB(ByVal err As modError.clsErrors, ByVal sbErr As StringBuilder, ByVal delim As String, ByRef errRowID As Integer, ByVal Ident As String, ByVal StandID As Integer, ByRef dbRowErr As Integer, ByVal sFilenameErr As String, ByVal cR As clsOutputReport)
        For Each e As modError.clsError In err.cError
            If e Is Nothing Then Continue For

            ' When the batch is full it is closed with ");", appended to the file, cleared and
            ' restarted with the dbInsertErr header; otherwise the previous row is closed with
            ' "),". A row is only closed when the next one starts, so the caller must close the
            ' last row of the final batch.
            If dbRowErr >= dbRowMax Then
                sbErr.AppendLine(");")
                File.AppendAllText(sFilenameErr, sbErr.ToString)
                sbErr.Clear()
                sbErr.AppendLine(dbInsertErr)
                dbRowErr = 0
            ElseIf dbRowErr > 0 Then
                sbErr.AppendLine("),")
            End If

            ' errRowID is raised before it is written, so the first row is numbered one above the
            ' value passed in.
            dbRowErr += 1
            errRowID += 1
            sbErr.Append("(")
            sbErr.Append(StandID)
            sbErr.Append(delim)
            sbErr.Append(errRowID)
            sbErr.Append(delim)
            ' A text Ident is wrapped in single quotes with embedded quotes doubled, e.g. O'Neil
            ' becomes 'O''Neil'; an integer Ident is written bare.
            If Not cR.bUseIntegerStandID Then sbErr.Append("'")
            sbErr.Append(If(cR.bUseIntegerStandID, Ident, Replace(Ident, "'", "''")))
            If Not cR.bUseIntegerStandID Then sbErr.Append("'")
            sbErr.Append(delim)
            Select Case e.eErrorType
                Case modTIPSY.enumErrorType.Warning
                    sbErr.Append("'W'")
                Case Else
                    sbErr.Append("'E'")
            End Select
            sbErr.Append(delim)
            sbErr.Append("'" & e.sTitle.Replace("'", "''") & "'")
            sbErr.Append(delim)
            sbErr.Append("'" & e.sDetails.Replace("'", "''") & "'")

            sbErr.Append(delim)
            ' The last column names the level that raised the message; a species also carries its
            ' code with quotes doubled, and a section of any other type adds no value after the
            ' delimiter.
            If TypeOf e.oSection Is modStand.clsStand Then
                sbErr.Append("'Stand'")
            ElseIf TypeOf e.oSection Is modStand.clsTreatmentUnit Then
                sbErr.Append("'TU'")
            ElseIf TypeOf e.oSection Is modStand.clsSpecies Then
                sbErr.Append("'Species: " & Replace(CType(e.oSection, modStand.clsSpecies).sSpeciesCode, "'", "''") & "'")
            ElseIf TypeOf e.oSection Is modFert.clsFert Then
                sbErr.Append("'Fert'")
            End If
        Next
    End Sub

    'SECTION: Logic - File Management

    Private Sub SaveProcessingFile(ByVal filename As String)
        ' Each entry of the processing list is written as its own line, and any existing file is
        ' deleted before the new text is written.
        Dim sb As New StringBuilder
        For Each s As String In lstProcessing.Items
            sb.AppendLine(s)
        Next
        If File.Exists(filename) Then File.Delete(filename)
        File.WriteAllText(filename, sb.ToString)
    End Sub

#Region "Handles"

    Private Sub cmdBatchOuput_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBatchOuput.Click
        ' The batch output button hands straight off to BatchProcess.
        BatchProcess()
    End Sub

#End Region

End Class
