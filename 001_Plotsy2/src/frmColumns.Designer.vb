<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColumns
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmbGroup = New System.Windows.Forms.ComboBox()
        Me.lblGroup = New System.Windows.Forms.Label()
        Me.lblUnSelected = New System.Windows.Forms.Label()
        Me.lstColumns = New System.Windows.Forms.ListBox()
        Me.lstSelected = New System.Windows.Forms.ListBox()
        Me.lblSelected = New System.Windows.Forms.Label()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdAddAll = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.cmdRemoveAll = New System.Windows.Forms.Button()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.chkSort = New System.Windows.Forms.CheckBox()
        Me.hlp = New System.Windows.Forms.HelpProvider()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.hlp.SetHelpKeyword(Me.cmdCancel, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.cmdCancel, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdCancel.Location = New System.Drawing.Point(630, 240)
        Me.cmdCancel.Name = "cmdCancel"
        Me.hlp.SetShowHelp(Me.cmdCancel, True)
        Me.cmdCancel.Size = New System.Drawing.Size(83, 27)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.hlp.SetHelpKeyword(Me.cmdOk, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.cmdOk, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdOk.Location = New System.Drawing.Point(541, 240)
        Me.cmdOk.Name = "cmdOk"
        Me.hlp.SetShowHelp(Me.cmdOk, True)
        Me.cmdOk.Size = New System.Drawing.Size(83, 27)
        Me.cmdOk.TabIndex = 13
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmbGroup
        '
        Me.cmbGroup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGroup.FormattingEnabled = True
        Me.hlp.SetHelpKeyword(Me.cmbGroup, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.cmbGroup, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbGroup.Location = New System.Drawing.Point(15, 25)
        Me.cmbGroup.Name = "cmbGroup"
        Me.hlp.SetShowHelp(Me.cmbGroup, True)
        Me.cmbGroup.Size = New System.Drawing.Size(217, 21)
        Me.cmbGroup.TabIndex = 1
        '
        'lblGroup
        '
        Me.lblGroup.AutoSize = True
        Me.hlp.SetHelpKeyword(Me.lblGroup, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.lblGroup, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblGroup.Location = New System.Drawing.Point(12, 9)
        Me.lblGroup.Name = "lblGroup"
        Me.hlp.SetShowHelp(Me.lblGroup, True)
        Me.lblGroup.Size = New System.Drawing.Size(77, 13)
        Me.lblGroup.TabIndex = 0
        Me.lblGroup.Text = "Column Group:"
        '
        'lblUnSelected
        '
        Me.lblUnSelected.AutoSize = True
        Me.hlp.SetHelpKeyword(Me.lblUnSelected, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.lblUnSelected, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblUnSelected.Location = New System.Drawing.Point(12, 58)
        Me.lblUnSelected.Name = "lblUnSelected"
        Me.hlp.SetShowHelp(Me.lblUnSelected, True)
        Me.lblUnSelected.Size = New System.Drawing.Size(50, 13)
        Me.lblUnSelected.TabIndex = 3
        Me.lblUnSelected.Text = "Columns:"
        '
        'lstColumns
        '
        Me.lstColumns.FormattingEnabled = True
        Me.hlp.SetHelpKeyword(Me.lstColumns, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.lstColumns, System.Windows.Forms.HelpNavigator.Topic)
        Me.lstColumns.Location = New System.Drawing.Point(15, 74)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.hlp.SetShowHelp(Me.lstColumns, True)
        Me.lstColumns.Size = New System.Drawing.Size(300, 160)
        Me.lstColumns.TabIndex = 4
        '
        'lstSelected
        '
        Me.lstSelected.FormattingEnabled = True
        Me.hlp.SetHelpKeyword(Me.lstSelected, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.lstSelected, System.Windows.Forms.HelpNavigator.Topic)
        Me.lstSelected.Location = New System.Drawing.Point(413, 74)
        Me.lstSelected.Name = "lstSelected"
        Me.lstSelected.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.hlp.SetShowHelp(Me.lstSelected, True)
        Me.lstSelected.Size = New System.Drawing.Size(300, 160)
        Me.lstSelected.TabIndex = 10
        '
        'lblSelected
        '
        Me.lblSelected.AutoSize = True
        Me.hlp.SetHelpKeyword(Me.lblSelected, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.lblSelected, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblSelected.Location = New System.Drawing.Point(410, 58)
        Me.lblSelected.Name = "lblSelected"
        Me.hlp.SetShowHelp(Me.lblSelected, True)
        Me.lblSelected.Size = New System.Drawing.Size(95, 13)
        Me.lblSelected.TabIndex = 9
        Me.lblSelected.Text = "Selected Columns:"
        '
        'cmdAdd
        '
        Me.cmdAdd.Enabled = False
        Me.hlp.SetHelpKeyword(Me.cmdAdd, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.cmdAdd, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdAdd.Location = New System.Drawing.Point(321, 88)
        Me.cmdAdd.Name = "cmdAdd"
        Me.hlp.SetShowHelp(Me.cmdAdd, True)
        Me.cmdAdd.Size = New System.Drawing.Size(86, 23)
        Me.cmdAdd.TabIndex = 5
        Me.cmdAdd.Text = "Add"
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'cmdAddAll
        '
        Me.hlp.SetHelpKeyword(Me.cmdAddAll, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.cmdAddAll, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdAddAll.Location = New System.Drawing.Point(321, 113)
        Me.cmdAddAll.Name = "cmdAddAll"
        Me.hlp.SetShowHelp(Me.cmdAddAll, True)
        Me.cmdAddAll.Size = New System.Drawing.Size(86, 23)
        Me.cmdAddAll.TabIndex = 6
        Me.cmdAddAll.Text = "Add All"
        Me.cmdAddAll.UseVisualStyleBackColor = True
        '
        'cmdRemove
        '
        Me.hlp.SetHelpKeyword(Me.cmdRemove, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.cmdRemove, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdRemove.Location = New System.Drawing.Point(321, 172)
        Me.cmdRemove.Name = "cmdRemove"
        Me.hlp.SetShowHelp(Me.cmdRemove, True)
        Me.cmdRemove.Size = New System.Drawing.Size(86, 23)
        Me.cmdRemove.TabIndex = 7
        Me.cmdRemove.Text = "Remove"
        Me.cmdRemove.UseVisualStyleBackColor = True
        '
        'cmdRemoveAll
        '
        Me.hlp.SetHelpKeyword(Me.cmdRemoveAll, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.cmdRemoveAll, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdRemoveAll.Location = New System.Drawing.Point(321, 197)
        Me.cmdRemoveAll.Name = "cmdRemoveAll"
        Me.hlp.SetShowHelp(Me.cmdRemoveAll, True)
        Me.cmdRemoveAll.Size = New System.Drawing.Size(86, 23)
        Me.cmdRemoveAll.TabIndex = 8
        Me.cmdRemoveAll.Text = "Remove All"
        Me.cmdRemoveAll.UseVisualStyleBackColor = True
        '
        'cmdUp
        '
        Me.cmdUp.Enabled = False
        Me.hlp.SetHelpKeyword(Me.cmdUp, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.cmdUp, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdUp.Location = New System.Drawing.Point(719, 113)
        Me.cmdUp.Name = "cmdUp"
        Me.hlp.SetShowHelp(Me.cmdUp, True)
        Me.cmdUp.Size = New System.Drawing.Size(43, 23)
        Me.cmdUp.TabIndex = 11
        Me.cmdUp.Text = "Up"
        Me.cmdUp.UseVisualStyleBackColor = True
        '
        'cmdDown
        '
        Me.cmdDown.Enabled = False
        Me.hlp.SetHelpKeyword(Me.cmdDown, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.cmdDown, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdDown.Location = New System.Drawing.Point(719, 142)
        Me.cmdDown.Name = "cmdDown"
        Me.hlp.SetShowHelp(Me.cmdDown, True)
        Me.cmdDown.Size = New System.Drawing.Size(43, 23)
        Me.cmdDown.TabIndex = 12
        Me.cmdDown.Text = "Down"
        Me.cmdDown.UseVisualStyleBackColor = True
        '
        'chkSort
        '
        Me.chkSort.AutoSize = True
        Me.chkSort.Checked = True
        Me.chkSort.CheckState = System.Windows.Forms.CheckState.Checked
        Me.hlp.SetHelpKeyword(Me.chkSort, "EditGraph\Columns.htm")
        Me.hlp.SetHelpNavigator(Me.chkSort, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkSort.Location = New System.Drawing.Point(76, 54)
        Me.chkSort.Name = "chkSort"
        Me.hlp.SetShowHelp(Me.chkSort, True)
        Me.chkSort.Size = New System.Drawing.Size(156, 17)
        Me.chkSort.TabIndex = 2
        Me.chkSort.Text = "Sort Columns Alphabetically"
        Me.chkSort.UseVisualStyleBackColor = True
        '
        'frmColumns
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(768, 280)
        Me.Controls.Add(Me.chkSort)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.Controls.Add(Me.cmdRemoveAll)
        Me.Controls.Add(Me.cmdRemove)
        Me.Controls.Add(Me.cmdAddAll)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.lstSelected)
        Me.Controls.Add(Me.lblSelected)
        Me.Controls.Add(Me.lstColumns)
        Me.Controls.Add(Me.lblUnSelected)
        Me.Controls.Add(Me.lblGroup)
        Me.Controls.Add(Me.cmbGroup)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColumns"
        Me.ShowInTaskbar = False
        Me.Text = "Add or Remove Columns"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmbGroup As System.Windows.Forms.ComboBox
    Friend WithEvents lblGroup As System.Windows.Forms.Label
    Friend WithEvents lblUnSelected As System.Windows.Forms.Label
    Friend WithEvents lstColumns As System.Windows.Forms.ListBox
    Friend WithEvents lstSelected As System.Windows.Forms.ListBox
    Friend WithEvents lblSelected As System.Windows.Forms.Label
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdAddAll As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents cmdRemoveAll As System.Windows.Forms.Button
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents chkSort As System.Windows.Forms.CheckBox
    Friend WithEvents hlp As System.Windows.Forms.HelpProvider

End Class
