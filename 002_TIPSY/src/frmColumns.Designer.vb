<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmColumns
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmColumns))
        Me.lstStand = New System.Windows.Forms.CheckedListBox()
        Me.lstTU = New System.Windows.Forms.CheckedListBox()
        Me.lstSpecies = New System.Windows.Forms.CheckedListBox()
        Me.cmbSpecies = New System.Windows.Forms.ComboBox()
        Me.cmbTU = New System.Windows.Forms.ComboBox()
        Me.cmbTUs = New System.Windows.Forms.ComboBox()
        Me.cmbSpeciess = New System.Windows.Forms.ComboBox()
        Me.cmdSave = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lstStand
        '
        Me.lstStand.FormattingEnabled = True
        Me.lstStand.Location = New System.Drawing.Point(4, 20)
        Me.lstStand.Name = "lstStand"
        Me.lstStand.Size = New System.Drawing.Size(283, 364)
        Me.lstStand.TabIndex = 0
        '
        'lstTU
        '
        Me.lstTU.FormattingEnabled = True
        Me.lstTU.Location = New System.Drawing.Point(4, 20)
        Me.lstTU.Name = "lstTU"
        Me.lstTU.Size = New System.Drawing.Size(283, 364)
        Me.lstTU.TabIndex = 1
        '
        'lstSpecies
        '
        Me.lstSpecies.FormattingEnabled = True
        Me.lstSpecies.Location = New System.Drawing.Point(4, 20)
        Me.lstSpecies.Name = "lstSpecies"
        Me.lstSpecies.Size = New System.Drawing.Size(283, 364)
        Me.lstSpecies.TabIndex = 2
        '
        'cmbSpecies
        '
        Me.cmbSpecies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpecies.FormattingEnabled = True
        Me.cmbSpecies.Items.AddRange(New Object() {"All species have same fields", "First species has different fields", "Each species has different fields"})
        Me.cmbSpecies.Location = New System.Drawing.Point(4, 20)
        Me.cmbSpecies.Name = "cmbSpecies"
        Me.cmbSpecies.Size = New System.Drawing.Size(283, 21)
        Me.cmbSpecies.TabIndex = 4
        Me.cmbSpecies.Visible = False
        '
        'cmbTU
        '
        Me.cmbTU.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTU.FormattingEnabled = True
        Me.cmbTU.Items.AddRange(New Object() {"All treatment units have same fields", "First treatment unit has different fields", "Each treatment unit has different fields"})
        Me.cmbTU.Location = New System.Drawing.Point(4, 20)
        Me.cmbTU.Name = "cmbTU"
        Me.cmbTU.Size = New System.Drawing.Size(283, 21)
        Me.cmbTU.TabIndex = 5
        Me.cmbTU.Visible = False
        '
        'cmbTUs
        '
        Me.cmbTUs.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbTUs.FormattingEnabled = True
        Me.cmbTUs.Location = New System.Drawing.Point(4, 47)
        Me.cmbTUs.Name = "cmbTUs"
        Me.cmbTUs.Size = New System.Drawing.Size(283, 21)
        Me.cmbTUs.TabIndex = 6
        Me.cmbTUs.Visible = False
        '
        'cmbSpeciess
        '
        Me.cmbSpeciess.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpeciess.FormattingEnabled = True
        Me.cmbSpeciess.Location = New System.Drawing.Point(4, 47)
        Me.cmbSpeciess.Name = "cmbSpeciess"
        Me.cmbSpeciess.Size = New System.Drawing.Size(283, 21)
        Me.cmbSpeciess.TabIndex = 7
        Me.cmbSpeciess.Visible = False
        '
        'cmdSave
        '
        Me.cmdSave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdSave.Location = New System.Drawing.Point(772, 411)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(131, 34)
        Me.cmdSave.TabIndex = 8
        Me.cmdSave.Text = "OK"
        Me.cmdSave.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lstStand)
        Me.GroupBox1.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(292, 391)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Stand Fields"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbTUs)
        Me.GroupBox2.Controls.Add(Me.cmbTU)
        Me.GroupBox2.Controls.Add(Me.lstTU)
        Me.GroupBox2.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox2.Location = New System.Drawing.Point(311, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(292, 391)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Treatment Unit Fields"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cmbSpeciess)
        Me.GroupBox3.Controls.Add(Me.cmbSpecies)
        Me.GroupBox3.Controls.Add(Me.lstSpecies)
        Me.GroupBox3.ForeColor = System.Drawing.Color.Blue
        Me.GroupBox3.Location = New System.Drawing.Point(610, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(292, 391)
        Me.GroupBox3.TabIndex = 11
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Species Fields"
        '
        'frmColumns
        '
        Me.AcceptButton = Me.cmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(917, 453)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmColumns"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tabular Stand - Setup View"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lstStand As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstTU As System.Windows.Forms.CheckedListBox
    Friend WithEvents lstSpecies As System.Windows.Forms.CheckedListBox
    Friend WithEvents cmbSpecies As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTU As System.Windows.Forms.ComboBox
    Friend WithEvents cmbTUs As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSpeciess As System.Windows.Forms.ComboBox
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
End Class
