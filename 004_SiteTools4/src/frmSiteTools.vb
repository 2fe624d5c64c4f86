' Declares part of a Windows Forms form class whose other parts share these fields. The controls
' are exposed to the assembly with WithEvents, so event handlers can bind to them through Handles
' clauses. The plain state fields hold their type defaults until other code sets them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSiteTools
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents fields work like properties: assigning a new control to one detaches its
    ''' Handles-bound handlers from the old control and attaches them to the new one.
    ''' </summary>
    Friend WithEvents grpSpecies As System.Windows.Forms.GroupBox
    Friend WithEvents pnlBasic As System.Windows.Forms.Panel
    Friend WithEvents pnlAdvanced As System.Windows.Forms.Panel
    Friend WithEvents HelpProvider As System.Windows.Forms.HelpProvider
    Friend WithEvents cmdOutputAll As System.Windows.Forms.Button
    Friend WithEvents cmdAxisXRemove As System.Windows.Forms.Button
    Friend WithEvents cmdAxisXAdd As System.Windows.Forms.Button
    Friend WithEvents cmdFilesDelete As System.Windows.Forms.Button
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents cmdAxisXEdit As System.Windows.Forms.Button
    Friend WithEvents cmdAxisYRemove As System.Windows.Forms.Button
    Friend WithEvents cmdAxisYEdit As System.Windows.Forms.Button
    Friend WithEvents cmdAxisYAdd As System.Windows.Forms.Button
    Friend WithEvents grpCalculatorOut As System.Windows.Forms.GroupBox
    Friend WithEvents txtSeedlingAge As System.Windows.Forms.TextBox
    Friend WithEvents txtSeedlingHeight As System.Windows.Forms.TextBox
    Friend WithEvents lblSeedlingAge As System.Windows.Forms.Label
    Friend WithEvents lblSeedlingHeight As System.Windows.Forms.Label
    Friend WithEvents grpMethod As System.Windows.Forms.GroupBox
    Friend WithEvents lblFromFileSeedlingHeight As System.Windows.Forms.Label
    Friend WithEvents lblFromFileSeedlingAge As System.Windows.Forms.Label
    Friend WithEvents lblFromFileLocation As System.Windows.Forms.Label
    Friend WithEvents lblFromFileRegen As System.Windows.Forms.Label
    Friend WithEvents optSpeciesAll As System.Windows.Forms.RadioButton
    Friend WithEvents lblProcess As System.Windows.Forms.Label
    Friend WithEvents lblOutputFilename As System.Windows.Forms.Label
    Friend WithEvents colStatus As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmbAxisZ As System.Windows.Forms.ComboBox
    Friend WithEvents lblAxisZ As System.Windows.Forms.Label
    Friend WithEvents cmdSwapZY As System.Windows.Forms.Button
    Friend WithEvents cmdSwapZX As System.Windows.Forms.Button
    Friend WithEvents cmdSwapXY As System.Windows.Forms.Button
    Friend WithEvents chkY2BH As System.Windows.Forms.CheckBox
    Friend WithEvents txtVar3 As System.Windows.Forms.TextBox
    Friend WithEvents lblVar3 As System.Windows.Forms.Label
    Friend WithEvents lstConversions As System.Windows.Forms.ListBox
    Friend WithEvents tsmSINDEXLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmGuide As System.Windows.Forms.ToolStripMenuItem

#Region "Fields"
#Region "Old VB6 Fields"
    ''' <summary>
    ''' Dim at class level makes these fields Private; this Integer reads 0 until something assigns
    ''' it.
    ''' </summary>
    Dim curOutCol As Integer

    ''' <summary>
    ''' Friend access lets code elsewhere in the assembly reach this object; it is Nothing until
    ''' assigned.
    ''' </summary>
    Friend hlMain As modHighlight.clsHighlight

    ''' <summary>
    ''' String fields start as Nothing, not as an empty string, so calling their members before
    ''' assignment throws.
    ''' </summary>
    Dim DefaultSpCode As String
    Dim DefaultAllSpCode As String
    ''' <summary>
    ''' This Boolean and the Loading and AllowCheck flags below all start as False.
    ''' </summary>
    Dim ViewAllSpecies As Boolean
    ''' <summary>
    ''' Both enum-typed fields start at underlying value 0 until set.
    ''' </summary>
    Dim eView As eViewMode
    Dim CalcMethod As modSiteTools.eICalc
    Dim Loading As Boolean
    Friend cWindowPP As clsWindowPos 'The class for saving and restoring the window position

#End Region

#Region "New VB.NET Fields"
    Private AllowCheck As Boolean
#End Region
    ''' <summary>
    ''' The array is declared without bounds, so it is Nothing until assigned; reading Length or
    ''' indexing it before then throws a NullReferenceException.
    ''' </summary>
    Private sFormatInOut() As String

#End Region

End Class
