<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSpecies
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSpecies))
        Me.lsvSpecies = New System.Windows.Forms.ListView()
        Me.lscCode = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lscName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lsccCN = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lsccIN = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lsciCP = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lsciIP = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lscGIC = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lscGII = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lscCS = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lscIS = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lblSpeciesCode = New System.Windows.Forms.Label()
        Me.lblSpecies = New System.Windows.Forms.Label()
        Me.grpSpecies = New System.Windows.Forms.GroupBox()
        Me.chkCommon = New System.Windows.Forms.CheckBox()
        Me.lblCurves = New System.Windows.Forms.Label()
        Me.lblSpecName = New System.Windows.Forms.LinkLabel()
        Me.lblSpecCode = New System.Windows.Forms.LinkLabel()
        Me.chkNatPlant = New System.Windows.Forms.CheckBox()
        Me.chkCoastInt = New System.Windows.Forms.CheckBox()
        Me.lblIntPla = New System.Windows.Forms.LinkLabel()
        Me.lblIP = New System.Windows.Forms.Label()
        Me.lblCstPla = New System.Windows.Forms.LinkLabel()
        Me.lblCP = New System.Windows.Forms.Label()
        Me.lblIntNat = New System.Windows.Forms.LinkLabel()
        Me.lblIN = New System.Windows.Forms.Label()
        Me.lblCstNat = New System.Windows.Forms.LinkLabel()
        Me.lblCN = New System.Windows.Forms.Label()
        Me.cmdLoadDefaults = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCopy = New System.Windows.Forms.Button()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.grpSpecies.SuspendLayout()
        Me.SuspendLayout()
        '
        'lsvSpecies
        '
        Me.lsvSpecies.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvSpecies.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lscCode, Me.lscName, Me.lsccCN, Me.lsccIN, Me.lsciCP, Me.lsciIP, Me.lscGIC, Me.lscGII, Me.lscCS, Me.lscIS})
        Me.lsvSpecies.FullRowSelect = True
        Me.lsvSpecies.GridLines = True
        Me.lsvSpecies.HideSelection = False
        Me.lsvSpecies.Location = New System.Drawing.Point(6, 12)
        Me.lsvSpecies.MultiSelect = False
        Me.lsvSpecies.Name = "lsvSpecies"
        Me.lsvSpecies.Size = New System.Drawing.Size(776, 303)
        Me.lsvSpecies.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lsvSpecies.TabIndex = 0
        Me.lsvSpecies.UseCompatibleStateImageBehavior = False
        Me.lsvSpecies.View = System.Windows.Forms.View.Details
        '
        'lscCode
        '
        Me.lscCode.Text = "Code"
        Me.lscCode.Width = 57
        '
        'lscName
        '
        Me.lscName.Text = "Name"
        Me.lscName.Width = 180
        '
        'lsccCN
        '
        Me.lsccCN.Text = "Coast - Natural"
        Me.lsccCN.Width = 90
        '
        'lsccIN
        '
        Me.lsccIN.Text = "Interior - Natural"
        Me.lsccIN.Width = 90
        '
        'lsciCP
        '
        Me.lsciCP.Text = "Coast - Planted"
        Me.lsciCP.Width = 90
        '
        'lsciIP
        '
        Me.lsciIP.Text = "Interior - Planted"
        Me.lsciIP.Width = 90
        '
        'lscGIC
        '
        Me.lscGIC.Text = "GI Coast"
        Me.lscGIC.Width = 90
        '
        'lscGII
        '
        Me.lscGII.Text = "GI Interior"
        Me.lscGII.Width = 90
        '
        'lscCS
        '
        Me.lscCS.Text = "Coast Seedling Ht"
        '
        'lscIS
        '
        Me.lscIS.Text = "Interior Seedling Ht"
        '
        'lblSpeciesCode
        '
        Me.lblSpeciesCode.AutoSize = True
        Me.lblSpeciesCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpeciesCode.Location = New System.Drawing.Point(7, 22)
        Me.lblSpeciesCode.Name = "lblSpeciesCode"
        Me.lblSpeciesCode.Size = New System.Drawing.Size(76, 13)
        Me.lblSpeciesCode.TabIndex = 15
        Me.lblSpeciesCode.Text = "Species Code:"
        '
        'lblSpecies
        '
        Me.lblSpecies.AutoSize = True
        Me.lblSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSpecies.Location = New System.Drawing.Point(7, 42)
        Me.lblSpecies.Name = "lblSpecies"
        Me.lblSpecies.Size = New System.Drawing.Size(79, 13)
        Me.lblSpecies.TabIndex = 16
        Me.lblSpecies.Text = "Species Name:"
        '
        'grpSpecies
        '
        Me.grpSpecies.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpSpecies.Controls.Add(Me.chkCommon)
        Me.grpSpecies.Controls.Add(Me.lblCurves)
        Me.grpSpecies.Controls.Add(Me.lblSpecName)
        Me.grpSpecies.Controls.Add(Me.lblSpecCode)
        Me.grpSpecies.Controls.Add(Me.chkNatPlant)
        Me.grpSpecies.Controls.Add(Me.chkCoastInt)
        Me.grpSpecies.Controls.Add(Me.lblIntPla)
        Me.grpSpecies.Controls.Add(Me.lblIP)
        Me.grpSpecies.Controls.Add(Me.lblCstPla)
        Me.grpSpecies.Controls.Add(Me.lblCP)
        Me.grpSpecies.Controls.Add(Me.lblIntNat)
        Me.grpSpecies.Controls.Add(Me.lblIN)
        Me.grpSpecies.Controls.Add(Me.lblCstNat)
        Me.grpSpecies.Controls.Add(Me.lblCN)
        Me.grpSpecies.Controls.Add(Me.lblSpecies)
        Me.grpSpecies.Controls.Add(Me.lblSpeciesCode)
        Me.grpSpecies.ForeColor = System.Drawing.Color.Blue
        Me.grpSpecies.Location = New System.Drawing.Point(6, 328)
        Me.grpSpecies.Name = "grpSpecies"
        Me.grpSpecies.Size = New System.Drawing.Size(666, 216)
        Me.grpSpecies.TabIndex = 30
        Me.grpSpecies.TabStop = False
        Me.grpSpecies.Text = "Assignment Details"
        Me.grpSpecies.Visible = False
        '
        'chkCommon
        '
        Me.chkCommon.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkCommon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCommon.Location = New System.Drawing.Point(6, 61)
        Me.chkCommon.Name = "chkCommon"
        Me.chkCommon.Size = New System.Drawing.Size(111, 17)
        Me.chkCommon.TabIndex = 45
        Me.chkCommon.Text = "Common Species:"
        Me.chkCommon.UseVisualStyleBackColor = True
        '
        'lblCurves
        '
        Me.lblCurves.AutoSize = True
        Me.lblCurves.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCurves.Location = New System.Drawing.Point(273, 21)
        Me.lblCurves.Name = "lblCurves"
        Me.lblCurves.Size = New System.Drawing.Size(132, 13)
        Me.lblCurves.TabIndex = 31
        Me.lblCurves.Text = "Assign different curves for:"
        '
        'lblSpecName
        '
        Me.lblSpecName.AutoSize = True
        Me.lblSpecName.Location = New System.Drawing.Point(99, 42)
        Me.lblSpecName.Name = "lblSpecName"
        Me.lblSpecName.Size = New System.Drawing.Size(76, 13)
        Me.lblSpecName.TabIndex = 30
        Me.lblSpecName.TabStop = True
        Me.lblSpecName.Text = "Species Name"
        '
        'lblSpecCode
        '
        Me.lblSpecCode.AutoSize = True
        Me.lblSpecCode.Location = New System.Drawing.Point(99, 22)
        Me.lblSpecCode.Name = "lblSpecCode"
        Me.lblSpecCode.Size = New System.Drawing.Size(32, 13)
        Me.lblSpecCode.TabIndex = 29
        Me.lblSpecCode.TabStop = True
        Me.lblSpecCode.Text = "Code"
        '
        'chkNatPlant
        '
        Me.chkNatPlant.AutoSize = True
        Me.chkNatPlant.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkNatPlant.Location = New System.Drawing.Point(421, 40)
        Me.chkNatPlant.Name = "chkNatPlant"
        Me.chkNatPlant.Size = New System.Drawing.Size(113, 17)
        Me.chkNatPlant.TabIndex = 28
        Me.chkNatPlant.Text = "Natural vs Planted"
        Me.chkNatPlant.UseVisualStyleBackColor = True
        '
        'chkCoastInt
        '
        Me.chkCoastInt.AutoSize = True
        Me.chkCoastInt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkCoastInt.Location = New System.Drawing.Point(421, 21)
        Me.chkCoastInt.Name = "chkCoastInt"
        Me.chkCoastInt.Size = New System.Drawing.Size(110, 17)
        Me.chkCoastInt.TabIndex = 27
        Me.chkCoastInt.Text = "Coastal vs Interior"
        Me.chkCoastInt.UseVisualStyleBackColor = True
        '
        'lblIntPla
        '
        Me.lblIntPla.AutoSize = True
        Me.lblIntPla.Location = New System.Drawing.Point(418, 147)
        Me.lblIntPla.Name = "lblIntPla"
        Me.lblIntPla.Size = New System.Drawing.Size(85, 13)
        Me.lblIntPla.TabIndex = 26
        Me.lblIntPla.TabStop = True
        Me.lblIntPla.Text = "= Interior Natural"
        '
        'lblIP
        '
        Me.lblIP.AutoSize = True
        Me.lblIP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIP.Location = New System.Drawing.Point(326, 147)
        Me.lblIP.Name = "lblIP"
        Me.lblIP.Size = New System.Drawing.Size(87, 13)
        Me.lblIP.TabIndex = 25
        Me.lblIP.Text = "Interior - Planted:"
        '
        'lblCstPla
        '
        Me.lblCstPla.AutoSize = True
        Me.lblCstPla.Location = New System.Drawing.Point(418, 91)
        Me.lblCstPla.Name = "lblCstPla"
        Me.lblCstPla.Size = New System.Drawing.Size(80, 13)
        Me.lblCstPla.TabIndex = 24
        Me.lblCstPla.TabStop = True
        Me.lblCstPla.Text = "= Coast Natural"
        '
        'lblCP
        '
        Me.lblCP.AutoSize = True
        Me.lblCP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCP.Location = New System.Drawing.Point(326, 91)
        Me.lblCP.Name = "lblCP"
        Me.lblCP.Size = New System.Drawing.Size(82, 13)
        Me.lblCP.TabIndex = 23
        Me.lblCP.Text = "Coast - Planted:"
        '
        'lblIntNat
        '
        Me.lblIntNat.AutoSize = True
        Me.lblIntNat.Location = New System.Drawing.Point(99, 147)
        Me.lblIntNat.Name = "lblIntNat"
        Me.lblIntNat.Size = New System.Drawing.Size(80, 13)
        Me.lblIntNat.TabIndex = 22
        Me.lblIntNat.TabStop = True
        Me.lblIntNat.Text = "= Coast Natural"
        '
        'lblIN
        '
        Me.lblIN.AutoSize = True
        Me.lblIN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblIN.Location = New System.Drawing.Point(7, 147)
        Me.lblIN.Name = "lblIN"
        Me.lblIN.Size = New System.Drawing.Size(85, 13)
        Me.lblIN.TabIndex = 21
        Me.lblIN.Text = "Interior - Natural:"
        '
        'lblCstNat
        '
        Me.lblCstNat.AutoSize = True
        Me.lblCstNat.Location = New System.Drawing.Point(99, 91)
        Me.lblCstNat.Name = "lblCstNat"
        Me.lblCstNat.Size = New System.Drawing.Size(35, 13)
        Me.lblCstNat.TabIndex = 20
        Me.lblCstNat.TabStop = True
        Me.lblCstNat.Text = "Curve"
        '
        'lblCN
        '
        Me.lblCN.AutoSize = True
        Me.lblCN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblCN.Location = New System.Drawing.Point(7, 91)
        Me.lblCN.Name = "lblCN"
        Me.lblCN.Size = New System.Drawing.Size(80, 13)
        Me.lblCN.TabIndex = 19
        Me.lblCN.Text = "Coast - Natural:"
        '
        'cmdLoadDefaults
        '
        Me.cmdLoadDefaults.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadDefaults.Image = CType(resources.GetObject("cmdLoadDefaults.Image"), System.Drawing.Image)
        Me.cmdLoadDefaults.Location = New System.Drawing.Point(679, 336)
        Me.cmdLoadDefaults.Name = "cmdLoadDefaults"
        Me.cmdLoadDefaults.Size = New System.Drawing.Size(103, 43)
        Me.cmdLoadDefaults.TabIndex = 31
        Me.cmdLoadDefaults.Text = "Restore All Defaults..."
        Me.cmdLoadDefaults.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdLoadDefaults.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(679, 517)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(103, 27)
        Me.cmdOK.TabIndex = 32
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdCopy
        '
        Me.cmdCopy.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCopy.Image = CType(resources.GetObject("cmdCopy.Image"), System.Drawing.Image)
        Me.cmdCopy.Location = New System.Drawing.Point(679, 385)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(103, 43)
        Me.cmdCopy.TabIndex = 34
        Me.cmdCopy.Text = "Copy Table to Clipboard"
        Me.cmdCopy.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdCopy.UseVisualStyleBackColor = True
        '
        'cmdAdd
        '
        Me.cmdAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAdd.Image = CType(resources.GetObject("cmdAdd.Image"), System.Drawing.Image)
        Me.cmdAdd.Location = New System.Drawing.Point(679, 434)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(103, 43)
        Me.cmdAdd.TabIndex = 35
        Me.cmdAdd.Text = "Add New Species..."
        Me.cmdAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAdd.UseVisualStyleBackColor = True
        '
        'frmSpecies
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdOK
        Me.ClientSize = New System.Drawing.Size(788, 556)
        Me.Controls.Add(Me.cmdAdd)
        Me.Controls.Add(Me.cmdCopy)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdLoadDefaults)
        Me.Controls.Add(Me.grpSpecies)
        Me.Controls.Add(Me.lsvSpecies)
        Me.HelpButton = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSpecies"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Species Assignment Table"
        Me.grpSpecies.ResumeLayout(False)
        Me.grpSpecies.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lsvSpecies As System.Windows.Forms.ListView
    Friend WithEvents lblSpeciesCode As System.Windows.Forms.Label
    Friend WithEvents lblSpecies As System.Windows.Forms.Label
    Friend WithEvents lscCode As System.Windows.Forms.ColumnHeader
    Friend WithEvents lscName As System.Windows.Forms.ColumnHeader
    Friend WithEvents lsccCN As System.Windows.Forms.ColumnHeader
    Friend WithEvents lsccIN As System.Windows.Forms.ColumnHeader
    Friend WithEvents lsciCP As System.Windows.Forms.ColumnHeader
    Friend WithEvents lsciIP As System.Windows.Forms.ColumnHeader
    Friend WithEvents grpSpecies As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLoadDefaults As Button
    Friend WithEvents cmdOK As Button
    Friend WithEvents lblIntPla As LinkLabel
    Friend WithEvents lblIP As Label
    Friend WithEvents lblCstPla As LinkLabel
    Friend WithEvents lblCP As Label
    Friend WithEvents lblIntNat As LinkLabel
    Friend WithEvents lblIN As Label
    Friend WithEvents lblCstNat As LinkLabel
    Friend WithEvents lblCN As Label
    Friend WithEvents chkNatPlant As CheckBox
    Friend WithEvents chkCoastInt As CheckBox
    Friend WithEvents cmdCopy As Button
    Friend WithEvents lblSpecName As LinkLabel
    Friend WithEvents lblSpecCode As LinkLabel
    Friend WithEvents cmdAdd As Button
    Friend WithEvents lscGIC As ColumnHeader
    Friend WithEvents lscGII As ColumnHeader
    Friend WithEvents lblCurves As Label
    Friend WithEvents chkCommon As CheckBox
    Friend WithEvents lscCS As ColumnHeader
    Friend WithEvents lscIS As ColumnHeader
End Class
