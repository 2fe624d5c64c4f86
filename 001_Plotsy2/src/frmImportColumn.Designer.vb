' frmImportColumn: the import wizard's column editor (frmImport.EditColumn), after
' 004's frmColIn, with the controls that EditColumn reads.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportColumn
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
        Me.chkProcess = New System.Windows.Forms.CheckBox()
        Me.optData = New System.Windows.Forms.RadioButton()
        Me.optRunInfo = New System.Windows.Forms.RadioButton()
        Me.optSplit = New System.Windows.Forms.RadioButton()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.lblUnits = New System.Windows.Forms.Label()
        Me.txtUnits = New System.Windows.Forms.TextBox()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.numColumn = New System.Windows.Forms.NumericUpDown()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.numFrom = New System.Windows.Forms.NumericUpDown()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.numWidth = New System.Windows.Forms.NumericUpDown()
        Me.lblScaler = New System.Windows.Forms.Label()
        Me.numScaler = New System.Windows.Forms.NumericUpDown()
        Me.lblHdrRows = New System.Windows.Forms.Label()
        Me.txtHdrRows = New System.Windows.Forms.TextBox()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        CType(Me.numColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numScaler, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'chkProcess
        '
        Me.chkProcess.AutoSize = True
        Me.chkProcess.Location = New System.Drawing.Point(115, 12)
        Me.chkProcess.Name = "chkProcess"
        Me.chkProcess.TabIndex = 0
        Me.chkProcess.Text = "Process Column"
        '
        'optData
        '
        Me.optData.AutoSize = True
        Me.optData.Location = New System.Drawing.Point(115, 38)
        Me.optData.Name = "optData"
        Me.optData.TabIndex = 1
        Me.optData.Text = "Data"
        '
        'optRunInfo
        '
        Me.optRunInfo.AutoSize = True
        Me.optRunInfo.Location = New System.Drawing.Point(175, 38)
        Me.optRunInfo.Name = "optRunInfo"
        Me.optRunInfo.TabIndex = 2
        Me.optRunInfo.Text = "Run Info"
        '
        'optSplit
        '
        Me.optSplit.AutoSize = True
        Me.optSplit.Location = New System.Drawing.Point(255, 38)
        Me.optSplit.Name = "optSplit"
        Me.optSplit.TabIndex = 3
        Me.optSplit.Text = "Split"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(17, 67)
        Me.lblName.Name = "lblName"
        Me.lblName.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.Location = New System.Drawing.Point(115, 64)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(190, 20)
        Me.txtName.TabIndex = 4
        '
        'lblUnits
        '
        Me.lblUnits.AutoSize = True
        Me.lblUnits.Location = New System.Drawing.Point(17, 93)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Text = "Units:"
        '
        'txtUnits
        '
        Me.txtUnits.Location = New System.Drawing.Point(115, 90)
        Me.txtUnits.Name = "txtUnits"
        Me.txtUnits.Size = New System.Drawing.Size(190, 20)
        Me.txtUnits.TabIndex = 5
        '
        'lblColumn
        '
        Me.lblColumn.AutoSize = True
        Me.lblColumn.Location = New System.Drawing.Point(17, 119)
        Me.lblColumn.Name = "lblColumn"
        Me.lblColumn.Text = "Column:"
        '
        'numColumn
        '
        Me.numColumn.Location = New System.Drawing.Point(115, 116)
        Me.numColumn.Maximum = New Decimal(New Integer() {1024, 0, 0, 0})
        Me.numColumn.Name = "numColumn"
        Me.numColumn.Size = New System.Drawing.Size(66, 20)
        Me.numColumn.TabIndex = 6
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(17, 145)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Text = "Character From:"
        '
        'numFrom
        '
        Me.numFrom.Location = New System.Drawing.Point(115, 142)
        Me.numFrom.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        Me.numFrom.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numFrom.Name = "numFrom"
        Me.numFrom.Size = New System.Drawing.Size(66, 20)
        Me.numFrom.TabIndex = 7
        Me.numFrom.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.Location = New System.Drawing.Point(195, 145)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Text = "Width:"
        '
        'numWidth
        '
        Me.numWidth.Location = New System.Drawing.Point(239, 142)
        Me.numWidth.Maximum = New Decimal(New Integer() {4096, 0, 0, 0})
        Me.numWidth.Name = "numWidth"
        Me.numWidth.Size = New System.Drawing.Size(66, 20)
        Me.numWidth.TabIndex = 8
        '
        'lblScaler
        '
        Me.lblScaler.AutoSize = True
        Me.lblScaler.Location = New System.Drawing.Point(17, 171)
        Me.lblScaler.Name = "lblScaler"
        Me.lblScaler.Text = "Scaler:"
        '
        'numScaler
        '
        Me.numScaler.DecimalPlaces = 4
        Me.numScaler.Increment = New Decimal(New Integer() {1, 0, 0, 262144})
        Me.numScaler.Location = New System.Drawing.Point(115, 168)
        Me.numScaler.Maximum = New Decimal(New Integer() {100000000, 0, 0, 262144})
        Me.numScaler.Minimum = New Decimal(New Integer() {100000000, 0, 0, -2147221504})
        Me.numScaler.Name = "numScaler"
        Me.numScaler.Size = New System.Drawing.Size(66, 20)
        Me.numScaler.TabIndex = 9
        Me.numScaler.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblHdrRows
        '
        Me.lblHdrRows.AutoSize = True
        Me.lblHdrRows.Location = New System.Drawing.Point(17, 197)
        Me.lblHdrRows.Name = "lblHdrRows"
        Me.lblHdrRows.Text = "Header Rows:"
        '
        'txtHdrRows
        '
        Me.txtHdrRows.Location = New System.Drawing.Point(115, 194)
        Me.txtHdrRows.Multiline = True
        Me.txtHdrRows.Name = "txtHdrRows"
        Me.txtHdrRows.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHdrRows.Size = New System.Drawing.Size(190, 60)
        Me.txtHdrRows.TabIndex = 10
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(217, 266)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 29)
        Me.cmdOK.TabIndex = 11
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(314, 266)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 29)
        Me.cmdCancel.TabIndex = 12
        Me.cmdCancel.Text = "Cancel"
        '
        'frmImportColumn
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(415, 305)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.txtHdrRows)
        Me.Controls.Add(Me.lblHdrRows)
        Me.Controls.Add(Me.numScaler)
        Me.Controls.Add(Me.lblScaler)
        Me.Controls.Add(Me.numWidth)
        Me.Controls.Add(Me.lblWidth)
        Me.Controls.Add(Me.numFrom)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.numColumn)
        Me.Controls.Add(Me.lblColumn)
        Me.Controls.Add(Me.txtUnits)
        Me.Controls.Add(Me.lblUnits)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.optSplit)
        Me.Controls.Add(Me.optRunInfo)
        Me.Controls.Add(Me.optData)
        Me.Controls.Add(Me.chkProcess)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmImportColumn"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Edit Input Column"
        CType(Me.numColumn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numFrom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numScaler, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents chkProcess As CheckBox
    Friend WithEvents optData As RadioButton
    Friend WithEvents optRunInfo As RadioButton
    Friend WithEvents optSplit As RadioButton
    Friend WithEvents lblName As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents lblUnits As Label
    Friend WithEvents txtUnits As TextBox
    Friend WithEvents lblColumn As Label
    Friend WithEvents numColumn As NumericUpDown
    Friend WithEvents lblFrom As Label
    Friend WithEvents numFrom As NumericUpDown
    Friend WithEvents lblWidth As Label
    Friend WithEvents numWidth As NumericUpDown
    Friend WithEvents lblScaler As Label
    Friend WithEvents numScaler As NumericUpDown
    Friend WithEvents lblHdrRows As Label
    Friend WithEvents txtHdrRows As TextBox
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdCancel As Button
End Class
