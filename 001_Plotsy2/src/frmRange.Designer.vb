<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRange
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
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.cmbColumn = New System.Windows.Forms.ComboBox()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.lstValues = New System.Windows.Forms.CheckedListBox()
        Me.tabsRange = New System.Windows.Forms.TabControl()
        Me.tabList = New System.Windows.Forms.TabPage()
        Me.cmdNone = New System.Windows.Forms.Button()
        Me.cmdAll = New System.Windows.Forms.Button()
        Me.cmdAddList = New System.Windows.Forms.Button()
        Me.tabRange = New System.Windows.Forms.TabPage()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.cmbFormat = New System.Windows.Forms.ComboBox()
        Me.cmdAddRange = New System.Windows.Forms.Button()
        Me.lblStep = New System.Windows.Forms.Label()
        Me.txtStep = New System.Windows.Forms.TextBox()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.txtTo = New System.Windows.Forms.TextBox()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.txtFrom = New System.Windows.Forms.TextBox()
        Me.tabClass = New System.Windows.Forms.TabPage()
        Me.lblExamples = New System.Windows.Forms.Label()
        Me.cmdAddValues = New System.Windows.Forms.Button()
        Me.lstTheme = New System.Windows.Forms.ListBox()
        Me.cmbPaletteTheme = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkBetween = New System.Windows.Forms.CheckBox()
        Me.tabsRange.SuspendLayout()
        Me.tabList.SuspendLayout()
        Me.tabRange.SuspendLayout()
        Me.tabClass.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(541, 280)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(83, 27)
        Me.cmdCancel.TabIndex = 11
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Enabled = False
        Me.cmdOk.Location = New System.Drawing.Point(452, 280)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(83, 27)
        Me.cmdOk.TabIndex = 10
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'lblColumn
        '
        Me.lblColumn.AutoSize = True
        Me.lblColumn.Location = New System.Drawing.Point(14, 15)
        Me.lblColumn.Name = "lblColumn"
        Me.lblColumn.Size = New System.Drawing.Size(45, 13)
        Me.lblColumn.TabIndex = 41
        Me.lblColumn.Text = "Column:"
        '
        'cmbColumn
        '
        Me.cmbColumn.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn.FormattingEnabled = True
        Me.cmbColumn.Location = New System.Drawing.Point(112, 12)
        Me.cmbColumn.Name = "cmbColumn"
        Me.cmbColumn.Size = New System.Drawing.Size(263, 21)
        Me.cmbColumn.TabIndex = 40
        '
        'txtValue
        '
        Me.txtValue.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtValue.Location = New System.Drawing.Point(6, 15)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(353, 20)
        Me.txtValue.TabIndex = 39
        '
        'lstValues
        '
        Me.lstValues.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstValues.CheckOnClick = True
        Me.lstValues.FormattingEnabled = True
        Me.lstValues.Location = New System.Drawing.Point(6, 14)
        Me.lstValues.Name = "lstValues"
        Me.lstValues.Size = New System.Drawing.Size(353, 139)
        Me.lstValues.TabIndex = 38
        '
        'tabsRange
        '
        Me.tabsRange.Controls.Add(Me.tabList)
        Me.tabsRange.Controls.Add(Me.tabRange)
        Me.tabsRange.Controls.Add(Me.tabClass)
        Me.tabsRange.Location = New System.Drawing.Point(12, 46)
        Me.tabsRange.Name = "tabsRange"
        Me.tabsRange.SelectedIndex = 0
        Me.tabsRange.Size = New System.Drawing.Size(373, 215)
        Me.tabsRange.TabIndex = 42
        '
        'tabList
        '
        Me.tabList.Controls.Add(Me.cmdNone)
        Me.tabList.Controls.Add(Me.cmdAll)
        Me.tabList.Controls.Add(Me.cmdAddList)
        Me.tabList.Controls.Add(Me.lstValues)
        Me.tabList.Location = New System.Drawing.Point(4, 22)
        Me.tabList.Name = "tabList"
        Me.tabList.Padding = New System.Windows.Forms.Padding(3)
        Me.tabList.Size = New System.Drawing.Size(365, 189)
        Me.tabList.TabIndex = 0
        Me.tabList.Text = "List"
        Me.tabList.UseVisualStyleBackColor = True
        '
        'cmdNone
        '
        Me.cmdNone.Location = New System.Drawing.Point(73, 157)
        Me.cmdNone.Name = "cmdNone"
        Me.cmdNone.Size = New System.Drawing.Size(61, 26)
        Me.cmdNone.TabIndex = 43
        Me.cmdNone.Text = "None"
        Me.cmdNone.UseVisualStyleBackColor = True
        '
        'cmdAll
        '
        Me.cmdAll.Location = New System.Drawing.Point(6, 157)
        Me.cmdAll.Name = "cmdAll"
        Me.cmdAll.Size = New System.Drawing.Size(61, 26)
        Me.cmdAll.TabIndex = 42
        Me.cmdAll.Text = "All"
        Me.cmdAll.UseVisualStyleBackColor = True
        '
        'cmdAddList
        '
        Me.cmdAddList.Location = New System.Drawing.Point(265, 157)
        Me.cmdAddList.Name = "cmdAddList"
        Me.cmdAddList.Size = New System.Drawing.Size(94, 26)
        Me.cmdAddList.TabIndex = 41
        Me.cmdAddList.Text = "Add Selected"
        Me.cmdAddList.UseVisualStyleBackColor = True
        '
        'tabRange
        '
        Me.tabRange.Controls.Add(Me.chkBetween)
        Me.tabRange.Controls.Add(Me.lblFormat)
        Me.tabRange.Controls.Add(Me.cmbFormat)
        Me.tabRange.Controls.Add(Me.cmdAddRange)
        Me.tabRange.Controls.Add(Me.lblStep)
        Me.tabRange.Controls.Add(Me.txtStep)
        Me.tabRange.Controls.Add(Me.lblTo)
        Me.tabRange.Controls.Add(Me.txtTo)
        Me.tabRange.Controls.Add(Me.lblFrom)
        Me.tabRange.Controls.Add(Me.txtFrom)
        Me.tabRange.Location = New System.Drawing.Point(4, 22)
        Me.tabRange.Name = "tabRange"
        Me.tabRange.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRange.Size = New System.Drawing.Size(365, 189)
        Me.tabRange.TabIndex = 1
        Me.tabRange.Text = "Range"
        Me.tabRange.UseVisualStyleBackColor = True
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.Location = New System.Drawing.Point(25, 106)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(42, 13)
        Me.lblFormat.TabIndex = 43
        Me.lblFormat.Text = "Format:"
        '
        'cmbFormat
        '
        Me.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormat.FormattingEnabled = True
        Me.cmbFormat.Items.AddRange(New Object() {"0", "0.0", "0.00", "0.000"})
        Me.cmbFormat.Location = New System.Drawing.Point(83, 103)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(73, 21)
        Me.cmbFormat.TabIndex = 42
        '
        'cmdAddRange
        '
        Me.cmdAddRange.Location = New System.Drawing.Point(265, 157)
        Me.cmdAddRange.Name = "cmdAddRange"
        Me.cmdAddRange.Size = New System.Drawing.Size(94, 26)
        Me.cmdAddRange.TabIndex = 41
        Me.cmdAddRange.Text = "Add Range"
        Me.cmdAddRange.UseVisualStyleBackColor = True
        '
        'lblStep
        '
        Me.lblStep.AutoSize = True
        Me.lblStep.Location = New System.Drawing.Point(24, 80)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(32, 13)
        Me.lblStep.TabIndex = 15
        Me.lblStep.Text = "Step:"
        '
        'txtStep
        '
        Me.txtStep.Location = New System.Drawing.Point(83, 77)
        Me.txtStep.Name = "txtStep"
        Me.txtStep.Size = New System.Drawing.Size(73, 20)
        Me.txtStep.TabIndex = 14
        Me.txtStep.Text = "5"
        '
        'lblTo
        '
        Me.lblTo.AutoSize = True
        Me.lblTo.Location = New System.Drawing.Point(24, 54)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(23, 13)
        Me.lblTo.TabIndex = 13
        Me.lblTo.Text = "To:"
        '
        'txtTo
        '
        Me.txtTo.Location = New System.Drawing.Point(83, 51)
        Me.txtTo.Name = "txtTo"
        Me.txtTo.Size = New System.Drawing.Size(73, 20)
        Me.txtTo.TabIndex = 12
        Me.txtTo.Text = "50"
        '
        'lblFrom
        '
        Me.lblFrom.AutoSize = True
        Me.lblFrom.Location = New System.Drawing.Point(24, 28)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(33, 13)
        Me.lblFrom.TabIndex = 11
        Me.lblFrom.Text = "From:"
        '
        'txtFrom
        '
        Me.txtFrom.Location = New System.Drawing.Point(83, 25)
        Me.txtFrom.Name = "txtFrom"
        Me.txtFrom.Size = New System.Drawing.Size(73, 20)
        Me.txtFrom.TabIndex = 10
        Me.txtFrom.Text = "5"
        '
        'tabClass
        '
        Me.tabClass.Controls.Add(Me.lblExamples)
        Me.tabClass.Controls.Add(Me.cmdAddValues)
        Me.tabClass.Controls.Add(Me.txtValue)
        Me.tabClass.Location = New System.Drawing.Point(4, 22)
        Me.tabClass.Name = "tabClass"
        Me.tabClass.Padding = New System.Windows.Forms.Padding(3)
        Me.tabClass.Size = New System.Drawing.Size(365, 189)
        Me.tabClass.TabIndex = 2
        Me.tabClass.Text = "Classification"
        Me.tabClass.UseVisualStyleBackColor = True
        '
        'lblExamples
        '
        Me.lblExamples.AutoSize = True
        Me.lblExamples.Location = New System.Drawing.Point(12, 45)
        Me.lblExamples.Name = "lblExamples"
        Me.lblExamples.Size = New System.Drawing.Size(71, 39)
        Me.lblExamples.TabIndex = 41
        Me.lblExamples.Text = "Examples" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "23.2" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "FDI, CWI, SP"
        '
        'cmdAddValues
        '
        Me.cmdAddValues.Location = New System.Drawing.Point(265, 157)
        Me.cmdAddValues.Name = "cmdAddValues"
        Me.cmdAddValues.Size = New System.Drawing.Size(94, 26)
        Me.cmdAddValues.TabIndex = 40
        Me.cmdAddValues.Text = "Add Value(s)"
        Me.cmdAddValues.UseVisualStyleBackColor = True
        '
        'lstTheme
        '
        Me.lstTheme.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.lstTheme.FormattingEnabled = True
        Me.lstTheme.ItemHeight = 20
        Me.lstTheme.Location = New System.Drawing.Point(399, 10)
        Me.lstTheme.Name = "lstTheme"
        Me.lstTheme.Size = New System.Drawing.Size(225, 211)
        Me.lstTheme.TabIndex = 43
        '
        'cmbPaletteTheme
        '
        Me.cmbPaletteTheme.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbPaletteTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaletteTheme.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbPaletteTheme.FormattingEnabled = True
        Me.cmbPaletteTheme.ItemHeight = 13
        Me.cmbPaletteTheme.Location = New System.Drawing.Point(445, 232)
        Me.cmbPaletteTheme.Name = "cmbPaletteTheme"
        Me.cmbPaletteTheme.Size = New System.Drawing.Size(179, 21)
        Me.cmbPaletteTheme.TabIndex = 62
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(396, 235)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(43, 13)
        Me.Label1.TabIndex = 63
        Me.Label1.Text = "Palette:"
        '
        'chkBetween
        '
        Me.chkBetween.AutoSize = True
        Me.chkBetween.Location = New System.Drawing.Point(83, 134)
        Me.chkBetween.Name = "chkBetween"
        Me.chkBetween.Size = New System.Drawing.Size(215, 17)
        Me.chkBetween.TabIndex = 44
        Me.chkBetween.Text = "Include all values between From and To"
        Me.chkBetween.UseVisualStyleBackColor = True
        '
        'frmRange
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(636, 319)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmbPaletteTheme)
        Me.Controls.Add(Me.lstTheme)
        Me.Controls.Add(Me.tabsRange)
        Me.Controls.Add(Me.lblColumn)
        Me.Controls.Add(Me.cmbColumn)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOk)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmRange"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Theme Builder"
        Me.tabsRange.ResumeLayout(False)
        Me.tabList.ResumeLayout(False)
        Me.tabRange.ResumeLayout(False)
        Me.tabRange.PerformLayout()
        Me.tabClass.ResumeLayout(False)
        Me.tabClass.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lblColumn As System.Windows.Forms.Label
    Friend WithEvents cmbColumn As System.Windows.Forms.ComboBox
    Friend WithEvents txtValue As System.Windows.Forms.TextBox
    Friend WithEvents lstValues As System.Windows.Forms.CheckedListBox
    Friend WithEvents tabsRange As System.Windows.Forms.TabControl
    Friend WithEvents tabList As System.Windows.Forms.TabPage
    Friend WithEvents cmdAddValues As System.Windows.Forms.Button
    Friend WithEvents tabRange As System.Windows.Forms.TabPage
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents txtStep As System.Windows.Forms.TextBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents txtTo As System.Windows.Forms.TextBox
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents txtFrom As System.Windows.Forms.TextBox
    Friend WithEvents tabClass As System.Windows.Forms.TabPage
    Friend WithEvents cmdAddList As System.Windows.Forms.Button
    Friend WithEvents cmdAddRange As System.Windows.Forms.Button
    Friend WithEvents lstTheme As System.Windows.Forms.ListBox
    Friend WithEvents lblExamples As System.Windows.Forms.Label
    Friend WithEvents lblFormat As System.Windows.Forms.Label
    Friend WithEvents cmbFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cmdNone As System.Windows.Forms.Button
    Friend WithEvents cmdAll As System.Windows.Forms.Button
    Friend WithEvents cmbPaletteTheme As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkBetween As System.Windows.Forms.CheckBox
End Class
