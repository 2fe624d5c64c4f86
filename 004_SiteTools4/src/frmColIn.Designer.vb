<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColIn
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
        Me.chkProcess = New System.Windows.Forms.CheckBox()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.cmbType = New System.Windows.Forms.ComboBox()
        Me.lblType = New System.Windows.Forms.Label()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.numColumn = New System.Windows.Forms.NumericUpDown()
        Me.numFrom = New System.Windows.Forms.NumericUpDown()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.numWidth = New System.Windows.Forms.NumericUpDown()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.numScaler = New System.Windows.Forms.NumericUpDown()
        Me.lblScaler = New System.Windows.Forms.Label()
        CType(Me.numColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numScaler, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkProcess
        '
        Me.chkProcess.AutoSize = True
        Me.chkProcess.Location = New System.Drawing.Point(115, 17)
        Me.chkProcess.Name = "chkProcess"
        Me.chkProcess.Size = New System.Drawing.Size(102, 17)
        Me.chkProcess.TabIndex = 0
        Me.chkProcess.Text = "Process Column"
        Me.chkProcess.UseVisualStyleBackColor = True
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(17, 70)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(67, 13)
        Me.lblName.TabIndex = 3
        Me.lblName.Text = "Other Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(115, 67)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(118, 20)
        Me.txtName.TabIndex = 4
        '
        'cmbType
        '
        Me.cmbType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbType.FormattingEnabled = True
        Me.cmbType.Location = New System.Drawing.Point(115, 40)
        Me.cmbType.Name = "cmbType"
        Me.cmbType.Size = New System.Drawing.Size(118, 21)
        Me.cmbType.TabIndex = 2
        '
        'lblType
        '
        Me.lblType.AutoSize = True
        Me.lblType.Location = New System.Drawing.Point(17, 43)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(34, 13)
        Me.lblType.TabIndex = 1
        Me.lblType.Text = "Type:"
        '
        'lblColumn
        '
        Me.lblColumn.AutoSize = True
        Me.lblColumn.Location = New System.Drawing.Point(17, 95)
        Me.lblColumn.Name = "lblColumn"
        Me.lblColumn.Size = New System.Drawing.Size(45, 13)
        Me.lblColumn.TabIndex = 5
        Me.lblColumn.Text = "Column:"
        '
        'numColumn
        '
        Me.numColumn.Location = New System.Drawing.Point(115, 93)
        Me.numColumn.Maximum = New Decimal(New Integer() {256, 0, 0, 0})
        Me.numColumn.Name = "numColumn"
        Me.numColumn.Size = New System.Drawing.Size(66, 20)
        Me.numColumn.TabIndex = 6
        '
        'numFrom
        '
        Me.numFrom.Location = New System.Drawing.Point(115, 119)
        Me.numFrom.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.numFrom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFrom.Name = "numFrom"
        Me.numFrom.Size = New System.Drawing.Size(66, 20)
        Me.numFrom.TabIndex = 8
        Me.numFrom.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(17, 121)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(82, 13)
        Me.lblFrom.TabIndex = 7
        Me.lblFrom.Text = "Character From:"
        '
        'numWidth
        '
        Me.numWidth.Location = New System.Drawing.Point(242, 119)
        Me.numWidth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numWidth.Name = "numWidth"
        Me.numWidth.Size = New System.Drawing.Size(66, 20)
        Me.numWidth.TabIndex = 10
        Me.numWidth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(198, 121)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(38, 13)
        Me.lblWidth.TabIndex = 9
        Me.lblWidth.Text = "Width:"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(217, 188)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 29)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(314, 188)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 29)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'numScaler
        '
        Me.numScaler.DecimalPlaces = 4
        Me.numScaler.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.numScaler.Location = New System.Drawing.Point(115, 145)
        Me.numScaler.Maximum = New Decimal(New Integer() {100000000, 0, 0, 262144})
        Me.numScaler.Name = "numScaler"
        Me.numScaler.Size = New System.Drawing.Size(66, 20)
        Me.numScaler.TabIndex = 14
        Me.numScaler.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblScaler
        '
        Me.lblScaler.AutoSize = True
        Me.lblScaler.Location = New System.Drawing.Point(17, 147)
        Me.lblScaler.Name = "lblScaler"
        Me.lblScaler.Size = New System.Drawing.Size(40, 13)
        Me.lblScaler.TabIndex = 13
        Me.lblScaler.Text = "Scaler:"
        '
        'frmColIn
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(415, 229)
        Me.Controls.Add(Me.numScaler)
        Me.Controls.Add(Me.lblScaler)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.numWidth)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.numFrom)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.numColumn)
        Me.Controls.Add(Me.lblColumn)
        Me.Controls.Add(Me.lblType)
        Me.Controls.Add(Me.cmbType)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.chkProcess)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColIn"
        Me.Text = "Edit Input Column"
        CType(Me.numColumn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numScaler, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkProcess As CheckBox
    Friend WithEvents lblName As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents cmbType As ComboBox
    Friend WithEvents lblType As Label
    Friend WithEvents lblColumn As Label
    Friend WithEvents numColumn As NumericUpDown
    Friend WithEvents numFrom As NumericUpDown
    Friend WithEvents lblFrom As Label
    Friend WithEvents numWidth As NumericUpDown
    Friend WithEvents lblWidth As Label
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents numScaler As NumericUpDown
    Friend WithEvents lblScaler As Label
End Class
