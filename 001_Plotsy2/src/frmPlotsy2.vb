' Declares the fields of a partial form class: Windows Forms controls for a tool strip container,
' a split container, a tab control with three tab pages, group boxes, list boxes, combo boxes,
' buttons, labels and check boxes, plus tool strip buttons, a drop-down button with menu items, a
' tool strip combo box, separators and a tooltip component. Every control field is WithEvents, so
' handlers in other members of the class can bind to it through Handles clauses. The remaining
' private and Friend fields hold form state shared across the class's members; none is initialized
' here, so each starts at its type's default of Nothing, zero or False.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    Private curPanel As clsPanel
    ''' <summary>
    ''' newX and newY share one declaration, so both are Integer and both start at zero.
    ''' </summary>
    Private newX, newY As Integer
    Private AllowCheck As Boolean
    Private XPos As Integer
    Private YPos As Integer
    ''' <summary>
    ''' Updating, edtGraph, edtPage and curAxisID are Friend rather than Private, so code anywhere
    ''' in the same assembly can read or change them, not only members of this form.
    ''' </summary>
    Friend Updating As Boolean
    Friend edtGraph As clsGraphTemplate
    Friend edtPage As clsPage
    Friend curAxisID As Integer
    ''' <summary>
    ''' Declared with no bounds, this array is Nothing until it is ReDimmed or assigned, and the
    ''' same holds for saveColID, so indexing either one before that raises a
    ''' NullReferenceException.
    ''' </summary>
    Private saveColLink() As clsStandardLinkage
    Private saveColID() As Integer
    Private amt As Integer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, assigning a new control to one of these fields detaches the Handles-bound
    ''' handlers from the old instance and attaches them to the new one, so replacing a control
    ''' keeps its event wiring.
    ''' </summary>
    Friend WithEvents ToolStripContainer1 As System.Windows.Forms.ToolStripContainer
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tabs As System.Windows.Forms.TabControl
    Friend WithEvents tabNav As System.Windows.Forms.TabPage
    Friend WithEvents grpOverlay As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOVback As System.Windows.Forms.Button
    Friend WithEvents cmdOVfront As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lstDataSourceOV As System.Windows.Forms.ListBox
    Friend WithEvents cmbGraphTemplateOV As System.Windows.Forms.ComboBox
    Friend WithEvents grpRun As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLoadGraphTemplate As System.Windows.Forms.Button
    Friend WithEvents lblDS As System.Windows.Forms.Label
    Friend WithEvents lblGT As System.Windows.Forms.Label
    Friend WithEvents cmdDSView As System.Windows.Forms.Button
    Friend WithEvents cmdDSRename As System.Windows.Forms.Button
    Friend WithEvents cmdDSDelete As System.Windows.Forms.Button
    Friend WithEvents cmdDSDown As System.Windows.Forms.Button
    Friend WithEvents cmdDSUp As System.Windows.Forms.Button
    Friend WithEvents butDSmonitor As System.Windows.Forms.Button
    Friend WithEvents butDSimport As System.Windows.Forms.Button
    Friend WithEvents butDSopen As System.Windows.Forms.Button
    Friend WithEvents butEditGraphType As System.Windows.Forms.Button
    Friend WithEvents cmbGraphTemplate As System.Windows.Forms.ComboBox
    Friend WithEvents chkClearExisting As System.Windows.Forms.CheckBox
    Friend WithEvents butNewGraphType As System.Windows.Forms.Button
    Friend WithEvents chkAutoSelect As System.Windows.Forms.CheckBox
    Friend WithEvents lstDataSource As System.Windows.Forms.ListBox
    Friend WithEvents tabLinear As System.Windows.Forms.TabPage
    Friend WithEvents grpLine As System.Windows.Forms.GroupBox
    Friend WithEvents lbllineXAxis As System.Windows.Forms.Label
    Friend WithEvents cmbLineXaxis As System.Windows.Forms.ComboBox
    Friend WithEvents grpColumns As System.Windows.Forms.GroupBox
    Friend WithEvents cmbPalette As System.Windows.Forms.ComboBox
    Friend WithEvents cmdColumnDelete As System.Windows.Forms.Button
    Friend WithEvents cmdColumns As System.Windows.Forms.Button
    Friend WithEvents cmdColumnDown As System.Windows.Forms.Button
    Friend WithEvents cmdColumnUp As System.Windows.Forms.Button
    Friend WithEvents lstColumns As System.Windows.Forms.ListBox
    Friend WithEvents tabScattergram As System.Windows.Forms.TabPage
    Friend WithEvents grpPoint As System.Windows.Forms.GroupBox
    Friend WithEvents cmbPointJoin3 As System.Windows.Forms.ComboBox
    Friend WithEvents lblPointJoin2 As System.Windows.Forms.Label
    Friend WithEvents cmbPointJoin2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblPointJoin1 As System.Windows.Forms.Label
    Friend WithEvents cmbPointXAxis As System.Windows.Forms.ComboBox
    Friend WithEvents lblPointSize As System.Windows.Forms.Label
    Friend WithEvents cmbPointSize As System.Windows.Forms.ComboBox
    Friend WithEvents chkPointSize As System.Windows.Forms.CheckBox
    Friend WithEvents cmbPointJoin1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' These tool strip fields use unqualified type names, which resolve through an import of
    ''' System.Windows.Forms rather than the full names used above.
    ''' </summary>
    Friend WithEvents tsbHorz As ToolStripButton
    Friend WithEvents tsbVert As ToolStripButton
    Friend WithEvents tsbFour As ToolStripButton
    Friend WithEvents tsbOverlay As ToolStripButton
    Friend WithEvents tsbOverlayDS As ToolStripButton
    Friend WithEvents tsbEditStyles As ToolStripButton
    Friend WithEvents tsbHelp As ToolStripButton
    Friend WithEvents tsbOverlayStyle As ToolStripDropDownButton
    Friend WithEvents tsmNone As ToolStripMenuItem
    Friend WithEvents tsmOpacity As ToolStripMenuItem
    Friend WithEvents tsmPalette As ToolStripMenuItem
    Friend WithEvents tsmColour As ToolStripMenuItem
    Friend WithEvents tsmStyle As ToolStripMenuItem
    Friend WithEvents cmbLayout As ToolStripComboBox
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents tsmWhatsNew As ToolStripMenuItem
    Friend WithEvents ToolTips As ToolTip
End Class
