' Event handlers for the site tools form. Calculator text boxes feed UpdateCalculator, which
' copies their values into cInteractive according to the selected method and redraws with
' ShowCalcuTable. Batch controls edit cBatch.cTemplate and raise its NumChanges and ChangedOn
' before calling PreviewBatch, which recalculates a file only when the template changed after that
' file was processed. The process buttons calculate, choose an output name, confirm any overwrite
' and write TextBatch to disk. The axis buttons keep the list boxes and the cInteractive.cRange
' item arrays in step, and the Loading flag stops several handlers during setup. Option Compare
' Text makes the = and <> string tests here, such as filename comparisons, case-insensitive.
Option Compare Text

Imports System.Runtime.InteropServices
Imports System.IO

Partial Public Class frmSiteTools
    Inherits System.Windows.Forms.Form

#Region "Prompt Forms"

    ''' <summary>
    ''' Does nothing while grpTemplate is hidden. The template is applied only when the import
    ''' dialog returns OK, but the dialog is disposed and the status refreshed either way.
    ''' </summary>
    Private Sub EditTemplate()
        If grpTemplate.Visible Then
            Dim f As New frmImport
            If f.ShowDialog = Windows.Forms.DialogResult.OK Then
                ApplyTemplate()
            End If
            f.Dispose()
            ShowStatus()
        End If
    End Sub

    Private Sub cmdTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTemplate.Click
        EditTemplate()
    End Sub

    Private Sub cmdOutputEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutputEdit.Click
        EditColumnOut()
    End Sub

