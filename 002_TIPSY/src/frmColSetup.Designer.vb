<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColSetup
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
        Me.optTIPSY5 = New System.Windows.Forms.RadioButton()
        Me.optTIPSY4 = New System.Windows.Forms.RadioButton()
        Me.lblTIPSY4info = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkAgeHt = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmbTU = New System.Windows.Forms.ComboBox()
        Me.numSpecies = New System.Windows.Forms.NumericUpDown()
        Me.chkGW = New System.Windows.Forms.CheckBox()
        Me.cmbSiteIndex = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.grpTIPSY5 = New System.Windows.Forms.GroupBox()
        Me.grpTIPSY4 = New System.Windows.Forms.GroupBox()
        Me.chkVR = New System.Windows.Forms.CheckBox()
        Me.chkWindThrow = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.numFertilization = New System.Windows.Forms.NumericUpDown()
        Me.lblFertilization = New System.Windows.Forms.Label()
        CType(Me.numSpecies, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpTIPSY5.SuspendLayout()
        Me.grpTIPSY4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.numFertilization, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'optTIPSY5
        '
        Me.optTIPSY5.AutoSize = True
        Me.optTIPSY5.ForeColor = System.Drawing.Color.Blue
        Me.optTIPSY5.Location = New System.Drawing.Point(18, 149)
        Me.optTIPSY5.Name = "optTIPSY5"
        Me.optTIPSY5.Size = New System.Drawing.Size(134, 17)
        Me.optTIPSY5.TabIndex = 1
        Me.optTIPSY5.TabStop = True
        Me.optTIPSY5.Text = "BatchTIPSY Composer"
        Me.optTIPSY5.UseVisualStyleBackColor = True
        '
        'optTIPSY4
        '
        Me.optTIPSY4.AutoSize = True
        Me.optTIPSY4.ForeColor = System.Drawing.Color.Blue
        Me.optTIPSY4.Location = New System.Drawing.Point(18, 267)
        Me.optTIPSY4.Name = "optTIPSY4"
        Me.optTIPSY4.Size = New System.Drawing.Size(138, 17)
        Me.optTIPSY4.TabIndex = 3
        Me.optTIPSY4.TabStop = True
        Me.optTIPSY4.Text = "TIPSY 4.x (old columns)"
        Me.optTIPSY4.UseVisualStyleBackColor = True
        '
        'lblTIPSY4info
        '
        Me.lblTIPSY4info.Location = New System.Drawing.Point(11, 25)
        Me.lblTIPSY4info.Name = "lblTIPSY4info"
        Me.lblTIPSY4info.Size = New System.Drawing.Size(257, 35)
        Me.lblTIPSY4info.TabIndex = 0
        Me.lblTIPSY4info.Text = "Only use this format for importing .tip, .btp and data files created for TIPSY 4.x" & " "
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(11, 28)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Max Species:"
        '
        'chkAgeHt
        '
        Me.chkAgeHt.AutoSize = True
        Me.chkAgeHt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkAgeHt.Location = New System.Drawing.Point(14, 52)
        Me.chkAgeHt.Name = "chkAgeHt"
        Me.chkAgeHt.Size = New System.Drawing.Size(129, 17)
        Me.chkAgeHt.TabIndex = 2
        Me.chkAgeHt.Text = "Site Height / Site Age"
        Me.chkAgeHt.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(85, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Treatment Units:"
        '
        'cmbTU
        '
        Me.cmbTU.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTU.FormattingEnabled = True
        Me.cmbTU.Items.AddRange(New Object() {"none (stand = treatment Unit)", "Natural vs Planted", "2 Treatment Units", "3 Treatment Units", "4 Treatment Units", "5 Treatment Units"})
        Me.cmbTU.Location = New System.Drawing.Point(102, 23)
        Me.cmbTU.Name = "cmbTU"
        Me.cmbTU.Size = New System.Drawing.Size(235, 21)
        Me.cmbTU.TabIndex = 1
        '
        'numSpecies
        '
        Me.numSpecies.Location = New System.Drawing.Point(102, 26)
        Me.numSpecies.Maximum = New Decimal(New Integer() {8, 0, 0, 0})
        Me.numSpecies.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numSpecies.Name = "numSpecies"
        Me.numSpecies.Size = New System.Drawing.Size(65, 20)
        Me.numSpecies.TabIndex = 1
        Me.numSpecies.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'chkGW
        '
        Me.chkGW.AutoSize = True
        Me.chkGW.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGW.Location = New System.Drawing.Point(14, 75)
        Me.chkGW.Name = "chkGW"
        Me.chkGW.Size = New System.Drawing.Size(168, 17)
        Me.chkGW.TabIndex = 3
        Me.chkGW.Text = "Stock Height / Genetic Worth"
        Me.chkGW.UseVisualStyleBackColor = True
        '
        'cmbSiteIndex
        '
        Me.cmbSiteIndex.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSiteIndex.FormattingEnabled = True
        Me.cmbSiteIndex.Items.AddRange(New Object() {"Lead Species", "All Species", "Site Productivity"})
        Me.cmbSiteIndex.Location = New System.Drawing.Point(102, 50)
        Me.cmbSiteIndex.Name = "cmbSiteIndex"
        Me.cmbSiteIndex.Size = New System.Drawing.Size(235, 21)
        Me.cmbSiteIndex.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 53)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Site Index:"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(274, 398)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 29)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(177, 398)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 29)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'grpTIPSY5
        '
        Me.grpTIPSY5.Controls.Add(Me.cmbSiteIndex)
        Me.grpTIPSY5.Controls.Add(Me.Label3)
        Me.grpTIPSY5.Controls.Add(Me.cmbTU)
        Me.grpTIPSY5.Controls.Add(Me.Label2)
        Me.grpTIPSY5.Enabled = False
        Me.grpTIPSY5.Location = New System.Drawing.Point(12, 151)
        Me.grpTIPSY5.Name = "grpTIPSY5"
        Me.grpTIPSY5.Size = New System.Drawing.Size(354, 110)
        Me.grpTIPSY5.TabIndex = 2
        Me.grpTIPSY5.TabStop = False
        '
        'grpTIPSY4
        '
        Me.grpTIPSY4.Controls.Add(Me.chkVR)
        Me.grpTIPSY4.Controls.Add(Me.chkWindThrow)
        Me.grpTIPSY4.Controls.Add(Me.lblTIPSY4info)
        Me.grpTIPSY4.Enabled = False
        Me.grpTIPSY4.Location = New System.Drawing.Point(12, 269)
        Me.grpTIPSY4.Name = "grpTIPSY4"
        Me.grpTIPSY4.Size = New System.Drawing.Size(354, 112)
        Me.grpTIPSY4.TabIndex = 4
        Me.grpTIPSY4.TabStop = False
        '
        'chkVR
        '
        Me.chkVR.AutoSize = True
        Me.chkVR.Location = New System.Drawing.Point(14, 86)
        Me.chkVR.Name = "chkVR"
        Me.chkVR.Size = New System.Drawing.Size(113, 17)
        Me.chkVR.TabIndex = 3
        Me.chkVR.Text = "Variable Retention"
        Me.chkVR.UseVisualStyleBackColor = True
        '
        'chkWindThrow
        '
        Me.chkWindThrow.AutoSize = True
        Me.chkWindThrow.Location = New System.Drawing.Point(14, 63)
        Me.chkWindThrow.Name = "chkWindThrow"
        Me.chkWindThrow.Size = New System.Drawing.Size(77, 17)
        Me.chkWindThrow.TabIndex = 2
        Me.chkWindThrow.Text = "Windthrow"
        Me.chkWindThrow.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.numFertilization)
        Me.GroupBox1.Controls.Add(Me.lblFertilization)
        Me.GroupBox1.Controls.Add(Me.chkGW)
        Me.GroupBox1.Controls.Add(Me.numSpecies)
        Me.GroupBox1.Controls.Add(Me.chkAgeHt)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(354, 130)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "General Settings"
        '
        'numFertilization
        '
        Me.numFertilization.Location = New System.Drawing.Point(102, 98)
        Me.numFertilization.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numFertilization.Name = "numFertilization"
        Me.numFertilization.Size = New System.Drawing.Size(65, 20)
        Me.numFertilization.TabIndex = 5
        Me.numFertilization.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblFertilization
        '
        Me.lblFertilization.AutoSize = True
        Me.lblFertilization.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFertilization.Location = New System.Drawing.Point(11, 100)
        Me.lblFertilization.Name = "lblFertilization"
        Me.lblFertilization.Size = New System.Drawing.Size(85, 13)
        Me.lblFertilization.TabIndex = 4
        Me.lblFertilization.Text = "Max Fertilization:"
        '
        'frmColSetup
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(377, 439)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.optTIPSY4)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.optTIPSY5)
        Me.Controls.Add(Me.grpTIPSY5)
        Me.Controls.Add(Me.grpTIPSY4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColSetup"
        Me.Text = "Input Column Setup"
        CType(Me.numSpecies, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpTIPSY5.ResumeLayout(False)
        Me.grpTIPSY5.PerformLayout()
        Me.grpTIPSY4.ResumeLayout(False)
        Me.grpTIPSY4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.numFertilization, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optTIPSY5 As System.Windows.Forms.RadioButton
    Friend WithEvents optTIPSY4 As System.Windows.Forms.RadioButton
    Friend WithEvents lblTIPSY4info As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkAgeHt As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmbTU As System.Windows.Forms.ComboBox
    Friend WithEvents numSpecies As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkGW As System.Windows.Forms.CheckBox
    Friend WithEvents cmbSiteIndex As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents grpTIPSY5 As System.Windows.Forms.GroupBox
    Friend WithEvents grpTIPSY4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkWindThrow As System.Windows.Forms.CheckBox
    Friend WithEvents chkVR As System.Windows.Forms.CheckBox
    Friend WithEvents numFertilization As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblFertilization As System.Windows.Forms.Label
End Class
