<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExport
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
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOk = New System.Windows.Forms.Button
        Me.chkHeader = New System.Windows.Forms.CheckBox
        Me.chkRunInfo = New System.Windows.Forms.CheckBox
        Me.optDelTab = New System.Windows.Forms.RadioButton
        Me.optDelComma = New System.Windows.Forms.RadioButton
        Me.optDelOther = New System.Windows.Forms.RadioButton
        Me.optDelSpace = New System.Windows.Forms.RadioButton
        Me.txtDelOther = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkColumnHeaders = New System.Windows.Forms.CheckBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(205, 204)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(83, 27)
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(116, 204)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(83, 27)
        Me.cmdOk.TabIndex = 2
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'chkHeader
        '
        Me.chkHeader.AutoSize = True
        Me.chkHeader.Checked = True
        Me.chkHeader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkHeader.Location = New System.Drawing.Point(12, 19)
        Me.chkHeader.Name = "chkHeader"
        Me.chkHeader.Size = New System.Drawing.Size(61, 17)
        Me.chkHeader.TabIndex = 0
        Me.chkHeader.Text = "Header"
        Me.chkHeader.UseVisualStyleBackColor = True
        '
        'chkRunInfo
        '
        Me.chkRunInfo.AutoSize = True
        Me.chkRunInfo.Location = New System.Drawing.Point(12, 42)
        Me.chkRunInfo.Name = "chkRunInfo"
        Me.chkRunInfo.Size = New System.Drawing.Size(101, 17)
        Me.chkRunInfo.TabIndex = 1
        Me.chkRunInfo.Text = "Run Information"
        Me.chkRunInfo.UseVisualStyleBackColor = True
        '
        'optDelTab
        '
        Me.optDelTab.AutoSize = True
        Me.optDelTab.Checked = True
        Me.optDelTab.Location = New System.Drawing.Point(12, 19)
        Me.optDelTab.Name = "optDelTab"
        Me.optDelTab.Size = New System.Drawing.Size(44, 17)
        Me.optDelTab.TabIndex = 0
        Me.optDelTab.TabStop = True
        Me.optDelTab.Text = "Tab"
        Me.optDelTab.UseVisualStyleBackColor = True
        '
        'optDelComma
        '
        Me.optDelComma.AutoSize = True
        Me.optDelComma.Location = New System.Drawing.Point(12, 41)
        Me.optDelComma.Name = "optDelComma"
        Me.optDelComma.Size = New System.Drawing.Size(60, 17)
        Me.optDelComma.TabIndex = 1
        Me.optDelComma.Text = "Comma"
        Me.optDelComma.UseVisualStyleBackColor = True
        '
        'optDelOther
        '
        Me.optDelOther.AutoSize = True
        Me.optDelOther.Location = New System.Drawing.Point(107, 42)
        Me.optDelOther.Name = "optDelOther"
        Me.optDelOther.Size = New System.Drawing.Size(51, 17)
        Me.optDelOther.TabIndex = 3
        Me.optDelOther.Text = "Other"
        Me.optDelOther.UseVisualStyleBackColor = True
        '
        'optDelSpace
        '
        Me.optDelSpace.AutoSize = True
        Me.optDelSpace.Location = New System.Drawing.Point(107, 19)
        Me.optDelSpace.Name = "optDelSpace"
        Me.optDelSpace.Size = New System.Drawing.Size(56, 17)
        Me.optDelSpace.TabIndex = 2
        Me.optDelSpace.Text = "Space"
        Me.optDelSpace.UseVisualStyleBackColor = True
        '
        'txtDelOther
        '
        Me.txtDelOther.Location = New System.Drawing.Point(173, 41)
        Me.txtDelOther.Name = "txtDelOther"
        Me.txtDelOther.Size = New System.Drawing.Size(61, 20)
        Me.txtDelOther.TabIndex = 4
        Me.txtDelOther.Text = ";"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.txtDelOther)
        Me.GroupBox1.Controls.Add(Me.optDelSpace)
        Me.GroupBox1.Controls.Add(Me.optDelOther)
        Me.GroupBox1.Controls.Add(Me.optDelComma)
        Me.GroupBox1.Controls.Add(Me.optDelTab)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 119)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(277, 71)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Delimiter"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkColumnHeaders)
        Me.GroupBox2.Controls.Add(Me.chkRunInfo)
        Me.GroupBox2.Controls.Add(Me.chkHeader)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 11)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(277, 102)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Sections to Export"
        '
        'chkColumnHeaders
        '
        Me.chkColumnHeaders.AutoSize = True
        Me.chkColumnHeaders.Checked = True
        Me.chkColumnHeaders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColumnHeaders.Location = New System.Drawing.Point(12, 65)
        Me.chkColumnHeaders.Name = "chkColumnHeaders"
        Me.chkColumnHeaders.Size = New System.Drawing.Size(104, 17)
        Me.chkColumnHeaders.TabIndex = 2
        Me.chkColumnHeaders.Text = "Column Headers"
        Me.chkColumnHeaders.UseVisualStyleBackColor = True
        '
        'frmExport
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(300, 243)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExport"
        Me.Text = "Export Data Source"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents chkHeader As System.Windows.Forms.CheckBox
    Friend WithEvents chkRunInfo As System.Windows.Forms.CheckBox
    Friend WithEvents optDelTab As System.Windows.Forms.RadioButton
    Friend WithEvents optDelComma As System.Windows.Forms.RadioButton
    Friend WithEvents optDelOther As System.Windows.Forms.RadioButton
    Friend WithEvents optDelSpace As System.Windows.Forms.RadioButton
    Friend WithEvents txtDelOther As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkColumnHeaders As System.Windows.Forms.CheckBox
End Class
