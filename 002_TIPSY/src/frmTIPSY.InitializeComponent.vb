Imports System.ComponentModel
Imports System.IO
Imports System.Threading

Imports Microsoft.Web.WebView2.Core
Imports Microsoft.Web.WebView2.WinForms

Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTIPSY))
        imgMsg = New System.Windows.Forms.ImageList(components)
        ToolTips = New System.Windows.Forms.ToolTip(components)
        cmdTemplateFind = New System.Windows.Forms.Button()
        cmdTemplateSave = New System.Windows.Forms.Button()
        cmdTemplateLoad = New System.Windows.Forms.Button()
        cmdReportSave = New System.Windows.Forms.Button()
        cmdReportSaveAs = New System.Windows.Forms.Button()
        chkReportStandIdentInteger = New System.Windows.Forms.CheckBox()
        cmdReportLoad = New System.Windows.Forms.Button()
        cmdReportDelete = New System.Windows.Forms.Button()
        cmdUp = New System.Windows.Forms.Button()
        cmdBottom = New System.Windows.Forms.Button()
        cmdDown = New System.Windows.Forms.Button()
        cmdTop = New System.Windows.Forms.Button()
        cmdReportCreate = New System.Windows.Forms.Button()
        cmdStandAdd = New System.Windows.Forms.Button()
        cmdStandSINDEXcurveNotes = New System.Windows.Forms.Button()
        cmdStandSpeciesDelete = New System.Windows.Forms.Button()
        txtStandARM = New System.Windows.Forms.TextBox()
        cmdStandStanddelete = New System.Windows.Forms.Button()
        cmbStandLocation = New System.Windows.Forms.ComboBox()
        txtStandRowNumber = New System.Windows.Forms.TextBox()
        txtStandFilename = New System.Windows.Forms.TextBox()
        lstStandSiteProdLayer = New System.Windows.Forms.ListBox()
        txtstandBECphase = New System.Windows.Forms.TextBox()
        txtstandBECvariant = New System.Windows.Forms.TextBox()
        txtstandBECsubzone = New System.Windows.Forms.TextBox()
        txtStandDSG = New System.Windows.Forms.TextBox()
        txtStandDSC = New System.Windows.Forms.TextBox()
        txtStandPolygon = New System.Windows.Forms.TextBox()
        txtStandMapsheet = New System.Windows.Forms.TextBox()
        txtStandFeatureID = New System.Windows.Forms.TextBox()
        txtStandOpeningID = New System.Windows.Forms.TextBox()
        cmbStandBEC = New System.Windows.Forms.ComboBox()
        cmdStandFertDelete = New System.Windows.Forms.Button()
        cmdQuickGraphColUp = New System.Windows.Forms.Button()
        cmdQuickGraphColBot = New System.Windows.Forms.Button()
        cmdQuickGraphColDown = New System.Windows.Forms.Button()
        cmdQuickGraphColTop = New System.Windows.Forms.Button()
        cmdStandTUdelete = New System.Windows.Forms.Button()
        imgIcons = New System.Windows.Forms.ImageList(components)
        prnReport = New System.Drawing.Printing.PrintDocument()
        diaPageSetup = New System.Windows.Forms.PageSetupDialog()
        timStart = New System.Windows.Forms.Timer(components)
        diaPrint = New System.Windows.Forms.PrintDialog()
        diaPrintPreview = New System.Windows.Forms.PrintPreviewDialog()
        mnuHelp = New System.Windows.Forms.ContextMenuStrip(components)
        tscMain = New System.Windows.Forms.ToolStripContainer()
        barStatus = New System.Windows.Forms.StatusStrip()
        tooStatus = New System.Windows.Forms.ToolStripStatusLabel()
        tooProgress = New System.Windows.Forms.ToolStripProgressBar()
        tabsMain = New System.Windows.Forms.TabControl()
        tabAbout = New System.Windows.Forms.TabPage()
        picBeta = New System.Windows.Forms.PictureBox()
        lblDescription = New System.Windows.Forms.Label()
        lblTitle = New System.Windows.Forms.Label()
        picMOFlogo = New System.Windows.Forms.PictureBox()
        picLogo = New System.Windows.Forms.PictureBox()
        txtAbout = New System.Windows.Forms.TextBox()
        tabInput = New System.Windows.Forms.TabPage()
        grpImport1 = New System.Windows.Forms.GroupBox()
        picInputRGM = New System.Windows.Forms.PictureBox()
        optInputRGM = New System.Windows.Forms.RadioButton()
        picInputDBF = New System.Windows.Forms.PictureBox()
        picInputDAT = New System.Windows.Forms.PictureBox()
        picInputTASS = New System.Windows.Forms.PictureBox()
        picInputShp = New System.Windows.Forms.PictureBox()
        picInputTXT = New System.Windows.Forms.PictureBox()
        picInputTIP = New System.Windows.Forms.PictureBox()
        picInputBTP = New System.Windows.Forms.PictureBox()
        cmbMaxPreviewRows = New System.Windows.Forms.ComboBox()
        lblPreviewRows = New System.Windows.Forms.Label()
        optInputDat = New System.Windows.Forms.RadioButton()
        optInputShp = New System.Windows.Forms.RadioButton()
        optInputTIP = New System.Windows.Forms.RadioButton()
        optInputTxt = New System.Windows.Forms.RadioButton()
        optInputDBF = New System.Windows.Forms.RadioButton()
        optInputBTP = New System.Windows.Forms.RadioButton()
        optInputTASS = New System.Windows.Forms.RadioButton()
        cmdSelectInput = New System.Windows.Forms.Button()
        grpProcess = New System.Windows.Forms.GroupBox()
        cmdImpCancel = New System.Windows.Forms.Button()
        tabsImport = New System.Windows.Forms.TabControl()
        tabImport = New System.Windows.Forms.TabPage()
        chkInputOverwrite = New System.Windows.Forms.CheckBox()
        cmdImportStands = New System.Windows.Forms.Button()
        tabBatch = New System.Windows.Forms.TabPage()
        cmdBatchEditReport = New System.Windows.Forms.Button()
        lblBatchFileType = New System.Windows.Forms.Label()
        cmbBatchFileType = New System.Windows.Forms.ComboBox()
        cmdBatchSelectError = New System.Windows.Forms.Button()
        optBatchAppend = New System.Windows.Forms.RadioButton()
        cmdBatchOuput = New System.Windows.Forms.Button()
        txtBatchFileOutput = New System.Windows.Forms.TextBox()
        optBatchCustom = New System.Windows.Forms.RadioButton()
        txtBatchError = New System.Windows.Forms.TextBox()
        lblBatchFile = New System.Windows.Forms.Label()
        cmdBatchSelectOutput = New System.Windows.Forms.Button()
        lblBatchReport = New System.Windows.Forms.Label()
        chkBatchError = New System.Windows.Forms.CheckBox()
        cmbBatchReports = New System.Windows.Forms.ComboBox()
        grpImport2 = New System.Windows.Forms.GroupBox()
        cmdInputFileRemove = New System.Windows.Forms.Button()
        cmdInputFilesAdd = New System.Windows.Forms.Button()
        cmdInputFilePreview = New System.Windows.Forms.Button()
        lstInputFiles = New System.Windows.Forms.ListBox()
        grpImport3 = New System.Windows.Forms.GroupBox()
        lblTemplateName = New System.Windows.Forms.Label()
        chkFixed = New System.Windows.Forms.CheckBox()
        lblTemplate = New System.Windows.Forms.Label()
        lblFirstLine = New System.Windows.Forms.Label()
        numFirstLine = New System.Windows.Forms.NumericUpDown()
        grpColumnEdit = New System.Windows.Forms.GroupBox()
        cmdCloseInput = New System.Windows.Forms.Button()
        cmdColumnSetup = New System.Windows.Forms.Button()
        cmbTU = New System.Windows.Forms.ComboBox()
        cmbSpecies = New System.Windows.Forms.ComboBox()
        numScaler = New System.Windows.Forms.NumericUpDown()
        lblScaler = New System.Windows.Forms.Label()
        numWidth = New System.Windows.Forms.NumericUpDown()
        lblWidth = New System.Windows.Forms.Label()
        numFrom = New System.Windows.Forms.NumericUpDown()
        lblFrom = New System.Windows.Forms.Label()
        numColumn = New System.Windows.Forms.NumericUpDown()
        lblColumn = New System.Windows.Forms.Label()
        lblType = New System.Windows.Forms.Label()
        cmbType = New System.Windows.Forms.ComboBox()
        txtName = New System.Windows.Forms.TextBox()
        lblName = New System.Windows.Forms.Label()
        chkProcess = New System.Windows.Forms.CheckBox()
        grpProcessing = New System.Windows.Forms.GroupBox()
        lblLogFilelbl = New System.Windows.Forms.Label()
        lblFileLog = New System.Windows.Forms.Label()
        lblErrorFilelbl = New System.Windows.Forms.Label()
        lblOutputFilelbl = New System.Windows.Forms.Label()
        lblFileError = New System.Windows.Forms.Label()
        lblFileOutput = New System.Windows.Forms.Label()
        cmdProcessingIssuesClose = New System.Windows.Forms.Button()
        lstProcessing = New System.Windows.Forms.ListBox()
        grpImportColumns = New System.Windows.Forms.GroupBox()
        lstInputColumns = New System.Windows.Forms.ListBox()
        cmdColInRemove = New System.Windows.Forms.Button()
        cmdColInAdd = New System.Windows.Forms.Button()
        entPreview = New enTable()
        tabComposer = New System.Windows.Forms.TabPage()
        sptComposer = New System.Windows.Forms.SplitContainer()
        chkComposerAuto = New System.Windows.Forms.CheckBox()
        cmdComposerGo = New System.Windows.Forms.Button()
        cmdComposerReset = New System.Windows.Forms.Button()
        cmdCompGroup = New System.Windows.Forms.Button()
        lblCompCols = New System.Windows.Forms.Label()
        lblCompStands = New System.Windows.Forms.Label()
        lstCompStands = New System.Windows.Forms.ListBox()
        lstCompCol = New System.Windows.Forms.ListBox()
        lblComposerInstructions = New System.Windows.Forms.Label()
        tabsComposer = New System.Windows.Forms.TabControl()
        tabComposerInputStands = New System.Windows.Forms.TabPage()
        txtTable = New System.Windows.Forms.TextBox()
        entCompBase = New enTable()
        tabTabular = New System.Windows.Forms.TabPage()
        entTabular = New enTable()
        tabStands = New System.Windows.Forms.TabPage()
        sptStands = New System.Windows.Forms.SplitContainer()
        lstStands = New enList()
        pnlMap = New System.Windows.Forms.Panel()
        pnlDisplay = New System.Windows.Forms.Panel()
        lblStandDisplay = New System.Windows.Forms.Label()
        chkAdvanced = New System.Windows.Forms.CheckBox()
        lblStandFilter = New System.Windows.Forms.Label()
        cmbStandFilter = New System.Windows.Forms.ComboBox()
        cmdStandClone = New System.Windows.Forms.Button()
        lblStandSort = New System.Windows.Forms.Label()
        cmdStandDelete = New System.Windows.Forms.Button()
        cmbStandSort = New System.Windows.Forms.ComboBox()
        cmbStandDisplay = New System.Windows.Forms.ComboBox()
        grpQuickGraph = New System.Windows.Forms.GroupBox()
        cmdEditQuickGraphDone = New System.Windows.Forms.Button()
        cmdQuickGraphDelCol = New System.Windows.Forms.Button()
        cmdQuickGraphEditCol = New System.Windows.Forms.Button()
        cmdQuickGraphAddCol = New System.Windows.Forms.Button()
        lblGraphColumns = New System.Windows.Forms.Label()
        lstQuickGraphColumns = New System.Windows.Forms.ListBox()
        lblReportColumns = New System.Windows.Forms.Label()
        lstQuickReportColumns = New System.Windows.Forms.ListBox()
        grpEditTU = New System.Windows.Forms.GroupBox()
        lblStandTUproportion = New System.Windows.Forms.Label()
        lblStandTUarea = New System.Windows.Forms.Label()
        lblStandCTStems = New System.Windows.Forms.Label()
        lblStandPCTstems = New System.Windows.Forms.Label()
        lblStandReferenceDen = New System.Windows.Forms.Label()
        lblStandReferenceAge = New System.Windows.Forms.Label()
        chkTUExclude = New System.Windows.Forms.CheckBox()
        cmdEditTUDone = New System.Windows.Forms.Button()
        txtStandTUproportion = New System.Windows.Forms.TextBox()
        txtStandReferenceAge = New System.Windows.Forms.TextBox()
        txtStandTUarea = New System.Windows.Forms.TextBox()
        chkStandReferenceAge = New System.Windows.Forms.CheckBox()
        txtStandCTStems = New System.Windows.Forms.TextBox()
        chkStandCT = New System.Windows.Forms.CheckBox()
        txtStandPCT = New System.Windows.Forms.TextBox()
        chkStandPCT = New System.Windows.Forms.CheckBox()
        lblStandInitialDens = New System.Windows.Forms.Label()
        txtStandDensity = New System.Windows.Forms.TextBox()
        cmbStandPNC = New System.Windows.Forms.ComboBox()
        lblStandPNC = New System.Windows.Forms.Label()
        txtStandDelay = New System.Windows.Forms.TextBox()
        lblStandDelay = New System.Windows.Forms.Label()
        lblStandCalcSPH = New System.Windows.Forms.Label()
        grpEditSpecies = New System.Windows.Forms.GroupBox()
        lblStandSpeciesFertRespType = New System.Windows.Forms.Label()
        txtStandSpeciesFertRespType = New System.Windows.Forms.TextBox()
        lblStandSpeciesFertRespCode = New System.Windows.Forms.Label()
        txtStandSpeciesFertRespCode = New System.Windows.Forms.TextBox()
        lblStandSpeciesFertResp = New System.Windows.Forms.Label()
        grpEditSpeciesCode = New System.Windows.Forms.GroupBox()
        lblStandTASS = New System.Windows.Forms.Label()
        cmbStandTASS = New System.Windows.Forms.ComboBox()
        lblStandSINDEX = New System.Windows.Forms.Label()
        cmbStandSINDEXcurve = New System.Windows.Forms.ComboBox()
        chkSpeciesExclude = New System.Windows.Forms.CheckBox()
        cmbStandSINDEX = New System.Windows.Forms.ComboBox()
        cmbStandVRIspecies = New System.Windows.Forms.ComboBox()
        lblStandSpeciesVRI = New System.Windows.Forms.Label()
        grpEditSpeciesSiteIndex = New System.Windows.Forms.GroupBox()
        txtStandCalcSiteIndex = New System.Windows.Forms.TextBox()
        cmdStandReferenceSpecies = New System.Windows.Forms.Button()
        lblStandSpeciesAge = New System.Windows.Forms.Label()
        cmbStandSpecSImethod = New System.Windows.Forms.ComboBox()
        lblSpeciesSIMethod = New System.Windows.Forms.Label()
        lblStandSiteIndex2 = New System.Windows.Forms.Label()
        txtStandSpeciesHeight = New System.Windows.Forms.TextBox()
        txtStandSpeciesAge = New System.Windows.Forms.TextBox()
        lblStandSpeciesHeight = New System.Windows.Forms.Label()
        lblSIinfo = New System.Windows.Forms.Label()
        txtStandSpeciesSI = New System.Windows.Forms.TextBox()
        lblStandSiteIndex = New System.Windows.Forms.Label()
        cmdEditSpeciesDone = New System.Windows.Forms.Button()
        chkStandSpeciesUseSPH = New System.Windows.Forms.CheckBox()
        lblStandComposition = New System.Windows.Forms.Label()
        txtStandGWrotAge = New System.Windows.Forms.TextBox()
        lblStandGWrotAge = New System.Windows.Forms.Label()
        txtStandGWSelAge = New System.Windows.Forms.TextBox()
        txtSpeciesStemsHa = New System.Windows.Forms.TextBox()
        lblStandGWselAge = New System.Windows.Forms.Label()
        txtStandSpeciesComp = New System.Windows.Forms.TextBox()
        txtStandGWgain = New System.Windows.Forms.TextBox()
        lblStandGWgain = New System.Windows.Forms.Label()
        txtStandSpeciesStockHt = New System.Windows.Forms.TextBox()
        lblStandStockHt = New System.Windows.Forms.Label()
        chkStandGW = New System.Windows.Forms.CheckBox()
        grpEditStand = New System.Windows.Forms.GroupBox()
        lblStandARM = New System.Windows.Forms.Label()
        lblStandEstablished = New System.Windows.Forms.Label()
        txtStandEstablished = New System.Windows.Forms.TextBox()
        lblStandSlope = New System.Windows.Forms.Label()
        txtStandSlope = New System.Windows.Forms.TextBox()
        lblStandRowNumb = New System.Windows.Forms.Label()
        lblStandFilename = New System.Windows.Forms.Label()
        lblStandSiteProdLayer = New System.Windows.Forms.Label()
        lblStandDSC = New System.Windows.Forms.Label()
        lblStandDSG = New System.Windows.Forms.Label()
        lblStandOAF1 = New System.Windows.Forms.Label()
        txtStandOAF2 = New System.Windows.Forms.TextBox()
        txtStandOAF1 = New System.Windows.Forms.TextBox()
        lblStandOAF2 = New System.Windows.Forms.Label()
        cmbStandSiteClass = New System.Windows.Forms.ComboBox()
        lblSpeciesSiteClass = New System.Windows.Forms.Label()
        cmdEditStandDone = New System.Windows.Forms.Button()
        lblStandPolygon = New System.Windows.Forms.Label()
        lblStandMapSheet = New System.Windows.Forms.Label()
        lblStandFeatureID = New System.Windows.Forms.Label()
        lblStandOpeningID = New System.Windows.Forms.Label()
        lblStandArea = New System.Windows.Forms.Label()
        txtStandArea = New System.Windows.Forms.TextBox()
        lblStandLocation = New System.Windows.Forms.Label()
        lblStandBEC = New System.Windows.Forms.Label()
        grpEditFert = New System.Windows.Forms.GroupBox()
        chkStandFertExclude = New System.Windows.Forms.CheckBox()
        cmdEditFertDone = New System.Windows.Forms.Button()
        lblStandFertAge = New System.Windows.Forms.Label()
        txtStandFertAge = New System.Windows.Forms.TextBox()
        lblStandFertEff = New System.Windows.Forms.Label()
        txtStandFertEff = New System.Windows.Forms.TextBox()
        grpStandsReport = New System.Windows.Forms.GroupBox()
        cmdStandEditRange = New System.Windows.Forms.Button()
        cmbStandRange = New System.Windows.Forms.ComboBox()
        lblStandReportRange = New System.Windows.Forms.Label()
        cmdStandEditGraph = New System.Windows.Forms.Button()
        cmdStandEditReport = New System.Windows.Forms.Button()
        cmbGraphStands = New System.Windows.Forms.ComboBox()
        lblStandReportGraph = New System.Windows.Forms.Label()
        lblStandReport = New System.Windows.Forms.Label()
        cmbReportStand = New System.Windows.Forms.ComboBox()
        lstStand = New System.Windows.Forms.ListBox()
        grpStandDesc = New System.Windows.Forms.GroupBox()
        txtStandDescription = New System.Windows.Forms.TextBox()
        entStand = New enTable()
        grpCompare = New System.Windows.Forms.GroupBox()
        pnlStandGraph = New System.Windows.Forms.Panel()
        grpErrorMsg = New System.Windows.Forms.GroupBox()
        cmdIssueDone = New System.Windows.Forms.Button()
        lblIssueTitle = New System.Windows.Forms.Label()
        txtIssueDesc = New System.Windows.Forms.TextBox()
        tabModel = New System.Windows.Forms.TabPage()
        tabsModel = New System.Windows.Forms.TabControl()
        tabSpecies = New System.Windows.Forms.TabPage()
        lnkFilenameSpeciesVRI = New System.Windows.Forms.LinkLabel()
        lblTitleSpecies = New System.Windows.Forms.Label()
        entSpecies = New enTable()
        tabUtilization = New System.Windows.Forms.TabPage()
        lnkFilenameUtilization = New System.Windows.Forms.LinkLabel()
        lblTitleUtilizationGroups = New System.Windows.Forms.Label()
        lsvUtiliz = New System.Windows.Forms.ListView()
        colCstInt = New System.Windows.Forms.ColumnHeader()
        colMaturity = New System.Windows.Forms.ColumnHeader()
        colSpecies = New System.Windows.Forms.ColumnHeader()
        colUtiliz = New System.Windows.Forms.ColumnHeader()
        colComment = New System.Windows.Forms.ColumnHeader()
        cmbUtiliz = New System.Windows.Forms.ComboBox()
        lblUtilizationGroup = New System.Windows.Forms.Label()
        tabOAFs = New System.Windows.Forms.TabPage()
        lnkFilenameOAFs = New System.Windows.Forms.LinkLabel()
        lblTitleOAF = New System.Windows.Forms.Label()
        pnlGraphOAF = New System.Windows.Forms.Panel()
        grpOAFfilters = New System.Windows.Forms.GroupBox()
        txtOAFfilterPNC = New System.Windows.Forms.TextBox()
        lblOAFfilterPNC = New System.Windows.Forms.Label()
        txtOAFfilterCoastInterior = New System.Windows.Forms.TextBox()
        lblOAFfilterCoastInterior = New System.Windows.Forms.Label()
        txtOAFfilterVolumeCurve = New System.Windows.Forms.TextBox()
        lblOAFfilterVolumeCurve = New System.Windows.Forms.Label()
        txtOAFfilterHeightCurve = New System.Windows.Forms.TextBox()
        lblOAFfilterHeightCurve = New System.Windows.Forms.Label()
        txtOAFfilterSpecies = New System.Windows.Forms.TextBox()
        lblOAFfilterSpecies = New System.Windows.Forms.Label()
        txtOAFfilterBec = New System.Windows.Forms.TextBox()
        lblOAFfilterBec = New System.Windows.Forms.Label()
        grpOAF = New System.Windows.Forms.GroupBox()
        chkOAFexclude = New System.Windows.Forms.CheckBox()
        lblOAFextrapolate = New System.Windows.Forms.Label()
        lblOAFapplyAt = New System.Windows.Forms.Label()
        lblOAFmethod = New System.Windows.Forms.Label()
        cmbOAFextrapolate = New System.Windows.Forms.ComboBox()
        chkOAFfield = New System.Windows.Forms.CheckBox()
        txtOAFcode = New System.Windows.Forms.TextBox()
        lsvOAFresponse = New System.Windows.Forms.ListView()
        colYear = New System.Windows.Forms.ColumnHeader()
        colResponse = New System.Windows.Forms.ColumnHeader()
        txtOAFfield = New System.Windows.Forms.TextBox()
        txtOAFname = New System.Windows.Forms.TextBox()
        cmbOAFapplyAt = New System.Windows.Forms.ComboBox()
        cmbOAFmethod = New System.Windows.Forms.ComboBox()
        cmdOAFaddYear = New System.Windows.Forms.Button()
        cmdOAFaddlevel = New System.Windows.Forms.Button()
        lstOAFs = New System.Windows.Forms.ListBox()
        tabStockHeights = New System.Windows.Forms.TabPage()
        lblFilenameStockHeight = New System.Windows.Forms.LinkLabel()
        txtSourceStockHeight = New System.Windows.Forms.TextBox()
        lstStockHeights = New System.Windows.Forms.ListBox()
        lblSettingsStockHeights = New System.Windows.Forms.Label()
        tabGW = New System.Windows.Forms.TabPage()
        lblFilenameGW = New System.Windows.Forms.LinkLabel()
        txtSourceGW = New System.Windows.Forms.TextBox()
        lstGeneticWorth = New System.Windows.Forms.ListBox()
        lblGeneticWorth = New System.Windows.Forms.Label()
        tabFertResp = New System.Windows.Forms.TabPage()
        lnkFilenameFertResp = New System.Windows.Forms.LinkLabel()
        lstFertResp = New System.Windows.Forms.ListBox()
        chkFertRespZoom = New System.Windows.Forms.CheckBox()
        grpFertResp = New System.Windows.Forms.GroupBox()
        lblFertResponseCurve = New System.Windows.Forms.Label()
        lblFertResponseType = New System.Windows.Forms.Label()
        cmbFertRespType = New System.Windows.Forms.ComboBox()
        lblFertSiteIndex = New System.Windows.Forms.Label()
        txtFertRespBEC = New System.Windows.Forms.TextBox()
        lblFertBECfilter = New System.Windows.Forms.Label()
        lblFertHeightCurve = New System.Windows.Forms.Label()
        cmdFertYearDelete = New System.Windows.Forms.Button()
        cmdFertYearEdit = New System.Windows.Forms.Button()
        cmdFertYearAdd = New System.Windows.Forms.Button()
        cmdFertSIdelete = New System.Windows.Forms.Button()
        cmdFertSIedit = New System.Windows.Forms.Button()
        cmdFertSIAdd = New System.Windows.Forms.Button()
        lstFertRespSI = New System.Windows.Forms.ListBox()
        txtFertRespCode = New System.Windows.Forms.TextBox()
        lsvFertResponseAt = New System.Windows.Forms.ListView()
        colFRYear = New System.Windows.Forms.ColumnHeader()
        colFRvalue = New System.Windows.Forms.ColumnHeader()
        cmbFertRespSpecies = New System.Windows.Forms.ComboBox()
        lblFertResponses = New System.Windows.Forms.Label()
        pnlGraphFert = New System.Windows.Forms.Panel()
        tabRange = New System.Windows.Forms.TabPage()
        lblGraphRangeInfo = New System.Windows.Forms.Label()
        lblRangeGraph = New System.Windows.Forms.Label()
        lblRangeReport = New System.Windows.Forms.Label()
        lstRangeReport = New System.Windows.Forms.ListBox()
        cmbTableRange = New System.Windows.Forms.ComboBox()
        lblTableRange = New System.Windows.Forms.Label()
        lnkFilenameRange = New System.Windows.Forms.LinkLabel()
        lblTitleTableRange = New System.Windows.Forms.Label()
        tabOutputReport = New System.Windows.Forms.TabPage()
        grpReportColumnEdit = New System.Windows.Forms.GroupBox()
        cmbReportColumnOAF = New System.Windows.Forms.ComboBox()
        lblReportColumnOAF = New System.Windows.Forms.Label()
        txtReportColumnUnits = New System.Windows.Forms.TextBox()
        lblReportColumnUnits = New System.Windows.Forms.Label()
        cmbReportColumnSpecies = New System.Windows.Forms.ComboBox()
        lblReportColumnSpecies = New System.Windows.Forms.Label()
        cmbReportColumnUtil = New System.Windows.Forms.ComboBox()
        lblReportColumnUtil = New System.Windows.Forms.Label()
        cmdReportColumnEditClose = New System.Windows.Forms.Button()
        cmbReportColumnType = New System.Windows.Forms.ComboBox()
        lblReportColumnType = New System.Windows.Forms.Label()
        txtReportColumnHeader2 = New System.Windows.Forms.TextBox()
        lblReportColumnHeader2 = New System.Windows.Forms.Label()
        txtReportColumnHeader1 = New System.Windows.Forms.TextBox()
        lblReportColumnHeader1 = New System.Windows.Forms.Label()
        chkReportColumnHide = New System.Windows.Forms.CheckBox()
        pnlGraphCol = New System.Windows.Forms.Panel()
        cmbGraphLineStyle = New System.Windows.Forms.ComboBox()
        lblGraphLineStyle = New System.Windows.Forms.Label()
        cmbGraphLineColour = New System.Windows.Forms.ComboBox()
        lblGraphLineColour = New System.Windows.Forms.Label()
        pnlReportCol = New System.Windows.Forms.Panel()
        txtReportColumnChars = New System.Windows.Forms.TextBox()
        txtReportColumnWidth = New System.Windows.Forms.TextBox()
        lblReportColumnNumChars = New System.Windows.Forms.Label()
        cmbReportColumnFormat = New System.Windows.Forms.ComboBox()
        optReportColumnRight = New System.Windows.Forms.RadioButton()
        optReportColumnCenter = New System.Windows.Forms.RadioButton()
        optReportColumnLeft = New System.Windows.Forms.RadioButton()
        lblReportColumnAlign = New System.Windows.Forms.Label()
        lblReportColumnWidthScale = New System.Windows.Forms.Label()
        lblReportColumnWidth = New System.Windows.Forms.Label()
        lblReportColumnFormat = New System.Windows.Forms.Label()
        lstReports = New System.Windows.Forms.ListBox()
        grpReportCustom = New System.Windows.Forms.GroupBox()
        txtReportNullValue = New System.Windows.Forms.TextBox()
        lblReportNullValue = New System.Windows.Forms.Label()
        txtReportOverrideRange = New System.Windows.Forms.TextBox()
        lblReportOverrideRange = New System.Windows.Forms.Label()
        cmbReportType = New System.Windows.Forms.ComboBox()
        lblReportType = New System.Windows.Forms.Label()
        lblReportStandIdentifier = New System.Windows.Forms.Label()
        cmdReportCustomHide = New System.Windows.Forms.Button()
        txtReportName = New System.Windows.Forms.TextBox()
        cmbReportStandIdentifier = New System.Windows.Forms.ComboBox()
        lblReportName = New System.Windows.Forms.Label()
        grpReportCustomColumns = New System.Windows.Forms.GroupBox()
        cmdReportColumnRemove = New System.Windows.Forms.Button()
        cmdReportColumnEdit = New System.Windows.Forms.Button()
        chkSort = New System.Windows.Forms.CheckBox()
        cmdAdd = New System.Windows.Forms.Button()
        lstSelected = New System.Windows.Forms.ListBox()
        lblSelected = New System.Windows.Forms.Label()
        lstColumns = New System.Windows.Forms.ListBox()
        lblUnSelected = New System.Windows.Forms.Label()
        lblGroup = New System.Windows.Forms.Label()
        cmbGroup = New System.Windows.Forms.ComboBox()
        lblTitleOutputReports = New System.Windows.Forms.Label()
        tabSettings = New System.Windows.Forms.TabPage()
        grpSettingDefaults = New System.Windows.Forms.GroupBox()
        cmdSettingsTIPSY45 = New System.Windows.Forms.Button()
        cmdSettingsBTCdefaults = New System.Windows.Forms.Button()
        grpSettingEdit = New System.Windows.Forms.GroupBox()
        cmdSettingsDefault = New System.Windows.Forms.Button()
        cmdSettingCancel = New System.Windows.Forms.Button()
        cmbSetting = New System.Windows.Forms.ComboBox()
        txtSetting = New System.Windows.Forms.TextBox()
        cmdSettingOk = New System.Windows.Forms.Button()
        chkSetting = New System.Windows.Forms.CheckBox()
        lblSettingName = New System.Windows.Forms.Label()
        cmdSettingsEdit = New System.Windows.Forms.Button()
        lnkFilenameSettings = New System.Windows.Forms.LinkLabel()
        lstSettings = New System.Windows.Forms.ListBox()
        lblModelSettings = New System.Windows.Forms.Label()
        mnsMain = New System.Windows.Forms.MenuStrip()
        tsmFile = New System.Windows.Forms.ToolStripMenuItem()
        tsmOpenTSB = New System.Windows.Forms.ToolStripMenuItem()
        tsmPrintReport = New System.Windows.Forms.ToolStripMenuItem()
        tsmPrintPreviewReport = New System.Windows.Forms.ToolStripMenuItem()
        tsmPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        tsmLine1 = New System.Windows.Forms.ToolStripSeparator()
        tsmExit = New System.Windows.Forms.ToolStripMenuItem()
        tsmEdit = New System.Windows.Forms.ToolStripMenuItem()
        tsmCopyTable = New System.Windows.Forms.ToolStripMenuItem()
        tsmExportTable = New System.Windows.Forms.ToolStripMenuItem()
        tsmSendTableToExcel = New System.Windows.Forms.ToolStripMenuItem()
        tsmTabularColumns = New System.Windows.Forms.ToolStripMenuItem()
        tsmGlobalAxisScale = New System.Windows.Forms.ToolStripMenuItem()
        tsmCompare = New System.Windows.Forms.ToolStripMenuItem()
        tsmLargeGraph = New System.Windows.Forms.ToolStripMenuItem()
        tsmMap = New System.Windows.Forms.ToolStripMenuItem()
        tsmHelp = New System.Windows.Forms.ToolStripMenuItem()
        tsmUserGuide = New System.Windows.Forms.ToolStripMenuItem()
        tsmHelpTIPSY45chm = New System.Windows.Forms.ToolStripMenuItem()
        tsmWebUserGuide = New System.Windows.Forms.ToolStripMenuItem()
        tsmTSRUserGuide = New System.Windows.Forms.ToolStripMenuItem()
        tooMain = New System.Windows.Forms.ToolStrip()
        tsbPrintReport = New System.Windows.Forms.ToolStripMenuItem()
        tsbPrintPreviewReport = New System.Windows.Forms.ToolStripMenuItem()
        tsbPageSetup = New System.Windows.Forms.ToolStripMenuItem()
        tssLine1 = New System.Windows.Forms.ToolStripSeparator()
        tsbCopyTable = New System.Windows.Forms.ToolStripButton()
        tsbSaveVELVERO = New System.Windows.Forms.ToolStripButton()
        tssLine2 = New System.Windows.Forms.ToolStripSeparator()
        tsbEditColumns = New System.Windows.Forms.ToolStripButton()
        tsbTSR = New System.Windows.Forms.ToolStripButton()
        tsbStandShowMap = New System.Windows.Forms.ToolStripButton()
        tssLine3 = New System.Windows.Forms.ToolStripSeparator()
        tsbGraphGlobalScale = New System.Windows.Forms.ToolStripButton()
        tsbLargeGraph = New System.Windows.Forms.ToolStripButton()
        tssLine4 = New System.Windows.Forms.ToolStripSeparator()
        tsbStandPlotsy = New System.Windows.Forms.ToolStripButton()
        tsbSaveRegime = New System.Windows.Forms.ToolStripButton()
        tsbStandFansier = New System.Windows.Forms.ToolStripButton()
        tsbStandZENREMEX = New System.Windows.Forms.ToolStripButton()
        tsbStandReport = New System.Windows.Forms.ToolStripButton()
        tssLine5 = New System.Windows.Forms.ToolStripSeparator()
        tsbHelp = New System.Windows.Forms.ToolStripDropDownButton()
        tscMain.BottomToolStripPanel.SuspendLayout()
        tscMain.ContentPanel.SuspendLayout()
        tscMain.TopToolStripPanel.SuspendLayout()
        tscMain.SuspendLayout()
        barStatus.SuspendLayout()
        tabsMain.SuspendLayout()
        tabAbout.SuspendLayout()
        CType(picBeta, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picMOFlogo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        tabInput.SuspendLayout()
        grpImport1.SuspendLayout()
        CType(picInputRGM, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picInputDBF, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picInputDAT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picInputTASS, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picInputShp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picInputTXT, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picInputTIP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picInputBTP, System.ComponentModel.ISupportInitialize).BeginInit()
        grpProcess.SuspendLayout()
        tabsImport.SuspendLayout()
        tabImport.SuspendLayout()
        tabBatch.SuspendLayout()
        grpImport2.SuspendLayout()
        grpImport3.SuspendLayout()
        CType(numFirstLine, System.ComponentModel.ISupportInitialize).BeginInit()
        grpColumnEdit.SuspendLayout()
        CType(numScaler, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(numWidth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(numFrom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(numColumn, System.ComponentModel.ISupportInitialize).BeginInit()
        grpProcessing.SuspendLayout()
        grpImportColumns.SuspendLayout()
        tabComposer.SuspendLayout()
        CType(sptComposer, System.ComponentModel.ISupportInitialize).BeginInit()
        sptComposer.Panel1.SuspendLayout()
        sptComposer.Panel2.SuspendLayout()
        sptComposer.SuspendLayout()
        tabsComposer.SuspendLayout()
        tabComposerInputStands.SuspendLayout()
        tabTabular.SuspendLayout()
        tabStands.SuspendLayout()
        CType(sptStands, System.ComponentModel.ISupportInitialize).BeginInit()
        sptStands.Panel1.SuspendLayout()
        sptStands.Panel2.SuspendLayout()
        sptStands.SuspendLayout()
        pnlDisplay.SuspendLayout()
        grpQuickGraph.SuspendLayout()
        grpEditTU.SuspendLayout()
        grpEditSpecies.SuspendLayout()
        grpEditSpeciesCode.SuspendLayout()
        grpEditSpeciesSiteIndex.SuspendLayout()
        grpEditStand.SuspendLayout()
        grpEditFert.SuspendLayout()
        grpStandsReport.SuspendLayout()
        grpStandDesc.SuspendLayout()
        grpErrorMsg.SuspendLayout()
        tabModel.SuspendLayout()
        tabsModel.SuspendLayout()
        tabSpecies.SuspendLayout()
        tabUtilization.SuspendLayout()
        tabOAFs.SuspendLayout()
        grpOAFfilters.SuspendLayout()
        grpOAF.SuspendLayout()
        tabStockHeights.SuspendLayout()
        tabGW.SuspendLayout()
        tabFertResp.SuspendLayout()
        grpFertResp.SuspendLayout()
        tabRange.SuspendLayout()
        tabOutputReport.SuspendLayout()
        grpReportColumnEdit.SuspendLayout()
        pnlGraphCol.SuspendLayout()
        pnlReportCol.SuspendLayout()
        grpReportCustom.SuspendLayout()
        grpReportCustomColumns.SuspendLayout()
        tabSettings.SuspendLayout()
        grpSettingDefaults.SuspendLayout()
        grpSettingEdit.SuspendLayout()
        mnsMain.SuspendLayout()
        tooMain.SuspendLayout()
        SuspendLayout()
        ' 
        ' imgMsg
        ' 
        imgMsg.ImageStream = CType(resources.GetObject("imgMsg.ImageStream"), ImageListStreamer)
        imgMsg.TransparentColor = Color.White
        imgMsg.Images.SetKeyName(0, "Information.bmp")
        imgMsg.Images.SetKeyName(1, "Warning.bmp")
        imgMsg.Images.SetKeyName(2, "Critical.bmp")
        ' 
        ' ToolTips
        ' 
        ToolTips.AutoPopDelay = 10000
        ToolTips.InitialDelay = 500
        ToolTips.OwnerDraw = True
        ToolTips.ReshowDelay = 100
        ' 
        ' cmdTemplateFind
        ' 
        cmdTemplateFind.ForeColor = SystemColors.ControlText
        cmdTemplateFind.Image = CType(resources.GetObject("cmdTemplateFind.Image"), Image)
        cmdTemplateFind.Location = New Point(266, 20)
        cmdTemplateFind.Name = "cmdTemplateFind"
        cmdTemplateFind.Size = New Size(26, 24)
        cmdTemplateFind.TabIndex = 56
        ToolTips.SetToolTip(cmdTemplateFind, "Build template from preview file.")
        cmdTemplateFind.UseVisualStyleBackColor = True
        ' 
        ' cmdTemplateSave
        ' 
        cmdTemplateSave.ForeColor = SystemColors.ControlText
        cmdTemplateSave.Image = CType(resources.GetObject("cmdTemplateSave.Image"), Image)
        cmdTemplateSave.Location = New Point(326, 20)
        cmdTemplateSave.Name = "cmdTemplateSave"
        cmdTemplateSave.Size = New Size(26, 24)
        cmdTemplateSave.TabIndex = 55
        ToolTips.SetToolTip(cmdTemplateSave, "Save Template")
        cmdTemplateSave.UseVisualStyleBackColor = True
        ' 
        ' cmdTemplateLoad
        ' 
        cmdTemplateLoad.ForeColor = SystemColors.ControlText
        cmdTemplateLoad.Image = CType(resources.GetObject("cmdTemplateLoad.Image"), Image)
        cmdTemplateLoad.Location = New Point(296, 20)
        cmdTemplateLoad.Name = "cmdTemplateLoad"
        cmdTemplateLoad.Size = New Size(26, 24)
        cmdTemplateLoad.TabIndex = 54
        ToolTips.SetToolTip(cmdTemplateLoad, "Load Existing Template")
        cmdTemplateLoad.UseVisualStyleBackColor = True
        ' 
        ' cmdReportSave
        ' 
        cmdReportSave.ForeColor = SystemColors.ControlText
        cmdReportSave.Image = CType(resources.GetObject("cmdReportSave.Image"), Image)
        cmdReportSave.Location = New Point(314, 121)
        cmdReportSave.Name = "cmdReportSave"
        cmdReportSave.Size = New Size(25, 24)
        cmdReportSave.TabIndex = 45
        ToolTips.SetToolTip(cmdReportSave, "Save Report")
        cmdReportSave.UseVisualStyleBackColor = True
        ' 
        ' cmdReportSaveAs
        ' 
        cmdReportSaveAs.ForeColor = SystemColors.ControlText
        cmdReportSaveAs.Image = CType(resources.GetObject("cmdReportSaveAs.Image"), Image)
        cmdReportSaveAs.Location = New Point(314, 147)
        cmdReportSaveAs.Name = "cmdReportSaveAs"
        cmdReportSaveAs.Size = New Size(25, 24)
        cmdReportSaveAs.TabIndex = 43
        ToolTips.SetToolTip(cmdReportSaveAs, "Save Report As ...")
        cmdReportSaveAs.UseVisualStyleBackColor = True
        ' 
        ' chkReportStandIdentInteger
        ' 
        chkReportStandIdentInteger.AutoSize = True
        chkReportStandIdentInteger.ForeColor = SystemColors.ControlText
        chkReportStandIdentInteger.Location = New Point(333, 75)
        chkReportStandIdentInteger.Name = "chkReportStandIdentInteger"
        chkReportStandIdentInteger.Size = New Size(74, 17)
        chkReportStandIdentInteger.TabIndex = 110
        chkReportStandIdentInteger.Text = "INTEGER"
        ToolTips.SetToolTip(chkReportStandIdentInteger, "Use the INTEGER data type instead of VARCHAR when creating the SQL table.")
        chkReportStandIdentInteger.UseVisualStyleBackColor = True
        ' 
        ' cmdReportLoad
        ' 
        cmdReportLoad.ForeColor = SystemColors.ControlText
        cmdReportLoad.Image = CType(resources.GetObject("cmdReportLoad.Image"), Image)
        cmdReportLoad.Location = New Point(314, 94)
        cmdReportLoad.Name = "cmdReportLoad"
        cmdReportLoad.Size = New Size(25, 24)
        cmdReportLoad.TabIndex = 42
        ToolTips.SetToolTip(cmdReportLoad, "Load Report")
        cmdReportLoad.UseVisualStyleBackColor = True
        ' 
        ' cmdReportDelete
        ' 
        cmdReportDelete.Enabled = False
        cmdReportDelete.ForeColor = SystemColors.ControlText
        cmdReportDelete.Image = CType(resources.GetObject("cmdReportDelete.Image"), Image)
        cmdReportDelete.Location = New Point(314, 67)
        cmdReportDelete.Name = "cmdReportDelete"
        cmdReportDelete.Size = New Size(25, 24)
        cmdReportDelete.TabIndex = 41
        ToolTips.SetToolTip(cmdReportDelete, "Remove Report")
        cmdReportDelete.UseVisualStyleBackColor = True
        ' 
        ' cmdUp
        ' 
        cmdUp.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdUp.Enabled = False
        cmdUp.ForeColor = SystemColors.ControlText
        cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), Image)
        cmdUp.Location = New Point(705, 165)
        cmdUp.Name = "cmdUp"
        cmdUp.Size = New Size(25, 24)
        cmdUp.TabIndex = 43
        ToolTips.SetToolTip(cmdUp, "move selected up one")
        cmdUp.UseVisualStyleBackColor = True
        cmdUp.Visible = False
        ' 
        ' cmdBottom
        ' 
        cmdBottom.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdBottom.Enabled = False
        cmdBottom.ForeColor = SystemColors.ControlText
        cmdBottom.Image = CType(resources.GetObject("cmdBottom.Image"), Image)
        cmdBottom.Location = New Point(705, 230)
        cmdBottom.Name = "cmdBottom"
        cmdBottom.Size = New Size(25, 24)
        cmdBottom.TabIndex = 45
        ToolTips.SetToolTip(cmdBottom, "move selected to bottom")
        cmdBottom.UseVisualStyleBackColor = True
        cmdBottom.Visible = False
        ' 
        ' cmdDown
        ' 
        cmdDown.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdDown.Enabled = False
        cmdDown.ForeColor = SystemColors.ControlText
        cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), Image)
        cmdDown.Location = New Point(705, 204)
        cmdDown.Name = "cmdDown"
        cmdDown.Size = New Size(25, 24)
        cmdDown.TabIndex = 44
        ToolTips.SetToolTip(cmdDown, "move selected down one")
        cmdDown.UseVisualStyleBackColor = True
        cmdDown.Visible = False
        ' 
        ' cmdTop
        ' 
        cmdTop.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdTop.Enabled = False
        cmdTop.ForeColor = SystemColors.ControlText
        cmdTop.Image = CType(resources.GetObject("cmdTop.Image"), Image)
        cmdTop.Location = New Point(705, 140)
        cmdTop.Name = "cmdTop"
        cmdTop.Size = New Size(25, 24)
        cmdTop.TabIndex = 42
        ToolTips.SetToolTip(cmdTop, "move selected to top")
        cmdTop.UseVisualStyleBackColor = True
        cmdTop.Visible = False
        ' 
        ' cmdReportCreate
        ' 
        cmdReportCreate.ForeColor = SystemColors.ControlText
        cmdReportCreate.Image = CType(resources.GetObject("cmdReportCreate.Image"), Image)
        cmdReportCreate.Location = New Point(314, 41)
        cmdReportCreate.Name = "cmdReportCreate"
        cmdReportCreate.Size = New Size(25, 24)
        cmdReportCreate.TabIndex = 39
        ToolTips.SetToolTip(cmdReportCreate, "Create New Report")
        cmdReportCreate.UseVisualStyleBackColor = True
        ' 
        ' cmdStandAdd
        ' 
        cmdStandAdd.ForeColor = SystemColors.ControlText
        cmdStandAdd.Image = CType(resources.GetObject("cmdStandAdd.Image"), Image)
        cmdStandAdd.Location = New Point(109, 85)
        cmdStandAdd.Name = "cmdStandAdd"
        cmdStandAdd.Size = New Size(25, 24)
        cmdStandAdd.TabIndex = 26
        ToolTips.SetToolTip(cmdStandAdd, "Create a new Stand")
        cmdStandAdd.UseVisualStyleBackColor = True
        ' 
        ' cmdStandSINDEXcurveNotes
        ' 
        cmdStandSINDEXcurveNotes.Enabled = False
        cmdStandSINDEXcurveNotes.ForeColor = SystemColors.ControlText
        cmdStandSINDEXcurveNotes.Image = CType(resources.GetObject("cmdStandSINDEXcurveNotes.Image"), Image)
        cmdStandSINDEXcurveNotes.Location = New Point(500, 64)
        cmdStandSINDEXcurveNotes.Name = "cmdStandSINDEXcurveNotes"
        cmdStandSINDEXcurveNotes.Size = New Size(25, 24)
        cmdStandSINDEXcurveNotes.TabIndex = 8
        ToolTips.SetToolTip(cmdStandSINDEXcurveNotes, "Show Curve Notes from SIndex")
        cmdStandSINDEXcurveNotes.UseVisualStyleBackColor = True
        cmdStandSINDEXcurveNotes.Visible = False
        ' 
        ' cmdStandSpeciesDelete
        ' 
        cmdStandSpeciesDelete.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdStandSpeciesDelete.ForeColor = SystemColors.ControlText
        cmdStandSpeciesDelete.Image = CType(resources.GetObject("cmdStandSpeciesDelete.Image"), Image)
        cmdStandSpeciesDelete.Location = New Point(491, 330)
        cmdStandSpeciesDelete.Name = "cmdStandSpeciesDelete"
        cmdStandSpeciesDelete.Size = New Size(25, 24)
        cmdStandSpeciesDelete.TabIndex = 21
        ToolTips.SetToolTip(cmdStandSpeciesDelete, "Delete Species")
        cmdStandSpeciesDelete.UseVisualStyleBackColor = True
        ' 
        ' txtStandARM
        ' 
        txtStandARM.ForeColor = SystemColors.ControlText
        txtStandARM.Location = New Point(475, 186)
        txtStandARM.Name = "txtStandARM"
        txtStandARM.Size = New Size(61, 20)
        txtStandARM.TabIndex = 39
        txtStandARM.Text = "[]"
        txtStandARM.TextAlign = HorizontalAlignment.Right
        ToolTips.SetToolTip(txtStandARM, "Armillaria:|Only applies to Fdi in the ICH BEC.|Use square brackets to use default from settings.||-blank for off|-L for Low|-M for Medium|-H for High.")
        ' 
        ' cmdStandStanddelete
        ' 
        cmdStandStanddelete.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdStandStanddelete.ForeColor = SystemColors.ControlText
        cmdStandStanddelete.Image = CType(resources.GetObject("cmdStandStanddelete.Image"), Image)
        cmdStandStanddelete.Location = New Point(493, 328)
        cmdStandStanddelete.Name = "cmdStandStanddelete"
        cmdStandStanddelete.Size = New Size(25, 24)
        cmdStandStanddelete.TabIndex = 37
        ToolTips.SetToolTip(cmdStandStanddelete, "Delete Stand")
        cmdStandStanddelete.UseVisualStyleBackColor = True
        ' 
        ' cmbStandLocation
        ' 
        cmbStandLocation.DropDownStyle = ComboBoxStyle.DropDownList
        cmbStandLocation.ForeColor = SystemColors.ControlText
        cmbStandLocation.FormattingEnabled = True
        cmbStandLocation.Location = New Point(109, 20)
        cmbStandLocation.Name = "cmbStandLocation"
        cmbStandLocation.Size = New Size(230, 21)
        cmbStandLocation.TabIndex = 1
        ToolTips.SetToolTip(cmbStandLocation, "Location|Select:|-Interior / Coast,|-any region or|-any district.")
        ' 
        ' txtStandRowNumber
        ' 
        txtStandRowNumber.Location = New Point(110, 231)
        txtStandRowNumber.Name = "txtStandRowNumber"
        txtStandRowNumber.ReadOnly = True
        txtStandRowNumber.Size = New Size(87, 20)
        txtStandRowNumber.TabIndex = 18
        ToolTips.SetToolTip(txtStandRowNumber, "Row #|Read only field that is populated during the import process.")
        ' 
        ' txtStandFilename
        ' 
        txtStandFilename.Location = New Point(109, 205)
        txtStandFilename.Name = "txtStandFilename"
        txtStandFilename.ReadOnly = True
        txtStandFilename.Size = New Size(229, 20)
        txtStandFilename.TabIndex = 16
        ToolTips.SetToolTip(txtStandFilename, "Filename|Read only field that is populated during the import process.")
        ' 
        ' lstStandSiteProdLayer
        ' 
        lstStandSiteProdLayer.BackColor = SystemColors.Control
        lstStandSiteProdLayer.ColumnWidth = 80
        lstStandSiteProdLayer.FormattingEnabled = True
        lstStandSiteProdLayer.Location = New Point(110, 257)
        lstStandSiteProdLayer.MultiColumn = True
        lstStandSiteProdLayer.Name = "lstStandSiteProdLayer"
        lstStandSiteProdLayer.Size = New Size(330, 95)
        lstStandSiteProdLayer.TabIndex = 20
        ToolTips.SetToolTip(lstStandSiteProdLayer, "Site Index by Species|Read only view, these fields must be imported or edited on the tabular screen.")
        ' 
        ' txtstandBECphase
        ' 
        txtstandBECphase.Location = New Point(193, 74)
        txtstandBECphase.Name = "txtstandBECphase"
        txtstandBECphase.Size = New Size(39, 20)
        txtstandBECphase.TabIndex = 6
        ToolTips.SetToolTip(txtstandBECphase, "BEC Phase")
        ' 
        ' txtstandBECvariant
        ' 
        txtstandBECvariant.Location = New Point(151, 74)
        txtstandBECvariant.Name = "txtstandBECvariant"
        txtstandBECvariant.Size = New Size(39, 20)
        txtstandBECvariant.TabIndex = 5
        ToolTips.SetToolTip(txtstandBECvariant, "BEC Variant")
        ' 
        ' txtstandBECsubzone
        ' 
        txtstandBECsubzone.Location = New Point(109, 74)
        txtstandBECsubzone.Name = "txtstandBECsubzone"
        txtstandBECsubzone.Size = New Size(39, 20)
        txtstandBECsubzone.TabIndex = 4
        ToolTips.SetToolTip(txtstandBECsubzone, "BEC Subzone")
        ' 
        ' txtStandDSG
        ' 
        txtStandDSG.ForeColor = SystemColors.ControlText
        txtStandDSG.Location = New Point(475, 238)
        txtStandDSG.Name = "txtStandDSG"
        txtStandDSG.Size = New Size(61, 20)
        txtStandDSG.TabIndex = 36
        txtStandDSG.Text = "[]"
        txtStandDSG.TextAlign = HorizontalAlignment.Right
        ToolTips.SetToolTip(txtStandDSG, "DSG|Western Gall Rust, enter a fraction e.g., 0.8 for a 20% reduction at age 100 in pine stands.")
        ' 
        ' txtStandDSC
        ' 
        txtStandDSC.ForeColor = SystemColors.ControlText
        txtStandDSC.Location = New Point(475, 212)
        txtStandDSC.Name = "txtStandDSC"
        txtStandDSC.Size = New Size(61, 20)
        txtStandDSC.TabIndex = 34
        txtStandDSC.Text = "[]"
        txtStandDSC.TextAlign = HorizontalAlignment.Right
        ToolTips.SetToolTip(txtStandDSC, "DSC|Commandra Blister Rust, enter a fraction e.g., 0.8 for a 20% reduction at age 100 in pine stands.")
        ' 
        ' txtStandPolygon
        ' 
        txtStandPolygon.Location = New Point(109, 179)
        txtStandPolygon.Name = "txtStandPolygon"
        txtStandPolygon.Size = New Size(88, 20)
        txtStandPolygon.TabIndex = 14
        ToolTips.SetToolTip(txtStandPolygon, "Polygon")
        ' 
        ' txtStandMapsheet
        ' 
        txtStandMapsheet.Location = New Point(109, 152)
        txtStandMapsheet.Name = "txtStandMapsheet"
        txtStandMapsheet.Size = New Size(229, 20)
        txtStandMapsheet.TabIndex = 12
        ToolTips.SetToolTip(txtStandMapsheet, "Mapsheet")
        ' 
        ' txtStandFeatureID
        ' 
        txtStandFeatureID.Location = New Point(109, 126)
        txtStandFeatureID.Name = "txtStandFeatureID"
        txtStandFeatureID.Size = New Size(229, 20)
        txtStandFeatureID.TabIndex = 10
        ToolTips.SetToolTip(txtStandFeatureID, "Feature ID")
        ' 
        ' txtStandOpeningID
        ' 
        txtStandOpeningID.Location = New Point(109, 100)
        txtStandOpeningID.Name = "txtStandOpeningID"
        txtStandOpeningID.Size = New Size(229, 20)
        txtStandOpeningID.TabIndex = 8
        ToolTips.SetToolTip(txtStandOpeningID, "Opening ID")
        ' 
        ' cmbStandBEC
        ' 
        cmbStandBEC.DropDownStyle = ComboBoxStyle.DropDownList
        cmbStandBEC.ForeColor = SystemColors.ControlText
        cmbStandBEC.FormattingEnabled = True
        cmbStandBEC.Location = New Point(109, 47)
        cmbStandBEC.Name = "cmbStandBEC"
        cmbStandBEC.Size = New Size(230, 21)
        cmbStandBEC.TabIndex = 3
        ToolTips.SetToolTip(cmbStandBEC, "BEC|Select the Biogeoclimatic Ecosystem Classification")
        ' 
        ' cmdStandFertDelete
        ' 
        cmdStandFertDelete.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdStandFertDelete.ForeColor = SystemColors.ControlText
        cmdStandFertDelete.Image = CType(resources.GetObject("cmdStandFertDelete.Image"), Image)
        cmdStandFertDelete.Location = New Point(490, 330)
        cmdStandFertDelete.Name = "cmdStandFertDelete"
        cmdStandFertDelete.Size = New Size(25, 24)
        cmdStandFertDelete.TabIndex = 6
        ToolTips.SetToolTip(cmdStandFertDelete, "Delete Fertilization")
        cmdStandFertDelete.UseVisualStyleBackColor = True
        ' 
        ' cmdQuickGraphColUp
        ' 
        cmdQuickGraphColUp.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdQuickGraphColUp.Enabled = False
        cmdQuickGraphColUp.ForeColor = SystemColors.ControlText
        cmdQuickGraphColUp.Image = CType(resources.GetObject("cmdQuickGraphColUp.Image"), Image)
        cmdQuickGraphColUp.Location = New Point(522, 147)
        cmdQuickGraphColUp.Name = "cmdQuickGraphColUp"
        cmdQuickGraphColUp.Size = New Size(25, 24)
        cmdQuickGraphColUp.TabIndex = 9
        ToolTips.SetToolTip(cmdQuickGraphColUp, "move selected up one")
        cmdQuickGraphColUp.UseVisualStyleBackColor = True
        ' 
        ' cmdQuickGraphColBot
        ' 
        cmdQuickGraphColBot.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdQuickGraphColBot.Enabled = False
        cmdQuickGraphColBot.ForeColor = SystemColors.ControlText
        cmdQuickGraphColBot.Image = CType(resources.GetObject("cmdQuickGraphColBot.Image"), Image)
        cmdQuickGraphColBot.Location = New Point(522, 212)
        cmdQuickGraphColBot.Name = "cmdQuickGraphColBot"
        cmdQuickGraphColBot.Size = New Size(25, 24)
        cmdQuickGraphColBot.TabIndex = 11
        ToolTips.SetToolTip(cmdQuickGraphColBot, "move selected to bottom")
        cmdQuickGraphColBot.UseVisualStyleBackColor = True
        ' 
        ' cmdQuickGraphColDown
        ' 
        cmdQuickGraphColDown.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdQuickGraphColDown.Enabled = False
        cmdQuickGraphColDown.ForeColor = SystemColors.ControlText
        cmdQuickGraphColDown.Image = CType(resources.GetObject("cmdQuickGraphColDown.Image"), Image)
        cmdQuickGraphColDown.Location = New Point(522, 186)
        cmdQuickGraphColDown.Name = "cmdQuickGraphColDown"
        cmdQuickGraphColDown.Size = New Size(25, 24)
        cmdQuickGraphColDown.TabIndex = 10
        ToolTips.SetToolTip(cmdQuickGraphColDown, "move selected down one")
        cmdQuickGraphColDown.UseVisualStyleBackColor = True
        ' 
        ' cmdQuickGraphColTop
        ' 
        cmdQuickGraphColTop.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        cmdQuickGraphColTop.Enabled = False
        cmdQuickGraphColTop.ForeColor = SystemColors.ControlText
        cmdQuickGraphColTop.Image = CType(resources.GetObject("cmdQuickGraphColTop.Image"), Image)
        cmdQuickGraphColTop.Location = New Point(522, 122)
        cmdQuickGraphColTop.Name = "cmdQuickGraphColTop"
        cmdQuickGraphColTop.Size = New Size(25, 24)
        cmdQuickGraphColTop.TabIndex = 8
        ToolTips.SetToolTip(cmdQuickGraphColTop, "move selected to top")
        cmdQuickGraphColTop.UseVisualStyleBackColor = True
        ' 
        ' cmdStandTUdelete
        ' 
        cmdStandTUdelete.Anchor = AnchorStyles.Bottom Or AnchorStyles.Right
        cmdStandTUdelete.ForeColor = SystemColors.ControlText
        cmdStandTUdelete.Image = CType(resources.GetObject("cmdStandTUdelete.Image"), Image)
        cmdStandTUdelete.Location = New Point(490, 330)
        cmdStandTUdelete.Name = "cmdStandTUdelete"
        cmdStandTUdelete.Size = New Size(25, 24)
        cmdStandTUdelete.TabIndex = 22
        ToolTips.SetToolTip(cmdStandTUdelete, "Delete Treatment Unit")
        cmdStandTUdelete.UseVisualStyleBackColor = True
        ' 
        ' imgIcons
        ' 
        imgIcons.ImageStream = CType(resources.GetObject("imgIcons.ImageStream"), ImageListStreamer)
        imgIcons.TransparentColor = Color.FromArgb(CByte(241), CByte(241), CByte(241))
        imgIcons.Images.SetKeyName(0, "12 header.gif")
        imgIcons.Images.SetKeyName(1, "13 yield.gif")
        imgIcons.Images.SetKeyName(2, "14 SSV.gif")
        imgIcons.Images.SetKeyName(3, "15 lumber.gif")
        imgIcons.Images.SetKeyName(4, "16 logs.gif")
        imgIcons.Images.SetKeyName(5, "20 mortality.gif")
        imgIcons.Images.SetKeyName(6, "23 custom.gif")
        imgIcons.Images.SetKeyName(7, "TSR20.png")
        imgIcons.Images.SetKeyName(8, "BIOMASS2.png")
        imgIcons.Images.SetKeyName(9, "CO2e.png")
        imgIcons.Images.SetKeyName(10, "graph20.png")
        imgIcons.Images.SetKeyName(11, "locked.png")
        imgIcons.Images.SetKeyName(12, "unlocked.png")
        imgIcons.Images.SetKeyName(13, "TSR db.png")
        imgIcons.Images.SetKeyName(14, "Install4.ico")
        imgIcons.Images.SetKeyName(15, "Folder4.ico")
        imgIcons.Images.SetKeyName(16, "User4.ico")

        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
        Me.InitializeComponentPart6()


    End Sub


#End Region

End Class
