Option Compare Text

Imports System.IO

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

    Private Sub UpdateFileNames()
        'called by menu- for defaults or other changes to selecting file output
        'or when filename changes.
        If Not optBatchCustom.Checked Then
            'we are using defaults- make sure everything is disabled
            txtBatchFileOutput.ReadOnly = True
            txtBatchError.ReadOnly = True
            cmdBatchSelectOutput.Visible = False
            cmdBatchSelectError.Visible = False
            txtBatchFileOutput.BackColor = System.Drawing.SystemColors.ButtonFace
            txtBatchError.BackColor = System.Drawing.SystemColors.ButtonFace
        Else
            cmdBatchSelectOutput.Visible = True
            ' The error browse button shows only when an error file is requested.
            cmdBatchSelectError.Visible = chkBatchError.Checked
            txtBatchFileOutput.ReadOnly = False 'just easier
            txtBatchError.ReadOnly = False
            txtBatchFileOutput.BackColor = System.Drawing.SystemColors.Window
            txtBatchError.BackColor = System.Drawing.SystemColors.Window
        End If

        ' Placeholder name used when there are no input files.
        Dim sFilename As String = "{filename}.{ext}"
        Dim iSelectedItem As Integer = -1
        If lstInputFiles.SelectedIndex <> -1 Then
            iSelectedItem = lstInputFiles.SelectedIndex
        End If
        ' Whenever the list has any items, the first file is used whatever is selected. With an
        ' empty list the placeholder name is kept.
        If lstInputFiles.Items.Count > 0 Then
            'HACK this has to do with updating when a transform is selected
            'they should be selected just after the order changes 
            'and the last input file is unselected.
            iSelectedItem = 0
        End If
        If iSelectedItem <> -1 Then
            Dim sTmp As String = lstInputFiles.Items(iSelectedItem).ToString
            ' Keeps only the part after the last backslash. With no backslash LastIndexOf gives -1
            ' and the whole string is kept.
            Dim iIdx As Integer = sTmp.LastIndexOf("\"c)
            sFilename = sTmp.Substring(iIdx + 1).Trim
        End If

        ' Only append mode rewrites the names; in the other modes the text boxes are left as they
        ' are.
        If optBatchAppend.Checked Then
            ' The output and error names differ only by suffix: setting 30 for output and 29 for
            ' errors. Both use the file type index held in setting 31.
            txtBatchFileOutput.Text =
                CreateFilenameAppend(sFilename,
                                      cSettingItems(enumSettings.sOutputOutAppend).sValue,
                                      cSettingItems(enumSettings.eOutputDelim).iVal)
            txtBatchError.Text =
                CreateFilenameAppend(sFilename,
                                      cSettingItems(enumSettings.sOutputErrAppend).sValue,
                                      cSettingItems(enumSettings.eOutputDelim).iVal)
        End If
    End Sub

    Private Sub txtReportName_Validated(sender As Object, e As EventArgs) Handles txtReportName.Validated
        If lstReports.SelectedItem Is Nothing Then Exit Sub
        Dim cRep As clsOutputReport = CType(lstReports.SelectedItem, clsOutputReport)
        ' This compare is case-sensitive, so a change in case alone is saved. The range and
        ' null-value compares below ignore case.
        If String.Compare(cRep.sReportName, txtReportName.Text.Trim, False) = 0 Then Exit Sub 'nope--no change
        cRep.sReportName = txtReportName.Text.Trim
        cRep.bSaveRequried = True
        lstReports.Refresh()
        Me.UpdateReportButtons(cRep)
    End Sub

    Private Sub txtReportOverrideRange_Validated(sender As Object, e As EventArgs) Handles txtReportOverrideRange.Validated
        If lstReports.SelectedItem Is Nothing Then Exit Sub
        Dim cRep As clsOutputReport = CType(lstReports.SelectedItem, clsOutputReport)
        Dim bChanged As Boolean = False
        If txtReportOverrideRange.Text.Trim <> "" Then
            ' A case-only edit of the range is ignored. Clearing the box drops an existing
            ' override in the branch below.
            If cRep.cOverrideRange IsNot Nothing AndAlso String.Compare(cRep.cOverrideRange.ToString, txtReportOverrideRange.Text.Trim, True) = 0 Then Exit Sub 'nope--no change
            cRep.cOverrideRange = getRange(txtReportOverrideRange.Text)
            cRep.bSaveRequried = True
            bChanged = True
        ElseIf cRep.cOverrideRange IsNot Nothing Then
            cRep.cOverrideRange = Nothing
            cRep.bSaveRequried = True
            bChanged = True
        End If
        If bChanged Then
            lstReports.Refresh()
            Me.UpdateReportButtons(cRep)
        End If
    End Sub

    Private Sub txtReportNullValue_Validated(sender As Object, e As EventArgs) Handles txtReportNullValue.Validated
        If lstReports.SelectedItem Is Nothing Then Exit Sub
        Dim cRep As clsOutputReport = CType(lstReports.SelectedItem, clsOutputReport)
        Dim bChanged As Boolean = False
        If String.Compare(cRep.sNullValue, txtReportNullValue.Text.Trim, True) <> 0 Then
            cRep.sNullValue = txtReportNullValue.Text.Trim
            cRep.bSaveRequried = True
            bChanged = True
        End If
        If bChanged Then
            lstReports.Refresh()
            Me.UpdateReportButtons(cRep)
        End If
    End Sub

    Private Sub chkReportStandIdentInteger_Validated(sender As Object, e As EventArgs) Handles chkReportStandIdentInteger.Validated
        If lstReports.SelectedItem Is Nothing Then Exit Sub
        Dim cRep As clsOutputReport = CType(lstReports.SelectedItem, clsOutputReport)
        If cRep.bUseIntegerStandID = chkReportStandIdentInteger.Checked Then Exit Sub

        cRep.bUseIntegerStandID = chkReportStandIdentInteger.Checked
        lstReports.Refresh()
        Me.UpdateReportButtons(cRep)
    End Sub

    Private Sub cmbReportStandIdentifier_Validated(sender As Object, e As EventArgs) Handles cmbReportStandIdentifier.Validated
        If lstReports.SelectedItem Is Nothing Then Exit Sub
        Dim cRep As clsOutputReport = CType(lstReports.SelectedItem, clsOutputReport)

        ' This compares an enum with a combo index, so the combo items must stay in the same order
        ' as the enum values.
        If cRep.eIdentifier = cmbReportStandIdentifier.SelectedIndex Then Exit Sub

        cRep.eIdentifier = cmbReportStandIdentifier.SelectedIndex
        lstReports.Refresh()
        Me.UpdateReportButtons(cRep)
    End Sub

    Private Sub cmdCustomEditReport_Click(sender As Object, e As EventArgs) Handles cmdStandEditReport.Click, cmdBatchEditReport.Click
        Dim But As Button = CType(sender, Button)
        'switch to correct tab
        tabsModel.SelectedTab = tabOutputReport
        tabsMain.SelectedTab = tabModel

        If But Is cmdStandEditReport Then
            ' Selection is by object, so lstReports must hold the same report objects as the stand
            ' and batch combos.
            lstReports.SelectedItem = cmbReportStand.SelectedItem
        ElseIf But Is cmdBatchEditReport Then
            lstReports.SelectedItem = cmbBatchReports.SelectedItem
        End If

    End Sub

    Private Sub cmdReportCreate_Click(sender As Object, e As EventArgs) Handles cmdReportCreate.Click
        Dim cRep As New clsOutputReport
        cRep.sReportName = "New Custom Report"
        cRep.bSaveRequried = True
        'add to all combos
        Me.AddReport(cRep)
        'select- will fire a bunch
        lstReports.SelectedItem = cRep
        Me.UpdateReportButtons(cRep)
    End Sub

    ' The file type in use before a database report forced index 2; -1 while none is kept.
    Private iUserBatchFileType As Integer = -1

    Private Sub cmbBatchReports_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbBatchReports.SelectedIndexChanged
        cmdBatchEditReport.Enabled = cmbBatchReports.SelectedIndex <> -1
        cmdBatchOuput.Enabled = cmbBatchReports.SelectedIndex <> -1
        Dim cRep As clsOutputReport = CType(cmbBatchReports.SelectedItem, clsOutputReport)
        If cRep Is Nothing Then Exit Sub
        If (cRep.eReportType = enumReportType.databaseByConDec) OrElse
            (cRep.eReportType = enumReportType.databaseByEachSpecies) OrElse
            (cRep.eReportType = enumReportType.databaseByStand) OrElse
            (cRep.eReportType = enumReportType.databaseByTreatmentUnit) Then
            cmbBatchFileType.Enabled = False
            ' Database reports always use file type index 2, and the user may not change it.
            ' Setting SelectedIndex raises cmbBatchFileType_SelectedIndexChanged when the index
            ' changes, which stores the index in setting 31 and rebuilds the file names.
            If iUserBatchFileType = -1 Then iUserBatchFileType = cSettingItems(enumSettings.eOutputDelim).iVal
            cmbBatchFileType.SelectedIndex = 2
            Exit Sub
        End If
        cmbBatchFileType.Enabled = True
        ' Other report types go back to the file type in use before a database report, which the
        ' combo stores in setting 31 again.
        If iUserBatchFileType <> -1 Then cmbBatchFileType.SelectedIndex = iUserBatchFileType
        iUserBatchFileType = -1
        cmbBatchFileType.SelectedIndex = cSettingItems(enumSettings.eOutputDelim).iVal

    End Sub

    Private Sub cmbReportType_Validated(sender As Object, e As EventArgs) Handles cmbReportType.Validated
        If lstReports.SelectedItem Is Nothing Then Exit Sub
        Dim cRep As clsOutputReport = CType(lstReports.SelectedItem, clsOutputReport)

        If cRep.eReportType = cmbReportType.SelectedIndex Then Exit Sub

        ' Graph reports are listed in cmbGraphStands and all others in cmbReportStand, so a switch
        ' to or from graph moves the report between them. This check needs the old type, so
        ' eReportType is only updated after the move.
        If cRep.eReportType = enumReportType.graph Then
            'was graph now is a report
            cmbGraphStands.Items.Remove(cRep)
            cmbReportStand.Items.Add(cRep)
        ElseIf cmbReportType.SelectedIndex = enumReportType.graph Then
            'was a report and not it is a graph
            cmbReportStand.Items.Remove(cRep)
            cmbGraphStands.Items.Add(cRep)
        End If
        ' Removing the selected item leaves the combo without a selection, so fall back to the
        ' first entry.
        If cmbGraphStands.SelectedItem Is Nothing AndAlso cmbGraphStands.Items.Count > 0 Then cmbGraphStands.SelectedIndex = 0 'reset to deafult
        If cmbReportStand.SelectedItem Is Nothing AndAlso cmbReportStand.Items.Count > 0 Then cmbReportStand.SelectedIndex = 0 'reset to deafult

        cRep.eReportType = cmbReportType.SelectedIndex
        cRep.bSaveRequried = True
        'update for columns
        pnlGraphCol.Visible = cRep.bIsGraph
        pnlReportCol.Visible = Not cRep.bIsGraph
        chkReportStandIdentInteger.Visible = cRep.isDatabase
        lstReports.Refresh()
        Me.UpdateReportButtons(cRep)
    End Sub

    Private Sub ShowCustomReport(ByVal cCR As clsOutputReport)
        txtReportName.Text = cCR.sReportName
        If cCR.cOverrideRange Is Nothing Then
            txtReportOverrideRange.Text = ""
        Else
            txtReportOverrideRange.Text = cCR.cOverrideRange.ToString
        End If
        txtReportNullValue.Text = cCR.sNullValue
        ' Selecting by enum value relies on the same combo order as the Validated handlers.
        cmbReportType.SelectedIndex = cCR.eReportType
        cmbReportStandIdentifier.SelectedIndex = cCR.eIdentifier
        chkReportStandIdentInteger.Checked = cCR.bUseIntegerStandID
        chkReportStandIdentInteger.Visible = cCR.isDatabase
        lstSelected.Items.Clear()
        lstSelected.Items.AddRange(cCR.cColumns)
        pnlGraphCol.Visible = cCR.bIsGraph
        pnlReportCol.Visible = Not cCR.bIsGraph
    End Sub

    Private Sub cmbBatchFileType_SelectedIndexChanged(sender As Object, e As EventArgs) _
        Handles cmbBatchFileType.SelectedIndexChanged
        cSettingItems(enumSettings.eOutputDelim).SetValue(cmbBatchFileType.SelectedIndex)
        Me.UpdateFileNames()
    End Sub

    Private Sub timStart_Tick(sender As Object, e As EventArgs) Handles timStart.Tick
        ' The timer is stopped first so the startup runs only once.
        timStart.Enabled = False
        ' The main controls stay disabled while the database is opened, so nothing is used before
        ' setup finishes.
        Me.txtAbout.Enabled = False
        Me.tabsComposer.Enabled = False
        Me.tabsMain.Enabled = False
        Me.tooMain.Enabled = False
        Call SetupDatabase() 'open up database
        If Me.bGUI Then
            Call SetupDatabaseGUI()
        Else
            ' Without the GUI, the first utilization group is used.
            curUtilizationGroup = cUtilizGroup(0)
            Call AdjustUtilizationLevel()
        End If
        Me.txtAbout.Enabled = True
        Me.tabsComposer.Enabled = True
        Me.tooMain.Enabled = True
        Me.tabsMain.Enabled = True

        ' A VELVERO file takes precedence. The input-file run happens only without the GUI and in TSR
        ' mode.
        If sBTCfilename <> "" Then
            LoadVELVERO(sBTCfilename)
            Call Me.setScreenForVELVERO()

        ElseIf sInputFilename <> "" AndAlso (Not bGUI) AndAlso isTSRmode Then
            'we have an input file: import it, setup for processing and then start processing
            If Not File.Exists(sInputFilename) Then
                ' A missing input file ends the run with exit code 2.
                Environment.ExitCode = 2
                Call Application.Exit()
                Return
            End If
            curImport = Nothing
            curImport = New clsImport
            With curImport
                .eFileType = enumFileType.Tass_Input
                ReDim .cFiles(0)
                .cFiles(0) = New clsImportFile
                .cFiles(0).sFilename = sInputFilename
            End With
            'import it
            If sOutputFilename <> "" Then
                'do the setup->
                optBatchCustom.Checked = True
                ' Giving an output name switches to custom naming. Without an error name, one is
                ' derived from the output name with the error suffix from setting 29.
                txtBatchFileOutput.Text = sOutputFilename
                If sErrorFilename = "" Then
                    txtBatchError.Text = CreateFilenameAppend(sOutputFilename,
                                                              cSettingItems(enumSettings.sOutputErrAppend).sValue,
                                                              cSettingItems(enumSettings.eOutputDelim).iVal)
                Else
                    txtBatchError.Text = sErrorFilename
                End If
            End If
            Call StartTSR()

            Call ShowImport(curImport)
            ' DoEvents lets the import and the tab change be drawn before the batch run blocks the
            ' UI thread.
            Application.DoEvents()
            tabsMain.SelectedTab = tabInput
            Application.DoEvents()
            Call BatchProcess()

            iBTCchanges = 0 'spoof this so that we do not have to save the file when we exit..

            ' The program always exits after an unattended run.
            Call Application.Exit()
        End If

    End Sub

    Friend Sub setScreenForVELVERO()
        If Me.tabsMain.SelectedTab Is Me.tabTabular Then
            Call ShowStandTable()
        ElseIf Me.tabsMain.SelectedTab Is Me.tabStands Then
            'we are updating the currently selected stand
            selectedStand = Me.lstStands.cSelectedStand
            Call UpdateBaseCase()
            Call Me.lstStands.RefreshStands()
            Call Me.StartEditing()
        Else
            If cCompRun Is Nothing Then
                tabsMain.SelectedTab = Me.tabStands
            Else
                tabsMain.SelectedTab = Me.tabComposer
            End If
        End If
    End Sub

    Private Sub chkAdvanced_CheckedChanged(sender As Object, e As EventArgs) Handles chkAdvanced.CheckedChanged
        Me.ShowAdvanced()

    End Sub

    Private Sub ShowAdvanced()
        Dim bShow As Boolean = chkAdvanced.Checked
        Me.lblStandSINDEX.Visible = bShow
        Me.lblStandTASS.Visible = bShow
        Me.cmbStandTASS.Visible = bShow
        Me.cmbStandSINDEX.Visible = bShow
        Me.cmbStandSINDEXcurve.Visible = bShow
        Me.cmdStandSINDEXcurveNotes.Visible = bShow
        ' The growth-window age fields need both the advanced view and chkStandGW to be checked.
        Me.txtStandGWrotAge.Visible = bShow And chkStandGW.Checked
        Me.txtStandGWSelAge.Visible = bShow And chkStandGW.Checked
        Me.lblStandGWrotAge.Visible = bShow And chkStandGW.Checked
        Me.lblStandGWselAge.Visible = bShow And chkStandGW.Checked
        Me.cmdStandReferenceSpecies.Visible = chkAdvanced.Checked

        ' The stems-per-hectare checkbox stays visible while checked, even with advanced off, so a
        ' value in use is not hidden. The stems field follows the checkbox alone.
        Me.chkStandSpeciesUseSPH.Visible = chkAdvanced.Checked Or chkStandSpeciesUseSPH.Checked
        Me.txtSpeciesStemsHa.Visible = chkStandSpeciesUseSPH.Checked

        Me.txtStandSpeciesFertRespCode.Visible = chkAdvanced.Checked
        Me.lblStandSpeciesFertRespCode.Visible = chkAdvanced.Checked
        Me.txtStandSpeciesFertRespType.Visible = chkAdvanced.Checked
        Me.lblStandSpeciesFertRespType.Visible = chkAdvanced.Checked
        Me.lblStandSpeciesFertResp.Visible = chkAdvanced.Checked


    End Sub

    Private Sub butCompGroup_Click(sender As Object, e As EventArgs) Handles cmdCompGroup.Click
        Me.AddComposerGroup()
        ' Marks the VELVERO as changed so it is offered for saving.
        iBTCchanges += 1
    End Sub

    Friend Sub AddComposerGroup()
        ' An empty group array has upper bound -1, so the first group gets index 0 and the name
        ' "Group 1".
        Dim iNewLoc As Integer = cCompRun.cComposerGroup.GetUpperBound(0) + 1
        ReDim Preserve cCompRun.cComposerGroup(iNewLoc)
        cCompRun.cComposerGroup(iNewLoc) = New clsComposerGroup("Group " & (iNewLoc + 1).ToString, iNewLoc, cmdCompGroup, lstCompCol)
        'something or nothing to do with adding controls are moving buttons
        Me.cmdCompGroup.Left += cmdCompGroup.Width + 6
    End Sub

    Friend Sub updateComposerFields()
        Dim j As Integer, k As Integer, iNewCount As Integer, iPos As Integer

        If Not cCompRun Is Nothing Then
            Dim lstStore(cCompRun.allViewIDs.GetUpperBound(0)) As Integer
            'Remove Missing Fields, adjust position
            For i As Integer = 0 To cCompRun.allViewIDs.GetUpperBound(0)
                lstStore(i) = -1
            Next

            ' Field IDs index this table directly, so every ID in allViewIDs and in the groups'
            ' fields must lie from 0 to 5999 or the lookup throws. An entry holds the ID's
            ' position in allViewIDs, or -1 when the ID is no longer a view column.
            Dim lstFound(5999) As Integer
            For j = 0 To 5999
                lstFound(j) = -1
            Next
            For i As Integer = 0 To cCompRun.allViewIDs.GetUpperBound(0)
                lstFound(cCompRun.allViewIDs(i)) = i
            Next

            iNewCount = 0 'change for each group but .. for now assume all groups will be updated..
            With cCompRun.cBaseGroup
                For j = 0 To .cCompFields.GetUpperBound(0)
                    iPos = lstFound(.cCompFields(j).iFieldID)
                    If iPos = -1 Then
                        iNewCount += 1
                    Else
                        lstStore(iPos) = .cCompFields(j).iFieldID
                        ' Removed fields are squeezed out by shifting each kept field down by the
                        ' number removed so far. Example: IDs 10, 99, 20 with 99 gone moves 20
                        ' into slot 1, and the ReDim below trims to two entries. If every field is
                        ' gone the array ends empty.
                        If iNewCount > 0 Then .cCompFields(j - iNewCount) = .cCompFields(j)
                    End If
                Next
                ReDim Preserve .cCompFields(.cCompFields.GetUpperBound(0) - iNewCount)

            End With
            For Each clsG As clsComposerGroup In cCompRun.cComposerGroup
                iNewCount = 0
                With clsG
                    For j = 0 To .cCompFields.GetUpperBound(0)
                        iPos = lstFound(.cCompFields(j).iFieldID)
                        If iPos = -1 Then
                            iNewCount += 1
                        Else
                            lstStore(iPos) = .cCompFields(j).iFieldID
                            If iNewCount > 0 Then .cCompFields(j - iNewCount) = .cCompFields(j)
                        End If
                    Next
                    ReDim Preserve .cCompFields(.cCompFields.GetUpperBound(0) - iNewCount)
                End With
            Next

            ' Any view ID that no group kept is appended to the base group, so every current view
            ' column ends up in some group. If allViewIDs holds the same ID twice, only the later
            ' position is marked, and the earlier one is appended here again.
            k = cCompRun.cBaseGroup.cCompFields.GetUpperBound(0)
            For i As Integer = 0 To cCompRun.allViewIDs.GetUpperBound(0)
                If lstStore(i) = -1 Then
                    'add and extend by 1
                    k += 1
                    ReDim Preserve cCompRun.cBaseGroup.cCompFields(k)
                    cCompRun.cBaseGroup.cCompFields(k) = New clsComposerField
                    cCompRun.cBaseGroup.cCompFields(k).iFieldID = cCompRun.allViewIDs(i)
                End If

            Next

        End If

        PopuplateComposerTables(chkComposerAuto.Checked)

    End Sub

    Friend Sub UnHideComposer()
        Me.lblComposerInstructions.Visible = cCompRun Is Nothing
        Me.lblCompCols.Visible = Not cCompRun Is Nothing
        Me.lstCompCol.Visible = Not cCompRun Is Nothing
        Me.cmdComposerGo.Visible = Not cCompRun Is Nothing
        Me.chkComposerAuto.Visible = Not cCompRun Is Nothing
        Me.tabsComposer.Visible = Not cCompRun Is Nothing
        Me.cmdCompGroup.Visible = Not cCompRun Is Nothing
    End Sub

    Friend Sub ShowComposer()
        'NOTE: For now I am assuming that there are no stands that are composed (or TSR)
        'they would be added to a seperate stand list that I have not created yet or figured out

        If cCompRun Is Nothing Then
            ' ResetComposer must leave cCompRun set, since everything below dereferences it.
            ResetComposer(lstStands, lstCompCol)

            Me.lstCompStands.Items.Clear()
            lstCompStands.Items.AddRange(cCompRun.cBaseStands)
        End If
        UnHideComposer()

        ' A value of -1 means unassigned. Such fields go into the base group.
        Dim iGroupLoc(cCompRun.allViewIDs.GetUpperBound(0)) As Integer
        Dim j As Integer, iNewLoc As Integer

        For i As Integer = 0 To cCompRun.allViewIDs.GetUpperBound(0)
            iGroupLoc(i) = -1
        Next i

        'remove fields and create the base group
        For Each clsG As clsComposerGroup In cCompRun.cComposerGroup
            'Copy in fields
            With clsG
                For j = 0 To .cCompFields.GetUpperBound(0)
                    For i As Integer = 0 To cCompRun.allViewIDs.GetUpperBound(0)
                        If .cCompFields(j).iFieldID = cCompRun.allViewIDs(i) Then
                            iGroupLoc(i) = .iID
                            Exit For
                        End If
                    Next
                Next
            End With
        Next


        'copy any fields into the base group
        iNewLoc = -1
        If cCompRun.cBaseGroup Is Nothing Then
            'this should not happen- we should at least have it in import and composer
            cCompRun.cBaseGroup = New clsComposerGroup("base", 0, Nothing, Nothing)
            cCompRun.cBaseGroup.ent = Me.entCompBase
        End If
        ' The base group is rebuilt from scratch, sized for every view ID, then trimmed to the
        ' fields that no group holds. If all fields are grouped it ends empty.
        ReDim cCompRun.cBaseGroup.cCompFields(cCompRun.allViewIDs.GetUpperBound(0))
        For i As Integer = 0 To cCompRun.allViewIDs.GetUpperBound(0)
            If iGroupLoc(i) = -1 Then
                iNewLoc += 1
                cCompRun.cBaseGroup.cCompFields(iNewLoc) = New clsComposerField
                cCompRun.cBaseGroup.cCompFields(iNewLoc).iFieldID = cCompRun.allViewIDs(i)
            End If
        Next
        ReDim Preserve cCompRun.cBaseGroup.cCompFields(iNewLoc)
        PopuplateComposerTables(chkComposerAuto.Checked)

    End Sub

    Friend Sub PopuplateComposerTables(ByVal AutoPopulate As Boolean)
        'NOTE: this code needs to be revised to check for existing text and not overwrite then..
        'this will also require a button that forces 'reformalitting' (changing from unique to ever sequence!
        'NOTE: All values are formated to 'text' for the time being... (decimal control does not like this)
        'so this is assumed to remain for the time being.
        'works for INT when allowDBnull is set to false.. sometimes
        Dim lst As ListBox
        Dim iNumRows As Integer, e As enTable
        Dim col() As clsComposerField
        Dim cCols() As enTable.clsTableColumn
        Dim txt As TextBox

        ' Index -1 stands for the base group, followed by each composer group in order.
        For c As Integer = -1 To cCompRun.cComposerGroup.GetUpperBound(0)

            If c > -1 Then
                e = cCompRun.cComposerGroup(c).ent
                txt = cCompRun.cComposerGroup(c).txt
                col = cCompRun.cComposerGroup(c).cCompFields
                cCols = ViewIDsToHeader(col, e, -1)
                lst = cCompRun.cComposerGroup(c).lst

            Else
                e = cCompRun.cBaseGroup.ent
                txt = cCompRun.cBaseGroup.txt
                col = cCompRun.cBaseGroup.cCompFields
                cCols = ViewIDsToHeader(col, e, -1)
                lst = cCompRun.cBaseGroup.lst

            End If

            lst.Items.Clear()
            For j As Integer = 0 To col.GetUpperBound(0)
                lst.Items.Add(col(j))
            Next


            ' Auto-populate replaces each group's table rows and text box lines. Without it only
            ' the field lists are refreshed.
            If AutoPopulate Then
                Dim sTmp() As String = MakeUniqueRows(col, cCols, e)
                'we now have the correct number of items
                Call UpdateRowsFromText(cCols, e, sTmp)
                txt.Lines = sTmp
            End If
        Next

    End Sub

    Private Sub cmdComposerReset_Click(sender As Object, e As EventArgs) Handles cmdComposerReset.Click
        If Me.lstStands.cSelectedStands.Count = 0 AndAlso lstStands.cSelectedStand Is Nothing Then
            'send a message
            MessageBox.Show("Go to the 'Stands' tab and select the stands to use in composer", "No Stands Selected",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        If MessageBox.Show("Resetting the composer will create a new composer run with the current stands and fields.",
                        "Reset Composer", MessageBoxButtons.OKCancel) = DialogResult.OK Then
            Call RemoveComposerParts()
            Me.ShowComposer()
        End If
    End Sub

    Friend Sub ComposeStands()
        Dim retVal As DialogResult
        If cCompRun Is Nothing Then Exit Sub
        'create a stand input file and save it.. then add something to the 'recent' input files?
        'also need a list of 'ignored' or 'not used' columns.. not sure yet
        'NOTE this assumes that this is the only stand set to be created ... something might want to pass 
        'that around that includes the stand name (used and the columns used.. so we can match it later.... perhaps)

        Dim iTotalCols As Integer = -1
        ' These fixed buffers allow at most 101 columns and 21 groups across the base and composer
        ' groups. More than that throws before the trim below.
        Dim cCols(100) As enTable.clsTableColumn
        Dim iTotalGroups As Integer = -1
        Dim cGroups(20) As clsComposerGroup
        ' Groups with no rows are left out entirely, otherwise the row product below would be
        ' zero.
        If cCompRun.cBaseGroup.ent.Rows.Count >= 1 Then
            'if there are no rows... skip it
            iTotalGroups = iTotalGroups + 1
            cGroups(iTotalGroups) = cCompRun.cBaseGroup
            For i As Integer = 0 To cCompRun.cBaseGroup.cCompFields.GetUpperBound(0)
                iTotalCols = iTotalCols + 1
                ' Columns are taken by position, so the first columns of each group's table must
                ' line up in order with its cCompFields.
                cCols(iTotalCols) = cCompRun.cBaseGroup.ent.Columns(i)
            Next
        End If
        For j As Integer = 0 To cCompRun.cComposerGroup.GetUpperBound(0)
            ' A composer group also needs at least one field. One with rows but no fields would
            ' multiply the row count without adding any columns.
            If cCompRun.cComposerGroup(j).ent.Rows.Count >= 1 And
                cCompRun.cComposerGroup(j).cCompFields.Count > 0 Then

                For i As Integer = 0 To cCompRun.cComposerGroup(j).cCompFields.GetUpperBound(0)
                    iTotalCols = iTotalCols + 1
                    cCols(iTotalCols) = cCompRun.cComposerGroup(j).ent.Columns(i)
                Next
                iTotalGroups = iTotalGroups + 1
                cGroups(iTotalGroups) = cCompRun.cComposerGroup(j)
            End If
        Next
        ReDim Preserve cGroups(iTotalGroups)
        ReDim Preserve cCols(iTotalCols)
        'create the item array to hold a 'to be'added' row
        Dim cRow(iTotalCols) As String

        Dim iTotalRows As Integer = 1
        For j As Integer = 0 To cGroups.GetUpperBound(0)
            ' Every combination of one row from each group becomes an output row, so the count is
            ' the product. Example: base 3 rows, one group with 4 and another with 2 give 24 rows.
            ' With no usable group the count stays 1.
            iTotalRows *= cGroups(j).ent.Rows.Count
        Next
        Dim sFilename As String = ""
        retVal = MessageBox.Show("Save " & iTotalRows.ToString("#,0") & " composer rows into an input file?",
                        "Save Input File", MessageBoxButtons.YesNoCancel)
        ' Only Cancel stops here; Yes and No both go on to build the file.
        Select Case retVal
            Case DialogResult.Cancel
                Exit Sub
            Case DialogResult.Yes
                'yes.. we are saving..
        End Select

        Dim txt As New Text.StringBuilder
        ' The header row is "Opening ID" followed by the tab-separated column titles. This matches
        ' the template below: header at row 0, data from row 1, and template column 0 reserved for
        ' the ID.
        txt.Append("Opening ID") 'start with the new ID
        For c As Integer = 0 To cCols.GetUpperBound(0)
            txt.Append(vbTab)
            txt.Append(cCols(c).Title)
        Next
        Dim iOpeningCount As Integer = 0
        Dim iDirectCount As Integer = 0
        Dim iDirectLoc As Integer = 0
        Dim sOpeningName As String = ""
        Call AddRuns(cGroups, iDirectCount, iOpeningCount, cRow, iDirectLoc, cCols, txt, sOpeningName)

        'save it.
        sFilename = "Composer"
        curImport = New clsImport
        curImport.eFileType = enumFileType.TextDelimited
        curImport.eFileType = enumFileType.Composer
        ReDim curImport.cFiles(0)
        curImport.cFiles(0) = New clsImportFile
        curImport.cFiles(0).sFilename = sFilename
        ' The preview is split on CR LF or LF: AddRuns' AppendLine gives LF alone under Mono.
        curImport.cFiles(0).sPreviewLines = txt.ToString.Split(New String() {vbNewLine, vbLf}, StringSplitOptions.None)
        curImport.cFilePreview = curImport.cFiles(0)
        curImport.cTemplate = New clsImportTemplate
        'col delim for this is a TAB
        curImport.cTemplate.eDelimiter = enumDelim.TabDelmited
        'first row is column names
        curImport.cTemplate.eFirstOutputIdentifier = enumOutputIdentifier.FeatureID
        curImport.cTemplate.iFirstRow = 1
        curImport.cTemplate.iHeaderRow = 0
        'set TU
        ReDim curImport.cTemplate.iTUnumSpecies(0)
        curImport.cTemplate.iTUnumSpecies(0) = 3
        ReDim curImport.cTemplate.cColumns(1 + cCols.GetUpperBound(0))
        curImport.cTemplate.cColumns(0) = New clsColumn("Opening ID", 0)
        curImport.cTemplate.cColumns(0).bProcess = True
        curImport.cTemplate.cColumns(0).cVarItem = getVarItem(4)
        For c As Integer = 0 To cCols.GetUpperBound(0)
            ' Template column c + 1 holds cCols(c) because column 0 is the Opening ID.
            curImport.cTemplate.cColumns(c + 1) = New clsColumn(cCols(c).sTitle, c + 1)
            curImport.cTemplate.cColumns(c + 1).bProcess = True
            curImport.cTemplate.cColumns(c + 1).iColumn = c + 1
            curImport.cTemplate.cColumns(c + 1).cVarItem = getVarItem(cCols(c).tmpViewID)
        Next
        Me.tabsMain.SelectedTab = Me.tabInput
        Call ShowImport(curImport)


    End Sub

End Class
