Partial Class frmSiteTools
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSiteTools))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.splMain = New System.Windows.Forms.SplitContainer()
        Me.tabsMain = New System.Windows.Forms.TabControl()
        Me.tabCalc = New System.Windows.Forms.TabPage()
        Me.grpCalculatorOut = New System.Windows.Forms.GroupBox()
        Me.lstConversions = New System.Windows.Forms.ListBox()
        Me.lblOut1 = New System.Windows.Forms.Label()
        Me.lblOut4 = New System.Windows.Forms.Label()
        Me.txtOut1 = New System.Windows.Forms.TextBox()
        Me.lblOut2 = New System.Windows.Forms.Label()
        Me.txtOut2 = New System.Windows.Forms.TextBox()
        Me.txtOut3 = New System.Windows.Forms.TextBox()
        Me.lblOut3 = New System.Windows.Forms.Label()
        Me.grpCalculatorIn = New System.Windows.Forms.GroupBox()
        Me.txtVar3 = New System.Windows.Forms.TextBox()
        Me.lblVar3 = New System.Windows.Forms.Label()
        Me.chkConvert = New System.Windows.Forms.CheckBox()
        Me.txtVar2 = New System.Windows.Forms.TextBox()
        Me.lblVar2 = New System.Windows.Forms.Label()
        Me.txtVar1 = New System.Windows.Forms.TextBox()
        Me.lblVar1 = New System.Windows.Forms.Label()
        Me.tabTable = New System.Windows.Forms.TabPage()
        Me.grpMethod = New System.Windows.Forms.GroupBox()
        Me.chkY2BH = New System.Windows.Forms.CheckBox()
        Me.optAgeTotal = New System.Windows.Forms.RadioButton()
        Me.cmbMethod = New System.Windows.Forms.ComboBox()
        Me.lblMethod = New System.Windows.Forms.Label()
        Me.optAgeBH = New System.Windows.Forms.RadioButton()
        Me.grpCalc = New System.Windows.Forms.GroupBox()
        Me.lblFromFileSeedlingHeight = New System.Windows.Forms.Label()
        Me.lblFromFileSeedlingAge = New System.Windows.Forms.Label()
        Me.lblFromFileLocation = New System.Windows.Forms.Label()
        Me.lblFromFileRegen = New System.Windows.Forms.Label()
        Me.txtSeedlingAge = New System.Windows.Forms.TextBox()
        Me.txtSeedlingHeight = New System.Windows.Forms.TextBox()
        Me.lblLocation = New System.Windows.Forms.Label()
        Me.lblSeedlingAge = New System.Windows.Forms.Label()
        Me.cmbLocation = New System.Windows.Forms.ComboBox()
        Me.lblSeedlingHeight = New System.Windows.Forms.Label()
        Me.lblRegen = New System.Windows.Forms.Label()
        Me.cmbRegen = New System.Windows.Forms.ComboBox()
        Me.grpAxis = New System.Windows.Forms.GroupBox()
        Me.cmdSwapZY = New System.Windows.Forms.Button()
        Me.cmdSwapZX = New System.Windows.Forms.Button()
        Me.cmdSwapXY = New System.Windows.Forms.Button()
        Me.cmbAxisZ = New System.Windows.Forms.ComboBox()
        Me.lblAxisZ = New System.Windows.Forms.Label()
        Me.cmdAxisYRemove = New System.Windows.Forms.Button()
        Me.cmdAxisYEdit = New System.Windows.Forms.Button()
        Me.cmdAxisYAdd = New System.Windows.Forms.Button()
        Me.cmdAxisXRemove = New System.Windows.Forms.Button()
        Me.cmdAxisXEdit = New System.Windows.Forms.Button()
        Me.cmdAxisXAdd = New System.Windows.Forms.Button()
        Me.lstAxisY = New System.Windows.Forms.CheckedListBox()
        Me.cmsAxis = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuAxisAdd = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAxisEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAxisRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblAxisY = New System.Windows.Forms.Label()
        Me.lstAxisX = New System.Windows.Forms.CheckedListBox()
        Me.lblAxisX = New System.Windows.Forms.Label()
        Me.grpSpecies = New System.Windows.Forms.GroupBox()
        Me.optSpeciesAll = New System.Windows.Forms.RadioButton()
        Me.optSpeciesAdvanced = New System.Windows.Forms.RadioButton()
        Me.optSpeciesCommon = New System.Windows.Forms.RadioButton()
        Me.pnlBasic = New System.Windows.Forms.Panel()
        Me.cmdEditSpecAssign = New System.Windows.Forms.Button()
        Me.cmbAllSpecies = New System.Windows.Forms.ComboBox()
        Me.cmdNotes2 = New System.Windows.Forms.Button()
        Me.txtDevelopedFor = New System.Windows.Forms.TextBox()
        Me.lblSICruve2 = New System.Windows.Forms.Label()
        Me.lblDevelopedFor2 = New System.Windows.Forms.Label()
        Me.cmdNotesGI2 = New System.Windows.Forms.Button()
        Me.lblSpecies2 = New System.Windows.Forms.Label()
        Me.lblGICurve2 = New System.Windows.Forms.Label()
        Me.txtCurveGI = New System.Windows.Forms.TextBox()
        Me.txtCurve = New System.Windows.Forms.TextBox()
        Me.pnlAdvanced = New System.Windows.Forms.Panel()
        Me.lblGIcurve = New System.Windows.Forms.Label()
        Me.cmbSpecies = New System.Windows.Forms.ComboBox()
        Me.cmbCurveGI = New System.Windows.Forms.ComboBox()
        Me.chkRecommend = New System.Windows.Forms.CheckBox()
        Me.cmdNotesGI = New System.Windows.Forms.Button()
        Me.chkRecommendGI = New System.Windows.Forms.CheckBox()
        Me.lblSICurve = New System.Windows.Forms.Label()
        Me.cmbCurve = New System.Windows.Forms.ComboBox()
        Me.lblDevelopedFor = New System.Windows.Forms.Label()
        Me.cmdNotes = New System.Windows.Forms.Button()
        Me.tabBatch = New System.Windows.Forms.TabPage()
        Me.chkMultipleFiles = New System.Windows.Forms.CheckBox()
        Me.grpTemplate = New System.Windows.Forms.GroupBox()
        Me.cmdTemplate = New System.Windows.Forms.Button()
        Me.lblTemplate = New System.Windows.Forms.Label()
        Me.grpOutput = New System.Windows.Forms.GroupBox()
        Me.chkColumnHeaders = New System.Windows.Forms.CheckBox()
        Me.chkFileHeader = New System.Windows.Forms.CheckBox()
        Me.lblFormat = New System.Windows.Forms.Label()
        Me.txtDelimOther = New System.Windows.Forms.TextBox()
        Me.cmbDelim = New System.Windows.Forms.ComboBox()
        Me.cmdOutputEdit = New System.Windows.Forms.Button()
        Me.lstOutput = New System.Windows.Forms.CheckedListBox()
        Me.cmdUp = New System.Windows.Forms.Button()
        Me.cmdBottom = New System.Windows.Forms.Button()
        Me.cmdDown = New System.Windows.Forms.Button()
        Me.cmdTop = New System.Windows.Forms.Button()
        Me.chkFixed = New System.Windows.Forms.CheckBox()
        Me.grpFiles = New System.Windows.Forms.GroupBox()
        Me.cmdFilesDelete = New System.Windows.Forms.Button()
        Me.cmdOutputAll = New System.Windows.Forms.Button()
        Me.lsvBatch = New System.Windows.Forms.ListView()
        Me.colInput = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colOutput = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.colStatus = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.cmdProcessAll = New System.Windows.Forms.Button()
        Me.cmdFilesAdd = New System.Windows.Forms.Button()
        Me.grpFilename = New System.Windows.Forms.GroupBox()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.cmdOutput = New System.Windows.Forms.Button()
        Me.cmdPaste = New System.Windows.Forms.Button()
        Me.cmdFile = New System.Windows.Forms.Button()
        Me.lblRowsInfo = New System.Windows.Forms.Label()
        Me.lblOutputFilename = New System.Windows.Forms.Label()
        Me.lblProcess = New System.Windows.Forms.Label()
        Me.txtPreview = New System.Windows.Forms.TextBox()
        Me.picReport = New System.Windows.Forms.PictureBox()
        Me.cmsReport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mncReportPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncReportSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncReportSaveCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncReportPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncReportPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncCopyAsImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportBTH = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRecent = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem9 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmCopyImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mntPreferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuEditAllSpeciesList = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveDefaults = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOutputPreferences = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReportsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmReportPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmReportSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmReportCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmSINDEXLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmAbout = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbNew = New System.Windows.Forms.ToolStripButton()
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPage = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrintPreview = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopyReport = New System.Windows.Forms.ToolStripButton()
        Me.tsbPlotsy = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.imgMsg = New System.Windows.Forms.ImageList(Me.components)
        Me.diaPrint = New System.Windows.Forms.PrintDialog()
        Me.prnTable = New System.Drawing.Printing.PrintDocument()
        Me.diaPageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.timRefresh = New System.Windows.Forms.Timer(Me.components)
        Me.diaOpen = New System.Windows.Forms.OpenFileDialog()
        Me.HelpProvider = New System.Windows.Forms.HelpProvider()
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.tsmGuide = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splMain.Panel1.SuspendLayout()
        Me.splMain.Panel2.SuspendLayout()
        Me.splMain.SuspendLayout()
        Me.tabsMain.SuspendLayout()
        Me.tabCalc.SuspendLayout()
        Me.grpCalculatorOut.SuspendLayout()
        Me.grpCalculatorIn.SuspendLayout()
        Me.tabTable.SuspendLayout()
        Me.grpMethod.SuspendLayout()
        Me.grpCalc.SuspendLayout()
        Me.grpAxis.SuspendLayout()
        Me.cmsAxis.SuspendLayout()
        Me.grpSpecies.SuspendLayout()
        Me.pnlBasic.SuspendLayout()
        Me.pnlAdvanced.SuspendLayout()
        Me.tabBatch.SuspendLayout()
        Me.grpTemplate.SuspendLayout()
        Me.grpOutput.SuspendLayout()
        Me.grpFiles.SuspendLayout()
        Me.grpFilename.SuspendLayout()
        CType(Me.picReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsReport.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        'ToolStripContainer1
        'ToolStripContainer1.BottomToolStripPanel
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.StatusStrip1)
        'ToolStripContainer1.ContentPanel
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.splMain)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(984, 664)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(984, 735)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        'ToolStripContainer1.TopToolStripPanel
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.MenuStrip1)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.ToolStrip1)
        'StatusStrip1
        Me.StatusStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 0)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(984, 22)
        Me.StatusStrip1.TabIndex = 0
        'lblStatus
        Me.lblStatus.AutoSize = False
        Me.lblStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStatus.ImageTransparentColor = System.Drawing.Color.White
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(400, 17)
        Me.lblStatus.Text = "..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        'splMain
        Me.splMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.splMain.Location = New System.Drawing.Point(0, 0)
        Me.splMain.Name = "splMain"
        'splMain.Panel1
        Me.splMain.Panel1.Controls.Add(Me.tabsMain)
        'splMain.Panel2
        Me.splMain.Panel2.AutoScroll = True
        Me.splMain.Panel2.BackColor = System.Drawing.Color.White
        Me.splMain.Panel2.Controls.Add(Me.txtPreview)
        Me.splMain.Panel2.Controls.Add(Me.picReport)
        Me.splMain.Size = New System.Drawing.Size(984, 664)
        Me.splMain.SplitterDistance = 403
        Me.splMain.TabIndex = 6
        'tabsMain
        Me.tabsMain.Controls.Add(Me.tabCalc)
        Me.tabsMain.Controls.Add(Me.tabTable)
        Me.tabsMain.Controls.Add(Me.tabBatch)
        Me.tabsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HelpProvider.SetHelpKeyword(Me.tabsMain, "/SiteTools/Getting_Started/Main_Screen_Overview.htm")
        Me.HelpProvider.SetHelpNavigator(Me.tabsMain, System.Windows.Forms.HelpNavigator.Topic)
        Me.tabsMain.Location = New System.Drawing.Point(0, 0)
        Me.tabsMain.Name = "tabsMain"
        Me.tabsMain.Padding = New System.Drawing.Point(20, 6)
        Me.tabsMain.SelectedIndex = 0
        Me.HelpProvider.SetShowHelp(Me.tabsMain, True)
        Me.tabsMain.Size = New System.Drawing.Size(403, 664)
        Me.tabsMain.TabIndex = 0
        'tabCalc
        Me.tabCalc.Controls.Add(Me.grpCalculatorOut)
        Me.tabCalc.Controls.Add(Me.grpCalculatorIn)
        Me.tabCalc.Location = New System.Drawing.Point(4, 28)
        Me.tabCalc.Name = "tabCalc"
        Me.tabCalc.Size = New System.Drawing.Size(395, 632)
        Me.tabCalc.TabIndex = 3
        Me.tabCalc.Text = "Calculator"
        Me.tabCalc.UseVisualStyleBackColor = True
        'grpCalculatorOut
        Me.grpCalculatorOut.Controls.Add(Me.lstConversions)
        Me.grpCalculatorOut.Controls.Add(Me.lblOut1)
        Me.grpCalculatorOut.Controls.Add(Me.lblOut4)
        Me.grpCalculatorOut.Controls.Add(Me.txtOut1)
        Me.grpCalculatorOut.Controls.Add(Me.lblOut2)
        Me.grpCalculatorOut.Controls.Add(Me.txtOut2)
        Me.grpCalculatorOut.Controls.Add(Me.txtOut3)
        Me.grpCalculatorOut.Controls.Add(Me.lblOut3)
        Me.grpCalculatorOut.ForeColor = System.Drawing.Color.Blue
        Me.HelpProvider.SetHelpKeyword(Me.grpCalculatorOut, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.grpCalculatorOut, System.Windows.Forms.HelpNavigator.Topic)
        Me.grpCalculatorOut.Location = New System.Drawing.Point(199, 455)
        Me.grpCalculatorOut.Name = "grpCalculatorOut"
        Me.HelpProvider.SetShowHelp(Me.grpCalculatorOut, True)
        Me.grpCalculatorOut.Size = New System.Drawing.Size(190, 179)
        Me.grpCalculatorOut.TabIndex = 8
        Me.grpCalculatorOut.TabStop = False
        Me.grpCalculatorOut.Text = "Output"
        'lstConversions
        Me.lstConversions.BackColor = System.Drawing.SystemColors.Info
        Me.lstConversions.FormattingEnabled = True
        Me.lstConversions.Location = New System.Drawing.Point(9, 117)
        Me.lstConversions.Name = "lstConversions"
        Me.lstConversions.Size = New System.Drawing.Size(175, 56)
        Me.lstConversions.TabIndex = 15
        Me.lstConversions.Visible = False
        'lblOut1
        Me.lblOut1.AutoSize = True
        Me.lblOut1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblOut1, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblOut1, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblOut1.Location = New System.Drawing.Point(6, 22)
        Me.lblOut1.Name = "lblOut1"
        Me.HelpProvider.SetShowHelp(Me.lblOut1, True)
        Me.lblOut1.Size = New System.Drawing.Size(58, 13)
        Me.lblOut1.TabIndex = 4
        Me.lblOut1.Text = "Height (m):"
        'lblOut4
        Me.lblOut4.AutoSize = True
        Me.lblOut4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblOut4, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblOut4, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblOut4.Location = New System.Drawing.Point(6, 102)
        Me.lblOut4.Name = "lblOut4"
        Me.HelpProvider.SetShowHelp(Me.lblOut4, True)
        Me.lblOut4.Size = New System.Drawing.Size(165, 13)
        Me.lblOut4.TabIndex = 14
        Me.lblOut4.Text = "Species Conversions - Site Index:"
        Me.lblOut4.Visible = False
        'txtOut1
        Me.txtOut1.BackColor = System.Drawing.SystemColors.Info
        Me.HelpProvider.SetHelpKeyword(Me.txtOut1, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtOut1, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtOut1.Location = New System.Drawing.Point(132, 19)
        Me.txtOut1.Name = "txtOut1"
        Me.txtOut1.ReadOnly = True
        Me.HelpProvider.SetShowHelp(Me.txtOut1, True)
        Me.txtOut1.Size = New System.Drawing.Size(52, 20)
        Me.txtOut1.TabIndex = 5
        Me.txtOut1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'lblOut2
        Me.lblOut2.AutoSize = True
        Me.lblOut2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblOut2, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblOut2, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblOut2.Location = New System.Drawing.Point(6, 48)
        Me.lblOut2.Name = "lblOut2"
        Me.HelpProvider.SetShowHelp(Me.lblOut2, True)
        Me.lblOut2.Size = New System.Drawing.Size(86, 13)
        Me.lblOut2.TabIndex = 6
        Me.lblOut2.Text = "Years to bh (yrs):"
        'txtOut2
        Me.txtOut2.BackColor = System.Drawing.SystemColors.Info
        Me.HelpProvider.SetHelpKeyword(Me.txtOut2, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtOut2, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtOut2.Location = New System.Drawing.Point(132, 45)
        Me.txtOut2.Name = "txtOut2"
        Me.txtOut2.ReadOnly = True
        Me.HelpProvider.SetShowHelp(Me.txtOut2, True)
        Me.txtOut2.Size = New System.Drawing.Size(52, 20)
        Me.txtOut2.TabIndex = 7
        Me.txtOut2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'txtOut3
        Me.txtOut3.BackColor = System.Drawing.SystemColors.Info
        Me.HelpProvider.SetHelpKeyword(Me.txtOut3, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtOut3, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtOut3.Location = New System.Drawing.Point(132, 71)
        Me.txtOut3.Name = "txtOut3"
        Me.txtOut3.ReadOnly = True
        Me.HelpProvider.SetShowHelp(Me.txtOut3, True)
        Me.txtOut3.Size = New System.Drawing.Size(52, 20)
        Me.txtOut3.TabIndex = 9
        Me.txtOut3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'lblOut3
        Me.lblOut3.AutoSize = True
        Me.lblOut3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblOut3, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblOut3, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblOut3.Location = New System.Drawing.Point(6, 74)
        Me.lblOut3.Name = "lblOut3"
        Me.HelpProvider.SetShowHelp(Me.lblOut3, True)
        Me.lblOut3.Size = New System.Drawing.Size(118, 13)
        Me.lblOut3.TabIndex = 8
        Me.lblOut3.Text = "Breast Height Age (yrs):"
        'grpCalculatorIn
        Me.grpCalculatorIn.Controls.Add(Me.txtVar3)
        Me.grpCalculatorIn.Controls.Add(Me.lblVar3)
        Me.grpCalculatorIn.Controls.Add(Me.chkConvert)
        Me.grpCalculatorIn.Controls.Add(Me.txtVar2)
        Me.grpCalculatorIn.Controls.Add(Me.lblVar2)
        Me.grpCalculatorIn.Controls.Add(Me.txtVar1)
        Me.grpCalculatorIn.Controls.Add(Me.lblVar1)
        Me.grpCalculatorIn.ForeColor = System.Drawing.Color.Blue
        Me.HelpProvider.SetHelpKeyword(Me.grpCalculatorIn, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.grpCalculatorIn, System.Windows.Forms.HelpNavigator.Topic)
        Me.grpCalculatorIn.Location = New System.Drawing.Point(3, 455)
        Me.grpCalculatorIn.Name = "grpCalculatorIn"
        Me.HelpProvider.SetShowHelp(Me.grpCalculatorIn, True)
        Me.grpCalculatorIn.Size = New System.Drawing.Size(190, 179)
        Me.grpCalculatorIn.TabIndex = 7
        Me.grpCalculatorIn.TabStop = False
        Me.grpCalculatorIn.Text = "Input"
        'txtVar3
        Me.HelpProvider.SetHelpKeyword(Me.txtVar3, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtVar3, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtVar3.Location = New System.Drawing.Point(132, 71)
        Me.txtVar3.Name = "txtVar3"
        Me.HelpProvider.SetShowHelp(Me.txtVar3, True)
        Me.txtVar3.Size = New System.Drawing.Size(52, 20)
        Me.txtVar3.TabIndex = 17
        Me.txtVar3.Text = "5"
        Me.txtVar3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'lblVar3
        Me.lblVar3.AutoSize = True
        Me.lblVar3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblVar3, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblVar3, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblVar3.Location = New System.Drawing.Point(5, 74)
        Me.lblVar3.Name = "lblVar3"
        Me.HelpProvider.SetShowHelp(Me.lblVar3, True)
        Me.lblVar3.Size = New System.Drawing.Size(86, 13)
        Me.lblVar3.TabIndex = 16
        Me.lblVar3.Text = "Years to bh (yrs):"
        'chkConvert
        Me.chkConvert.AutoSize = True
        Me.chkConvert.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.chkConvert, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.chkConvert, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkConvert.Location = New System.Drawing.Point(8, 117)
        Me.chkConvert.Name = "chkConvert"
        Me.HelpProvider.SetShowHelp(Me.chkConvert, True)
        Me.chkConvert.Size = New System.Drawing.Size(172, 17)
        Me.chkConvert.TabIndex = 15
        Me.chkConvert.Text = "Calculate Species Conversions"
        Me.chkConvert.UseVisualStyleBackColor = True
        'txtVar2
        Me.HelpProvider.SetHelpKeyword(Me.txtVar2, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtVar2, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtVar2.Location = New System.Drawing.Point(132, 19)
        Me.txtVar2.Name = "txtVar2"
        Me.HelpProvider.SetShowHelp(Me.txtVar2, True)
        Me.txtVar2.Size = New System.Drawing.Size(52, 20)
        Me.txtVar2.TabIndex = 1
        Me.txtVar2.Text = "25"
        Me.txtVar2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'lblVar2
        Me.lblVar2.AutoSize = True
        Me.lblVar2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblVar2, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblVar2, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblVar2.Location = New System.Drawing.Point(6, 22)
        Me.lblVar2.Name = "lblVar2"
        Me.HelpProvider.SetShowHelp(Me.lblVar2, True)
        Me.lblVar2.Size = New System.Drawing.Size(57, 13)
        Me.lblVar2.TabIndex = 0
        Me.lblVar2.Text = "Site Index:"
        'txtVar1
        Me.HelpProvider.SetHelpKeyword(Me.txtVar1, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtVar1, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtVar1.Location = New System.Drawing.Point(132, 45)
        Me.txtVar1.Name = "txtVar1"
        Me.HelpProvider.SetShowHelp(Me.txtVar1, True)
        Me.txtVar1.Size = New System.Drawing.Size(52, 20)
        Me.txtVar1.TabIndex = 3
        Me.txtVar1.Text = "50"
        Me.txtVar1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        'lblVar1
        Me.lblVar1.AutoSize = True
        Me.lblVar1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblVar1, "/SiteTools/Interactive/Calculator_mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblVar1, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblVar1.Location = New System.Drawing.Point(6, 48)
        Me.lblVar1.Name = "lblVar1"
        Me.HelpProvider.SetShowHelp(Me.lblVar1, True)
        Me.lblVar1.Size = New System.Drawing.Size(118, 13)
        Me.lblVar1.TabIndex = 2
        Me.lblVar1.Text = "Breast Height Age (yrs):"
        'tabTable
        Me.tabTable.AutoScroll = True
        Me.tabTable.Controls.Add(Me.grpMethod)
        Me.tabTable.Controls.Add(Me.grpCalc)
        Me.tabTable.Controls.Add(Me.grpAxis)
        Me.tabTable.Controls.Add(Me.grpSpecies)
        Me.tabTable.Location = New System.Drawing.Point(4, 28)
        Me.tabTable.Name = "tabTable"
        Me.tabTable.Padding = New System.Windows.Forms.Padding(3)
        Me.tabTable.Size = New System.Drawing.Size(395, 632)
        Me.tabTable.TabIndex = 0
        Me.tabTable.Text = "Table"
        Me.tabTable.UseVisualStyleBackColor = True
        'grpMethod
        Me.grpMethod.Controls.Add(Me.chkY2BH)
        Me.grpMethod.Controls.Add(Me.optAgeTotal)
        Me.grpMethod.Controls.Add(Me.cmbMethod)
        Me.grpMethod.Controls.Add(Me.lblMethod)
        Me.grpMethod.Controls.Add(Me.optAgeBH)
        Me.grpMethod.ForeColor = System.Drawing.Color.Blue
        Me.grpMethod.Location = New System.Drawing.Point(3, 376)
        Me.grpMethod.Name = "grpMethod"
        Me.grpMethod.Size = New System.Drawing.Size(384, 73)
        Me.grpMethod.TabIndex = 10
        Me.grpMethod.TabStop = False
        Me.grpMethod.Text = "Method"
        'chkY2BH
        Me.chkY2BH.AutoSize = True
        Me.chkY2BH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.chkY2BH, "/SiteTools/Interactive/Method.htm")
        Me.HelpProvider.SetHelpNavigator(Me.chkY2BH, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkY2BH.Location = New System.Drawing.Point(321, 47)
        Me.chkY2BH.Name = "chkY2BH"
        Me.HelpProvider.SetShowHelp(Me.chkY2BH, True)
        Me.chkY2BH.Size = New System.Drawing.Size(54, 17)
        Me.chkY2BH.TabIndex = 4
        Me.chkY2BH.Text = "Y2BH"
        Me.chkY2BH.UseVisualStyleBackColor = True
        'optAgeTotal
        Me.optAgeTotal.AutoSize = True
        Me.optAgeTotal.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.optAgeTotal, "/SiteTools/Interactive/Method.htm")
        Me.HelpProvider.SetHelpNavigator(Me.optAgeTotal, System.Windows.Forms.HelpNavigator.Topic)
        Me.optAgeTotal.Location = New System.Drawing.Point(185, 45)
        Me.optAgeTotal.Name = "optAgeTotal"
        Me.HelpProvider.SetShowHelp(Me.optAgeTotal, True)
        Me.optAgeTotal.Size = New System.Drawing.Size(125, 17)
        Me.optAgeTotal.TabIndex = 3
        Me.optAgeTotal.Text = "Total age (from seed)"
        Me.optAgeTotal.UseVisualStyleBackColor = True
        'cmbMethod
        Me.cmbMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbMethod.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.cmbMethod, "/SiteTools/Interactive/Method.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmbMethod, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbMethod.Location = New System.Drawing.Point(71, 21)
        Me.cmbMethod.Name = "cmbMethod"
        Me.HelpProvider.SetShowHelp(Me.cmbMethod, True)
        Me.cmbMethod.Size = New System.Drawing.Size(295, 21)
        Me.cmbMethod.TabIndex = 1
        'lblMethod
        Me.lblMethod.AutoSize = True
        Me.lblMethod.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblMethod, "/SiteTools/Interactive/Method.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblMethod, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblMethod.Location = New System.Drawing.Point(6, 24)
        Me.lblMethod.Name = "lblMethod"
        Me.HelpProvider.SetShowHelp(Me.lblMethod, True)
        Me.lblMethod.Size = New System.Drawing.Size(46, 13)
        Me.lblMethod.TabIndex = 0
        Me.lblMethod.Text = "Method:"
        'optAgeBH
        Me.optAgeBH.AutoSize = True
        Me.optAgeBH.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.optAgeBH, "/SiteTools/Interactive/Method.htm")
        Me.HelpProvider.SetHelpNavigator(Me.optAgeBH, System.Windows.Forms.HelpNavigator.Topic)
        Me.optAgeBH.Location = New System.Drawing.Point(71, 45)
        Me.optAgeBH.Name = "optAgeBH"
        Me.HelpProvider.SetShowHelp(Me.optAgeBH, True)
        Me.optAgeBH.Size = New System.Drawing.Size(108, 17)
        Me.optAgeBH.TabIndex = 2
        Me.optAgeBH.Text = "Breast height age"
        Me.optAgeBH.UseVisualStyleBackColor = True
        'grpCalc
        Me.grpCalc.Controls.Add(Me.lblFromFileSeedlingHeight)
        Me.grpCalc.Controls.Add(Me.lblFromFileSeedlingAge)
        Me.grpCalc.Controls.Add(Me.lblFromFileLocation)
        Me.grpCalc.Controls.Add(Me.lblFromFileRegen)
        Me.grpCalc.Controls.Add(Me.txtSeedlingAge)
        Me.grpCalc.Controls.Add(Me.txtSeedlingHeight)
        Me.grpCalc.Controls.Add(Me.lblLocation)
        Me.grpCalc.Controls.Add(Me.lblSeedlingAge)
        Me.grpCalc.Controls.Add(Me.cmbLocation)
        Me.grpCalc.Controls.Add(Me.lblSeedlingHeight)
        Me.grpCalc.Controls.Add(Me.lblRegen)
        Me.grpCalc.Controls.Add(Me.cmbRegen)
        Me.grpCalc.ForeColor = System.Drawing.Color.Blue
        Me.HelpProvider.SetHelpKeyword(Me.grpCalc, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.grpCalc, System.Windows.Forms.HelpNavigator.Topic)
        Me.grpCalc.Location = New System.Drawing.Point(3, 236)
        Me.grpCalc.Name = "grpCalc"
        Me.HelpProvider.SetShowHelp(Me.grpCalc, True)
        Me.grpCalc.Size = New System.Drawing.Size(384, 134)
        Me.grpCalc.TabIndex = 3
        Me.grpCalc.TabStop = False
        Me.grpCalc.Text = "Calculation Settings"
        'lblFromFileSeedlingHeight
        Me.lblFromFileSeedlingHeight.AutoSize = True
        Me.lblFromFileSeedlingHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblFromFileSeedlingHeight, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblFromFileSeedlingHeight, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblFromFileSeedlingHeight.Location = New System.Drawing.Point(107, 104)
        Me.lblFromFileSeedlingHeight.Name = "lblFromFileSeedlingHeight"
        Me.HelpProvider.SetShowHelp(Me.lblFromFileSeedlingHeight, True)
        Me.lblFromFileSeedlingHeight.Size = New System.Drawing.Size(49, 13)
        Me.lblFromFileSeedlingHeight.TabIndex = 27
        Me.lblFromFileSeedlingHeight.Text = "From File"
        Me.lblFromFileSeedlingHeight.Visible = False
        'lblFromFileSeedlingAge
        Me.lblFromFileSeedlingAge.AutoSize = True
        Me.lblFromFileSeedlingAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblFromFileSeedlingAge, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblFromFileSeedlingAge, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblFromFileSeedlingAge.Location = New System.Drawing.Point(107, 76)
        Me.lblFromFileSeedlingAge.Name = "lblFromFileSeedlingAge"
        Me.HelpProvider.SetShowHelp(Me.lblFromFileSeedlingAge, True)
        Me.lblFromFileSeedlingAge.Size = New System.Drawing.Size(49, 13)
        Me.lblFromFileSeedlingAge.TabIndex = 26
        Me.lblFromFileSeedlingAge.Text = "From File"
        Me.lblFromFileSeedlingAge.Visible = False
        'lblFromFileLocation
        Me.lblFromFileLocation.AutoSize = True
        Me.lblFromFileLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblFromFileLocation, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblFromFileLocation, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblFromFileLocation.Location = New System.Drawing.Point(107, 22)
        Me.lblFromFileLocation.Name = "lblFromFileLocation"
        Me.HelpProvider.SetShowHelp(Me.lblFromFileLocation, True)
        Me.lblFromFileLocation.Size = New System.Drawing.Size(49, 13)
        Me.lblFromFileLocation.TabIndex = 25
        Me.lblFromFileLocation.Text = "From File"
        Me.lblFromFileLocation.Visible = False
        'lblFromFileRegen
        Me.lblFromFileRegen.AutoSize = True
        Me.lblFromFileRegen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblFromFileRegen, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblFromFileRegen, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblFromFileRegen.Location = New System.Drawing.Point(107, 49)
        Me.lblFromFileRegen.Name = "lblFromFileRegen"
        Me.HelpProvider.SetShowHelp(Me.lblFromFileRegen, True)
        Me.lblFromFileRegen.Size = New System.Drawing.Size(49, 13)
        Me.lblFromFileRegen.TabIndex = 24
        Me.lblFromFileRegen.Text = "From File"
        Me.lblFromFileRegen.Visible = False
        'txtSeedlingAge
        Me.HelpProvider.SetHelpKeyword(Me.txtSeedlingAge, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtSeedlingAge, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtSeedlingAge.Location = New System.Drawing.Point(104, 73)
        Me.txtSeedlingAge.Name = "txtSeedlingAge"
        Me.HelpProvider.SetShowHelp(Me.txtSeedlingAge, True)
        Me.txtSeedlingAge.Size = New System.Drawing.Size(52, 20)
        Me.txtSeedlingAge.TabIndex = 21
        Me.txtSeedlingAge.Text = "1.0"
        Me.txtSeedlingAge.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSeedlingAge.Visible = False
        'txtSeedlingHeight
        Me.HelpProvider.SetHelpKeyword(Me.txtSeedlingHeight, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtSeedlingHeight, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtSeedlingHeight.Location = New System.Drawing.Point(104, 101)
        Me.txtSeedlingHeight.Name = "txtSeedlingHeight"
        Me.HelpProvider.SetShowHelp(Me.txtSeedlingHeight, True)
        Me.txtSeedlingHeight.Size = New System.Drawing.Size(52, 20)
        Me.txtSeedlingHeight.TabIndex = 23
        Me.txtSeedlingHeight.Text = "0.30"
        Me.txtSeedlingHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtSeedlingHeight.Visible = False
        'lblLocation
        Me.lblLocation.AutoSize = True
        Me.lblLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblLocation, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblLocation, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblLocation.Location = New System.Drawing.Point(3, 22)
        Me.lblLocation.Name = "lblLocation"
        Me.HelpProvider.SetShowHelp(Me.lblLocation, True)
        Me.lblLocation.Size = New System.Drawing.Size(51, 13)
        Me.lblLocation.TabIndex = 6
        Me.lblLocation.Text = "Location:"
        'lblSeedlingAge
        Me.lblSeedlingAge.AutoSize = True
        Me.lblSeedlingAge.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblSeedlingAge, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblSeedlingAge, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblSeedlingAge.Location = New System.Drawing.Point(3, 76)
        Me.lblSeedlingAge.Name = "lblSeedlingAge"
        Me.HelpProvider.SetShowHelp(Me.lblSeedlingAge, True)
        Me.lblSeedlingAge.Size = New System.Drawing.Size(95, 13)
        Me.lblSeedlingAge.TabIndex = 20
        Me.lblSeedlingAge.Text = "Seedling Age (yrs):"
        Me.lblSeedlingAge.Visible = False
        'cmbLocation
        Me.cmbLocation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbLocation.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbLocation.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.cmbLocation, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmbLocation, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbLocation.Location = New System.Drawing.Point(104, 19)
        Me.cmbLocation.Name = "cmbLocation"
        Me.HelpProvider.SetShowHelp(Me.cmbLocation, True)
        Me.cmbLocation.Size = New System.Drawing.Size(121, 21)
        Me.cmbLocation.Sorted = True
        Me.cmbLocation.TabIndex = 7
        'lblSeedlingHeight
        Me.lblSeedlingHeight.AutoSize = True
        Me.lblSeedlingHeight.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblSeedlingHeight, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblSeedlingHeight, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblSeedlingHeight.Location = New System.Drawing.Point(3, 104)
        Me.lblSeedlingHeight.Name = "lblSeedlingHeight"
        Me.HelpProvider.SetShowHelp(Me.lblSeedlingHeight, True)
        Me.lblSeedlingHeight.Size = New System.Drawing.Size(102, 13)
        Me.lblSeedlingHeight.TabIndex = 22
        Me.lblSeedlingHeight.Text = "Seedling Height (m):"
        Me.lblSeedlingHeight.Visible = False
        'lblRegen
        Me.lblRegen.AutoSize = True
        Me.lblRegen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblRegen, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblRegen, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblRegen.Location = New System.Drawing.Point(3, 49)
        Me.lblRegen.Name = "lblRegen"
        Me.HelpProvider.SetShowHelp(Me.lblRegen, True)
        Me.lblRegen.Size = New System.Drawing.Size(74, 13)
        Me.lblRegen.TabIndex = 4
        Me.lblRegen.Text = "Regeneration:"
        'cmbRegen
        Me.cmbRegen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbRegen.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.cmbRegen, "/SiteTools/Interactive/Calculation_Settings.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmbRegen, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbRegen.Location = New System.Drawing.Point(104, 46)
        Me.cmbRegen.Name = "cmbRegen"
        Me.HelpProvider.SetShowHelp(Me.cmbRegen, True)
        Me.cmbRegen.Size = New System.Drawing.Size(121, 21)
        Me.cmbRegen.Sorted = True
        Me.cmbRegen.TabIndex = 5
        'grpAxis
        Me.grpAxis.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpAxis.Controls.Add(Me.cmdSwapZY)
        Me.grpAxis.Controls.Add(Me.cmdSwapZX)
        Me.grpAxis.Controls.Add(Me.cmdSwapXY)
        Me.grpAxis.Controls.Add(Me.cmbAxisZ)
        Me.grpAxis.Controls.Add(Me.lblAxisZ)
        Me.grpAxis.Controls.Add(Me.cmdAxisYRemove)
        Me.grpAxis.Controls.Add(Me.cmdAxisYEdit)
        Me.grpAxis.Controls.Add(Me.cmdAxisYAdd)
        Me.grpAxis.Controls.Add(Me.cmdAxisXRemove)
        Me.grpAxis.Controls.Add(Me.cmdAxisXEdit)
        Me.grpAxis.Controls.Add(Me.cmdAxisXAdd)
        Me.grpAxis.Controls.Add(Me.lstAxisY)
        Me.grpAxis.Controls.Add(Me.lblAxisY)
        Me.grpAxis.Controls.Add(Me.lstAxisX)
        Me.grpAxis.Controls.Add(Me.lblAxisX)
        Me.grpAxis.ForeColor = System.Drawing.Color.Blue
        Me.HelpProvider.SetHelpKeyword(Me.grpAxis, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.grpAxis, System.Windows.Forms.HelpNavigator.Topic)
        Me.grpAxis.Location = New System.Drawing.Point(3, 455)
        Me.grpAxis.MinimumSize = New System.Drawing.Size(384, 149)
        Me.grpAxis.Name = "grpAxis"
        Me.HelpProvider.SetShowHelp(Me.grpAxis, True)
        Me.grpAxis.Size = New System.Drawing.Size(384, 171)
        Me.grpAxis.TabIndex = 4
        Me.grpAxis.TabStop = False
        Me.grpAxis.Text = "Table Specifications"
        'cmdSwapZY
        Me.cmdSwapZY.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSwapZY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdSwapZY, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdSwapZY, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdSwapZY.Image = CType(resources.GetObject("cmdSwapZY.Image"), System.Drawing.Image)
        Me.cmdSwapZY.Location = New System.Drawing.Point(316, 141)
        Me.cmdSwapZY.Name = "cmdSwapZY"
        Me.HelpProvider.SetShowHelp(Me.cmdSwapZY, True)
        Me.cmdSwapZY.Size = New System.Drawing.Size(25, 24)
        Me.cmdSwapZY.TabIndex = 22
        Me.ToolTips.SetToolTip(Me.cmdSwapZY, "Swap Columns and Filter")
        Me.cmdSwapZY.UseVisualStyleBackColor = True
        'cmdSwapZX
        Me.cmdSwapZX.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdSwapZX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdSwapZX, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdSwapZX, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdSwapZX.Image = CType(resources.GetObject("cmdSwapZX.Image"), System.Drawing.Image)
        Me.cmdSwapZX.Location = New System.Drawing.Point(6, 141)
        Me.cmdSwapZX.Name = "cmdSwapZX"
        Me.HelpProvider.SetShowHelp(Me.cmdSwapZX, True)
        Me.cmdSwapZX.Size = New System.Drawing.Size(25, 24)
        Me.cmdSwapZX.TabIndex = 21
        Me.ToolTips.SetToolTip(Me.cmdSwapZX, "Swap Rows and Filter")
        Me.cmdSwapZX.UseVisualStyleBackColor = True
        'cmdSwapXY
        Me.cmdSwapXY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdSwapXY, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdSwapXY, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdSwapXY.Image = CType(resources.GetObject("cmdSwapXY.Image"), System.Drawing.Image)
        Me.cmdSwapXY.Location = New System.Drawing.Point(150, 9)
        Me.cmdSwapXY.Name = "cmdSwapXY"
        Me.HelpProvider.SetShowHelp(Me.cmdSwapXY, True)
        Me.cmdSwapXY.Size = New System.Drawing.Size(25, 24)
        Me.cmdSwapXY.TabIndex = 20
        Me.ToolTips.SetToolTip(Me.cmdSwapXY, "Swap Rows and Columns")
        Me.cmdSwapXY.UseVisualStyleBackColor = True
        'cmbAxisZ
        Me.cmbAxisZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmbAxisZ.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAxisZ.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.cmbAxisZ, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmbAxisZ, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbAxisZ.Location = New System.Drawing.Point(198, 144)
        Me.cmbAxisZ.Name = "cmbAxisZ"
        Me.HelpProvider.SetShowHelp(Me.cmbAxisZ, True)
        Me.cmbAxisZ.Size = New System.Drawing.Size(78, 21)
        Me.cmbAxisZ.TabIndex = 19
        'lblAxisZ
        Me.lblAxisZ.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAxisZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAxisZ.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblAxisZ, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblAxisZ, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblAxisZ.Location = New System.Drawing.Point(6, 145)
        Me.lblAxisZ.Name = "lblAxisZ"
        Me.HelpProvider.SetShowHelp(Me.lblAxisZ, True)
        Me.lblAxisZ.Size = New System.Drawing.Size(187, 20)
        Me.lblAxisZ.TabIndex = 18
        Me.lblAxisZ.Text = "Axis Z"
        Me.lblAxisZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        'cmdAxisYRemove
        Me.cmdAxisYRemove.Enabled = False
        Me.cmdAxisYRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdAxisYRemove, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdAxisYRemove, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdAxisYRemove.Image = CType(resources.GetObject("cmdAxisYRemove.Image"), System.Drawing.Image)
        Me.cmdAxisYRemove.Location = New System.Drawing.Point(343, 88)
        Me.cmdAxisYRemove.Name = "cmdAxisYRemove"
        Me.HelpProvider.SetShowHelp(Me.cmdAxisYRemove, True)
        Me.cmdAxisYRemove.Size = New System.Drawing.Size(25, 24)
        Me.cmdAxisYRemove.TabIndex = 17
        Me.ToolTips.SetToolTip(Me.cmdAxisYRemove, "Remove selected item")
        Me.cmdAxisYRemove.UseVisualStyleBackColor = True
        'cmdAxisYEdit
        Me.cmdAxisYEdit.Enabled = False
        Me.cmdAxisYEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdAxisYEdit, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdAxisYEdit, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdAxisYEdit.Image = CType(resources.GetObject("cmdAxisYEdit.Image"), System.Drawing.Image)
        Me.cmdAxisYEdit.Location = New System.Drawing.Point(343, 62)
        Me.cmdAxisYEdit.Name = "cmdAxisYEdit"
        Me.HelpProvider.SetShowHelp(Me.cmdAxisYEdit, True)
        Me.cmdAxisYEdit.Size = New System.Drawing.Size(25, 24)
        Me.cmdAxisYEdit.TabIndex = 16
        Me.ToolTips.SetToolTip(Me.cmdAxisYEdit, "Edit selected item")
        Me.cmdAxisYEdit.UseVisualStyleBackColor = True
        'cmdAxisYAdd
        Me.cmdAxisYAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdAxisYAdd, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdAxisYAdd, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdAxisYAdd.Image = CType(resources.GetObject("cmdAxisYAdd.Image"), System.Drawing.Image)
        Me.cmdAxisYAdd.Location = New System.Drawing.Point(343, 36)
        Me.cmdAxisYAdd.Name = "cmdAxisYAdd"
        Me.HelpProvider.SetShowHelp(Me.cmdAxisYAdd, True)
        Me.cmdAxisYAdd.Size = New System.Drawing.Size(25, 24)
        Me.cmdAxisYAdd.TabIndex = 15
        Me.ToolTips.SetToolTip(Me.cmdAxisYAdd, "Add new item")
        Me.cmdAxisYAdd.UseVisualStyleBackColor = True
        'cmdAxisXRemove
        Me.cmdAxisXRemove.Enabled = False
        Me.cmdAxisXRemove.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdAxisXRemove, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdAxisXRemove, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdAxisXRemove.Image = CType(resources.GetObject("cmdAxisXRemove.Image"), System.Drawing.Image)
        Me.cmdAxisXRemove.Location = New System.Drawing.Point(150, 88)
        Me.cmdAxisXRemove.Name = "cmdAxisXRemove"
        Me.HelpProvider.SetShowHelp(Me.cmdAxisXRemove, True)
        Me.cmdAxisXRemove.Size = New System.Drawing.Size(25, 24)
        Me.cmdAxisXRemove.TabIndex = 14
        Me.ToolTips.SetToolTip(Me.cmdAxisXRemove, "Remove selected item")
        Me.cmdAxisXRemove.UseVisualStyleBackColor = True
        'cmdAxisXEdit
        Me.cmdAxisXEdit.Enabled = False
        Me.cmdAxisXEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdAxisXEdit, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdAxisXEdit, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdAxisXEdit.Image = CType(resources.GetObject("cmdAxisXEdit.Image"), System.Drawing.Image)
        Me.cmdAxisXEdit.Location = New System.Drawing.Point(150, 62)
        Me.cmdAxisXEdit.Name = "cmdAxisXEdit"
        Me.HelpProvider.SetShowHelp(Me.cmdAxisXEdit, True)
        Me.cmdAxisXEdit.Size = New System.Drawing.Size(25, 24)
        Me.cmdAxisXEdit.TabIndex = 13
        Me.ToolTips.SetToolTip(Me.cmdAxisXEdit, "Edit selected item")
        Me.cmdAxisXEdit.UseVisualStyleBackColor = True
        'cmdAxisXAdd
        Me.cmdAxisXAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdAxisXAdd, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdAxisXAdd, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdAxisXAdd.Image = CType(resources.GetObject("cmdAxisXAdd.Image"), System.Drawing.Image)
        Me.cmdAxisXAdd.Location = New System.Drawing.Point(150, 36)
        Me.cmdAxisXAdd.Name = "cmdAxisXAdd"
        Me.HelpProvider.SetShowHelp(Me.cmdAxisXAdd, True)
        Me.cmdAxisXAdd.Size = New System.Drawing.Size(25, 24)
        Me.cmdAxisXAdd.TabIndex = 12
        Me.ToolTips.SetToolTip(Me.cmdAxisXAdd, "Add new item")
        Me.cmdAxisXAdd.UseVisualStyleBackColor = True
        'lstAxisY
        Me.lstAxisY.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstAxisY.ContextMenuStrip = Me.cmsAxis
        Me.lstAxisY.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.lstAxisY, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lstAxisY, System.Windows.Forms.HelpNavigator.Topic)
        Me.lstAxisY.Location = New System.Drawing.Point(198, 36)
        Me.lstAxisY.Name = "lstAxisY"
        Me.HelpProvider.SetShowHelp(Me.lstAxisY, True)
        Me.lstAxisY.Size = New System.Drawing.Size(143, 94)
        Me.lstAxisY.TabIndex = 3
        'cmsAxis
        Me.cmsAxis.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAxisAdd, Me.mnuAxisEdit, Me.mnuAxisRemove})
        Me.cmsAxis.Name = "cmsAxis"
        Me.cmsAxis.Size = New System.Drawing.Size(118, 70)
        'mnuAxisAdd
        Me.mnuAxisAdd.Image = CType(resources.GetObject("mnuAxisAdd.Image"), System.Drawing.Image)
        Me.mnuAxisAdd.Name = "mnuAxisAdd"
        Me.mnuAxisAdd.Size = New System.Drawing.Size(117, 22)
        Me.mnuAxisAdd.Text = "Add"
        'mnuAxisEdit
        Me.mnuAxisEdit.Image = CType(resources.GetObject("mnuAxisEdit.Image"), System.Drawing.Image)
        Me.mnuAxisEdit.Name = "mnuAxisEdit"
        Me.mnuAxisEdit.Size = New System.Drawing.Size(117, 22)
        Me.mnuAxisEdit.Text = "Edit"
        'mnuAxisRemove
        Me.mnuAxisRemove.Image = CType(resources.GetObject("mnuAxisRemove.Image"), System.Drawing.Image)
        Me.mnuAxisRemove.Name = "mnuAxisRemove"
        Me.mnuAxisRemove.Size = New System.Drawing.Size(117, 22)
        Me.mnuAxisRemove.Text = "Remove"
        'lblAxisY
        Me.lblAxisY.AutoSize = True
        Me.lblAxisY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAxisY.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblAxisY, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblAxisY, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblAxisY.Location = New System.Drawing.Point(198, 17)
        Me.lblAxisY.Name = "lblAxisY"
        Me.HelpProvider.SetShowHelp(Me.lblAxisY, True)
        Me.lblAxisY.Size = New System.Drawing.Size(50, 16)
        Me.lblAxisY.TabIndex = 2
        Me.lblAxisY.Text = "Axis Y"
        'lstAxisX
        Me.lstAxisX.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstAxisX.ContextMenuStrip = Me.cmsAxis
        Me.lstAxisX.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.lstAxisX, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lstAxisX, System.Windows.Forms.HelpNavigator.Topic)
        Me.lstAxisX.Location = New System.Drawing.Point(6, 36)
        Me.lstAxisX.Name = "lstAxisX"
        Me.HelpProvider.SetShowHelp(Me.lstAxisX, True)
        Me.lstAxisX.Size = New System.Drawing.Size(143, 94)
        Me.lstAxisX.TabIndex = 1
        'lblAxisX
        Me.lblAxisX.AutoSize = True
        Me.lblAxisX.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAxisX.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblAxisX, "/SiteTools/Interactive/Table_Mode.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblAxisX, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblAxisX.Location = New System.Drawing.Point(6, 17)
        Me.lblAxisX.Name = "lblAxisX"
        Me.HelpProvider.SetShowHelp(Me.lblAxisX, True)
        Me.lblAxisX.Size = New System.Drawing.Size(49, 16)
        Me.lblAxisX.TabIndex = 0
        Me.lblAxisX.Text = "Axis X"
        'grpSpecies
        Me.grpSpecies.Controls.Add(Me.optSpeciesAll)
        Me.grpSpecies.Controls.Add(Me.optSpeciesAdvanced)
        Me.grpSpecies.Controls.Add(Me.optSpeciesCommon)
        Me.grpSpecies.Controls.Add(Me.pnlBasic)
        Me.grpSpecies.Controls.Add(Me.pnlAdvanced)
        Me.grpSpecies.ForeColor = System.Drawing.Color.Blue
        Me.HelpProvider.SetHelpKeyword(Me.grpSpecies, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.grpSpecies, System.Windows.Forms.HelpNavigator.Topic)
        Me.grpSpecies.Location = New System.Drawing.Point(3, 6)
        Me.grpSpecies.Name = "grpSpecies"
        Me.HelpProvider.SetShowHelp(Me.grpSpecies, True)
        Me.grpSpecies.Size = New System.Drawing.Size(384, 224)
        Me.grpSpecies.TabIndex = 9
        Me.grpSpecies.TabStop = False
        Me.grpSpecies.Text = "Species / Curve"
        'optSpeciesAll
        Me.optSpeciesAll.AutoSize = True
        Me.optSpeciesAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.optSpeciesAll, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.optSpeciesAll, System.Windows.Forms.HelpNavigator.Topic)
        Me.optSpeciesAll.Location = New System.Drawing.Point(185, 19)
        Me.optSpeciesAll.Name = "optSpeciesAll"
        Me.HelpProvider.SetShowHelp(Me.optSpeciesAll, True)
        Me.optSpeciesAll.Size = New System.Drawing.Size(77, 17)
        Me.optSpeciesAll.TabIndex = 10
        Me.optSpeciesAll.Text = "All Species"
        Me.optSpeciesAll.UseVisualStyleBackColor = True
        'optSpeciesAdvanced
        Me.optSpeciesAdvanced.AutoSize = True
        Me.optSpeciesAdvanced.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.optSpeciesAdvanced, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.optSpeciesAdvanced, System.Windows.Forms.HelpNavigator.Topic)
        Me.optSpeciesAdvanced.Location = New System.Drawing.Point(268, 19)
        Me.optSpeciesAdvanced.Name = "optSpeciesAdvanced"
        Me.HelpProvider.SetShowHelp(Me.optSpeciesAdvanced, True)
        Me.optSpeciesAdvanced.Size = New System.Drawing.Size(74, 17)
        Me.optSpeciesAdvanced.TabIndex = 8
        Me.optSpeciesAdvanced.Text = "Advanced"
        Me.optSpeciesAdvanced.UseVisualStyleBackColor = True
        'optSpeciesCommon
        Me.optSpeciesCommon.AutoSize = True
        Me.optSpeciesCommon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.optSpeciesCommon, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.optSpeciesCommon, System.Windows.Forms.HelpNavigator.Topic)
        Me.optSpeciesCommon.Location = New System.Drawing.Point(66, 19)
        Me.optSpeciesCommon.Name = "optSpeciesCommon"
        Me.HelpProvider.SetShowHelp(Me.optSpeciesCommon, True)
        Me.optSpeciesCommon.Size = New System.Drawing.Size(107, 17)
        Me.optSpeciesCommon.TabIndex = 7
        Me.optSpeciesCommon.Text = "Common Species"
        Me.optSpeciesCommon.UseVisualStyleBackColor = True
        'pnlBasic
        Me.pnlBasic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlBasic.Controls.Add(Me.cmdEditSpecAssign)
        Me.pnlBasic.Controls.Add(Me.cmbAllSpecies)
        Me.pnlBasic.Controls.Add(Me.cmdNotes2)
        Me.pnlBasic.Controls.Add(Me.txtDevelopedFor)
        Me.pnlBasic.Controls.Add(Me.lblSICruve2)
        Me.pnlBasic.Controls.Add(Me.lblDevelopedFor2)
        Me.pnlBasic.Controls.Add(Me.cmdNotesGI2)
        Me.pnlBasic.Controls.Add(Me.lblSpecies2)
        Me.pnlBasic.Controls.Add(Me.lblGICurve2)
        Me.pnlBasic.Controls.Add(Me.txtCurveGI)
        Me.pnlBasic.Controls.Add(Me.txtCurve)
        Me.HelpProvider.SetHelpKeyword(Me.pnlBasic, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.pnlBasic, System.Windows.Forms.HelpNavigator.Topic)
        Me.pnlBasic.Location = New System.Drawing.Point(1, 51)
        Me.pnlBasic.Name = "pnlBasic"
        Me.HelpProvider.SetShowHelp(Me.pnlBasic, True)
        Me.pnlBasic.Size = New System.Drawing.Size(376, 151)
        Me.pnlBasic.TabIndex = 9
        'cmdEditSpecAssign
        Me.cmdEditSpecAssign.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdEditSpecAssign.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdEditSpecAssign, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdEditSpecAssign, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdEditSpecAssign.Location = New System.Drawing.Point(176, 31)
        Me.cmdEditSpecAssign.Name = "cmdEditSpecAssign"
        Me.HelpProvider.SetShowHelp(Me.cmdEditSpecAssign, True)
        Me.cmdEditSpecAssign.Size = New System.Drawing.Size(186, 22)
        Me.cmdEditSpecAssign.TabIndex = 12
        Me.cmdEditSpecAssign.Text = "Species Assignment Table..."
        Me.cmdEditSpecAssign.UseVisualStyleBackColor = True
        Me.cmdEditSpecAssign.Visible = False
        'cmbAllSpecies
        Me.cmbAllSpecies.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbAllSpecies.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbAllSpecies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAllSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbAllSpecies.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.cmbAllSpecies, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmbAllSpecies, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbAllSpecies.Location = New System.Drawing.Point(65, 6)
        Me.cmbAllSpecies.Name = "cmbAllSpecies"
        Me.HelpProvider.SetShowHelp(Me.cmbAllSpecies, True)
        Me.cmbAllSpecies.Size = New System.Drawing.Size(297, 21)
        Me.cmbAllSpecies.Sorted = True
        Me.cmbAllSpecies.TabIndex = 1
        'cmdNotes2
        Me.cmdNotes2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNotes2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdNotes2, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdNotes2, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdNotes2.Location = New System.Drawing.Point(303, 94)
        Me.cmdNotes2.Name = "cmdNotes2"
        Me.HelpProvider.SetShowHelp(Me.cmdNotes2, True)
        Me.cmdNotes2.Size = New System.Drawing.Size(59, 22)
        Me.cmdNotes2.TabIndex = 7
        Me.cmdNotes2.Text = "Notes..."
        Me.cmdNotes2.UseVisualStyleBackColor = True
        'txtDevelopedFor
        Me.txtDevelopedFor.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDevelopedFor.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.HelpProvider.SetHelpKeyword(Me.txtDevelopedFor, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtDevelopedFor, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtDevelopedFor.Location = New System.Drawing.Point(106, 64)
        Me.txtDevelopedFor.Name = "txtDevelopedFor"
        Me.txtDevelopedFor.ReadOnly = True
        Me.HelpProvider.SetShowHelp(Me.txtDevelopedFor, True)
        Me.txtDevelopedFor.Size = New System.Drawing.Size(256, 20)
        Me.txtDevelopedFor.TabIndex = 4
        'lblSICruve2
        Me.lblSICruve2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblSICruve2, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblSICruve2, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblSICruve2.Location = New System.Drawing.Point(5, 98)
        Me.lblSICruve2.Name = "lblSICruve2"
        Me.HelpProvider.SetShowHelp(Me.lblSICruve2, True)
        Me.lblSICruve2.Size = New System.Drawing.Size(90, 15)
        Me.lblSICruve2.TabIndex = 5
        Me.lblSICruve2.Text = "Site Index Curve:"
        'lblDevelopedFor2
        Me.lblDevelopedFor2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblDevelopedFor2, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblDevelopedFor2, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblDevelopedFor2.Location = New System.Drawing.Point(4, 60)
        Me.lblDevelopedFor2.Name = "lblDevelopedFor2"
        Me.HelpProvider.SetShowHelp(Me.lblDevelopedFor2, True)
        Me.lblDevelopedFor2.Size = New System.Drawing.Size(90, 26)
        Me.lblDevelopedFor2.TabIndex = 3
        Me.lblDevelopedFor2.Text = "Curves Developed for:"
        'cmdNotesGI2
        Me.cmdNotesGI2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNotesGI2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdNotesGI2, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdNotesGI2, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdNotesGI2.Location = New System.Drawing.Point(303, 125)
        Me.cmdNotesGI2.Name = "cmdNotesGI2"
        Me.HelpProvider.SetShowHelp(Me.cmdNotesGI2, True)
        Me.cmdNotesGI2.Size = New System.Drawing.Size(59, 22)
        Me.cmdNotesGI2.TabIndex = 10
        Me.cmdNotesGI2.Text = "Notes..."
        Me.cmdNotesGI2.UseVisualStyleBackColor = True
        'lblSpecies2
        Me.lblSpecies2.AutoSize = True
        Me.lblSpecies2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblSpecies2, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblSpecies2, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblSpecies2.Location = New System.Drawing.Point(4, 9)
        Me.lblSpecies2.Name = "lblSpecies2"
        Me.HelpProvider.SetShowHelp(Me.lblSpecies2, True)
        Me.lblSpecies2.Size = New System.Drawing.Size(48, 13)
        Me.lblSpecies2.TabIndex = 0
        Me.lblSpecies2.Text = "Species:"
        'lblGICurve2
        Me.lblGICurve2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblGICurve2, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblGICurve2, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblGICurve2.Location = New System.Drawing.Point(4, 123)
        Me.lblGICurve2.Name = "lblGICurve2"
        Me.HelpProvider.SetShowHelp(Me.lblGICurve2, True)
        Me.lblGICurve2.Size = New System.Drawing.Size(90, 26)
        Me.lblGICurve2.TabIndex = 8
        Me.lblGICurve2.Text = "Growth Intercept Curve:"
        'txtCurveGI
        Me.txtCurveGI.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.HelpProvider.SetHelpKeyword(Me.txtCurveGI, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtCurveGI, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtCurveGI.Location = New System.Drawing.Point(106, 126)
        Me.txtCurveGI.Name = "txtCurveGI"
        Me.txtCurveGI.ReadOnly = True
        Me.HelpProvider.SetShowHelp(Me.txtCurveGI, True)
        Me.txtCurveGI.Size = New System.Drawing.Size(196, 20)
        Me.txtCurveGI.TabIndex = 9
        'txtCurve
        Me.txtCurve.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.HelpProvider.SetHelpKeyword(Me.txtCurve, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtCurve, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtCurve.Location = New System.Drawing.Point(106, 95)
        Me.txtCurve.Name = "txtCurve"
        Me.txtCurve.ReadOnly = True
        Me.HelpProvider.SetShowHelp(Me.txtCurve, True)
        Me.txtCurve.Size = New System.Drawing.Size(196, 20)
        Me.txtCurve.TabIndex = 6
        'pnlAdvanced
        Me.pnlAdvanced.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlAdvanced.Controls.Add(Me.lblGIcurve)
        Me.pnlAdvanced.Controls.Add(Me.cmbSpecies)
        Me.pnlAdvanced.Controls.Add(Me.cmbCurveGI)
        Me.pnlAdvanced.Controls.Add(Me.chkRecommend)
        Me.pnlAdvanced.Controls.Add(Me.cmdNotesGI)
        Me.pnlAdvanced.Controls.Add(Me.chkRecommendGI)
        Me.pnlAdvanced.Controls.Add(Me.lblSICurve)
        Me.pnlAdvanced.Controls.Add(Me.cmbCurve)
        Me.pnlAdvanced.Controls.Add(Me.lblDevelopedFor)
        Me.pnlAdvanced.Controls.Add(Me.cmdNotes)
        Me.HelpProvider.SetHelpKeyword(Me.pnlAdvanced, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.pnlAdvanced, System.Windows.Forms.HelpNavigator.Topic)
        Me.pnlAdvanced.Location = New System.Drawing.Point(1, 51)
        Me.pnlAdvanced.Name = "pnlAdvanced"
        Me.HelpProvider.SetShowHelp(Me.pnlAdvanced, True)
        Me.pnlAdvanced.Size = New System.Drawing.Size(376, 151)
        Me.pnlAdvanced.TabIndex = 7
        'lblGIcurve
        Me.lblGIcurve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblGIcurve, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblGIcurve, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblGIcurve.Location = New System.Drawing.Point(5, 122)
        Me.lblGIcurve.Name = "lblGIcurve"
        Me.HelpProvider.SetShowHelp(Me.lblGIcurve, True)
        Me.lblGIcurve.Size = New System.Drawing.Size(90, 26)
        Me.lblGIcurve.TabIndex = 6
        Me.lblGIcurve.Text = "Growth Intercept Curve:"
        'cmbSpecies
        Me.cmbSpecies.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSpecies.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSpecies.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSpecies.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbSpecies.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.cmbSpecies, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmbSpecies, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbSpecies.Location = New System.Drawing.Point(106, 6)
        Me.cmbSpecies.Name = "cmbSpecies"
        Me.HelpProvider.SetShowHelp(Me.cmbSpecies, True)
        Me.cmbSpecies.Size = New System.Drawing.Size(256, 21)
        Me.cmbSpecies.Sorted = True
        Me.cmbSpecies.TabIndex = 1
        'cmbCurveGI
        Me.cmbCurveGI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCurveGI.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurveGI.Enabled = False
        Me.cmbCurveGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbCurveGI.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.cmbCurveGI, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmbCurveGI, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbCurveGI.Location = New System.Drawing.Point(106, 126)
        Me.cmbCurveGI.Name = "cmbCurveGI"
        Me.HelpProvider.SetShowHelp(Me.cmbCurveGI, True)
        Me.cmbCurveGI.Size = New System.Drawing.Size(196, 21)
        Me.cmbCurveGI.TabIndex = 8
        'chkRecommend
        Me.chkRecommend.AutoSize = True
        Me.chkRecommend.Checked = True
        Me.chkRecommend.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRecommend.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.chkRecommend, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.chkRecommend, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkRecommend.Location = New System.Drawing.Point(106, 51)
        Me.chkRecommend.Name = "chkRecommend"
        Me.HelpProvider.SetShowHelp(Me.chkRecommend, True)
        Me.chkRecommend.Size = New System.Drawing.Size(158, 17)
        Me.chkRecommend.TabIndex = 3
        Me.chkRecommend.Text = "Use Ministry Recommended"
        Me.chkRecommend.UseVisualStyleBackColor = True
        'cmdNotesGI
        Me.cmdNotesGI.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNotesGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdNotesGI, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdNotesGI, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdNotesGI.Location = New System.Drawing.Point(303, 125)
        Me.cmdNotesGI.Name = "cmdNotesGI"
        Me.HelpProvider.SetShowHelp(Me.cmdNotesGI, True)
        Me.cmdNotesGI.Size = New System.Drawing.Size(58, 23)
        Me.cmdNotesGI.TabIndex = 9
        Me.cmdNotesGI.Text = "Notes..."
        Me.cmdNotesGI.UseVisualStyleBackColor = True
        'chkRecommendGI
        Me.chkRecommendGI.AutoSize = True
        Me.chkRecommendGI.Checked = True
        Me.chkRecommendGI.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkRecommendGI.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.chkRecommendGI, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.chkRecommendGI, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkRecommendGI.Location = New System.Drawing.Point(106, 107)
        Me.chkRecommendGI.Name = "chkRecommendGI"
        Me.HelpProvider.SetShowHelp(Me.chkRecommendGI, True)
        Me.chkRecommendGI.Size = New System.Drawing.Size(158, 17)
        Me.chkRecommendGI.TabIndex = 7
        Me.chkRecommendGI.Text = "Use Ministry Recommended"
        Me.chkRecommendGI.UseVisualStyleBackColor = True
        'lblSICurve
        Me.lblSICurve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblSICurve, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblSICurve, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblSICurve.Location = New System.Drawing.Point(5, 66)
        Me.lblSICurve.Name = "lblSICurve"
        Me.HelpProvider.SetShowHelp(Me.lblSICurve, True)
        Me.lblSICurve.Size = New System.Drawing.Size(90, 26)
        Me.lblSICurve.TabIndex = 2
        Me.lblSICurve.Text = "Site Index Curve:"
        'cmbCurve
        Me.cmbCurve.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbCurve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCurve.Enabled = False
        Me.cmbCurve.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmbCurve.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.cmbCurve, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmbCurve, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbCurve.Location = New System.Drawing.Point(106, 70)
        Me.cmbCurve.Name = "cmbCurve"
        Me.HelpProvider.SetShowHelp(Me.cmbCurve, True)
        Me.cmbCurve.Size = New System.Drawing.Size(196, 21)
        Me.cmbCurve.TabIndex = 4
        'lblDevelopedFor
        Me.lblDevelopedFor.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblDevelopedFor, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblDevelopedFor, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblDevelopedFor.Location = New System.Drawing.Point(4, 9)
        Me.lblDevelopedFor.Name = "lblDevelopedFor"
        Me.HelpProvider.SetShowHelp(Me.lblDevelopedFor, True)
        Me.lblDevelopedFor.Size = New System.Drawing.Size(90, 26)
        Me.lblDevelopedFor.TabIndex = 0
        Me.lblDevelopedFor.Text = "Curves Developed for:"
        'cmdNotes
        Me.cmdNotes.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNotes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdNotes, "/SiteTools/Interactive/Species_Selection.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdNotes, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdNotes.Location = New System.Drawing.Point(303, 69)
        Me.cmdNotes.Name = "cmdNotes"
        Me.HelpProvider.SetShowHelp(Me.cmdNotes, True)
        Me.cmdNotes.Size = New System.Drawing.Size(58, 23)
        Me.cmdNotes.TabIndex = 5
        Me.cmdNotes.Text = "Notes..."
        Me.cmdNotes.UseVisualStyleBackColor = True
        'tabBatch
        Me.tabBatch.AutoScroll = True
        Me.tabBatch.Controls.Add(Me.chkMultipleFiles)
        Me.tabBatch.Controls.Add(Me.grpTemplate)
        Me.tabBatch.Controls.Add(Me.grpOutput)
        Me.tabBatch.Controls.Add(Me.chkFixed)
        Me.tabBatch.Controls.Add(Me.grpFiles)
        Me.tabBatch.Controls.Add(Me.grpFilename)
        Me.tabBatch.Location = New System.Drawing.Point(4, 28)
        Me.tabBatch.Name = "tabBatch"
        Me.tabBatch.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBatch.Size = New System.Drawing.Size(395, 632)
        Me.tabBatch.TabIndex = 2
        Me.tabBatch.Text = "Batch"
        Me.tabBatch.UseVisualStyleBackColor = True
        'chkMultipleFiles
        Me.chkMultipleFiles.AutoSize = True
        Me.chkMultipleFiles.ForeColor = System.Drawing.Color.Black
        Me.HelpProvider.SetHelpKeyword(Me.chkMultipleFiles, "/SiteTools/Batch/Multiple_files.htm")
        Me.HelpProvider.SetHelpNavigator(Me.chkMultipleFiles, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkMultipleFiles.Location = New System.Drawing.Point(16, 6)
        Me.chkMultipleFiles.Name = "chkMultipleFiles"
        Me.HelpProvider.SetShowHelp(Me.chkMultipleFiles, True)
        Me.chkMultipleFiles.Size = New System.Drawing.Size(86, 17)
        Me.chkMultipleFiles.TabIndex = 13
        Me.chkMultipleFiles.Text = "Multiple Files"
        Me.chkMultipleFiles.UseVisualStyleBackColor = True
        'grpTemplate
        Me.grpTemplate.Controls.Add(Me.cmdTemplate)
        Me.grpTemplate.Controls.Add(Me.lblTemplate)
        Me.grpTemplate.ForeColor = System.Drawing.Color.Blue
        Me.HelpProvider.SetHelpKeyword(Me.grpTemplate, "/SiteTools/Batch/Input_File_Template.htm")
        Me.HelpProvider.SetHelpNavigator(Me.grpTemplate, System.Windows.Forms.HelpNavigator.Topic)
        Me.grpTemplate.Location = New System.Drawing.Point(3, 187)
        Me.grpTemplate.Name = "grpTemplate"
        Me.HelpProvider.SetShowHelp(Me.grpTemplate, True)
        Me.grpTemplate.Size = New System.Drawing.Size(384, 55)
        Me.grpTemplate.TabIndex = 14
        Me.grpTemplate.TabStop = False
        Me.grpTemplate.Text = "Template"
        Me.grpTemplate.Visible = False
        'cmdTemplate
        Me.cmdTemplate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTemplate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdTemplate, "/SiteTools/Batch/Input_File_Template.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdTemplate, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdTemplate.Image = CType(resources.GetObject("cmdTemplate.Image"), System.Drawing.Image)
        Me.cmdTemplate.Location = New System.Drawing.Point(252, 17)
        Me.cmdTemplate.Name = "cmdTemplate"
        Me.HelpProvider.SetShowHelp(Me.cmdTemplate, True)
        Me.cmdTemplate.Size = New System.Drawing.Size(125, 28)
        Me.cmdTemplate.TabIndex = 10
        Me.cmdTemplate.Text = "Edit Template..."
        Me.cmdTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTips.SetToolTip(Me.cmdTemplate, "Edit Template")
        Me.cmdTemplate.UseVisualStyleBackColor = True
        'lblTemplate
        Me.lblTemplate.AutoSize = True
        Me.lblTemplate.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblTemplate, "/SiteTools/Batch/Input_File_Template.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblTemplate, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblTemplate.Location = New System.Drawing.Point(6, 25)
        Me.lblTemplate.Name = "lblTemplate"
        Me.HelpProvider.SetShowHelp(Me.lblTemplate, True)
        Me.lblTemplate.Size = New System.Drawing.Size(51, 13)
        Me.lblTemplate.TabIndex = 9
        Me.lblTemplate.Text = "Template"
        'grpOutput
        Me.grpOutput.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.grpOutput.Controls.Add(Me.chkColumnHeaders)
        Me.grpOutput.Controls.Add(Me.chkFileHeader)
        Me.grpOutput.Controls.Add(Me.lblFormat)
        Me.grpOutput.Controls.Add(Me.txtDelimOther)
        Me.grpOutput.Controls.Add(Me.cmbDelim)
        Me.grpOutput.Controls.Add(Me.cmdOutputEdit)
        Me.grpOutput.Controls.Add(Me.lstOutput)
        Me.grpOutput.Controls.Add(Me.cmdUp)
        Me.grpOutput.Controls.Add(Me.cmdBottom)
        Me.grpOutput.Controls.Add(Me.cmdDown)
        Me.grpOutput.Controls.Add(Me.cmdTop)
        Me.grpOutput.ForeColor = System.Drawing.Color.Blue
        Me.HelpProvider.SetHelpKeyword(Me.grpOutput, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.grpOutput, System.Windows.Forms.HelpNavigator.Topic)
        Me.grpOutput.Location = New System.Drawing.Point(2, 383)
        Me.grpOutput.Name = "grpOutput"
        Me.HelpProvider.SetShowHelp(Me.grpOutput, True)
        Me.grpOutput.Size = New System.Drawing.Size(384, 243)
        Me.grpOutput.TabIndex = 13
        Me.grpOutput.TabStop = False
        Me.grpOutput.Text = "Output Columns"
        Me.grpOutput.Visible = False
        'chkColumnHeaders
        Me.chkColumnHeaders.AutoSize = True
        Me.chkColumnHeaders.Checked = True
        Me.chkColumnHeaders.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkColumnHeaders.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.chkColumnHeaders, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.chkColumnHeaders, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkColumnHeaders.Location = New System.Drawing.Point(228, 28)
        Me.chkColumnHeaders.Name = "chkColumnHeaders"
        Me.HelpProvider.SetShowHelp(Me.chkColumnHeaders, True)
        Me.chkColumnHeaders.Size = New System.Drawing.Size(143, 17)
        Me.chkColumnHeaders.TabIndex = 25
        Me.chkColumnHeaders.Text = "Include Column headers."
        Me.chkColumnHeaders.UseVisualStyleBackColor = True
        'chkFileHeader
        Me.chkFileHeader.AutoSize = True
        Me.chkFileHeader.Checked = True
        Me.chkFileHeader.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkFileHeader.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.chkFileHeader, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.chkFileHeader, System.Windows.Forms.HelpNavigator.Topic)
        Me.chkFileHeader.Location = New System.Drawing.Point(228, 10)
        Me.chkFileHeader.Name = "chkFileHeader"
        Me.HelpProvider.SetShowHelp(Me.chkFileHeader, True)
        Me.chkFileHeader.Size = New System.Drawing.Size(116, 17)
        Me.chkFileHeader.TabIndex = 24
        Me.chkFileHeader.Text = "Include file header."
        Me.chkFileHeader.UseVisualStyleBackColor = True
        'lblFormat
        Me.lblFormat.AutoSize = True
        Me.lblFormat.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblFormat, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblFormat, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblFormat.Location = New System.Drawing.Point(5, 21)
        Me.lblFormat.Name = "lblFormat"
        Me.HelpProvider.SetShowHelp(Me.lblFormat, True)
        Me.lblFormat.Size = New System.Drawing.Size(42, 13)
        Me.lblFormat.TabIndex = 23
        Me.lblFormat.Text = "Format:"
        'txtDelimOther
        Me.HelpProvider.SetHelpKeyword(Me.txtDelimOther, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtDelimOther, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtDelimOther.Location = New System.Drawing.Point(172, 18)
        Me.txtDelimOther.MaxLength = 1
        Me.txtDelimOther.Name = "txtDelimOther"
        Me.HelpProvider.SetShowHelp(Me.txtDelimOther, True)
        Me.txtDelimOther.Size = New System.Drawing.Size(27, 20)
        Me.txtDelimOther.TabIndex = 22
        Me.txtDelimOther.Text = ";"
        Me.txtDelimOther.Visible = False
        'cmbDelim
        Me.cmbDelim.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDelim.FormattingEnabled = True
        Me.HelpProvider.SetHelpKeyword(Me.cmbDelim, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmbDelim, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmbDelim.Location = New System.Drawing.Point(53, 18)
        Me.cmbDelim.Name = "cmbDelim"
        Me.HelpProvider.SetShowHelp(Me.cmbDelim, True)
        Me.cmbDelim.Size = New System.Drawing.Size(113, 21)
        Me.cmbDelim.TabIndex = 21
        'cmdOutputEdit
        Me.cmdOutputEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOutputEdit.Enabled = False
        Me.cmdOutputEdit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdOutputEdit, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdOutputEdit, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdOutputEdit.Image = CType(resources.GetObject("cmdOutputEdit.Image"), System.Drawing.Image)
        Me.cmdOutputEdit.Location = New System.Drawing.Point(353, 47)
        Me.cmdOutputEdit.Name = "cmdOutputEdit"
        Me.HelpProvider.SetShowHelp(Me.cmdOutputEdit, True)
        Me.cmdOutputEdit.Size = New System.Drawing.Size(25, 24)
        Me.cmdOutputEdit.TabIndex = 11
        Me.ToolTips.SetToolTip(Me.cmdOutputEdit, "edit selected")
        Me.cmdOutputEdit.UseVisualStyleBackColor = True
        'lstOutput
        Me.lstOutput.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HelpProvider.SetHelpKeyword(Me.lstOutput, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lstOutput, System.Windows.Forms.HelpNavigator.Topic)
        Me.lstOutput.Location = New System.Drawing.Point(6, 48)
        Me.lstOutput.Name = "lstOutput"
        Me.HelpProvider.SetShowHelp(Me.lstOutput, True)
        Me.lstOutput.Size = New System.Drawing.Size(345, 169)
        Me.lstOutput.TabIndex = 1
        'cmdUp
        Me.cmdUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUp.Enabled = False
        Me.cmdUp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdUp, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdUp, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(353, 128)
        Me.cmdUp.Name = "cmdUp"
        Me.HelpProvider.SetShowHelp(Me.cmdUp, True)
        Me.cmdUp.Size = New System.Drawing.Size(25, 24)
        Me.cmdUp.TabIndex = 6
        Me.ToolTips.SetToolTip(Me.cmdUp, "move selected up one")
        Me.cmdUp.UseVisualStyleBackColor = True
        'cmdBottom
        Me.cmdBottom.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBottom.Enabled = False
        Me.cmdBottom.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdBottom, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdBottom, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdBottom.Image = CType(resources.GetObject("cmdBottom.Image"), System.Drawing.Image)
        Me.cmdBottom.Location = New System.Drawing.Point(353, 208)
        Me.cmdBottom.Name = "cmdBottom"
        Me.HelpProvider.SetShowHelp(Me.cmdBottom, True)
        Me.cmdBottom.Size = New System.Drawing.Size(25, 24)
        Me.cmdBottom.TabIndex = 8
        Me.ToolTips.SetToolTip(Me.cmdBottom, "move selected to bottom")
        Me.cmdBottom.UseVisualStyleBackColor = True
        'cmdDown
        Me.cmdDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDown.Enabled = False
        Me.cmdDown.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdDown, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdDown, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(353, 182)
        Me.cmdDown.Name = "cmdDown"
        Me.HelpProvider.SetShowHelp(Me.cmdDown, True)
        Me.cmdDown.Size = New System.Drawing.Size(25, 24)
        Me.cmdDown.TabIndex = 7
        Me.ToolTips.SetToolTip(Me.cmdDown, "move selected down one")
        Me.cmdDown.UseVisualStyleBackColor = True
        'cmdTop
        Me.cmdTop.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdTop.Enabled = False
        Me.cmdTop.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdTop, "/SiteTools/Batch/Output_Columns_Batch.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdTop, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdTop.Image = CType(resources.GetObject("cmdTop.Image"), System.Drawing.Image)
        Me.cmdTop.Location = New System.Drawing.Point(353, 103)
        Me.cmdTop.Name = "cmdTop"
        Me.HelpProvider.SetShowHelp(Me.cmdTop, True)
        Me.cmdTop.Size = New System.Drawing.Size(25, 24)
        Me.cmdTop.TabIndex = 5
        Me.ToolTips.SetToolTip(Me.cmdTop, "move selected to top")
        Me.cmdTop.UseVisualStyleBackColor = True
        'chkFixed
        Me.chkFixed.AutoSize = True
        Me.chkFixed.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkFixed.Location = New System.Drawing.Point(167, 6)
        Me.chkFixed.Name = "chkFixed"
        Me.chkFixed.Size = New System.Drawing.Size(220, 17)
        Me.chkFixed.TabIndex = 12
        Me.chkFixed.Text = "plain text preview (fixed width font format)"
        Me.chkFixed.UseVisualStyleBackColor = True
        'grpFiles
        Me.grpFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFiles.Controls.Add(Me.cmdFilesDelete)
        Me.grpFiles.Controls.Add(Me.cmdOutputAll)
        Me.grpFiles.Controls.Add(Me.lsvBatch)
        Me.grpFiles.Controls.Add(Me.cmdProcessAll)
        Me.grpFiles.Controls.Add(Me.cmdFilesAdd)
        Me.grpFiles.ForeColor = System.Drawing.Color.Blue
        Me.HelpProvider.SetHelpKeyword(Me.grpFiles, "/SiteTools/Batch/Multiple_files.htm")
        Me.HelpProvider.SetHelpNavigator(Me.grpFiles, System.Windows.Forms.HelpNavigator.Topic)
        Me.grpFiles.Location = New System.Drawing.Point(3, 29)
        Me.grpFiles.Name = "grpFiles"
        Me.HelpProvider.SetShowHelp(Me.grpFiles, True)
        Me.grpFiles.Size = New System.Drawing.Size(384, 152)
        Me.grpFiles.TabIndex = 16
        Me.grpFiles.TabStop = False
        Me.grpFiles.Text = "Files to Process"
        Me.grpFiles.Visible = False
        'cmdFilesDelete
        Me.cmdFilesDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFilesDelete.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdFilesDelete, "/SiteTools/Batch/Multiple_files.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdFilesDelete, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdFilesDelete.Image = CType(resources.GetObject("cmdFilesDelete.Image"), System.Drawing.Image)
        Me.cmdFilesDelete.Location = New System.Drawing.Point(353, 49)
        Me.cmdFilesDelete.Name = "cmdFilesDelete"
        Me.HelpProvider.SetShowHelp(Me.cmdFilesDelete, True)
        Me.cmdFilesDelete.Size = New System.Drawing.Size(25, 24)
        Me.cmdFilesDelete.TabIndex = 34
        Me.cmdFilesDelete.UseVisualStyleBackColor = True
        'cmdOutputAll
        Me.cmdOutputAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOutputAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdOutputAll, "/SiteTools/Batch/Multiple_files.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdOutputAll, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdOutputAll.Image = CType(resources.GetObject("cmdOutputAll.Image"), System.Drawing.Image)
        Me.cmdOutputAll.Location = New System.Drawing.Point(353, 79)
        Me.cmdOutputAll.Name = "cmdOutputAll"
        Me.HelpProvider.SetShowHelp(Me.cmdOutputAll, True)
        Me.cmdOutputAll.Size = New System.Drawing.Size(25, 24)
        Me.cmdOutputAll.TabIndex = 31
        Me.ToolTips.SetToolTip(Me.cmdOutputAll, "Output filenames")
        Me.cmdOutputAll.UseVisualStyleBackColor = True
        'lsvBatch
        Me.lsvBatch.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lsvBatch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colInput, Me.colOutput, Me.colStatus})
        Me.lsvBatch.FullRowSelect = True
        Me.lsvBatch.GridLines = True
        Me.HelpProvider.SetHelpKeyword(Me.lsvBatch, "/SiteTools/Batch/Multiple_files.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lsvBatch, System.Windows.Forms.HelpNavigator.Topic)
        Me.lsvBatch.HideSelection = False
        Me.lsvBatch.Location = New System.Drawing.Point(3, 19)
        Me.lsvBatch.Name = "lsvBatch"
        Me.HelpProvider.SetShowHelp(Me.lsvBatch, True)
        Me.lsvBatch.Size = New System.Drawing.Size(347, 127)
        Me.lsvBatch.TabIndex = 30
        Me.lsvBatch.UseCompatibleStateImageBehavior = False
        Me.lsvBatch.View = System.Windows.Forms.View.Details
        'colInput
        Me.colInput.Text = "Input Filename"
        Me.colInput.Width = 140
        'colOutput
        Me.colOutput.Text = "Output Filename"
        Me.colOutput.Width = 140
        'colStatus
        Me.colStatus.Text = "Status"
        'cmdProcessAll
        Me.cmdProcessAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdProcessAll.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdProcessAll, "/SiteTools/Batch/Multiple_files.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdProcessAll, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdProcessAll.Image = CType(resources.GetObject("cmdProcessAll.Image"), System.Drawing.Image)
        Me.cmdProcessAll.Location = New System.Drawing.Point(352, 123)
        Me.cmdProcessAll.Name = "cmdProcessAll"
        Me.HelpProvider.SetShowHelp(Me.cmdProcessAll, True)
        Me.cmdProcessAll.Size = New System.Drawing.Size(25, 24)
        Me.cmdProcessAll.TabIndex = 13
        Me.cmdProcessAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTips.SetToolTip(Me.cmdProcessAll, "Process All Files")
        Me.cmdProcessAll.UseVisualStyleBackColor = True
        'cmdFilesAdd
        Me.cmdFilesAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFilesAdd.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdFilesAdd, "/SiteTools/Batch/Multiple_files.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdFilesAdd, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdFilesAdd.Image = CType(resources.GetObject("cmdFilesAdd.Image"), System.Drawing.Image)
        Me.cmdFilesAdd.Location = New System.Drawing.Point(353, 19)
        Me.cmdFilesAdd.Name = "cmdFilesAdd"
        Me.HelpProvider.SetShowHelp(Me.cmdFilesAdd, True)
        Me.cmdFilesAdd.Size = New System.Drawing.Size(25, 24)
        Me.cmdFilesAdd.TabIndex = 12
        Me.ToolTips.SetToolTip(Me.cmdFilesAdd, "Add file to process")
        Me.cmdFilesAdd.UseVisualStyleBackColor = True
        'grpFilename
        Me.grpFilename.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpFilename.Controls.Add(Me.cmdProcess)
        Me.grpFilename.Controls.Add(Me.cmdOutput)
        Me.grpFilename.Controls.Add(Me.cmdPaste)
        Me.grpFilename.Controls.Add(Me.cmdFile)
        Me.grpFilename.Controls.Add(Me.lblRowsInfo)
        Me.grpFilename.Controls.Add(Me.lblOutputFilename)
        Me.grpFilename.Controls.Add(Me.lblProcess)
        Me.grpFilename.ForeColor = System.Drawing.Color.Blue
        Me.HelpProvider.SetHelpKeyword(Me.grpFilename, "/SiteTools/Batch/Batch_Input_Data.htm")
        Me.HelpProvider.SetHelpNavigator(Me.grpFilename, System.Windows.Forms.HelpNavigator.Topic)
        Me.grpFilename.Location = New System.Drawing.Point(3, 29)
        Me.grpFilename.Name = "grpFilename"
        Me.HelpProvider.SetShowHelp(Me.grpFilename, True)
        Me.grpFilename.Size = New System.Drawing.Size(384, 152)
        Me.grpFilename.TabIndex = 12
        Me.grpFilename.TabStop = False
        Me.grpFilename.Text = "Files to Process"
        'cmdProcess
        Me.cmdProcess.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdProcess.Enabled = False
        Me.cmdProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdProcess, "/SiteTools/Batch/Batch_Input_Data.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdProcess, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdProcess.Image = CType(resources.GetObject("cmdProcess.Image"), System.Drawing.Image)
        Me.cmdProcess.Location = New System.Drawing.Point(252, 116)
        Me.cmdProcess.Name = "cmdProcess"
        Me.HelpProvider.SetShowHelp(Me.cmdProcess, True)
        Me.cmdProcess.Size = New System.Drawing.Size(125, 28)
        Me.cmdProcess.TabIndex = 32
        Me.cmdProcess.Text = "Process"
        Me.cmdProcess.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdProcess.UseVisualStyleBackColor = True
        'cmdOutput
        Me.cmdOutput.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOutput.Enabled = False
        Me.cmdOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdOutput, "/SiteTools/Batch/Batch_Input_Data.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdOutput, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdOutput.Image = CType(resources.GetObject("cmdOutput.Image"), System.Drawing.Image)
        Me.cmdOutput.Location = New System.Drawing.Point(252, 82)
        Me.cmdOutput.Name = "cmdOutput"
        Me.HelpProvider.SetShowHelp(Me.cmdOutput, True)
        Me.cmdOutput.Size = New System.Drawing.Size(125, 28)
        Me.cmdOutput.TabIndex = 30
        Me.cmdOutput.Text = "Output Filename..."
        Me.cmdOutput.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdOutput.UseVisualStyleBackColor = True
        'cmdPaste
        Me.cmdPaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdPaste.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdPaste, "/SiteTools/Batch/Batch_Input_Data.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdPaste, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdPaste.Image = CType(resources.GetObject("cmdPaste.Image"), System.Drawing.Image)
        Me.cmdPaste.Location = New System.Drawing.Point(252, 48)
        Me.cmdPaste.Name = "cmdPaste"
        Me.HelpProvider.SetShowHelp(Me.cmdPaste, True)
        Me.cmdPaste.Size = New System.Drawing.Size(125, 28)
        Me.cmdPaste.TabIndex = 11
        Me.cmdPaste.Text = "Paste Data"
        Me.cmdPaste.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdPaste.UseVisualStyleBackColor = True
        'cmdFile
        Me.cmdFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdFile.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.cmdFile, "/SiteTools/Batch/Batch_Input_Data.htm")
        Me.HelpProvider.SetHelpNavigator(Me.cmdFile, System.Windows.Forms.HelpNavigator.Topic)
        Me.cmdFile.Image = CType(resources.GetObject("cmdFile.Image"), System.Drawing.Image)
        Me.cmdFile.Location = New System.Drawing.Point(252, 14)
        Me.cmdFile.Name = "cmdFile"
        Me.HelpProvider.SetShowHelp(Me.cmdFile, True)
        Me.cmdFile.Size = New System.Drawing.Size(125, 28)
        Me.cmdFile.TabIndex = 10
        Me.cmdFile.Text = "Import Data..."
        Me.cmdFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdFile.UseVisualStyleBackColor = True
        'lblRowsInfo
        Me.lblRowsInfo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblRowsInfo, "/SiteTools/Batch/Batch_Input_Data.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblRowsInfo, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblRowsInfo.Location = New System.Drawing.Point(10, 17)
        Me.lblRowsInfo.Name = "lblRowsInfo"
        Me.HelpProvider.SetShowHelp(Me.lblRowsInfo, True)
        Me.lblRowsInfo.Size = New System.Drawing.Size(237, 59)
        Me.lblRowsInfo.TabIndex = 12
        Me.lblRowsInfo.Text = "No rows of data loaded, please inport or paste data."
        'lblOutputFilename
        Me.lblOutputFilename.AutoEllipsis = True
        Me.lblOutputFilename.AutoSize = True
        Me.lblOutputFilename.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblOutputFilename, "/SiteTools/Batch/Batch_Input_Data.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblOutputFilename, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblOutputFilename.Location = New System.Drawing.Point(10, 82)
        Me.lblOutputFilename.MaximumSize = New System.Drawing.Size(200, 30)
        Me.lblOutputFilename.Name = "lblOutputFilename"
        Me.HelpProvider.SetShowHelp(Me.lblOutputFilename, True)
        Me.lblOutputFilename.Size = New System.Drawing.Size(22, 13)
        Me.lblOutputFilename.TabIndex = 33
        Me.lblOutputFilename.Text = "xxx"
        'lblProcess
        Me.lblProcess.AutoSize = True
        Me.lblProcess.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblProcess.ForeColor = System.Drawing.SystemColors.ControlText
        Me.HelpProvider.SetHelpKeyword(Me.lblProcess, "/SiteTools/Batch/Batch_Input_Data.htm")
        Me.HelpProvider.SetHelpNavigator(Me.lblProcess, System.Windows.Forms.HelpNavigator.Topic)
        Me.lblProcess.Location = New System.Drawing.Point(10, 123)
        Me.lblProcess.Name = "lblProcess"
        Me.HelpProvider.SetShowHelp(Me.lblProcess, True)
        Me.lblProcess.Size = New System.Drawing.Size(22, 13)
        Me.lblProcess.TabIndex = 34
        Me.lblProcess.Text = "xxx"
        'txtPreview
        Me.txtPreview.Font = New System.Drawing.Font("Courier New", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HelpProvider.SetHelpKeyword(Me.txtPreview, "/SiteTools/Interactive/OnScreen_Reports_Interactive.htm")
        Me.HelpProvider.SetHelpNavigator(Me.txtPreview, System.Windows.Forms.HelpNavigator.Topic)
        Me.txtPreview.Location = New System.Drawing.Point(3, 209)
        Me.txtPreview.Multiline = True
        Me.txtPreview.Name = "txtPreview"
        Me.txtPreview.ReadOnly = True
        Me.txtPreview.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.HelpProvider.SetShowHelp(Me.txtPreview, True)
        Me.txtPreview.Size = New System.Drawing.Size(288, 226)
        Me.txtPreview.TabIndex = 6
        Me.txtPreview.Visible = False
        Me.txtPreview.WordWrap = False
        'picReport
        Me.picReport.BackColor = System.Drawing.Color.White
        Me.picReport.ContextMenuStrip = Me.cmsReport
        Me.picReport.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.HelpProvider.SetHelpKeyword(Me.picReport, "/SiteTools/Interactive/OnScreen_Reports_Interactive.htm")
        Me.HelpProvider.SetHelpNavigator(Me.picReport, System.Windows.Forms.HelpNavigator.Topic)
        Me.picReport.Location = New System.Drawing.Point(3, 9)
        Me.picReport.Name = "picReport"
        Me.HelpProvider.SetShowHelp(Me.picReport, True)
        Me.picReport.Size = New System.Drawing.Size(288, 194)
        Me.picReport.TabIndex = 5
        Me.picReport.TabStop = False
        'cmsReport
        Me.cmsReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mncReportPDF, Me.mncReportSave, Me.mncReportSaveCSV, Me.mncReportPrint, Me.mncReportPreview, Me.mncCopy, Me.mncSelectAll, Me.mncCopyAsImage})
        Me.cmsReport.Name = "cmsTable"
        Me.cmsReport.Size = New System.Drawing.Size(154, 180)
        'mncReportPDF
        Me.mncReportPDF.Image = CType(resources.GetObject("mncReportPDF.Image"), System.Drawing.Image)
        Me.mncReportPDF.Name = "mncReportPDF"
        Me.mncReportPDF.Size = New System.Drawing.Size(153, 22)
        Me.mncReportPDF.Text = "PDF Report"
        'mncReportSave
        Me.mncReportSave.Image = CType(resources.GetObject("mncReportSave.Image"), System.Drawing.Image)
        Me.mncReportSave.Name = "mncReportSave"
        Me.mncReportSave.Size = New System.Drawing.Size(153, 22)
        Me.mncReportSave.Text = "Save Report"
        'mncReportSaveCSV
        Me.mncReportSaveCSV.Image = CType(resources.GetObject("mncReportSaveCSV.Image"), System.Drawing.Image)
        Me.mncReportSaveCSV.Name = "mncReportSaveCSV"
        Me.mncReportSaveCSV.Size = New System.Drawing.Size(153, 22)
        Me.mncReportSaveCSV.Text = "CSV Report"
        'mncReportPrint
        Me.mncReportPrint.Image = CType(resources.GetObject("mncReportPrint.Image"), System.Drawing.Image)
        Me.mncReportPrint.Name = "mncReportPrint"
        Me.mncReportPrint.Size = New System.Drawing.Size(153, 22)
        Me.mncReportPrint.Text = "Print Report"
        'mncReportPreview
        Me.mncReportPreview.Image = CType(resources.GetObject("mncReportPreview.Image"), System.Drawing.Image)
        Me.mncReportPreview.Name = "mncReportPreview"
        Me.mncReportPreview.Size = New System.Drawing.Size(153, 22)
        Me.mncReportPreview.Text = "Preview Report"
        'mncCopy
        Me.mncCopy.Image = CType(resources.GetObject("mncCopy.Image"), System.Drawing.Image)
        Me.mncCopy.Name = "mncCopy"
        Me.mncCopy.Size = New System.Drawing.Size(153, 22)
        Me.mncCopy.Text = "Copy"
        'mncSelectAll
        Me.mncSelectAll.Image = CType(resources.GetObject("mncSelectAll.Image"), System.Drawing.Image)
        Me.mncSelectAll.Name = "mncSelectAll"
        Me.mncSelectAll.Size = New System.Drawing.Size(153, 22)
        Me.mncSelectAll.Text = "Select All"
        'mncCopyAsImage
        Me.mncCopyAsImage.Image = CType(resources.GetObject("mncCopyAsImage.Image"), System.Drawing.Image)
        Me.mncCopyAsImage.Name = "mncCopyAsImage"
        Me.mncCopyAsImage.Size = New System.Drawing.Size(153, 22)
        Me.mncCopyAsImage.Text = "Copy as Image"
        'MenuStrip1
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.mntEdit, Me.mntPreferences, Me.ReportsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(984, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        'FileToolStripMenuItem
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmNew, Me.tsmOpen, Me.mnuImportBTH, Me.toolStripSeparator2, Me.tsmSave, Me.tsmSaveAs, Me.toolStripSeparator3, Me.tsmPrint, Me.tsmPreview, Me.toolStripSeparator4, Me.tsmRecent, Me.ToolStripMenuItem9, Me.tsmExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        'tsmNew
        Me.tsmNew.Image = CType(resources.GetObject("tsmNew.Image"), System.Drawing.Image)
        Me.tsmNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmNew.Name = "tsmNew"
        Me.tsmNew.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.tsmNew.Size = New System.Drawing.Size(146, 22)
        Me.tsmNew.Text = "&New"
        'tsmOpen
        Me.tsmOpen.Image = CType(resources.GetObject("tsmOpen.Image"), System.Drawing.Image)
        Me.tsmOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmOpen.Name = "tsmOpen"
        Me.tsmOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.tsmOpen.Size = New System.Drawing.Size(146, 22)
        Me.tsmOpen.Text = "&Open"
        'mnuImportBTH
        Me.mnuImportBTH.Name = "mnuImportBTH"
        Me.mnuImportBTH.Size = New System.Drawing.Size(146, 22)
        Me.mnuImportBTH.Text = "Import BTH"
        'toolStripSeparator2
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(143, 6)
        'tsmSave
        Me.tsmSave.Image = CType(resources.GetObject("tsmSave.Image"), System.Drawing.Image)
        Me.tsmSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmSave.Name = "tsmSave"
        Me.tsmSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.tsmSave.Size = New System.Drawing.Size(146, 22)
        Me.tsmSave.Text = "&Save"
        'tsmSaveAs
        Me.tsmSaveAs.Name = "tsmSaveAs"
        Me.tsmSaveAs.Size = New System.Drawing.Size(146, 22)
        Me.tsmSaveAs.Text = "Save &As"
        'toolStripSeparator3
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(143, 6)
        'tsmPrint
        Me.tsmPrint.Image = CType(resources.GetObject("tsmPrint.Image"), System.Drawing.Image)
        Me.tsmPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmPrint.Name = "tsmPrint"
        Me.tsmPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.tsmPrint.Size = New System.Drawing.Size(146, 22)
        Me.tsmPrint.Text = "&Print"
        'tsmPreview
        Me.tsmPreview.Image = CType(resources.GetObject("tsmPreview.Image"), System.Drawing.Image)
        Me.tsmPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsmPreview.Name = "tsmPreview"
        Me.tsmPreview.Size = New System.Drawing.Size(146, 22)
        Me.tsmPreview.Text = "Print Pre&view"
        'toolStripSeparator4
        Me.toolStripSeparator4.Name = "toolStripSeparator4"
        Me.toolStripSeparator4.Size = New System.Drawing.Size(143, 6)
        'tsmRecent
        Me.tsmRecent.Name = "tsmRecent"
        Me.tsmRecent.Size = New System.Drawing.Size(146, 22)
        Me.tsmRecent.Text = "Recent"
        'ToolStripMenuItem9
        Me.ToolStripMenuItem9.Name = "ToolStripMenuItem9"
        Me.ToolStripMenuItem9.Size = New System.Drawing.Size(143, 6)
        'tsmExit
        Me.tsmExit.Name = "tsmExit"
        Me.tsmExit.Size = New System.Drawing.Size(146, 22)
        Me.tsmExit.Text = "E&xit"
        'mntEdit
        Me.mntEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmCopy, Me.tsmSelectAll, Me.tsmCopyImage})
        Me.mntEdit.Name = "mntEdit"
        Me.mntEdit.Size = New System.Drawing.Size(39, 20)
        Me.mntEdit.Text = "Edit"
        'tsmCopy
        Me.tsmCopy.Image = CType(resources.GetObject("tsmCopy.Image"), System.Drawing.Image)
        Me.tsmCopy.Name = "tsmCopy"
        Me.tsmCopy.Size = New System.Drawing.Size(152, 22)
        Me.tsmCopy.Text = "Copy"
        'tsmSelectAll
        Me.tsmSelectAll.Image = CType(resources.GetObject("tsmSelectAll.Image"), System.Drawing.Image)
        Me.tsmSelectAll.Name = "tsmSelectAll"
        Me.tsmSelectAll.Size = New System.Drawing.Size(152, 22)
        Me.tsmSelectAll.Text = "Select All"
        'tsmCopyImage
        Me.tsmCopyImage.Image = CType(resources.GetObject("tsmCopyImage.Image"), System.Drawing.Image)
        Me.tsmCopyImage.Name = "tsmCopyImage"
        Me.tsmCopyImage.Size = New System.Drawing.Size(152, 22)
        Me.tsmCopyImage.Text = "Copy as Image"
        'mntPreferences
        Me.mntPreferences.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditAllSpeciesList, Me.mnuSaveDefaults, Me.mnuOutputPreferences})
        Me.mntPreferences.Name = "mntPreferences"
        Me.mntPreferences.Size = New System.Drawing.Size(80, 20)
        Me.mntPreferences.Text = "&Preferences"
        'mnuEditAllSpeciesList
        Me.mnuEditAllSpeciesList.Name = "mnuEditAllSpeciesList"
        Me.mnuEditAllSpeciesList.Size = New System.Drawing.Size(219, 22)
        Me.mnuEditAllSpeciesList.Text = "Species Assignment Table..."
        'mnuSaveDefaults
        Me.mnuSaveDefaults.Name = "mnuSaveDefaults"
        Me.mnuSaveDefaults.Size = New System.Drawing.Size(219, 22)
        Me.mnuSaveDefaults.Text = "Save Defaults"
        'mnuOutputPreferences
        Me.mnuOutputPreferences.Name = "mnuOutputPreferences"
        Me.mnuOutputPreferences.Size = New System.Drawing.Size(219, 22)
        Me.mnuOutputPreferences.Text = "Output Preferences..."
        'ReportsToolStripMenuItem
        Me.ReportsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmReportPDF, Me.tsmReportSave, Me.tsmReportCSV})
        Me.ReportsToolStripMenuItem.Name = "ReportsToolStripMenuItem"
        Me.ReportsToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.ReportsToolStripMenuItem.Text = "Reports"
        'tsmReportPDF
        Me.tsmReportPDF.Image = CType(resources.GetObject("tsmReportPDF.Image"), System.Drawing.Image)
        Me.tsmReportPDF.Name = "tsmReportPDF"
        Me.tsmReportPDF.Size = New System.Drawing.Size(136, 22)
        Me.tsmReportPDF.Text = "PDF Report"
        'tsmReportSave
        Me.tsmReportSave.Image = CType(resources.GetObject("tsmReportSave.Image"), System.Drawing.Image)
        Me.tsmReportSave.Name = "tsmReportSave"
        Me.tsmReportSave.Size = New System.Drawing.Size(136, 22)
        Me.tsmReportSave.Text = "Save Report"
        'tsmReportCSV
        Me.tsmReportCSV.Image = CType(resources.GetObject("tsmReportCSV.Image"), System.Drawing.Image)
        Me.tsmReportCSV.Name = "tsmReportCSV"
        Me.tsmReportCSV.Size = New System.Drawing.Size(136, 22)
        Me.tsmReportCSV.Text = "CSV Report"
        'HelpToolStripMenuItem
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmHelp, Me.tsmGuide, Me.tsmSINDEXLog, Me.toolStripSeparator7, Me.tsmAbout})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        'tsmHelp
        Me.tsmHelp.Image = CType(resources.GetObject("tsmHelp.Image"), System.Drawing.Image)
        Me.tsmHelp.Name = "tsmHelp"
        Me.tsmHelp.Size = New System.Drawing.Size(298, 22)
        Me.tsmHelp.Text = "View Help"
        'tsmSINDEXLog
        Me.tsmSINDEXLog.CheckOnClick = True
        Me.tsmSINDEXLog.Enabled = False
        Me.tsmSINDEXLog.Name = "tsmSINDEXLog"
        Me.tsmSINDEXLog.Size = New System.Drawing.Size(298, 22)
        Me.tsmSINDEXLog.Text = "SINDEX Log"
        'toolStripSeparator7
        Me.toolStripSeparator7.Name = "toolStripSeparator7"
        Me.toolStripSeparator7.Size = New System.Drawing.Size(295, 6)
        'tsmAbout
        Me.tsmAbout.Name = "tsmAbout"
        Me.tsmAbout.Size = New System.Drawing.Size(298, 22)
        Me.tsmAbout.Text = "&About..."
        'ToolStrip1
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbNew, Me.tsbOpen, Me.tsbSave, Me.toolStripSeparator, Me.tsbPage, Me.tsbPrint, Me.tsbPrintPreview, Me.tsbCopyReport, Me.tsbPlotsy, Me.toolStripSeparator1, Me.tsbHelp})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 24)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(208, 25)
        Me.ToolStrip1.TabIndex = 1
        'tsbNew
        Me.tsbNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbNew.Image = CType(resources.GetObject("tsbNew.Image"), System.Drawing.Image)
        Me.tsbNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbNew.Name = "tsbNew"
        Me.tsbNew.Size = New System.Drawing.Size(23, 22)
        Me.tsbNew.Text = "&New"
        'tsbOpen
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpen.Image = CType(resources.GetObject("tsbOpen.Image"), System.Drawing.Image)
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpen.Text = "&Open"
        'tsbSave
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "&Save"
        'toolStripSeparator
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 25)
        'tsbPage
        Me.tsbPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPage.Image = CType(resources.GetObject("tsbPage.Image"), System.Drawing.Image)
        Me.tsbPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPage.Name = "tsbPage"
        Me.tsbPage.Size = New System.Drawing.Size(23, 22)
        Me.tsbPage.Text = "Print Layout"
        Me.tsbPage.Visible = False
        'tsbPrint
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrint.Text = "&Print"
        'tsbPrintPreview
        Me.tsbPrintPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrintPreview.Image = CType(resources.GetObject("tsbPrintPreview.Image"), System.Drawing.Image)
        Me.tsbPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrintPreview.Name = "tsbPrintPreview"
        Me.tsbPrintPreview.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrintPreview.Text = "Print Preview"
        'tsbCopyReport
        Me.tsbCopyReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopyReport.Image = CType(resources.GetObject("tsbCopyReport.Image"), System.Drawing.Image)
        Me.tsbCopyReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopyReport.Name = "tsbCopyReport"
        Me.tsbCopyReport.Size = New System.Drawing.Size(23, 22)
        Me.tsbCopyReport.Text = "&Copy Report"
        'tsbPlotsy
        Me.tsbPlotsy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPlotsy.Image = CType(resources.GetObject("tsbPlotsy.Image"), System.Drawing.Image)
        Me.tsbPlotsy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPlotsy.Name = "tsbPlotsy"
        Me.tsbPlotsy.Size = New System.Drawing.Size(23, 22)
        Me.tsbPlotsy.Text = "Send data to Plotsy"
        'toolStripSeparator1
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        'tsbHelp
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(23, 22)
        Me.tsbHelp.Text = "He&lp"
        Me.tsbHelp.ToolTipText = "Help Table of Contents, or use F1 key for context sensitive help"
        'imgMsg
        Me.imgMsg.ImageStream = CType(resources.GetObject("imgMsg.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMsg.TransparentColor = System.Drawing.Color.Empty
        Me.imgMsg.Images.SetKeyName(0, "Information.bmp")
        Me.imgMsg.Images.SetKeyName(1, "Warning.bmp")
        Me.imgMsg.Images.SetKeyName(2, "Critical.bmp")
        Me.imgMsg.Images.SetKeyName(3, "treeHistory.gif")
        'diaPrint
        Me.diaPrint.Document = Me.prnTable
        Me.diaPrint.UseEXDialog = True
        'prnTable
        Me.prnTable.DocumentName = "Table"
        'diaPageSetup
        Me.diaPageSetup.Document = Me.prnTable
        'HelpProvider
        Me.HelpProvider.HelpNamespace = "SiteTools.chm"
        'tsmGuide
        Me.tsmGuide.Image = CType(resources.GetObject("tsmGuide.Image"), System.Drawing.Image)
        Me.tsmGuide.Name = "tsmGuide"
        Me.tsmGuide.Size = New System.Drawing.Size(298, 22)
        Me.tsmGuide.Text = "How to Determine Site Index in Silviculture"
        'frmSiteTools
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(984, 735)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.HelpButton = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "frmSiteTools"
        Me.Text = "SiteTools"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.splMain.Panel1.ResumeLayout(False)
        Me.splMain.Panel2.ResumeLayout(False)
        Me.splMain.Panel2.PerformLayout()
        CType(Me.splMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splMain.ResumeLayout(False)
        Me.tabsMain.ResumeLayout(False)
        Me.tabCalc.ResumeLayout(False)
        Me.grpCalculatorOut.ResumeLayout(False)
        Me.grpCalculatorOut.PerformLayout()
        Me.grpCalculatorIn.ResumeLayout(False)
        Me.grpCalculatorIn.PerformLayout()
        Me.tabTable.ResumeLayout(False)
        Me.grpMethod.ResumeLayout(False)
        Me.grpMethod.PerformLayout()
        Me.grpCalc.ResumeLayout(False)
        Me.grpCalc.PerformLayout()
        Me.grpAxis.ResumeLayout(False)
        Me.grpAxis.PerformLayout()
        Me.cmsAxis.ResumeLayout(False)
        Me.grpSpecies.ResumeLayout(False)
        Me.grpSpecies.PerformLayout()
        Me.pnlBasic.ResumeLayout(False)
        Me.pnlBasic.PerformLayout()
        Me.pnlAdvanced.ResumeLayout(False)
        Me.pnlAdvanced.PerformLayout()
        Me.tabBatch.ResumeLayout(False)
        Me.tabBatch.PerformLayout()
        Me.grpTemplate.ResumeLayout(False)
        Me.grpTemplate.PerformLayout()
        Me.grpOutput.ResumeLayout(False)
        Me.grpOutput.PerformLayout()
        Me.grpFiles.ResumeLayout(False)
        Me.grpFilename.ResumeLayout(False)
        Me.grpFilename.PerformLayout()
        CType(Me.picReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsReport.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
