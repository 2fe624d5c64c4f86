<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPreferences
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
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lblHeight = New System.Windows.Forms.Label()
        Me.lblAge = New System.Windows.Forms.Label()
        Me.lblSite = New System.Windows.Forms.Label()
        Me.chkAge = New System.Windows.Forms.CheckBox()
        Me.chkHeight = New System.Windows.Forms.CheckBox()
        Me.chkSite = New System.Windows.Forms.CheckBox()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.cmbAge = New System.Windows.Forms.ComboBox()
        Me.cmbHeight = New System.Windows.Forms.ComboBox()
        Me.cmbSite = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grpAdvanced = New System.Windows.Forms.GroupBox()
        Me.optIterative = New System.Windows.Forms.RadioButton()
        Me.optDirect = New System.Windows.Forms.RadioButton()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkUseGI = New System.Windows.Forms.CheckBox()
        Me.chkShareGI = New System.Windows.Forms.CheckBox()
        Me.lblEstimation = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.grpAdvanced.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(295, 334)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 29)
        Me.cmdCancel.TabIndex = 25
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(193, 334)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 29)
        Me.cmdOK.TabIndex = 24
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lblHeight
        '
        Me.lblHeight.AutoSize = True
        Me.lblHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblHeight.Location = New System.Drawing.Point(6, 65)
        Me.lblHeight.Name = "lblHeight"
        Me.lblHeight.Size = New System.Drawing.Size(58, 13)
        Me.lblHeight.TabIndex = 20
        Me.lblHeight.Text = "Height (m):"
        '
        'lblAge
        '
        Me.lblAge.AutoSize = True
        Me.lblAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAge.Location = New System.Drawing.Point(6, 38)
        Me.lblAge.Name = "lblAge"
        Me.lblAge.Size = New System.Drawing.Size(51, 13)
        Me.lblAge.TabIndex = 18
        Me.lblAge.Text = "Age (yrs):"
        '
        'lblSite
        '
        Me.lblSite.AutoSize = True
        Me.lblSite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSite.Location = New System.Drawing.Point(6, 95)
        Me.lblSite.Name = "lblSite"
        Me.lblSite.Size = New System.Drawing.Size(74, 13)
        Me.lblSite.TabIndex = 26
        Me.lblSite.Text = "Site Index (m):"
        '
        'chkAge
        '
        Me.chkAge.AutoSize = True
        Me.chkAge.Checked = True
        Me.chkAge.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAge.Location = New System.Drawing.Point(201, 37)
        Me.chkAge.Name = "chkAge"
        Me.chkAge.Size = New System.Drawing.Size(45, 17)
        Me.chkAge.TabIndex = 28
        Me.chkAge.Text = "Sort"
        Me.chkAge.UseVisualStyleBackColor = True
        '
        'chkHeight
        '
        Me.chkHeight.AutoSize = True
        Me.chkHeight.Checked = True
        Me.chkHeight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkHeight.Location = New System.Drawing.Point(201, 64)
        Me.chkHeight.Name = "chkHeight"
        Me.chkHeight.Size = New System.Drawing.Size(45, 17)
        Me.chkHeight.TabIndex = 33
        Me.chkHeight.Text = "Sort"
        Me.chkHeight.UseVisualStyleBackColor = True
        '
        'chkSite
        '
        Me.chkSite.AutoSize = True
        Me.chkSite.Checked = True
        Me.chkSite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSite.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkSite.Location = New System.Drawing.Point(201, 94)
        Me.chkSite.Name = "chkSite"
        Me.chkSite.Size = New System.Drawing.Size(45, 17)
        Me.chkSite.TabIndex = 34
        Me.chkSite.Text = "Sort"
        Me.chkSite.UseVisualStyleBackColor = True
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormat.Location = New System.Drawing.Point(92, 17)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(39, 13)
        Me.lblFormat.TabIndex = 35
        Me.lblFormat.Text = "Format"
        '
        'cmbAge
        '
        Me.cmbAge.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAge.FormattingEnabled = True
        Me.cmbAge.Location = New System.Drawing.Point(95, 35)
        Me.cmbAge.Name = "cmbAge"
        Me.cmbAge.Size = New System.Drawing.Size(91, 21)
        Me.cmbAge.TabIndex = 36
        '
        'cmbHeight
        '
        Me.cmbHeight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHeight.FormattingEnabled = True
        Me.cmbHeight.Location = New System.Drawing.Point(95, 62)
        Me.cmbHeight.Name = "cmbHeight"
        Me.cmbHeight.Size = New System.Drawing.Size(91, 21)
        Me.cmbHeight.TabIndex = 37
        '
        'cmbSite
        '
        Me.cmbSite.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSite.FormattingEnabled = True
        Me.cmbSite.Location = New System.Drawing.Point(95, 92)
        Me.cmbSite.Name = "cmbSite"
        Me.cmbSite.Size = New System.Drawing.Size(91, 21)
        Me.cmbSite.TabIndex = 38
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmbSite)
        Me.GroupBox1.Controls.Add(Me.cmbHeight)
        Me.GroupBox1.Controls.Add(Me.cmbAge)
        Me.GroupBox1.Controls.Add(Me.lblFormat)
        Me.GroupBox1.Controls.Add(Me.chkSite)
        Me.GroupBox1.Controls.Add(Me.chkHeight)
        Me.GroupBox1.Controls.Add(Me.chkAge)
        Me.GroupBox1.Controls.Add(Me.lblSite)
        Me.GroupBox1.Controls.Add(Me.lblHeight)
        Me.GroupBox1.Controls.Add(Me.lblAge)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(374, 126)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Tabular Output"
        '
        'grpAdvanced
        '
        Me.grpAdvanced.Controls.Add(Me.optIterative)
        Me.grpAdvanced.Controls.Add(Me.optDirect)
        Me.grpAdvanced.Controls.Add(Me.Label2)
        Me.grpAdvanced.Controls.Add(Me.Label1)
        Me.grpAdvanced.Controls.Add(Me.chkUseGI)
        Me.grpAdvanced.Controls.Add(Me.chkShareGI)
        Me.grpAdvanced.Controls.Add(Me.lblEstimation)
        Me.grpAdvanced.ForeColor = System.Drawing.Color.Blue
        Me.grpAdvanced.Location = New System.Drawing.Point(12, 148)
        Me.grpAdvanced.Name = "grpAdvanced"
        Me.grpAdvanced.Size = New System.Drawing.Size(375, 180)
        Me.grpAdvanced.TabIndex = 40
        Me.grpAdvanced.TabStop = False
        Me.grpAdvanced.Text = "Advanced Settings"
        '
        'optIterative
        '
        Me.optIterative.AutoSize = True
        Me.optIterative.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optIterative.Location = New System.Drawing.Point(168, 18)
        Me.optIterative.Name = "optIterative"
        Me.optIterative.Size = New System.Drawing.Size(63, 17)
        Me.optIterative.TabIndex = 42
        Me.optIterative.TabStop = True
        Me.optIterative.Text = "Iterative"
        Me.optIterative.UseVisualStyleBackColor = True
        '
        'optDirect
        '
        Me.optDirect.AutoSize = True
        Me.optDirect.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDirect.Location = New System.Drawing.Point(168, 41)
        Me.optDirect.Name = "optDirect"
        Me.optDirect.Size = New System.Drawing.Size(133, 17)
        Me.optDirect.TabIndex = 41
        Me.optDirect.TabStop = True
        Me.optDirect.Text = "Direct (when available)"
        Me.optDirect.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Info
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(31, 151)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(304, 13)
        Me.Label2.TabIndex = 20
        Me.Label2.Text = "These settings only affect calculations that estimate 'Site Index'"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(9, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 19
        '
        'chkUseGI
        '
        Me.chkUseGI.Checked = True
        Me.chkUseGI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkUseGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkUseGI.Location = New System.Drawing.Point(18, 65)
        Me.chkUseGI.Name = "chkUseGI"
        Me.chkUseGI.Size = New System.Drawing.Size(326, 35)
        Me.chkUseGI.TabIndex = 18
        Me.chkUseGI.Text = "Use Growth Intercept curve (direct only) when available for Breast Height Ages 1" & _
    "-50."
        Me.chkUseGI.UseVisualStyleBackColor = True
        '
        'chkShareGI
        '
        Me.chkShareGI.Enabled = False
        Me.chkShareGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkShareGI.Location = New System.Drawing.Point(18, 106)
        Me.chkShareGI.Name = "chkShareGI"
        Me.chkShareGI.Size = New System.Drawing.Size(326, 35)
        Me.chkShareGI.TabIndex = 17
        Me.chkShareGI.Text = "Allow Growth Intercept curves to be used on Surrogate Species."
        Me.chkShareGI.UseVisualStyleBackColor = True
        '
        'lblEstimation
        '
        Me.lblEstimation.AutoSize = True
        Me.lblEstimation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblEstimation.Location = New System.Drawing.Point(15, 29)
        Me.lblEstimation.Name = "lblEstimation"
        Me.lblEstimation.Size = New System.Drawing.Size(147, 13)
        Me.lblEstimation.TabIndex = 14
        Me.lblEstimation.Text = "Site Index Estimation Method:"
        '
        'frmPreferences
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(398, 375)
        Me.Controls.Add(Me.grpAdvanced)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPreferences"
        Me.ShowInTaskbar = False
        Me.Text = "Preferences"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpAdvanced.ResumeLayout(False)
        Me.grpAdvanced.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblHeight As System.Windows.Forms.Label
    Friend WithEvents lblAge As System.Windows.Forms.Label
    Friend WithEvents lblSite As System.Windows.Forms.Label
    Friend WithEvents chkAge As System.Windows.Forms.CheckBox
    Friend WithEvents chkHeight As System.Windows.Forms.CheckBox
    Friend WithEvents chkSite As System.Windows.Forms.CheckBox
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents cmbAge As System.Windows.Forms.ComboBox
    Friend WithEvents cmbHeight As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSite As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grpAdvanced As System.Windows.Forms.GroupBox
    Friend WithEvents lblEstimation As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkUseGI As System.Windows.Forms.CheckBox
    Friend WithEvents chkShareGI As System.Windows.Forms.CheckBox
    Friend WithEvents optIterative As System.Windows.Forms.RadioButton
    Friend WithEvents optDirect As System.Windows.Forms.RadioButton
End Class
