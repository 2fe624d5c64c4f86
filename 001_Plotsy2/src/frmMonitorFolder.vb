''' <summary>
''' Edits the settings of the folder monitor object held in cMon. SetupMonitor fills the template
''' list, ShowMonitor copies the monitor's settings into the controls, and SaveMonitor writes them
''' back. Call SetupMonitor before ShowMonitor so the stored template can be matched in the list.
''' </summary>
Public Class frmMonitorFolder
    ''' <summary>
    ''' Must be assigned before ShowMonitor or SaveMonitor, which dereference it without a check.
    ''' </summary>
    Friend cMon As modMonitor.clsMonitor = Nothing
    Friend Sub SetupMonitor()
        ' Clearing first keeps repeated setup calls from duplicating entries.
        cmbInputTemplate.Items.Clear()
        cmbInputTemplate.Items.AddRange(cTextTemplates)
    End Sub
    Friend Sub ShowMonitor()

        ' The built-in temporary folder monitor can be viewed but its edits cannot be confirmed.
        cmdOK.Enabled = Not cMon.BuiltInTempFolder
        txtName.Text = cMon.Name
        txtFolder.Text = cMon.Folder
        txtPattern.Text = cMon.Filter
        chkExisting.Checked = cMon.LoadExisting
        chkOnCreate.Checked = cMon.OnCreate
        chkOnModified.Checked = cMon.OnModify
        chkOnRename.Checked = cMon.OnRename
        chkOnDelete.Checked = cMon.OnDelete
        chkToFront.Checked = cMon.BringToFront
        chkSelect.Checked = cMon.AutoSelected
        cmbInputTemplate.SelectedItem = cMon.cInputTemplate
    End Sub
    Friend Sub SaveMonitor()
        cMon.Name = txtName.Text
        cMon.Folder = txtFolder.Text
        cMon.Filter = txtPattern.Text
        cMon.LoadExisting = chkExisting.Checked
        cMon.OnCreate = chkOnCreate.Checked
        cMon.OnModify = chkOnModified.Checked
        cMon.OnRename = chkOnRename.Checked
        cMon.OnDelete = chkOnDelete.Checked
        cMon.BringToFront = chkToFront.Checked
        cMon.AutoSelected = chkSelect.Checked
        cMon.cInputTemplate = cmbInputTemplate.SelectedItem
    End Sub

    Private Sub cmdFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFolder.Click
        Dim ofd As New FolderBrowserDialog()
        ' The browser opens at the typed path, and the text changes only on OK.
        ofd.SelectedPath = txtFolder.Text
        If ofd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            txtFolder.Text = ofd.SelectedPath
        End If
    End Sub
End Class
