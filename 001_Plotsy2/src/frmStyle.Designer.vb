<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStyle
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
        Me.grpFonts = New System.Windows.Forms.GroupBox()
        Me.lstFonts = New System.Windows.Forms.ListBox()
        Me.cmdFontAdd = New System.Windows.Forms.Button()
        Me.cmdFontRename = New System.Windows.Forms.Button()
        Me.cmdFontEdit = New System.Windows.Forms.Button()
        Me.grpColours = New System.Windows.Forms.GroupBox()
        Me.lstColors = New System.Windows.Forms.ListBox()
        Me.cmdColorAdd = New System.Windows.Forms.Button()
        Me.cmdColorRename = New System.Windows.Forms.Button()
        Me.cmdColorEdit = New System.Windows.Forms.Button()
        Me.grpLineStyles = New System.Windows.Forms.GroupBox()
        Me.lstLineStyles = New System.Windows.Forms.ListBox()
        Me.cmdLineStyleAdd = New System.Windows.Forms.Button()
        Me.cmdLineStyleEdit = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.grpFonts.SuspendLayout()
        Me.grpColours.SuspendLayout()
        Me.grpLineStyles.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpFonts
        '
        Me.grpFonts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFonts.Controls.Add(Me.lstFonts)
        Me.grpFonts.Controls.Add(Me.cmdFontAdd)
        Me.grpFonts.Controls.Add(Me.cmdFontRename)
        Me.grpFonts.Controls.Add(Me.cmdFontEdit)
        Me.grpFonts.Location = New System.Drawing.Point(4, 307)
        Me.grpFonts.Name = "grpFonts"
        Me.grpFonts.Size = New System.Drawing.Size(440, 198)
        Me.grpFonts.TabIndex = 2
        Me.grpFonts.TabStop = False
        Me.grpFonts.Text = "Fonts"
        '
        'lstFonts
        '
        Me.lstFonts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstFonts.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstFonts.FormattingEnabled = True
        Me.lstFonts.ItemHeight = 24
        Me.lstFonts.Location = New System.Drawing.Point(6, 19)
        Me.lstFonts.Name = "lstFonts"
        Me.lstFonts.Size = New System.Drawing.Size(348, 172)
        Me.lstFonts.TabIndex = 0
        Me.lstFonts.Tag = "color"
        '
        'cmdFontAdd
        '
        Me.cmdFontAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFontAdd.Location = New System.Drawing.Point(360, 18)
        Me.cmdFontAdd.Name = "cmdFontAdd"
        Me.cmdFontAdd.Size = New System.Drawing.Size(77, 31)
        Me.cmdFontAdd.TabIndex = 1
        Me.cmdFontAdd.Text = "Add"
        Me.cmdFontAdd.UseVisualStyleBackColor = True
        '
        'cmdFontRename
        '
        Me.cmdFontRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFontRename.Enabled = False
        Me.cmdFontRename.Location = New System.Drawing.Point(360, 82)
        Me.cmdFontRename.Name = "cmdFontRename"
        Me.cmdFontRename.Size = New System.Drawing.Size(77, 31)
        Me.cmdFontRename.TabIndex = 3
        Me.cmdFontRename.Text = "Rename"
        Me.cmdFontRename.UseVisualStyleBackColor = True
        '
        'cmdFontEdit
        '
        Me.cmdFontEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFontEdit.Enabled = False
        Me.cmdFontEdit.Location = New System.Drawing.Point(360, 50)
        Me.cmdFontEdit.Name = "cmdFontEdit"
        Me.cmdFontEdit.Size = New System.Drawing.Size(77, 31)
        Me.cmdFontEdit.TabIndex = 2
        Me.cmdFontEdit.Text = "Edit"
        Me.cmdFontEdit.UseVisualStyleBackColor = True
        '
        'grpColours
        '
        Me.grpColours.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpColours.Controls.Add(Me.lstColors)
        Me.grpColours.Controls.Add(Me.cmdColorAdd)
        Me.grpColours.Controls.Add(Me.cmdColorRename)
        Me.grpColours.Controls.Add(Me.cmdColorEdit)
        Me.grpColours.Location = New System.Drawing.Point(4, 3)
        Me.grpColours.Name = "grpColours"
        Me.grpColours.Size = New System.Drawing.Size(440, 146)
        Me.grpColours.TabIndex = 0
        Me.grpColours.TabStop = False
        Me.grpColours.Text = "Colours"
        '
        'lstColors
        '
        Me.lstColors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstColors.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstColors.FormattingEnabled = True
        Me.lstColors.Location = New System.Drawing.Point(6, 19)
        Me.lstColors.Name = "lstColors"
        Me.lstColors.Size = New System.Drawing.Size(348, 121)
        Me.lstColors.TabIndex = 0
        Me.lstColors.Tag = "color"
        '
        'cmdColorAdd
        '
        Me.cmdColorAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdColorAdd.Location = New System.Drawing.Point(360, 18)
        Me.cmdColorAdd.Name = "cmdColorAdd"
        Me.cmdColorAdd.Size = New System.Drawing.Size(77, 31)
        Me.cmdColorAdd.TabIndex = 1
        Me.cmdColorAdd.Text = "Add"
        Me.cmdColorAdd.UseVisualStyleBackColor = True
        '
        'cmdColorRename
        '
        Me.cmdColorRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdColorRename.Enabled = False
        Me.cmdColorRename.Location = New System.Drawing.Point(360, 82)
        Me.cmdColorRename.Name = "cmdColorRename"
        Me.cmdColorRename.Size = New System.Drawing.Size(77, 31)
        Me.cmdColorRename.TabIndex = 3
        Me.cmdColorRename.Text = "Rename"
        Me.cmdColorRename.UseVisualStyleBackColor = True
        '
        'cmdColorEdit
        '
        Me.cmdColorEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdColorEdit.Enabled = False
        Me.cmdColorEdit.Location = New System.Drawing.Point(360, 50)
        Me.cmdColorEdit.Name = "cmdColorEdit"
        Me.cmdColorEdit.Size = New System.Drawing.Size(77, 31)
        Me.cmdColorEdit.TabIndex = 2
        Me.cmdColorEdit.Text = "Edit"
        Me.cmdColorEdit.UseVisualStyleBackColor = True
        '
        'grpLineStyles
        '
        Me.grpLineStyles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLineStyles.Controls.Add(Me.lstLineStyles)
        Me.grpLineStyles.Controls.Add(Me.cmdLineStyleAdd)
        Me.grpLineStyles.Controls.Add(Me.cmdLineStyleEdit)
        Me.grpLineStyles.Location = New System.Drawing.Point(4, 155)
        Me.grpLineStyles.Name = "grpLineStyles"
        Me.grpLineStyles.Size = New System.Drawing.Size(440, 146)
        Me.grpLineStyles.TabIndex = 1
        Me.grpLineStyles.TabStop = False
        Me.grpLineStyles.Text = "Line Styles"
        '
        'lstLineStyles
        '
        Me.lstLineStyles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstLineStyles.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstLineStyles.FormattingEnabled = True
        Me.lstLineStyles.Location = New System.Drawing.Point(6, 19)
        Me.lstLineStyles.Name = "lstLineStyles"
        Me.lstLineStyles.Size = New System.Drawing.Size(348, 121)
        Me.lstLineStyles.TabIndex = 0
        Me.lstLineStyles.Tag = "color"
        '
        'cmdLineStyleAdd
        '
        Me.cmdLineStyleAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLineStyleAdd.Location = New System.Drawing.Point(360, 18)
        Me.cmdLineStyleAdd.Name = "cmdLineStyleAdd"
        Me.cmdLineStyleAdd.Size = New System.Drawing.Size(77, 31)
        Me.cmdLineStyleAdd.TabIndex = 1
        Me.cmdLineStyleAdd.Text = "Add"
        Me.cmdLineStyleAdd.UseVisualStyleBackColor = True
        '
        'cmdLineStyleEdit
        '
        Me.cmdLineStyleEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLineStyleEdit.Enabled = False
        Me.cmdLineStyleEdit.Location = New System.Drawing.Point(360, 50)
        Me.cmdLineStyleEdit.Name = "cmdLineStyleEdit"
        Me.cmdLineStyleEdit.Size = New System.Drawing.Size(77, 31)
        Me.cmdLineStyleEdit.TabIndex = 2
        Me.cmdLineStyleEdit.Text = "Edit"
        Me.cmdLineStyleEdit.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Enabled = False
        Me.cmdCancel.Location = New System.Drawing.Point(4, 511)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(29, 27)
        Me.cmdCancel.TabIndex = 4
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Visible = False
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Location = New System.Drawing.Point(361, 511)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(83, 27)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'frmStyle
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(448, 541)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.grpFonts)
        Me.Controls.Add(Me.grpColours)
        Me.Controls.Add(Me.grpLineStyles)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStyle"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Styles"
        Me.grpFonts.ResumeLayout(False)
        Me.grpColours.ResumeLayout(False)
        Me.grpLineStyles.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpFonts As System.Windows.Forms.GroupBox
    Private WithEvents lstFonts As System.Windows.Forms.ListBox
    Friend WithEvents cmdFontAdd As System.Windows.Forms.Button
    Friend WithEvents cmdFontRename As System.Windows.Forms.Button
    Friend WithEvents cmdFontEdit As System.Windows.Forms.Button
    Friend WithEvents grpColours As System.Windows.Forms.GroupBox
    Private WithEvents lstColors As System.Windows.Forms.ListBox
    Friend WithEvents cmdColorAdd As System.Windows.Forms.Button
    Friend WithEvents cmdColorRename As System.Windows.Forms.Button
    Friend WithEvents cmdColorEdit As System.Windows.Forms.Button
    Friend WithEvents grpLineStyles As System.Windows.Forms.GroupBox
    Private WithEvents lstLineStyles As System.Windows.Forms.ListBox
    Friend WithEvents cmdLineStyleAdd As System.Windows.Forms.Button
    Friend WithEvents cmdLineStyleEdit As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
End Class