#End Region

    Private Sub mnuSaveDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveDefaults.Click
        SavePreferences()
    End Sub

    Private Sub mnuOutputPreferences_Click(sender As Object, e As EventArgs) Handles mnuOutputPreferences.Click
        ' The report is redrawn after the dialog closes, so changed output preferences show at
        ' once.
        OutputPreferences()
        RefreshReport()
    End Sub

    Private Sub cmbRegen_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRegen.SelectedIndexChanged
        SetPreferences(cPref, True)
    End Sub

    Private Sub cmbLocation_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLocation.SelectedIndexChanged
        SetPreferences(cPref, True)
    End Sub

    Private Sub txtOut1_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtOut1.KeyPress
        ' Every key press is marked handled, so typed characters never reach txtOut1 and its text
        ' changes only from code.
        e.Handled = True
    End Sub

    Private Sub txtVar2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVar2.TextChanged
        If Loading Then Exit Sub
        ' The Focused test means only user typing recalculates; text assigned from code while
        ' another control has focus does not.
        If txtVar2.Focused Then
            UpdateCalculator()
        End If
    End Sub

    Private Sub txtVar1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVar1.TextChanged
        If Loading Then Exit Sub
        If txtVar1.Focused Then
            UpdateCalculator()
        End If
    End Sub

    Private Sub txtVar3_TextChanged(sender As Object, e As EventArgs) Handles txtVar3.TextChanged
        If Loading Then Exit Sub
        If txtVar3.Focused Then
            UpdateCalculator()
        End If
    End Sub

    ''' <summary>
    ''' Empty or non-numeric text counts as 0; for example, txtVar1 = "abc" gives v = 0. A method
    ''' must be selected in cmbMethod, because its clsCalc supplies eICalc.
    ''' </summary>
    Private Sub UpdateCalculator()
        Dim v As Double = 0
        Dim s As Double = 0
        Dim y As Double = 0
        If IsNumeric(txtVar1.Text) Then
            v = Convert.ToDouble(txtVar1.Text)
        End If
        If IsNumeric(txtVar2.Text) Then
            s = Convert.ToDouble(txtVar2.Text)
        End If
        If IsNumeric(txtVar3.Text) Then
            y = Convert.ToDouble(txtVar3.Text)
        End If
        cInteractive.eICalc = CType(cmbMethod.SelectedItem, clsCalc).eICalc
        ' Years to breast height is stored for every method, before the method-specific inputs are
        ' assigned.
        cInteractive.calcY2BH = y

        ' The meaning of the two inputs depends on the method. For the site methods, Var1 is age
        ' and Var2 is height. For the height methods, Var1 is age and Var2 is site index. For
        ' AgeHeightSite, Var1 is height and Var2 is site index. For YearsToBH, Var2 is site index.
        ' Var3 is always years to breast height.
        Select Case cInteractive.eICalc
            Case eICalc.SiteAgeHeightSI, eICalc.SiteAgeHeightGI
                ' Age goes into the calcAG slot chosen by the current AgeType preference, so the
                ' other age slots keep their previous values.
                cInteractive.calcAG(cPref.AgeType.iValue) = v
                cInteractive.calcHT = s
            Case eICalc.HeightSmoothAgeSite
                cInteractive.calcAG(cPref.AgeType.iValue) = v
                cInteractive.calcSI = s
            Case eICalc.HeightoldAgeSite
                cInteractive.calcAG(cPref.AgeType.iValue) = v
                cInteractive.calcSI = s
            Case eICalc.AgeHeightSite
                cInteractive.calcHT = v
                cInteractive.calcSI = s
            Case eICalc.YearsToBH
                cInteractive.calcSI = s
        End Select
        ' Read for every method, so toggling chkConvert changes the result table even when no
        ' number changed.
        cInteractive.calcConvert = chkConvert.Checked

        ShowCalcuTable()
    End Sub


    ''' <summary>
    ''' Builds, once per species, the list of positions in cSiteSpecies that this species can
    ''' convert to. A target qualifies when calcConvertSite from this species at site 20 returns a
    ''' positive value, and the species itself is skipped. Array positions s are stored, not idx
    ''' values; if positions 2 and 5 pass, the list is {2, 5}. The Scanned flag caches the result.
    ''' </summary>
    Private Sub ScanSpeciesConversions(cS As clsSiteSpecies)
        With cS
            If Not .Scanned Then
                .ConvertToSpeciesIdx = New Integer() {}
                For s As Integer = 0 To cSiteSpecies.GetUpperBound(0)
                    If cS.idx <> cSiteSpecies(s).idx Then
                        Dim rs As Double = calcConvertSite(cS.idx, 20, cSiteSpecies(s).idx)
                        If rs > 0 Then
                            ' Grows the array by one per match. The empty array starts with upper
                            ' bound -1, so the first match lands at index 0.
                            ReDim Preserve .ConvertToSpeciesIdx(.ConvertToSpeciesIdx.GetUpperBound(0) + 1)
                            .ConvertToSpeciesIdx(.ConvertToSpeciesIdx.GetUpperBound(0)) = s
                        End If
                    End If
                Next
                .Scanned = True
            End If
        End With
    End Sub


    ''' <summary>
    ''' Shared by the menu item and the toolbar button; a missing help file is reported instead of
    ''' opened.
    ''' </summary>
    Private Sub tsmHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmHelp.Click, tsbHelp.Click
        If File.Exists(chmSitetools) Then
            Help.ShowHelp(Me, chmSitetools, HelpNavigator.TableOfContents, "")
        Else
            MessageBox.Show("Help file not found: " & chmSitetools, "Help File Missing", MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End If
    End Sub

    Private Sub chkConvert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConvert.CheckedChanged
        ' Visibility is set before the Loading check, so the conversion list matches the checkbox
        ' even while the form loads.
        lblOut4.Visible = chkConvert.Checked
        lstConversions.Visible = chkConvert.Checked
        If Loading Then Exit Sub
        If chkConvert.Focused Then
            UpdateCalculator()
        End If
    End Sub

#Region "Batch"

    ''' <summary>
    ''' Holds a print preview window's position, size and state between uses. It defaults to 640x480
    ''' at 0,0, maximized, until Save is called.
    ''' </summary>
    Public Class clsWindowPos
        Private x As Integer = 0
        Private y As Integer = 0
        Private width As Integer = 640
        Private height As Integer = 480
        Private FormWindowState As FormWindowState = Windows.Forms.FormWindowState.Maximized
        Friend Sub Save(ByRef ppdlg As PrintPreviewDialog)
            FormWindowState = ppdlg.WindowState
            If FormWindowState = Windows.Forms.FormWindowState.Normal Then
                x = ppdlg.Left
                y = ppdlg.Top
                width = ppdlg.Width
                height = ppdlg.Height
            Else
                ' When the dialog is maximized or minimized, RestoreBounds keeps its normal-size
                ' rectangle, so Load can later restore a usable size.
                x = ppdlg.RestoreBounds.Left
                y = ppdlg.RestoreBounds.Top
                width = ppdlg.RestoreBounds.Width
                height = ppdlg.RestoreBounds.Height
            End If
        End Sub
        Friend Sub Load(ByRef ppdlg As PrintPreviewDialog)
            ' Manual start position is needed, or the form would ignore the Left and Top assigned
            ' below.
            ppdlg.StartPosition = FormStartPosition.Manual
            ppdlg.WindowState = FormWindowState
            ppdlg.Left = x
            ppdlg.Top = y
            ppdlg.Width = width
            ppdlg.Height = height
        End Sub
    End Class

    Private Sub chkFixed_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFixed.CheckedChanged
        ' Raising NumChanges and ChangedOn makes the template newer than the file's ProcessedOn,
        ' so PreviewBatch recalculates. The old picture is cleared, and the text box or picture is
        ' shown to match plain-text mode.
        cBatch.cTemplate.PlainText = chkFixed.Checked
        cBatch.cTemplate.NumChanges += 1
        cBatch.cTemplate.ChangedOn = Now
        picReport.Image = Nothing
        If chkFixed.Checked Then txtPreview.Dock = DockStyle.Fill
        picReport.Visible = Not cBatch.cTemplate.PlainText
        txtPreview.Visible = cBatch.cTemplate.PlainText
        PreviewBatch()
    End Sub

    Private Sub chkMultipleFiles_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkMultipleFiles.CheckedChanged
        cBatch.MultipleFiles = chkMultipleFiles.Checked
        ShowMultiFileMode()
    End Sub

    Private Sub ShowMultiFileMode()
        ' Setting Checked to the value it already has raises no new CheckedChanged, so calling
        ' this from the checkbox handler does not loop.
        chkMultipleFiles.Checked = cBatch.MultipleFiles
        grpFiles.Visible = cBatch.MultipleFiles
        grpFilename.Visible = Not cBatch.MultipleFiles
        ShowFiles()
    End Sub

    Private Sub cmbDelim_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDelim.SelectedIndexChanged
        If Loading Then Exit Sub
        With cBatch.cTemplate
            ' The combo's SelectedIndex is stored directly as the eDelim value, so the item order
            ' in cmbDelim must match the enumeration order.
            .eOutDel = cmbDelim.SelectedIndex
            txtDelimOther.Visible = (.eOutDel = eDelim.Other)
            cBatch.cTemplate.NumChanges += 1
            cBatch.cTemplate.ChangedOn = Now
        End With
        PreviewBatch()
    End Sub

    Private Sub txtDelimOther_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDelimOther.TextChanged
        If Loading Then Exit Sub
        With cBatch.cTemplate
            cBatch.cTemplate.OtherOutDelim = txtDelimOther.Text
            ' Typing in the other-delimiter box forces the delimiter to Other, without changing
            ' what cmbDelim shows.
            .eOutDel = eDelim.Other
            cBatch.cTemplate.NumChanges += 1
            cBatch.cTemplate.ChangedOn = Now
            PreviewBatch()
        End With
    End Sub

    Private Sub cmdOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutput.Click, cmdOutputAll.Click
        Dim dlg As New frmOutput
        ' The first batch file's input name serves as the sample, so cFiles must contain at least
        ' one file here.
        dlg.inputFilename = cBatch.cFiles(0).InputFilename
        dlg.Setup(cBatch.cTemplate)
        If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            dlg.Save(cBatch.cTemplate)

            'now update the filenames for all the files in batch process
            Dim info As String = ""
            For f As Integer = 0 To cBatch.cFiles.GetUpperBound(0)
                ' Each output name is rebuilt from the edited template; the info text returned
                ' here is not inspected.
                Dim s As String = OutputFileName(cBatch.cFiles(f).InputFilename, cBatch.cTemplate, info)
                If cBatch.cFiles(f).OutputFilename <> s Then
                    cBatch.cFiles(f).OutputFilename = s
                    cBatch.cFiles(f).OutputInfo = "output filename changed"
                    ' A changed output name resets ProcessedOn to 1900, older than any template
                    ' change, so PreviewBatch's ChangedOn > ProcessedOn test recalculates that
                    ' file.
                    cBatch.cFiles(f).ProcessedOn = #1/1/1900#
                End If
            Next
        End If
        dlg.Dispose()
        ShowFiles()
    End Sub

    Private Sub chkFileHeader_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFileHeader.CheckedChanged
        If Loading Then Exit Sub
        cBatch.cTemplate.OutputFileHeader = chkFileHeader.Checked
        cBatch.cTemplate.NumChanges += 1
        cBatch.cTemplate.ChangedOn = Now
        PreviewBatch()
    End Sub

    Private Sub chkColumnHeaders_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkColumnHeaders.CheckedChanged
        If Loading Then Exit Sub
        cBatch.cTemplate.OutputColumHeaders = chkColumnHeaders.Checked
        cBatch.cTemplate.NumChanges += 1
        cBatch.cTemplate.ChangedOn = Now
        PreviewBatch()
    End Sub

    ''' <summary>
    ''' Calculates every file in turn, then picks its output name. It asks with a save dialog when
    ''' the template's option is prompt or the file has no input name, and otherwise derives the
    ''' name with OutputFileName, stopping on any error text.
    ''' </summary>
    Private Sub cmdProcessAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcessAll.Click
        Dim errInfo As String
        For f As Integer = 0 To cBatch.cFiles.GetUpperBound(0)
            CalcBatch(cPref, False, f)
            If cBatch.cTemplate.OutputOption = eOutputOption.prompt Or cBatch.cFiles(f).InputFilename = "" Then
                Dim sf As New SaveFileDialog
                sf.Filter = "Text Files|*.txt;*.csv;*.out;*.dat|All Files|*.*"
                sf.InitialDirectory = PathImport
                If sf.ShowDialog = Windows.Forms.DialogResult.OK Then
                    cBatch.cFiles(f).OutputFilename = sf.FileName
                Else
                    ' Cancelling the save dialog leaves an empty name, and the check below then
                    ' ends the whole run.
                    cBatch.cFiles(f).OutputFilename = ""
                End If
                sf.Dispose()
            Else
                errInfo = ""
                cBatch.cFiles(f).OutputFilename = modPlotsy.OutputFileName(cBatch.cFiles(f).InputFilename, cBatch.cTemplate, errInfo)
                If errInfo <> "" Then
                    MessageBox.Show(errInfo)
                    Exit Sub
                End If
            End If
            ' AndAlso binds tighter than OrElse, so this means: empty name, or (file exists and
            ' the user cancels). The question is asked only for existing files. Either case exits
            ' the sub, skipping the remaining files, ShowFiles and the completion message.
            If cBatch.cFiles(f).OutputFilename = "" OrElse File.Exists(cBatch.cFiles(f).OutputFilename) AndAlso _
                MessageBox.Show("Overwrite existing file: " & cBatch.cFiles(f).OutputFilename, "File already exists!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.Cancel Then Exit Sub
            Try
                File.WriteAllText(cBatch.cFiles(f).OutputFilename, TextBatch(f))
                cBatch.cFiles(f).OutputInfo = "Output Saved!"
            Catch ex As Exception
                MessageBox.Show("Error saving output file: " & ex.Message)
            End Try
        Next
        ShowFiles()
        MessageBox.Show("Batch processing complete")
    End Sub

    ''' <summary>
    ''' Processes only the file at index 0, whatever file is selected in lsvBatch; otherwise it
    ''' follows the same naming steps as cmdProcessAll.
    ''' </summary>
    Private Sub cmdProcess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdProcess.Click
        Dim f As Integer = 0
        CalcBatch(cPref, False, f)

        If cBatch.cTemplate.OutputOption = eOutputOption.prompt Or cBatch.cFiles(f).InputFilename = "" Then
            Dim sf As New SaveFileDialog
            sf.Filter = "Text Files|*.txt;*.csv;*.out;*.dat|All Files|*.*"
            sf.InitialDirectory = PathImport
            If sf.ShowDialog = Windows.Forms.DialogResult.OK Then
                cBatch.cFiles(f).OutputFilename = sf.FileName
            Else
                cBatch.cFiles(f).OutputFilename = ""
            End If
            sf.Dispose()
        Else
            Dim errInfo As String = ""
            cBatch.cFiles(f).OutputFilename = modPlotsy.OutputFileName(cBatch.cFiles(f).InputFilename, cBatch.cTemplate, errInfo)
            If errInfo <> "" Then
                MessageBox.Show(errInfo)
                Exit Sub
            End If
        End If
        ' This is the reverse of cmdProcessAll's exit test: it writes when the name is non-empty
        ' and the file is new or the user did not cancel. ShowFiles runs only after a write
        ' attempt.
        If cBatch.cFiles(f).OutputFilename <> "" AndAlso (Not File.Exists(cBatch.cFiles(f).OutputFilename) OrElse _
            MessageBox.Show("Overwrite existing file: " & cBatch.cFiles(f).OutputFilename, "File already exists!!!", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) <> Windows.Forms.DialogResult.Cancel) Then
            Try
                File.WriteAllText(cBatch.cFiles(f).OutputFilename, TextBatch(f))
                cBatch.cFiles(f).OutputInfo = "Output Saved!"
            Catch ex As Exception
                MessageBox.Show("Error saving output file: " & ex.Message)
            End Try
            ShowFiles()
        End If
    End Sub

    Private Sub PreviewBatch()
        ' A curFileID of -1 means no file. The upper-bound test guards against an index left over
        ' after files were removed.
        If cBatch.curFileID <> -1 And cBatch.curFileID <= cBatch.cFiles.GetUpperBound(0) Then
            ' For example, ChangedOn 10:05 and ProcessedOn 10:00 recalculate the file; otherwise
            ' only the calculation group is refreshed from cBatch.
            If cBatch.cTemplate.ChangedOn > cBatch.cFiles(cBatch.curFileID).ProcessedOn Then
                CalcBatch(cPref, True, cBatch.curFileID)
            Else
                UpdateGrpCalc(cBatch)
            End If
            ' Plain-text mode fills the text preview, and otherwise the report is drawn as a
            ' picture.
            If chkFixed.Checked Then
                txtPreview.Text = TextBatch(cBatch.curFileID)
            Else
                DrawBatch()
            End If
        End If
        ShowStatus()
    End Sub

    Private Sub cmdEditSpecAssign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdEditSpecAssign.Click
        EditAllSpecies()
    End Sub

#End Region

#Region "Interactive - Properties"

    Private Sub cmdAxisXEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxisXEdit.Click
        EditAxisItem(lstAxisX, lstAxisX.SelectedIndex)
    End Sub

    Private Sub cmdAxisYEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxisYEdit.Click
        EditAxisItem(lstAxisY, lstAxisY.SelectedIndex)
    End Sub

    Private Sub lstAxisX_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAxisX.SelectedIndexChanged
        cmdAxisXEdit.Enabled = (lstAxisX.SelectedIndex <> -1)
        cmdAxisXRemove.Enabled = (lstAxisX.SelectedIndex <> -1)
    End Sub

    Private Sub lstAxisY_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAxisY.SelectedIndexChanged
        cmdAxisYEdit.Enabled = (lstAxisY.SelectedIndex <> -1)
        cmdAxisYRemove.Enabled = (lstAxisY.SelectedIndex <> -1)
    End Sub

    Private Sub cmdAxisXAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxisXAdd.Click
        NewAxisItem(lstAxisX)
    End Sub

    Private Sub cmdAxisYAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxisYAdd.Click
        NewAxisItem(lstAxisY)
    End Sub


    Private Sub cmdAxisYRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxisYRemove.Click
        ' The list's Tag holds the field whose range items are shown. The buttons are enabled only
        ' while an item is selected.
        Dim eF As eFieldsIn = lstAxisY.Tag
        ' Shifts the items after the selection down one place, then trims the last. For items
        ' a,b,c,d with b selected, the loop gives a,c,d,d and the ReDim leaves a,c,d. List and
        ' array must hold the same items in the same order.
        For i As Integer = lstAxisY.SelectedIndex + 1 To lstAxisY.Items.Count - 1
            cInteractive.cRange(eF).cItem(i - 1) = cInteractive.cRange(eF).cItem(i)
        Next
        lstAxisY.Items.RemoveAt(lstAxisY.SelectedIndex)
        ReDim Preserve cInteractive.cRange(eF).cItem(cInteractive.cRange(eF).cItem.GetUpperBound(0) - 1)
        ' Values are recomputed from the shortened item list before the report redraws.
        cInteractive.cRange(eF).UpdateValues()
        RefreshReport()
    End Sub

    Private Sub cmdAxisXRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAxisXRemove.Click
        Dim eF As eFieldsIn = lstAxisX.Tag
        For i As Integer = lstAxisX.SelectedIndex + 1 To lstAxisX.Items.Count - 1
            cInteractive.cRange(eF).cItem(i - 1) = cInteractive.cRange(eF).cItem(i)
        Next
        lstAxisX.Items.RemoveAt(lstAxisX.SelectedIndex)
        ReDim Preserve cInteractive.cRange(eF).cItem(cInteractive.cRange(eF).cItem.GetUpperBound(0) - 1)
        cInteractive.cRange(eF).UpdateValues()
        RefreshReport()
    End Sub

    Private Sub txtSeedlingAge_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSeedlingAge.Validated
        ' Text that does not parse stores -1 in the preference before it is applied.
        If Double.TryParse(txtSeedlingAge.Text, cPref.SeedlingAge) = False Then
            cPref.SeedlingAge = -1
        End If
        SetPreferences(cPref, True)
    End Sub

    Private Sub txtSeedlingHeight_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSeedlingHeight.Validated
        If Double.TryParse(txtSeedlingHeight.Text, cPref.SeedlingHeight) = False Then
            cPref.SeedlingHeight = -1
        End If
        SetPreferences(cPref, True)
    End Sub

    Private Sub optSpecies_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSpeciesAdvanced.CheckedChanged, optSpeciesCommon.CheckedChanged, optSpeciesAll.CheckedChanged
        ' Guards against the radio buttons changing before cPref has been assigned.
        If Not cPref Is Nothing Then SetPreferences(cPref, True)
    End Sub


    Private Sub lsvBatch_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lsvBatch.SelectedIndexChanged
        cmdFilesDelete.Enabled = (lsvBatch.SelectedItems.Count > 0)
        ' Uses the first selected row. With no selection it falls back to file 0 if any files
        ' exist, or -1 for an empty list, since GetUpperBound is -1 then.
        If lsvBatch.SelectedIndices.Count > 0 Then
            cBatch.curFileID = lsvBatch.SelectedIndices(0)
        ElseIf cBatch.cFiles.GetUpperBound(0) > -1 Then
            cBatch.curFileID = 0
        Else
            cBatch.curFileID = -1
        End If
        ShowStatus()
        PreviewBatch()
    End Sub

    Private Sub chkY2BH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkY2BH.CheckedChanged
        SetPreferences(cPref, True)
        UpdateTable()
        ShowCalcuTable()
    End Sub

#End Region

#Region "Lists"


    Private Sub cmbAxisZ_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbAxisZ.SelectedIndexChanged
        Dim ef As eFieldsIn = cmbAxisZ.Tag
        ' The Tag names the field whose selected value is set; the chosen item's text is parsed as
        ' a number.
        cInteractive.cRange(ef).SelectedValue = Convert.ToDouble(cmbAxisZ.SelectedItem.ToString)
        ShowCalcuTable()
    End Sub

    Private Sub cmdSwapXY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSwapXY.Click
        If Not cmbMethod.SelectedItem Is Nothing Then
            ' The swap changes the clsCalc held in the combo, so it persists for that method until
            ' swapped back, and UpdateTable rebuilds from the new axes.
            Dim c As clsCalc = cmbMethod.SelectedItem
            Dim ef As eFieldsIn = c.eInputX
            c.eInputX = c.eInputY
            c.eInputY = ef
            UpdateTable()
        End If
    End Sub

    Private Sub cmdSwapZY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSwapZY.Click
        If Not cmbMethod.SelectedItem Is Nothing Then
            Dim c As clsCalc = cmbMethod.SelectedItem
            Dim ef As eFieldsIn = c.eInputZ
            c.eInputZ = c.eInputY
            c.eInputY = ef
            UpdateTable()
        End If
    End Sub

    Private Sub cmdSwapZX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSwapZX.Click
        If Not cmbMethod.SelectedItem Is Nothing Then
            Dim c As clsCalc = cmbMethod.SelectedItem
            Dim ef As eFieldsIn = c.eInputZ
            c.eInputZ = c.eInputX
            c.eInputX = ef
            UpdateTable()
        End If
    End Sub

#End Region

#Region "Utility"

    ''' <summary>
    ''' Removes all selected files in one pass. cnt counts selected rows seen so far, and each
    ''' unselected file moves back by cnt. For files 0 to 4 with 1 and 3 selected, files 2 and 4
    ''' move to indexes 1 and 2, and the ReDim leaves 0,2,4. Row i of lsvBatch must match cFiles(i).
    ''' </summary>
    Private Sub cmdFilesDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFilesDelete.Click
        Dim cnt As Integer = 0
        For i As Integer = 0 To cBatch.cFiles.GetUpperBound(0)
            If lsvBatch.Items(i).Selected Then
                cnt += 1
            ElseIf cnt > 0 Then
                cBatch.cFiles(i - cnt) = cBatch.cFiles(i)
            End If
        Next
        If cnt > 0 Then ReDim Preserve cBatch.cFiles(cBatch.cFiles.GetUpperBound(0) - cnt)
        ShowFiles()
    End Sub

#End Region

#Region "Help"

    Private Sub tsmGuide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmGuide.Click
        Dim ugtitem As String = "sicourse.pdf"
        ' The file name is appended to pathProg directly, so pathProg must end with a path
        ' separator. Process.Start opens the PDF with the program the shell has registered for it.
        If IO.File.Exists(pathProg & ugtitem) Then
            Process.Start(pathProg & ugtitem)
        Else
            AddMsg("User Guide 'How to Determine Site Index in Silviculture' not found: " & pathProg & ugtitem, eMsgTyp.err)
        End If
    End Sub

#End Region

#Region "Enums"
    ''' <summary>
    ''' Members take the values 0, 1 and 2 in declaration order.
    ''' </summary>
    Public Enum eViewMode
        calculator
        tabular
        batch
    End Enum

#End Region


End Class
