Partial Class frmSiteTools
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblDevelopedFor2 As Label
    Friend WithEvents grpFilename As GroupBox
    Friend WithEvents cmdFile As Button
    Friend WithEvents grpOutput As GroupBox
    Friend WithEvents cmdPaste As Button
    Friend WithEvents mnuImportBTH As ToolStripMenuItem
    Friend WithEvents mnuEditAllSpeciesList As ToolStripMenuItem
    Friend WithEvents tsmRecent As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem9 As ToolStripSeparator
    Friend WithEvents mntEdit As ToolStripMenuItem
    Friend WithEvents tsmCopy As ToolStripMenuItem
    Friend WithEvents tsmSelectAll As ToolStripMenuItem
    Friend WithEvents tsmCopyImage As ToolStripMenuItem
    Friend WithEvents grpTemplate As GroupBox
    Friend WithEvents cmdTemplate As Button
    Friend WithEvents lblTemplate As Label
    Friend WithEvents lblRowsInfo As Label
    Friend WithEvents cmdOutputEdit As Button
    Friend WithEvents mnuSaveDefaults As ToolStripMenuItem
    Friend WithEvents mnuOutputPreferences As ToolStripMenuItem
    Friend WithEvents chkFixed As CheckBox
    Friend WithEvents txtPreview As TextBox
    Friend WithEvents chkMultipleFiles As CheckBox
    Friend WithEvents grpFiles As GroupBox
    Friend WithEvents cmdFilesAdd As Button
    Friend WithEvents lblFormat As Label
    Friend WithEvents txtDelimOther As TextBox
    Friend WithEvents cmbDelim As ComboBox
    Friend WithEvents cmdProcessAll As Button
    Friend WithEvents cmdProcess As Button
    Friend WithEvents cmdOutput As Button
    Friend WithEvents lsvBatch As ListView
    Friend WithEvents colInput As ColumnHeader
    Friend WithEvents colOutput As ColumnHeader
    Friend WithEvents chkColumnHeaders As CheckBox
    Friend WithEvents chkFileHeader As CheckBox
    Friend WithEvents cmdEditSpecAssign As Button
    Friend WithEvents optSpeciesAdvanced As RadioButton
    Friend WithEvents optSpeciesCommon As RadioButton
    Friend WithEvents tabCalc As TabPage
    Friend WithEvents grpCalculatorIn As GroupBox
    Friend WithEvents chkConvert As CheckBox
    Friend WithEvents lblOut4 As Label
    Friend WithEvents txtOut3 As TextBox
    Friend WithEvents lblOut3 As Label
    Friend WithEvents txtOut2 As TextBox
    Friend WithEvents lblOut2 As Label
    Friend WithEvents txtOut1 As TextBox
    Friend WithEvents lblOut1 As Label
    Friend WithEvents txtVar2 As TextBox
    Friend WithEvents lblVar2 As Label
    Friend WithEvents txtVar1 As TextBox
    Friend WithEvents lblVar1 As Label

End Class
