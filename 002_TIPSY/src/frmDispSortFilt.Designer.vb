<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDispSortFilt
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDispSortFilt))
        Me.lstGroups = New System.Windows.Forms.ListBox()
        Me.cmdGroupDelete = New System.Windows.Forms.Button()
        Me.cmdGroupCreate = New System.Windows.Forms.Button()
        Me.optDisplay = New System.Windows.Forms.RadioButton()
        Me.optSort = New System.Windows.Forms.RadioButton()
        Me.optFilter = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.lstColumns = New System.Windows.Forms.ListBox()
        Me.cmdItemDelete = New System.Windows.Forms.Button()
        Me.cmdItemCreate = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblGroups = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.txtWidth = New System.Windows.Forms.TextBox()
        Me.lblWidth = New System.Windows.Forms.Label()
        Me.txtFormat = New System.Windows.Forms.TextBox()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.cmbColumn = New System.Windows.Forms.ComboBox()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.txtValue = New System.Windows.Forms.TextBox()
        Me.lblValue = New System.Windows.Forms.Label()
        Me.chkNumeric = New System.Windows.Forms.CheckBox()
        Me.lblOperation = New System.Windows.Forms.Label()
        Me.cmbOperation = New System.Windows.Forms.ComboBox()
        Me.grpEditItem = New System.Windows.Forms.GroupBox()
        Me.grpType = New System.Windows.Forms.GroupBox()
        Me.grpEdit = New System.Windows.Forms.GroupBox()
        Me.cmdSaveAll = New System.Windows.Forms.Button()
        Me.grpEditItem.SuspendLayout()
        Me.grpType.SuspendLayout()
        Me.grpEdit.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstGroups
        '
        Me.lstGroups.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lstGroups.FormattingEnabled = True
        Me.lstGroups.Location = New System.Drawing.Point(6, 79)
        Me.lstGroups.Name = "lstGroups"
        Me.lstGroups.Size = New System.Drawing.Size(231, 225)
        Me.lstGroups.TabIndex = 47
        '
        'cmdGroupDelete
        '
        Me.cmdGroupDelete.Enabled = False
        Me.cmdGroupDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGroupDelete.Image = CType(resources.GetObject("cmdGroupDelete.Image"), System.Drawing.Image)
        Me.cmdGroupDelete.Location = New System.Drawing.Point(238, 104)
        Me.cmdGroupDelete.Name = "cmdGroupDelete"
        Me.cmdGroupDelete.Size = New System.Drawing.Size(25, 24)
        Me.cmdGroupDelete.TabIndex = 46
        Me.cmdGroupDelete.UseVisualStyleBackColor = True
        '
        'cmdGroupCreate
        '
        Me.cmdGroupCreate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdGroupCreate.Image = CType(resources.GetObject("cmdGroupCreate.Image"), System.Drawing.Image)
        Me.cmdGroupCreate.Location = New System.Drawing.Point(238, 78)
        Me.cmdGroupCreate.Name = "cmdGroupCreate"
        Me.cmdGroupCreate.Size = New System.Drawing.Size(25, 24)
        Me.cmdGroupCreate.TabIndex = 45
        Me.cmdGroupCreate.UseVisualStyleBackColor = True
        '
        'optDisplay
        '
        Me.optDisplay.AutoSize = True
        Me.optDisplay.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optDisplay.Location = New System.Drawing.Point(6, 26)
        Me.optDisplay.Name = "optDisplay"
        Me.optDisplay.Size = New System.Drawing.Size(59, 17)
        Me.optDisplay.TabIndex = 48
        Me.optDisplay.TabStop = True
        Me.optDisplay.Text = "Display"
        Me.optDisplay.UseVisualStyleBackColor = True
        '
        'optSort
        '
        Me.optSort.AutoSize = True
        Me.optSort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSort.Location = New System.Drawing.Point(71, 26)
        Me.optSort.Name = "optSort"
        Me.optSort.Size = New System.Drawing.Size(44, 17)
        Me.optSort.TabIndex = 49
        Me.optSort.TabStop = True
        Me.optSort.Text = "Sort"
        Me.optSort.UseVisualStyleBackColor = True
        '
        'optFilter
        '
        Me.optFilter.AutoSize = True
        Me.optFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optFilter.Location = New System.Drawing.Point(121, 26)
        Me.optFilter.Name = "optFilter"
        Me.optFilter.Size = New System.Drawing.Size(47, 17)
        Me.optFilter.TabIndex = 50
        Me.optFilter.TabStop = True
        Me.optFilter.Text = "Filter"
        Me.optFilter.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(570, 292)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(91, 29)
        Me.cmdOK.TabIndex = 51
        Me.cmdOK.Text = "Done"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'lstColumns
        '
        Me.lstColumns.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lstColumns.FormattingEnabled = True
        Me.lstColumns.Location = New System.Drawing.Point(11, 80)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.Size = New System.Drawing.Size(231, 225)
        Me.lstColumns.TabIndex = 54
        '
        'cmdItemDelete
        '
        Me.cmdItemDelete.Enabled = False
        Me.cmdItemDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdItemDelete.Image = CType(resources.GetObject("cmdItemDelete.Image"), System.Drawing.Image)
        Me.cmdItemDelete.Location = New System.Drawing.Point(243, 105)
        Me.cmdItemDelete.Name = "cmdItemDelete"
        Me.cmdItemDelete.Size = New System.Drawing.Size(25, 24)
        Me.cmdItemDelete.TabIndex = 53
        Me.cmdItemDelete.UseVisualStyleBackColor = True
        '
        'cmdItemCreate
        '
        Me.cmdItemCreate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdItemCreate.Image = CType(resources.GetObject("cmdItemCreate.Image"), System.Drawing.Image)
        Me.cmdItemCreate.Location = New System.Drawing.Point(243, 79)
        Me.cmdItemCreate.Name = "cmdItemCreate"
        Me.cmdItemCreate.Size = New System.Drawing.Size(25, 24)
        Me.cmdItemCreate.TabIndex = 52
        Me.cmdItemCreate.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(47, 13)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "Columns"
        '
        'lblGroups
        '
        Me.lblGroups.AutoSize = True
        Me.lblGroups.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGroups.Location = New System.Drawing.Point(6, 62)
        Me.lblGroups.Name = "lblGroups"
        Me.lblGroups.Size = New System.Drawing.Size(41, 13)
        Me.lblGroups.TabIndex = 56
        Me.lblGroups.Text = "Display"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(8, 17)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(38, 13)
        Me.lblName.TabIndex = 57
        Me.lblName.Text = "Name:"
        '
        'txtName
        '
        Me.txtName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtName.Location = New System.Drawing.Point(11, 33)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(231, 20)
        Me.txtName.TabIndex = 58
        '
        'txtWidth
        '
        Me.txtWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtWidth.Location = New System.Drawing.Point(94, 55)
        Me.txtWidth.Name = "txtWidth"
        Me.txtWidth.Size = New System.Drawing.Size(176, 20)
        Me.txtWidth.TabIndex = 60
        Me.txtWidth.Visible = False
        '
        'lblWidth
        '
        Me.lblWidth.AutoSize = True
        Me.lblWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblWidth.Location = New System.Drawing.Point(6, 58)
        Me.lblWidth.Name = "lblWidth"
        Me.lblWidth.Size = New System.Drawing.Size(38, 13)
        Me.lblWidth.TabIndex = 59
        Me.lblWidth.Text = "Width:"
        Me.lblWidth.Visible = False
        '
        'txtFormat
        '
        Me.txtFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtFormat.Location = New System.Drawing.Point(94, 81)
        Me.txtFormat.Name = "txtFormat"
        Me.txtFormat.Size = New System.Drawing.Size(176, 20)
        Me.txtFormat.TabIndex = 62
        Me.txtFormat.Visible = False
        '
        'lblFormat
        '
        Me.lblFormat.AutoSize = True
        Me.lblFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFormat.Location = New System.Drawing.Point(6, 84)
        Me.lblFormat.Name = "lblFormat"
        Me.lblFormat.Size = New System.Drawing.Size(42, 13)
        Me.lblFormat.TabIndex = 61
        Me.lblFormat.Text = "Format:"
        Me.lblFormat.Visible = False
        '
        'cmbColumn
        '
        Me.cmbColumn.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbColumn.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColumn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbColumn.FormattingEnabled = True
        Me.cmbColumn.Location = New System.Drawing.Point(94, 28)
        Me.cmbColumn.Name = "cmbColumn"
        Me.cmbColumn.Size = New System.Drawing.Size(176, 21)
        Me.cmbColumn.TabIndex = 63
        Me.cmbColumn.Visible = False
        '
        'lblColumn
        '
        Me.lblColumn.AutoSize = True
        Me.lblColumn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblColumn.Location = New System.Drawing.Point(6, 31)
        Me.lblColumn.Name = "lblColumn"
        Me.lblColumn.Size = New System.Drawing.Size(45, 13)
        Me.lblColumn.TabIndex = 64
        Me.lblColumn.Text = "Column:"
        Me.lblColumn.Visible = False
        '
        'txtValue
        '
        Me.txtValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtValue.Location = New System.Drawing.Point(94, 157)
        Me.txtValue.Name = "txtValue"
        Me.txtValue.Size = New System.Drawing.Size(176, 20)
        Me.txtValue.TabIndex = 66
        Me.txtValue.Visible = False
        '
        'lblValue
        '
        Me.lblValue.AutoSize = True
        Me.lblValue.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblValue.Location = New System.Drawing.Point(6, 160)
        Me.lblValue.Name = "lblValue"
        Me.lblValue.Size = New System.Drawing.Size(37, 13)
        Me.lblValue.TabIndex = 65
        Me.lblValue.Text = "Value:"
        Me.lblValue.Visible = False
        '
        'chkNumeric
        '
        Me.chkNumeric.AutoSize = True
        Me.chkNumeric.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNumeric.Location = New System.Drawing.Point(94, 107)
        Me.chkNumeric.Name = "chkNumeric"
        Me.chkNumeric.Size = New System.Drawing.Size(65, 17)
        Me.chkNumeric.TabIndex = 67
        Me.chkNumeric.Text = "Numeric"
        Me.chkNumeric.UseVisualStyleBackColor = True
        Me.chkNumeric.Visible = False
        '
        'lblOperation
        '
        Me.lblOperation.AutoSize = True
        Me.lblOperation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblOperation.Location = New System.Drawing.Point(6, 133)
        Me.lblOperation.Name = "lblOperation"
        Me.lblOperation.Size = New System.Drawing.Size(56, 13)
        Me.lblOperation.TabIndex = 69
        Me.lblOperation.Text = "Operation:"
        Me.lblOperation.Visible = False
        '
        'cmbOperation
        '
        Me.cmbOperation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbOperation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbOperation.FormattingEnabled = True
        Me.cmbOperation.Location = New System.Drawing.Point(94, 130)
        Me.cmbOperation.Name = "cmbOperation"
        Me.cmbOperation.Size = New System.Drawing.Size(176, 21)
        Me.cmbOperation.TabIndex = 68
        Me.cmbOperation.Visible = False
        '
        'grpEditItem
        '
        Me.grpEditItem.Controls.Add(Me.lblOperation)
        Me.grpEditItem.Controls.Add(Me.cmbOperation)
        Me.grpEditItem.Controls.Add(Me.chkNumeric)
        Me.grpEditItem.Controls.Add(Me.txtValue)
        Me.grpEditItem.Controls.Add(Me.lblValue)
        Me.grpEditItem.Controls.Add(Me.lblColumn)
        Me.grpEditItem.Controls.Add(Me.cmbColumn)
        Me.grpEditItem.Controls.Add(Me.txtFormat)
        Me.grpEditItem.Controls.Add(Me.lblFormat)
        Me.grpEditItem.Controls.Add(Me.txtWidth)
        Me.grpEditItem.Controls.Add(Me.lblWidth)
        Me.grpEditItem.ForeColor = System.Drawing.Color.Blue
        Me.grpEditItem.Location = New System.Drawing.Point(570, 74)
        Me.grpEditItem.Name = "grpEditItem"
        Me.grpEditItem.Size = New System.Drawing.Size(280, 193)
        Me.grpEditItem.TabIndex = 70
        Me.grpEditItem.TabStop = False
        Me.grpEditItem.Text = "Edit Item"
        Me.grpEditItem.Visible = False
        '
        'grpType
        '
        Me.grpType.Controls.Add(Me.optFilter)
        Me.grpType.Controls.Add(Me.optSort)
        Me.grpType.Controls.Add(Me.optDisplay)
        Me.grpType.Controls.Add(Me.lblGroups)
        Me.grpType.Controls.Add(Me.lstGroups)
        Me.grpType.Controls.Add(Me.cmdGroupCreate)
        Me.grpType.Controls.Add(Me.cmdGroupDelete)
        Me.grpType.ForeColor = System.Drawing.Color.Blue
        Me.grpType.Location = New System.Drawing.Point(12, 12)
        Me.grpType.Name = "grpType"
        Me.grpType.Size = New System.Drawing.Size(271, 312)
        Me.grpType.TabIndex = 71
        Me.grpType.TabStop = False
        Me.grpType.Text = "Type"
        '
        'grpEdit
        '
        Me.grpEdit.Controls.Add(Me.txtName)
        Me.grpEdit.Controls.Add(Me.lblName)
        Me.grpEdit.Controls.Add(Me.Label1)
        Me.grpEdit.Controls.Add(Me.lstColumns)
        Me.grpEdit.Controls.Add(Me.cmdItemDelete)
        Me.grpEdit.Controls.Add(Me.cmdItemCreate)
        Me.grpEdit.ForeColor = System.Drawing.Color.Blue
        Me.grpEdit.Location = New System.Drawing.Point(289, 12)
        Me.grpEdit.Name = "grpEdit"
        Me.grpEdit.Size = New System.Drawing.Size(275, 312)
        Me.grpEdit.TabIndex = 72
        Me.grpEdit.TabStop = False
        Me.grpEdit.Text = "Edit"
        Me.grpEdit.Visible = False
        '
        'cmdSaveAll
        '
        Me.cmdSaveAll.Location = New System.Drawing.Point(729, 292)
        Me.cmdSaveAll.Name = "cmdSaveAll"
        Me.cmdSaveAll.Size = New System.Drawing.Size(121, 29)
        Me.cmdSaveAll.TabIndex = 73
        Me.cmdSaveAll.Text = "Save All"
        Me.cmdSaveAll.UseVisualStyleBackColor = True
        '
        'frmDispSortFilt
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(862, 333)
        Me.Controls.Add(Me.cmdSaveAll)
        Me.Controls.Add(Me.grpEdit)
        Me.Controls.Add(Me.grpType)
        Me.Controls.Add(Me.grpEditItem)
        Me.Controls.Add(Me.cmdOK)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDispSortFilt"
        Me.Text = "Edit Display Sort Filter"
        Me.grpEditItem.ResumeLayout(False)
        Me.grpEditItem.PerformLayout()
        Me.grpType.ResumeLayout(False)
        Me.grpType.PerformLayout()
        Me.grpEdit.ResumeLayout(False)
        Me.grpEdit.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstGroups As ListBox
    Friend WithEvents cmdGroupDelete As Button
    Friend WithEvents cmdGroupCreate As Button
    Friend WithEvents optDisplay As RadioButton
    Friend WithEvents optSort As RadioButton
    Friend WithEvents optFilter As RadioButton
    Friend WithEvents cmdOK As Button
    Friend WithEvents lstColumns As ListBox
    Friend WithEvents cmdItemDelete As Button
    Friend WithEvents cmdItemCreate As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents lblGroups As Label
    Friend WithEvents lblName As Label
    Friend WithEvents txtName As TextBox
    Friend WithEvents txtWidth As TextBox
    Friend WithEvents lblWidth As Label
    Friend WithEvents txtFormat As TextBox
    Friend WithEvents lblFormat As Label
    Friend WithEvents cmbColumn As ComboBox
    Friend WithEvents lblColumn As Label
    Friend WithEvents txtValue As TextBox
    Friend WithEvents lblValue As Label
    Friend WithEvents chkNumeric As CheckBox
    Friend WithEvents lblOperation As Label
    Friend WithEvents cmbOperation As ComboBox
    Friend WithEvents grpEditItem As GroupBox
    Friend WithEvents grpType As GroupBox
    Friend WithEvents grpEdit As GroupBox
    Friend WithEvents cmdSaveAll As Button
End Class
