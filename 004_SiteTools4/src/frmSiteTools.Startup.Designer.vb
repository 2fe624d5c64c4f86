Partial Class frmSiteTools
    Inherits System.Windows.Forms.Form


    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents tabsMain As System.Windows.Forms.TabControl
    Friend WithEvents tabTable As System.Windows.Forms.TabPage
    Friend WithEvents cmbCurve As System.Windows.Forms.ComboBox
    Friend WithEvents cmdNotes As System.Windows.Forms.Button
    Friend WithEvents lblMethod As System.Windows.Forms.Label
    Friend WithEvents cmbMethod As System.Windows.Forms.ComboBox
    Friend WithEvents cmbSpecies As System.Windows.Forms.ComboBox
    Friend WithEvents tabBatch As System.Windows.Forms.TabPage
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmNew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mntPreferences As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmHelp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents toolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsmAbout As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents toolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbHelp As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbCurveGI As System.Windows.Forms.ComboBox
    Friend WithEvents cmdNotesGI As System.Windows.Forms.Button
    Friend WithEvents picReport As System.Windows.Forms.PictureBox
    Friend WithEvents splMain As System.Windows.Forms.SplitContainer
    Friend WithEvents lblSICurve As System.Windows.Forms.Label
    Friend WithEvents imgMsg As System.Windows.Forms.ImageList
    Friend WithEvents cmsReport As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mncReportPDF As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mncReportSave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mncReportSaveCSV As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mncReportPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mncReportPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mncCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mncSelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mncCopyAsImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents grpAxis As System.Windows.Forms.GroupBox
    Friend WithEvents lblAxisX As System.Windows.Forms.Label
End Class
