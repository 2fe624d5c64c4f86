' Builds the graph-level structures and helpers used to draw plots: graph templates with their
' columns and axes, pages that pair a template with data sources and calculated axes, and a
' double-buffered panel that shows a page on screen. Title, head and foot text is expanded by
' replacing bracketed tokens such as [Graph], [Date] or [Y1Series] with values taken from a
' template and its data sources. The panel paints a prepared bitmap of the page, then draws value
' labels for selected points and a highlighted hover point on top. It converts data coordinates to
' pixels through the page's axis ranges and the template's screen layout. Columns are saved and
' loaded as tab-separated text whose field order both sides must share.
Option Compare Text

Imports Plotsy2.modAppInfo
Imports Plotsy2.modData
Imports Plotsy2.modFilter
Imports Plotsy2.modPlotsy2
Imports Plotsy2.modType

Imports System.Text

Imports System.Drawing.Printing
Imports System.IO
Imports System.Drawing.Drawing2D

Module modGraph

    ''' <summary>
    ''' Only notset, Bar, Line and Point have display names in sSeriesType, which is indexed by this
    ''' enum's value.
    ''' </summary>
    Enum enumSeriesType
        notset
        Bar
        Line
        Point
        OldLinearx
        OldRecord
    End Enum

    ''' <summary>
    ''' Indexed by enumSeriesType; OldLinearx and OldRecord have no entry here.
    ''' </summary>
    Friend sSeriesType() As String = {"", "Bar", "Line/Area", "Scattergram/Bubble"}

    Friend cPages() As clsPage = {}


    ''' <summary>
    ''' Replaces every [DataSource] token with the names of all non-null sources, joined by comma
    ''' and space. With no sources it inserts a prompt to select one instead. For sources A and B
    ''' the work text is A, B, and removing its last two characters leaves A, B.
    ''' </summary>
    Friend Function UpdateDataSourceFields(ByVal txt As String, ByVal tmpDataSource() As clsDataSource) As String
        If txt.IndexOf("[DataSource]") <> -1 Then
            Dim workDS As String = ""
            For Each tDS In tmpDataSource
                If tDS IsNot Nothing Then
                    workDS &= tDS.ToString & ", "
                End If
            Next tDS
            If workDS.Length > 2 Then
                workDS = workDS.Remove(workDS.Length - 2, 2)
                txt = txt.Replace("[DataSource]", workDS)
            Else
                txt = txt.Replace("[DataSource]", "{select a datasource}")
            End If
        End If
        Return txt
    End Function

    ''' <summary>
    ''' Tokens are replaced one after another on the same text, so a substituted value that itself
    ''' contains a later token is expanded too. [XAxis] and [Y1Axis] read cAxes(0) and cAxes(1)
    ''' directly, so the template needs at least two axes whenever either token is used.
    ''' </summary>
    Friend Function UpdateGraphFields(ByVal txt As String, ByVal cGT As clsGraphTemplate) As String
        If txt.IndexOf("[Graph]") <> -1 Then
            txt = txt.Replace("[Graph]", cGT.sName)
        End If

        If txt.IndexOf("[RowFilter]") <> -1 Then
            Dim workDS As String = ""
            ' Each in-use filter is prefixed with a comma and space, so the inserted text always
            ' begins with that separator, for example , Size > 5, Colour is Red.
            For i = 0 To cGT.cRowFilter.GetUpperBound(0)
                If cGT.cRowFilter(i).bInUse = True Then
                    workDS &= ", " & cGT.cRowFilter(i).ToString
                End If
            Next i
            txt = txt.Replace("[RowFilter]", workDS)
        End If

        If txt.IndexOf("[Date]") <> -1 Then
            ' Every date and time token reads the current clock; only [Date] uses a fixed pattern,
            ' while the others follow the current culture.
            txt = txt.Replace("[Date]", Now.ToString("MMM d, yyyy"))
        End If
        If txt.IndexOf("[ShortDate]") <> -1 Then
            txt = txt.Replace("[ShortDate]", Now.ToShortDateString)
        End If
        If txt.IndexOf("[LongDate]") <> -1 Then
            txt = txt.Replace("[LongDate]", Now.ToLongDateString)
        End If
        If txt.IndexOf("[Time]") <> -1 Then
            txt = txt.Replace("[Time]", Now.ToShortTimeString)
        End If

        If txt.IndexOf("[XAxis]") <> -1 Then
            txt = txt.Replace("[XAxis]", cGT.cAxes(0).calcName)
        End If
        If txt.IndexOf("[Y1Axis]") <> -1 Then
            txt = txt.Replace("[Y1Axis]", cGT.cAxes(1).calcName)
        End If
        If txt.IndexOf("[Y2Axis]") <> -1 Then
            ' [Y2Axis] becomes empty when the template has fewer than three axes.
            If cGT.cAxes.GetUpperBound(0) > 1 Then
                txt = txt.Replace("[Y2Axis]", cGT.cAxes(2).calcName)
            Else
                txt = txt.Replace("[Y2Axis]", "")
            End If
        End If
        ' Axis 0 serves the [XSeries] and [XUnit] tokens and axis n serves [YnSeries] and
        ' [YnUnit], so each extra Y axis adds its own tokens. Bar graphs take the series text from
        ' the words shared by their column titles, and other types take it from the axis name.
        For iloop = 0 To cGT.cAxes.GetUpperBound(0)
            Dim AxisID As String = "X"
            If iloop > 0 Then AxisID = "Y" & iloop.ToString

            If txt.IndexOf("[" & AxisID & "Series]") <> -1 Then
                If cGT.eSeriesType = enumSeriesType.Bar Then
                    txt = txt.Replace("[" & AxisID & "Series]", MatchingColumnTitleParts(cGT, iloop))
                Else
                    txt = txt.Replace("[" & AxisID & "Series]", cGT.cAxes(iloop).calcName)
                End If
            End If
            If txt.IndexOf("[" & AxisID & "Unit]") <> -1 Then
                ' The inserted text carries its own leading space and parentheses, so a unit of kg
                ' becomes a space followed by (kg).
                txt = txt.Replace("[" & AxisID & "Unit]", " (" & cGT.cAxes(iloop).calcUnits & ")")
            End If
        Next iloop

        'remove any double spaces in the output text
        Do While txt.Contains("  ")
            ' One pass of Replace turns four spaces into two, so the loop repeats until no pair
            ' remains; this also closes gaps left by tokens replaced with empty text.
            txt = txt.Replace("  ", " ")
        Loop

        Return txt
    End Function

    ''' <summary>
    ''' Returns the leading words of the first column title that also appear as whole words in each
    ''' later title. Each later title keeps only the prefix of the current match whose words it
    ''' contains, stopping at the first word it lacks. For Sales North Total and Sales South Total,
    ''' the second title contains Sales but not North, so the result is Sales. The asterisk marks
    ''' that no title has been seen yet, so a template with no columns returns an empty string.
    ''' </summary>
    Friend Function MatchingColumnTitleParts(ByRef cGT As clsGraphTemplate, ByVal AxisID As Integer) As String
        Dim sMatch As String = "*"
        With cGT
            For i = 0 To .cColumns.GetUpperBound(0)
                ' Padding the title with spaces lets the Contains test below match whole words,
                ' including the first and last; that test is case-sensitive.
                Dim workColTitle As String = " " & frmPlotsy2.GetColName(.cColumns(i), cGT) & " "
                If sMatch = "*" Then
                    sMatch = workColTitle.Trim
                Else
                    ' Splitting on single spaces yields empty entries wherever spaces repeat, and
                    ' these are skipped rather than ending the match.
                    Dim tmpWork() As String = sMatch.Split(" "c)
                    Dim str As String = ""
                    For iloop = 0 To tmpWork.GetUpperBound(0)
                        If tmpWork(iloop) <> "" Then
                            If workColTitle.Contains(" " & tmpWork(iloop) & " ") = False Then
                                Exit For
                            Else
                                str &= tmpWork(iloop) & " "
                            End If
                        End If
                    Next iloop
                    ' Once the match is empty it stays empty, since there are no words left to
                    ' test.
                    sMatch = str.Trim
                End If
            Next i
        End With
        If sMatch = "*" Then sMatch = ""
        Return sMatch
    End Function


    ''' <summary>
    ''' Identifies one hovered or selected point; rw is the row index used with cDS.Data when its
    ''' label is drawn.
    ''' </summary>
    Public Class clsSelected
        'used for hovering points, etc
        Friend rw As Integer = 0
        Friend cDS As clsDataSource = Nothing
        Friend cPart As clsPart = Nothing
        Friend cPoint As clsGPoint = Nothing
        Friend cLine As clsGLine = Nothing
        Friend cBar As clsGBar = Nothing
    End Class


    Public Class clsPanel
        Friend customX As Integer
        Friend customY As Integer
        Friend customScale As Double
        Friend bounds As Rectangle
        Friend inuse As Boolean
        Friend visible As Boolean

        Friend pnl As rpanel = Nothing
    End Class


    ''' <summary>
    ''' Panel that shows a page's prepared bitmap and draws point labels over it, with double
    ''' buffering to avoid flicker while the hover overlay repaints.
    ''' </summary>
    Public Class rpanel
        Inherits Panel

        Friend b As Bitmap
        Friend cPG As clsPage
        Friend cL As clsCalcLayout

        Public Sub New()
            MyBase.New()
            Me.DoubleBuffered = True
        End Sub

        ''' <summary>
        ''' Maps a data x value to panel pixels by adding the value's fraction of the axis range,
        ''' times the layout's axis width, to the drawing origin. It then subtracts sz and divides
        ''' by PixelInch. With range 0 to 10, width 1000, origin 100, x 5, sz 50 and PixelInch 10,
        ''' the result is (100 + 500 - 50) / 10 = 55. A zero-width range returns 0 instead of
        ''' dividing by zero.
        ''' </summary>
        Private Function calcX(ByVal cL As clsCalcLayout, ByVal cPG As clsPage, ByVal x As Double, Optional ByVal sz As Double = 0) As Single
            If cPG.xAxis.dMax = cPG.xAxis.dMin Then
                Return 0
            Else
                Return CSng((cL.drw.x + (x - cPG.xAxis.dMin) / (cPG.xAxis.dMax - cPG.xAxis.dMin) * cL.ax.wd - sz) / cPG.PixelInch)
            End If
        End Function
        ''' <summary>
        ''' Same mapping for y against the chosen Y axis, measured upward from the bottom of the
        ''' drawing area because pixel y grows downward. The scale height always comes from cL.ay1,
        ''' whatever yid is, and a zero-height range returns 0.
        ''' </summary>
        Private Function calcY(ByVal cL As clsCalcLayout, ByVal cPG As clsPage, ByVal y As Double, ByVal yid As Integer, Optional ByVal sz As Double = 0) As Single
            If cPG.yAxis(yid).dMax = cPG.yAxis(yid).dMin Then
                Return 0
            Else
                Return CSng((cL.drw.y + cL.drw.ht - (y - cPG.yAxis(yid).dMin) / (cPG.yAxis(yid).dMax - cPG.yAxis(yid).dMin) * cL.ay1.ht - sz) / cPG.PixelInch)
            End If
        End Function

        ''' <summary>
        ''' Draws the stored bitmap first so the labels land on top. cPG must be assigned before the
        ''' first paint because its template is read unconditionally.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            If b IsNot Nothing Then
                e.Graphics.DrawImageUnscaled(b, 0, 0)
            End If
            If cPG.cGT.cLayCalcScreen IsNot Nothing Then

                With cPG.cGT.cLayCalcScreen
                    ' The label font is scaled by the screen layout's text scale; it and the brush
                    ' are disposed at the end of this block.
                    Dim fnt As New Font(cPG.cGT.cLabelFont.fnt.FontFamily, cPG.cGT.cLabelFont.fnt.Size * .txtscl, cPG.cGT.cLabelFont.fnt.Style)
                    Dim rct As RectangleF = New RectangleF
                    ' Half-size of each marker in layout units: the rectangle starts sz before the
                    ' point and is 100 / PixelInch pixels wide, which centres it on the point.
                    Dim sz As Double = 50

                    Dim br As New SolidBrush(cPG.cGT.cLabelColour.SolidColour)

                    ' Selected points of every part are labelled against the first Y axis, 2
                    ' pixels right of their marker; Data is indexed by column first, then row.
                    For Each p In cPG.cParts
                        For Each s In p.cSelected
                            rct.X = calcX(cPG.cGT.cLayCalcScreen, cPG, s.cPoint.x, sz)
                            rct.Y = calcY(cPG.cGT.cLayCalcScreen, cPG, s.cPoint.y, 0, sz)
                            rct.Width = (sz + sz) / cPG.PixelInch
                            rct.Height = rct.Width

                            Dim txt As String = "X: " & s.cDS.Data(p.cGT.cShareXaxisColumn.aiColID, s.rw).ToString() & vbCrLf & "Y: " & s.cDS.Data(p.cGT.cPointYaxisColumn.aiColID, s.rw).ToString()

                            e.Graphics.DrawString(txt, fnt, br, rct.Right + 2, rct.Top)

                        Next s
                    Next p

                    If cPG.cHover IsNot Nothing Then
                        rct.X = calcX(cPG.cGT.cLayCalcScreen, cPG, cPG.cHover.cPoint.x, sz)
                        rct.Y = calcY(cPG.cGT.cLayCalcScreen, cPG, cPG.cHover.cPoint.y, 0, sz)
                        ' Only the hover point is checked for NaN coordinates before drawing.
                        If Single.IsNaN(rct.X) = False AndAlso Single.IsNaN(rct.Y) = False Then
                            rct.Width = (sz + sz) / cPG.PixelInch
                            rct.Height = rct.Width
                            ' The translucent red fill at alpha 64 is drawn before the outline, so
                            ' the point beneath the hover stays visible.
                            Using hb As New SolidBrush(Color.FromArgb(64, Color.Red))
                                e.Graphics.FillEllipse(hb, rct)
                            End Using
                            e.Graphics.DrawEllipse(Pens.Red, rct)

                            Dim txt As String = "X: " & cPG.cHover.cDS.Data(cPG.cGT.cShareXaxisColumn.aiColID, cPG.cHover.rw).ToString() & vbCrLf &
                               "Y: " & cPG.cHover.cDS.Data(cPG.cGT.cPointYaxisColumn.aiColID, cPG.cHover.rw).ToString()


                            e.Graphics.DrawString(txt, fnt, Brushes.Red, rct.Right + 2, rct.Top)
                        End If
                    End If

                    br.Dispose()
                    fnt.Dispose()
                End With

            End If
            ' Called last, so handlers of the Paint event draw above the labels.
            MyBase.OnPaint(e)
        End Sub
    End Class

    ''' <summary>
    ''' Holds what is needed to draw one page: the current and overlay templates with their data
    ''' sources and axes, the drawn parts, hover state and drawing surfaces.
    ''' </summary>
    Public Class clsPage
        Friend cPanel As clsPanel 'holds the screen bounds of this page
        ''' <summary>
        ''' Layout units per screen pixel; the panel divides layout coordinates by it, so with the
        ''' default of 10, 1000 units become 100 pixels.
        ''' </summary>
        Friend PixelInch As Single = 10
        Friend bRedrawRequired As Boolean = True
        Friend cHover As clsSelected
        Friend cGT As clsGraphTemplate = Nothing   'current plot
        Friend cGTov As clsGraphTemplate = Nothing 'overlay plot
        Friend cDS() As clsDataSource = {}         'current plot
        Friend cDSov() As clsDataSource = {}       'overlay plot
        Friend cParts() As clsPart = {}
        Friend xAxis As clsGAxis = Nothing
        Friend xAxisOv As clsGAxis = Nothing       'overlay axis
        Friend yAxis() As clsGAxis = {}
        Friend yAxisOv() As clsGAxis = {}          'overlay axis
        Friend g As Graphics = Nothing
        Friend b As Bitmap = Nothing
        Friend gm As Graphics = Nothing
        Friend bm As Bitmap = Nothing
    End Class

    ''' <summary>
    ''' Describes one graph: series type, bar, line and point options, Y columns, row filters,
    ''' themes, palettes, axes, text styles and layout.
    ''' </summary>
    Public Class clsGraphTemplate
        'Basic Characteristics
        Friend sName As String = ""
        Friend eSeriesType As enumSeriesType = enumSeriesType.notset
        Friend cAppInfo As clsAppInfo = Nothing

        'BAR parameters
        Friend cShareXaxisColumn As clsCol = Nothing
        Friend tempBarCommonLabel As String = ""  'Used to select the common bar column title before dim/un-dim in the GUI
        Friend bBarStacked As Boolean = False     'true=stacked bars, false=grouped bars
        Friend bBarAllRows As Boolean = True      'true=all rows:false=filtered rows selector
        Friend bBarGroupRows As Boolean = True    'true=group rows, false=one row per bar
        Friend cBarThemeColumn As clsCol = Nothing   'Set if not groupingrows = column to group rows

        'Line parameters
        Friend cPointYaxisColumn As clsCol = Nothing
        'share quantising the x axis - and has same grouping rules as bar
        Friend bPointJoin As Boolean = False
        Friend cPointJoinColumn1 As clsCol = Nothing
        Friend cPointJoinColumn2 As clsCol = Nothing
        Friend cPointJoinColumn3 As clsCol = Nothing

        'Point parameters
        'bPointJoin and Join columns provides paired data joins | and shares the theme with joindatacol
        Friend bPointBubble As Boolean = False     'true=scattergram:false=bubbles
        Friend cPointBubbleSizeColumn As clsCol = Nothing
        Friend cPointDefaultThemeColumn As clsCol = Nothing  'when joining and using data to determine points, take the first theme value found

        '--
        Friend cColumns() As clsColumn = {}        'Y columns: for bar/line/point - includes rowfilter
        Friend cRowFilter() As clsFilter = {}      'Filter allows rows to be hidden or shown - exp charts use this
        'Visual Aspects
        Friend cThemes() As clsTheme = {}          'definitions for each column and row or a combination of both

        ''' <summary>
        ''' Both palettes start at the first entry of cPalettes, which must exist whenever a
        ''' template is created.
        ''' </summary>
        Friend cPalette As clsPalette = cPalettes(0)
        Friend cPaletteTheme As clsPalette = cPalettes(0)   'Only used if theme is specific to the column=row data not row or column only
        '---------------------
        'general aspects
        Friend cLegend As clsLegend = Nothing
        Friend cAxes() As clsAxis = {}
        Friend cSerThm() As clsSerThm = {}
        'Non Saved aspects
        Friend PromptForFields As Boolean = False
        Friend FileName As String = ""
        Friend Path As String = ""
        Friend SavedOn As Date = New Date(1900, 1, 1)
        Friend ViewName As String = ""
        Friend ViewColStr As String = "" 'Displayed in the pane to selected if needed

        'Background & Frame
        Friend sBackgroundColour As String = ""    'colour
        Friend cBackgroundColour As clsColor = Nothing
        Friend sFrameColour As String = ""         'colour
        Friend cFrameColour As clsColor = Nothing
        Friend sFrameLineType As String = ""       'linemask - none/solid/dash/dot/etc
        Friend cFrameLineType As clsLineStyle = Nothing

        'Title
        Friend TitleText As String = ""
        Friend sTitleFont As String = "" 'framename	size	style - create from string
        Friend cTitleFont As clsFont = Nothing

        Friend sTitleColour As String = ""
        Friend cTitleColour As clsColor = Nothing
        Friend iTitleHeight As Integer = 500 'best if 10 times title font

        'Head and Foot
        Friend cHeadFoot() As clsHeadFoot = {}

        'Legend
        Friend sLegendFont As String = "" 'framename	size	style - create from string
        Friend cLegendFont As clsFont = Nothing
        Friend sLegendColour As String = ""
        Friend cLegendColour As clsColor = Nothing
        Friend sLegendTitleFont As String = "" 'framename	size	style - create from string
        Friend cLegendTitleFont As clsFont = Nothing
        Friend sLegendTitleColour As String = ""
        Friend cLegendTitleColour As clsColor = Nothing
        Friend sLegendFileFont As String = "" 'framename	size	style - create from string
        Friend cLegendFileFont As clsFont = Nothing
        Friend sLegendFileColour As String = ""
        Friend cLegendFileColour As clsColor = Nothing

        'Non Printing Axis Labels
        Friend sLabelFont As String = "" 'framename	size	style - create from string
        Friend cLabelFont As clsFont = Nothing
        Friend sLabelColour As String = "" 'colour
        Friend cLabelColour As clsColor = Nothing

        Friend cLay As clsLayout
        Friend cLayCalcScreen As clsCalcLayout = Nothing
        Friend cLayCalcPrint As clsCalcLayout = Nothing

        Friend xoffset As Single = 0
        Friend yoffset As Single = 0

        '--
        Friend tmpParts() As clsPart = {}

        ''' <summary>
        ''' MemberwiseClone copies every field by reference, and only the cSerThm and cAxes arrays
        ''' are then rebuilt with cloned elements. Changing series themes or axes on the copy leaves
        ''' this template untouched, while columns, filters, themes, head and foot entries, layout
        ''' and parts stay shared with it.
        ''' </summary>
        Public Function Clone() As clsGraphTemplate

            Dim cGT As New clsGraphTemplate
            cGT = MemberwiseClone()

            '-- cSerThm
            ReDim cGT.cSerThm(cSerThm.GetUpperBound(0))
            For i = 0 To cSerThm.GetUpperBound(0)
                cGT.cSerThm(i) = New clsSerThm
                cGT.cSerThm(i) = cSerThm(i).Clone
            Next i
            '-- cAxes
            ReDim cGT.cAxes(cAxes.GetUpperBound(0))
            For i = 0 To cAxes.GetUpperBound(0)
                cGT.cAxes(i) = New clsAxis
                cGT.cAxes(i) = cAxes(i).Clone
            Next i


            Return cGT
        End Function

        Public Overrides Function ToString() As String
            Return sName
        End Function

    End Class


    ''' <summary>
    ''' One Y column of a graph, linked to an app info column either directly through cAppInfoCol
    ''' or, while linking is deferred, by the name kept in tmpColName.
    ''' </summary>
    Public Class clsColumn
        Friend cAppInfoCol As clsCol = Nothing 'Links directly to the AppInfo - columns must be linked to the master appInfoCol
        Friend tmpColName As String = ""
        Friend sTitle As String = ""
        Friend sUnit As String = ""
        Friend cThemeStyle As clsThemeStyle = Nothing
        Friend iAxisID As Integer = -1
        Friend iTmpAxisID As Integer = -1
        Public Overrides Function ToString() As String
            Return sTitle
        End Function

        ''' <summary>
        ''' Writes title, linked code or name, unit, column name and axis id separated by tabs, then
        ''' the theme style fields, in the order load reads from index 0 to 5. cAppInfoCol and
        ''' cThemeStyle must both be set, since their members are read unconditionally.
        ''' </summary>
        Public Sub save(ByVal sb As System.Text.StringBuilder, ByVal cAI As clsAppInfo, ByVal cgt As clsGraphTemplate)
            'Saves this column definition to the StringBuilder
            'Saves the column title,unit, column name link 
            sb.Append(sTitle)
            sb.Append(tab)
            ' A standard column added in this session saves its code, so load can link it by code.
            If tmpColName = "" AndAlso cAppInfoCol.cStandardLinkage IsNot Nothing Then sb.Append(cAppInfoCol.cStandardLinkage.sCode) Else sb.Append(tmpColName)
            sb.Append(tab)
            sb.Append(sUnit)
            sb.Append(tab)
            sb.Append(cAppInfoCol.name)
            sb.Append(tab)
            sb.Append(iAxisID)
            sb.Append(tab)
            'then call the theme style table
            cThemeStyle.Save(sb)
        End Sub

        ''' <summary>
        ''' The axis id field must hold integer text or Convert.ToInt32 throws, and iTmpAxisID is
        ''' reset to -1 on every load.
        ''' </summary>
        Public Sub load(ByVal itm() As String, ByVal cAI As clsAppInfo, ByVal cGT As clsGraphTemplate)
            'Loads this column definition from the itm array
            cThemeStyle = New clsThemeStyle
            sTitle = itm(0).Trim
            sUnit = itm(2).Trim
            ' For the standard app info with a saved column name, linking is deferred: cAppInfoCol
            ' stays Nothing and tmpColName keeps the saved name (the linked name when none was
            ' saved and the standard app info has no such column yet).
            If cAI Is cStandardAppInfo AndAlso (itm(1) <> "" OrElse getColumn(cAI, itm(3)) Is Nothing) Then
                cAppInfoCol = Nothing
                tmpColName = If(itm(1) <> "", itm(1), itm(3).Trim)
            Else
                ' Outside the deferred case, tmpColName records the standard code when the column
                ' has one, otherwise the saved column name untrimmed.
                cAppInfoCol = LookupColumn(itm(3).Trim, cAI)
                If cAppInfoCol.cStandardLinkage IsNot Nothing Then
                    tmpColName = cAppInfoCol.cStandardLinkage.sCode
                Else
                    tmpColName = itm(3)
                End If
            End If

            ' This title lookup also runs after the deferred branch, so cAppInfoCol ends up
            ' Nothing only when no column of cAI has a name equal to the title, ignoring case.
            If cAppInfoCol Is Nothing Then
                For i = 0 To cAI.cCol.GetUpperBound(0)
                    If String.Compare(sTitle, cAI.cCol(i).name, True) = 0 Then
                        cAppInfoCol = cAI.cCol(i)
                        Exit For
                    End If
                Next i
            End If

            iAxisID = Convert.ToInt32(itm(4))
            iTmpAxisID = -1
            cThemeStyle.Load(itm, 5)
        End Sub

    End Class

End Module
