<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZENREMEX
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZENREMEX))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.tooStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.perStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.sptMain = New System.Windows.Forms.SplitContainer()
        Me.lstRegime = New System.Windows.Forms.ListBox()
        Me.grpBase = New System.Windows.Forms.GroupBox()
        Me.lblRegimeName = New System.Windows.Forms.Label()
        Me.txtRegimeName = New System.Windows.Forms.TextBox()
        Me.lblAgeCurrent = New System.Windows.Forms.Label()
        Me.lblArea = New System.Windows.Forms.Label()
        Me.numAgeCurrent = New System.Windows.Forms.NumericUpDown()
        Me.numArea = New System.Windows.Forms.NumericUpDown()
        Me.numAgeHarvest = New System.Windows.Forms.NumericUpDown()
        Me.lblAgeHarvest = New System.Windows.Forms.Label()
        Me.grpHeader = New System.Windows.Forms.GroupBox()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.grpZENREMEX = New System.Windows.Forms.GroupBox()
        Me.cmbUNFCCC = New System.Windows.Forms.ComboBox()
        Me.lblUNFCCC = New System.Windows.Forms.Label()
        Me.lblDistHistoric = New System.Windows.Forms.Label()
        Me.cmbDistHistoric = New System.Windows.Forms.ComboBox()
        Me.lblDistRecent = New System.Windows.Forms.Label()
        Me.cmbSPU = New System.Windows.Forms.ComboBox()
        Me.cmbDistRecent = New System.Windows.Forms.ComboBox()
        Me.lblSPU = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmLoadRegime = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomizeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.tsbLoadRegime = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.tsbZENREMEX = New System.Windows.Forms.ToolStripButton()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.timStatus = New System.Windows.Forms.Timer(Me.components)
        Me.watchTemp = New System.IO.FileSystemWatcher()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.sptMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sptMain.Panel1.SuspendLayout()
        Me.sptMain.Panel2.SuspendLayout()
        Me.sptMain.SuspendLayout()
        Me.grpBase.SuspendLayout()
        CType(Me.numAgeCurrent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numArea, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numAgeHarvest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHeader.SuspendLayout()
        Me.grpZENREMEX.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.watchTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.AutoScroll = True
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.sptMain)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1050, 578)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1050, 649)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tooStatus, Me.perStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(1050, 22)
        Me.StatusStrip1.TabIndex = 0
        '
        'tooStatus
        '
        Me.tooStatus.AutoSize = False
        Me.tooStatus.Name = "tooStatus"
        Me.tooStatus.Size = New System.Drawing.Size(400, 17)
        Me.tooStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'perStatus
        '
        Me.perStatus.Name = "perStatus"
        Me.perStatus.Size = New System.Drawing.Size(100, 16)
        Me.perStatus.Visible = False
        '
        'sptMain
        '
        Me.sptMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sptMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.sptMain.Location = New System.Drawing.Point(0, 0)
        Me.sptMain.Name = "sptMain"
        '
        'sptMain.Panel1
        '
        Me.sptMain.Panel1.Controls.Add(Me.lstRegime)
        '
        'sptMain.Panel2
        '
        Me.sptMain.Panel2.AutoScroll = True
        Me.sptMain.Panel2.Controls.Add(Me.grpBase)
        Me.sptMain.Panel2.Controls.Add(Me.grpHeader)
        Me.sptMain.Panel2.Controls.Add(Me.grpZENREMEX)
        Me.sptMain.Size = New System.Drawing.Size(1050, 578)
        Me.sptMain.SplitterDistance = 305
        Me.sptMain.TabIndex = 0
        '
        'lstRegime
        '
        Me.lstRegime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRegime.FormattingEnabled = True
        Me.lstRegime.Location = New System.Drawing.Point(0, 0)
        Me.lstRegime.Name = "lstRegime"
        Me.lstRegime.Size = New System.Drawing.Size(305, 578)
        Me.lstRegime.TabIndex = 0
        '
        'grpBase
        '
        Me.grpBase.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBase.Controls.Add(Me.lblRegimeName)
        Me.grpBase.Controls.Add(Me.txtRegimeName)
        Me.grpBase.Controls.Add(Me.lblAgeCurrent)
        Me.grpBase.Controls.Add(Me.lblArea)
        Me.grpBase.Controls.Add(Me.numAgeCurrent)
        Me.grpBase.Controls.Add(Me.numArea)
        Me.grpBase.Controls.Add(Me.numAgeHarvest)
        Me.grpBase.Controls.Add(Me.lblAgeHarvest)
        Me.grpBase.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.grpBase.Location = New System.Drawing.Point(9, 3)
        Me.grpBase.Name = "grpBase"
        Me.grpBase.Size = New System.Drawing.Size(715, 126)
        Me.grpBase.TabIndex = 25
        Me.grpBase.TabStop = False
        Me.grpBase.Text = "General"
        Me.grpBase.Visible = False
        '
        'lblRegimeName
        '
        Me.lblRegimeName.AutoSize = True
        Me.lblRegimeName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblRegimeName.Location = New System.Drawing.Point(7, 22)
        Me.lblRegimeName.Name = "lblRegimeName"
        Me.lblRegimeName.Size = New System.Drawing.Size(77, 13)
        Me.lblRegimeName.TabIndex = 23
        Me.lblRegimeName.Text = "Regime Name:"
        '
        'txtRegimeName
        '
        Me.txtRegimeName.Location = New System.Drawing.Point(175, 19)
        Me.txtRegimeName.Name = "txtRegimeName"
        Me.txtRegimeName.Size = New System.Drawing.Size(346, 20)
        Me.txtRegimeName.TabIndex = 22
        '
        'lblAgeCurrent
        '
        Me.lblAgeCurrent.AutoSize = True
        Me.lblAgeCurrent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAgeCurrent.Location = New System.Drawing.Point(7, 75)
        Me.lblAgeCurrent.Name = "lblAgeCurrent"
        Me.lblAgeCurrent.Size = New System.Drawing.Size(51, 13)
        Me.lblAgeCurrent.TabIndex = 17
        Me.lblAgeCurrent.Text = "Age (yrs):"
        '
        'lblArea
        '
        Me.lblArea.AutoSize = True
        Me.lblArea.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblArea.Location = New System.Drawing.Point(7, 48)
        Me.lblArea.Name = "lblArea"
        Me.lblArea.Size = New System.Drawing.Size(53, 13)
        Me.lblArea.TabIndex = 14
        Me.lblArea.Text = "Area (ha):"
        '
        'numAgeCurrent
        '
        Me.numAgeCurrent.Location = New System.Drawing.Point(175, 71)
        Me.numAgeCurrent.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numAgeCurrent.Name = "numAgeCurrent"
        Me.numAgeCurrent.Size = New System.Drawing.Size(53, 20)
        Me.numAgeCurrent.TabIndex = 18
        Me.numAgeCurrent.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'numArea
        '
        Me.numArea.DecimalPlaces = 1
        Me.numArea.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.numArea.Location = New System.Drawing.Point(175, 45)
        Me.numArea.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numArea.Name = "numArea"
        Me.numArea.Size = New System.Drawing.Size(53, 20)
        Me.numArea.TabIndex = 19
        Me.numArea.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'numAgeHarvest
        '
        Me.numAgeHarvest.Location = New System.Drawing.Point(175, 97)
        Me.numAgeHarvest.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numAgeHarvest.Name = "numAgeHarvest"
        Me.numAgeHarvest.Size = New System.Drawing.Size(53, 20)
        Me.numAgeHarvest.TabIndex = 21
        Me.numAgeHarvest.Value = New Decimal(New Integer() {65, 0, 0, 0})
        '
        'lblAgeHarvest
        '
        Me.lblAgeHarvest.AutoSize = True
        Me.lblAgeHarvest.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAgeHarvest.Location = New System.Drawing.Point(7, 101)
        Me.lblAgeHarvest.Name = "lblAgeHarvest"
        Me.lblAgeHarvest.Size = New System.Drawing.Size(91, 13)
        Me.lblAgeHarvest.TabIndex = 20
        Me.lblAgeHarvest.Text = "Harvest Age (yrs):"
        '
        'grpHeader
        '
        Me.grpHeader.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpHeader.Controls.Add(Me.txtHeader)
        Me.grpHeader.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.grpHeader.Location = New System.Drawing.Point(9, 270)
        Me.grpHeader.Name = "grpHeader"
        Me.grpHeader.Size = New System.Drawing.Size(715, 305)
        Me.grpHeader.TabIndex = 24
        Me.grpHeader.TabStop = False
        Me.grpHeader.Text = "Regime File Header"
        Me.grpHeader.Visible = False
        '
        'txtHeader
        '
        Me.txtHeader.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHeader.BackColor = System.Drawing.SystemColors.Control
        Me.txtHeader.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtHeader.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHeader.Location = New System.Drawing.Point(6, 17)
        Me.txtHeader.Multiline = True
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.ReadOnly = True
        Me.txtHeader.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHeader.Size = New System.Drawing.Size(706, 283)
        Me.txtHeader.TabIndex = 20
        Me.txtHeader.WordWrap = False
        '
        'grpZENREMEX
        '
        Me.grpZENREMEX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpZENREMEX.Controls.Add(Me.cmbUNFCCC)
        Me.grpZENREMEX.Controls.Add(Me.lblUNFCCC)
        Me.grpZENREMEX.Controls.Add(Me.lblDistHistoric)
        Me.grpZENREMEX.Controls.Add(Me.cmbDistHistoric)
        Me.grpZENREMEX.Controls.Add(Me.lblDistRecent)
        Me.grpZENREMEX.Controls.Add(Me.cmbSPU)
        Me.grpZENREMEX.Controls.Add(Me.cmbDistRecent)
        Me.grpZENREMEX.Controls.Add(Me.lblSPU)
        Me.grpZENREMEX.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.grpZENREMEX.Location = New System.Drawing.Point(9, 135)
        Me.grpZENREMEX.Name = "grpZENREMEX"
        Me.grpZENREMEX.Size = New System.Drawing.Size(715, 129)
        Me.grpZENREMEX.TabIndex = 23
        Me.grpZENREMEX.TabStop = False
        Me.grpZENREMEX.Text = "Carbon Budget Model Variables"
        Me.grpZENREMEX.Visible = False
        '
        'cmbUNFCCC
        '
        Me.cmbUNFCCC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUNFCCC.FormattingEnabled = True
        Me.cmbUNFCCC.Location = New System.Drawing.Point(175, 100)
        Me.cmbUNFCCC.Name = "cmbUNFCCC"
        Me.cmbUNFCCC.Size = New System.Drawing.Size(241, 21)
        Me.cmbUNFCCC.TabIndex = 27
        '
        'lblUNFCCC
        '
        Me.lblUNFCCC.AutoSize = True
        Me.lblUNFCCC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUNFCCC.Location = New System.Drawing.Point(7, 103)
        Me.lblUNFCCC.Name = "lblUNFCCC"
        Me.lblUNFCCC.Size = New System.Drawing.Size(108, 13)
        Me.lblUNFCCC.TabIndex = 26
        Me.lblUNFCCC.Text = "UNFCCC Land Class:"
        '
        'lblDistHistoric
        '
        Me.lblDistHistoric.AutoSize = True
        Me.lblDistHistoric.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDistHistoric.Location = New System.Drawing.Point(6, 49)
        Me.lblDistHistoric.Name = "lblDistHistoric"
        Me.lblDistHistoric.Size = New System.Drawing.Size(132, 13)
        Me.lblDistHistoric.TabIndex = 25
        Me.lblDistHistoric.Text = "Historic Disturbance Type:"
        '
        'cmbDistHistoric
        '
        Me.cmbDistHistoric.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDistHistoric.FormattingEnabled = True
        Me.cmbDistHistoric.Location = New System.Drawing.Point(175, 46)
        Me.cmbDistHistoric.Name = "cmbDistHistoric"
        Me.cmbDistHistoric.Size = New System.Drawing.Size(241, 21)
        Me.cmbDistHistoric.TabIndex = 24
        '
        'lblDistRecent
        '
        Me.lblDistRecent.AutoSize = True
        Me.lblDistRecent.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDistRecent.Location = New System.Drawing.Point(6, 76)
        Me.lblDistRecent.Name = "lblDistRecent"
        Me.lblDistRecent.Size = New System.Drawing.Size(158, 13)
        Me.lblDistRecent.TabIndex = 13
        Me.lblDistRecent.Text = "Most Recent Disturbance Type:"
        '
        'cmbSPU
        '
        Me.cmbSPU.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSPU.FormattingEnabled = True
        Me.cmbSPU.Location = New System.Drawing.Point(175, 19)
        Me.cmbSPU.Name = "cmbSPU"
        Me.cmbSPU.Size = New System.Drawing.Size(241, 21)
        Me.cmbSPU.TabIndex = 10
        '
        'cmbDistRecent
        '
        Me.cmbDistRecent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDistRecent.FormattingEnabled = True
        Me.cmbDistRecent.Location = New System.Drawing.Point(175, 73)
        Me.cmbDistRecent.Name = "cmbDistRecent"
        Me.cmbDistRecent.Size = New System.Drawing.Size(241, 21)
        Me.cmbDistRecent.TabIndex = 12
        '
        'lblSPU
        '
        Me.lblSPU.AutoSize = True
        Me.lblSPU.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSPU.Location = New System.Drawing.Point(7, 22)
        Me.lblSPU.Name = "lblSPU"
        Me.lblSPU.Size = New System.Drawing.Size(103, 13)
        Me.lblSPU.TabIndex = 11
        Me.lblSPU.Text = "Province - Ecozone:"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpMenu, Me.EditToolStripMenuItem, Me.ToolsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1050, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.tsmLoadRegime, Me.toolStripSeparator, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.toolStripSeparator1, Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem, Me.toolStripSeparator2, Me.tsmExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Image = CType(resources.GetObject("NewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.NewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.NewToolStripMenuItem.Text = "&New"
        Me.NewToolStripMenuItem.Visible = False
        '
        'tsmLoadRegime
        '
        Me.tsmLoadRegime.Image = CType(resources.GetObject("tsmLoadRegime.Image"), System.Drawing.Image)
        Me.tsmLoadRegime.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmLoadRegime.Name = "tsmLoadRegime"
        Me.tsmLoadRegime.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.tsmLoadRegime.Size = New System.Drawing.Size(146, 22)
        Me.tsmLoadRegime.Text = "&Open"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(143, 6)
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Image = CType(resources.GetObject("SaveToolStripMenuItem.Image"), System.Drawing.Image)
        Me.SaveToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SaveToolStripMenuItem.Text = "&Save"
        Me.SaveToolStripMenuItem.Visible = False
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save &As"
        Me.SaveAsToolStripMenuItem.Visible = False
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(143, 6)
        Me.toolStripSeparator1.Visible = False
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.Image = CType(resources.GetObject("PrintToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.PrintToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.PrintToolStripMenuItem.Text = "&Print"
        Me.PrintToolStripMenuItem.Visible = False
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.Image = CType(resources.GetObject("PrintPreviewToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PrintPreviewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.PrintPreviewToolStripMenuItem.Text = "Print Pre&view"
        Me.PrintPreviewToolStripMenuItem.Visible = False
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(143, 6)
        Me.toolStripSeparator2.Visible = False
        '
        'tsmExit
        '
        Me.tsmExit.Name = "tsmExit"
        Me.tsmExit.Size = New System.Drawing.Size(146, 22)
        Me.tsmExit.Text = "E&xit"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmAbout, Me.tsmHelp})
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.Size = New System.Drawing.Size(44, 20)
        Me.HelpMenu.Text = "&Help"
        '
        'tsmAbout
        '
        Me.tsmAbout.Name = "tsmAbout"
        Me.tsmAbout.Size = New System.Drawing.Size(204, 22)
        Me.tsmAbout.Text = "&About..."
        '
        'tsmHelp
        '
        Me.tsmHelp.Name = "tsmHelp"
        Me.tsmHelp.Size = New System.Drawing.Size(204, 22)
        Me.tsmHelp.Text = "Basic Instructions (pdf)..."
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.toolStripSeparator3, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.toolStripSeparator4, Me.SelectAllToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        Me.EditToolStripMenuItem.Visible = False
        '
        'UndoToolStripMenuItem
        '
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        Me.UndoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Z), System.Windows.Forms.Keys)
        Me.UndoToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.UndoToolStripMenuItem.Text = "&Undo"
        '
        'RedoToolStripMenuItem
        '
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        Me.RedoToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Y), System.Windows.Forms.Keys)
        Me.RedoToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.RedoToolStripMenuItem.Text = "&Redo"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(141, 6)
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Image = CType(resources.GetObject("CutToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CutToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        Me.CutToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.CutToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CutToolStripMenuItem.Text = "Cu&t"
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Image = CType(resources.GetObject("CopyToolStripMenuItem.Image"), System.Drawing.Image)
        Me.CopyToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        Me.CopyToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.CopyToolStripMenuItem.Text = "&Copy"
        '
        'PasteToolStripMenuItem
        '
        Me.PasteToolStripMenuItem.Image = CType(resources.GetObject("PasteToolStripMenuItem.Image"), System.Drawing.Image)
        Me.PasteToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        Me.PasteToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.PasteToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.PasteToolStripMenuItem.Text = "&Paste"
        '
        'toolStripSeparator4
        '
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(141, 6)
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        Me.SelectAllToolStripMenuItem.Size = New System.Drawing.Size(144, 22)
        Me.SelectAllToolStripMenuItem.Text = "Select &All"
        '
        'ToolsToolStripMenuItem
        '
        Me.ToolsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CustomizeToolStripMenuItem, Me.OptionsToolStripMenuItem})
        Me.ToolsToolStripMenuItem.Name = "ToolsToolStripMenuItem"
        Me.ToolsToolStripMenuItem.Size = New System.Drawing.Size(47, 20)
        Me.ToolsToolStripMenuItem.Text = "&Tools"
        Me.ToolsToolStripMenuItem.Visible = False
        '
        'CustomizeToolStripMenuItem
        '
        Me.CustomizeToolStripMenuItem.Name = "CustomizeToolStripMenuItem"
        Me.CustomizeToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.CustomizeToolStripMenuItem.Text = "&Customize"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(130, 22)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.tsbLoadRegime, Me.SaveToolStripButton, Me.tsbZENREMEX, Me.PrintToolStripButton, Me.toolStripSeparator6, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.toolStripSeparator7, Me.HelpToolStripButton})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(58, 25)
        Me.ToolStrip1.TabIndex = 1
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.NewToolStripButton.Enabled = False
        Me.NewToolStripButton.Image = CType(resources.GetObject("NewToolStripButton.Image"), System.Drawing.Image)
        Me.NewToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.NewToolStripButton.Name = "NewToolStripButton"
        Me.NewToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.NewToolStripButton.Text = "&New"
        Me.NewToolStripButton.Visible = False
        '
        'tsbLoadRegime
        '
        Me.tsbLoadRegime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbLoadRegime.Image = CType(resources.GetObject("tsbLoadRegime.Image"), System.Drawing.Image)
        Me.tsbLoadRegime.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbLoadRegime.Name = "tsbLoadRegime"
        Me.tsbLoadRegime.Size = New System.Drawing.Size(23, 22)
        Me.tsbLoadRegime.Text = "&Open"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.SaveToolStripButton.Image = CType(resources.GetObject("SaveToolStripButton.Image"), System.Drawing.Image)
        Me.SaveToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        Me.SaveToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.SaveToolStripButton.Text = "&Save"
        Me.SaveToolStripButton.Visible = False
        '
        'tsbZENREMEX
        '
        Me.tsbZENREMEX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbZENREMEX.Image = CType(resources.GetObject("tsbZENREMEX.Image"), System.Drawing.Image)
        Me.tsbZENREMEX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbZENREMEX.Name = "tsbZENREMEX"
        Me.tsbZENREMEX.Size = New System.Drawing.Size(23, 22)
        Me.tsbZENREMEX.Text = "Send to ZENREMEX"
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PrintToolStripButton.Image = CType(resources.GetObject("PrintToolStripButton.Image"), System.Drawing.Image)
        Me.PrintToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        Me.PrintToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PrintToolStripButton.Text = "&Print"
        Me.PrintToolStripButton.Visible = False
        '
        'toolStripSeparator6
        '
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        Me.toolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        Me.toolStripSeparator6.Visible = False
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CutToolStripButton.Image = CType(resources.GetObject("CutToolStripButton.Image"), System.Drawing.Image)
        Me.CutToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CutToolStripButton.Name = "CutToolStripButton"
        Me.CutToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CutToolStripButton.Text = "C&ut"
        Me.CutToolStripButton.Visible = False
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CopyToolStripButton.Image = CType(resources.GetObject("CopyToolStripButton.Image"), System.Drawing.Image)
        Me.CopyToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        Me.CopyToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.CopyToolStripButton.Text = "&Copy"
        Me.CopyToolStripButton.Visible = False
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.PasteToolStripButton.Image = CType(resources.GetObject("PasteToolStripButton.Image"), System.Drawing.Image)
        Me.PasteToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        Me.PasteToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.PasteToolStripButton.Text = "&Paste"
        Me.PasteToolStripButton.Visible = False
        '
        'toolStripSeparator7
        '
        Me.toolStripSeparator7.Name = "toolStripSeparator7"
        Me.toolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        Me.toolStripSeparator7.Visible = False
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripButton.Image = CType(resources.GetObject("HelpToolStripButton.Image"), System.Drawing.Image)
        Me.HelpToolStripButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        Me.HelpToolStripButton.Size = New System.Drawing.Size(23, 22)
        Me.HelpToolStripButton.Text = "He&lp"
        Me.HelpToolStripButton.Visible = False
        '
        'timStatus
        '
        '
        'watchTemp
        '
        Me.watchTemp.EnableRaisingEvents = True
        Me.watchTemp.NotifyFilter = System.IO.NotifyFilters.FileName
        Me.watchTemp.SynchronizingObject = Me
        '
        'frmZENREMEX
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1050, 649)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmZENREMEX"
        Me.Text = "TIPSY to ZENREMEX"
        Me.TransparencyKey = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.sptMain.Panel1.ResumeLayout(False)
        Me.sptMain.Panel2.ResumeLayout(False)
        CType(Me.sptMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sptMain.ResumeLayout(False)
        Me.grpBase.ResumeLayout(False)
        Me.grpBase.PerformLayout()
        CType(Me.numAgeCurrent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numArea, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numAgeHarvest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHeader.ResumeLayout(False)
        Me.grpHeader.PerformLayout()
        Me.grpZENREMEX.ResumeLayout(False)
        Me.grpZENREMEX.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.watchTemp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tooStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents perStatus As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents sptMain As System.Windows.Forms.SplitContainer
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmLoadRegime As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomizeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLoadRegime As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblSPU As System.Windows.Forms.Label
    Friend WithEvents cmbSPU As System.Windows.Forms.ComboBox
    Friend WithEvents grpZENREMEX As System.Windows.Forms.GroupBox
    Friend WithEvents lblArea As System.Windows.Forms.Label
    Friend WithEvents lblDistRecent As System.Windows.Forms.Label
    Friend WithEvents cmbDistRecent As System.Windows.Forms.ComboBox
    Friend WithEvents numAgeCurrent As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAgeCurrent As System.Windows.Forms.Label
    Friend WithEvents numArea As System.Windows.Forms.NumericUpDown
    Friend WithEvents numAgeHarvest As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblAgeHarvest As System.Windows.Forms.Label
    Friend WithEvents lstRegime As System.Windows.Forms.ListBox
    Friend WithEvents timStatus As System.Windows.Forms.Timer
    Friend WithEvents grpHeader As System.Windows.Forms.GroupBox
    Friend WithEvents txtHeader As System.Windows.Forms.TextBox
    Friend WithEvents grpBase As System.Windows.Forms.GroupBox
    Friend WithEvents lblDistHistoric As System.Windows.Forms.Label
    Friend WithEvents cmbDistHistoric As System.Windows.Forms.ComboBox
    Friend WithEvents lblRegimeName As System.Windows.Forms.Label
    Friend WithEvents txtRegimeName As System.Windows.Forms.TextBox
    Friend WithEvents cmbUNFCCC As System.Windows.Forms.ComboBox
    Friend WithEvents lblUNFCCC As System.Windows.Forms.Label
    Friend WithEvents tsbZENREMEX As System.Windows.Forms.ToolStripButton
    Friend WithEvents watchTemp As System.IO.FileSystemWatcher
    Friend WithEvents tsmHelp As System.Windows.Forms.ToolStripMenuItem

End Class
