<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpeciesCurve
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
        Me.cmdOK = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblSpecies = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblLocation = New System.Windows.Forms.Label
        Me.cmbSpecies = New System.Windows.Forms.ComboBox
        Me.cmbCurve = New System.Windows.Forms.ComboBox
        Me.cmdNotes = New System.Windows.Forms.Button
        Me.lblSurrogate = New System.Windows.Forms.Label
        Me.lblSI = New System.Windows.Forms.Label
        Me.cmbGICurve = New System.Windows.Forms.ComboBox
        Me.lblGI = New System.Windows.Forms.Label
        Me.cmdGINotes = New System.Windows.Forms.Button
        Me.chkRecommend = New System.Windows.Forms.CheckBox
        Me.chkRecommendGI = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblRegen = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(392, 254)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(91, 29)
        Me.cmdCancel.TabIndex = 34
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(295, 254)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 29)
        Me.cmdOK.TabIndex = 33
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(9, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "Species:"
        '
        'lblSpecies
        '
        Me.lblSpecies.AutoSize = True
        Me.lblSpecies.Location = New System.Drawing.Point(136, 10)
        Me.lblSpecies.Name = "lblSpecies"
        Me.lblSpecies.Size = New System.Drawing.Size(55, 13)
        Me.lblSpecies.TabIndex = 36
        Me.lblSpecies.Text = "lblSpecies"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(9, 29)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(51, 13)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Location:"
        '
        'lblLocation
        '
        Me.lblLocation.AutoSize = True
        Me.lblLocation.Location = New System.Drawing.Point(136, 30)
        Me.lblLocation.Name = "lblLocation"
        Me.lblLocation.Size = New System.Drawing.Size(58, 13)
        Me.lblLocation.TabIndex = 39
        Me.lblLocation.Text = "lblLocation"
        '
        'cmbSpecies
        '
        Me.cmbSpecies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbSpecies.FormattingEnabled = True
        Me.cmbSpecies.Location = New System.Drawing.Point(136, 85)
        Me.cmbSpecies.Name = "cmbSpecies"
        Me.cmbSpecies.Size = New System.Drawing.Size(345, 21)
        Me.cmbSpecies.Sorted = True
        Me.cmbSpecies.TabIndex = 25
        '
        'cmbCurve
        '
        Me.cmbCurve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurve.Enabled = False
        Me.cmbCurve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbCurve.FormattingEnabled = True
        Me.cmbCurve.Location = New System.Drawing.Point(136, 143)
        Me.cmbCurve.Name = "cmbCurve"
        Me.cmbCurve.Size = New System.Drawing.Size(285, 21)
        Me.cmbCurve.TabIndex = 24
        '
        'cmdNotes
        '
        Me.cmdNotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNotes.Location = New System.Drawing.Point(422, 142)
        Me.cmdNotes.Name = "cmdNotes"
        Me.cmdNotes.Size = New System.Drawing.Size(59, 23)
        Me.cmdNotes.TabIndex = 26
        Me.cmdNotes.Text = "Notes..."
        Me.cmdNotes.UseVisualStyleBackColor = True
        '
        'lblSurrogate
        '
        Me.lblSurrogate.AutoSize = True
        Me.lblSurrogate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSurrogate.Location = New System.Drawing.Point(9, 88)
        Me.lblSurrogate.Name = "lblSurrogate"
        Me.lblSurrogate.Size = New System.Drawing.Size(116, 13)
        Me.lblSurrogate.TabIndex = 28
        Me.lblSurrogate.Text = "Curves Developed For:"
        '
        'lblSI
        '
        Me.lblSI.AutoSize = True
        Me.lblSI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSI.Location = New System.Drawing.Point(9, 146)
        Me.lblSI.Name = "lblSI"
        Me.lblSI.Size = New System.Drawing.Size(88, 13)
        Me.lblSI.TabIndex = 23
        Me.lblSI.Text = "Site Index Curve:"
        '
        'cmbGICurve
        '
        Me.cmbGICurve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGICurve.Enabled = False
        Me.cmbGICurve.FormattingEnabled = True
        Me.cmbGICurve.Location = New System.Drawing.Point(136, 201)
        Me.cmbGICurve.Name = "cmbGICurve"
        Me.cmbGICurve.Size = New System.Drawing.Size(285, 21)
        Me.cmbGICurve.TabIndex = 29
        '
        'lblGI
        '
        Me.lblGI.AutoSize = True
        Me.lblGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGI.Location = New System.Drawing.Point(9, 204)
        Me.lblGI.Name = "lblGI"
        Me.lblGI.Size = New System.Drawing.Size(120, 13)
        Me.lblGI.TabIndex = 30
        Me.lblGI.Text = "Growth Intercept Curve:"
        Me.lblGI.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdGINotes
        '
        Me.cmdGINotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGINotes.Location = New System.Drawing.Point(422, 200)
        Me.cmdGINotes.Name = "cmdGINotes"
        Me.cmdGINotes.Size = New System.Drawing.Size(59, 23)
        Me.cmdGINotes.TabIndex = 32
        Me.cmdGINotes.Text = "Notes..."
        Me.cmdGINotes.UseVisualStyleBackColor = True
        '
        'chkRecommend
        '
        Me.chkRecommend.AutoSize = True
        Me.chkRecommend.Checked = True
        Me.chkRecommend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRecommend.Location = New System.Drawing.Point(136, 124)
        Me.chkRecommend.Name = "chkRecommend"
        Me.chkRecommend.Size = New System.Drawing.Size(158, 17)
        Me.chkRecommend.TabIndex = 41
        Me.chkRecommend.Text = "Use Ministry Recommended"
        Me.chkRecommend.UseVisualStyleBackColor = True
        '
        'chkRecommendGI
        '
        Me.chkRecommendGI.AutoSize = True
        Me.chkRecommendGI.Checked = True
        Me.chkRecommendGI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRecommendGI.Location = New System.Drawing.Point(136, 182)
        Me.chkRecommendGI.Name = "chkRecommendGI"
        Me.chkRecommendGI.Size = New System.Drawing.Size(158, 17)
        Me.chkRecommendGI.TabIndex = 42
        Me.chkRecommendGI.Text = "Use Ministry Recommended"
        Me.chkRecommendGI.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(9, 51)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Regeneration:"
        '
        'lblRegen
        '
        Me.lblRegen.AutoSize = True
        Me.lblRegen.Location = New System.Drawing.Point(136, 52)
        Me.lblRegen.Name = "lblRegen"
        Me.lblRegen.Size = New System.Drawing.Size(49, 13)
        Me.lblRegen.TabIndex = 40
        Me.lblRegen.Text = "lblRegen"
        '
        'frmSpeciesCurve
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(495, 295)
        Me.Controls.Add(Me.chkRecommendGI)
        Me.Controls.Add(Me.chkRecommend)
        Me.Controls.Add(Me.lblRegen)
        Me.Controls.Add(Me.lblLocation)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblSpecies)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdGINotes)
        Me.Controls.Add(Me.lblGI)
        Me.Controls.Add(Me.cmbGICurve)
        Me.Controls.Add(Me.lblSI)
        Me.Controls.Add(Me.lblSurrogate)
        Me.Controls.Add(Me.cmdNotes)
        Me.Controls.Add(Me.cmbCurve)
        Me.Controls.Add(Me.cmbSpecies)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpeciesCurve"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Curve(s)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblSpecies As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblLocation As System.Windows.Forms.Label
    Friend WithEvents cmbSpecies As System.Windows.Forms.ComboBox
    Friend WithEvents cmbCurve As System.Windows.Forms.ComboBox
    Friend WithEvents cmdNotes As System.Windows.Forms.Button
    Friend WithEvents lblSurrogate As System.Windows.Forms.Label
    Friend WithEvents lblSI As System.Windows.Forms.Label
    Friend WithEvents cmbGICurve As System.Windows.Forms.ComboBox
    Friend WithEvents lblGI As System.Windows.Forms.Label
    Friend WithEvents cmdGINotes As System.Windows.Forms.Button
    Friend WithEvents chkRecommend As System.Windows.Forms.CheckBox
    Friend WithEvents chkRecommendGI As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblRegen As System.Windows.Forms.Label
End Class
