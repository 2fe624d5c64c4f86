Partial Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPlotsy2))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.tabs = New System.Windows.Forms.TabControl
        Me.tabNav = New System.Windows.Forms.TabPage
        Me.splitDS = New System.Windows.Forms.SplitContainer
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.grpRun = New System.Windows.Forms.GroupBox
        Me.cmdDSSplit = New System.Windows.Forms.Button
        Me.cmdLoadGraphTemplate = New System.Windows.Forms.Button
        Me.lblDS = New System.Windows.Forms.Label
        Me.lblGT = New System.Windows.Forms.Label
        Me.cmdDSView = New System.Windows.Forms.Button
        Me.cmdDSRename = New System.Windows.Forms.Button
        Me.cmdDSDelete = New System.Windows.Forms.Button
        Me.cmdDSDown = New System.Windows.Forms.Button
        Me.cmdDSUp = New System.Windows.Forms.Button
        Me.butDSmonitor = New System.Windows.Forms.Button
        Me.butDSimport = New System.Windows.Forms.Button
        Me.butDSopen = New System.Windows.Forms.Button
        Me.butEditGraphType = New System.Windows.Forms.Button
        Me.cmbGraphTemplate = New System.Windows.Forms.ComboBox
        Me.chkClearExisting = New System.Windows.Forms.CheckBox
        Me.butNewGraphType = New System.Windows.Forms.Button
        Me.chkAutoSelect = New System.Windows.Forms.CheckBox
        Me.lstDataSource = New System.Windows.Forms.ListBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.grpOverlay = New System.Windows.Forms.GroupBox
        Me.chkOvOverlay = New System.Windows.Forms.CheckBox
        Me.butEditGraphTypeOV = New System.Windows.Forms.Button
        Me.cmdSwitchDS = New System.Windows.Forms.Button
        Me.cmdOVback = New System.Windows.Forms.Button
        Me.cmdOVfront = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lstDataSourceOV = New System.Windows.Forms.ListBox
        Me.cmbGraphTemplateOV = New System.Windows.Forms.ComboBox
        Me.traOvOpacity = New System.Windows.Forms.TrackBar
        Me.tabLinear = New System.Windows.Forms.TabPage
        Me.grpThemeEdit = New System.Windows.Forms.GroupBox
        Me.optAxisIndividual = New System.Windows.Forms.RadioButton
        Me.txtAxisGroupName = New System.Windows.Forms.TextBox
        Me.optAxisGroup = New System.Windows.Forms.RadioButton
        Me.optAxisByUnits = New System.Windows.Forms.RadioButton
        Me.chkThemeFill = New System.Windows.Forms.CheckBox
        Me.chkThemeStack = New System.Windows.Forms.CheckBox
        Me.lblThemeAxis = New System.Windows.Forms.Label
        Me.cmdThemeFilterEdit = New System.Windows.Forms.Button
        Me.cmbThemeSymbol = New System.Windows.Forms.ComboBox
        Me.lblThemeSymbol = New System.Windows.Forms.Label
        Me.numThemeSymbolSize = New System.Windows.Forms.NumericUpDown
        Me.lblThemeSymbolSize = New System.Windows.Forms.Label
        Me.lblThemeLabel = New System.Windows.Forms.Label
        Me.txtThemeLabel = New System.Windows.Forms.TextBox
        Me.cmbThemeLineStyle = New System.Windows.Forms.ComboBox
        Me.lblThemeColour = New System.Windows.Forms.Label
        Me.cmbThemeColour = New System.Windows.Forms.ComboBox
        Me.lblThemeLineStyle = New System.Windows.Forms.Label
        Me.grpRowFilter = New System.Windows.Forms.GroupBox
        Me.cmdRowFilterDelete = New System.Windows.Forms.Button
        Me.cmdRowFilterEdit = New System.Windows.Forms.Button
        Me.cmdRowFilter = New System.Windows.Forms.Button
        Me.lstRowFilter = New System.Windows.Forms.CheckedListBox
        Me.grpLine = New System.Windows.Forms.GroupBox
        Me.lbllineXAxis = New System.Windows.Forms.Label
        Me.cmbLineXaxis = New System.Windows.Forms.ComboBox
        Me.grpColumns = New System.Windows.Forms.GroupBox
        Me.cmdColumnPalette = New System.Windows.Forms.Button
        Me.cmbPalette = New System.Windows.Forms.ComboBox
        Me.cmdColumnDelete = New System.Windows.Forms.Button
        Me.cmdColumns = New System.Windows.Forms.Button
        Me.cmdColumnDown = New System.Windows.Forms.Button
        Me.cmdColumnUp = New System.Windows.Forms.Button
        Me.lstColumns = New System.Windows.Forms.ListBox
        Me.tabScattergram = New System.Windows.Forms.TabPage
        Me.grpPoint = New System.Windows.Forms.GroupBox
        Me.lblPointJoin3 = New System.Windows.Forms.Label
        Me.cmbPointJoin3 = New System.Windows.Forms.ComboBox
        Me.lblPointJoin2 = New System.Windows.Forms.Label
        Me.cmbPointJoin2 = New System.Windows.Forms.ComboBox
        Me.lblPointJoin1 = New System.Windows.Forms.Label
        Me.cmbPointXAxis = New System.Windows.Forms.ComboBox
        Me.lblPointSize = New System.Windows.Forms.Label
        Me.cmbPointSize = New System.Windows.Forms.ComboBox
        Me.chkPointSize = New System.Windows.Forms.CheckBox
        Me.cmbPointJoin1 = New System.Windows.Forms.ComboBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkPointJoin = New System.Windows.Forms.CheckBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.cmbPointYAxis = New System.Windows.Forms.ComboBox
        Me.tabBar = New System.Windows.Forms.TabPage
        Me.grpBar = New System.Windows.Forms.GroupBox
        Me.chkBarGroupRows = New System.Windows.Forms.CheckBox
        Me.chkBarAllRows = New System.Windows.Forms.CheckBox
        Me.chkBarStack = New System.Windows.Forms.CheckBox
        Me.grpTheme = New System.Windows.Forms.GroupBox
        Me.cmdThemePallete = New System.Windows.Forms.Button
        Me.cmbPaletteTheme = New System.Windows.Forms.ComboBox
        Me.cmdThemeDelete = New System.Windows.Forms.Button
        Me.cmdAddTheme = New System.Windows.Forms.Button
        Me.cmdThemeDown = New System.Windows.Forms.Button
        Me.cmdThemeUp = New System.Windows.Forms.Button
        Me.cmdRange = New System.Windows.Forms.Button
        Me.lstTheme = New System.Windows.Forms.ListBox
        Me.tabAxis = New System.Windows.Forms.TabPage
        Me.pnlAXIS = New System.Windows.Forms.Panel
        Me.grpAxisSize = New System.Windows.Forms.GroupBox
        Me.numAxisSize = New System.Windows.Forms.NumericUpDown
        Me.lblAxisSize = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.grpAxisScale = New System.Windows.Forms.GroupBox
        Me.chkLockScaleX = New System.Windows.Forms.CheckBox
        Me.lblScaleMin = New System.Windows.Forms.Label
        Me.chkMinMax = New System.Windows.Forms.CheckBox
        Me.numScaleMin = New System.Windows.Forms.NumericUpDown
        Me.numScaleMax = New System.Windows.Forms.NumericUpDown
        Me.lblScaleMax = New System.Windows.Forms.Label
        Me.grpAxisGrid = New System.Windows.Forms.GroupBox
        Me.cmbMinor = New System.Windows.Forms.ComboBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.numTickSizeRight = New System.Windows.Forms.NumericUpDown
        Me.chkGridOn = New System.Windows.Forms.CheckBox
        Me.lblInches = New System.Windows.Forms.Label
        Me.cmbLineStyleAG = New System.Windows.Forms.ComboBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.cmbColorAG = New System.Windows.Forms.ComboBox
        Me.numTickSizeLeft = New System.Windows.Forms.NumericUpDown
        Me.Label28 = New System.Windows.Forms.Label
        Me.grpAxislabels = New System.Windows.Forms.GroupBox
        Me.cmbFormat = New System.Windows.Forms.ComboBox
        Me.cmbDivisor = New System.Windows.Forms.ComboBox
        Me.lblDivisor = New System.Windows.Forms.Label
        Me.lblScaleAuto = New System.Windows.Forms.Label
        Me.cmbColorAS = New System.Windows.Forms.ComboBox
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.cmbFontAS = New System.Windows.Forms.ComboBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.numScaleStep = New System.Windows.Forms.NumericUpDown
        Me.grpAxisTitle = New System.Windows.Forms.GroupBox
        Me.cmbColorAT = New System.Windows.Forms.ComboBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtAxisTitle = New System.Windows.Forms.TextBox
        Me.cmbFontAT = New System.Windows.Forms.ComboBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.tabTitle = New System.Windows.Forms.TabPage
        Me.grpInfo = New System.Windows.Forms.GroupBox
        Me.lblpath = New System.Windows.Forms.Label
        Me.lblFileNamePath = New System.Windows.Forms.Label
        Me.lblFilename = New System.Windows.Forms.Label
        Me.lblFileNameCap = New System.Windows.Forms.Label
        Me.txtGraphName = New System.Windows.Forms.TextBox
        Me.lblSavedOn = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblGraphAppType = New System.Windows.Forms.Label
        Me.lblGraphApp = New System.Windows.Forms.Label
        Me.grpTitle = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblTitle4 = New System.Windows.Forms.Label
        Me.lblTitle3 = New System.Windows.Forms.Label
        Me.numTitleHeight = New System.Windows.Forms.NumericUpDown
        Me.lblTitle2 = New System.Windows.Forms.Label
        Me.cmbFontTitle = New System.Windows.Forms.ComboBox
        Me.cmbColorTitle = New System.Windows.Forms.ComboBox
        Me.txtGraphTitle = New System.Windows.Forms.TextBox
        Me.lblTitle1 = New System.Windows.Forms.Label
        Me.tabLegend = New System.Windows.Forms.TabPage
        Me.grpLegend = New System.Windows.Forms.GroupBox
        Me.numLegType = New System.Windows.Forms.NumericUpDown
        Me.lblAppType = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.chkApplicationType = New System.Windows.Forms.CheckBox
        Me.chkLegCellBorders = New System.Windows.Forms.CheckBox
        Me.chkLegTableHeader = New System.Windows.Forms.CheckBox
        Me.optOverlayNone = New System.Windows.Forms.RadioButton
        Me.optOverlayCol = New System.Windows.Forms.RadioButton
        Me.optOverlayDS = New System.Windows.Forms.RadioButton
        Me.numLegSpace = New System.Windows.Forms.NumericUpDown
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.numLegHdrHeight = New System.Windows.Forms.NumericUpDown
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.numLegTitleWidth = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.numLegRowHt = New System.Windows.Forms.NumericUpDown
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.numLegLabelWidth = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.tabInfo = New System.Windows.Forms.TabPage
        Me.cmdCopy = New System.Windows.Forms.Button
        Me.cmbLabelColour = New System.Windows.Forms.ComboBox
        Me.cmbLabelFont = New System.Windows.Forms.ComboBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.cmdSelectedNone = New System.Windows.Forms.Button
        Me.datInfo = New System.Windows.Forms.DataGridView
        Me.mnuMain = New System.Windows.Forms.MenuStrip
        Me.mntFile = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpenGraph = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpenDataSource = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpenGraphTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmMonitorFolder = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmImportData = New System.Windows.Forms.ToolStripMenuItem
        Me.tmsFile1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmSaveGraph = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmSaveGraphTemplate = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmExportGraph = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmExportData = New System.Windows.Forms.ToolStripMenuItem
        Me.tmsFile2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmPageSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPrintGraph = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.tmsFile3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmRecentFiles = New System.Windows.Forms.ToolStripMenuItem
        Me.tmsFile4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mntEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmSaveScreenLayoutDefaults = New System.Windows.Forms.ToolStripMenuItem
        Me.mntHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmWhatsNew = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHelpContents = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmHelpIndex = New System.Windows.Forms.ToolStripMenuItem
        Me.tmsHelp1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsmAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmNav = New System.Windows.Forms.ToolStrip
        Me.tsnHome = New System.Windows.Forms.ToolStripButton
        Me.tsnLinear = New System.Windows.Forms.ToolStripButton
        Me.tsnScattergram = New System.Windows.Forms.ToolStripButton
        Me.tsnBar = New System.Windows.Forms.ToolStripButton
        Me.tsnAxisX = New System.Windows.Forms.ToolStripButton
        Me.tsnAxisY = New System.Windows.Forms.ToolStripButton
        Me.tsnAxisY2 = New System.Windows.Forms.ToolStripButton
        Me.tsnTitle = New System.Windows.Forms.ToolStripButton
        Me.tsnLegend = New System.Windows.Forms.ToolStripButton
        Me.tsnInfo = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton
        Me.tsbPrintPreview = New System.Windows.Forms.ToolStripButton
        Me.tsbPageSetup = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCopy = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbCustom = New System.Windows.Forms.ToolStripButton
        Me.tsbSingle = New System.Windows.Forms.ToolStripButton
        Me.tsbHorz = New System.Windows.Forms.ToolStripButton
        Me.tsbVert = New System.Windows.Forms.ToolStripButton
        Me.tsbFour = New System.Windows.Forms.ToolStripButton
        Me.tsbOverlay = New System.Windows.Forms.ToolStripButton
        Me.tsbOverlayDS = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbEditStyles = New System.Windows.Forms.ToolStripButton
        Me.tsbOverlayStyle = New System.Windows.Forms.ToolStripDropDownButton
        Me.tsmNone = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmOpacity = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmPalette = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmColour = New System.Windows.Forms.ToolStripMenuItem
        Me.tsmStyle = New System.Windows.Forms.ToolStripMenuItem
        Me.cmbLayout = New System.Windows.Forms.ToolStripComboBox
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton
        Me.mnuToolStrip = New System.Windows.Forms.ToolStrip
        Me.tsbSaveGraph = New System.Windows.Forms.ToolStripButton
        Me.tbs1 = New System.Windows.Forms.ToolStripSeparator
        Me.tbs2 = New System.Windows.Forms.ToolStripSeparator
        Me.tsbPanelHide = New System.Windows.Forms.ToolStripButton
        Me.tsbPanelShow = New System.Windows.Forms.ToolStripButton
        Me.tbs3 = New System.Windows.Forms.ToolStripSeparator
        Me.chkGraphOnly = New System.Windows.Forms.ToolStripButton
        Me.tbs4 = New System.Windows.Forms.ToolStripSeparator
        Me.imgTab = New System.Windows.Forms.ImageList(Me.components)
        Me.diaPageSetup = New System.Windows.Forms.PageSetupDialog
        Me.docPrint = New System.Drawing.Printing.PrintDocument
        Me.timDraw = New System.Windows.Forms.Timer(Me.components)
        Me.hlp = New System.Windows.Forms.HelpProvider
        Me.diaPrint = New System.Windows.Forms.PrintDialog
        Me.diaPrintPreview = New System.Windows.Forms.PrintPreviewDialog
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabs.SuspendLayout()
        Me.tabNav.SuspendLayout()
        CType(Me.splitDS, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitDS.Panel1.SuspendLayout()
        Me.splitDS.Panel2.SuspendLayout()
        Me.splitDS.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.grpRun.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.grpOverlay.SuspendLayout()
        CType(Me.traOvOpacity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLinear.SuspendLayout()
        Me.grpThemeEdit.SuspendLayout()
        CType(Me.numThemeSymbolSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpRowFilter.SuspendLayout()
        Me.grpLine.SuspendLayout()
        Me.grpColumns.SuspendLayout()
        Me.tabScattergram.SuspendLayout()
        Me.grpPoint.SuspendLayout()
        Me.tabBar.SuspendLayout()
        Me.grpBar.SuspendLayout()
        Me.grpTheme.SuspendLayout()
        Me.tabAxis.SuspendLayout()
        Me.pnlAXIS.SuspendLayout()
        Me.grpAxisSize.SuspendLayout()
        CType(Me.numAxisSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAxisScale.SuspendLayout()
        CType(Me.numScaleMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numScaleMax, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAxisGrid.SuspendLayout()
        CType(Me.numTickSizeRight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numTickSizeLeft, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAxislabels.SuspendLayout()
        CType(Me.numScaleStep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAxisTitle.SuspendLayout()
        Me.tabTitle.SuspendLayout()
        Me.grpInfo.SuspendLayout()
        Me.grpTitle.SuspendLayout()
        CType(Me.numTitleHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabLegend.SuspendLayout()
        Me.grpLegend.SuspendLayout()
        CType(Me.numLegType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLegSpace, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLegHdrHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLegTitleWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLegRowHt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLegLabelWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabInfo.SuspendLayout()
        CType(Me.datInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMain.SuspendLayout()
        Me.tsmNav.SuspendLayout()
        Me.mnuToolStrip.SuspendLayout()
        Me.SuspendLayout()
        'ToolStripContainer1
        'ToolStripContainer1.ContentPanel
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.SplitContainer1)
        Me.ToolStripContainer1.ContentPanel.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(1483, 859)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(1483, 922)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        'ToolStripContainer1.TopToolStripPanel
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.mnuMain)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tsmNav)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.mnuToolStrip)
        'SplitContainer1
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Margin = New System.Windows.Forms.Padding(4)
        Me.SplitContainer1.Name = "SplitContainer1"
        'SplitContainer1.Panel1
        Me.SplitContainer1.Panel1.Controls.Add(Me.Panel1)
        Me.SplitContainer1.Panel1MinSize = 275
        'SplitContainer1.Panel2
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.SplitContainer1.Size = New System.Drawing.Size(1483, 859)
        Me.SplitContainer1.SplitterDistance = 368
        Me.SplitContainer1.SplitterWidth = 5
        Me.SplitContainer1.TabIndex = 0
        'Panel1
        Me.Panel1.Controls.Add(Me.tabs)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(368, 859)
        Me.Panel1.TabIndex = 0
        'tabs
        Me.tabs.Appearance = System.Windows.Forms.TabAppearance.FlatButtons
        Me.tabs.Controls.Add(Me.tabNav)
        Me.tabs.Controls.Add(Me.tabLinear)
        Me.tabs.Controls.Add(Me.tabScattergram)
        Me.tabs.Controls.Add(Me.tabBar)
        Me.tabs.Controls.Add(Me.tabAxis)
        Me.tabs.Controls.Add(Me.tabTitle)
        Me.tabs.Controls.Add(Me.tabLegend)
        Me.tabs.Controls.Add(Me.tabInfo)
        Me.tabs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabs.ItemSize = New System.Drawing.Size(63, 0)
        Me.tabs.Location = New System.Drawing.Point(0, 0)
        Me.tabs.Margin = New System.Windows.Forms.Padding(4)
        Me.tabs.Multiline = True
        Me.tabs.Name = "tabs"
        Me.tabs.Padding = New System.Drawing.Point(0, 0)
        Me.tabs.SelectedIndex = 0
        Me.tabs.Size = New System.Drawing.Size(368, 859)
        Me.tabs.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.tabs.TabIndex = 0
        'tabNav
        Me.tabNav.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabNav.Controls.Add(Me.splitDS)
        Me.tabNav.Location = New System.Drawing.Point(4, 49)
        Me.tabNav.Margin = New System.Windows.Forms.Padding(4)
        Me.tabNav.Name = "tabNav"
        Me.tabNav.Size = New System.Drawing.Size(360, 806)
        Me.tabNav.TabIndex = 5
        Me.tabNav.Text = "Nav"
        'splitDS
        Me.splitDS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitDS.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.splitDS.Location = New System.Drawing.Point(0, 0)
        Me.splitDS.Margin = New System.Windows.Forms.Padding(4)
        Me.splitDS.Name = "splitDS"
        Me.splitDS.Orientation = System.Windows.Forms.Orientation.Horizontal
        'splitDS.Panel1
        Me.splitDS.Panel1.Controls.Add(Me.Panel2)
        'splitDS.Panel2
        Me.splitDS.Panel2.Controls.Add(Me.Panel3)
        Me.splitDS.Panel2MinSize = 250
        Me.splitDS.Size = New System.Drawing.Size(360, 806)
        Me.splitDS.SplitterDistance = 488
        Me.splitDS.SplitterWidth = 5
        Me.splitDS.TabIndex = 0
        'Panel2
        Me.Panel2.Controls.Add(Me.grpRun)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(360, 488)
        Me.Panel2.TabIndex = 0
        'grpRun
        Me.grpRun.BackColor = System.Drawing.Color.Transparent
        Me.grpRun.Controls.Add(Me.cmdDSSplit)
        Me.grpRun.Controls.Add(Me.cmdLoadGraphTemplate)
        Me.grpRun.Controls.Add(Me.lblDS)
        Me.grpRun.Controls.Add(Me.lblGT)
        Me.grpRun.Controls.Add(Me.cmdDSView)
        Me.grpRun.Controls.Add(Me.cmdDSRename)
        Me.grpRun.Controls.Add(Me.cmdDSDelete)
        Me.grpRun.Controls.Add(Me.cmdDSDown)
        Me.grpRun.Controls.Add(Me.cmdDSUp)
        Me.grpRun.Controls.Add(Me.butDSmonitor)
        Me.grpRun.Controls.Add(Me.butDSimport)
        Me.grpRun.Controls.Add(Me.butDSopen)
        Me.grpRun.Controls.Add(Me.butEditGraphType)
        Me.grpRun.Controls.Add(Me.cmbGraphTemplate)
        Me.grpRun.Controls.Add(Me.chkClearExisting)
        Me.grpRun.Controls.Add(Me.butNewGraphType)
        Me.grpRun.Controls.Add(Me.chkAutoSelect)
        Me.grpRun.Controls.Add(Me.lstDataSource)
        Me.grpRun.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRun.Location = New System.Drawing.Point(0, 0)
        Me.grpRun.Margin = New System.Windows.Forms.Padding(4)
        Me.grpRun.Name = "grpRun"
        Me.grpRun.Padding = New System.Windows.Forms.Padding(4)
        Me.grpRun.Size = New System.Drawing.Size(360, 488)
        Me.grpRun.TabIndex = 0
        Me.grpRun.TabStop = False
        'cmdDSSplit
        Me.cmdDSSplit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDSSplit.Enabled = False
        Me.cmdDSSplit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDSSplit.Image = CType(resources.GetObject("cmdDSSplit.Image"), System.Drawing.Image)
        Me.cmdDSSplit.Location = New System.Drawing.Point(324, 286)
        Me.cmdDSSplit.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDSSplit.Name = "cmdDSSplit"
        Me.cmdDSSplit.Size = New System.Drawing.Size(33, 30)
        Me.cmdDSSplit.TabIndex = 15
        Me.ToolTips.SetToolTip(Me.cmdDSSplit, "Split Data Source")
        Me.cmdDSSplit.UseVisualStyleBackColor = True
        'cmdLoadGraphTemplate
        Me.cmdLoadGraphTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLoadGraphTemplate.Image = CType(resources.GetObject("cmdLoadGraphTemplate.Image"), System.Drawing.Image)
        Me.cmdLoadGraphTemplate.Location = New System.Drawing.Point(251, 16)
        Me.cmdLoadGraphTemplate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdLoadGraphTemplate.Name = "cmdLoadGraphTemplate"
        Me.cmdLoadGraphTemplate.Size = New System.Drawing.Size(32, 30)
        Me.cmdLoadGraphTemplate.TabIndex = 2
        Me.cmdLoadGraphTemplate.Tag = "2"
        Me.cmdLoadGraphTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.cmdLoadGraphTemplate, "Open Graph Template")
        Me.cmdLoadGraphTemplate.UseVisualStyleBackColor = True
        'lblDS
        Me.lblDS.AutoSize = True
        Me.lblDS.Location = New System.Drawing.Point(7, 98)
        Me.lblDS.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDS.Name = "lblDS"
        Me.lblDS.Size = New System.Drawing.Size(70, 13)
        Me.lblDS.TabIndex = 5
        Me.lblDS.Text = "Data Source:"
        'lblGT
        Me.lblGT.AutoSize = True
        Me.lblGT.Location = New System.Drawing.Point(7, 30)
        Me.lblGT.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblGT.Name = "lblGT"
        Me.lblGT.Size = New System.Drawing.Size(86, 13)
        Me.lblGT.TabIndex = 0
        Me.lblGT.Text = "Graph Template:"
        'cmdDSView
        Me.cmdDSView.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDSView.Enabled = False
        Me.cmdDSView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDSView.Image = CType(resources.GetObject("cmdDSView.Image"), System.Drawing.Image)
        Me.cmdDSView.Location = New System.Drawing.Point(324, 252)
        Me.cmdDSView.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDSView.Name = "cmdDSView"
        Me.cmdDSView.Size = New System.Drawing.Size(33, 30)
        Me.cmdDSView.TabIndex = 14
        Me.ToolTips.SetToolTip(Me.cmdDSView, "View Data Source")
        Me.cmdDSView.UseVisualStyleBackColor = True
        'cmdDSRename
        Me.cmdDSRename.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDSRename.Enabled = False
        Me.cmdDSRename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDSRename.Image = CType(resources.GetObject("cmdDSRename.Image"), System.Drawing.Image)
        Me.cmdDSRename.Location = New System.Drawing.Point(324, 219)
        Me.cmdDSRename.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDSRename.Name = "cmdDSRename"
        Me.cmdDSRename.Size = New System.Drawing.Size(33, 30)
        Me.cmdDSRename.TabIndex = 13
        Me.ToolTips.SetToolTip(Me.cmdDSRename, "Rename Data Source")
        Me.cmdDSRename.UseVisualStyleBackColor = True
        'cmdDSDelete
        Me.cmdDSDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDSDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDSDelete.Image = CType(resources.GetObject("cmdDSDelete.Image"), System.Drawing.Image)
        Me.cmdDSDelete.Location = New System.Drawing.Point(324, 187)
        Me.cmdDSDelete.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDSDelete.Name = "cmdDSDelete"
        Me.cmdDSDelete.Size = New System.Drawing.Size(33, 30)
        Me.cmdDSDelete.TabIndex = 12
        Me.ToolTips.SetToolTip(Me.cmdDSDelete, "Delete Selected Data Sources")
        Me.cmdDSDelete.UseVisualStyleBackColor = True
        'cmdDSDown
        Me.cmdDSDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDSDown.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdDSDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDSDown.Location = New System.Drawing.Point(324, 153)
        Me.cmdDSDown.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDSDown.Name = "cmdDSDown"
        Me.cmdDSDown.Size = New System.Drawing.Size(33, 30)
        Me.cmdDSDown.TabIndex = 11
        Me.cmdDSDown.Text = "ê"
        Me.ToolTips.SetToolTip(Me.cmdDSDown, "Move Data Source Down")
        Me.cmdDSDown.UseVisualStyleBackColor = True
        'cmdDSUp
        Me.cmdDSUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDSUp.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdDSUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdDSUp.Location = New System.Drawing.Point(324, 117)
        Me.cmdDSUp.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdDSUp.Name = "cmdDSUp"
        Me.cmdDSUp.Size = New System.Drawing.Size(33, 30)
        Me.cmdDSUp.TabIndex = 10
        Me.cmdDSUp.Text = "é"
        Me.ToolTips.SetToolTip(Me.cmdDSUp, "Move Data Source Up")
        Me.cmdDSUp.UseVisualStyleBackColor = True
        'butDSmonitor
        Me.butDSmonitor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butDSmonitor.Image = CType(resources.GetObject("butDSmonitor.Image"), System.Drawing.Image)
        Me.butDSmonitor.Location = New System.Drawing.Point(289, 85)
        Me.butDSmonitor.Margin = New System.Windows.Forms.Padding(4)
        Me.butDSmonitor.Name = "butDSmonitor"
        Me.butDSmonitor.Size = New System.Drawing.Size(32, 30)
        Me.butDSmonitor.TabIndex = 9
        Me.butDSmonitor.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.butDSmonitor, "Monitor Folders")
        Me.butDSmonitor.UseVisualStyleBackColor = True
        'butDSimport
        Me.butDSimport.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butDSimport.Image = CType(resources.GetObject("butDSimport.Image"), System.Drawing.Image)
        Me.butDSimport.Location = New System.Drawing.Point(251, 85)
        Me.butDSimport.Margin = New System.Windows.Forms.Padding(4)
        Me.butDSimport.Name = "butDSimport"
        Me.butDSimport.Size = New System.Drawing.Size(32, 30)
        Me.butDSimport.TabIndex = 8
        Me.butDSimport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.butDSimport, "Import Data")
        Me.butDSimport.UseVisualStyleBackColor = True
        'butDSopen
        Me.butDSopen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butDSopen.Image = CType(resources.GetObject("butDSopen.Image"), System.Drawing.Image)
        Me.butDSopen.Location = New System.Drawing.Point(215, 85)
        Me.butDSopen.Margin = New System.Windows.Forms.Padding(4)
        Me.butDSopen.Name = "butDSopen"
        Me.butDSopen.Size = New System.Drawing.Size(32, 30)
        Me.butDSopen.TabIndex = 7
        Me.butDSopen.Tag = "1"
        Me.butDSopen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.butDSopen, "Open Data Source")
        Me.butDSopen.UseVisualStyleBackColor = True
        'butEditGraphType
        Me.butEditGraphType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butEditGraphType.Image = CType(resources.GetObject("butEditGraphType.Image"), System.Drawing.Image)
        Me.butEditGraphType.Location = New System.Drawing.Point(324, 48)
        Me.butEditGraphType.Margin = New System.Windows.Forms.Padding(4)
        Me.butEditGraphType.Name = "butEditGraphType"
        Me.butEditGraphType.Size = New System.Drawing.Size(32, 30)
        Me.butEditGraphType.TabIndex = 4
        Me.butEditGraphType.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.butEditGraphType, "Edit Graph Template")
        Me.butEditGraphType.UseVisualStyleBackColor = True
        'cmbGraphTemplate
        Me.cmbGraphTemplate.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbGraphTemplate.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbGraphTemplate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGraphTemplate.FormattingEnabled = True
        Me.cmbGraphTemplate.Location = New System.Drawing.Point(7, 49)
        Me.cmbGraphTemplate.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbGraphTemplate.Name = "cmbGraphTemplate"
        Me.cmbGraphTemplate.Size = New System.Drawing.Size(313, 21)
        Me.cmbGraphTemplate.TabIndex = 1
        'chkClearExisting
        Me.chkClearExisting.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkClearExisting.AutoSize = True
        Me.chkClearExisting.Checked = True
        Me.chkClearExisting.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkClearExisting.Location = New System.Drawing.Point(115, 441)
        Me.chkClearExisting.Margin = New System.Windows.Forms.Padding(4)
        Me.chkClearExisting.Name = "chkClearExisting"
        Me.chkClearExisting.Size = New System.Drawing.Size(149, 17)
        Me.chkClearExisting.TabIndex = 17
        Me.chkClearExisting.Text = "Replace existing selection"
        Me.chkClearExisting.UseVisualStyleBackColor = True
        'butNewGraphType
        Me.butNewGraphType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butNewGraphType.Image = CType(resources.GetObject("butNewGraphType.Image"), System.Drawing.Image)
        Me.butNewGraphType.Location = New System.Drawing.Point(289, 16)
        Me.butNewGraphType.Margin = New System.Windows.Forms.Padding(4)
        Me.butNewGraphType.Name = "butNewGraphType"
        Me.butNewGraphType.Size = New System.Drawing.Size(32, 30)
        Me.butNewGraphType.TabIndex = 3
        Me.butNewGraphType.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.butNewGraphType, "New Graph Template")
        Me.butNewGraphType.UseVisualStyleBackColor = True
        'chkAutoSelect
        Me.chkAutoSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkAutoSelect.AutoSize = True
        Me.chkAutoSelect.Checked = True
        Me.chkAutoSelect.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAutoSelect.Location = New System.Drawing.Point(7, 441)
        Me.chkAutoSelect.Margin = New System.Windows.Forms.Padding(4)
        Me.chkAutoSelect.Name = "chkAutoSelect"
        Me.chkAutoSelect.Size = New System.Drawing.Size(76, 17)
        Me.chkAutoSelect.TabIndex = 16
        Me.chkAutoSelect.Text = "Autoselect"
        Me.chkAutoSelect.UseVisualStyleBackColor = True
        'lstDataSource
        Me.lstDataSource.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDataSource.Location = New System.Drawing.Point(7, 118)
        Me.lstDataSource.Margin = New System.Windows.Forms.Padding(4)
        Me.lstDataSource.Name = "lstDataSource"
        Me.lstDataSource.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstDataSource.Size = New System.Drawing.Size(313, 17)
        Me.lstDataSource.TabIndex = 6
        'Panel3
        Me.Panel3.Controls.Add(Me.grpOverlay)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(360, 313)
        Me.Panel3.TabIndex = 0
        'grpOverlay
        Me.grpOverlay.BackColor = System.Drawing.Color.Transparent
        Me.grpOverlay.Controls.Add(Me.chkOvOverlay)
        Me.grpOverlay.Controls.Add(Me.butEditGraphTypeOV)
        Me.grpOverlay.Controls.Add(Me.cmdSwitchDS)
        Me.grpOverlay.Controls.Add(Me.cmdOVback)
        Me.grpOverlay.Controls.Add(Me.cmdOVfront)
        Me.grpOverlay.Controls.Add(Me.Label4)
        Me.grpOverlay.Controls.Add(Me.Label3)
        Me.grpOverlay.Controls.Add(Me.lstDataSourceOV)
        Me.grpOverlay.Controls.Add(Me.cmbGraphTemplateOV)
        Me.grpOverlay.Controls.Add(Me.traOvOpacity)
        Me.grpOverlay.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpOverlay.Location = New System.Drawing.Point(0, 0)
        Me.grpOverlay.Margin = New System.Windows.Forms.Padding(4)
        Me.grpOverlay.Name = "grpOverlay"
        Me.grpOverlay.Padding = New System.Windows.Forms.Padding(4)
        Me.grpOverlay.Size = New System.Drawing.Size(360, 313)
        Me.grpOverlay.TabIndex = 0
        Me.grpOverlay.TabStop = False
        'chkOvOverlay
        Me.chkOvOverlay.Appearance = System.Windows.Forms.Appearance.Button
        Me.chkOvOverlay.Image = CType(resources.GetObject("chkOvOverlay.Image"), System.Drawing.Image)
        Me.chkOvOverlay.Location = New System.Drawing.Point(444, 81)
        Me.chkOvOverlay.Margin = New System.Windows.Forms.Padding(4)
        Me.chkOvOverlay.Name = "chkOvOverlay"
        Me.chkOvOverlay.Size = New System.Drawing.Size(32, 30)
        Me.chkOvOverlay.TabIndex = 49
        Me.chkOvOverlay.UseVisualStyleBackColor = True
        'butEditGraphTypeOV
        Me.butEditGraphTypeOV.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butEditGraphTypeOV.Image = CType(resources.GetObject("butEditGraphTypeOV.Image"), System.Drawing.Image)
        Me.butEditGraphTypeOV.Location = New System.Drawing.Point(324, 36)
        Me.butEditGraphTypeOV.Margin = New System.Windows.Forms.Padding(4)
        Me.butEditGraphTypeOV.Name = "butEditGraphTypeOV"
        Me.butEditGraphTypeOV.Size = New System.Drawing.Size(32, 30)
        Me.butEditGraphTypeOV.TabIndex = 2
        Me.butEditGraphTypeOV.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.butEditGraphTypeOV, "Edit Overlay Graph Template")
        Me.butEditGraphTypeOV.UseVisualStyleBackColor = True
        'cmdSwitchDS
        Me.cmdSwitchDS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSwitchDS.Image = CType(resources.GetObject("cmdSwitchDS.Image"), System.Drawing.Image)
        Me.cmdSwitchDS.Location = New System.Drawing.Point(324, 116)
        Me.cmdSwitchDS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSwitchDS.Name = "cmdSwitchDS"
        Me.cmdSwitchDS.Size = New System.Drawing.Size(32, 30)
        Me.cmdSwitchDS.TabIndex = 6
        Me.cmdSwitchDS.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.cmdSwitchDS, "Switch Graph and Overlay Graph")
        Me.cmdSwitchDS.UseVisualStyleBackColor = True
        'cmdOVback
        Me.cmdOVback.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOVback.Image = CType(resources.GetObject("cmdOVback.Image"), System.Drawing.Image)
        Me.cmdOVback.Location = New System.Drawing.Point(324, 182)
        Me.cmdOVback.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOVback.Name = "cmdOVback"
        Me.cmdOVback.Size = New System.Drawing.Size(32, 30)
        Me.cmdOVback.TabIndex = 8
        Me.cmdOVback.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.cmdOVback, "Send Overlay to Back")
        Me.cmdOVback.UseVisualStyleBackColor = True
        'cmdOVfront
        Me.cmdOVfront.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOVfront.Image = CType(resources.GetObject("cmdOVfront.Image"), System.Drawing.Image)
        Me.cmdOVfront.Location = New System.Drawing.Point(324, 149)
        Me.cmdOVfront.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOVfront.Name = "cmdOVfront"
        Me.cmdOVfront.Size = New System.Drawing.Size(32, 30)
        Me.cmdOVfront.TabIndex = 7
        Me.cmdOVfront.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.cmdOVfront, "Bring Overlay to Front")
        Me.cmdOVfront.UseVisualStyleBackColor = True
        'Label4
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 18)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(125, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Overlay Graph Template:"
        'Label3
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 97)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(109, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Overlay Data Source:"
        'lstDataSourceOV
        Me.lstDataSourceOV.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDataSourceOV.Location = New System.Drawing.Point(8, 117)
        Me.lstDataSourceOV.Margin = New System.Windows.Forms.Padding(4)
        Me.lstDataSourceOV.Name = "lstDataSourceOV"
        Me.lstDataSourceOV.Size = New System.Drawing.Size(312, 121)
        Me.lstDataSourceOV.TabIndex = 4
        'cmbGraphTemplateOV
        Me.cmbGraphTemplateOV.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbGraphTemplateOV.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbGraphTemplateOV.FormattingEnabled = True
        Me.cmbGraphTemplateOV.Location = New System.Drawing.Point(9, 38)
        Me.cmbGraphTemplateOV.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbGraphTemplateOV.Name = "cmbGraphTemplateOV"
        Me.cmbGraphTemplateOV.Size = New System.Drawing.Size(312, 21)
        Me.cmbGraphTemplateOV.TabIndex = 1
        'traOvOpacity
        Me.traOvOpacity.AutoSize = False
        Me.traOvOpacity.LargeChange = 32
        Me.traOvOpacity.Location = New System.Drawing.Point(177, 81)
        Me.traOvOpacity.Margin = New System.Windows.Forms.Padding(4)
        Me.traOvOpacity.Maximum = 255
        Me.traOvOpacity.Minimum = 7
        Me.traOvOpacity.Name = "traOvOpacity"
        Me.traOvOpacity.Size = New System.Drawing.Size(179, 39)
        Me.traOvOpacity.SmallChange = 8
        Me.traOvOpacity.TabIndex = 5
        Me.traOvOpacity.TickFrequency = 32
        Me.traOvOpacity.Value = 128
        'tabLinear
        Me.tabLinear.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabLinear.Controls.Add(Me.grpThemeEdit)
        Me.tabLinear.Controls.Add(Me.grpRowFilter)
        Me.tabLinear.Controls.Add(Me.grpLine)
        Me.tabLinear.Controls.Add(Me.grpColumns)
        Me.tabLinear.Location = New System.Drawing.Point(4, 49)
        Me.tabLinear.Margin = New System.Windows.Forms.Padding(4)
        Me.tabLinear.Name = "tabLinear"
        Me.tabLinear.Padding = New System.Windows.Forms.Padding(4)
        Me.tabLinear.Size = New System.Drawing.Size(360, 806)
        Me.tabLinear.TabIndex = 1
        Me.tabLinear.Text = "Linear"
        'grpThemeEdit
        Me.grpThemeEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpThemeEdit.BackColor = System.Drawing.SystemColors.Control
        Me.grpThemeEdit.Controls.Add(Me.optAxisIndividual)
        Me.grpThemeEdit.Controls.Add(Me.txtAxisGroupName)
        Me.grpThemeEdit.Controls.Add(Me.optAxisGroup)
        Me.grpThemeEdit.Controls.Add(Me.optAxisByUnits)
        Me.grpThemeEdit.Controls.Add(Me.chkThemeFill)
        Me.grpThemeEdit.Controls.Add(Me.chkThemeStack)
        Me.grpThemeEdit.Controls.Add(Me.lblThemeAxis)
        Me.grpThemeEdit.Controls.Add(Me.cmdThemeFilterEdit)
        Me.grpThemeEdit.Controls.Add(Me.cmbThemeSymbol)
        Me.grpThemeEdit.Controls.Add(Me.lblThemeSymbol)
        Me.grpThemeEdit.Controls.Add(Me.numThemeSymbolSize)
        Me.grpThemeEdit.Controls.Add(Me.lblThemeSymbolSize)
        Me.grpThemeEdit.Controls.Add(Me.lblThemeLabel)
        Me.grpThemeEdit.Controls.Add(Me.txtThemeLabel)
        Me.grpThemeEdit.Controls.Add(Me.cmbThemeLineStyle)
        Me.grpThemeEdit.Controls.Add(Me.lblThemeColour)
        Me.grpThemeEdit.Controls.Add(Me.cmbThemeColour)
        Me.grpThemeEdit.Controls.Add(Me.lblThemeLineStyle)
        Me.grpThemeEdit.ForeColor = System.Drawing.Color.Blue
        Me.grpThemeEdit.Location = New System.Drawing.Point(3, 506)
        Me.grpThemeEdit.Margin = New System.Windows.Forms.Padding(4)
        Me.grpThemeEdit.Name = "grpThemeEdit"
        Me.grpThemeEdit.Padding = New System.Windows.Forms.Padding(4)
        Me.grpThemeEdit.Size = New System.Drawing.Size(349, 295)
        Me.grpThemeEdit.TabIndex = 0
        Me.grpThemeEdit.TabStop = False
        Me.grpThemeEdit.Text = "Theme  Properties"
        Me.grpThemeEdit.Visible = False
        'optAxisIndividual
        Me.optAxisIndividual.AutoSize = True
        Me.optAxisIndividual.Enabled = False
        Me.optAxisIndividual.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAxisIndividual.Location = New System.Drawing.Point(81, 245)
        Me.optAxisIndividual.Name = "optAxisIndividual"
        Me.optAxisIndividual.Size = New System.Drawing.Size(92, 17)
        Me.optAxisIndividual.TabIndex = 15
        Me.optAxisIndividual.Text = "Individual Axis"
        Me.optAxisIndividual.UseVisualStyleBackColor = True
        'txtAxisGroupName
        Me.txtAxisGroupName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAxisGroupName.Enabled = False
        Me.txtAxisGroupName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtAxisGroupName.Location = New System.Drawing.Point(189, 267)
        Me.txtAxisGroupName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAxisGroupName.Name = "txtAxisGroupName"
        Me.txtAxisGroupName.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtAxisGroupName.Size = New System.Drawing.Size(150, 20)
        Me.txtAxisGroupName.TabIndex = 17
        Me.txtAxisGroupName.Text = "Custom Axis"
        Me.txtAxisGroupName.Visible = False
        'optAxisGroup
        Me.optAxisGroup.AutoSize = True
        Me.optAxisGroup.Enabled = False
        Me.optAxisGroup.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAxisGroup.Location = New System.Drawing.Point(81, 268)
        Me.optAxisGroup.Name = "optAxisGroup"
        Me.optAxisGroup.Size = New System.Drawing.Size(57, 17)
        Me.optAxisGroup.TabIndex = 16
        Me.optAxisGroup.Text = "Group:"
        Me.optAxisGroup.UseVisualStyleBackColor = True
        'optAxisByUnits
        Me.optAxisByUnits.AutoSize = True
        Me.optAxisByUnits.Checked = True
        Me.optAxisByUnits.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAxisByUnits.Location = New System.Drawing.Point(81, 222)
        Me.optAxisByUnits.Name = "optAxisByUnits"
        Me.optAxisByUnits.Size = New System.Drawing.Size(119, 17)
        Me.optAxisByUnits.TabIndex = 14
        Me.optAxisByUnits.TabStop = True
        Me.optAxisByUnits.Text = "Automatic (by Units)"
        Me.optAxisByUnits.UseVisualStyleBackColor = True
        'chkThemeFill
        Me.chkThemeFill.AutoSize = True
        Me.chkThemeFill.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkThemeFill.Location = New System.Drawing.Point(161, 118)
        Me.chkThemeFill.Margin = New System.Windows.Forms.Padding(4)
        Me.chkThemeFill.Name = "chkThemeFill"
        Me.chkThemeFill.Size = New System.Drawing.Size(113, 17)
        Me.chkThemeFill.TabIndex = 8
        Me.chkThemeFill.Text = "Area Graph (Filled)"
        Me.chkThemeFill.UseVisualStyleBackColor = True
        'chkThemeStack
        Me.chkThemeStack.AutoSize = True
        Me.chkThemeStack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkThemeStack.Location = New System.Drawing.Point(81, 118)
        Me.chkThemeStack.Margin = New System.Windows.Forms.Padding(4)
        Me.chkThemeStack.Name = "chkThemeStack"
        Me.chkThemeStack.Size = New System.Drawing.Size(54, 17)
        Me.chkThemeStack.TabIndex = 7
        Me.chkThemeStack.Text = "Stack"
        Me.chkThemeStack.UseVisualStyleBackColor = True
        'lblThemeAxis
        Me.lblThemeAxis.AutoSize = True
        Me.lblThemeAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThemeAxis.Location = New System.Drawing.Point(8, 224)
        Me.lblThemeAxis.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblThemeAxis.Name = "lblThemeAxis"
        Me.lblThemeAxis.Size = New System.Drawing.Size(39, 13)
        Me.lblThemeAxis.TabIndex = 13
        Me.lblThemeAxis.Text = "Y Axis:"
        'cmdThemeFilterEdit
        Me.cmdThemeFilterEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdThemeFilterEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdThemeFilterEdit.Image = CType(resources.GetObject("cmdThemeFilterEdit.Image"), System.Drawing.Image)
        Me.cmdThemeFilterEdit.Location = New System.Drawing.Point(309, 21)
        Me.cmdThemeFilterEdit.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdThemeFilterEdit.Name = "cmdThemeFilterEdit"
        Me.cmdThemeFilterEdit.Size = New System.Drawing.Size(33, 30)
        Me.cmdThemeFilterEdit.TabIndex = 2
        Me.ToolTips.SetToolTip(Me.cmdThemeFilterEdit, "Edit Filter")
        Me.cmdThemeFilterEdit.UseVisualStyleBackColor = True
        'cmbThemeSymbol
        Me.cmbThemeSymbol.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbThemeSymbol.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbThemeSymbol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThemeSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbThemeSymbol.FormattingEnabled = True
        Me.cmbThemeSymbol.ItemHeight = 20
        Me.cmbThemeSymbol.Location = New System.Drawing.Point(81, 145)
        Me.cmbThemeSymbol.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbThemeSymbol.Name = "cmbThemeSymbol"
        Me.cmbThemeSymbol.Size = New System.Drawing.Size(258, 26)
        Me.cmbThemeSymbol.TabIndex = 10
        'lblThemeSymbol
        Me.lblThemeSymbol.AutoSize = True
        Me.lblThemeSymbol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThemeSymbol.Location = New System.Drawing.Point(5, 149)
        Me.lblThemeSymbol.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblThemeSymbol.Name = "lblThemeSymbol"
        Me.lblThemeSymbol.Size = New System.Drawing.Size(44, 13)
        Me.lblThemeSymbol.TabIndex = 9
        Me.lblThemeSymbol.Text = "Symbol:"
        'numThemeSymbolSize
        Me.numThemeSymbolSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numThemeSymbolSize.Location = New System.Drawing.Point(81, 185)
        Me.numThemeSymbolSize.Margin = New System.Windows.Forms.Padding(4)
        Me.numThemeSymbolSize.Maximum = New Decimal(New Integer() {999, 0, 0, 0})
        Me.numThemeSymbolSize.Name = "numThemeSymbolSize"
        Me.numThemeSymbolSize.Size = New System.Drawing.Size(79, 20)
        Me.numThemeSymbolSize.TabIndex = 12
        Me.numThemeSymbolSize.Value = New Decimal(New Integer() {20, 0, 0, 0})
        'lblThemeSymbolSize
        Me.lblThemeSymbolSize.AutoSize = True
        Me.lblThemeSymbolSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThemeSymbolSize.Location = New System.Drawing.Point(5, 187)
        Me.lblThemeSymbolSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblThemeSymbolSize.Name = "lblThemeSymbolSize"
        Me.lblThemeSymbolSize.Size = New System.Drawing.Size(30, 13)
        Me.lblThemeSymbolSize.TabIndex = 11
        Me.lblThemeSymbolSize.Text = "Size:"
        'lblThemeLabel
        Me.lblThemeLabel.AutoSize = True
        Me.lblThemeLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThemeLabel.Location = New System.Drawing.Point(5, 27)
        Me.lblThemeLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblThemeLabel.Name = "lblThemeLabel"
        Me.lblThemeLabel.Size = New System.Drawing.Size(36, 13)
        Me.lblThemeLabel.TabIndex = 0
        Me.lblThemeLabel.Text = "Label:"
        'txtThemeLabel
        Me.txtThemeLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtThemeLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtThemeLabel.Location = New System.Drawing.Point(81, 23)
        Me.txtThemeLabel.Margin = New System.Windows.Forms.Padding(4)
        Me.txtThemeLabel.Name = "txtThemeLabel"
        Me.txtThemeLabel.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtThemeLabel.Size = New System.Drawing.Size(222, 20)
        Me.txtThemeLabel.TabIndex = 1
        'cmbThemeLineStyle
        Me.cmbThemeLineStyle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbThemeLineStyle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbThemeLineStyle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThemeLineStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbThemeLineStyle.FormattingEnabled = True
        Me.cmbThemeLineStyle.ItemHeight = 13
        Me.cmbThemeLineStyle.Location = New System.Drawing.Point(81, 90)
        Me.cmbThemeLineStyle.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbThemeLineStyle.Name = "cmbThemeLineStyle"
        Me.cmbThemeLineStyle.Size = New System.Drawing.Size(258, 19)
        Me.cmbThemeLineStyle.TabIndex = 6
        'lblThemeColour
        Me.lblThemeColour.AutoSize = True
        Me.lblThemeColour.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThemeColour.Location = New System.Drawing.Point(5, 63)
        Me.lblThemeColour.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblThemeColour.Name = "lblThemeColour"
        Me.lblThemeColour.Size = New System.Drawing.Size(40, 13)
        Me.lblThemeColour.TabIndex = 3
        Me.lblThemeColour.Text = "Colour:"
        'cmbThemeColour
        Me.cmbThemeColour.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbThemeColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbThemeColour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbThemeColour.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbThemeColour.FormattingEnabled = True
        Me.cmbThemeColour.ItemHeight = 13
        Me.cmbThemeColour.Location = New System.Drawing.Point(81, 59)
        Me.cmbThemeColour.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbThemeColour.Name = "cmbThemeColour"
        Me.cmbThemeColour.Size = New System.Drawing.Size(258, 19)
        Me.cmbThemeColour.TabIndex = 4
        Me.cmbThemeColour.Tag = "color"
        'lblThemeLineStyle
        Me.lblThemeLineStyle.AutoSize = True
        Me.lblThemeLineStyle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblThemeLineStyle.Location = New System.Drawing.Point(5, 94)
        Me.lblThemeLineStyle.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblThemeLineStyle.Name = "lblThemeLineStyle"
        Me.lblThemeLineStyle.Size = New System.Drawing.Size(56, 13)
        Me.lblThemeLineStyle.TabIndex = 5
        Me.lblThemeLineStyle.Text = "Line Style:"
        'grpRowFilter
        Me.grpRowFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpRowFilter.Controls.Add(Me.cmdRowFilterDelete)
        Me.grpRowFilter.Controls.Add(Me.cmdRowFilterEdit)
        Me.grpRowFilter.Controls.Add(Me.cmdRowFilter)
        Me.grpRowFilter.Controls.Add(Me.lstRowFilter)
        Me.grpRowFilter.ForeColor = System.Drawing.Color.Blue
        Me.grpRowFilter.Location = New System.Drawing.Point(3, 94)
        Me.grpRowFilter.Margin = New System.Windows.Forms.Padding(4)
        Me.grpRowFilter.Name = "grpRowFilter"
        Me.grpRowFilter.Padding = New System.Windows.Forms.Padding(4)
        Me.grpRowFilter.Size = New System.Drawing.Size(349, 150)
        Me.grpRowFilter.TabIndex = 27
        Me.grpRowFilter.TabStop = False
        Me.grpRowFilter.Text = "Rows (Filter)"
        'cmdRowFilterDelete
        Me.cmdRowFilterDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRowFilterDelete.Enabled = False
        Me.cmdRowFilterDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRowFilterDelete.Image = CType(resources.GetObject("cmdRowFilterDelete.Image"), System.Drawing.Image)
        Me.cmdRowFilterDelete.Location = New System.Drawing.Point(310, 95)
        Me.cmdRowFilterDelete.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdRowFilterDelete.Name = "cmdRowFilterDelete"
        Me.cmdRowFilterDelete.Size = New System.Drawing.Size(33, 30)
        Me.cmdRowFilterDelete.TabIndex = 3
        Me.ToolTips.SetToolTip(Me.cmdRowFilterDelete, "Delete Row Filter")
        Me.cmdRowFilterDelete.UseVisualStyleBackColor = True
        'cmdRowFilterEdit
        Me.cmdRowFilterEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRowFilterEdit.Enabled = False
        Me.cmdRowFilterEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRowFilterEdit.Image = CType(resources.GetObject("cmdRowFilterEdit.Image"), System.Drawing.Image)
        Me.cmdRowFilterEdit.Location = New System.Drawing.Point(310, 58)
        Me.cmdRowFilterEdit.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdRowFilterEdit.Name = "cmdRowFilterEdit"
        Me.cmdRowFilterEdit.Size = New System.Drawing.Size(33, 30)
        Me.cmdRowFilterEdit.TabIndex = 2
        Me.ToolTips.SetToolTip(Me.cmdRowFilterEdit, "Edit Row Filter")
        Me.cmdRowFilterEdit.UseVisualStyleBackColor = True
        'cmdRowFilter
        Me.cmdRowFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRowFilter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRowFilter.Image = CType(resources.GetObject("cmdRowFilter.Image"), System.Drawing.Image)
        Me.cmdRowFilter.Location = New System.Drawing.Point(310, 21)
        Me.cmdRowFilter.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdRowFilter.Name = "cmdRowFilter"
        Me.cmdRowFilter.Size = New System.Drawing.Size(33, 30)
        Me.cmdRowFilter.TabIndex = 1
        Me.ToolTips.SetToolTip(Me.cmdRowFilter, "Create Row Filter")
        Me.cmdRowFilter.UseVisualStyleBackColor = True
        'lstRowFilter
        Me.lstRowFilter.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstRowFilter.FormattingEnabled = True
        Me.lstRowFilter.Location = New System.Drawing.Point(8, 22)
        Me.lstRowFilter.Margin = New System.Windows.Forms.Padding(4)
        Me.lstRowFilter.Name = "lstRowFilter"
        Me.lstRowFilter.Size = New System.Drawing.Size(299, 94)
        Me.lstRowFilter.TabIndex = 0
        'grpLine
        Me.grpLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLine.Controls.Add(Me.lbllineXAxis)
        Me.grpLine.Controls.Add(Me.cmbLineXaxis)
        Me.grpLine.ForeColor = System.Drawing.Color.Blue
        Me.grpLine.Location = New System.Drawing.Point(3, 2)
        Me.grpLine.Margin = New System.Windows.Forms.Padding(4)
        Me.grpLine.Name = "grpLine"
        Me.grpLine.Padding = New System.Windows.Forms.Padding(4)
        Me.grpLine.Size = New System.Drawing.Size(349, 84)
        Me.grpLine.TabIndex = 26
        Me.grpLine.TabStop = False
        Me.grpLine.Text = "Line Graph"
        'lbllineXAxis
        Me.lbllineXAxis.AutoSize = True
        Me.lbllineXAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbllineXAxis.Location = New System.Drawing.Point(8, 27)
        Me.lbllineXAxis.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbllineXAxis.Name = "lbllineXAxis"
        Me.lbllineXAxis.Size = New System.Drawing.Size(39, 13)
        Me.lbllineXAxis.TabIndex = 0
        Me.lbllineXAxis.Text = "X Axis:"
        'cmbLineXaxis
        Me.cmbLineXaxis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLineXaxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLineXaxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbLineXaxis.FormattingEnabled = True
        Me.cmbLineXaxis.Location = New System.Drawing.Point(107, 21)
        Me.cmbLineXaxis.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbLineXaxis.Name = "cmbLineXaxis"
        Me.cmbLineXaxis.Size = New System.Drawing.Size(198, 21)
        Me.cmbLineXaxis.TabIndex = 1
        'grpColumns
        Me.grpColumns.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpColumns.Controls.Add(Me.cmdColumnPalette)
        Me.grpColumns.Controls.Add(Me.cmbPalette)
        Me.grpColumns.Controls.Add(Me.cmdColumnDelete)
        Me.grpColumns.Controls.Add(Me.cmdColumns)
        Me.grpColumns.Controls.Add(Me.cmdColumnDown)
        Me.grpColumns.Controls.Add(Me.cmdColumnUp)
        Me.grpColumns.Controls.Add(Me.lstColumns)
        Me.grpColumns.ForeColor = System.Drawing.Color.Blue
        Me.grpColumns.Location = New System.Drawing.Point(3, 251)
        Me.grpColumns.Margin = New System.Windows.Forms.Padding(4)
        Me.grpColumns.Name = "grpColumns"
        Me.grpColumns.Padding = New System.Windows.Forms.Padding(4)
        Me.grpColumns.Size = New System.Drawing.Size(349, 247)
        Me.grpColumns.TabIndex = 21
        Me.grpColumns.TabStop = False
        Me.grpColumns.Text = "Columns"
        'cmdColumnPalette
        Me.cmdColumnPalette.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdColumnPalette.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColumnPalette.Image = CType(resources.GetObject("cmdColumnPalette.Image"), System.Drawing.Image)
        Me.cmdColumnPalette.Location = New System.Drawing.Point(310, 132)
        Me.cmdColumnPalette.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdColumnPalette.Name = "cmdColumnPalette"
        Me.cmdColumnPalette.Size = New System.Drawing.Size(33, 30)
        Me.cmdColumnPalette.TabIndex = 4
        Me.ToolTips.SetToolTip(Me.cmdColumnPalette, "Apply Palette to all Columns")
        Me.cmdColumnPalette.UseVisualStyleBackColor = True
        'cmbPalette
        Me.cmbPalette.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbPalette.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPalette.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbPalette.FormattingEnabled = True
        Me.cmbPalette.ItemHeight = 13
        Me.cmbPalette.Location = New System.Drawing.Point(144, 209)
        Me.cmbPalette.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPalette.Name = "cmbPalette"
        Me.cmbPalette.Size = New System.Drawing.Size(195, 21)
        Me.cmbPalette.TabIndex = 6
        Me.ToolTips.SetToolTip(Me.cmbPalette, "Palette Selector")
        'cmdColumnDelete
        Me.cmdColumnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdColumnDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColumnDelete.Image = CType(resources.GetObject("cmdColumnDelete.Image"), System.Drawing.Image)
        Me.cmdColumnDelete.Location = New System.Drawing.Point(310, 95)
        Me.cmdColumnDelete.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdColumnDelete.Name = "cmdColumnDelete"
        Me.cmdColumnDelete.Size = New System.Drawing.Size(33, 30)
        Me.cmdColumnDelete.TabIndex = 3
        Me.ToolTips.SetToolTip(Me.cmdColumnDelete, "Delete Column")
        Me.cmdColumnDelete.UseVisualStyleBackColor = True
        'cmdColumns
        Me.cmdColumns.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdColumns.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColumns.Location = New System.Drawing.Point(8, 206)
        Me.cmdColumns.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdColumns.Name = "cmdColumns"
        Me.cmdColumns.Size = New System.Drawing.Size(127, 34)
        Me.cmdColumns.TabIndex = 5
        Me.cmdColumns.Text = "Select Columns"
        Me.ToolTips.SetToolTip(Me.cmdColumns, "Choose Columns")
        Me.cmdColumns.UseVisualStyleBackColor = True
        'cmdColumnDown
        Me.cmdColumnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdColumnDown.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdColumnDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColumnDown.Location = New System.Drawing.Point(310, 58)
        Me.cmdColumnDown.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdColumnDown.Name = "cmdColumnDown"
        Me.cmdColumnDown.Size = New System.Drawing.Size(33, 30)
        Me.cmdColumnDown.TabIndex = 2
        Me.cmdColumnDown.Text = "ê"
        Me.ToolTips.SetToolTip(Me.cmdColumnDown, "Move Column Down")
        Me.cmdColumnDown.UseVisualStyleBackColor = True
        'cmdColumnUp
        Me.cmdColumnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdColumnUp.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdColumnUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdColumnUp.Location = New System.Drawing.Point(310, 21)
        Me.cmdColumnUp.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdColumnUp.Name = "cmdColumnUp"
        Me.cmdColumnUp.Size = New System.Drawing.Size(33, 30)
        Me.cmdColumnUp.TabIndex = 1
        Me.cmdColumnUp.Text = "é"
        Me.ToolTips.SetToolTip(Me.cmdColumnUp, "Move Column Up")
        Me.cmdColumnUp.UseVisualStyleBackColor = True
        'lstColumns
        Me.lstColumns.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstColumns.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstColumns.FormattingEnabled = True
        Me.lstColumns.ItemHeight = 16
        Me.lstColumns.Location = New System.Drawing.Point(8, 22)
        Me.lstColumns.Margin = New System.Windows.Forms.Padding(4)
        Me.lstColumns.Name = "lstColumns"
        Me.lstColumns.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstColumns.Size = New System.Drawing.Size(298, 180)
        Me.lstColumns.TabIndex = 0
        'tabScattergram
        Me.tabScattergram.AutoScroll = True
        Me.tabScattergram.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabScattergram.Controls.Add(Me.grpPoint)
        Me.tabScattergram.Location = New System.Drawing.Point(4, 49)
        Me.tabScattergram.Margin = New System.Windows.Forms.Padding(4)
        Me.tabScattergram.Name = "tabScattergram"
        Me.tabScattergram.Size = New System.Drawing.Size(360, 806)
        Me.tabScattergram.TabIndex = 2
        Me.tabScattergram.Text = "Point"
        'grpPoint
        Me.grpPoint.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpPoint.Controls.Add(Me.lblPointJoin3)
        Me.grpPoint.Controls.Add(Me.cmbPointJoin3)
        Me.grpPoint.Controls.Add(Me.lblPointJoin2)
        Me.grpPoint.Controls.Add(Me.cmbPointJoin2)
        Me.grpPoint.Controls.Add(Me.lblPointJoin1)
        Me.grpPoint.Controls.Add(Me.cmbPointXAxis)
        Me.grpPoint.Controls.Add(Me.lblPointSize)
        Me.grpPoint.Controls.Add(Me.cmbPointSize)
        Me.grpPoint.Controls.Add(Me.chkPointSize)
        Me.grpPoint.Controls.Add(Me.cmbPointJoin1)
        Me.grpPoint.Controls.Add(Me.Label7)
        Me.grpPoint.Controls.Add(Me.chkPointJoin)
        Me.grpPoint.Controls.Add(Me.Label9)
        Me.grpPoint.Controls.Add(Me.cmbPointYAxis)
        Me.grpPoint.ForeColor = System.Drawing.Color.Blue
        Me.grpPoint.Location = New System.Drawing.Point(3, 2)
        Me.grpPoint.Margin = New System.Windows.Forms.Padding(4)
        Me.grpPoint.Name = "grpPoint"
        Me.grpPoint.Padding = New System.Windows.Forms.Padding(4)
        Me.grpPoint.Size = New System.Drawing.Size(353, 292)
        Me.grpPoint.TabIndex = 25
        Me.grpPoint.TabStop = False
        Me.grpPoint.Text = "Scattergram / Bubble Graph"
        'lblPointJoin3
        Me.lblPointJoin3.AutoSize = True
        Me.lblPointJoin3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointJoin3.Location = New System.Drawing.Point(11, 192)
        Me.lblPointJoin3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPointJoin3.Name = "lblPointJoin3"
        Me.lblPointJoin3.Size = New System.Drawing.Size(63, 13)
        Me.lblPointJoin3.TabIndex = 10
        Me.lblPointJoin3.Text = "Join Field 3:"
        Me.lblPointJoin3.Visible = False
        'cmbPointJoin3
        Me.cmbPointJoin3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPointJoin3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPointJoin3.FormattingEnabled = True
        Me.cmbPointJoin3.Location = New System.Drawing.Point(107, 188)
        Me.cmbPointJoin3.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPointJoin3.Name = "cmbPointJoin3"
        Me.cmbPointJoin3.Size = New System.Drawing.Size(237, 21)
        Me.cmbPointJoin3.TabIndex = 11
        Me.cmbPointJoin3.Visible = False
        'lblPointJoin2
        Me.lblPointJoin2.AutoSize = True
        Me.lblPointJoin2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointJoin2.Location = New System.Drawing.Point(11, 159)
        Me.lblPointJoin2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPointJoin2.Name = "lblPointJoin2"
        Me.lblPointJoin2.Size = New System.Drawing.Size(63, 13)
        Me.lblPointJoin2.TabIndex = 8
        Me.lblPointJoin2.Text = "Join Field 2:"
        Me.lblPointJoin2.Visible = False
        'cmbPointJoin2
        Me.cmbPointJoin2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPointJoin2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPointJoin2.FormattingEnabled = True
        Me.cmbPointJoin2.Location = New System.Drawing.Point(107, 155)
        Me.cmbPointJoin2.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPointJoin2.Name = "cmbPointJoin2"
        Me.cmbPointJoin2.Size = New System.Drawing.Size(237, 21)
        Me.cmbPointJoin2.TabIndex = 9
        Me.cmbPointJoin2.Visible = False
        'lblPointJoin1
        Me.lblPointJoin1.AutoSize = True
        Me.lblPointJoin1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointJoin1.Location = New System.Drawing.Point(11, 126)
        Me.lblPointJoin1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPointJoin1.Name = "lblPointJoin1"
        Me.lblPointJoin1.Size = New System.Drawing.Size(63, 13)
        Me.lblPointJoin1.TabIndex = 6
        Me.lblPointJoin1.Text = "Join Field 1:"
        Me.lblPointJoin1.Visible = False
        'cmbPointXAxis
        Me.cmbPointXAxis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPointXAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPointXAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbPointXAxis.FormattingEnabled = True
        Me.cmbPointXAxis.Location = New System.Drawing.Point(107, 27)
        Me.cmbPointXAxis.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPointXAxis.Name = "cmbPointXAxis"
        Me.cmbPointXAxis.Size = New System.Drawing.Size(237, 21)
        Me.cmbPointXAxis.TabIndex = 1
        'lblPointSize
        Me.lblPointSize.AutoSize = True
        Me.lblPointSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPointSize.Location = New System.Drawing.Point(11, 257)
        Me.lblPointSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblPointSize.Name = "lblPointSize"
        Me.lblPointSize.Size = New System.Drawing.Size(55, 13)
        Me.lblPointSize.TabIndex = 13
        Me.lblPointSize.Text = "Size Field:"
        Me.lblPointSize.Visible = False
        'cmbPointSize
        Me.cmbPointSize.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPointSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPointSize.FormattingEnabled = True
        Me.cmbPointSize.Location = New System.Drawing.Point(107, 254)
        Me.cmbPointSize.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPointSize.Name = "cmbPointSize"
        Me.cmbPointSize.Size = New System.Drawing.Size(237, 21)
        Me.cmbPointSize.TabIndex = 0
        Me.cmbPointSize.Visible = False
        'chkPointSize
        Me.chkPointSize.AutoSize = True
        Me.chkPointSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPointSize.Location = New System.Drawing.Point(15, 225)
        Me.chkPointSize.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPointSize.Name = "chkPointSize"
        Me.chkPointSize.Size = New System.Drawing.Size(91, 17)
        Me.chkPointSize.TabIndex = 12
        Me.chkPointSize.Text = "Bubble Graph"
        Me.chkPointSize.UseVisualStyleBackColor = True
        'cmbPointJoin1
        Me.cmbPointJoin1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPointJoin1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPointJoin1.FormattingEnabled = True
        Me.cmbPointJoin1.Location = New System.Drawing.Point(107, 122)
        Me.cmbPointJoin1.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPointJoin1.Name = "cmbPointJoin1"
        Me.cmbPointJoin1.Size = New System.Drawing.Size(237, 21)
        Me.cmbPointJoin1.TabIndex = 7
        Me.cmbPointJoin1.Visible = False
        'Label7
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(8, 64)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(39, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Y Axis:"
        'chkPointJoin
        Me.chkPointJoin.AutoSize = True
        Me.chkPointJoin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkPointJoin.Location = New System.Drawing.Point(12, 94)
        Me.chkPointJoin.Margin = New System.Windows.Forms.Padding(4)
        Me.chkPointJoin.Name = "chkPointJoin"
        Me.chkPointJoin.Size = New System.Drawing.Size(221, 17)
        Me.chkPointJoin.TabIndex = 5
        Me.chkPointJoin.Text = "Draw lines between points with matching:"
        Me.chkPointJoin.UseVisualStyleBackColor = True
        'Label9
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label9.Location = New System.Drawing.Point(8, 31)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(39, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "X Axis:"
        'cmbPointYAxis
        Me.cmbPointYAxis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbPointYAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPointYAxis.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbPointYAxis.FormattingEnabled = True
        Me.cmbPointYAxis.Location = New System.Drawing.Point(107, 60)
        Me.cmbPointYAxis.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPointYAxis.Name = "cmbPointYAxis"
        Me.cmbPointYAxis.Size = New System.Drawing.Size(237, 21)
        Me.cmbPointYAxis.TabIndex = 3
        'tabBar
        Me.tabBar.AutoScroll = True
        Me.tabBar.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabBar.Controls.Add(Me.grpBar)
        Me.tabBar.Controls.Add(Me.grpTheme)
        Me.tabBar.Location = New System.Drawing.Point(4, 49)
        Me.tabBar.Margin = New System.Windows.Forms.Padding(4)
        Me.tabBar.Name = "tabBar"
        Me.tabBar.Size = New System.Drawing.Size(360, 806)
        Me.tabBar.TabIndex = 3
        Me.tabBar.Text = "Bar"
        'grpBar
        Me.grpBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpBar.Controls.Add(Me.chkBarGroupRows)
        Me.grpBar.Controls.Add(Me.chkBarAllRows)
        Me.grpBar.Controls.Add(Me.chkBarStack)
        Me.grpBar.ForeColor = System.Drawing.Color.Blue
        Me.grpBar.Location = New System.Drawing.Point(3, 2)
        Me.grpBar.Margin = New System.Windows.Forms.Padding(4)
        Me.grpBar.Name = "grpBar"
        Me.grpBar.Padding = New System.Windows.Forms.Padding(4)
        Me.grpBar.Size = New System.Drawing.Size(353, 114)
        Me.grpBar.TabIndex = 20
        Me.grpBar.TabStop = False
        Me.grpBar.Text = "Bar Graph"
        'chkBarGroupRows
        Me.chkBarGroupRows.AutoSize = True
        Me.chkBarGroupRows.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBarGroupRows.Location = New System.Drawing.Point(4, 80)
        Me.chkBarGroupRows.Margin = New System.Windows.Forms.Padding(4)
        Me.chkBarGroupRows.Name = "chkBarGroupRows"
        Me.chkBarGroupRows.Size = New System.Drawing.Size(85, 17)
        Me.chkBarGroupRows.TabIndex = 2
        Me.chkBarGroupRows.Text = "Group Rows"
        Me.chkBarGroupRows.UseVisualStyleBackColor = True
        'chkBarAllRows
        Me.chkBarAllRows.AutoSize = True
        Me.chkBarAllRows.Checked = True
        Me.chkBarAllRows.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBarAllRows.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBarAllRows.Location = New System.Drawing.Point(4, 23)
        Me.chkBarAllRows.Margin = New System.Windows.Forms.Padding(4)
        Me.chkBarAllRows.Name = "chkBarAllRows"
        Me.chkBarAllRows.Size = New System.Drawing.Size(67, 17)
        Me.chkBarAllRows.TabIndex = 0
        Me.chkBarAllRows.Text = "All Rows"
        Me.chkBarAllRows.UseVisualStyleBackColor = True
        'chkBarStack
        Me.chkBarStack.AutoSize = True
        Me.chkBarStack.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkBarStack.Location = New System.Drawing.Point(4, 52)
        Me.chkBarStack.Margin = New System.Windows.Forms.Padding(4)
        Me.chkBarStack.Name = "chkBarStack"
        Me.chkBarStack.Size = New System.Drawing.Size(98, 17)
        Me.chkBarStack.TabIndex = 1
        Me.chkBarStack.Text = "Stacked Graph"
        Me.chkBarStack.UseVisualStyleBackColor = True
        'grpTheme
        Me.grpTheme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTheme.Controls.Add(Me.cmdThemePallete)
        Me.grpTheme.Controls.Add(Me.cmbPaletteTheme)
        Me.grpTheme.Controls.Add(Me.cmdThemeDelete)
        Me.grpTheme.Controls.Add(Me.cmdAddTheme)
        Me.grpTheme.Controls.Add(Me.cmdThemeDown)
        Me.grpTheme.Controls.Add(Me.cmdThemeUp)
        Me.grpTheme.Controls.Add(Me.cmdRange)
        Me.grpTheme.Controls.Add(Me.lstTheme)
        Me.grpTheme.ForeColor = System.Drawing.Color.Blue
        Me.grpTheme.Location = New System.Drawing.Point(3, 242)
        Me.grpTheme.Margin = New System.Windows.Forms.Padding(4)
        Me.grpTheme.Name = "grpTheme"
        Me.grpTheme.Padding = New System.Windows.Forms.Padding(4)
        Me.grpTheme.Size = New System.Drawing.Size(353, 256)
        Me.grpTheme.TabIndex = 23
        Me.grpTheme.TabStop = False
        Me.grpTheme.Text = "Theme"
        'cmdThemePallete
        Me.cmdThemePallete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdThemePallete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdThemePallete.Image = CType(resources.GetObject("cmdThemePallete.Image"), System.Drawing.Image)
        Me.cmdThemePallete.Location = New System.Drawing.Point(315, 167)
        Me.cmdThemePallete.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdThemePallete.Name = "cmdThemePallete"
        Me.cmdThemePallete.Size = New System.Drawing.Size(33, 30)
        Me.cmdThemePallete.TabIndex = 5
        Me.ToolTips.SetToolTip(Me.cmdThemePallete, "Apply Palette to all Themes")
        Me.cmdThemePallete.UseVisualStyleBackColor = True
        'cmbPaletteTheme
        Me.cmbPaletteTheme.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbPaletteTheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPaletteTheme.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbPaletteTheme.FormattingEnabled = True
        Me.cmbPaletteTheme.ItemHeight = 13
        Me.cmbPaletteTheme.Location = New System.Drawing.Point(144, 218)
        Me.cmbPaletteTheme.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbPaletteTheme.Name = "cmbPaletteTheme"
        Me.cmbPaletteTheme.Size = New System.Drawing.Size(192, 21)
        Me.cmbPaletteTheme.TabIndex = 7
        Me.ToolTips.SetToolTip(Me.cmbPaletteTheme, "Palette Selector")
        'cmdThemeDelete
        Me.cmdThemeDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdThemeDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdThemeDelete.Image = CType(resources.GetObject("cmdThemeDelete.Image"), System.Drawing.Image)
        Me.cmdThemeDelete.Location = New System.Drawing.Point(315, 129)
        Me.cmdThemeDelete.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdThemeDelete.Name = "cmdThemeDelete"
        Me.cmdThemeDelete.Size = New System.Drawing.Size(33, 30)
        Me.cmdThemeDelete.TabIndex = 4
        Me.ToolTips.SetToolTip(Me.cmdThemeDelete, "Delete Selected Themes")
        Me.cmdThemeDelete.UseVisualStyleBackColor = True
        'cmdAddTheme
        Me.cmdAddTheme.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddTheme.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAddTheme.Image = CType(resources.GetObject("cmdAddTheme.Image"), System.Drawing.Image)
        Me.cmdAddTheme.Location = New System.Drawing.Point(315, 92)
        Me.cmdAddTheme.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdAddTheme.Name = "cmdAddTheme"
        Me.cmdAddTheme.Size = New System.Drawing.Size(33, 30)
        Me.cmdAddTheme.TabIndex = 3
        Me.ToolTips.SetToolTip(Me.cmdAddTheme, "Add Theme")
        Me.cmdAddTheme.UseVisualStyleBackColor = True
        'cmdThemeDown
        Me.cmdThemeDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdThemeDown.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdThemeDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdThemeDown.Location = New System.Drawing.Point(315, 57)
        Me.cmdThemeDown.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdThemeDown.Name = "cmdThemeDown"
        Me.cmdThemeDown.Size = New System.Drawing.Size(33, 30)
        Me.cmdThemeDown.TabIndex = 2
        Me.cmdThemeDown.Text = "ê"
        Me.ToolTips.SetToolTip(Me.cmdThemeDown, "Move Theme Down")
        Me.cmdThemeDown.UseVisualStyleBackColor = True
        'cmdThemeUp
        Me.cmdThemeUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdThemeUp.Font = New System.Drawing.Font("Wingdings", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(2, Byte))
        Me.cmdThemeUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdThemeUp.Location = New System.Drawing.Point(315, 21)
        Me.cmdThemeUp.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdThemeUp.Name = "cmdThemeUp"
        Me.cmdThemeUp.Size = New System.Drawing.Size(33, 30)
        Me.cmdThemeUp.TabIndex = 1
        Me.cmdThemeUp.Text = "é"
        Me.ToolTips.SetToolTip(Me.cmdThemeUp, "Move Theme Up")
        Me.cmdThemeUp.UseVisualStyleBackColor = True
        'cmdRange
        Me.cmdRange.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdRange.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdRange.Location = New System.Drawing.Point(8, 214)
        Me.cmdRange.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdRange.Name = "cmdRange"
        Me.cmdRange.Size = New System.Drawing.Size(127, 34)
        Me.cmdRange.TabIndex = 6
        Me.cmdRange.Text = "Range"
        Me.ToolTips.SetToolTip(Me.cmdRange, "Select Themes")
        Me.cmdRange.UseVisualStyleBackColor = True
        'lstTheme
        Me.lstTheme.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstTheme.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.lstTheme.FormattingEnabled = True
        Me.lstTheme.ItemHeight = 16
        Me.lstTheme.Location = New System.Drawing.Point(8, 22)
        Me.lstTheme.Margin = New System.Windows.Forms.Padding(4)
        Me.lstTheme.Name = "lstTheme"
        Me.lstTheme.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstTheme.Size = New System.Drawing.Size(303, 180)
        Me.lstTheme.TabIndex = 0
        'tabAxis
        Me.tabAxis.Controls.Add(Me.pnlAXIS)
        Me.tabAxis.Location = New System.Drawing.Point(4, 49)
        Me.tabAxis.Margin = New System.Windows.Forms.Padding(4)
        Me.tabAxis.Name = "tabAxis"
        Me.tabAxis.Padding = New System.Windows.Forms.Padding(4)
        Me.tabAxis.Size = New System.Drawing.Size(360, 806)
        Me.tabAxis.TabIndex = 6
        Me.tabAxis.Text = "Axis"
        Me.tabAxis.UseVisualStyleBackColor = True
        'pnlAXIS
        Me.pnlAXIS.AutoScroll = True
        Me.pnlAXIS.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlAXIS.Controls.Add(Me.grpAxisSize)
        Me.pnlAXIS.Controls.Add(Me.grpAxisScale)
        Me.pnlAXIS.Controls.Add(Me.grpAxisGrid)
        Me.pnlAXIS.Controls.Add(Me.grpAxislabels)
        Me.pnlAXIS.Controls.Add(Me.grpAxisTitle)
        Me.pnlAXIS.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlAXIS.Location = New System.Drawing.Point(4, 4)
        Me.pnlAXIS.Name = "pnlAXIS"
        Me.pnlAXIS.Size = New System.Drawing.Size(352, 798)
        Me.pnlAXIS.TabIndex = 0
        'grpAxisSize
        Me.grpAxisSize.Controls.Add(Me.numAxisSize)
        Me.grpAxisSize.Controls.Add(Me.lblAxisSize)
        Me.grpAxisSize.Controls.Add(Me.Label30)
        Me.grpAxisSize.ForeColor = System.Drawing.Color.Blue
        Me.grpAxisSize.Location = New System.Drawing.Point(4, 4)
        Me.grpAxisSize.Margin = New System.Windows.Forms.Padding(4)
        Me.grpAxisSize.Name = "grpAxisSize"
        Me.grpAxisSize.Padding = New System.Windows.Forms.Padding(4)
        Me.grpAxisSize.Size = New System.Drawing.Size(327, 53)
        Me.grpAxisSize.TabIndex = 8
        Me.grpAxisSize.TabStop = False
        Me.grpAxisSize.Text = "Size"
        'numAxisSize
        Me.numAxisSize.DecimalPlaces = 3
        Me.numAxisSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numAxisSize.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.numAxisSize.Location = New System.Drawing.Point(80, 20)
        Me.numAxisSize.Margin = New System.Windows.Forms.Padding(4)
        Me.numAxisSize.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numAxisSize.Name = "numAxisSize"
        Me.numAxisSize.Size = New System.Drawing.Size(77, 20)
        Me.numAxisSize.TabIndex = 1
        Me.numAxisSize.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        'lblAxisSize
        Me.lblAxisSize.AutoSize = True
        Me.lblAxisSize.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAxisSize.Location = New System.Drawing.Point(4, 22)
        Me.lblAxisSize.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAxisSize.Name = "lblAxisSize"
        Me.lblAxisSize.Size = New System.Drawing.Size(38, 13)
        Me.lblAxisSize.TabIndex = 0
        Me.lblAxisSize.Text = "Width:"
        'Label30
        Me.Label30.AutoSize = True
        Me.Label30.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label30.Location = New System.Drawing.Point(165, 22)
        Me.Label30.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(44, 13)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "(inches)"
        'grpAxisScale
        Me.grpAxisScale.Controls.Add(Me.chkLockScaleX)
        Me.grpAxisScale.Controls.Add(Me.lblScaleMin)
        Me.grpAxisScale.Controls.Add(Me.chkMinMax)
        Me.grpAxisScale.Controls.Add(Me.numScaleMin)
        Me.grpAxisScale.Controls.Add(Me.numScaleMax)
        Me.grpAxisScale.Controls.Add(Me.lblScaleMax)
        Me.grpAxisScale.ForeColor = System.Drawing.Color.Blue
        Me.grpAxisScale.Location = New System.Drawing.Point(4, 578)
        Me.grpAxisScale.Margin = New System.Windows.Forms.Padding(4)
        Me.grpAxisScale.Name = "grpAxisScale"
        Me.grpAxisScale.Padding = New System.Windows.Forms.Padding(4)
        Me.grpAxisScale.Size = New System.Drawing.Size(327, 134)
        Me.grpAxisScale.TabIndex = 12
        Me.grpAxisScale.TabStop = False
        Me.grpAxisScale.Text = "Scale Limits"
        'chkLockScaleX
        Me.chkLockScaleX.AutoSize = True
        Me.chkLockScaleX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLockScaleX.Location = New System.Drawing.Point(9, 107)
        Me.chkLockScaleX.Margin = New System.Windows.Forms.Padding(4)
        Me.chkLockScaleX.Name = "chkLockScaleX"
        Me.chkLockScaleX.Size = New System.Drawing.Size(131, 17)
        Me.chkLockScaleX.TabIndex = 5
        Me.chkLockScaleX.Text = "Lock scale with X axis"
        Me.chkLockScaleX.UseVisualStyleBackColor = True
        'lblScaleMin
        Me.lblScaleMin.AutoSize = True
        Me.lblScaleMin.Enabled = False
        Me.lblScaleMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScaleMin.Location = New System.Drawing.Point(59, 50)
        Me.lblScaleMin.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblScaleMin.Name = "lblScaleMin"
        Me.lblScaleMin.Size = New System.Drawing.Size(51, 13)
        Me.lblScaleMin.TabIndex = 1
        Me.lblScaleMin.Text = "Minimum:"
        'chkMinMax
        Me.chkMinMax.AutoSize = True
        Me.chkMinMax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkMinMax.Location = New System.Drawing.Point(9, 23)
        Me.chkMinMax.Margin = New System.Windows.Forms.Padding(4)
        Me.chkMinMax.Name = "chkMinMax"
        Me.chkMinMax.Size = New System.Drawing.Size(96, 17)
        Me.chkMinMax.TabIndex = 0
        Me.chkMinMax.Text = "Override Scale"
        Me.chkMinMax.UseVisualStyleBackColor = True
        'numScaleMin
        Me.numScaleMin.DecimalPlaces = 2
        Me.numScaleMin.Enabled = False
        Me.numScaleMin.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numScaleMin.Location = New System.Drawing.Point(139, 48)
        Me.numScaleMin.Margin = New System.Windows.Forms.Padding(4)
        Me.numScaleMin.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.numScaleMin.Minimum = New Decimal(New Integer() {9999999, 0, 0, -2147483648})
        Me.numScaleMin.Name = "numScaleMin"
        Me.numScaleMin.Size = New System.Drawing.Size(93, 20)
        Me.numScaleMin.TabIndex = 2
        'numScaleMax
        Me.numScaleMax.DecimalPlaces = 2
        Me.numScaleMax.Enabled = False
        Me.numScaleMax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numScaleMax.Location = New System.Drawing.Point(139, 75)
        Me.numScaleMax.Margin = New System.Windows.Forms.Padding(4)
        Me.numScaleMax.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.numScaleMax.Minimum = New Decimal(New Integer() {9999999, 0, 0, -2147483648})
        Me.numScaleMax.Name = "numScaleMax"
        Me.numScaleMax.Size = New System.Drawing.Size(93, 20)
        Me.numScaleMax.TabIndex = 4
        'lblScaleMax
        Me.lblScaleMax.AutoSize = True
        Me.lblScaleMax.Enabled = False
        Me.lblScaleMax.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScaleMax.Location = New System.Drawing.Point(59, 78)
        Me.lblScaleMax.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblScaleMax.Name = "lblScaleMax"
        Me.lblScaleMax.Size = New System.Drawing.Size(54, 13)
        Me.lblScaleMax.TabIndex = 3
        Me.lblScaleMax.Text = "Maximum:"
        'grpAxisGrid
        Me.grpAxisGrid.Controls.Add(Me.cmbMinor)
        Me.grpAxisGrid.Controls.Add(Me.Label8)
        Me.grpAxisGrid.Controls.Add(Me.numTickSizeRight)
        Me.grpAxisGrid.Controls.Add(Me.chkGridOn)
        Me.grpAxisGrid.Controls.Add(Me.lblInches)
        Me.grpAxisGrid.Controls.Add(Me.cmbLineStyleAG)
        Me.grpAxisGrid.Controls.Add(Me.Label27)
        Me.grpAxisGrid.Controls.Add(Me.Label25)
        Me.grpAxisGrid.Controls.Add(Me.cmbColorAG)
        Me.grpAxisGrid.Controls.Add(Me.numTickSizeLeft)
        Me.grpAxisGrid.Controls.Add(Me.Label28)
        Me.grpAxisGrid.ForeColor = System.Drawing.Color.Blue
        Me.grpAxisGrid.Location = New System.Drawing.Point(4, 401)
        Me.grpAxisGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.grpAxisGrid.Name = "grpAxisGrid"
        Me.grpAxisGrid.Padding = New System.Windows.Forms.Padding(4)
        Me.grpAxisGrid.Size = New System.Drawing.Size(327, 169)
        Me.grpAxisGrid.TabIndex = 11
        Me.grpAxisGrid.TabStop = False
        Me.grpAxisGrid.Text = "Grid Lines"
        'cmbMinor
        Me.cmbMinor.AutoCompleteCustomSource.AddRange(New String() {"X-Axis", "Y-Axis", "Y2-Axis (Secondary)"})
        Me.cmbMinor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMinor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbMinor.Items.AddRange(New Object() {"0 - None", "2 - Halves", "5 - Fifths", "10 - Tenths"})
        Me.cmbMinor.Location = New System.Drawing.Point(80, 139)
        Me.cmbMinor.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbMinor.Name = "cmbMinor"
        Me.cmbMinor.Size = New System.Drawing.Size(238, 21)
        Me.cmbMinor.TabIndex = 10
        'Label8
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label8.Location = New System.Drawing.Point(8, 143)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Minor:"
        'numTickSizeRight
        Me.numTickSizeRight.DecimalPlaces = 3
        Me.numTickSizeRight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numTickSizeRight.Increment = New Decimal(New Integer() {25, 0, 0, 196608})
        Me.numTickSizeRight.Location = New System.Drawing.Point(155, 107)
        Me.numTickSizeRight.Margin = New System.Windows.Forms.Padding(4)
        Me.numTickSizeRight.Maximum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numTickSizeRight.Name = "numTickSizeRight"
        Me.numTickSizeRight.Size = New System.Drawing.Size(67, 20)
        Me.numTickSizeRight.TabIndex = 7
        Me.numTickSizeRight.Value = New Decimal(New Integer() {50, 0, 0, 196608})
        'chkGridOn
        Me.chkGridOn.AutoSize = True
        Me.chkGridOn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkGridOn.Location = New System.Drawing.Point(8, 18)
        Me.chkGridOn.Margin = New System.Windows.Forms.Padding(4)
        Me.chkGridOn.Name = "chkGridOn"
        Me.chkGridOn.Size = New System.Drawing.Size(73, 17)
        Me.chkGridOn.TabIndex = 0
        Me.chkGridOn.Text = "Grid Lines"
        Me.chkGridOn.UseVisualStyleBackColor = True
        'lblInches
        Me.lblInches.AutoSize = True
        Me.lblInches.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblInches.Location = New System.Drawing.Point(229, 110)
        Me.lblInches.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblInches.Name = "lblInches"
        Me.lblInches.Size = New System.Drawing.Size(44, 13)
        Me.lblInches.TabIndex = 8
        Me.lblInches.Text = "(inches)"
        'cmbLineStyleAG
        Me.cmbLineStyleAG.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbLineStyleAG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLineStyleAG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbLineStyleAG.FormattingEnabled = True
        Me.cmbLineStyleAG.ItemHeight = 13
        Me.cmbLineStyleAG.Location = New System.Drawing.Point(80, 75)
        Me.cmbLineStyleAG.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbLineStyleAG.Name = "cmbLineStyleAG"
        Me.cmbLineStyleAG.Size = New System.Drawing.Size(238, 19)
        Me.cmbLineStyleAG.TabIndex = 4
        'Label27
        Me.Label27.AutoSize = True
        Me.Label27.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label27.Location = New System.Drawing.Point(3, 47)
        Me.Label27.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(40, 13)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "Colour:"
        'Label25
        Me.Label25.AutoSize = True
        Me.Label25.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label25.Location = New System.Drawing.Point(4, 110)
        Me.Label25.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(54, 13)
        Me.Label25.TabIndex = 5
        Me.Label25.Text = "Tick Size:"
        'cmbColorAG
        Me.cmbColorAG.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbColorAG.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColorAG.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbColorAG.FormattingEnabled = True
        Me.cmbColorAG.ItemHeight = 13
        Me.cmbColorAG.Location = New System.Drawing.Point(80, 43)
        Me.cmbColorAG.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbColorAG.Name = "cmbColorAG"
        Me.cmbColorAG.Size = New System.Drawing.Size(238, 19)
        Me.cmbColorAG.TabIndex = 2
        Me.cmbColorAG.Tag = "color"
        'numTickSizeLeft
        Me.numTickSizeLeft.DecimalPlaces = 3
        Me.numTickSizeLeft.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numTickSizeLeft.Increment = New Decimal(New Integer() {25, 0, 0, 196608})
        Me.numTickSizeLeft.Location = New System.Drawing.Point(80, 107)
        Me.numTickSizeLeft.Margin = New System.Windows.Forms.Padding(4)
        Me.numTickSizeLeft.Maximum = New Decimal(New Integer() {5, 0, 0, 65536})
        Me.numTickSizeLeft.Name = "numTickSizeLeft"
        Me.numTickSizeLeft.Size = New System.Drawing.Size(67, 20)
        Me.numTickSizeLeft.TabIndex = 6
        Me.numTickSizeLeft.Value = New Decimal(New Integer() {50, 0, 0, 196608})
        'Label28
        Me.Label28.AutoSize = True
        Me.Label28.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label28.Location = New System.Drawing.Point(3, 79)
        Me.Label28.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(56, 13)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "Line Style:"
        'grpAxislabels
        Me.grpAxislabels.Controls.Add(Me.cmbFormat)
        Me.grpAxislabels.Controls.Add(Me.cmbDivisor)
        Me.grpAxislabels.Controls.Add(Me.lblDivisor)
        Me.grpAxislabels.Controls.Add(Me.lblScaleAuto)
        Me.grpAxislabels.Controls.Add(Me.cmbColorAS)
        Me.grpAxislabels.Controls.Add(Me.Label31)
        Me.grpAxislabels.Controls.Add(Me.Label23)
        Me.grpAxislabels.Controls.Add(Me.cmbFontAS)
        Me.grpAxislabels.Controls.Add(Me.Label32)
        Me.grpAxislabels.Controls.Add(Me.Label33)
        Me.grpAxislabels.Controls.Add(Me.numScaleStep)
        Me.grpAxislabels.ForeColor = System.Drawing.Color.Blue
        Me.grpAxislabels.Location = New System.Drawing.Point(4, 199)
        Me.grpAxislabels.Margin = New System.Windows.Forms.Padding(4)
        Me.grpAxislabels.Name = "grpAxislabels"
        Me.grpAxislabels.Padding = New System.Windows.Forms.Padding(4)
        Me.grpAxislabels.Size = New System.Drawing.Size(327, 194)
        Me.grpAxislabels.TabIndex = 10
        Me.grpAxislabels.TabStop = False
        Me.grpAxislabels.Text = "Scale Labels"
        'cmbFormat
        Me.cmbFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbFormat.FormattingEnabled = True
        Me.cmbFormat.Items.AddRange(New Object() {"Automatic", "#,##0", "0", "0.0", "0.00", "0.000", "0.0000", "0.00000", "0.000000", "$#,##0", "$#,##0.00"})
        Me.cmbFormat.Location = New System.Drawing.Point(80, 18)
        Me.cmbFormat.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFormat.Name = "cmbFormat"
        Me.cmbFormat.Size = New System.Drawing.Size(238, 21)
        Me.cmbFormat.TabIndex = 1
        'cmbDivisor
        Me.cmbDivisor.AutoCompleteCustomSource.AddRange(New String() {"X-Axis", "Y-Axis", "Y2-Axis (Secondary)"})
        Me.cmbDivisor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDivisor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbDivisor.Items.AddRange(New Object() {"Automatic", "1 ", "10", "100", "1,000", "10,000", "100,000", "1,000,000", "10,000,000", "100,000,000", "0.00001", "0.0001", "0.001", "0.01", "0.1"})
        Me.cmbDivisor.Location = New System.Drawing.Point(80, 159)
        Me.cmbDivisor.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbDivisor.Name = "cmbDivisor"
        Me.cmbDivisor.Size = New System.Drawing.Size(238, 21)
        Me.cmbDivisor.TabIndex = 0
        'lblDivisor
        Me.lblDivisor.AutoSize = True
        Me.lblDivisor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblDivisor.Location = New System.Drawing.Point(4, 164)
        Me.lblDivisor.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblDivisor.Name = "lblDivisor"
        Me.lblDivisor.Size = New System.Drawing.Size(42, 13)
        Me.lblDivisor.TabIndex = 9
        Me.lblDivisor.Text = "Divisor:"
        'lblScaleAuto
        Me.lblScaleAuto.AutoSize = True
        Me.lblScaleAuto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblScaleAuto.Location = New System.Drawing.Point(181, 130)
        Me.lblScaleAuto.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblScaleAuto.Name = "lblScaleAuto"
        Me.lblScaleAuto.Size = New System.Drawing.Size(78, 13)
        Me.lblScaleAuto.TabIndex = 8
        Me.lblScaleAuto.Text = "(0 = Automatic)"
        'cmbColorAS
        Me.cmbColorAS.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbColorAS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColorAS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbColorAS.FormattingEnabled = True
        Me.cmbColorAS.ItemHeight = 13
        Me.cmbColorAS.Location = New System.Drawing.Point(80, 52)
        Me.cmbColorAS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbColorAS.Name = "cmbColorAS"
        Me.cmbColorAS.Size = New System.Drawing.Size(238, 19)
        Me.cmbColorAS.TabIndex = 3
        Me.cmbColorAS.Tag = "color"
        'Label31
        Me.Label31.AutoSize = True
        Me.Label31.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label31.Location = New System.Drawing.Point(4, 23)
        Me.Label31.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(42, 13)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Format:"
        'Label23
        Me.Label23.AutoSize = True
        Me.Label23.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label23.Location = New System.Drawing.Point(4, 132)
        Me.Label23.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(57, 13)
        Me.Label23.TabIndex = 6
        Me.Label23.Text = "Increment:"
        'cmbFontAS
        Me.cmbFontAS.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFontAS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontAS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbFontAS.FormattingEnabled = True
        Me.cmbFontAS.ItemHeight = 24
        Me.cmbFontAS.Location = New System.Drawing.Point(80, 84)
        Me.cmbFontAS.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFontAS.Name = "cmbFontAS"
        Me.cmbFontAS.Size = New System.Drawing.Size(238, 30)
        Me.cmbFontAS.TabIndex = 5
        'Label32
        Me.Label32.AutoSize = True
        Me.Label32.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label32.Location = New System.Drawing.Point(4, 55)
        Me.Label32.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(40, 13)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "Colour:"
        'Label33
        Me.Label33.AutoSize = True
        Me.Label33.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label33.Location = New System.Drawing.Point(4, 87)
        Me.Label33.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(31, 13)
        Me.Label33.TabIndex = 4
        Me.Label33.Text = "Font:"
        'numScaleStep
        Me.numScaleStep.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numScaleStep.Location = New System.Drawing.Point(80, 128)
        Me.numScaleStep.Margin = New System.Windows.Forms.Padding(4)
        Me.numScaleStep.Maximum = New Decimal(New Integer() {9999999, 0, 0, 0})
        Me.numScaleStep.Name = "numScaleStep"
        Me.numScaleStep.Size = New System.Drawing.Size(93, 20)
        Me.numScaleStep.TabIndex = 7
        'grpAxisTitle
        Me.grpAxisTitle.Controls.Add(Me.cmbColorAT)
        Me.grpAxisTitle.Controls.Add(Me.Label20)
        Me.grpAxisTitle.Controls.Add(Me.txtAxisTitle)
        Me.grpAxisTitle.Controls.Add(Me.cmbFontAT)
        Me.grpAxisTitle.Controls.Add(Me.Label19)
        Me.grpAxisTitle.Controls.Add(Me.Label18)
        Me.grpAxisTitle.ForeColor = System.Drawing.Color.Blue
        Me.grpAxisTitle.Location = New System.Drawing.Point(4, 65)
        Me.grpAxisTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.grpAxisTitle.Name = "grpAxisTitle"
        Me.grpAxisTitle.Padding = New System.Windows.Forms.Padding(4)
        Me.grpAxisTitle.Size = New System.Drawing.Size(327, 126)
        Me.grpAxisTitle.TabIndex = 9
        Me.grpAxisTitle.TabStop = False
        Me.grpAxisTitle.Text = "Axis Title"
        'cmbColorAT
        Me.cmbColorAT.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbColorAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColorAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbColorAT.FormattingEnabled = True
        Me.cmbColorAT.ItemHeight = 13
        Me.cmbColorAT.Location = New System.Drawing.Point(80, 49)
        Me.cmbColorAT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbColorAT.Name = "cmbColorAT"
        Me.cmbColorAT.Size = New System.Drawing.Size(238, 19)
        Me.cmbColorAT.TabIndex = 3
        Me.cmbColorAT.Tag = "color"
        'Label20
        Me.Label20.AutoSize = True
        Me.Label20.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label20.Location = New System.Drawing.Point(4, 21)
        Me.Label20.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(31, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Text:"
        'txtAxisTitle
        Me.txtAxisTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtAxisTitle.Location = New System.Drawing.Point(80, 17)
        Me.txtAxisTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.txtAxisTitle.Name = "txtAxisTitle"
        Me.txtAxisTitle.Size = New System.Drawing.Size(238, 20)
        Me.txtAxisTitle.TabIndex = 1
        'cmbFontAT
        Me.cmbFontAT.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFontAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontAT.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbFontAT.FormattingEnabled = True
        Me.cmbFontAT.ItemHeight = 24
        Me.cmbFontAT.Location = New System.Drawing.Point(80, 81)
        Me.cmbFontAT.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFontAT.Name = "cmbFontAT"
        Me.cmbFontAT.Size = New System.Drawing.Size(238, 30)
        Me.cmbFontAT.TabIndex = 5
        'Label19
        Me.Label19.AutoSize = True
        Me.Label19.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label19.Location = New System.Drawing.Point(4, 53)
        Me.Label19.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(40, 13)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Colour:"
        'Label18
        Me.Label18.AutoSize = True
        Me.Label18.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label18.Location = New System.Drawing.Point(4, 85)
        Me.Label18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(31, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Font:"
        'tabTitle
        Me.tabTitle.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabTitle.Controls.Add(Me.grpInfo)
        Me.tabTitle.Controls.Add(Me.grpTitle)
        Me.tabTitle.Location = New System.Drawing.Point(4, 49)
        Me.tabTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.tabTitle.Name = "tabTitle"
        Me.tabTitle.Padding = New System.Windows.Forms.Padding(4)
        Me.tabTitle.Size = New System.Drawing.Size(360, 806)
        Me.tabTitle.TabIndex = 7
        Me.tabTitle.Text = "Title"
        'grpInfo
        Me.grpInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpInfo.Controls.Add(Me.lblpath)
        Me.grpInfo.Controls.Add(Me.lblFileNamePath)
        Me.grpInfo.Controls.Add(Me.lblFilename)
        Me.grpInfo.Controls.Add(Me.lblFileNameCap)
        Me.grpInfo.Controls.Add(Me.txtGraphName)
        Me.grpInfo.Controls.Add(Me.lblSavedOn)
        Me.grpInfo.Controls.Add(Me.Label5)
        Me.grpInfo.Controls.Add(Me.Label1)
        Me.grpInfo.Controls.Add(Me.lblGraphAppType)
        Me.grpInfo.Controls.Add(Me.lblGraphApp)
        Me.grpInfo.ForeColor = System.Drawing.Color.Blue
        Me.grpInfo.Location = New System.Drawing.Point(3, 242)
        Me.grpInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.grpInfo.Name = "grpInfo"
        Me.grpInfo.Padding = New System.Windows.Forms.Padding(4)
        Me.grpInfo.Size = New System.Drawing.Size(353, 181)
        Me.grpInfo.TabIndex = 3
        Me.grpInfo.TabStop = False
        Me.grpInfo.Text = "Graph Template Information"
        'lblpath
        Me.lblpath.AutoSize = True
        Me.lblpath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblpath.Location = New System.Drawing.Point(151, 148)
        Me.lblpath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblpath.Name = "lblpath"
        Me.lblpath.Size = New System.Drawing.Size(28, 13)
        Me.lblpath.TabIndex = 9
        Me.lblpath.Text = "path"
        'lblFileNamePath
        Me.lblFileNamePath.AutoSize = True
        Me.lblFileNamePath.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileNamePath.Location = New System.Drawing.Point(9, 148)
        Me.lblFileNamePath.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileNamePath.Name = "lblFileNamePath"
        Me.lblFileNamePath.Size = New System.Drawing.Size(29, 13)
        Me.lblFileNamePath.TabIndex = 8
        Me.lblFileNamePath.Text = "Path"
        'lblFilename
        Me.lblFilename.AutoSize = True
        Me.lblFilename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFilename.Location = New System.Drawing.Point(151, 119)
        Me.lblFilename.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFilename.Name = "lblFilename"
        Me.lblFilename.Size = New System.Drawing.Size(60, 13)
        Me.lblFilename.TabIndex = 7
        Me.lblFilename.Text = "txtFilename"
        'lblFileNameCap
        Me.lblFileNameCap.AutoSize = True
        Me.lblFileNameCap.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblFileNameCap.Location = New System.Drawing.Point(9, 119)
        Me.lblFileNameCap.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblFileNameCap.Name = "lblFileNameCap"
        Me.lblFileNameCap.Size = New System.Drawing.Size(52, 13)
        Me.lblFileNameCap.TabIndex = 6
        Me.lblFileNameCap.Text = "Filename:"
        'txtGraphName
        Me.txtGraphName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGraphName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtGraphName.Location = New System.Drawing.Point(155, 52)
        Me.txtGraphName.Margin = New System.Windows.Forms.Padding(4)
        Me.txtGraphName.Name = "txtGraphName"
        Me.txtGraphName.Size = New System.Drawing.Size(189, 20)
        Me.txtGraphName.TabIndex = 3
        'lblSavedOn
        Me.lblSavedOn.AutoSize = True
        Me.lblSavedOn.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSavedOn.Location = New System.Drawing.Point(151, 89)
        Me.lblSavedOn.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblSavedOn.Name = "lblSavedOn"
        Me.lblSavedOn.Size = New System.Drawing.Size(72, 13)
        Me.lblSavedOn.TabIndex = 5
        Me.lblSavedOn.Text = "Nov 11, 2009"
        'Label5
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label5.Location = New System.Drawing.Point(9, 89)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(58, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Saved On:"
        'Label1
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(8, 55)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Template Name:"
        'lblGraphAppType
        Me.lblGraphAppType.AutoSize = True
        Me.lblGraphAppType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGraphAppType.Location = New System.Drawing.Point(151, 26)
        Me.lblGraphAppType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblGraphAppType.Name = "lblGraphAppType"
        Me.lblGraphAppType.Size = New System.Drawing.Size(40, 13)
        Me.lblGraphAppType.TabIndex = 1
        Me.lblGraphAppType.Text = "iTIPSY"
        'lblGraphApp
        Me.lblGraphApp.AutoSize = True
        Me.lblGraphApp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblGraphApp.Location = New System.Drawing.Point(9, 26)
        Me.lblGraphApp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblGraphApp.Name = "lblGraphApp"
        Me.lblGraphApp.Size = New System.Drawing.Size(100, 13)
        Me.lblGraphApp.TabIndex = 0
        Me.lblGraphApp.Text = "Application Type(s):"
        'grpTitle
        Me.grpTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpTitle.Controls.Add(Me.Label2)
        Me.grpTitle.Controls.Add(Me.lblTitle4)
        Me.grpTitle.Controls.Add(Me.lblTitle3)
        Me.grpTitle.Controls.Add(Me.numTitleHeight)
        Me.grpTitle.Controls.Add(Me.lblTitle2)
        Me.grpTitle.Controls.Add(Me.cmbFontTitle)
        Me.grpTitle.Controls.Add(Me.cmbColorTitle)
        Me.grpTitle.Controls.Add(Me.txtGraphTitle)
        Me.grpTitle.Controls.Add(Me.lblTitle1)
        Me.grpTitle.ForeColor = System.Drawing.Color.Blue
        Me.grpTitle.Location = New System.Drawing.Point(3, 2)
        Me.grpTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.grpTitle.Name = "grpTitle"
        Me.grpTitle.Padding = New System.Windows.Forms.Padding(4)
        Me.grpTitle.Size = New System.Drawing.Size(353, 233)
        Me.grpTitle.TabIndex = 2
        Me.grpTitle.TabStop = False
        Me.grpTitle.Text = "Title"
        'Label2
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(165, 197)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "(inches)"
        'lblTitle4
        Me.lblTitle4.AutoSize = True
        Me.lblTitle4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle4.Location = New System.Drawing.Point(5, 197)
        Me.lblTitle4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle4.Name = "lblTitle4"
        Me.lblTitle4.Size = New System.Drawing.Size(41, 13)
        Me.lblTitle4.TabIndex = 6
        Me.lblTitle4.Text = "Height:"
        'lblTitle3
        Me.lblTitle3.AutoSize = True
        Me.lblTitle3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle3.Location = New System.Drawing.Point(5, 162)
        Me.lblTitle3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle3.Name = "lblTitle3"
        Me.lblTitle3.Size = New System.Drawing.Size(31, 13)
        Me.lblTitle3.TabIndex = 4
        Me.lblTitle3.Text = "Font:"
        'numTitleHeight
        Me.numTitleHeight.DecimalPlaces = 3
        Me.numTitleHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numTitleHeight.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.numTitleHeight.Location = New System.Drawing.Point(80, 194)
        Me.numTitleHeight.Margin = New System.Windows.Forms.Padding(4)
        Me.numTitleHeight.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numTitleHeight.Name = "numTitleHeight"
        Me.numTitleHeight.Size = New System.Drawing.Size(77, 20)
        Me.numTitleHeight.TabIndex = 7
        Me.numTitleHeight.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        'lblTitle2
        Me.lblTitle2.AutoSize = True
        Me.lblTitle2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle2.Location = New System.Drawing.Point(5, 123)
        Me.lblTitle2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle2.Name = "lblTitle2"
        Me.lblTitle2.Size = New System.Drawing.Size(40, 13)
        Me.lblTitle2.TabIndex = 2
        Me.lblTitle2.Text = "Colour:"
        'cmbFontTitle
        Me.cmbFontTitle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFontTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFontTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbFontTitle.FormattingEnabled = True
        Me.cmbFontTitle.ItemHeight = 24
        Me.cmbFontTitle.Location = New System.Drawing.Point(80, 150)
        Me.cmbFontTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbFontTitle.Name = "cmbFontTitle"
        Me.cmbFontTitle.Size = New System.Drawing.Size(264, 30)
        Me.cmbFontTitle.TabIndex = 5
        'cmbColorTitle
        Me.cmbColorTitle.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbColorTitle.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbColorTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbColorTitle.FormattingEnabled = True
        Me.cmbColorTitle.ItemHeight = 13
        Me.cmbColorTitle.Location = New System.Drawing.Point(80, 119)
        Me.cmbColorTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbColorTitle.Name = "cmbColorTitle"
        Me.cmbColorTitle.Size = New System.Drawing.Size(264, 19)
        Me.cmbColorTitle.TabIndex = 3
        Me.cmbColorTitle.Tag = "color"
        'txtGraphTitle
        Me.txtGraphTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGraphTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.txtGraphTitle.Location = New System.Drawing.Point(80, 20)
        Me.txtGraphTitle.Margin = New System.Windows.Forms.Padding(4)
        Me.txtGraphTitle.Multiline = True
        Me.txtGraphTitle.Name = "txtGraphTitle"
        Me.txtGraphTitle.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtGraphTitle.Size = New System.Drawing.Size(265, 91)
        Me.txtGraphTitle.TabIndex = 1
        'lblTitle1
        Me.lblTitle1.AutoSize = True
        Me.lblTitle1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle1.Location = New System.Drawing.Point(5, 25)
        Me.lblTitle1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblTitle1.Name = "lblTitle1"
        Me.lblTitle1.Size = New System.Drawing.Size(31, 13)
        Me.lblTitle1.TabIndex = 0
        Me.lblTitle1.Text = "Text:"
        'tabLegend
        Me.tabLegend.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabLegend.Controls.Add(Me.grpLegend)
        Me.tabLegend.Location = New System.Drawing.Point(4, 49)
        Me.tabLegend.Margin = New System.Windows.Forms.Padding(4)
        Me.tabLegend.Name = "tabLegend"
        Me.tabLegend.Padding = New System.Windows.Forms.Padding(4)
        Me.tabLegend.Size = New System.Drawing.Size(360, 806)
        Me.tabLegend.TabIndex = 8
        Me.tabLegend.Text = "Legend"
        'grpLegend
        Me.grpLegend.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpLegend.Controls.Add(Me.numLegType)
        Me.grpLegend.Controls.Add(Me.lblAppType)
        Me.grpLegend.Controls.Add(Me.Label26)
        Me.grpLegend.Controls.Add(Me.chkApplicationType)
        Me.grpLegend.Controls.Add(Me.chkLegCellBorders)
        Me.grpLegend.Controls.Add(Me.chkLegTableHeader)
        Me.grpLegend.Controls.Add(Me.optOverlayNone)
        Me.grpLegend.Controls.Add(Me.optOverlayCol)
        Me.grpLegend.Controls.Add(Me.optOverlayDS)
        Me.grpLegend.Controls.Add(Me.numLegSpace)
        Me.grpLegend.Controls.Add(Me.Label22)
        Me.grpLegend.Controls.Add(Me.Label24)
        Me.grpLegend.Controls.Add(Me.numLegHdrHeight)
        Me.grpLegend.Controls.Add(Me.Label17)
        Me.grpLegend.Controls.Add(Me.Label21)
        Me.grpLegend.Controls.Add(Me.numLegTitleWidth)
        Me.grpLegend.Controls.Add(Me.Label14)
        Me.grpLegend.Controls.Add(Me.Label15)
        Me.grpLegend.Controls.Add(Me.numLegRowHt)
        Me.grpLegend.Controls.Add(Me.Label12)
        Me.grpLegend.Controls.Add(Me.Label13)
        Me.grpLegend.Controls.Add(Me.numLegLabelWidth)
        Me.grpLegend.Controls.Add(Me.Label10)
        Me.grpLegend.Controls.Add(Me.Label11)
        Me.grpLegend.ForeColor = System.Drawing.Color.Blue
        Me.grpLegend.Location = New System.Drawing.Point(3, 2)
        Me.grpLegend.Margin = New System.Windows.Forms.Padding(4)
        Me.grpLegend.Name = "grpLegend"
        Me.grpLegend.Padding = New System.Windows.Forms.Padding(4)
        Me.grpLegend.Size = New System.Drawing.Size(349, 450)
        Me.grpLegend.TabIndex = 4
        Me.grpLegend.TabStop = False
        Me.grpLegend.Text = "Size"
        'numLegType
        Me.numLegType.DecimalPlaces = 3
        Me.numLegType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numLegType.Increment = New Decimal(New Integer() {125, 0, 0, 196608})
        Me.numLegType.Location = New System.Drawing.Point(131, 238)
        Me.numLegType.Margin = New System.Windows.Forms.Padding(4)
        Me.numLegType.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numLegType.Name = "numLegType"
        Me.numLegType.Size = New System.Drawing.Size(77, 20)
        Me.numLegType.TabIndex = 17
        Me.numLegType.Value = New Decimal(New Integer() {50, 0, 0, 131072})
        'lblAppType
        Me.lblAppType.AutoSize = True
        Me.lblAppType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAppType.Location = New System.Drawing.Point(9, 240)
        Me.lblAppType.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblAppType.Name = "lblAppType"
        Me.lblAppType.Size = New System.Drawing.Size(38, 13)
        Me.lblAppType.TabIndex = 16
        Me.lblAppType.Text = "Width:"
        'Label26
        Me.Label26.AutoSize = True
        Me.Label26.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label26.Location = New System.Drawing.Point(216, 240)
        Me.Label26.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(44, 13)
        Me.Label26.TabIndex = 18
        Me.Label26.Text = "(inches)"
        'chkApplicationType
        Me.chkApplicationType.AutoSize = True
        Me.chkApplicationType.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkApplicationType.Location = New System.Drawing.Point(13, 210)
        Me.chkApplicationType.Margin = New System.Windows.Forms.Padding(4)
        Me.chkApplicationType.Name = "chkApplicationType"
        Me.chkApplicationType.Size = New System.Drawing.Size(146, 17)
        Me.chkApplicationType.TabIndex = 15
        Me.chkApplicationType.Text = "Application Type Column:"
        Me.chkApplicationType.UseVisualStyleBackColor = True
        'chkLegCellBorders
        Me.chkLegCellBorders.AutoSize = True
        Me.chkLegCellBorders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLegCellBorders.Location = New System.Drawing.Point(13, 313)
        Me.chkLegCellBorders.Margin = New System.Windows.Forms.Padding(4)
        Me.chkLegCellBorders.Name = "chkLegCellBorders"
        Me.chkLegCellBorders.Size = New System.Drawing.Size(82, 17)
        Me.chkLegCellBorders.TabIndex = 20
        Me.chkLegCellBorders.Text = "Cell Borders"
        Me.chkLegCellBorders.UseVisualStyleBackColor = True
        'chkLegTableHeader
        Me.chkLegTableHeader.AutoSize = True
        Me.chkLegTableHeader.Checked = True
        Me.chkLegTableHeader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkLegTableHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkLegTableHeader.Location = New System.Drawing.Point(13, 284)
        Me.chkLegTableHeader.Margin = New System.Windows.Forms.Padding(4)
        Me.chkLegTableHeader.Name = "chkLegTableHeader"
        Me.chkLegTableHeader.Size = New System.Drawing.Size(91, 17)
        Me.chkLegTableHeader.TabIndex = 19
        Me.chkLegTableHeader.Text = "Table Header"
        Me.chkLegTableHeader.UseVisualStyleBackColor = True
        'optOverlayNone
        Me.optOverlayNone.AutoSize = True
        Me.optOverlayNone.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOverlayNone.Location = New System.Drawing.Point(15, 412)
        Me.optOverlayNone.Margin = New System.Windows.Forms.Padding(4)
        Me.optOverlayNone.Name = "optOverlayNone"
        Me.optOverlayNone.Size = New System.Drawing.Size(51, 17)
        Me.optOverlayNone.TabIndex = 23
        Me.optOverlayNone.Tag = "2"
        Me.optOverlayNone.Text = "None"
        Me.optOverlayNone.UseVisualStyleBackColor = True
        'optOverlayCol
        Me.optOverlayCol.AutoSize = True
        Me.optOverlayCol.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOverlayCol.Location = New System.Drawing.Point(15, 384)
        Me.optOverlayCol.Margin = New System.Windows.Forms.Padding(4)
        Me.optOverlayCol.Name = "optOverlayCol"
        Me.optOverlayCol.Size = New System.Drawing.Size(109, 17)
        Me.optOverlayCol.TabIndex = 22
        Me.optOverlayCol.Tag = "1"
        Me.optOverlayCol.Text = "Columns / Theme"
        Me.optOverlayCol.UseVisualStyleBackColor = True
        'optOverlayDS
        Me.optOverlayDS.AutoSize = True
        Me.optOverlayDS.Checked = True
        Me.optOverlayDS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optOverlayDS.Location = New System.Drawing.Point(15, 356)
        Me.optOverlayDS.Margin = New System.Windows.Forms.Padding(4)
        Me.optOverlayDS.Name = "optOverlayDS"
        Me.optOverlayDS.Size = New System.Drawing.Size(90, 17)
        Me.optOverlayDS.TabIndex = 21
        Me.optOverlayDS.TabStop = True
        Me.optOverlayDS.Tag = "0"
        Me.optOverlayDS.Text = "Data Sources"
        Me.optOverlayDS.UseVisualStyleBackColor = True
        'numLegSpace
        Me.numLegSpace.DecimalPlaces = 3
        Me.numLegSpace.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numLegSpace.Increment = New Decimal(New Integer() {5, 0, 0, 131072})
        Me.numLegSpace.Location = New System.Drawing.Point(131, 151)
        Me.numLegSpace.Margin = New System.Windows.Forms.Padding(4)
        Me.numLegSpace.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numLegSpace.Name = "numLegSpace"
        Me.numLegSpace.Size = New System.Drawing.Size(77, 20)
        Me.numLegSpace.TabIndex = 13
        Me.numLegSpace.Value = New Decimal(New Integer() {1, 0, 0, 65536})
        'Label22
        Me.Label22.AutoSize = True
        Me.Label22.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label22.Location = New System.Drawing.Point(9, 154)
        Me.Label22.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(41, 13)
        Me.Label22.TabIndex = 12
        Me.Label22.Text = "Space:"
        'Label24
        Me.Label24.AutoSize = True
        Me.Label24.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label24.Location = New System.Drawing.Point(216, 154)
        Me.Label24.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(44, 13)
        Me.Label24.TabIndex = 14
        Me.Label24.Text = "(inches)"
        'numLegHdrHeight
        Me.numLegHdrHeight.DecimalPlaces = 3
        Me.numLegHdrHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numLegHdrHeight.Increment = New Decimal(New Integer() {25, 0, 0, 196608})
        Me.numLegHdrHeight.Location = New System.Drawing.Point(131, 119)
        Me.numLegHdrHeight.Margin = New System.Windows.Forms.Padding(4)
        Me.numLegHdrHeight.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numLegHdrHeight.Name = "numLegHdrHeight"
        Me.numLegHdrHeight.Size = New System.Drawing.Size(77, 20)
        Me.numLegHdrHeight.TabIndex = 10
        Me.numLegHdrHeight.Value = New Decimal(New Integer() {375, 0, 0, 196608})
        'Label17
        Me.Label17.AutoSize = True
        Me.Label17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label17.Location = New System.Drawing.Point(9, 122)
        Me.Label17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(79, 13)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Header Height:"
        'Label21
        Me.Label21.AutoSize = True
        Me.Label21.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label21.Location = New System.Drawing.Point(216, 122)
        Me.Label21.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(44, 13)
        Me.Label21.TabIndex = 11
        Me.Label21.Text = "(inches)"
        'numLegTitleWidth
        Me.numLegTitleWidth.DecimalPlaces = 3
        Me.numLegTitleWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numLegTitleWidth.Increment = New Decimal(New Integer() {125, 0, 0, 196608})
        Me.numLegTitleWidth.Location = New System.Drawing.Point(131, 87)
        Me.numLegTitleWidth.Margin = New System.Windows.Forms.Padding(4)
        Me.numLegTitleWidth.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numLegTitleWidth.Name = "numLegTitleWidth"
        Me.numLegTitleWidth.Size = New System.Drawing.Size(77, 20)
        Me.numLegTitleWidth.TabIndex = 7
        Me.numLegTitleWidth.Value = New Decimal(New Integer() {75, 0, 0, 131072})
        'Label14
        Me.Label14.AutoSize = True
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label14.Location = New System.Drawing.Point(9, 90)
        Me.Label14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(61, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Title Width:"
        'Label15
        Me.Label15.AutoSize = True
        Me.Label15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label15.Location = New System.Drawing.Point(216, 90)
        Me.Label15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(44, 13)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "(inches)"
        'numLegRowHt
        Me.numLegRowHt.DecimalPlaces = 3
        Me.numLegRowHt.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numLegRowHt.Increment = New Decimal(New Integer() {25, 0, 0, 196608})
        Me.numLegRowHt.Location = New System.Drawing.Point(131, 55)
        Me.numLegRowHt.Margin = New System.Windows.Forms.Padding(4)
        Me.numLegRowHt.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numLegRowHt.Name = "numLegRowHt"
        Me.numLegRowHt.Size = New System.Drawing.Size(77, 20)
        Me.numLegRowHt.TabIndex = 4
        Me.numLegRowHt.Value = New Decimal(New Integer() {125, 0, 0, 196608})
        'Label12
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(9, 58)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(66, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Row Height:"
        'Label13
        Me.Label13.AutoSize = True
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label13.Location = New System.Drawing.Point(216, 58)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(44, 13)
        Me.Label13.TabIndex = 5
        Me.Label13.Text = "(inches)"
        'numLegLabelWidth
        Me.numLegLabelWidth.DecimalPlaces = 3
        Me.numLegLabelWidth.ForeColor = System.Drawing.SystemColors.ControlText
        Me.numLegLabelWidth.Increment = New Decimal(New Integer() {125, 0, 0, 196608})
        Me.numLegLabelWidth.Location = New System.Drawing.Point(131, 23)
        Me.numLegLabelWidth.Margin = New System.Windows.Forms.Padding(4)
        Me.numLegLabelWidth.Maximum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numLegLabelWidth.Name = "numLegLabelWidth"
        Me.numLegLabelWidth.Size = New System.Drawing.Size(77, 20)
        Me.numLegLabelWidth.TabIndex = 1
        Me.numLegLabelWidth.Value = New Decimal(New Integer() {125, 0, 0, 131072})
        'Label10
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label10.Location = New System.Drawing.Point(9, 26)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(67, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Label Width:"
        'Label11
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label11.Location = New System.Drawing.Point(216, 26)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "(inches)"
        'tabInfo
        Me.tabInfo.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.tabInfo.Controls.Add(Me.cmdCopy)
        Me.tabInfo.Controls.Add(Me.cmbLabelColour)
        Me.tabInfo.Controls.Add(Me.cmbLabelFont)
        Me.tabInfo.Controls.Add(Me.Label6)
        Me.tabInfo.Controls.Add(Me.Label16)
        Me.tabInfo.Controls.Add(Me.cmdSelectedNone)
        Me.tabInfo.Controls.Add(Me.datInfo)
        Me.tabInfo.Location = New System.Drawing.Point(4, 49)
        Me.tabInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.tabInfo.Name = "tabInfo"
        Me.tabInfo.Padding = New System.Windows.Forms.Padding(4)
        Me.tabInfo.Size = New System.Drawing.Size(360, 806)
        Me.tabInfo.TabIndex = 9
        Me.tabInfo.Text = "Info"
        'cmdCopy
        Me.cmdCopy.Location = New System.Drawing.Point(219, 18)
        Me.cmdCopy.Name = "cmdCopy"
        Me.cmdCopy.Size = New System.Drawing.Size(44, 31)
        Me.cmdCopy.TabIndex = 1
        Me.cmdCopy.Text = "Copy"
        Me.cmdCopy.UseVisualStyleBackColor = True
        'cmbLabelColour
        Me.cmbLabelColour.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLabelColour.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbLabelColour.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLabelColour.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbLabelColour.FormattingEnabled = True
        Me.cmbLabelColour.ItemHeight = 13
        Me.cmbLabelColour.Location = New System.Drawing.Point(91, 57)
        Me.cmbLabelColour.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbLabelColour.Name = "cmbLabelColour"
        Me.cmbLabelColour.Size = New System.Drawing.Size(261, 19)
        Me.cmbLabelColour.TabIndex = 3
        Me.cmbLabelColour.Tag = "color"
        'cmbLabelFont
        Me.cmbLabelFont.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbLabelFont.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbLabelFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLabelFont.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbLabelFont.FormattingEnabled = True
        Me.cmbLabelFont.ItemHeight = 24
        Me.cmbLabelFont.Location = New System.Drawing.Point(91, 89)
        Me.cmbLabelFont.Margin = New System.Windows.Forms.Padding(4)
        Me.cmbLabelFont.Name = "cmbLabelFont"
        Me.cmbLabelFont.Size = New System.Drawing.Size(261, 30)
        Me.cmbLabelFont.TabIndex = 5
        'Label6
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label6.Location = New System.Drawing.Point(15, 60)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "Colour:"
        'Label16
        Me.Label16.AutoSize = True
        Me.Label16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label16.Location = New System.Drawing.Point(15, 92)
        Me.Label16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(31, 13)
        Me.Label16.TabIndex = 4
        Me.Label16.Text = "Font:"
        'cmdSelectedNone
        Me.cmdSelectedNone.Location = New System.Drawing.Point(91, 18)
        Me.cmdSelectedNone.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdSelectedNone.Name = "cmdSelectedNone"
        Me.cmdSelectedNone.Size = New System.Drawing.Size(121, 31)
        Me.cmdSelectedNone.TabIndex = 0
        Me.cmdSelectedNone.Text = "Clear Selection"
        Me.cmdSelectedNone.UseVisualStyleBackColor = True
        'datInfo
        Me.datInfo.AllowUserToAddRows = False
        Me.datInfo.AllowUserToDeleteRows = False
        Me.datInfo.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.datInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.datInfo.Location = New System.Drawing.Point(4, 127)
        Me.datInfo.Margin = New System.Windows.Forms.Padding(4)
        Me.datInfo.Name = "datInfo"
        Me.datInfo.ReadOnly = True
        Me.datInfo.Size = New System.Drawing.Size(348, 680)
        Me.datInfo.TabIndex = 6
        'mnuMain
        Me.mnuMain.Dock = System.Windows.Forms.DockStyle.None
        Me.mnuMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mntFile, Me.mntEdit, Me.mntHelp})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.mnuMain.Size = New System.Drawing.Size(1483, 24)
        Me.mnuMain.TabIndex = 6
        'mntFile
        Me.mntFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmOpenGraph, Me.tsmOpenDataSource, Me.tsmOpenGraphTemplate, Me.tsmMonitorFolder, Me.tsmImportData, Me.tmsFile1, Me.tsmSaveGraph, Me.tsmSaveGraphTemplate, Me.tsmExportGraph, Me.tsmExportData, Me.tmsFile2, Me.tsmPageSetup, Me.tsmPrintGraph, Me.tsmPrintPreview, Me.tmsFile3, Me.tsmRecentFiles, Me.tmsFile4, Me.tsmExit})
        Me.mntFile.Name = "mntFile"
        Me.mntFile.Size = New System.Drawing.Size(37, 20)
        Me.mntFile.Text = "&File"
        'tsmOpenGraph
        Me.tsmOpenGraph.Image = CType(resources.GetObject("tsmOpenGraph.Image"), System.Drawing.Image)
        Me.tsmOpenGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmOpenGraph.Name = "tsmOpenGraph"
        Me.tsmOpenGraph.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.tsmOpenGraph.Size = New System.Drawing.Size(199, 22)
        Me.tsmOpenGraph.Tag = "0"
        Me.tsmOpenGraph.Text = "&Open Graph..."
        'tsmOpenDataSource
        Me.tsmOpenDataSource.Name = "tsmOpenDataSource"
        Me.tsmOpenDataSource.Size = New System.Drawing.Size(199, 22)
        Me.tsmOpenDataSource.Tag = "1"
        Me.tsmOpenDataSource.Text = "Open Data Source..."
        'tsmOpenGraphTemplate
        Me.tsmOpenGraphTemplate.Name = "tsmOpenGraphTemplate"
        Me.tsmOpenGraphTemplate.Size = New System.Drawing.Size(199, 22)
        Me.tsmOpenGraphTemplate.Tag = "2"
        Me.tsmOpenGraphTemplate.Text = "Open Graph Template..."
        'tsmMonitorFolder
        Me.tsmMonitorFolder.Image = CType(resources.GetObject("tsmMonitorFolder.Image"), System.Drawing.Image)
        Me.tsmMonitorFolder.Name = "tsmMonitorFolder"
        Me.tsmMonitorFolder.Size = New System.Drawing.Size(199, 22)
        Me.tsmMonitorFolder.Text = "Monitor Folder"
        'tsmImportData
        Me.tsmImportData.Image = CType(resources.GetObject("tsmImportData.Image"), System.Drawing.Image)
        Me.tsmImportData.Name = "tsmImportData"
        Me.tsmImportData.Size = New System.Drawing.Size(199, 22)
        Me.tsmImportData.Text = "Import Data"
        'tmsFile1
        Me.tmsFile1.Name = "tmsFile1"
        Me.tmsFile1.Size = New System.Drawing.Size(196, 6)
        'tsmSaveGraph
        Me.tsmSaveGraph.Image = CType(resources.GetObject("tsmSaveGraph.Image"), System.Drawing.Image)
        Me.tsmSaveGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmSaveGraph.Name = "tsmSaveGraph"
        Me.tsmSaveGraph.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.tsmSaveGraph.Size = New System.Drawing.Size(199, 22)
        Me.tsmSaveGraph.Text = "&Save Graph..."
        'tsmSaveGraphTemplate
        Me.tsmSaveGraphTemplate.Image = CType(resources.GetObject("tsmSaveGraphTemplate.Image"), System.Drawing.Image)
        Me.tsmSaveGraphTemplate.Name = "tsmSaveGraphTemplate"
        Me.tsmSaveGraphTemplate.Size = New System.Drawing.Size(199, 22)
        Me.tsmSaveGraphTemplate.Text = "Save Graph Template..."
        'tsmExportGraph
        Me.tsmExportGraph.Name = "tsmExportGraph"
        Me.tsmExportGraph.Size = New System.Drawing.Size(199, 22)
        Me.tsmExportGraph.Text = "Export Graph..."
        'tsmExportData
        Me.tsmExportData.Name = "tsmExportData"
        Me.tsmExportData.Size = New System.Drawing.Size(199, 22)
        Me.tsmExportData.Text = "Export ASCII..."
        'tmsFile2
        Me.tmsFile2.Name = "tmsFile2"
        Me.tmsFile2.Size = New System.Drawing.Size(196, 6)
        'tsmPageSetup
        Me.tsmPageSetup.Image = CType(resources.GetObject("tsmPageSetup.Image"), System.Drawing.Image)
        Me.tsmPageSetup.Name = "tsmPageSetup"
        Me.tsmPageSetup.Size = New System.Drawing.Size(199, 22)
        Me.tsmPageSetup.Text = "Page Setup..."
        'tsmPrintGraph
        Me.tsmPrintGraph.Image = CType(resources.GetObject("tsmPrintGraph.Image"), System.Drawing.Image)
        Me.tsmPrintGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmPrintGraph.Name = "tsmPrintGraph"
        Me.tsmPrintGraph.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.tsmPrintGraph.Size = New System.Drawing.Size(199, 22)
        Me.tsmPrintGraph.Text = "&Print Graph..."
        'tsmPrintPreview
        Me.tsmPrintPreview.Image = CType(resources.GetObject("tsmPrintPreview.Image"), System.Drawing.Image)
        Me.tsmPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmPrintPreview.Name = "tsmPrintPreview"
        Me.tsmPrintPreview.Size = New System.Drawing.Size(199, 22)
        Me.tsmPrintPreview.Text = "Print Pre&view..."
        'tmsFile3
        Me.tmsFile3.Name = "tmsFile3"
        Me.tmsFile3.Size = New System.Drawing.Size(196, 6)
        Me.tmsFile3.Visible = False
        'tsmRecentFiles
        Me.tsmRecentFiles.Enabled = False
        Me.tsmRecentFiles.Name = "tsmRecentFiles"
        Me.tsmRecentFiles.Size = New System.Drawing.Size(199, 22)
        Me.tsmRecentFiles.Text = "Recent Files"
        Me.tsmRecentFiles.Visible = False
        'tmsFile4
        Me.tmsFile4.Name = "tmsFile4"
        Me.tmsFile4.Size = New System.Drawing.Size(196, 6)
        'tsmExit
        Me.tsmExit.Name = "tsmExit"
        Me.tsmExit.Size = New System.Drawing.Size(199, 22)
        Me.tsmExit.Text = "E&xit"
        'mntEdit
        Me.mntEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopy, Me.tsmSaveScreenLayoutDefaults})
        Me.mntEdit.Name = "mntEdit"
        Me.mntEdit.Size = New System.Drawing.Size(39, 20)
        Me.mntEdit.Text = "&Edit"
        'tsmCopy
        Me.tsmCopy.Image = CType(resources.GetObject("tsmCopy.Image"), System.Drawing.Image)
        Me.tsmCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmCopy.Name = "tsmCopy"
        Me.tsmCopy.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.tsmCopy.Size = New System.Drawing.Size(221, 22)
        Me.tsmCopy.Text = "&Copy Graph Image"
        'tsmSaveScreenLayoutDefaults
        Me.tsmSaveScreenLayoutDefaults.Name = "tsmSaveScreenLayoutDefaults"
        Me.tsmSaveScreenLayoutDefaults.Size = New System.Drawing.Size(221, 22)
        Me.tsmSaveScreenLayoutDefaults.Text = "Save Screen Layout Defaults"
        'mntHelp
        Me.mntHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmWhatsNew, Me.tsmHelpContents, Me.tsmHelpIndex, Me.tmsHelp1, Me.tsmAbout})
        Me.mntHelp.Name = "mntHelp"
        Me.mntHelp.Size = New System.Drawing.Size(44, 20)
        Me.mntHelp.Text = "&Help"
        'tsmWhatsNew
        Me.tsmWhatsNew.Image = CType(resources.GetObject("tsmWhatsNew.Image"), System.Drawing.Image)
        Me.tsmWhatsNew.Name = "tsmWhatsNew"
        Me.tsmWhatsNew.Size = New System.Drawing.Size(202, 22)
        Me.tsmWhatsNew.Text = "Plotsy 2 Help"
        'tsmHelpContents
        Me.tsmHelpContents.Image = CType(resources.GetObject("tsmHelpContents.Image"), System.Drawing.Image)
        Me.tsmHelpContents.Name = "tsmHelpContents"
        Me.tsmHelpContents.Size = New System.Drawing.Size(202, 22)
        Me.tsmHelpContents.Text = "Contents (Plotsy 1 Help)"
        'tsmHelpIndex
        Me.tsmHelpIndex.Image = CType(resources.GetObject("tsmHelpIndex.Image"), System.Drawing.Image)
        Me.tsmHelpIndex.Name = "tsmHelpIndex"
        Me.tsmHelpIndex.Size = New System.Drawing.Size(202, 22)
        Me.tsmHelpIndex.Text = "&Index (Plotsy 1 Help)"
        'tmsHelp1
        Me.tmsHelp1.Name = "tmsHelp1"
        Me.tmsHelp1.Size = New System.Drawing.Size(199, 6)
        'tsmAbout
        Me.tsmAbout.Image = CType(resources.GetObject("tsmAbout.Image"), System.Drawing.Image)
        Me.tsmAbout.Name = "tsmAbout"
        Me.tsmAbout.Size = New System.Drawing.Size(202, 22)
        Me.tsmAbout.Text = "&About"
        'tsmNav
        Me.tsmNav.Dock = System.Windows.Forms.DockStyle.None
        Me.tsmNav.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.tsmNav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsnHome, Me.tsnLinear, Me.tsnScattergram, Me.tsnBar, Me.tsnAxisX, Me.tsnAxisY, Me.tsnAxisY2, Me.tsnTitle, Me.tsnLegend, Me.tsnInfo, Me.ToolStripSeparator1, Me.tsbPrint, Me.tsbPrintPreview, Me.tsbPageSetup, Me.ToolStripSeparator2, Me.tsbCopy, Me.ToolStripSeparator3, Me.tsbCustom, Me.tsbSingle, Me.tsbHorz, Me.tsbVert, Me.tsbFour, Me.tsbOverlay, Me.tsbOverlayDS, Me.ToolStripSeparator4, Me.tsbEditStyles, Me.tsbOverlayStyle, Me.cmbLayout, Me.tsbHelp})
        Me.tsmNav.Location = New System.Drawing.Point(3, 24)
        Me.tsmNav.Name = "tsmNav"
        Me.tsmNav.Size = New System.Drawing.Size(1077, 39)
        Me.tsmNav.TabIndex = 8
        'tsnHome
        Me.tsnHome.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnHome.Image = CType(resources.GetObject("tsnHome.Image"), System.Drawing.Image)
        Me.tsnHome.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnHome.Name = "tsnHome"
        Me.tsnHome.Size = New System.Drawing.Size(36, 36)
        Me.tsnHome.ToolTipText = "Navigate Graphs"
        'tsnLinear
        Me.tsnLinear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnLinear.Image = CType(resources.GetObject("tsnLinear.Image"), System.Drawing.Image)
        Me.tsnLinear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnLinear.Name = "tsnLinear"
        Me.tsnLinear.Size = New System.Drawing.Size(36, 36)
        Me.tsnLinear.ToolTipText = "Edit Line/Area Graph"
        'tsnScattergram
        Me.tsnScattergram.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnScattergram.Image = CType(resources.GetObject("tsnScattergram.Image"), System.Drawing.Image)
        Me.tsnScattergram.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnScattergram.Name = "tsnScattergram"
        Me.tsnScattergram.Size = New System.Drawing.Size(36, 36)
        Me.tsnScattergram.ToolTipText = "Edit Scattergram / Bubble"
        'tsnBar
        Me.tsnBar.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnBar.Image = CType(resources.GetObject("tsnBar.Image"), System.Drawing.Image)
        Me.tsnBar.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnBar.Name = "tsnBar"
        Me.tsnBar.Size = New System.Drawing.Size(36, 36)
        Me.tsnBar.ToolTipText = "Edit Bar Graph"
        'tsnAxisX
        Me.tsnAxisX.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnAxisX.Image = CType(resources.GetObject("tsnAxisX.Image"), System.Drawing.Image)
        Me.tsnAxisX.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnAxisX.Name = "tsnAxisX"
        Me.tsnAxisX.Size = New System.Drawing.Size(36, 36)
        Me.tsnAxisX.ToolTipText = "Edit X Axis"
        'tsnAxisY
        Me.tsnAxisY.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnAxisY.Image = CType(resources.GetObject("tsnAxisY.Image"), System.Drawing.Image)
        Me.tsnAxisY.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnAxisY.Name = "tsnAxisY"
        Me.tsnAxisY.Size = New System.Drawing.Size(36, 36)
        Me.tsnAxisY.ToolTipText = "Edit Y Axis"
        'tsnAxisY2
        Me.tsnAxisY2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnAxisY2.Image = CType(resources.GetObject("tsnAxisY2.Image"), System.Drawing.Image)
        Me.tsnAxisY2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnAxisY2.Name = "tsnAxisY2"
        Me.tsnAxisY2.Size = New System.Drawing.Size(36, 36)
        Me.tsnAxisY2.ToolTipText = "Edit Y2 Axis"
        'tsnTitle
        Me.tsnTitle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnTitle.Image = CType(resources.GetObject("tsnTitle.Image"), System.Drawing.Image)
        Me.tsnTitle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnTitle.Name = "tsnTitle"
        Me.tsnTitle.Size = New System.Drawing.Size(36, 36)
        Me.tsnTitle.ToolTipText = "Edit Title"
        'tsnLegend
        Me.tsnLegend.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnLegend.Image = CType(resources.GetObject("tsnLegend.Image"), System.Drawing.Image)
        Me.tsnLegend.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnLegend.Name = "tsnLegend"
        Me.tsnLegend.Size = New System.Drawing.Size(36, 36)
        Me.tsnLegend.ToolTipText = "Edit Legend"
        'tsnInfo
        Me.tsnInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsnInfo.Image = CType(resources.GetObject("tsnInfo.Image"), System.Drawing.Image)
        Me.tsnInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsnInfo.Name = "tsnInfo"
        Me.tsnInfo.Size = New System.Drawing.Size(36, 36)
        Me.tsnInfo.ToolTipText = "View selected points"
        'ToolStripSeparator1
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 39)
        'tsbPrint
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(36, 36)
        Me.tsbPrint.Text = "Print Graph"
        'tsbPrintPreview
        Me.tsbPrintPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrintPreview.Image = CType(resources.GetObject("tsbPrintPreview.Image"), System.Drawing.Image)
        Me.tsbPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrintPreview.Name = "tsbPrintPreview"
        Me.tsbPrintPreview.Size = New System.Drawing.Size(36, 36)
        Me.tsbPrintPreview.Text = "Print Preview"
        'tsbPageSetup
        Me.tsbPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPageSetup.Image = CType(resources.GetObject("tsbPageSetup.Image"), System.Drawing.Image)
        Me.tsbPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPageSetup.Name = "tsbPageSetup"
        Me.tsbPageSetup.Size = New System.Drawing.Size(36, 36)
        Me.tsbPageSetup.Text = "Page Setup"
        'ToolStripSeparator2
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        'tsbCopy
        Me.tsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopy.Image = CType(resources.GetObject("tsbCopy.Image"), System.Drawing.Image)
        Me.tsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopy.Name = "tsbCopy"
        Me.tsbCopy.Size = New System.Drawing.Size(36, 36)
        Me.tsbCopy.Text = "&Copy Graph Image"
        'ToolStripSeparator3
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        'tsbCustom
        Me.tsbCustom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCustom.Image = CType(resources.GetObject("tsbCustom.Image"), System.Drawing.Image)
        Me.tsbCustom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCustom.Name = "tsbCustom"
        Me.tsbCustom.Size = New System.Drawing.Size(36, 36)
        Me.tsbCustom.Text = "Custom Layout"
        'tsbSingle
        Me.tsbSingle.Checked = True
        Me.tsbSingle.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsbSingle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSingle.Image = CType(resources.GetObject("tsbSingle.Image"), System.Drawing.Image)
        Me.tsbSingle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSingle.Name = "tsbSingle"
        Me.tsbSingle.Size = New System.Drawing.Size(36, 36)
        Me.tsbSingle.Text = "Full Screen"
        'tsbHorz
        Me.tsbHorz.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHorz.Image = CType(resources.GetObject("tsbHorz.Image"), System.Drawing.Image)
        Me.tsbHorz.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHorz.Name = "tsbHorz"
        Me.tsbHorz.Size = New System.Drawing.Size(36, 36)
        Me.tsbHorz.Text = "Tile Horizontally"
        'tsbVert
        Me.tsbVert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbVert.Image = CType(resources.GetObject("tsbVert.Image"), System.Drawing.Image)
        Me.tsbVert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbVert.Name = "tsbVert"
        Me.tsbVert.Size = New System.Drawing.Size(36, 36)
        Me.tsbVert.Text = "Tile Vertically"
        'tsbFour
        Me.tsbFour.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbFour.Image = CType(resources.GetObject("tsbFour.Image"), System.Drawing.Image)
        Me.tsbFour.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbFour.Name = "tsbFour"
        Me.tsbFour.Size = New System.Drawing.Size(36, 36)
        Me.tsbFour.Text = "Tile Four"
        'tsbOverlay
        Me.tsbOverlay.CheckOnClick = True
        Me.tsbOverlay.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOverlay.Image = CType(resources.GetObject("tsbOverlay.Image"), System.Drawing.Image)
        Me.tsbOverlay.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOverlay.Name = "tsbOverlay"
        Me.tsbOverlay.Size = New System.Drawing.Size(36, 36)
        Me.tsbOverlay.Text = "Overlay Data Sources"
        'tsbOverlayDS
        Me.tsbOverlayDS.CheckOnClick = True
        Me.tsbOverlayDS.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOverlayDS.Image = CType(resources.GetObject("tsbOverlayDS.Image"), System.Drawing.Image)
        Me.tsbOverlayDS.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOverlayDS.Name = "tsbOverlayDS"
        Me.tsbOverlayDS.Size = New System.Drawing.Size(36, 36)
        Me.tsbOverlayDS.Text = "Overlay Graph Templates"
        'ToolStripSeparator4
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        'tsbEditStyles
        Me.tsbEditStyles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbEditStyles.Image = CType(resources.GetObject("tsbEditStyles.Image"), System.Drawing.Image)
        Me.tsbEditStyles.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbEditStyles.Name = "tsbEditStyles"
        Me.tsbEditStyles.Size = New System.Drawing.Size(36, 36)
        Me.tsbEditStyles.Text = "Edit Styles"
        'tsbOverlayStyle
        Me.tsbOverlayStyle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOverlayStyle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmNone, Me.tsmOpacity, Me.tsmPalette, Me.tsmColour, Me.tsmStyle})
        Me.tsbOverlayStyle.Image = CType(resources.GetObject("tsbOverlayStyle.Image"), System.Drawing.Image)
        Me.tsbOverlayStyle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOverlayStyle.Name = "tsbOverlayStyle"
        Me.tsbOverlayStyle.Size = New System.Drawing.Size(45, 36)
        Me.tsbOverlayStyle.Text = "Edit Overlay Style"
        'tsmNone
        Me.tsmNone.Name = "tsmNone"
        Me.tsmNone.Size = New System.Drawing.Size(115, 22)
        Me.tsmNone.Text = "none"
        'tsmOpacity
        Me.tsmOpacity.Name = "tsmOpacity"
        Me.tsmOpacity.Size = New System.Drawing.Size(115, 22)
        Me.tsmOpacity.Text = "Opacity"
        'tsmPalette
        Me.tsmPalette.Name = "tsmPalette"
        Me.tsmPalette.Size = New System.Drawing.Size(115, 22)
        Me.tsmPalette.Text = "Palette"
        'tsmColour
        Me.tsmColour.Name = "tsmColour"
        Me.tsmColour.Size = New System.Drawing.Size(115, 22)
        Me.tsmColour.Text = "Colour"
        'tsmStyle
        Me.tsmStyle.Name = "tsmStyle"
        Me.tsmStyle.Size = New System.Drawing.Size(115, 22)
        Me.tsmStyle.Text = "Style"
        'cmbLayout
        Me.cmbLayout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLayout.Name = "cmbLayout"
        Me.cmbLayout.Size = New System.Drawing.Size(166, 39)
        Me.cmbLayout.ToolTipText = "Page Layout"
        'tsbHelp
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(36, 36)
        Me.tsbHelp.Text = "He&lp (Plotsy 1)"
        'mnuToolStrip
        Me.mnuToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.mnuToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbSaveGraph, Me.tbs1, Me.tbs2, Me.tsbPanelHide, Me.tsbPanelShow, Me.tbs3, Me.chkGraphOnly, Me.tbs4})
        Me.mnuToolStrip.Location = New System.Drawing.Point(3, 63)
        Me.mnuToolStrip.Name = "mnuToolStrip"
        Me.mnuToolStrip.Size = New System.Drawing.Size(128, 25)
        Me.mnuToolStrip.TabIndex = 7
        Me.mnuToolStrip.Text = "ToolStrip1"
        Me.mnuToolStrip.Visible = False
        'tsbSaveGraph
        Me.tsbSaveGraph.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSaveGraph.Image = CType(resources.GetObject("tsbSaveGraph.Image"), System.Drawing.Image)
        Me.tsbSaveGraph.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSaveGraph.Name = "tsbSaveGraph"
        Me.tsbSaveGraph.Size = New System.Drawing.Size(23, 22)
        Me.tsbSaveGraph.Text = "Save Graph"
        'tbs1
        Me.tbs1.Name = "tbs1"
        Me.tbs1.Size = New System.Drawing.Size(6, 25)
        'tbs2
        Me.tbs2.Name = "tbs2"
        Me.tbs2.Size = New System.Drawing.Size(6, 25)
        'tsbPanelHide
        Me.tsbPanelHide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPanelHide.Image = CType(resources.GetObject("tsbPanelHide.Image"), System.Drawing.Image)
        Me.tsbPanelHide.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPanelHide.Name = "tsbPanelHide"
        Me.tsbPanelHide.Size = New System.Drawing.Size(23, 22)
        Me.tsbPanelHide.Text = "Hide Panel"
        'tsbPanelShow
        Me.tsbPanelShow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPanelShow.Image = CType(resources.GetObject("tsbPanelShow.Image"), System.Drawing.Image)
        Me.tsbPanelShow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPanelShow.Name = "tsbPanelShow"
        Me.tsbPanelShow.Overflow = System.Windows.Forms.ToolStripItemOverflow.Never
        Me.tsbPanelShow.Size = New System.Drawing.Size(23, 22)
        Me.tsbPanelShow.Text = "Show Panel"
        Me.tsbPanelShow.Visible = False
        'tbs3
        Me.tbs3.Name = "tbs3"
        Me.tbs3.Size = New System.Drawing.Size(6, 25)
        'chkGraphOnly
        Me.chkGraphOnly.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.chkGraphOnly.Image = CType(resources.GetObject("chkGraphOnly.Image"), System.Drawing.Image)
        Me.chkGraphOnly.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.chkGraphOnly.Name = "chkGraphOnly"
        Me.chkGraphOnly.Size = New System.Drawing.Size(23, 22)
        Me.chkGraphOnly.Text = "Graph Only"
        Me.chkGraphOnly.Visible = False
        'tbs4
        Me.tbs4.Name = "tbs4"
        Me.tbs4.Size = New System.Drawing.Size(6, 25)
        'imgTab
        Me.imgTab.ImageStream = CType(resources.GetObject("imgTab.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgTab.TransparentColor = System.Drawing.Color.Transparent
        Me.imgTab.Images.SetKeyName(0, "bar.png")
        Me.imgTab.Images.SetKeyName(1, "home.png")
        Me.imgTab.Images.SetKeyName(2, "info.png")
        Me.imgTab.Images.SetKeyName(3, "legend.png")
        Me.imgTab.Images.SetKeyName(4, "line.png")
        Me.imgTab.Images.SetKeyName(5, "scatter.png")
        Me.imgTab.Images.SetKeyName(6, "title2.png")
        Me.imgTab.Images.SetKeyName(7, "xaxis.png")
        Me.imgTab.Images.SetKeyName(8, "yaxis.png")
        Me.imgTab.Images.SetKeyName(9, "yaxis2.png")
        'diaPageSetup
        Me.diaPageSetup.Document = Me.docPrint
        'hlp
        Me.hlp.HelpNamespace = ""
        'diaPrint
        Me.diaPrint.Document = Me.docPrint
        Me.diaPrint.UseEXDialog = True
        'diaPrintPreview
        Me.diaPrintPreview.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.diaPrintPreview.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.diaPrintPreview.ClientSize = New System.Drawing.Size(400, 300)
        Me.diaPrintPreview.Document = Me.docPrint
        Me.diaPrintPreview.Enabled = True
        Me.diaPrintPreview.Icon = CType(resources.GetObject("diaPrintPreview.Icon"), System.Drawing.Icon)
        Me.diaPrintPreview.Name = "PrintPreviewDialog1"
        Me.diaPrintPreview.UseAntiAlias = True
        Me.diaPrintPreview.Visible = False
        'frmPlotsy2
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1483, 922)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MinimumSize = New System.Drawing.Size(847, 580)
        Me.Name = "frmPlotsy2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Plotsy 2"
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tabs.ResumeLayout(False)
        Me.tabNav.ResumeLayout(False)
        Me.splitDS.Panel1.ResumeLayout(False)
        Me.splitDS.Panel2.ResumeLayout(False)
        CType(Me.splitDS, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitDS.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.grpRun.ResumeLayout(False)
        Me.grpRun.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.grpOverlay.ResumeLayout(False)
        Me.grpOverlay.PerformLayout()
        CType(Me.traOvOpacity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLinear.ResumeLayout(False)
        Me.grpThemeEdit.ResumeLayout(False)
        Me.grpThemeEdit.PerformLayout()
        CType(Me.numThemeSymbolSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpRowFilter.ResumeLayout(False)
        Me.grpLine.ResumeLayout(False)
        Me.grpLine.PerformLayout()
        Me.grpColumns.ResumeLayout(False)
        Me.tabScattergram.ResumeLayout(False)
        Me.grpPoint.ResumeLayout(False)
        Me.grpPoint.PerformLayout()
        Me.tabBar.ResumeLayout(False)
        Me.grpBar.ResumeLayout(False)
        Me.grpBar.PerformLayout()
        Me.grpTheme.ResumeLayout(False)
        Me.tabAxis.ResumeLayout(False)
        Me.pnlAXIS.ResumeLayout(False)
        Me.grpAxisSize.ResumeLayout(False)
        Me.grpAxisSize.PerformLayout()
        CType(Me.numAxisSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAxisScale.ResumeLayout(False)
        Me.grpAxisScale.PerformLayout()
        CType(Me.numScaleMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numScaleMax, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAxisGrid.ResumeLayout(False)
        Me.grpAxisGrid.PerformLayout()
        CType(Me.numTickSizeRight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numTickSizeLeft, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAxislabels.ResumeLayout(False)
        Me.grpAxislabels.PerformLayout()
        CType(Me.numScaleStep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAxisTitle.ResumeLayout(False)
        Me.grpAxisTitle.PerformLayout()
        Me.tabTitle.ResumeLayout(False)
        Me.grpInfo.ResumeLayout(False)
        Me.grpInfo.PerformLayout()
        Me.grpTitle.ResumeLayout(False)
        Me.grpTitle.PerformLayout()
        CType(Me.numTitleHeight, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabLegend.ResumeLayout(False)
        Me.grpLegend.ResumeLayout(False)
        Me.grpLegend.PerformLayout()
        CType(Me.numLegType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLegSpace, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLegHdrHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLegTitleWidth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLegRowHt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLegLabelWidth, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabInfo.ResumeLayout(False)
        Me.tabInfo.PerformLayout()
        CType(Me.datInfo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tsmNav.ResumeLayout(False)
        Me.tsmNav.PerformLayout()
        Me.mnuToolStrip.ResumeLayout(False)
        Me.mnuToolStrip.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
