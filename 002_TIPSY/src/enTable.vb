' Implements a scrollable, zoomable grid control that draws string rows either as delimited
' columns or as character ranges cut from a single text line, and lets the user select, edit,
' copy, paste, resize and reorder columns. Layout flows from updateScale (pixel sizes and fonts)
' to resizeTable (scroll bars, header and row-template bitmaps, the off-screen table bitmap) to
' redrawTable, which composes the visible rows onto that bitmap. OnPaint copies the bitmap, and
' the Paint handler adds hover, drag and selection overlays on top. The mouse handlers share
' eMouseMode, overColID, overRowID and the two selection corners, and move through them as a state
' machine from hover to press to drag to release. Cell edits go through a floating text box and
' are written back, with a ValueChanged event, by FinishEditCell; Option Compare Text makes every
' = and <> on strings here case-insensitive.
Option Compare Text
Option Strict On
Imports System.Drawing.Text
Imports System.Text
Imports System.Math
Imports System.Drawing.Drawing2D

''' <summary>
''' Sizes held in the public properties and in the column definitions are unscaled units; scl
''' divides them by formScale to get pixels, so at 100 percent ten units make one pixel.
''' </summary>
<Serializable()> Public Class enTable

    Inherits UserControl

    ''' <summary>
    ''' Paints the cached table bitmap built by redrawTable at the origin. MyBase.OnPaint then
    ''' raises Paint, whose handler draws the hover, drag and selection overlays on top of it. Until
    ''' resizeTable has created bTable, only the base painting happens.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        If Not bTable Is Nothing Then
            e.Graphics.Clear(SystemColors.ButtonFace)
            e.Graphics.DrawImageUnscaled(bTable, 0, 0)
        End If
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Takes focus on hover so mouse-wheel and key events reach this control without a click first.
    ''' </summary>
    Protected Overrides Sub OnMouseEnter(e As System.EventArgs)
        Me.Focus()
        MyBase.OnMouseEnter(e)
    End Sub

    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyUp(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        MyBase.OnKeyDown(e)
    End Sub


    ''' <summary>
    ''' True for letters, digits, punctuation and the space character; symbols such as '+' or '$'
    ''' return False because Char.IsPunctuation does not include math or currency symbols.
    ''' </summary>
    Private Function isValidChar(ByVal ltr As Char) As Boolean
        If Char.IsLetterOrDigit(ltr) Then
            isValidChar = True
        ElseIf Char.IsPunctuation(ltr) Then
            isValidChar = True
        ElseIf ltr = " "c Then
            isValidChar = True
        Else
            isValidChar = False
        End If
    End Function

    ''' <summary>
    ''' Modifier state recorded on every KeyDown and KeyUp; the wheel handler zooms while
    ''' ctrlpressed is set, and a left press on a cell keeps the selection anchor while shiftpressed
    ''' is set.
    ''' </summary>
    Dim ctrlpressed As Boolean = False
    Dim shiftpressed As Boolean = False


    ''' <summary>
    ''' Height of the upper column-group band in unscaled units. The setter redraws nothing, so a
    ''' change only shows after the next updateScale, for example through DrawTable.
    ''' </summary>
    <ComponentModel.Category("Appearance")> _
    Public Property HeaderGroupHeight0() As Integer
        Get
            Return iHeaderGroupHeight0
        End Get
        Set(ByVal value As Integer)
            iHeaderGroupHeight0 = value
        End Set
    End Property
    ''' <summary>
    ''' Height of the second group band, drawn directly below the first; like the first, it only
    ''' takes effect at the next updateScale.
    ''' </summary>
    Public Property HeaderGroupHeight1() As Integer
        Get
            Return iHeaderGroupHeight1
        End Get
        Set(ByVal value As Integer)
            iHeaderGroupHeight1 = value
        End Set
    End Property

    ''' <summary>
    ''' Number of leading rows drawn with the skipped-row template, stored minus one. Setting 3
    ''' stores 2, and redrawTable treats rows with index 2 or more as normal, so the first normal
    ''' row is the one numbered 3 in the row header. The setter rebuilds the row index from
    ''' tmpRowIndex, which resizeTable allocates.
    ''' </summary>
    Public Property SkipRows As Integer
        Set(value As Integer)
            iSkipRows = value - 1
            BuildRowIndex()
        End Set
        Get
            SkipRows = iSkipRows + 1
        End Get
    End Property

    ''' <summary>
    ''' Total header height in unscaled units, including both group bands; updateScale halves,
    ''' scales and doubles it so the pixel height is always even.
    ''' </summary>
    Public Property HeaderHeight As Integer
        Get
            Return iHeaderHeight
        End Get
        Set(value As Integer)
            iHeaderHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Zoom percent, clamped to 10..500. formScale becomes 10 divided by percent/100, so 100 gives
    ''' 10, 200 gives 5 (everything twice as large) and 500 gives 2. updateScale then rebuilds fonts
    ''' and pixel sizes, but bTable is not redrawn until DrawTable or a resize.
    ''' </summary>
    Public Property TableScale As Integer
        Get
            Return iTableScalePercent
        End Get
        Set(value As Integer)
            Dim zmInitialSize As Double = 10.0
            If value < 10 Then
                iTableScalePercent = 10
            ElseIf value > 500 Then
                iTableScalePercent = 500
            Else
                iTableScalePercent = value
            End If
            formScale = Convert.ToSingle(zmInitialSize / (Convert.ToDouble(iTableScalePercent) / 100.0))
            updateScale()
        End Set
    End Property

    ''' <summary>
    ''' Number of leading columns that stay in place while scrolling horizontally. The setter
    ''' recomputes the locked pixel width as the scaled row-number width plus one plus the scaled
    ''' widths of those columns, capped at the column count; resizeTable later recomputes the same
    ''' value from tmpWd.
    ''' </summary>
    Public Property LockedColumns As Integer
        Get
            Return iNumLockedColumns
        End Get
        Set(value As Integer)
            iNumLockedColumns = value
            iSclLockedWidth = scl(iRowNumberWidth) + 1
            If Not cColumns Is Nothing Then
                For i As Integer = 0 To Min(iNumLockedColumns, cColumns.Count) - 1
                    If Not Columns(i) Is Nothing Then iSclLockedWidth += scl(cColumns(i).iWidth)
                Next
            End If
            updateColumns()
        End Set
    End Property

    Public Property CanAddRows As Boolean
        Get
            Return bCanAddRows
        End Get
        Set(value As Boolean)
            bCanAddRows = value
        End Set
    End Property

    Public Property CanEditCells As Boolean
        Get
            Return bCanEditCells
        End Get
        Set(value As Boolean)
            bCanEditCells = value
        End Set
    End Property

    ''' <summary>
    ''' True while a cell edit is open, meaning both edit indices are set; FinishEditCell and
    ''' CancelEditCell reset them to -1.
    ''' </summary>
    Public ReadOnly Property IsEditing As Boolean
        Get
            If editColID = -1 OrElse editRowID = -1 Then
                IsEditing = False
            Else
                IsEditing = True
            End If
        End Get
    End Property

    ''' <summary>
    ''' Commits an open edit, raising ValueChanged when the text differs; does nothing when no edit
    ''' is open.
    ''' </summary>
    Public Sub FinishEditing()
        FinishEditCell()
    End Sub

    Public Property CanAddColumns As Boolean
        Get
            Return bCanAddColumns
        End Get
        Set(value As Boolean)
            bCanAddColumns = value
        End Set
    End Property

    ''' <summary>
    ''' Affects row height (one pixel less without borders), the row templates and the hover frame;
    ''' like the other layout properties it shows after the next updateScale and relayout.
    ''' </summary>
    Public Property Borders As Boolean
        Get
            Return bHasBorders
        End Get
        Set(value As Boolean)
            bHasBorders = value
        End Set
    End Property

    ''' <summary>
    ''' When True, each row's sValues holds one value per data column; when False, the row text is
    ''' sValues(0) and columns cut character ranges from it. Edits and clears are written back only
    ''' in delimited mode.
    ''' </summary>
    Public Property Delimited As Boolean
        Get
            Return bDelimited
        End Get
        Set(value As Boolean)
            bDelimited = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the id directly raises no SelectedColumnChanged; only setSelectedColumn raises it.
    ''' </summary>
    Public Property SelectedColumnID As Integer
        Get
            Return iSelCol
        End Get
        Set(value As Integer)
            iSelCol = value
        End Set
    End Property

    ''' <summary>
    ''' Named wrapper for a drawing object; the Font, Pen and Brush fields are Friend, so outside
    ''' the assembly only the name can be read.
    ''' </summary>
    <Serializable()> Public Class clsTableFont
        Public sName As String = ""
        Friend Font As Font
    End Class

    <Serializable()> Public Class clsTablePen
        Public sName As String = ""
        Friend Pen As Pen
    End Class

    <Serializable()> Public Class clsTableBrush
        Public sName As String = ""
        Friend Brush As Brush
    End Class

    ''' <summary>
    ''' One table row: its values, an optional template, and the flags that choose how redrawTable
    ''' draws it.
    ''' </summary>
    <Serializable()> Public Class clsTableRow
        Friend cRowTemplate As enTable.clsTableRowTemplate = Nothing
        Friend bDeleted As Boolean = False
        Friend bHidden As Boolean = False
        ''' <summary>
        ''' Any non-empty text makes redrawTable draw the row's unlocked values with the issue
        ''' brush; VB string comparison treats Nothing as equal to "", so the default counts as no
        ''' warning.
        ''' </summary>
        Friend sWarning As String = Nothing
        ''' <summary>
        ''' Set by the constructor; a row flagged here is drawn from the skipped-row template, like
        ''' rows before SkipRows.
        ''' </summary>
        Friend sBlankSkip As Boolean = False
        Friend tmpID As Integer = -1 'only set for existing rows
        ''' <summary>
        ''' In delimited mode this is indexed by each column's DataColumnID; otherwise element 0
        ''' holds the whole text line.
        ''' </summary>
        Friend sValues As String() = New String() {}
        ''' <summary>
        ''' The values array is stored as given, so later edits write into the caller's array.
        ''' sBlankSkip starts True and is cleared at the first value that is neither Nothing nor all
        ''' whitespace; an empty array, or one like {Nothing, "  "}, leaves it True.
        ''' </summary>
        Public Sub New(Values As String(), RowTemplate As clsTableRowTemplate, ID As Integer)
            cRowTemplate = RowTemplate
            sValues = Values
            Me.tmpID = ID
            'set skip blank flag
            sBlankSkip = True
            For Each cln In Values
                If Not (cln Is Nothing) Then
                    If cln.Trim() <> "" Then
                        sBlankSkip = False
                        Exit Sub
                    End If
                End If
            Next
        End Sub
    End Class

    <Serializable()> Public Class clsTableRowTemplate
        Public sName As String = ""
        Friend iHeight As Integer = 0

        Public Sub New(ByVal Name As String, Optional ByVal Height As Integer = 0)
            sName = Name
            iHeight = Height
        End Sub
    End Class

    ''' <summary>
    ''' createHeader compares groups by reference, so adjacent columns merge into one group box only
    ''' when they hold the same instance, not merely an equal name.
    ''' </summary>
    <Serializable()> Public Class clsTableColumnGroup
        Public sName As String = ""

        Public Sub New(ByVal Name As String)
            sName = Name
        End Sub
    End Class

    ''' <summary>
    ''' Column definition plus layout values cached by CalcColumnWidths; the fields whose names
    ''' start with tmp are overwritten on every layout pass.
    ''' </summary>
    <Serializable()> Public Class clsTableColumn
        Friend cColumnGroup0 As enTable.clsTableColumnGroup = Nothing
        Friend cColumnGroup1 As enTable.clsTableColumnGroup = Nothing
        Public sName As String = ""
        Friend sTitle As String = ""
        Friend sUnits As String = ""
        ''' <summary>
        ''' Width in unscaled units; scl turns it into the pixel width tmpWd.
        ''' </summary>
        Friend iWidth As Integer = 0
        ''' <summary>
        ''' Gray columns draw their header and cells with the gray brushes, and gray takes
        ''' precedence over a row warning.
        ''' </summary>
        Friend bGray As Boolean = False
        Friend sFormat As String = ""
        Friend eAlign As enTable.enumAlign = enumAlign.Centre
        ''' <summary>
        ''' Character range for line-based rows, 1-based and inclusive: From 3 To 5 covers the third
        ''' to fifth characters. A From of 0 skips the column in the non-grid line layout, and a To
        ''' of 0 makes it invisible in fixed-width mode.
        ''' </summary>
        Friend iCharFrom As Integer = 0
        Friend iCharTo As Integer = 0
        ''' <summary>
        ''' Index into a row's sValues; -1 is replaced by the column's list position at the next
        ''' CalcColumnWidths, so reordering columns later keeps each column reading its own data
        ''' slot.
        ''' </summary>
        Public DataColumnID As Integer = -1
        ''' <summary>
        ''' Set when the column's right edge ends inside the locked region.
        ''' </summary>
        Friend tmpFixed As Boolean = False
        Friend tmpVisible As Boolean = True
        ''' <summary>
        ''' Pixel width and left edge; the left edge is measured from the table origin, row-number
        ''' strip included.
        ''' </summary>
        Friend tmpWd As Integer = 0
        Friend tmpLeft As Integer = 0
        Friend tmpViewID As Integer = -1

        Friend AlternateColumnHeader() As String = New String() {}
        <System.ComponentModel.Category("Design"), System.ComponentModel.DisplayName("(Name)")> Public Property Name() As String
            Get
                Return sName
            End Get
            Set(value As String)
                sName = value
            End Set
        End Property
        <System.ComponentModel.Category("Misc")> Public Property Title() As String
            Get
                Return sTitle
            End Get
            Set(value As String)
                sTitle = value
            End Set
        End Property
        <System.ComponentModel.Category("Misc")> Public Property Units() As String
            Get
                Return sUnits
            End Get
            Set(value As String)
                sUnits = value
            End Set
        End Property
        <System.ComponentModel.Category("Misc")> Public Property Width() As Integer
            Get
                Return iWidth
            End Get
            Set(value As Integer)
                iWidth = value
            End Set
        End Property
        ''' <summary>
        ''' Defaults used for a column created interactively in fixed-width mode; the caller then
        ''' sets its character range.
        ''' </summary>
        Public Sub New()
            sName = "Column"
            sTitle = "Column"
            iWidth = 750
            sUnits = "$"
            eAlign = enumAlign.Centre
            tmpFixed = False
            tmpVisible = True
            tmpViewID = -1
        End Sub
        ''' <summary>
        ''' The id argument goes to tmpViewID, not to DataColumnID, which stays -1 until
        ''' CalcColumnWidths assigns the list position.
        ''' </summary>
        Public Sub New(ByVal Name As String, ByVal Title As String, ByVal Width As Integer, Optional id As Integer = -1, Optional ByVal Units As String = "", Optional ByVal Format As String = "", Optional ByVal Align As enTable.enumAlign = enumAlign.Centre, Optional ByVal grp0 As enTable.clsTableColumnGroup = Nothing,
                       Optional ByVal grp1 As enTable.clsTableColumnGroup = Nothing)
            sName = Name
            sTitle = Title
            iWidth = Width
            sUnits = Units
            eAlign = Align
            sFormat = Format
            tmpFixed = False
            tmpVisible = True
            cColumnGroup0 = grp0
            cColumnGroup1 = grp1
            tmpViewID = id
        End Sub
        Public Overrides Function ToString() As String
            Return sName
        End Function
    End Class

    Public Enum enumPart
        none = 0
        header = 1
        rowNumber = 2
        cell = 3
    End Enum

    ''' <summary>
    ''' Values 0 to 2 double as indexes into fAlign.
    ''' </summary>
    Public Enum enumAlign
        notset = -1
        Left = 0
        Centre = 1
        Right = 2
    End Enum


    ''' <summary>
    ''' Inclusive index bounds of all columns and all rows, refreshed by CalcColumnWidths and
    ''' BuildRowIndex; keyboard navigation and select-all clamp to them.
    ''' </summary>
    Private allCol() As Integer = {0, 0}
    Private allRow() As Integer = {0, 0}
    Private visCol() As Integer = {0, 0}
    Private visRow() As Integer = {0, 0}
    ''' <summary>
    ''' Entry x+1 holds the pixel right edge of column x from the table origin, so entry x, for x of
    ''' 1 or more, is the left edge of column x; arrow-key scrolling reads it. Entry 0 stays 0.
    ''' </summary>
    Private iSclColLeft() As Integer
    ''' <summary>
    ''' Selection corners: element 0 is the anchor set by a press without Shift, element 1 the
    ''' moving corner. They may be in either order until FlipSelection sorts them.
    ''' </summary>
    Private selCol() As Integer = {0, 0}
    Private selRow() As Integer = {0, 0}
    ''' <summary>
    ''' -1 when no edit is open; editRect caches the cell rectangle used to place the text box and
    ''' draw its frame.
    ''' </summary>
    Private editColID As Integer = -1
    Private editRowID As Integer = -1
    Private editRect As Rectangle
    Private bF2mode As Boolean = False
    ''' <summary>
    ''' Frame and fill for the selection rectangle; the fill's alpha of 16 gives only a light shade.
    ''' </summary>
    Private pnSel As New Pen(Brushes.DarkGreen, 2)

    Private brSel As New SolidBrush(Color.FromArgb(16, Color.Black))

    ''' <summary>
    ''' Pixel padding on each side of delimited cell text.
    ''' </summary>
    Private spc As Integer = 3
    Private bHasBorders As Boolean = True
    Private iTableScalePercent As Integer = 100
    ''' <summary>
    ''' Divisor used by scl; every setter keeps it equal to 10 / (iTableScalePercent / 100).
    ''' </summary>
    Private formScale As Single = 10.0!

    Private bCanEditCells As Boolean = True
    Private bCanAddRows As Boolean = False
    Private bCanReorderColumns As Boolean = True
    ''' <summary>
    ''' Unscaled default sizes; at 100 percent they become a 100 px header, 25 px group bands, a 75
    ''' px row-number strip and 20 px rows.
    ''' </summary>
    Private iHeaderHeight As Integer = 1000
    Private iHeaderGroupHeight0 As Integer = 250
    Private iHeaderGroupHeight1 As Integer = 250
    Private bCanAddColumns As Boolean = False

    ''' <summary>
    ''' Row highlighted by ShowRow, or -1 for none.
    ''' </summary>
    Private iSelRow As Integer = -1
    Private bShowRowNumbers As Boolean = True
    Private iRowNumberWidth As Integer = 750
    Private iRowHeight As Integer = 200
    ''' <summary>
    ''' Smallest pixel width a column can be dragged to.
    ''' </summary>
    Private iSclMinColWidth As Integer = 10
    Private FieldID As Integer = -1
    ''' <summary>
    ''' Sum of the longest value length per value slot, computed in fixed-width mode; it sets the
    ''' width of the character grid.
    ''' </summary>
    Private iLineWidthFixed As Integer = 0

    Private cColumnGroups As New List(Of enTable.clsTableColumnGroup)
    Private cColumns As New List(Of enTable.clsTableColumn)
    Private cRows As New List(Of enTable.clsTableRow)
    Private iNumLockedColumns As Integer = 0
    Private iSelCol As Integer = -1

    ''' <summary>
    ''' Columns whose start and end edges are being dragged in fixed-width mode, and the column
    ''' being moved; -1 means none.
    ''' </summary>
    Private iResizeEnd As Integer = -1
    Private iResizeStart As Integer = -1
    Private iMoveFixedCol As Integer = -1

    Private bDelimited As Boolean = True
    Private bFixedWidth As Boolean = False
    ''' <summary>
    ''' Leading characters that stay in place while scrolling in the line layouts.
    ''' </summary>
    Private iNumLockedChars As Integer = 0
    ''' <summary>
    ''' Unscaled width of one character cell; 150 gives 16 px at 100 percent after the even rounding
    ''' in updateScale.
    ''' </summary>
    Private iCharWidth As Integer = 150

    ''' <summary>
    ''' Mouse state machine. MouseMove with no button sets the hover values (1 to 7, and 40, 41 and
    ''' 50 in fixed-width mode), MouseDown promotes them to the start and selecting values, and
    ''' MouseUp acts on those; any later button-free move recomputes the mode from scratch.
    ''' </summary>
    Private eMouseMode As enumMouseMode
    Public Enum enumMouseMode
        none = 0
        overRowHeader = 1
        overCell = 2
        overRow = 3
        overColumnHeader = 4
        overColumnGroup = 5


        resizeColumnHeaderOver = 6
        resizeColumnGroupOver = 7

        resizeColumnHeaderStart = 10
        moveColumnHeaderStart = 20

        moveRowStart = 30

        resizeFixedColumns = 40
        moveFixedColumn = 41
        createFixedColumn = 50
        selectingRect = 60
    End Enum
    ''' <summary>
    ''' Character index under the cursor in fixed-width mode, recomputed on each mouse move; the
    ''' previous event's value gives the drag delta for moving a column.
    ''' </summary>
    Private overCharID As Integer = -1
    ''' <summary>
    ''' Cell under the cursor: a row of -1 means the header, a column of -1 means no column.
    ''' </summary>
    Private overColID As Integer = -1
    Private overRowID As Integer = -1
    Private overRect As Rectangle
    ''' <summary>
    ''' Drop target while dragging rows or columns; lastPosX and lastPosY hold the marker position
    ''' or the press position.
    ''' </summary>
    Private dropRowID As Integer = -1
    Private dropColID As Integer = -1
    Private lastPosX As Integer = 0
    Private lastPosY As Integer = 0

    Private fntHeader As Font = Nothing
    Private fntCell As Font = Nothing
    ''' <summary>
    ''' Recreated by resizeTable only when the scaled header or row height changes.
    ''' </summary>
    <NonSerialized> Private GradientHeaderBrush As LinearGradientBrush = Nothing
    <NonSerialized> Private GradientRowBrush As LinearGradientBrush = Nothing


    'Define colors used
    Private clrButtonLight As Color = Color.FromArgb(Convert.ToInt32("FFF2F2EE", 16)) 'FFF2F2EE
    Private clrButtonDark As Color = Color.FromArgb(Convert.ToInt32("FFDACFC2", 16)) 'FFDACFC2

    Private clrBorderTable As Color = Color.FromArgb(Convert.ToInt32("FFA18686", 16))
    Private clrBorderChar As Color = Color.FromArgb(Convert.ToInt32("FFE0CECE", 16))
    Private clrBorderTableHigh As Color = Color.FromArgb(Convert.ToInt32("FF634A4A", 16))

    Private clrFontHeader As Color = Color.FromArgb(Convert.ToInt32("FF402F2F", 16))
    Private clrFontHeaderGray As Color = Color.FromArgb(Convert.ToInt32("FF880000", 16))
    Private clrFontCell As Color = Color.FromArgb(Convert.ToInt32("FF000000", 16))
    Private clrFontCellGray As Color = Color.FromArgb(Convert.ToInt32("FF888888", 16))
    Private clrSelection As Color = Color.Blue
    Private clrIssue As Color = Color.Red
    Private clrWarning As Color = Color.DarkOrange

    'Create pens and paint brushes
    <NonSerialized> Private penBorderHeader As Pen = New Pen(clrBorderTable)
    <NonSerialized> Private penBorderTableHigh As New Pen(clrBorderTableHigh)
    <NonSerialized> Private penBorderTable As New Pen(clrBorderTable)
    <NonSerialized> Private penBorderChar As New Pen(clrBorderChar)
    <NonSerialized> Private penSelection As New Pen(clrSelection, 1.0!)
    <NonSerialized> Private penEdit As New Pen(clrSelection, 2.0!)
    <NonSerialized> Private penWhite As New Pen(Color.White, 1.0!)

    <NonSerialized> Private brsFontWarn As New SolidBrush(clrWarning)
    <NonSerialized> Private brsFillWarn As New SolidBrush(Color.FromArgb(32, clrWarning))
    <NonSerialized> Private brsFontHeader As New SolidBrush(clrFontHeader)
    <NonSerialized> Private brsFontHeaderGray As New SolidBrush(clrFontHeaderGray)
    <NonSerialized> Private brsFontCell As New SolidBrush(clrFontCell)
    <NonSerialized> Private brsFontCellGray As New SolidBrush(clrFontCellGray)
    <NonSerialized> Private brsFontCellIssue As New SolidBrush(clrIssue)
    <NonSerialized> Private brsRowNumber As New SolidBrush(clrButtonLight)
    <NonSerialized> Private brsHeaderHigh As New SolidBrush(Color.FromArgb(Convert.ToInt32("33FFFFFF", 16)))
    <NonSerialized> Private brsSelection As New SolidBrush(Color.FromArgb(32, clrSelection))
    <NonSerialized> Private brsIssue As New SolidBrush(Color.FromArgb(32, clrIssue))
    <NonSerialized> Private brsOver As New SolidBrush(Color.FromArgb(32, clrBorderTable))
    ''' <summary>
    ''' One StringFormat per enumAlign value, all centred vertically; they are created in the Load
    ''' handler, so drawing text before Load would find them Nothing.
    ''' </summary>
    <NonSerialized> Private fAlign(2) As StringFormat

    ''' <summary>
    ''' Pixel sizes derived by updateScale, CalcColumnWidths and CalcHeight; each Scl field is scl
    ''' of its unscaled counterpart.
    ''' </summary>
    Private iSclLockedWidth As Integer = 0
    Private iSclTableWidth As Integer = 0
    Private iSclTableHeight As Integer = 0
    Private iSclHeaderHeight As Integer = 0
    Private iSclHeaderGroupHeight0 As Integer = 0
    Private iSclHeaderGroupHeight1 As Integer = 0
    Private iSclRowNumberWidth As Integer = 0
    Private iSclRowHeight As Integer = 0
    Private iSclCharWidth As Integer = 0


    ''' <summary>
    ''' Row index cache built by BuildRowIndex: tmpRowIndex(i) is the row drawn in slot i, and
    ''' tmpVisRowsNotBlank counts slots that hit a non-Nothing row, which limits how far drag guides
    ''' reach down.
    ''' </summary>
    Private tmpVisRowsNotBlank As Integer = -1
    Private tmpVisRows As Integer = -1
    Private tmpRowIndex() As Integer
    Private tmpFirstRow As Integer = 0
    Private iSkipRows As Integer = 0
    ''' <summary>
    ''' Header and row areas in control pixels; recRows.Width ends up as the full table width
    ''' because createFixedRowTemplate overwrites the value resizeTable sets.
    ''' </summary>
    Private recHeader As Rectangle
    Private recRows As Rectangle
    Private recTable As Rectangle
    ''' <summary>
    ''' Reused by redrawTable to copy slices of the row and header bitmaps.
    ''' </summary>
    Private srcRect As Rectangle
    Private desRect As Rectangle
    ''' <summary>
    ''' Off-screen table image painted by OnPaint, and its Graphics, kept open for redrawTable until
    ''' the next resizeTable replaces both.
    ''' </summary>
    <NonSerialized> Private bTable As Bitmap = Nothing
    <NonSerialized> Private gTable As Graphics = Nothing
    <NonSerialized> Private bHeader As Bitmap = Nothing
    <NonSerialized> Private gHeader As Graphics = Nothing
    ''' <summary>
    ''' Row template bitmaps: element 0 for skipped or blank rows, element 1 for normal rows; both
    ''' are rebuilt at table width by createFixedRowTemplate.
    ''' </summary>
    <NonSerialized> Private bRow(1) As Bitmap
    <NonSerialized> Private gRow(1) As Graphics


    <ComponentModel.Description("Raised when a Column has been selected")>
    Public Event SelectedColumnChanged(sender As Object, e As TableSelectionChangedArgs)
    Protected Overridable Sub OnSelectedColumnChanged(e As TableSelectionChangedArgs)
        RaiseEvent SelectedColumnChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Records the column, notifies listeners, then commits any open edit; because the event comes
    ''' first, a handler still sees IsEditing as True.
    ''' </summary>
    Private Sub setSelectedColumn(ColID As Integer)
        Dim e As New TableSelectionChangedArgs
        iSelCol = ColID
        e.ColID = ColID
        OnSelectedColumnChanged(e)
        FinishEditCell()
    End Sub

    ''' <summary>
    ''' Switches line-based rows from per-column text to a character grid in which columns are
    ''' character ranges; a DrawTable is needed for the layout to follow.
    ''' </summary>
    Public Property FixedWidth As Boolean
        Get
            Return bFixedWidth
        End Get
        Set(value As Boolean)
            bFixedWidth = value
        End Set
    End Property

    Public Property ReorderColumns As Boolean
        Get
            Return bCanReorderColumns
        End Get
        Set(value As Boolean)
            bCanReorderColumns = value
        End Set
    End Property


    ''' <summary>
    ''' The live row list: adding or removing rows does not redraw, so DrawTable is needed
    ''' afterwards for scroll ranges and the row index to catch up.
    ''' </summary>
    <ComponentModel.Category("Behavior"), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Rows() As List(Of clsTableRow)
        Get
            Return cRows
        End Get
    End Property

    ''' <summary>
    ''' The live column list: new columns get their DataColumnID at the next layout pass, and
    ''' DrawTable rebuilds the header and row templates.
    ''' </summary>
    <ComponentModel.Category("Behavior"), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property Columns() As List(Of clsTableColumn)
        Get
            Return cColumns
        End Get
    End Property

    <ComponentModel.Description("Raised when as cell has been edited")>
    Public Event ValueChanged(sender As Object, e As TableChangeEventArgs)
    Protected Overridable Sub OnValueChanged(e As TableChangeEventArgs)
        RaiseEvent ValueChanged(Me, e)
    End Sub

    <ComponentModel.Description("Raised when an new column has been added")>
    Public Event ColumnAdded(sender As Object, e As TableColumeAddedEventArgs)
    Protected Overridable Sub OnColumnAdded(e As TableColumeAddedEventArgs)
        RaiseEvent ColumnAdded(Me, e)
    End Sub

    <ComponentModel.Description("Raised when an new row has been added")>
    Public Event RowAdded(sender As Object, e As TableRowAddedEventArgs)
    Protected Overridable Sub OnRowAdded(e As TableRowAddedEventArgs)
        RaiseEvent RowAdded(Me, e)
    End Sub

    ''' <summary>
    ''' FinishEditCell and ClearCell raise ValueChanged before storing the new value, while
    ''' ClearSelection, fillDown and PasteSelection raise it after, so e.cRow shows the old or the
    ''' new value depending on the source.
    ''' </summary>
    Public Class TableChangeEventArgs
        Inherits EventArgs
        Public Property cColumn As clsTableColumn
        Public Property cRow As clsTableRow
        Public Property NewValue As String
        Public Property ColID As Integer
    End Class

    Public Class TableColumeAddedEventArgs
        Inherits EventArgs
        Public Property cCol As clsTableColumn
        Public Property ColID As Integer
    End Class

    ''' <summary>
    ''' tsmAddRow raises RowAdded with these left at their defaults, Nothing and 0; adding the row
    ''' itself is up to the handler.
    ''' </summary>
    Public Class TableRowAddedEventArgs
        Inherits EventArgs
        Public Property cRow As clsTableRow
        Public Property RowID As Integer
    End Class

    Public Class TableSelectionChangedArgs
        Inherits EventArgs
        Public Property ColID As Integer
    End Class

    ''' <summary>
    ''' Builds tab-separated text: a line of level-1 group names, a line starting with "#" that
    ''' holds the titles, a line of units, then one line per row starting with its zero-based index.
    ''' Header lines start with a tab so their cells line up with the values after the index, and
    ''' each value is read through the column's DataColumnID.
    ''' </summary>
    Public Function GetText() As String
        Dim ln As New System.Text.StringBuilder()
        For i As Integer = 0 To cColumns.Count - 1
            ln.Append(vbTab)
            If Columns(i) IsNot Nothing Then
                If Columns(i).cColumnGroup1 IsNot Nothing Then
                    ln.Append(Columns(i).cColumnGroup1.sName)
                End If
            End If
        Next
        ln.AppendLine()
        ln.Append("#")
        For i As Integer = 0 To cColumns.Count - 1
            ln.Append(vbTab)
            If Columns(i) IsNot Nothing Then
                ln.Append(Columns(i).sTitle)
            End If
        Next
        ln.AppendLine()
        For i As Integer = 0 To cColumns.Count - 1
            ln.Append(vbTab)
            If Columns(i) IsNot Nothing Then
                ln.Append(Columns(i).sUnits)
            End If
        Next
        ln.AppendLine()

        For i As Integer = 0 To cRows.Count - 1
            ln.Append(i)
            For j As Integer = 0 To cColumns.Count - 1
                ln.Append(vbTab)
                If Columns(j) IsNot Nothing Then
                    ln.Append(cRows(i).sValues(Columns(j).DataColumnID))
                End If
            Next
            ln.AppendLine()
        Next
        Return ln.ToString()
    End Function

    ''' <summary>
    ''' Full refresh in its required order: scaled sizes and fonts, then layout, scroll bars and
    ''' bitmaps, then rendering into bTable, then repaint. Running redrawTable before resizeTable
    ''' would draw with stale sizes or find no bitmap at all.
    ''' </summary>
    Public Sub DrawTable()
        updateScale()
        resizeTable()
        redrawTable()
        Me.Refresh()
        PerformLayout()
    End Sub
    ''' <summary>
    ''' Same pipeline as DrawTable; the mouse handlers call it after creating, moving or resizing
    ''' fixed-width columns.
    ''' </summary>
    Public Sub UpdateColumn()
        updateScale()
        resizeTable()
        redrawTable()
        Me.Refresh()
        PerformLayout()
    End Sub

    ''' <summary>
    ''' Highlights a row and scrolls so it becomes the second visible row where possible: RowID 10
    ''' sets the scroll value to 9, clamped to 0 and to the bar's maximum. The highlight itself is
    ''' an overlay drawn by the Paint handler.
    ''' </summary>
    Public Sub ShowRow(RowID As Integer)
        iSelRow = RowID
        scrVert.Value = Max(0, Min(iSelRow - 1, scrVert.Maximum))
        Me.Refresh()
        PerformLayout()
    End Sub
    ''' <summary>
    ''' Removes the ShowRow highlight; the overlay disappears at the refresh.
    ''' </summary>
    Public Sub HideRow()
        iSelRow = -1
        Me.Refresh()
        PerformLayout()
    End Sub
    ''' <summary>
    ''' Turns on double-buffered user painting so only this control's code paints it, builds the
    ''' three alignment formats, then runs the scale, layout and render sequence once.
    ''' </summary>
    Private Sub enTable_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SetStyle(ControlStyles.DoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.Selectable, True)

        ' Index i matches enumAlign values 0 to 2.
        For i = 0 To 2
            fAlign(i) = New StringFormat
            fAlign(i).LineAlignment = StringAlignment.Center
        Next
        fAlign(enumAlign.Centre).Alignment = StringAlignment.Center
        fAlign(enumAlign.Right).Alignment = StringAlignment.Far
        fAlign(enumAlign.Left).Alignment = StringAlignment.Near

        updateScale()
        resizeTable()
        redrawTable()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Composes the visible part of the table into bTable. For each row slot it copies the scrolled
    ''' slice of a row template, draws the unlocked cell text, then copies the locked part of the
    ''' template over the left edge and draws the row number and locked cells, so locked content
    ''' always covers scrolled content. The header is drawn last, the scrolled part first and the
    ''' locked part on top. Nothing happens while gTable does not exist.
    ''' </summary>
    Private Sub redrawTable()
        If gTable Is Nothing Then Exit Sub

        Dim bgColor As Color = SystemColors.ButtonFace
        Dim ltr() As Char = New Char() {}

        gTable.Clear(bgColor)
        recHeader.Width = iSclTableWidth
        srcRect.Y = 0
        ' With borders the copied strip includes the one-pixel bottom line, so adjacent rows share
        ' a border.
        If bHasBorders Then
            srcRect.Height = iSclRowHeight + 1
        Else
            srcRect.Height = iSclRowHeight
        End If
        desRect.Height = srcRect.Height
        Dim tooBottom As Boolean = False
        Dim rowTop As Integer = recHeader.Height
        ' Without borders rows start one pixel lower, matching the one-pixel-shorter rows from
        ' updateScale.
        If Not bHasBorders Then rowTop += 1
        For i As Integer = 0 To tmpRowIndex.GetUpperBound(0)
            Dim tmpRowID As Integer = tmpRowIndex(i)
            ' The index is built from consecutive numbers and can run past the data, so the first
            ' slot beyond the last row ends the loop.
            If tmpRowID >= cRows.Count Then Exit For
            If cRows(tmpRowID) Is Nothing Then Continue For

            ' Slot i sits i row heights below the header: a 100 px header and 20 px rows put slot
            ' 3 at y = 160.
            desRect.Y = rowTop + i * iSclRowHeight
            ' The row that crosses the bottom is still drawn; the loop stops after it.
            If desRect.Y + desRect.Height > recRows.Top + recRows.Height Then
                tooBottom = True
            End If
            'Draw text
            desRect.X = iSclLockedWidth
            ' Copying from x = scrHorz.Value works because the bar's minimum is the locked width:
            ' unscrolled, the copy starts exactly where unlocked columns begin in the template.
            srcRect.X = scrHorz.Value
            ' Never copies past the right end of the table width held in recRows.Width.
            Dim tmpWidth As Integer = Min(scrHorz.Width, recRows.Width - scrHorz.Value)
            srcRect.Width = tmpWidth
            desRect.Width = tmpWidth
            ' Rows before SkipRows and blank rows use template 0; other rows use template 1, since
            ' with the two-element bRow array (id Mod 1) + 1 is 1 for any id.
            If tmpRowID >= iSkipRows AndAlso Not Rows(tmpRowID) Is Nothing AndAlso Rows(tmpRowID).sBlankSkip = False Then
                gTable.DrawImage(bRow(((tmpRowID) Mod (bRow.GetLength(0) - 1)) + 1), desRect, srcRect, GraphicsUnit.Pixel)
            Else
                ' Shifting source and destination down by one pixel leaves the destination's top
                ' line untouched, keeping the border drawn by the row above; the rectangles are
                ' restored afterwards.
                srcRect.Y += 1
                srcRect.Height -= 1
                desRect.Y += 1
                desRect.Height -= 1
                gTable.DrawImage(bRow(0), desRect, srcRect, GraphicsUnit.Pixel)
                desRect.Y -= 1
                desRect.Height += 1
                srcRect.Y -= 1
                srcRect.Height += 1
            End If
            ' Text start: scrolled offset plus twice the locked width plus padding; at the minimum
            ' scroll value this comes to the locked width plus padding.
            desRect.X = 0 - scrHorz.Value
            desRect.X += iSclLockedWidth
            desRect.X += iSclLockedWidth
            desRect.X += spc

            If bDelimited Then
                For j As Integer = iNumLockedColumns To cColumns.Count - 1
                    ' A column whose DataColumnID points past the row's values is skipped without
                    ' advancing x.
                    If Not cColumns(j) Is Nothing AndAlso cColumns(j).DataColumnID <= cRows(tmpRowID).sValues.GetUpperBound(0) Then
                        desRect.Width = cColumns(j).tmpWd - spc - spc
                        ' Cells whose right edge is still hidden under the locked area are not
                        ' drawn, but x still advances.
                        If desRect.X + desRect.Width > iSclLockedWidth Then
                            If cColumns(j).bGray Then
                                gTable.DrawString(cRows(tmpRowID).sValues(cColumns(j).DataColumnID), fntCell, brsFontCellGray, desRect, fAlign(cColumns(j).eAlign))
                            Else
                                If cRows(tmpRowID).sWarning <> "" Then
                                    gTable.DrawString(cRows(tmpRowID).sValues(cColumns(j).DataColumnID), fntCell, brsFontCellIssue, desRect, fAlign(cColumns(j).eAlign))
                                Else
                                    gTable.DrawString(cRows(tmpRowID).sValues(cColumns(j).DataColumnID), fntCell, brsFontCell, desRect, fAlign(cColumns(j).eAlign))
                                End If
                            End If
                        End If
                        desRect.X += cColumns(j).tmpWd
                        ' Stops once x passes the bitmap's right edge, so wide tables only draw
                        ' what is visible.
                        If desRect.X > bTable.Width Then Exit For 'break out when cell is beyond the scope of the table
                    End If
                Next
            Else

                ' Line-based rows keep their whole text in sValues(0).
                ltr = cRows(tmpRowID).sValues(0).ToCharArray

                ' Character grid: one character per character-width cell, starting after the
                ' locked characters.
                If bFixedWidth Then
                    desRect.X -= spc
                    desRect.Width = iSclCharWidth
                    For j As Integer = iNumLockedChars To ltr.GetUpperBound(0)
                        If desRect.X + desRect.Width > 0 Then
                            gTable.DrawString(ltr(j), fntCell, brsFontCell, desRect, fAlign(enumAlign.Centre))
                        End If
                        desRect.X += desRect.Width
                        If desRect.X > bTable.Width Then Exit For 'break out when cell is beyond the scope of the table
                    Next
                Else
                    For j As Integer = iNumLockedColumns To cColumns.Count - 1
                        If Not cColumns(j) Is Nothing Then
                            ' Columns without a start character are skipped.
                            If cColumns(j).iCharFrom = 0 Then Continue For
                            desRect.Width = cColumns(j).tmpWd - spc - spc
                            If desRect.X + desRect.Width > iSclLockedWidth Then
                                Dim tmp As String = ""
                                ' Builds the substring for the 1-based inclusive range; indexes
                                ' past the line end are dropped, so a short line gives a shorter
                                ' or empty string.
                                For k As Integer = cColumns(j).iCharFrom - 1 To cColumns(j).iCharTo - 1
                                    If k <= ltr.GetUpperBound(0) Then tmp &= ltr(k)
                                Next
                                If cColumns(j).bGray Then
                                    gTable.DrawString(tmp, fntCell, brsFontCellGray, desRect, fAlign(cColumns(j).eAlign))
                                Else
                                    If cRows(tmpRowID).sWarning <> "" Then
                                        gTable.DrawString(tmp, fntCell, brsFontCellIssue, desRect, fAlign(cColumns(j).eAlign))
                                    Else
                                        gTable.DrawString(tmp, fntCell, brsFontCell, desRect, fAlign(cColumns(j).eAlign))
                                    End If
                                End If
                            End If
                            desRect.X += cColumns(j).tmpWd
                            If desRect.X > bTable.Width Then Exit For 'break out when cell is beyond the scope of the table
                        End If
                    Next
                End If
            End If
            'draw locked cell
            srcRect.X = 0
            ' Locked region: copied from the template's left edge, no wider than the visible
            ' width, plus one pixel for the border.
            srcRect.Width = Min(iSclLockedWidth, recRows.Width) + 1
            desRect.X = 0
            desRect.Width = iSclLockedWidth + 1
            ' Same template choice as for the scrolled part of the row.
            If tmpRowID >= iSkipRows AndAlso Not Rows(tmpRowID).sBlankSkip Then
                gTable.DrawImage(bRow(((tmpRowID) Mod (bRow.GetLength(0) - 1)) + 1), desRect, srcRect, GraphicsUnit.Pixel)
            Else
                srcRect.Y += 1
                srcRect.Height -= 1
                desRect.Y += 1
                desRect.Height -= 1
                gTable.DrawImage(bRow(0), desRect, srcRect, GraphicsUnit.Pixel)
                desRect.Y -= 1
                desRect.Height += 1
                srcRect.Y -= 1
                srcRect.Height += 1
            End If

            desRect.Width = iSclRowNumberWidth
            ' Row numbers are shown 1-based with digit grouping: index 1233 shows as 1,234 where
            ' the culture uses a comma separator.
            gTable.DrawString((tmpRowID + 1).ToString("#,0"), fntHeader, brsFontHeader, desRect, fAlign(enumAlign.Centre))
            desRect.X = iSclRowNumberWidth
            If bDelimited Then
                ' Locked columns always use the normal brush, regardless of gray state or row
                ' warnings.
                For j As Integer = 0 To iNumLockedColumns - 1
                    desRect.Width = cColumns(j).tmpWd
                    gTable.DrawString(cRows(tmpRowID).sValues(Columns(j).DataColumnID), fntCell, brsFontCell, desRect, fAlign(cColumns(j).eAlign))
                    desRect.X += desRect.Width
                Next
            Else
                desRect.Width = iSclCharWidth
                ' In the line layouts the locked part shows the first iNumLockedChars characters.
                For j As Integer = 0 To iNumLockedChars - 1
                    If j <= ltr.GetUpperBound(0) Then
                        gTable.DrawString(ltr(j), fntCell, brsFontCell, desRect, fAlign(enumAlign.Centre))
                        desRect.X += desRect.Width
                    End If
                Next
            End If
            'draw grid
            gTable.DrawLine(Pens.LightGray, desRect.Location.X + 1, desRect.Location.Y, desRect.Location.X + 1, desRect.Location.Y + desRect.Height)

            If tooBottom Then Exit For
        Next
        'draw header
        srcRect.Height = recHeader.Height + 1
        ' The header slice right of the locked area follows the horizontal scroll just like the
        ' rows.
        desRect.X = iSclLockedWidth
        desRect.Y = 0
        desRect.Width = recHeader.Width - iSclLockedWidth
        desRect.Height = recHeader.Height + 1
        srcRect.X = scrHorz.Value
        srcRect.Width = recHeader.Width - iSclLockedWidth
        gTable.DrawImage(bHeader, desRect, srcRect, GraphicsUnit.Pixel)

        srcRect.X = 0
        srcRect.Y = 0
        srcRect.Width = Min(iSclLockedWidth, recHeader.Width)
        ' The locked part of the header is copied unscrolled from the same position, then a
        ' separator line marks its right edge.
        gTable.DrawImage(bHeader, srcRect, srcRect, GraphicsUnit.Pixel)
        srcRect.X += srcRect.Width
        gTable.DrawLine(Pens.LightGray, srcRect.Location.X, srcRect.Location.Y, srcRect.Location.X, srcRect.Location.Y + srcRect.Height)

    End Sub


    ''' <summary>
    ''' Recomputes everything that depends on formScale: the fonts (old ones disposed first), the
    ''' pixel sizes, the edit box font and height, then row and column layout. It must run before
    ''' resizeTable after any zoom or size-property change.
    ''' </summary>
    Private Sub updateScale()
        If fntHeader IsNot Nothing Then
            fntHeader.Dispose()
            fntHeader = Nothing
        End If
        If fntCell IsNot Nothing Then
            fntCell.Dispose()
            fntCell = Nothing
        End If
        ' Font sizes follow the zoom: 8 pt headers and 11 pt cells at 100 percent, 16 and 22 at
        ' 200.
        fntHeader = New Font("Calibri", CSng(scl(80.0!)), FontStyle.Bold)
        fntCell = New Font("Calibri", CSng(scl(110.0!)), FontStyle.Regular)

        iSclRowNumberWidth = scl(iRowNumberWidth)
        ' Halving, scaling and doubling keeps the pixel value even: 1000 at 100 percent gives 2 ×
        ' 50 = 100, and the character width 150 gives 2 × scl(75) = 2 × 8 = 16, because
        ' Convert.ToInt32 rounds 7.5 to the even 8.
        iSclHeaderHeight = scl(iHeaderHeight \ 2) * 2
        iSclHeaderGroupHeight0 = scl(iHeaderGroupHeight0)
        iSclHeaderGroupHeight1 = scl(iHeaderGroupHeight1)
        iSclCharWidth = scl(iCharWidth \ 2) * 2
        iSclRowHeight = scl(iRowHeight)
        ' Without borders rows are one pixel shorter, matching the one-pixel offset redrawTable
        ' and getCellRect apply.
        If Not bHasBorders Then iSclRowHeight -= 1
        txtEdit.AutoSize = False
        txtEdit.Height = iSclRowHeight - 2
        Dim oldEditFont As Font = txtEdit.Font
        txtEdit.Font = New Font("Calibri", CSng(scl(110.0!)), FontStyle.Regular)
        ' Disposes the replaced edit font unless it is the shared default font or the parent's
        ' font, which other controls may still be using.
        If oldEditFont IsNot Nothing AndAlso oldEditFont IsNot Control.DefaultFont AndAlso (txtEdit.Parent Is Nothing OrElse oldEditFont IsNot txtEdit.Parent.Font) Then oldEditFont.Dispose()
        txtEdit.TextAlign = HorizontalAlignment.Center

        ' Row height must be final first; column positions then feed the row templates built by
        ' updateColumns.
        updateRows()
        updateColumns()

    End Sub


    Private Sub updateRows()
        CalcHeight()
    End Sub
    ''' <summary>
    ''' Column positions first, then the row templates that draw borders at those positions.
    ''' </summary>
    Private Sub updateColumns()
        CalcColumnWidths()
        createFixedRowTemplate()
    End Sub

    ''' <summary>
    ''' Lays the control out for its current size: recalculates columns, the locked width and column
    ''' edges, header and row areas, scroll-bar geometry and ranges, the header bitmap and row
    ''' templates, the row index, and finally a new bTable of the visible size. The old scroll
    ''' values are read first and clamped into the new ranges.
    ''' </summary>
    Private Sub resizeTable()
        If fntHeader Is Nothing Then
            updateScale()
        Else
            updateColumns()
        End If

        Dim HSv As Integer = scrHorz.Value
        Dim VSv As Integer = Max(0, scrVert.Value)
        ' Client space left after reserving room for both scroll bars.
        Dim siWidth As Integer = Width - SystemInformation.VerticalScrollBarWidth
        Dim siHeight As Integer = Height - SystemInformation.HorizontalScrollBarHeight - iSclHeaderHeight
        If GradientHeaderBrush Is Nothing OrElse GradientHeaderBrush.Rectangle.Height <> iSclHeaderHeight Then
            If GradientHeaderBrush IsNot Nothing Then GradientHeaderBrush.Dispose()
            GradientHeaderBrush = New LinearGradientBrush(New Rectangle(0, 0, 10, iSclHeaderHeight), clrButtonLight, clrButtonDark, LinearGradientMode.Vertical)
        End If
        If GradientRowBrush Is Nothing OrElse GradientRowBrush.Rectangle.Height <> (iSclRowHeight - 1) Then
            If GradientRowBrush IsNot Nothing Then GradientRowBrush.Dispose()
            GradientRowBrush = New LinearGradientBrush(New Rectangle(0, 0, 10, iSclRowHeight - 1), clrButtonLight, clrButtonDark, LinearGradientMode.Vertical)
        End If

        Dim i As Integer = 0
        ' Locked width from the tmpWd values, matching what getCellRect and redrawTable use.
        iSclLockedWidth = iSclRowNumberWidth + 1
        If Not Columns Is Nothing Then
            ReDim iSclColLeft(cColumns.Count)
            For i = 0 To Min(cColumns.Count, iNumLockedColumns) - 1
                If Not cColumns(i) Is Nothing Then iSclLockedWidth += cColumns(i).tmpWd
            Next

            ' i becomes the total table width in pixels: the row-number strip plus every column,
            ' or plus the character grid in fixed-width mode, plus one for the border.
            i = iSclRowNumberWidth
            If bFixedWidth Then
                i += iSclCharWidth * iLineWidthFixed
            Else
                For x As Integer = 0 To cColumns.Count - 1
                    If Not cColumns(x) Is Nothing Then
                        i += cColumns(x).tmpWd
                        iSclColLeft(x + 1) = i
                    End If
                Next
            End If
            i += 1
        End If

        recHeader.Height = iSclHeaderHeight
        recHeader.Width = Min(siWidth, i)
        recHeader.X = 0
        recHeader.Y = 0
        recRows.Y = iSclHeaderHeight
        recRows.X = 0
        recRows.Width = siWidth

        If siHeight < 1 Then siHeight = 1
        recRows.Height = siHeight
        ' The horizontal bar covers only the unlocked area, so it starts at the locked edge, and
        ' its value range starts at the locked width too, which lets redrawTable and getCellRect
        ' use the value directly as a template x position.
        If siWidth >= iSclLockedWidth Then
            scrHorz.Enabled = i > siWidth
            scrHorz.Width = siWidth - iSclLockedWidth
            scrHorz.Height = SystemInformation.HorizontalScrollBarHeight
            scrHorz.Top = Height - SystemInformation.HorizontalScrollBarHeight - 1
            scrHorz.Left = iSclLockedWidth
            scrHorz.LargeChange = siWidth - iSclLockedWidth
            scrHorz.SmallChange = iSclCharWidth
            scrHorz.Minimum = iSclLockedWidth
            scrHorz.Maximum = iSclTableWidth + 2
            If scrHorz.Enabled Then
                ' Keeps the old offset but no further than the last full page: with Maximum 1000
                ' and LargeChange 400 the value is at most 601.
                scrHorz.Value = Max(iSclLockedWidth, Min(HSv, (scrHorz.Maximum + 1) - scrHorz.LargeChange))
            Else
                scrHorz.Value = scrHorz.Minimum
            End If
        End If

        Dim intRowsVisible As Integer
        ' Enabled only when the rows do not all fit; the bar's value is the index of the first
        ' visible row.
        scrVert.Enabled = (cRows.Count * iSclRowHeight) > recRows.Height
        scrVert.Width = SystemInformation.VerticalScrollBarWidth
        scrVert.Height = recRows.Height
        scrVert.Top = recRows.Top
        scrVert.Left = recRows.Width + recRows.Left - 1
        intRowsVisible = recRows.Height \ iSclRowHeight
        If cRows Is Nothing Then
            scrVert.Enabled = False
        Else
            ' Maximum is the row count plus one and a page is the number of full rows that fit.
            scrVert.Maximum = cRows.Count + 1
            scrVert.LargeChange = intRowsVisible
            scrVert.SmallChange = 1
            If scrVert.Enabled Then
                scrVert.Value = Min(VSv, scrVert.Maximum)
            Else
                scrVert.Value = scrVert.Minimum
            End If
        End If
        createHeader()
        createFixedRowTemplate()
        recTable.X = 0
        recTable.Y = 0
        recTable.Height = recRows.Height + recHeader.Height - 1
        recTable.Width = Width - scrVert.Width - 1

        ' The index gets tmpVisRows + 1 slots because ReDim takes an upper bound; the extra slot
        ' holds the partly visible row at the bottom. A 150 px area with 20 px rows gives 7 full
        ' rows and 8 slots.
        tmpVisRows = recRows.Height \ iSclRowHeight
        ReDim tmpRowIndex(tmpVisRows)
        BuildRowIndex()

        If Not gTable Is Nothing Then
            gTable.Dispose()
            gTable = Nothing
        End If
        If Not bTable Is Nothing Then
            bTable.Dispose()
            bTable = Nothing
        End If
        ' A zero or negative width leaves bTable and gTable Nothing, and redrawTable then returns
        ' at once.
        If recTable.Width > 0 Then
            bTable = New Bitmap(recTable.Width, recTable.Height)

            gTable = Graphics.FromImage(bTable)
            gTable.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        End If

    End Sub

    ''' <summary>
    ''' Fills the slot-to-row map with consecutive indices starting at the vertical scroll value and
    ''' counts how many of them are non-Nothing rows; it must run again whenever the vertical scroll
    ''' value changes, which the scroll handler does.
    ''' </summary>
    Private Sub BuildRowIndex()
        tmpFirstRow = scrVert.Value
        Dim rowID As Integer = tmpFirstRow
        tmpVisRowsNotBlank = 0

        If Not cRows Is Nothing Then
            tmpRowIndex(0) = rowID

            If cRows.Count > tmpRowIndex(0) Then If Not cRows(tmpRowIndex(0)) Is Nothing Then tmpVisRowsNotBlank += 1
            For i As Integer = 1 To tmpRowIndex.GetUpperBound(0)
                tmpRowIndex(i) = tmpRowIndex(i - 1) + 1
                If cRows.Count > tmpRowIndex(i) Then If Not cRows(tmpRowIndex(i)) Is Nothing Then tmpVisRowsNotBlank += 1
            Next
        End If
        allRow(0) = 0
        ' An empty row list gives the bounds 0 and -1.
        allRow(1) = cRows.Count - 1
    End Sub
    ''' <summary>
    ''' Converts unscaled units to pixels by dividing by formScale and rounding to nearest, ties to
    ''' even: 750 gives 75 at 100 percent and 150 at 200 percent.
    ''' </summary>
    Private Function scl(ByVal size As Single) As Integer
        Return Convert.ToInt32(size / formScale)
    End Function
    ''' <summary>
    ''' Assigns each column its pixel left edge and width, and sets the table width. In delimited
    ''' mode columns sit side by side after the row numbers; in fixed-width mode each column is
    ''' placed by its character range, independent of list order. New columns also get their
    ''' DataColumnID here.
    ''' </summary>
    Private Sub CalcColumnWidths()
        Dim cX As Integer = 0
        cX += iSclRowNumberWidth
        If Not cColumns Is Nothing Then
            For i As Integer = 0 To cColumns.Count - 1
                If Not cColumns(i) Is Nothing Then
                    If cColumns(i).DataColumnID = -1 Then cColumns(i).DataColumnID = i
                    If bFixedWidth Then
                        Dim colWdth As Integer = cColumns(i).iCharTo - cColumns(i).iCharFrom + 1
                        If colWdth > 0 And cColumns(i).iCharTo > 0 Then
                            ' Chars 3 to 5 with 16 px cells and a 75 px strip give left 75 + 32 =
                            ' 107 and width 48.
                            cColumns(i).tmpLeft = iSclRowNumberWidth + ((cColumns(i).iCharFrom - 1) * iSclCharWidth)
                            cColumns(i).tmpWd = colWdth * iSclCharWidth
                            cColumns(i).tmpVisible = True
                        Else
                            cColumns(i).tmpVisible = False
                        End If
                        cColumns(i).tmpFixed = False
                    Else
                        cColumns(i).tmpLeft = cX
                        cColumns(i).tmpWd = scl(cColumns(i).iWidth)
                        cColumns(i).tmpVisible = If(cColumns(i).iWidth > 0, True, False)
                        cX += cColumns(i).tmpWd
                        ' Uses the running right edge, so a column counts as locked only when it
                        ' ends before iSclLockedWidth, which LockedColumns or the previous
                        ' resizeTable set.
                        cColumns(i).tmpFixed = (cX < iSclLockedWidth)
                    End If
                End If
            Next
        End If
        ' Line width is the sum over value slots of the longest value in each slot: rows
        ' {"abc","de"} and {"a","defg"} give 3 + 4 = 7 characters, which at 16 px cells and a 75
        ' px strip makes a 75 + 112 + 1 = 188 px table.
        If bFixedWidth Then
            Dim sCharWidths(0) As Integer
            For i As Integer = 0 To cRows.Count - 1
                If cRows(i).sValues.GetUpperBound(0) > sCharWidths.GetUpperBound(0) Then
                    ReDim Preserve sCharWidths(cRows(i).sValues.GetUpperBound(0))
                End If
                For j As Integer = 0 To cRows(i).sValues.GetUpperBound(0)
                    If cRows(i).sValues(j).Length > sCharWidths(j) Then
                        sCharWidths(j) = cRows(i).sValues(j).Length
                    End If
                Next
            Next
            Dim tmp As Integer = 0
            For j As Integer = 0 To sCharWidths.GetUpperBound(0)
                tmp += sCharWidths(j)
            Next
            iLineWidthFixed = tmp
            iSclTableWidth = iSclRowNumberWidth + (tmp * iSclCharWidth) + 1
        Else
            iSclTableWidth = cX + 1
        End If
        allCol(0) = 0
        allCol(1) = cColumns.Count - 1
    End Sub
    ''' <summary>
    ''' Total pixel height of all rows; getRowID and MouseMove use it to tell rows from the empty
    ''' area below them.
    ''' </summary>
    Private Sub CalcHeight()
        If cRows Is Nothing Then
            iSclTableHeight = 0
        Else
            iSclTableHeight = cRows.Count * iSclRowHeight
        End If
    End Sub

    ''' <summary>
    ''' Renders the full-width header into bHeader. In fixed-width mode it draws a rotated character
    ''' number over each character cell, then each visible column's title box under its character
    ''' span. Otherwise it walks the columns once, merging runs of adjacent columns that share a
    ''' group instance into one box per band, and draws each title box below the group bands that
    ''' column has.
    ''' </summary>
    Private Sub createHeader()
        If bHeader IsNot Nothing Then
            bHeader.Dispose()
            bHeader = Nothing
        End If

        bHeader = New Bitmap(iSclTableWidth, iSclHeaderHeight + 1)
        Dim gHeader As Graphics = Graphics.FromImage(bHeader)
        gHeader.TextRenderingHint = TextRenderingHint.ClearTypeGridFit
        gHeader.FillRectangle(Me.GradientHeaderBrush, bHeader.GetBounds(GraphicsUnit.Pixel))
        gHeader.DrawRectangle(penBorderHeader, 0, 0, iSclRowNumberWidth, iSclHeaderHeight)

        Dim siNextLeft As Integer = iSclRowNumberWidth
        ' rec1 and rec2 grow as the band boxes for level-0 and level-1 groups; rec3 is the title
        ' box below them.
        Dim rec0 As New Rectangle(0, 0, 0, iSclHeaderHeight)
        Dim rec1 As New Rectangle(0, 0, 0, CInt(iSclHeaderGroupHeight0))
        Dim rec2 As New Rectangle(0, rec1.Height, 0, CInt(iSclHeaderGroupHeight1))
        Dim rec3 As New Rectangle(0, rec1.Height + rec2.Height, 0, rec0.Height - rec2.Height - rec1.Height)
        Dim CurrentHG1 As clsTableColumnGroup = Nothing
        Dim CurrentHG2 As clsTableColumnGroup = Nothing


        Dim pBrush As Brush
        If Not Columns Is Nothing Then
            If bFixedWidth Then
                pBrush = brsFontHeader
                Dim tmpChrAssigned(iLineWidthFixed) As Integer
                For x As Integer = 0 To tmpChrAssigned.GetUpperBound(0)
                    tmpChrAssigned(x) = -1
                Next
                ' Number-strip height: 400 units halved, scaled and doubled, so 40 px at 100
                ' percent.
                Dim maxLen As Integer = 400
                Dim headerHeight As Integer = scl(maxLen \ 2) * 2
                ' Box centred on the origin, as wide as the strip and as tall as one character;
                ' after translating to a cell centre and rotating by -90 degrees it fills that
                ' cell vertically.
                Dim recWdth As New Rectangle((0 - headerHeight) \ 2, (0 - iSclCharWidth) \ 2, headerHeight, iSclCharWidth)
                'Show numbers for characters
                For x As Integer = 0 To tmpChrAssigned.GetUpperBound(0)
                    gHeader.TranslateTransform(iSclRowNumberWidth + (iSclCharWidth * x) + (iSclCharWidth \ 2), headerHeight \ 2)
                    gHeader.RotateTransform(-90)
                    'Draw background for header
                    gHeader.FillRectangle(brsRowNumber, recWdth)
                    gHeader.DrawRectangle(penBorderHeader, recWdth)
                    gHeader.DrawString((x + 1).ToString("0"), fntHeader, pBrush, recWdth, fAlign(enumAlign.Centre))
                    gHeader.ResetTransform()
                Next
                rec2.Height = iSclHeaderHeight - headerHeight
                rec2.Y = headerHeight
                Dim MaxChars As Integer = 0
                For x As Integer = 0 To cColumns.Count - 1
                    If Not cColumns(x) Is Nothing AndAlso cColumns(x).tmpVisible AndAlso MaxChars < cColumns(x).iCharTo Then MaxChars = cColumns(x).iCharTo
                Next
                ReDim tmpChrAssigned(MaxChars)
                For x As Integer = 0 To cColumns.Count - 1
                    If Not cColumns(x) Is Nothing AndAlso cColumns(x).tmpVisible Then
                        For i As Integer = cColumns(x).iCharFrom To cColumns(x).iCharTo
                            tmpChrAssigned(i) = x
                        Next
                        ' A "|" in a title becomes a line break and non-blank units are appended
                        ' in parentheses: title "Net|Sales" with units "$" gives the three lines
                        ' Net, Sales and ($).
                        Dim TmpTitle As String = cColumns(x).sTitle.Replace("|", ControlChars.NewLine)
                        If cColumns(x).sUnits.Trim <> "" Then TmpTitle &= vbNewLine & "(" & cColumns(x).sUnits.Trim & ")"
                        If cColumns(x).bGray Then
                            pBrush = brsFontHeaderGray
                        Else
                            pBrush = brsFontHeader
                        End If

                        rec2.X = iSclRowNumberWidth + ((cColumns(x).iCharFrom - 1) * iSclCharWidth)
                        rec2.Width = (cColumns(x).iCharTo - cColumns(x).iCharFrom + 1) * iSclCharWidth
                        gHeader.DrawRectangle(penBorderHeader, rec2)
                        gHeader.DrawString(TmpTitle, fntHeader, pBrush, rec2, fAlign(enumAlign.Centre))
                    End If
                Next
            Else
                For Each hdrCol In cColumns
                    If Not hdrCol Is Nothing AndAlso hdrCol.tmpVisible Then
                        ' When the group instance changes, the finished run's box is drawn before
                        ' a new run starts at this column; a run whose group is Nothing never
                        ' widens, so it draws nothing.
                        If CurrentHG1 IsNot hdrCol.cColumnGroup0 Then
                            If rec1.Width > 0 Then
                                gHeader.DrawRectangle(penBorderHeader, rec1)
                                gHeader.DrawString(CurrentHG1.sName, fntHeader, brsFontHeader, rec1, fAlign(enumAlign.Centre))
                            End If
                            CurrentHG1 = hdrCol.cColumnGroup0
                            rec1.X = hdrCol.tmpLeft
                            rec1.Width = 0
                        End If
                        If CurrentHG2 IsNot hdrCol.cColumnGroup1 Then
                            If rec2.Width > 0 Then
                                gHeader.DrawRectangle(penBorderHeader, rec2)
                                gHeader.DrawString(CurrentHG2.sName, fntHeader, brsFontHeader, rec2, fAlign(enumAlign.Centre))
                            End If
                            CurrentHG2 = hdrCol.cColumnGroup1
                            rec2.X = hdrCol.tmpLeft
                            rec2.Width = 0
                        End If
                        Dim TmpTitle As String = hdrCol.sTitle.Replace("|", ControlChars.NewLine)
                        If hdrCol.sUnits.Trim <> "" Then TmpTitle &= vbNewLine & "(" & hdrCol.sUnits.Trim & ")"
                        Dim HeaderBrush As Brush = brsFontHeader
                        If hdrCol.bGray Then HeaderBrush = brsFontHeaderGray
                        If hdrCol.cColumnGroup0 IsNot Nothing Then rec1.Width += hdrCol.tmpWd
                        If hdrCol.cColumnGroup1 IsNot Nothing Then rec2.Width += hdrCol.tmpWd
                        ' Title box height depends on the bands present: no groups uses the full
                        ' height, only a level-0 group starts below band 0, and any level-1 group
                        ' starts below both bands.
                        If hdrCol.cColumnGroup0 Is Nothing And hdrCol.cColumnGroup1 Is Nothing Then
                            rec3.Height = iSclHeaderHeight
                            rec3.Y = 0
                        ElseIf hdrCol.cColumnGroup1 Is Nothing Then
                            rec3.Y = iSclHeaderGroupHeight0
                            rec3.Height = iSclHeaderHeight - iSclHeaderGroupHeight0
                        Else
                            rec3.Y = iSclHeaderGroupHeight0 + iSclHeaderGroupHeight1
                            rec3.Height = iSclHeaderHeight - iSclHeaderGroupHeight0 - iSclHeaderGroupHeight1
                        End If
                        rec3.X = hdrCol.tmpLeft
                        rec3.Width = hdrCol.tmpWd
                        gHeader.DrawRectangle(penBorderHeader, rec3)
                        gHeader.DrawString(TmpTitle, fntHeader, HeaderBrush, rec3, fAlign(enumAlign.Centre))
                        ' Remembers where the last visible column ends, for the closing border.
                        siNextLeft = hdrCol.tmpLeft + hdrCol.tmpWd
                    End If
                Next
            End If
        End If

        ' The loop only closes a run when the group changes, so the last open runs are drawn here.
        If Not CurrentHG1 Is Nothing AndAlso rec1.Width > 0 Then
            gHeader.DrawRectangle(penBorderHeader, rec1)
            gHeader.DrawString(CurrentHG1.sName, fntHeader, brsFontHeader, rec1, fAlign(enumAlign.Centre))
        End If
        If Not CurrentHG2 Is Nothing AndAlso rec2.Width > 0 Then
            gHeader.DrawRectangle(penBorderHeader, rec2)
            gHeader.DrawString(CurrentHG2.sName, fntHeader, brsFontHeader, rec2, fAlign(enumAlign.Centre))
        End If

        ' Border around the empty area right of the last column.
        gHeader.DrawRectangle(penBorderTable, siNextLeft, 0, bHeader.Width - siNextLeft - 1, iSclHeaderHeight)
        gHeader.Dispose()
    End Sub
    ''' <summary>
    ''' Rebuilds the row templates at full table width: template 0 tinted for skipped rows, template
    ''' 1 white, or tinted with white only under column spans in fixed-width mode. Each gets the
    ''' row-number background and either cell borders or, without borders, just a bottom line. It
    ''' must run after the column layout and whenever the table width changes.
    ''' </summary>
    Private Sub createFixedRowTemplate()
        ' Overwrites the width resizeTable set from the client size, so later code reads the full
        ' table width here.
        recRows.Width = iSclTableWidth
        For i As Integer = 0 To bRow.GetUpperBound(0)
            If Not bRow(i) Is Nothing Then
                bRow(i).Dispose()
                bRow(i) = Nothing
            End If
            bRow(i) = New Bitmap(iSclTableWidth, iSclRowHeight + 1)
            gRow(i) = Graphics.FromImage(bRow(i))
            If i = 0 Then
                gRow(i).Clear(Color.FromArgb(64, clrButtonDark))
            ElseIf i = 1 Then
                If bFixedWidth Then
                    gRow(i).Clear(Color.FromArgb(64, clrButtonDark))
                Else
                    gRow(i).Clear(Color.White)
                End If
            Else
                gRow(i).Clear(Color.FromArgb(64, clrButtonDark))
            End If
            gRow(i).FillRectangle(brsRowNumber, 0, 0, iSclRowNumberWidth, iSclRowHeight)
            If bHasBorders Then
                gRow(i).DrawRectangle(penBorderTable, 0, 0, iSclRowNumberWidth, iSclRowHeight)
                If bFixedWidth Then
                    Dim X2 As Integer = scl(iRowNumberWidth)
                    ' One border box per character, from the first unlocked character to the line
                    ' width.
                    For x As Integer = iNumLockedChars To iLineWidthFixed
                        gRow(i).DrawRectangle(penBorderChar, X2, 0, iSclCharWidth, scl(iRowHeight))
                        X2 += iSclCharWidth
                    Next
                    ' Column spans are whitened on template 1 only, so skipped rows stay fully
                    ' tinted.
                    If Not Columns Is Nothing And i > 0 Then
                        X2 = scl(iRowNumberWidth)
                        For x As Integer = 0 To cColumns.Count - 1
                            If Not cColumns(x) Is Nothing AndAlso cColumns(x).tmpVisible Then
                                Dim yLeft As Integer = (cColumns(x).iCharFrom - 1) * iSclCharWidth
                                Dim yAdd As Integer = (cColumns(x).iCharTo - cColumns(x).iCharFrom + 1) * iSclCharWidth
                                gRow(i).FillRectangle(Brushes.White, X2 + yLeft, 0, yAdd, iSclRowHeight)
                                gRow(i).DrawRectangle(penBorderTable, X2 + yLeft, 0, yAdd, iSclRowHeight)
                            End If
                        Next
                    End If
                Else
                    If Not Columns Is Nothing Then
                        For x As Integer = 0 To cColumns.Count - 1
                            If Not cColumns(x) Is Nothing Then
                                gRow(i).DrawRectangle(penBorderTable, cColumns(x).tmpLeft, 0, cColumns(x).tmpWd, iSclRowHeight)
                            End If
                        Next
                    End If
                End If
            Else
                gRow(i).DrawLine(penBorderChar, 0, iSclRowHeight - 1, bRow(i).Width, iSclRowHeight - 1)
            End If

            gRow(i).Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Commits an open edit because the text box would no longer sit over its cell, then rebuilds
    ''' the row index for the new first row and redraws.
    ''' </summary>
    Private Sub scrVert_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles scrVert.ValueChanged
        FinishEditCell()
        BuildRowIndex()
        redrawTable()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Commits an open edit for the same reason, then redraws; the row index is unaffected by
    ''' horizontal scrolling.
    ''' </summary>
    Private Sub scrHorz_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles scrHorz.ValueChanged
        FinishEditCell()
        redrawTable()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' With Ctrl held the wheel zooms: one 120-unit notch at 3 lines per notch changes the scale by
    ''' 3 percent, clamped to 10..500, followed by a full rebuild. Otherwise it scrolls by the
    ''' configured lines per notch, upwards for positive deltas.
    ''' </summary>
    Private Sub TextToTable_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseWheel
        If ctrlpressed Then
            Dim newSc As Integer = iTableScalePercent + Convert.ToInt32((e.Delta * SystemInformation.MouseWheelScrollLines) / 120.0)
            If newSc < 10 Then
                iTableScalePercent = 10
            ElseIf newSc > 500 Then
                iTableScalePercent = 500
            Else
                iTableScalePercent = newSc
            End If
            Dim zmInitialSize As Double = 10.0
            formScale = CSng(zmInitialSize / (CDbl(iTableScalePercent) / 100.0))
            updateScale()
            resizeTable()
            redrawTable()
            Me.Refresh()
            PerformLayout()
            Return
        End If
        If scrVert.Enabled Then
            ' Value 20 with delta -120 and 3 lines gives 20 + 3 = 23, then the result is clamped
            ' to the range from Minimum to Maximum minus LargeChange.
            Dim newVal As Integer = Convert.ToInt32((scrVert.Value - e.Delta * SystemInformation.MouseWheelScrollLines / 120.0))
            If newVal < scrVert.Minimum Then newVal = scrVert.Minimum
            If newVal > Max(0, (scrVert.Maximum - scrVert.LargeChange)) Then newVal = Max(0, (scrVert.Maximum - scrVert.LargeChange))
            scrVert.Value = newVal
        End If
    End Sub

    ''' <summary>
    ''' Maps an x pixel to a column index for drag selection. Left of the row numbers it returns 0,
    ''' past the last column it returns the last one, and in fixed-width mode it returns -1. From
    ''' the first unlocked column on, the running edge is shifted left by the scroll offset.
    ''' </summary>
    Private Function getColID(x As Integer) As Integer
        Dim colWidth As Integer = iSclRowNumberWidth
        Dim cID As Integer = -1
        If Not bFixedWidth Then
            If x < iSclRowNumberWidth Then Return 0
            For i As Integer = 0 To cColumns.Count - 1
                If i = iNumLockedColumns Then colWidth -= scrHorz.Value - scrHorz.Minimum
                colWidth += cColumns(i).tmpWd
                cID = i
                If x <= colWidth Then Exit For
            Next
        End If
        Return cID
    End Function
    ''' <summary>
    ''' Maps a y pixel to a row: the header maps to row 0, below the last row maps to the last row,
    ''' otherwise the first visible row plus whole row heights. With a 100 px header, 20 px rows and
    ''' first row 10, y = 145 gives 10 + 2 = 12.
    ''' </summary>
    Private Function getRowID(y As Integer) As Integer
        If y <= iSclHeaderHeight Then
            Return 0
        ElseIf y > ((iSclTableHeight + iSclHeaderHeight) - ((scrVert.Value - scrVert.Minimum) * iSclRowHeight)) Then
            Return cRows.Count - 1
        Else
            Return (scrVert.Value - scrVert.Minimum) + ((y - iSclHeaderHeight) \ iSclRowHeight)
        End If
    End Function

    ''' <summary>
    ''' Each move first resets both auto-scroll speeds, so scrolling stops when the cursor leaves
    ''' the edge zones, and sets them again while the left button is held near an edge. With no
    ''' button it works out the hover mode, column and row and repaints only on a change; with the
    ''' left button it advances whichever drag eMouseMode holds.
    ''' </summary>
    Private Sub enTable_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        Dim oldcharID As Integer = overCharID
        ScrollDown(0)
        ScrollRight(0)
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' Vertical speed grows near the bottom edge: within 17 px the entry index is 17 minus
            ' the distance, so 5 px above the bottom picks entry 12 (50 rows per tick) and the
            ' edge itself picks 1000; the tick handler clamps to the bar range.
            Dim timerIntervals() As Integer = New Integer() {1, 1, 1, 2, 2, 3, 4, 5, 10, 10, 20, 20, 50, 50, 125, 250, 500, 1000}
            If e.X < 10 Then ScrollRight(-1)
            If e.X > (scrHorz.Left + scrHorz.Width - 10) Then ScrollRight(1)
            If e.Y < iSclHeaderHeight Then ScrollDown(-1)
            If e.Y > (scrVert.Top + scrVert.Height - timerIntervals.GetUpperBound(0)) Then
                ScrollDown(timerIntervals(Min(timerIntervals.GetUpperBound(0), Max(0, timerIntervals.GetUpperBound(0) - ((scrVert.Top + scrVert.Height) - e.Y)))))
            End If
        End If

        ' Reset before hit testing; the fixed-width header branch and the fixed-width drags set it
        ' again.
        overCharID = -1
        If e.Button = Windows.Forms.MouseButtons.None Then
            Dim tmpMode As enumMouseMode = enumMouseMode.none
            Dim newRowID As Integer = -1
            Dim newColID As Integer = -1

            If e.Y < iSclHeaderHeight Then 'if mouse in header 
                ' Hit zones per column in table coordinates: more than 5 px inside both edges is
                ' the move zone, and from 2 px outside to 5 px inside an edge is that edge's
                ' resize zone. Two columns meeting at a boundary give both a left and a right hit,
                ' which resizes both edges at once.
                If bFixedWidth Then
                    Dim tmpX As Integer = e.X
                    setCharID(tmpX)
                    Dim LFT As Integer = -1
                    Dim RGT As Integer = -1
                    Dim CTR As Integer = -1
                    Dim iResizeWidth As Integer = 2
                    Dim iMoveWidth As Integer = 5
                    tmpX = e.X + (scrHorz.Value - scrHorz.Minimum)
                    For i As Integer = 0 To cColumns.Count - 1
                        If tmpX > cColumns(i).tmpLeft + iMoveWidth AndAlso tmpX < (cColumns(i).tmpLeft + cColumns(i).tmpWd - iMoveWidth) Then
                            CTR = i
                        End If

                        If tmpX > cColumns(i).tmpLeft - iResizeWidth AndAlso tmpX < cColumns(i).tmpLeft + iMoveWidth Then
                            LFT = i
                        End If

                        If tmpX > cColumns(i).tmpLeft + cColumns(i).tmpWd - iMoveWidth AndAlso tmpX < cColumns(i).tmpLeft + cColumns(i).tmpWd + iResizeWidth AndAlso LFT <> i Then
                            RGT = i
                        End If
                    Next

                    Dim blnCursorSet As Boolean = True
                    If LFT <> -1 And RGT <> -1 Then
                        Cursor = Cursors.VSplit
                    ElseIf LFT <> -1 Then
                        Cursor = Cursors.PanEast
                    ElseIf RGT <> -1 Then
                        Cursor = Cursors.PanWest
                    ElseIf CTR <> -1 Then
                        Cursor = Cursors.SizeWE
                    Else
                        Cursor = Cursors.Hand
                        blnCursorSet = False
                    End If
                    If blnCursorSet Then
                        If LFT <> -1 Or RGT <> -1 Then
                            tmpMode = enumMouseMode.resizeFixedColumns
                            iResizeEnd = RGT
                            iResizeStart = LFT
                            lastPosX = e.X
                        Else
                            tmpMode = enumMouseMode.moveFixedColumn
                            iMoveFixedCol = CTR
                            lastPosX = e.X
                        End If
                    Else
                        ' Nothing under the cursor, so a click creates a new column here.
                        tmpMode = enumMouseMode.createFixedColumn
                    End If
                Else
                    Dim splitGuessWidth As Integer = 4
                    newRowID = -1
                    ' Left of the first column is the row-number header.
                    If Columns.Count > 0 AndAlso e.X < cColumns(0).tmpLeft Then
                        newColID = -1
                        tmpMode = enumMouseMode.overRowHeader
                    Else
                        Dim ddtlft As Integer = iSclRowNumberWidth
                        For i As Integer = 0 To cColumns.Count - 1
                            ' From the first unlocked column on, positions are shifted by the
                            ' horizontal scroll offset.
                            If i = iNumLockedColumns Then ddtlft -= scrHorz.Value - scrHorz.Minimum
                            ddtlft += cColumns(i).tmpWd
                            ' A 4 px slack past each right edge lets the resize grip reach into
                            ' the next column; within 4 px either side of an edge the mode becomes
                            ' resize.
                            If e.X <= ddtlft + splitGuessWidth Then
                                newColID = i
                                newRowID = -1
                                If e.X > (bTable.Width - scrVert.Width) Then
                                    tmpMode = enumMouseMode.none
                                    Cursor = Cursors.Arrow
                                ElseIf e.X > ddtlft - splitGuessWidth Then
                                    Cursor = Cursors.VSplit
                                    tmpMode = enumMouseMode.resizeColumnHeaderOver
                                    lastPosX = e.X
                                    Exit For
                                Else
                                    ' The upper part of the header, over both group bands, counts
                                    ' as the group area.
                                    If e.Y < iSclHeaderGroupHeight0 + iSclHeaderGroupHeight1 Then
                                        tmpMode = enumMouseMode.overColumnGroup
                                        Exit For
                                    Else
                                        tmpMode = enumMouseMode.overColumnHeader
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            ElseIf e.Y > bTable.Height - scrHorz.Height Then
                tmpMode = enumMouseMode.none
                Cursor = Cursors.Arrow
            ElseIf e.Y < (iSclTableHeight + iSclHeaderHeight) - ((scrVert.Value - scrVert.Minimum) * iSclRowHeight) Then
                newRowID = (scrVert.Value - scrVert.Minimum) + ((e.Y - iSclHeaderHeight) \ iSclRowHeight)
                If e.X < iSclRowNumberWidth Then
                    Cursor = Cursors.Hand
                    tmpMode = enumMouseMode.overRow
                ElseIf e.X > bTable.Width - scrVert.Width Then
                    tmpMode = enumMouseMode.none
                    Cursor = Cursors.Arrow
                Else
                    Dim ddtlft As Integer = iSclRowNumberWidth
                    For i As Integer = 0 To cColumns.Count - 1
                        If i = iNumLockedColumns Then ddtlft -= scrHorz.Value - scrHorz.Minimum
                        ddtlft += cColumns(i).tmpWd
                        If e.X <= ddtlft Then
                            newColID = i
                            Cursor = Cursors.IBeam
                            tmpMode = enumMouseMode.overCell
                            Exit For
                        End If
                    Next
                End If
            Else
                newRowID = -1
                newColID = -1
                Cursor = Cursors.Default
            End If
            ' Repaints only on a change, so moving within one cell does not repaint on every
            ' event.
            If tmpMode <> eMouseMode OrElse newColID <> overColID OrElse newRowID <> overRowID Then
                eMouseMode = tmpMode
                overColID = newColID
                overRowID = newRowID
                Me.Refresh()
            End If
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If eMouseMode = enumMouseMode.selectingRect Then 'drag table rect
                selCol(1) = getColID(e.X)
                selRow(1) = getRowID(e.Y)
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.moveFixedColumn Then
                Dim tmpX As Integer = e.X
                overCharID = -1
                If tmpX > iSclRowNumberWidth Then
                    tmpX -= iSclRowNumberWidth
                    tmpX += scrHorz.Value - scrHorz.Minimum
                    ' Rounds to the nearest character boundary: with 16 px cells, 23 px into the
                    ' grid gives (23 + 8) \ 16 = 1.
                    overCharID = (tmpX + (iSclCharWidth \ 2)) \ iSclCharWidth
                End If
                If iMoveFixedCol <> -1 Then
                    ' Shifts by the change since the previous event, never left of character 1:
                    ' From 3 with a shift of -5 becomes Max(-5, -2) = -2, giving From 1. The new
                    ' range is mirrored into curImport.cTemplate at the same column index.
                    Dim chrShift As Integer = Max(overCharID - oldcharID, 1 - cColumns(iMoveFixedCol).iCharFrom)
                    cColumns(iMoveFixedCol).iCharFrom += chrShift
                    cColumns(iMoveFixedCol).iCharTo += chrShift
                    curImport.cTemplate.cColumns(iMoveFixedCol).iFrom = cColumns(iMoveFixedCol).iCharFrom
                    curImport.cTemplate.cColumns(iMoveFixedCol).iTo = cColumns(iMoveFixedCol).iCharTo
                End If
                setSelectedColumn(iMoveFixedCol)
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.resizeFixedColumns Then
                Dim tmpX As Integer = e.X
                overCharID = -1
                If tmpX > iSclRowNumberWidth Then
                    tmpX -= iSclRowNumberWidth
                    tmpX += scrHorz.Value - scrHorz.Minimum
                    overCharID = (tmpX + (iSclCharWidth \ 2)) \ iSclCharWidth
                End If
                If iResizeStart <> -1 Then
                    ' The start edge lies after the boundary, the end edge at it: boundary 10
                    ' gives From 11 or To 10.
                    cColumns(iResizeStart).iCharFrom = overCharID + 1
                    curImport.cTemplate.cColumns(iResizeStart).iFrom = cColumns(iResizeStart).iCharFrom
                    curImport.cTemplate.cColumns(iResizeStart).iTo = cColumns(iResizeStart).iCharTo
                End If
                If iResizeEnd <> -1 Then
                    cColumns(iResizeEnd).iCharTo = overCharID
                    curImport.cTemplate.cColumns(iResizeEnd).iFrom = cColumns(iResizeEnd).iCharFrom
                    curImport.cTemplate.cColumns(iResizeEnd).iTo = cColumns(iResizeEnd).iCharTo
                End If
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.resizeColumnHeaderStart Then 'resize column
                If overColID <> -1 Then
                    ' The live width while dragging is the scaled stored width plus the distance
                    ' from the press point, at least iSclMinColWidth; Width itself is written on
                    ' release.
                    cColumns(overColID).tmpWd = Max(scl(cColumns(overColID).Width) + (e.X - lastPosX), iSclMinColWidth)
                End If
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.moveRowStart Then 'move row
                ' Drop slot under the cursor; lastPosY becomes that slot's top edge, where the
                ' drop marker is drawn.
                dropRowID = scrVert.Value + ((e.Y - iSclHeaderHeight) \ iSclRowHeight)
                lastPosY = iSclHeaderHeight + ((dropRowID - scrVert.Value) * iSclRowHeight)
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.moveColumnHeaderStart Then 'move column
                ' Defaults to after the last column; otherwise the first column whose right edge
                ' lies right of the cursor becomes the target.
                dropColID = cColumns.Count - 1
                lastPosX = cColumns(dropColID).tmpLeft + cColumns(dropColID).tmpWd
                Dim colWidth As Integer = iSclRowNumberWidth
                For i As Integer = 0 To cColumns.Count - 1
                    If i = iNumLockedColumns Then colWidth -= scrHorz.Value - scrHorz.Minimum
                    colWidth += cColumns(i).tmpWd
                    If e.X < colWidth Then
                        dropColID = i
                        lastPosX = cColumns(dropColID).tmpLeft
                        Exit For
                    End If
                Next
                Me.Refresh()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Draws overlays on top of the bitmap that OnPaint has already copied: fixed-width drag
    ''' guides, resize and move guides, hover frames, the ShowRow highlight, the row drop marker,
    ''' the outer border, the selection and the edit frame. None of this touches bTable, so overlays
    ''' change without a redrawTable.
    ''' </summary>
    Private Sub enTable_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        If bFixedWidth Then
            Select Case eMouseMode
                Case enumMouseMode.resizeFixedColumns
                    ' Guides reach down only through visible, non-Nothing rows.
                    Dim limHt As Integer = iSclHeaderHeight + ((iSclRowHeight) * tmpVisRowsNotBlank)
                    If iResizeStart <> -1 Then
                        ' The start guide sits at the left of the start character and the end
                        ' guide at the right of the last character, both shifted by the scroll
                        ' offset and hidden when left of the control.
                        Dim limXStart As Integer = iSclRowNumberWidth + (((cColumns(iResizeStart).iCharFrom) - 1) * iSclCharWidth) - (scrHorz.Value - scrHorz.Minimum)
                        If limXStart > 0 Then
                            e.Graphics.DrawLine(penSelection, limXStart + 1, 0, limXStart + 1, limHt)
                        End If
                    End If
                    If iResizeEnd <> -1 Then
                        Dim limXEnd As Integer = iSclRowNumberWidth + ((cColumns(iResizeEnd).iCharTo) * iSclCharWidth) - (scrHorz.Value - scrHorz.Minimum)
                        If limXEnd > 1 Then
                            e.Graphics.DrawLine(Pens.Red, limXEnd - 1, 0, limXEnd - 1, limHt)
                        End If
                    End If
                Case enumMouseMode.moveFixedColumn
                    If iMoveFixedCol <> -1 Then
                        Dim limHt As Integer = iSclHeaderHeight + ((iSclRowHeight) * tmpVisRowsNotBlank)
                        Dim limXStart As Integer = iSclRowNumberWidth + (((cColumns(iMoveFixedCol).iCharFrom) - 1) * iSclCharWidth)
                        Dim limXEnd As Integer = iSclRowNumberWidth + ((cColumns(iMoveFixedCol).iCharTo) * iSclCharWidth)
                        Dim xStart As Integer = limXStart - (scrHorz.Value - scrHorz.Minimum)
                        If xStart > 0 Then
                            e.Graphics.DrawLine(penSelection, xStart + 1, 0, xStart + 1, limHt)
                        End If
                        Dim xEnd As Integer = limXEnd - (scrHorz.Value - scrHorz.Minimum)
                        If xEnd > 0 Then
                            e.Graphics.DrawLine(Pens.Red, xEnd - 1, 0, xEnd - 1, limHt)
                        End If
                    End If
            End Select
        End If
        If overColID <> -1 Then
            overRect = getCellRect(overColID, overRowID)
            Select Case eMouseMode
                Case enumMouseMode.resizeColumnHeaderStart, enumMouseMode.resizeColumnHeaderOver, enumMouseMode.resizeColumnGroupOver
                    Dim siTopLimit As Integer = 0
                    Dim siBotLimit As Integer = 0
                    Dim limWd As Integer = overRect.Width
                    ' Inside a level-1 group run the guides start below band 0 or below both
                    ' bands, so they do not cut through the shared group box.
                    If overColID > 0 AndAlso cColumns(overColID - 1).cColumnGroup1 Is cColumns(overColID).cColumnGroup1 AndAlso (cColumns(overColID - 1).cColumnGroup1 IsNot Nothing) Then siTopLimit += iSclHeaderGroupHeight0
                    If (overColID + 1 < cColumns.Count) AndAlso cColumns(overColID + 1).cColumnGroup1 Is cColumns(overColID).cColumnGroup1 AndAlso (cColumns(overColID + 1).cColumnGroup1 IsNot Nothing) Then siBotLimit += iSclHeaderGroupHeight1 + iSclHeaderGroupHeight0
                    If limWd < iSclMinColWidth Then limWd = iSclMinColWidth
                    Dim limHt As Integer = iSclHeaderHeight + ((iSclRowHeight) * tmpVisRowsNotBlank)
                    If eMouseMode = enumMouseMode.resizeColumnHeaderStart Then
                        e.Graphics.DrawLine(penSelection, overRect.Left, siTopLimit, overRect.Left, limHt)
                        e.Graphics.DrawLine(Pens.Purple, overRect.Left + limWd, siBotLimit, overRect.Left + limWd, limHt)
                    Else
                        e.Graphics.DrawLine(penBorderChar, overRect.Left + limWd, siBotLimit, overRect.Left + limWd, limHt - siBotLimit)
                    End If
                Case enumMouseMode.moveColumnHeaderStart
                    Dim limHt As Integer = iSclHeaderHeight + ((iSclRowHeight) * tmpVisRowsNotBlank)
                    overRect.Height = limHt
                    e.Graphics.FillRectangle(brsSelection, overRect)
                    If bHasBorders Then e.Graphics.DrawRectangle(penSelection, overRect)
                    'draw drop
                    If dropColID <> overColID And dropColID - 1 <> overColID Then
                        'draw end move column
                        Dim dropX As Integer = lastPosX - scrHorz.Value + iSclLockedWidth
                        If dropX > 0 - 2 Then
                            e.Graphics.DrawLine(penSelection, dropX - 2, 0, dropX - 2, limHt)
                        End If
                        If dropX > 0 + 2 Then
                            e.Graphics.DrawLine(penSelection, dropX + 2, 0, dropX + 2, limHt)
                        End If
                    End If
                Case enumMouseMode.overColumnHeader, enumMouseMode.overColumnGroup
                    ' The hover frame covers only the title box, below whatever group bands the
                    ' column has.
                    If cColumns(overColID).cColumnGroup0 IsNot Nothing And cColumns(overColID).cColumnGroup1 IsNot Nothing Then
                        overRect.Height = iSclHeaderHeight - iSclHeaderGroupHeight1 - iSclHeaderGroupHeight0
                        overRect.Y = iSclHeaderGroupHeight1 + iSclHeaderGroupHeight0
                    ElseIf cColumns(overColID).cColumnGroup1 IsNot Nothing Then
                        overRect.Height = iSclHeaderHeight - iSclHeaderGroupHeight1
                        overRect.Y = iSclHeaderGroupHeight1
                    ElseIf cColumns(overColID).cColumnGroup0 IsNot Nothing Then
                        overRect.Height = iSclHeaderHeight - iSclHeaderGroupHeight0
                        overRect.Y = iSclHeaderGroupHeight0
                    End If

                    e.Graphics.DrawRectangle(penBorderChar, overRect)
                Case enumMouseMode.overCell
                    If bHasBorders Then
                        e.Graphics.DrawRectangle(penBorderChar, overRect)
                    Else
                        e.Graphics.FillRectangle(brsOver, overRect)
                    End If
            End Select
        End If
        ' ShowRow highlight across the whole width.
        If iSelRow <> -1 Then
            overRect = getCellRect(0, iSelRow)
            overRect.X = 0
            overRect.Width = bTable.Width
            e.Graphics.FillRectangle(brsIssue, overRect)
        End If
        If overRowID <> -1 Then
            Select Case eMouseMode
                Case enumMouseMode.moveRowStart
                    'draw row
                    overRect = getCellRect(0, overRowID)
                    overRect.X = 0
                    overRect.Width = bTable.Width
                    e.Graphics.FillRectangle(brsSelection, overRect)
                    If bHasBorders Then e.Graphics.DrawRectangle(penSelection, overRect)
                    'draw drop
                    If dropRowID <> overRowID And dropRowID - 1 <> overRowID Then
                        'draw end move row
                        Dim dropY As Integer = lastPosY
                        If dropY > 0 - 2 Then
                            e.Graphics.DrawLine(penSelection, 0, dropY - 2, bTable.Width, dropY - 2)
                        End If
                        If dropY > 0 + 2 Then
                            e.Graphics.DrawLine(penSelection, 0, dropY + 2, bTable.Width, dropY + 2)
                        End If
                    End If

            End Select
        End If
        e.Graphics.DrawRectangle(penBorderHeader, 0, 0, Me.Width - 1, Me.Height - 1)

        ' Selection: the anchor is clamped to the first visible row, the union of the two corner
        ' cells is shaded except for the anchor cell, which the XOR cuts out, and a frame is drawn
        ' around the union.
        Dim tmpColID As Integer = scrVert.Value - scrVert.Minimum
        Dim recTmp As Rectangle = getCellRect(selCol(0), Max(selRow(0), tmpColID))
        Dim recTmp2 As Rectangle = getCellRect(selCol(1), selRow(1))
        Dim recTmp3 As Rectangle = Rectangle.Union(recTmp, recTmp2)
        Dim rec1 As New Region(recTmp3)
        rec1.Xor(recTmp)
        e.Graphics.FillRegion(brSel, rec1)
        rec1.Dispose()

        e.Graphics.DrawRectangle(pnSel, recTmp3)
        ' A double frame, one pixel apart, marks the cell being edited.
        If editColID <> -1 AndAlso editRowID <> -1 Then
            Dim recEdit As New Rectangle(editRect.Location, editRect.Size)
            recEdit.Inflate(1, 1)
            e.Graphics.DrawRectangle(penSelection, editRect)
            e.Graphics.DrawRectangle(penSelection, recEdit)
        End If

    End Sub
    ''' <summary>
    ''' Returns the on-screen rectangle of a cell, or of the column's header when rowID is -1, and
    ''' an empty rectangle for an invalid column. Unlocked columns move with the horizontal scroll
    ''' and are clipped at the locked edge, while locked columns stay at their layout position. Rows
    ''' are placed relative to the first visible row, so rows above it get a negative y.
    ''' </summary>
    Private Function getCellRect(colID As Integer, rowID As Integer) As Rectangle
        Dim recTmp As New Rectangle(0, 0, 0, 0)
        If colID = -1 OrElse colID >= cColumns.Count Then Return recTmp
        ' At the minimum scroll value this equals tmpLeft, because that minimum is the locked
        ' width.
        recTmp.X = iSclLockedWidth + cColumns(colID).tmpLeft - scrHorz.Value
        recTmp.Width = cColumns(colID).tmpWd
        If cColumns(colID).tmpLeft + cColumns(colID).tmpWd < iSclLockedWidth Then
            recTmp.X = cColumns(colID).tmpLeft
        ElseIf recTmp.X < iSclLockedWidth Then
            recTmp.Width -= iSclLockedWidth - recTmp.X
            If recTmp.Width < 0 Then recTmp.Width = 0
            recTmp.X = iSclLockedWidth
        End If
        If recTmp.Width + recTmp.Left >= bTable.Width Then recTmp.Width = CInt(bTable.Width - recTmp.Left - 1)
        If rowID = -1 Then
            recTmp.Y = 0
            recTmp.Height = iSclHeaderHeight
        Else
            Dim VSrt As Integer = scrVert.Value - scrVert.Minimum
            ' With a 100 px header, 20 px rows and first visible row 10, row 12 gets y = 140.
            recTmp.Y = iSclHeaderHeight + ((rowID - VSrt) * (iSclRowHeight))
            recTmp.Height = iSclRowHeight
            ' Without borders the rectangle is one pixel taller, matching the one-pixel offset of
            ' the shortened rows.
            If Not bHasBorders Then recTmp.Height += 1
        End If
        Return recTmp
    End Function
    ''' <summary>
    ''' Sets overCharID to the 0-based character cell under x in scrolled table coordinates,
    ''' rounding down; an x over the row numbers leaves it unchanged.
    ''' </summary>
    Private Sub setCharID(left As Integer)
        Dim tmpX As Integer = left
        If tmpX > iSclRowNumberWidth Then
            tmpX -= iSclRowNumberWidth
            tmpX += scrHorz.Value - scrHorz.Minimum
            overCharID = tmpX \ iSclCharWidth
        End If
    End Sub

    ''' <summary>
    ''' Finishes the action that the current mode started; only left-button releases are handled.
    ''' </summary>
    Private Sub enTable_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Left Then
            If eMouseMode = enumMouseMode.selectingRect Then 'drag table rect
            ElseIf eMouseMode = enumMouseMode.createFixedColumn Then
                setCharID(e.X)
                If overCharID <> -1 Then
                    ' A new column covers four characters starting at the one under the cursor:
                    ' character 7 gives From 8 To 11. ColumnAdded fires before the relayout.
                    Dim cColNew As New clsTableColumn
                    iMoveFixedCol = cColumns.Count
                    cColNew.iCharFrom = overCharID + 1
                    cColNew.iCharTo = overCharID + 4
                    cColumns.Add(cColNew)
                    Dim col2ae As New TableColumeAddedEventArgs
                    col2ae.ColID = iMoveFixedCol
                    col2ae.cCol = cColNew
                    OnColumnAdded(col2ae)
                    eMouseMode = enumMouseMode.none
                    UpdateColumn()
                End If
            ElseIf eMouseMode = enumMouseMode.moveFixedColumn Then
                eMouseMode = enumMouseMode.none
                iMoveFixedCol = -1
                UpdateColumn()
            ElseIf eMouseMode = enumMouseMode.resizeFixedColumns Then
                eMouseMode = enumMouseMode.none
                iResizeStart = -1
                iResizeEnd = -1
                UpdateColumn()
            ElseIf eMouseMode = enumMouseMode.resizeColumnHeaderStart Then 'resize column
                FinishEditCell()
                If overColID <> -1 Then
                    eMouseMode = enumMouseMode.none
                    ' Converts the live pixel width back to units: 90 px at 100 percent stores
                    ' 900. The scroll value is saved around resizeTable so the view does not jump.
                    cColumns(overColID).Width = Convert.ToInt32(cColumns(overColID).tmpWd * formScale)

                    Dim tmpVal As Integer = scrHorz.Value
                    resizeTable()
                    If scrHorz.Enabled Then
                        scrHorz.Value = Max(tmpVal, scrHorz.Minimum)
                    Else
                        scrHorz.Value = scrHorz.Minimum
                    End If
                    redrawTable()
                    Me.Refresh()
                End If
            ElseIf eMouseMode = enumMouseMode.moveColumnHeaderStart Then 'move column
                eMouseMode = enumMouseMode.none
                If dropColID <> overColID And dropColID - 1 <> overColID And overColID <> -1 Then
                    ' Removing first shifts later indexes down by one, so a target after the old
                    ' position is decremented: moving column 1 to drop slot 4 inserts at 3, just
                    ' before the column that was at 4. Each column keeps its DataColumnID and so
                    ' keeps reading its own values.
                    Dim clnTmp As clsTableColumn = cColumns(overColID)
                    cColumns.RemoveAt(overColID)
                    If dropColID > overColID Then
                        cColumns.Insert(dropColID - 1, clnTmp)
                    Else
                        cColumns.Insert(dropColID, clnTmp)
                    End If
                    updateColumns()

                    Dim tmpVal As Integer = scrHorz.Value
                    resizeTable()
                    If scrHorz.Enabled Then
                        scrHorz.Value = Max(tmpVal, scrHorz.Minimum)
                    Else
                        scrHorz.Value = scrHorz.Minimum
                    End If

                    redrawTable()
                End If
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.moveRowStart Then
                ' Row drags only end the mode and redraw; rows are not reordered here.
                eMouseMode = enumMouseMode.none
                redrawTable()
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.overCell Then
                ' A press and release on a cell without dragging opens the editor on it.
                EditCell(overRowID, overColID)
            Else
                FinishEditCell()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any press commits an open edit first. A right press opens the context menu, with Fill Down
    ''' enabled only when cells are editable and Paste also only when the clipboard holds text. A
    ''' left press promotes the hover mode to its drag mode.
    ''' </summary>
    Private Sub enTable_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        FinishEditCell()
        If e.Button = Windows.Forms.MouseButtons.Right Then
            tsmFillDown.Enabled = bCanEditCells
            tsmPaste.Enabled = bCanEditCells AndAlso Clipboard.ContainsText
            mnuSelection.Show(Me, e.Location)
        ElseIf e.Button = Windows.Forms.MouseButtons.Left Then
            If eMouseMode = enumMouseMode.resizeColumnHeaderOver Then
                eMouseMode = enumMouseMode.resizeColumnHeaderStart
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.moveFixedColumn Then
                setSelectedColumn(overColID)
            ElseIf eMouseMode = enumMouseMode.overColumnHeader Then
                ' Press position in table coordinates; the drop target starts at the column
                ' itself, so a click without movement changes nothing.
                lastPosX = e.X + (scrHorz.Value - iSclLockedWidth)
                dropColID = overColID
                If bCanReorderColumns Then
                    eMouseMode = enumMouseMode.moveColumnHeaderStart
                    Cursor = Cursors.SizeWE
                End If
                setSelectedColumn(overColID)
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.overRow Then
                lastPosY = e.Y
                dropRowID = overRowID
                eMouseMode = enumMouseMode.moveRowStart
                Cursor = Cursors.SizeNS
                Me.Refresh()
            ElseIf eMouseMode = enumMouseMode.overCell Then
                eMouseMode = enumMouseMode.selectingRect
                Cursor = Cursors.Cross
                If overColID <> -1 AndAlso overRowID <> -1 Then
                    ' Shift+click keeps the anchor and only moves the second corner.
                    If Not shiftpressed Then selCol(0) = overColID
                    If Not shiftpressed Then selRow(0) = overRowID
                    selCol(1) = overColID
                    selRow(1) = overRowID
                    Me.Refresh()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the floating editor over a cell, scrolling one row first when the cell is under the
    ''' header or past the bottom; the scroll happens even when cells are read-only. A non-empty ltr
    ''' starts the edit with that typed character and the caret after it; otherwise the current
    ''' value is shown fully selected.
    ''' </summary>
    Private Sub EditCell(ByVal rowid As Integer, colid As Integer, Optional ByVal ltr As String = "")
        FinishEditCell()
        editRect = getCellRect(colid, rowid)
        If editRect.Top < iSclHeaderHeight Then
            scrVert.Value = Max(scrVert.Minimum, scrVert.Value - 1)
            editRect = getCellRect(colid, rowid)
            Me.Refresh()
        ElseIf editRect.Top + editRect.Height > bTable.Height Then
            scrVert.Value = Max(scrVert.Minimum, scrVert.Value + 1)
            editRect = getCellRect(colid, rowid)
            Me.Refresh()
        End If
        If Not bCanEditCells Then Exit Sub
        editColID = colid
        editRowID = rowid
        txtEdit.Left = editRect.Left + 1
        txtEdit.Top = editRect.Top + 2
        txtEdit.Width = editRect.Width - 2
        If editColID >= 0 AndAlso editRowID >= 0 Then
            Me.Refresh()
            txtEdit.Visible = True
            If ltr = "" Then
                If bDelimited Then
                    txtEdit.Text = cRows(editRowID).sValues(cColumns(editColID).DataColumnID)
                Else
                    ' Characters past the end of a short line are left out.
                    Dim lineTxt As String = cRows(editRowID).sValues(0)
                    ' Line "ABCDEFG" with From 3 To 5 gives "CDE"; the line "AB" gives an empty
                    ' string.
                    Dim chrStart As Integer = Min(cColumns(editColID).iCharFrom - 1, lineTxt.Length)
                    txtEdit.Text = lineTxt.Substring(chrStart, Max(0, Min(cColumns(editColID).iCharTo, lineTxt.Length) - chrStart))
                End If
                txtEdit.Select()
                txtEdit.SelectAll()
            Else
                txtEdit.Text = ltr
                txtEdit.Select()
                txtEdit.SelectionStart = 1
                txtEdit.SelectionLength = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Discards the editor text: nothing is written and no event is raised.
    ''' </summary>
    Friend Sub CancelEditCell()
        If editRowID = -1 OrElse editColID = -1 Then Exit Sub
        editColID = -1
        editRowID = -1
        redrawTable()
        Me.Refresh()
        txtEdit.Visible = False

        Me.Select()
    End Sub

    ''' <summary>
    ''' Clears one cell in delimited mode, raising ValueChanged before the value is emptied so
    ''' handlers still read the old value from e.cRow. An already empty cell raises nothing.
    ''' </summary>
    Friend Sub ClearCell(ByVal rowid As Integer, colid As Integer)
        If rowid = -1 OrElse colid = -1 Then Exit Sub
        If bDelimited AndAlso colid < cColumns.Count AndAlso cRows(rowid).sValues(cColumns(colid).DataColumnID) <> "" Then
            Dim e As New enTable.TableChangeEventArgs
            e.ColID = colid
            e.cColumn = cColumns(colid)
            e.cRow = cRows(rowid)
            e.NewValue = ""
            OnValueChanged(e)
            cRows(rowid).sValues(cColumns(colid).DataColumnID) = ""
        End If
        redrawTable()
        Me.Refresh()
        Me.Select()
    End Sub
    ''' <summary>
    ''' Commits the editor text in delimited mode when it differs from the stored value; under
    ''' Option Compare Text that comparison ignores case, so a change of letter case alone raises
    ''' nothing and stores nothing. ValueChanged fires before the store. The edit is then closed and
    ''' focus returns to the table.
    ''' </summary>
    Friend Sub FinishEditCell()
        If editRowID = -1 OrElse editColID = -1 Then Exit Sub
        If bDelimited AndAlso editColID < cColumns.Count AndAlso cRows(editRowID).sValues(cColumns(editColID).DataColumnID) <> txtEdit.Text Then
            Dim e As New enTable.TableChangeEventArgs
            e.ColID = editColID
            e.cColumn = cColumns(editColID)
            e.cRow = cRows(editRowID)
            e.NewValue = txtEdit.Text
            OnValueChanged(e)
            cRows(editRowID).sValues(cColumns(editColID).DataColumnID) = txtEdit.Text
        End If
        editColID = -1
        editRowID = -1
        redrawTable()
        Me.Refresh()
        txtEdit.Visible = False
        Me.Select()
    End Sub

    ''' <summary>
    ''' Relayout and redraw for the new size.
    ''' </summary>
    Private Sub enTable_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        resizeTable()
        redrawTable()
        Me.Refresh()
    End Sub


    ''' <summary>
    ''' Keys handled while the editor has focus: Ctrl+Home and Ctrl+End jump to the first and last
    ''' cell, Escape discards, and Enter, F2 and the arrow keys commit.
    ''' </summary>
    Private Sub txtEdit_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtEdit.KeyDown
        If (e.KeyCode And Keys.KeyCode) = Keys.Home AndAlso e.Modifiers = Keys.Control Then
            EditCell(0, 0)
        ElseIf (e.KeyCode And Keys.KeyCode) = Keys.End AndAlso e.Modifiers = Keys.Control Then
            EditCell(cRows.Count - 1, cColumns.Count - 1)
        End If
        Select Case e.KeyCode
            Case Keys.Escape
                CancelEditCell()
                Exit Sub
            Case Keys.Enter
                FinishEditCell()
                Exit Sub
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right
                FinishEditCell()
            Case Keys.F2
                FinishEditCell()
                Exit Sub
        End Select

    End Sub

    Private Sub enTable_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.MouseLeave
        overColID = -1
        overRowID = -1
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Keyboard handling while the table has focus. Without Ctrl and with the editor hidden,
    ''' printable keys, F2 and Enter open an edit on the anchor cell, and Delete or Backspace clear
    ''' it. Everything else is navigation and clipboard shortcuts: with Shift the arrows move the
    ''' second corner, otherwise the anchor moves and the selection collapses onto it.
    ''' </summary>
    Private Sub enTable_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ctrlpressed = e.Control
        shiftpressed = e.Shift
        Dim sfx As Integer = 0
        ' sfx picks which selection corner the arrow keys move.
        If e.Shift Then sfx = 1
        Dim lOffset As Integer = 10
        Dim bMoveSelection As Boolean = True
        Dim delKey As Boolean = False
        Dim chrKey As Boolean = False
        Dim chrChar As String = ""
        ' Key codes are translated to characters by hand, following the US keyboard layout.
        If Not txtEdit.Visible AndAlso Not e.Control Then
            chrKey = True
            Select Case e.KeyCode
                Case Keys.F2
                    bF2mode = True
                Case Keys.Delete, Keys.Back
                    delKey = True
                ' Enter and F2 leave chrChar empty, so EditCell opens the editor with the current
                ' value selected.
                Case Keys.Enter
                ' Keys.A to Keys.Z are 65 to 90, the same as the uppercase character codes, so
                ' Shift uses the code as is and otherwise offsets to lowercase.
                Case Keys.A To Keys.Z '65 To 90
                    If e.Shift Then
                        chrChar = Chr(e.KeyCode)
                    Else
                        chrChar = Chr((e.KeyCode - 65) + AscW("a"))
                    End If
                Case Keys.NumPad0 To Keys.NumPad9
                    If e.Shift Then
                    Else
                        ' NumPad0 to NumPad9 are 96 to 105; with Shift nothing is typed, but the
                        ' key still opens the editor.
                        chrChar = Chr((e.KeyCode - 96) + AscW("0"))
                    End If
                Case Keys.D0 To Keys.D9
                    If e.Shift Then
                        ' Shifted digit keys map by position: D1 (49) picks index 1, which is "!".
                        chrChar = ")!@#$%^&*(".Substring(CInt(e.KeyCode) - 48, 1)
                    Else
                        chrChar = Chr(e.KeyCode)
                    End If
                Case Keys.Space
                    chrChar = " "c
                Case Keys.Add
                    chrChar = "+"c
                Case Keys.Subtract
                    chrChar = "-"c
                Case Keys.Multiply
                    chrChar = "*"c
                Case Keys.Divide
                    chrChar = "/"c
                Case Keys.Decimal
                    chrChar = "."c
                Case Keys.Oemplus
                    If e.Shift Then
                        chrChar = "+"c
                    Else
                        chrChar = "="c
                    End If
                Case Keys.OemMinus
                    If e.Shift Then
                        chrChar = "_"c
                    Else
                        chrChar = "-"c
                    End If
                Case Keys.OemQuestion
                    If e.Shift Then
                        chrChar = "?"c
                    Else
                        chrChar = "/"c
                    End If
                Case Keys.OemBackslash, Keys.OemPipe
                    If e.Shift Then
                        chrChar = "|"c
                    Else
                        chrChar = "\"c
                    End If
                Case Keys.OemPeriod
                    If e.Shift Then
                        chrChar = ">"c
                    Else
                        chrChar = "."c
                    End If
                Case Keys.Oemcomma
                    If e.Shift Then
                        chrChar = "<"c
                    Else
                        chrChar = ","c
                    End If
                Case Keys.OemSemicolon
                    If e.Shift Then
                        chrChar = ":"c
                    Else
                        chrChar = ";"c
                    End If
                Case Keys.OemQuotes
                    If e.Shift Then
                        chrChar = """"c
                    Else
                        chrChar = "'"c
                    End If
                Case Keys.OemOpenBrackets
                    If e.Shift Then
                        chrChar = "{"c
                    Else
                        chrChar = "["c
                    End If
                Case Keys.OemCloseBrackets
                    If e.Shift Then
                        chrChar = "}"c
                    Else
                        chrChar = "]"c
                    End If
                Case Keys.Oemtilde
                    If e.Shift Then
                        chrChar = "~"c
                    Else
                        chrChar = "`"c
                    End If
                Case Else
                    ' Unmapped keys fall through to navigation.
                    chrKey = False
            End Select
        End If

        'Do control keys
        If delKey Then
            ' Clears only the anchor cell, not the whole selection.
            If bCanEditCells Then ClearCell(selRow(0), selCol(0))
            Exit Sub
        ElseIf chrKey Then
            EditCell(selRow(0), selCol(0), chrChar)
            Exit Sub
        Else
            Select Case e.KeyCode
                Case Keys.ControlKey
                    ' Pressing Ctrl alone leaves the selection as it is.
                    bMoveSelection = False
                Case Keys.D 'Fill Down
                    If e.Control Then
                        fillDown()
                        bMoveSelection = False
                    End If
                Case Keys.C 'Copy
                    If e.Control Then
                        CopySelection()
                        bMoveSelection = False
                    End If
                Case Keys.X 'Cut
                    If e.Control Then
                        CutSelection()
                        bMoveSelection = False
                    End If
                Case Keys.V 'Paste
                    If e.Control Then
                        PasteSelection()
                        bMoveSelection = False
                    End If
                Case Keys.A 'Select All
                    If e.Control Then
                        selRow(0) = allRow(0)
                        selCol(0) = allCol(0)
                        selRow(1) = allRow(1)
                        selCol(1) = allCol(1)
                        bMoveSelection = False
                    End If
                Case Keys.Right
                    If e.Control Then
                        ' Ctrl jumps to the last column. The view then scrolls when the column's
                        ' right edge passes the visible window, leaving a 14 px margin.
                        selCol(sfx) = allCol(1)
                    Else
                        If selCol(sfx) < allCol(1) Then selCol(sfx) += 1
                    End If
                    If iSclColLeft(selCol(sfx) + 1) > scrHorz.Value + scrHorz.LargeChange Then
                        scrHorz.Value = Min(iSclColLeft(selCol(sfx) + 1) - scrHorz.LargeChange + 4 + lOffset, scrHorz.Maximum - scrHorz.LargeChange)
                    End If
                Case Keys.Down
                    If e.Control Then
                        selRow(sfx) = allRow(1)
                    Else
                        If selRow(sfx) < allRow(1) Then selRow(sfx) += 1
                    End If

                    ' Scrolls when the row passes the last fully visible row, making it the bottom
                    ' row.
                    If selRow(sfx) > scrVert.Value + (scrVert.LargeChange - 1) Then
                        scrVert.Value = (selRow(sfx) - (scrVert.LargeChange - 1))
                    End If
                Case Keys.Left
                    If e.Control Then
                        selCol(sfx) = allCol(0)
                    Else
                        If selCol(sfx) > allCol(0) Then selCol(sfx) -= 1
                    End If

                    ' Scrolls back when the column's left edge is left of the view, with a 10 px
                    ' margin.
                    If iSclColLeft(selCol(sfx)) < scrHorz.Value Then
                        scrHorz.Value = Max(scrHorz.Minimum, iSclColLeft(selCol(sfx)) - lOffset)
                    End If
                Case Keys.Up
                    If e.Control Then
                        selRow(sfx) = allRow(0)
                    Else
                        If selRow(sfx) > allRow(0) Then selRow(sfx) -= 1
                    End If
                    If selRow(sfx) < scrVert.Value Then
                        scrVert.Value = selRow(sfx)
                    End If
            End Select

            ' Without Shift the anchor has moved and both corners become the same cell; an open
            ' edit is committed first.
            If Not e.Shift Then
                If bMoveSelection Then
                    FinishEditCell()
                    selRow(1) = selRow(0)
                    selCol(1) = selCol(0)
                End If
            End If
        End If

        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Keeps the modifier flags in step when keys are released.
    ''' </summary>
    Private Sub enTable_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        ctrlpressed = e.Control
        shiftpressed = e.Shift
    End Sub

    ''' <summary>
    ''' Arrow keys would otherwise move focus to the next control; marking them as input keys sends
    ''' them to KeyDown.
    ''' </summary>
    Private Sub enTable_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles MyBase.PreviewKeyDown
        Select Case (e.KeyCode)
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right
                e.IsInputKey = True
        End Select
    End Sub

    ''' <summary>
    ''' Set by MouseMove and applied on each timScroll tick; 0 means no auto-scroll.
    ''' </summary>
    Private ScrollRightSpeed As Integer = 0
    Private ScrollDownSpeed As Integer = 0

    Private Sub ScrollRight(ByVal speed As Integer)
        ScrollRightSpeed = speed
    End Sub
    ''' <summary>
    ''' Also sets the pan cursor for the direction; a speed of 0 leaves the cursor unchanged.
    ''' </summary>
    Private Sub ScrollDown(ByVal speed As Integer)
        ScrollDownSpeed = speed
        If speed > 0 Then
            Cursor = Cursors.PanSouth
        ElseIf speed < 0 Then
            Cursor = Cursors.PanNorth
        End If
    End Sub
    ''' <summary>
    ''' Applies the drag auto-scroll. Vertically it moves by the speed in rows while the result
    ''' stays inside the bar range, capped at the last full page. Horizontally it ignores the
    ''' speed's size and steps by columns: right aims at the column after the last one that fits in
    ''' the view, left at the column before the first one starting at or after the current offset.
    ''' </summary>
    Private Sub timScroll_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles timScroll.Tick
        If ScrollDownSpeed <> 0 Then
            If scrVert.Value + ScrollDownSpeed >= scrVert.Minimum AndAlso scrVert.Value + ScrollDownSpeed <= scrVert.Maximum Then
                scrVert.Value = Min(scrVert.Value + ScrollDownSpeed, (scrVert.Maximum - scrVert.LargeChange))
            End If
        End If

        If ScrollRightSpeed > 0 Then
            Dim newHorz As Integer
            newHorz = cColumns.Count - 1
            For i As Integer = cColumns.Count - 2 To 0 Step -1
                If cColumns(i).tmpLeft + cColumns(i).tmpWd <= (scrHorz.Value + scrHorz.LargeChange) Then
                    newHorz = i + 1
                    Exit For
                End If
            Next
            scrHorz.Value = Min(cColumns(newHorz).tmpLeft - scrHorz.LargeChange + scrHorz.Minimum, scrHorz.Maximum - scrHorz.LargeChange)
        ElseIf ScrollRightSpeed < 0 Then
            Dim newHorz As Integer = 0
            For i As Integer = 1 To cColumns.Count - 1
                If cColumns(i).tmpLeft >= scrHorz.Value Then
                    newHorz = i - 1
                    Exit For
                End If
            Next
            scrHorz.Value = Max(cColumns(newHorz).tmpLeft, scrHorz.Minimum)
        End If
    End Sub

    ''' <summary>
    ''' Orders the corners so element 0 is the top-left and element 1 the bottom-right cell; this
    ''' can move the anchor, so a later Shift extension starts from the new top-left.
    ''' </summary>
    Private Sub FlipSelection()
        If selRow(0) > selRow(1) Then
            Dim tmp As Integer = selRow(1)
            selRow(1) = selRow(0)
            selRow(0) = tmp
        End If
        If selCol(0) > selCol(1) Then
            Dim tmp As Integer = selCol(1)
            selCol(1) = selCol(0)
            selCol(0) = tmp
        End If
    End Sub

    Private Sub tsmCopy_Click(sender As Object, e As EventArgs) Handles tsmCopy.Click
        CopySelection()
    End Sub
    ''' <summary>
    ''' Copies the selection as text: cells separated by tabs, rows by CRLF, no trailing line break,
    ''' so a 2×2 block gives a, tab, b, CRLF, c, tab, d. The clipboard is cleared even when nothing
    ''' is copied.
    ''' </summary>
    Private Sub CopySelection()
        Cursor = Cursors.WaitCursor
        Dim sb As New Text.StringBuilder
        FlipSelection()
        For rw As Integer = selRow(0) To selRow(1)
            For cl As Integer = selCol(0) To selCol(1)
                sb.Append(cRows(rw).sValues(Columns(cl).DataColumnID))
                If cl = selCol(1) Then
                    If selRow(1) <> rw Then sb.Append(vbCrLf)
                Else
                    sb.Append(vbTab)
                End If
            Next
        Next
        Clipboard.Clear()
        If sb.Length > 0 Then Clipboard.SetText(sb.ToString())
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' CopySelection sorts the corners first, and ClearSelection's loops rely on that order.
    ''' </summary>
    Private Sub CutSelection()
        CopySelection()
        If bCanEditCells Then ClearSelection()
    End Sub

    ''' <summary>
    ''' Empties each non-empty selected cell and raises ValueChanged after each store. The loops
    ''' expect sorted corners; unsorted ones make them run zero times.
    ''' </summary>
    Private Sub ClearSelection()
        Cursor = Cursors.WaitCursor
        For rw As Integer = selRow(0) To selRow(1)
            For cl As Integer = selCol(0) To selCol(1)
                If String.Compare(cRows(rw).sValues(Columns(cl).DataColumnID), "", True) <> 0 Then
                    cRows(rw).sValues(Columns(cl).DataColumnID) = ""
                    Dim e As New enTable.TableChangeEventArgs
                    e.ColID = cl
                    e.cColumn = cColumns(cl)
                    e.cRow = cRows(rw)
                    e.NewValue = ""
                    OnValueChanged(e)
                End If
            Next
        Next
        Cursor = Cursors.Default
        redrawTable()
        Me.Refresh()
    End Sub

    Private Sub tsmFillDown_Click(sender As Object, e As EventArgs) Handles tsmFillDown.Click
        fillDown()
    End Sub
    ''' <summary>
    ''' Copies the top selected row into every row below it within the selection, raising
    ''' ValueChanged for every cell, including ones whose value does not change.
    ''' </summary>
    Private Sub fillDown()
        If Not bCanEditCells Then Exit Sub
        Cursor = Cursors.WaitCursor
        FlipSelection()
        For rw As Integer = selRow(0) + 1 To selRow(1)
            For cl As Integer = selCol(0) To selCol(1)
                cRows(rw).sValues(Columns(cl).DataColumnID) = cRows(selRow(0)).sValues(Columns(cl).DataColumnID)
                Dim e As New enTable.TableChangeEventArgs
                e.ColID = cl
                e.cColumn = cColumns(cl)
                e.cRow = cRows(rw)
                e.NewValue = cRows(selRow(0)).sValues(Columns(cl).DataColumnID)
                OnValueChanged(e)
            Next
        Next
        Cursor = Cursors.Default
        redrawTable()
        Me.Refresh()
    End Sub

    Private Sub tsmPaste_Click(sender As Object, e As EventArgs) Handles tsmPaste.Click
        PasteSelection()
    End Sub

    ''' <summary>
    ''' Pastes CRLF-separated rows of tab-separated cells starting at the top-left of the selection,
    ''' whatever the selection's size; cells past the last row or column are dropped. Each stored
    ''' cell raises ValueChanged after the store, and text from CopySelection pastes back in the
    ''' same shape.
    ''' </summary>
    Private Sub PasteSelection()
        If Not bCanEditCells Then Exit Sub
        Cursor = Cursors.WaitCursor
        Dim clpRows() As String = Clipboard.GetText.Split(New String() {vbCrLf}, StringSplitOptions.None)
        FlipSelection()
        For i As Integer = 0 To clpRows.GetUpperBound(0)
            Dim rowMove As Integer = selRow(0) + i
            If rowMove >= cRows.Count Then Exit For
            Dim clpCells() As String = clpRows(i).Split(New String() {vbTab}, StringSplitOptions.None)
            For j As Integer = 0 To clpCells.GetUpperBound(0)
                Dim colMove As Integer = selCol(0) + j
                If colMove >= cColumns.Count Then Exit For
                cRows(rowMove).sValues(Columns(colMove).DataColumnID) = clpCells(j)
                Dim e As New enTable.TableChangeEventArgs
                e.ColID = colMove
                e.cColumn = cColumns(colMove)
                e.cRow = cRows(rowMove)
                e.NewValue = clpCells(j)
                OnValueChanged(e)
            Next
        Next
        Cursor = Cursors.Default
        redrawTable()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Only raises RowAdded with default args; any new row has to come from the handler.
    ''' </summary>
    Private Sub tsmAddRow_Click(sender As Object, e As EventArgs) Handles tsmAddRow.Click
        Dim eargs As New TableRowAddedEventArgs
        OnRowAdded(eargs)
    End Sub
End Class
