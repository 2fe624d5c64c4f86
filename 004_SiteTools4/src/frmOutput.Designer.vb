<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOutput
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
        Me.optOverwrite = New System.Windows.Forms.RadioButton()
        Me.optFilename = New System.Windows.Forms.RadioButton()
        Me.optExtension = New System.Windows.Forms.RadioButton()
        Me.optFolder = New System.Windows.Forms.RadioButton()
        Me.lblInFile = New System.Windows.Forms.Label()
        Me.lblInput = New System.Windows.Forms.Label()
        Me.lblOuFile = New System.Windows.Forms.Label()
        Me.txtUserVar = New System.Windows.Forms.TextBox()
        Me.optCustom = New System.Windows.Forms.RadioButton()
        Me.chkCreateFolder = New System.Windows.Forms.CheckBox()
        Me.chkAppend = New System.Windows.Forms.CheckBox()
        Me.lblOutput = New System.Windows.Forms.Label()
        Me.lblWarning = New System.Windows.Forms.Label()
        Me.lblWarn = New System.Windows.Forms.Label()
        Me.chkIgnoreOverwrite = New System.Windows.Forms.CheckBox()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.optPrompt = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'optOverwrite
        '
        Me.optOverwrite.AutoSize = True
        Me.optOverwrite.Location = New System.Drawing.Point(12, 35)
        Me.optOverwrite.Name = "optOverwrite"
        Me.optOverwrite.Size = New System.Drawing.Size(112, 17)
        Me.optOverwrite.TabIndex = 1
        Me.optOverwrite.Tag = "1"
        Me.optOverwrite.Text = "Overwrite input file"
        Me.optOverwrite.UseVisualStyleBackColor = True
        '
        'optFilename
        '
        Me.optFilename.AutoSize = True
        Me.optFilename.Location = New System.Drawing.Point(12, 58)
        Me.optFilename.Name = "optFilename"
        Me.optFilename.Size = New System.Drawing.Size(135, 17)
        Me.optFilename.TabIndex = 2
        Me.optFilename.Tag = "2"
        Me.optFilename.Text = "Specify output filename"
        Me.optFilename.UseVisualStyleBackColor = True
        '
        'optExtension
        '
        Me.optExtension.AutoSize = True
        Me.optExtension.Location = New System.Drawing.Point(12, 81)
        Me.optExtension.Name = "optExtension"
        Me.optExtension.Size = New System.Drawing.Size(159, 17)
        Me.optExtension.TabIndex = 4
        Me.optExtension.Tag = "3"
        Me.optExtension.Text = "Change the file extension to:"
        Me.optExtension.UseVisualStyleBackColor = True
        '
        'optFolder
        '
        Me.optFolder.AutoSize = True
        Me.optFolder.Location = New System.Drawing.Point(12, 104)
        Me.optFolder.Name = "optFolder"
        Me.optFolder.Size = New System.Drawing.Size(142, 17)
        Me.optFolder.TabIndex = 6
        Me.optFolder.Tag = "4"
        Me.optFolder.Text = "Place in a different folder"
        Me.optFolder.UseVisualStyleBackColor = True
        '
        'lblInFile
        '
        Me.lblInFile.AutoSize = True
        Me.lblInFile.Location = New System.Drawing.Point(9, 187)
        Me.lblInFile.Name = "lblInFile"
        Me.lblInFile.Size = New System.Drawing.Size(117, 13)
        Me.lblInFile.TabIndex = 11
        Me.lblInFile.Text = "Sample Input Filename:"
        '
        'lblInput
        '
        Me.lblInput.Location = New System.Drawing.Point(145, 187)
        Me.lblInput.Name = "lblInput"
        Me.lblInput.Size = New System.Drawing.Size(342, 29)
        Me.lblInput.TabIndex = 12
        Me.lblInput.Text = "c:\folder\filename.ext"
        '
        'lblOuFile
        '
        Me.lblOuFile.AutoSize = True
        Me.lblOuFile.Location = New System.Drawing.Point(9, 221)
        Me.lblOuFile.Name = "lblOuFile"
        Me.lblOuFile.Size = New System.Drawing.Size(87, 13)
        Me.lblOuFile.TabIndex = 13
        Me.lblOuFile.Text = "Output Filename:"
        '
        'txtUserVar
        '
        Me.txtUserVar.Location = New System.Drawing.Point(289, 58)
        Me.txtUserVar.Name = "txtUserVar"
        Me.txtUserVar.Size = New System.Drawing.Size(133, 20)
        Me.txtUserVar.TabIndex = 5
        Me.txtUserVar.Tag = ""
        Me.txtUserVar.Text = "out"
        Me.txtUserVar.Visible = False
        '
        'optCustom
        '
        Me.optCustom.AutoSize = True
        Me.optCustom.Location = New System.Drawing.Point(12, 127)
        Me.optCustom.Name = "optCustom"
        Me.optCustom.Size = New System.Drawing.Size(63, 17)
        Me.optCustom.TabIndex = 9
        Me.optCustom.Tag = "5"
        Me.optCustom.Text = "Custom:"
        Me.optCustom.UseVisualStyleBackColor = True
        '
        'chkCreateFolder
        '
        Me.chkCreateFolder.AutoSize = True
        Me.chkCreateFolder.Location = New System.Drawing.Point(12, 319)
        Me.chkCreateFolder.Name = "chkCreateFolder"
        Me.chkCreateFolder.Size = New System.Drawing.Size(163, 17)
        Me.chkCreateFolder.TabIndex = 17
        Me.chkCreateFolder.Text = "Create folder if it doesn't exist"
        Me.chkCreateFolder.UseVisualStyleBackColor = True
        Me.chkCreateFolder.Visible = False
        '
        'chkAppend
        '
        Me.chkAppend.AutoSize = True
        Me.chkAppend.Location = New System.Drawing.Point(12, 342)
        Me.chkAppend.Name = "chkAppend"
        Me.chkAppend.Size = New System.Drawing.Size(129, 17)
        Me.chkAppend.TabIndex = 18
        Me.chkAppend.Text = "Append to existing file"
        Me.chkAppend.UseVisualStyleBackColor = True
        Me.chkAppend.Visible = False
        '
        'lblOutput
        '
        Me.lblOutput.Location = New System.Drawing.Point(145, 221)
        Me.lblOutput.Name = "lblOutput"
        Me.lblOutput.Size = New System.Drawing.Size(342, 29)
        Me.lblOutput.TabIndex = 14
        Me.lblOutput.Text = "c:\folder\filename.ext"
        '
        'lblWarning
        '
        Me.lblWarning.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblWarning.Location = New System.Drawing.Point(145, 255)
        Me.lblWarning.Name = "lblWarning"
        Me.lblWarning.Size = New System.Drawing.Size(342, 42)
        Me.lblWarning.TabIndex = 16
        Me.lblWarning.Text = "none"
        Me.lblWarning.Visible = False
        '
        'lblWarn
        '
        Me.lblWarn.AutoSize = True
        Me.lblWarn.Location = New System.Drawing.Point(9, 255)
        Me.lblWarn.Name = "lblWarn"
        Me.lblWarn.Size = New System.Drawing.Size(55, 13)
        Me.lblWarn.TabIndex = 15
        Me.lblWarn.Text = "Warnings:"
        Me.lblWarn.Visible = False
        '
        'chkIgnoreOverwrite
        '
        Me.chkIgnoreOverwrite.AutoSize = True
        Me.chkIgnoreOverwrite.Location = New System.Drawing.Point(12, 365)
        Me.chkIgnoreOverwrite.Name = "chkIgnoreOverwrite"
        Me.chkIgnoreOverwrite.Size = New System.Drawing.Size(169, 17)
        Me.chkIgnoreOverwrite.TabIndex = 19
        Me.chkIgnoreOverwrite.Text = "Don't prompt when overwriting"
        Me.chkIgnoreOverwrite.UseVisualStyleBackColor = True
        Me.chkIgnoreOverwrite.Visible = False
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(396, 375)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 29)
        Me.cmdCancel.TabIndex = 21
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(299, 375)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 29)
        Me.cmdOK.TabIndex = 20
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'optPrompt
        '
        Me.optPrompt.AutoSize = True
        Me.optPrompt.Location = New System.Drawing.Point(12, 12)
        Me.optPrompt.Name = "optPrompt"
        Me.optPrompt.Size = New System.Drawing.Size(148, 17)
        Me.optPrompt.TabIndex = 0
        Me.optPrompt.Tag = "0"
        Me.optPrompt.Text = "Prompt for output filename"
        Me.optPrompt.UseVisualStyleBackColor = True
        '
        'frmOutput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 416)
        Me.Controls.Add(Me.optPrompt)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.chkIgnoreOverwrite)
        Me.Controls.Add(Me.lblWarn)
        Me.Controls.Add(Me.lblWarning)
        Me.Controls.Add(Me.lblOutput)
        Me.Controls.Add(Me.chkAppend)
        Me.Controls.Add(Me.chkCreateFolder)
        Me.Controls.Add(Me.optCustom)
        Me.Controls.Add(Me.txtUserVar)
        Me.Controls.Add(Me.lblOuFile)
        Me.Controls.Add(Me.lblInput)
        Me.Controls.Add(Me.lblInFile)
        Me.Controls.Add(Me.optFolder)
        Me.Controls.Add(Me.optExtension)
        Me.Controls.Add(Me.optFilename)
        Me.Controls.Add(Me.optOverwrite)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmOutput"
        Me.Text = "Output Filename(s)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents optOverwrite As System.Windows.Forms.RadioButton
    Friend WithEvents optFilename As System.Windows.Forms.RadioButton
    Friend WithEvents optExtension As RadioButton
    Friend WithEvents optFolder As RadioButton
    Friend WithEvents lblInFile As Label
    Friend WithEvents lblInput As Label
    Friend WithEvents lblOuFile As Label
    Friend WithEvents txtUserVar As TextBox
    Friend WithEvents optCustom As RadioButton
    Friend WithEvents chkCreateFolder As CheckBox
    Friend WithEvents chkAppend As CheckBox
    Friend WithEvents lblOutput As Label
    Friend WithEvents lblWarning As Label
    Friend WithEvents lblWarn As Label
    Friend WithEvents chkIgnoreOverwrite As CheckBox
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents optPrompt As RadioButton
End Class
