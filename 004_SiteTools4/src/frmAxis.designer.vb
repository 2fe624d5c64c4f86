<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAxis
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
        Me.optNumber = New System.Windows.Forms.RadioButton
        Me.txtValues = New System.Windows.Forms.TextBox
        Me.txtFrom = New System.Windows.Forms.TextBox
        Me.optRange = New System.Windows.Forms.RadioButton
        Me.lblFrom = New System.Windows.Forms.Label
        Me.lblTo = New System.Windows.Forms.Label
        Me.txtTo = New System.Windows.Forms.TextBox
        Me.lblStep = New System.Windows.Forms.Label
        Me.txtStep = New System.Windows.Forms.TextBox
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.txtCustom = New System.Windows.Forms.TextBox
        Me.optCustom = New System.Windows.Forms.RadioButton
        Me.lblValuesEG = New System.Windows.Forms.Label
        Me.lblCustomEG = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'optNumber
        '
        Me.optNumber.AutoSize = True
        Me.optNumber.Location = New System.Drawing.Point(19, 12)
        Me.optNumber.Name = "optNumber"
        Me.optNumber.Size = New System.Drawing.Size(66, 17)
        Me.optNumber.TabIndex = 1
        Me.optNumber.TabStop = True
        Me.optNumber.Text = "Value(s):"
        Me.optNumber.UseVisualStyleBackColor = True
        '
        'txtValues
        '
        Me.txtValues.Enabled = False
        Me.txtValues.Location = New System.Drawing.Point(69, 36)
        Me.txtValues.Name = "txtValues"
        Me.txtValues.Size = New System.Drawing.Size(371, 20)
        Me.txtValues.TabIndex = 2
        '
        'txtFrom
        '
        Me.txtFrom.Enabled = False
        Me.txtFrom.Location = New System.Drawing.Point(105, 108)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(73, 20)
        Me.txtFrom.TabIndex = 4
        Me.txtFrom.Text = "5"
        '
        'optRange
        '
        Me.optRange.AutoSize = True
        Me.optRange.Location = New System.Drawing.Point(19, 85)
        Me.optRange.Name = "optRange"
        Me.optRange.Size = New System.Drawing.Size(60, 17)
        Me.optRange.TabIndex = 3
        Me.optRange.TabStop = True
        Me.optRange.Text = "Range:"
        Me.optRange.UseVisualStyleBackColor = True
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Enabled = False
        Me.lblFrom.Location = New System.Drawing.Point(66, 111)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(33, 13)
        Me.lblFrom.TabIndex = 5
        Me.lblFrom.Text = "From:"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Enabled = False
        Me.lblTo.Location = New System.Drawing.Point(194, 111)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(23, 13)
        Me.lblTo.TabIndex = 7
        Me.lblTo.Text = "To:"
        '
        'txtTo
        '
        Me.txtTo.Enabled = False
        Me.txtTo.Location = New System.Drawing.Point(223, 107)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(73, 20)
        Me.txtTo.TabIndex = 6
        Me.txtTo.Text = "50"
        '
        'lblStep
        '
        Me.lblStep.AutoSize = True
        Me.lblStep.Enabled = False
        Me.lblStep.Location = New System.Drawing.Point(312, 110)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(32, 13)
        Me.lblStep.TabIndex = 9
        Me.lblStep.Text = "Step:"
        '
        'txtStep
        '
        Me.txtStep.Enabled = False
        Me.txtStep.Location = New System.Drawing.Point(350, 107)
        Me.txtStep.Name = "txtStep"
        Me.txtStep.Size = New System.Drawing.Size(73, 20)
        Me.txtStep.TabIndex = 8
        Me.txtStep.Text = "5"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(349, 239)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 29)
        Me.cmdCancel.TabIndex = 14
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(252, 239)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 29)
        Me.cmdOK.TabIndex = 13
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'txtCustom
        '
        Me.txtCustom.Enabled = False
        Me.txtCustom.Location = New System.Drawing.Point(69, 170)
        Me.txtCustom.Name = "txtCustom"
        Me.txtCustom.Size = New System.Drawing.Size(371, 20)
        Me.txtCustom.TabIndex = 16
        '
        'optCustom
        '
        Me.optCustom.AutoSize = True
        Me.optCustom.Location = New System.Drawing.Point(19, 146)
        Me.optCustom.Name = "optCustom"
        Me.optCustom.Size = New System.Drawing.Size(63, 17)
        Me.optCustom.TabIndex = 15
        Me.optCustom.TabStop = True
        Me.optCustom.Text = "Custom:"
        Me.optCustom.UseVisualStyleBackColor = True
        '
        'lblValuesEG
        '
        Me.lblValuesEG.AutoSize = True
        Me.lblValuesEG.Enabled = False
        Me.lblValuesEG.Location = New System.Drawing.Point(66, 59)
        Me.lblValuesEG.Name = "lblValuesEG"
        Me.lblValuesEG.Size = New System.Drawing.Size(83, 13)
        Me.lblValuesEG.TabIndex = 17
        Me.lblValuesEG.Text = "(eg '5,10,15,23')"
        '
        'lblCustomEG
        '
        Me.lblCustomEG.AutoSize = True
        Me.lblCustomEG.Enabled = False
        Me.lblCustomEG.Location = New System.Drawing.Point(66, 193)
        Me.lblCustomEG.Name = "lblCustomEG"
        Me.lblCustomEG.Size = New System.Drawing.Size(320, 13)
        Me.lblCustomEG.TabIndex = 17
        Me.lblCustomEG.Text = "(Multiple ranges and values, eg '5-50:5,23' = 5 to 50 by 5's and 23)"
        '
        'frmAxis
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(452, 280)
        Me.Controls.Add(Me.lblCustomEG)
        Me.Controls.Add(Me.lblValuesEG)
        Me.Controls.Add(Me.txtCustom)
        Me.Controls.Add(Me.optCustom)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.lblStep)
        Me.Controls.Add(Me.txtStep)
        Me.Controls.Add(Me.lblTo)
        Me.Controls.Add(Me.txtTo)
        Me.Controls.Add(Me.lblFrom)
        Me.Controls.Add(Me.txtFrom)
        Me.Controls.Add(Me.optRange)
        Me.Controls.Add(Me.txtValues)
        Me.Controls.Add(Me.optNumber)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAxis"
        Me.Text = "Edit Axis"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optNumber As System.Windows.Forms.RadioButton
    Friend WithEvents txtValues As System.Windows.Forms.TextBox
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents optRange As System.Windows.Forms.RadioButton
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents txtStep As System.Windows.Forms.TextBox
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents txtCustom As System.Windows.Forms.TextBox
    Friend WithEvents optCustom As System.Windows.Forms.RadioButton
    Friend WithEvents lblValuesEG As System.Windows.Forms.Label
    Friend WithEvents lblCustomEG As System.Windows.Forms.Label
End Class
