' frmColOut.Designer.vb: holds the controls frmSiteTools.EditColumnOut sets and reads for one
' output column.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColOut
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblUnits = New System.Windows.Forms.Label()
        Me.txtUnits = New System.Windows.Forms.TextBox()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.cmbFormat = New System.Windows.Forms.ComboBox()
        Me.lblScaler = New System.Windows.Forms.Label()
        Me.numScaler = New System.Windows.Forms.NumericUpDown()
        Me.lblColWidth = New System.Windows.Forms.Label()
        Me.numColWidth = New System.Windows.Forms.NumericUpDown()
        Me.lblCharFrom = New System.Windows.Forms.Label()
        Me.numCharFrom = New System.Windows.Forms.NumericUpDown()
        Me.lblCharWidth = New System.Windows.Forms.Label()
        Me.numCharWidth = New System.Windows.Forms.NumericUpDown()
        Me.optLeft = New System.Windows.Forms.RadioButton()
        Me.optCenter = New System.Windows.Forms.RadioButton()
        Me.optRight = New System.Windows.Forms.RadioButton()
        Me.chkProcess = New System.Windows.Forms.CheckBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(12, 15)
        Me.lblName.Text = "Header:"
        Me.lblName.Name = "lblName"
        Me.lblName.TabIndex = 0
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(110, 12)
        Me.txtName.Size = New System.Drawing.Size(200, 20)
        Me.txtName.Name = "txtName"
        Me.txtName.TabIndex = 1
        '
        'lblUnits
        '
        Me.lblUnits.AutoSize = True
        Me.lblUnits.Location = New System.Drawing.Point(12, 41)
        Me.lblUnits.Text = "Units:"
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.TabIndex = 2
        '
        'txtUnits
        '
        Me.txtUnits.Location = New System.Drawing.Point(110, 38)
        Me.txtUnits.Size = New System.Drawing.Size(90, 20)
        Me.txtUnits.Name = "txtUnits"
        Me.txtUnits.TabIndex = 3
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(12, 67)
        Me.lblFormat.Text = "Format:"
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.TabIndex = 4
        '
        'cmbFormat
        '
        Me.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormat.Location = New System.Drawing.Point(110, 64)
        Me.cmbFormat.Size = New System.Drawing.Size(90, 21)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.TabIndex = 5
        '
        'lblScaler
        '
        Me.lblScaler.AutoSize = True
        Me.lblScaler.Location = New System.Drawing.Point(12, 94)
        Me.lblScaler.Text = "Scaler:"
        Me.lblScaler.Name = "lblScaler"
        Me.lblScaler.TabIndex = 6
        '
        'numScaler
        '
        Me.numScaler.Location = New System.Drawing.Point(110, 91)
        Me.numScaler.Size = New System.Drawing.Size(90, 20)
        Me.numScaler.Minimum = -1000000D
        Me.numScaler.Maximum = 1000000D
        Me.numScaler.DecimalPlaces = 4
        Me.numScaler.Increment = 0.1D
        Me.numScaler.Name = "numScaler"
        Me.numScaler.TabIndex = 7
        '
        'lblColWidth
        '
        Me.lblColWidth.AutoSize = True
        Me.lblColWidth.Location = New System.Drawing.Point(12, 120)
        Me.lblColWidth.Text = "Column width:"
        Me.lblColWidth.Name = "lblColWidth"
        Me.lblColWidth.TabIndex = 8
        '
        'numColWidth
        '
        Me.numColWidth.Location = New System.Drawing.Point(110, 117)
        Me.numColWidth.Size = New System.Drawing.Size(90, 20)
        Me.numColWidth.Minimum = 0D
        Me.numColWidth.Maximum = 20000D
        Me.numColWidth.DecimalPlaces = 0
        Me.numColWidth.Name = "numColWidth"
        Me.numColWidth.TabIndex = 9
        '
        'lblCharFrom
        '
        Me.lblCharFrom.AutoSize = True
        Me.lblCharFrom.Location = New System.Drawing.Point(12, 146)
        Me.lblCharFrom.Text = "From character:"
        Me.lblCharFrom.Name = "lblCharFrom"
        Me.lblCharFrom.TabIndex = 10
        '
        'numCharFrom
        '
        Me.numCharFrom.Location = New System.Drawing.Point(110, 143)
        Me.numCharFrom.Size = New System.Drawing.Size(90, 20)
        Me.numCharFrom.Minimum = 0D
        Me.numCharFrom.Maximum = 10000D
        Me.numCharFrom.DecimalPlaces = 0
        Me.numCharFrom.Name = "numCharFrom"
        Me.numCharFrom.TabIndex = 11
        '
        'lblCharWidth
        '
        Me.lblCharWidth.AutoSize = True
        Me.lblCharWidth.Location = New System.Drawing.Point(12, 172)
        Me.lblCharWidth.Text = "Characters:"
        Me.lblCharWidth.Name = "lblCharWidth"
        Me.lblCharWidth.TabIndex = 12
        '
        'numCharWidth
        '
        Me.numCharWidth.Location = New System.Drawing.Point(110, 169)
        Me.numCharWidth.Size = New System.Drawing.Size(90, 20)
        Me.numCharWidth.Minimum = 0D
        Me.numCharWidth.Maximum = 10000D
        Me.numCharWidth.DecimalPlaces = 0
        Me.numCharWidth.Name = "numCharWidth"
        Me.numCharWidth.TabIndex = 13
        '
        'optLeft
        '
        Me.optLeft.AutoSize = True
        Me.optLeft.Location = New System.Drawing.Point(110, 197)
        Me.optLeft.Text = "Left"
        Me.optLeft.Name = "optLeft"
        Me.optLeft.TabIndex = 14
        '
        'optCenter
        '
        Me.optCenter.AutoSize = True
        Me.optCenter.Location = New System.Drawing.Point(170, 197)
        Me.optCenter.Text = "Center"
        Me.optCenter.Name = "optCenter"
        Me.optCenter.TabIndex = 15
        '
        'optRight
        '
        Me.optRight.AutoSize = True
        Me.optRight.Location = New System.Drawing.Point(240, 197)
        Me.optRight.Text = "Right"
        Me.optRight.Name = "optRight"
        Me.optRight.TabIndex = 16
        '
        'chkProcess
        '
        Me.chkProcess.AutoSize = True
        Me.chkProcess.Location = New System.Drawing.Point(110, 222)
        Me.chkProcess.Text = "Show in output"
        Me.chkProcess.Name = "chkProcess"
        Me.chkProcess.TabIndex = 17
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(154, 250)
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.Text = "OK"
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 18
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(235, 250)
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 19
        '
        'frmColOut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(322, 285)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblUnits)
        Me.Controls.Add(Me.txtUnits)
        Me.Controls.Add(Me.lblFormat)
        Me.Controls.Add(Me.cmbFormat)
        Me.Controls.Add(Me.lblScaler)
        Me.Controls.Add(Me.numScaler)
        Me.Controls.Add(Me.lblColWidth)
        Me.Controls.Add(Me.numColWidth)
        Me.Controls.Add(Me.lblCharFrom)
        Me.Controls.Add(Me.numCharFrom)
        Me.Controls.Add(Me.lblCharWidth)
        Me.Controls.Add(Me.numCharWidth)
        Me.Controls.Add(Me.optLeft)
        Me.Controls.Add(Me.optCenter)
        Me.Controls.Add(Me.optRight)
        Me.Controls.Add(Me.chkProcess)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmColOut"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Output Column"
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdCancel
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents lblUnits As System.Windows.Forms.Label
    Friend WithEvents txtUnits As System.Windows.Forms.TextBox
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblScaler As System.Windows.Forms.Label
    Friend WithEvents numScaler As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblColWidth As System.Windows.Forms.Label
    Friend WithEvents numColWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCharFrom As System.Windows.Forms.Label
    Friend WithEvents numCharFrom As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCharWidth As System.Windows.Forms.Label
    Friend WithEvents numCharWidth As System.Windows.Forms.NumericUpDown
    Friend WithEvents optLeft As System.Windows.Forms.RadioButton
    Friend WithEvents optCenter As System.Windows.Forms.RadioButton
    Friend WithEvents optRight As System.Windows.Forms.RadioButton
    Friend WithEvents chkProcess As System.Windows.Forms.CheckBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
