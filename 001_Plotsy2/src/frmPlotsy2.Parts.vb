' Turns a data source into drawable parts for a page, following the graph template's series type:
' bars, lines or points. CreateParts is the entry point. It picks the main or overlay template and
' reuses parts already cached in that template's tmpParts for the same data source and overlay
' flag. If there are none, it builds them with CreatePartsBar, CreatePartsLine or CreatePartsPoint
' and caches them. Each part then gets overlay styling from ThemePart and is appended to the
' page's cParts. GetColName and GetColUnits fill the "[ColName]" and "[ColUnit]" placeholders in
' titles, and the page setup handler pushes a new paper size into every layout.
Option Explicit On
Option Infer Off

Imports System.Math
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Linq
Imports System.Runtime.InteropServices


Partial Public Class frmPlotsy2

    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Builds one part per template column, each holding one or more clsGLine runs. A run is a
    ''' stretch of consecutive data rows that pass the checks, with x taken from the shared x column
    ''' and y from the column's own values.
    ''' </summary>
    Private Function CreatePartsLine(ByVal curGT As clsGraphTemplate, ByVal cDS As clsDataSource) As clsPart()
        ' One slot per template column; the loop fills every slot, so the result holds no Nothing
        ' entries.
        Dim cP(curGT.cColumns.GetUpperBound(0)) As clsPart
        Dim c(-1) As clsStack
        Dim cSt As clsStack
        Dim iPoint As Integer
        Dim cLn As clsGLine
        Dim iPointCount As Integer
        Dim jj As Integer

        Dim ii As Integer
        ' Columns are walked from last to first, so in a stack the last column is summed first and
        ' sits at the bottom with a zero baseline.
        For ii = curGT.cColumns.GetUpperBound(0) To 0 Step -1
            If cP(ii) Is Nothing Then
                cP(ii) = New clsPart
                cP(ii).iShapeSize = curGT.cColumns(ii).cThemeStyle.iSymSize
                cP(ii).iShape = curGT.cColumns(ii).cThemeStyle.iSymShape
                cP(ii).Colour = curGT.cColumns(ii).cThemeStyle.Colour
                cP(ii).cLineStyle = curGT.cColumns(ii).cThemeStyle.PenStyle
                cP(ii).bFill2 = curGT.cColumns(ii).cThemeStyle.bFilled
                cP(ii).bStack2 = curGT.cColumns(ii).cThemeStyle.bStacked
                cP(ii).sLegendText = GetColName(curGT.cColumns(ii), curGT)
                cP(ii).yAxisName = GetColName(curGT.cColumns(ii), curGT)
                cP(ii).yAxisUnits = curGT.cColumns(ii).cAppInfoCol.units
                cP(ii).cDS = cDS
                cP(ii).cGT = curGT
            End If
            cSt = Nothing
            ' Stacked columns with the same units share one clsStack, matched case-insensitively,
            ' so only columns on the same axis are piled on each other.
            If cP(ii).bStack2 Then
                For Each cS As clsStack In c
                    If String.Compare(cS.axis, cP(ii).yAxisUnits, True) = 0 Then
                        cSt = cS
                        Exit For
                    End If
                Next
                If cSt Is Nothing Then
                    cSt = New clsStack
                    cSt.axis = cP(ii).yAxisUnits
                    ' lasty keeps one running total per data row, indexed by row number jj, so it
                    ' is sized to the row count.
                    ReDim cSt.lasty(cDS.Data.GetUpperBound(1))
                    ReDim Preserve c(c.GetUpperBound(0) + 1)
                    c(c.GetUpperBound(0)) = cSt
                End If
            End If
            iPoint = 0
            cLn = Nothing
            ' iPointCount is the index of the last point stored in the current run, with -1
            ' meaning empty; iPoint remembers the last accepted row so gaps can be detected.
            iPointCount = -1
            ' iXstep is the current upper bound of the run arrays; they grow in blocks of 1000 to
            ' avoid a ReDim per point.
            Dim iXstep As Integer = 1000
            For jj = 0 To cDS.Data.GetUpperBound(1)
                ' Rows whose shared x or this column's value reads as BADVAL are skipped,
                ' which also breaks the line there.
                If curGT.cShareXaxisColumn Is Nothing Then
                ElseIf cDS.getvaluedbl(curGT.cShareXaxisColumn.aiColID, False, jj) = BADVAL Then
                ElseIf cDS.getvaluedbl(curGT.cColumns(ii).cAppInfoCol.aiColID, False, jj) = BADVAL Then
                Else
                    Dim ibreak As Boolean = False
                    ' A row is dropped when any row filter rejects its text value; every filter is
                    ' evaluated, so one failure is enough.
                    For Each cF As clsFilter In curGT.cRowFilter
                        If cF.bFilter(cDS.getvaluestr(cF.cCol.aiColID, jj)) = False Then
                            ibreak = True
                        End If
                    Next
                    If ibreak = False Then
                        ' A new run starts on the first accepted row or after a gap. For example,
                        ' rows 0,1,2 accepted, row 3 rejected and row 4 accepted give a
                        ' three-point run and a new run starting at row 4.
                        If cLn Is Nothing OrElse iPoint + 1 <> jj Then
                            If Not cLn Is Nothing Then
                                ' The finished run is trimmed to the points actually stored before
                                ' it is appended to the part's cLine list.
                                ReDim Preserve cLn.x(iPointCount)
                                ReDim Preserve cLn.y1(iPointCount)
                                If Not cSt Is Nothing Then
                                    ReDim Preserve cLn.y2(iXstep)
                                End If
                                ReDim Preserve cP(ii).cLine(cP(ii).cLine.GetUpperBound(0) + 1)
                                cP(ii).cLine(cP(ii).cLine.GetUpperBound(0)) = cLn
                                iPointCount = -1
                            End If
                            cLn = New clsGLine
                            ' A fresh run starts with room for indexes 0 to iXstep.
                            ReDim Preserve cLn.x(iXstep)
                            ReDim Preserve cLn.y1(iXstep)
                            If Not cSt Is Nothing Then
                                ReDim Preserve cLn.y2(iXstep)
                            End If
                        End If
                        iPoint = jj
                        iPointCount += 1
                        ' With iXstep at 1000, the point at index 1001 raises the bound to 2000
                        ' and the arrays are enlarged, keeping existing values.
                        If iPointCount > iXstep Then
                            iXstep += 1000
                            ReDim Preserve cLn.x(iXstep)
                            ReDim Preserve cLn.y1(iXstep)
                            If Not cSt Is Nothing Then
                                ReDim Preserve cLn.y2(iXstep)
                            End If
                        End If
                        If curGT.cShareXaxisColumn Is Nothing Then
                            cLn.x(iPointCount) = jj
                        Else
                            cLn.x(iPointCount) = cDS.getvaluedbl(curGT.cShareXaxisColumn.aiColID, False, jj)
                        End If
                        cLn.y1(iPointCount) = cDS.getvaluedbl(curGT.cColumns(ii).cAppInfoCol.aiColID, False, jj)
                        If Not cSt Is Nothing Then
                            ' y2 is the stack's baseline for this row and y1 becomes the new top.
                            ' For example, values 3 then 2 on the same row and units give (y2 0,
                            ' y1 3) and then (y2 3, y1 5).
                            cLn.y2(iPointCount) = cSt.lasty(jj)
                            cSt.lasty(jj) += cLn.y1(iPointCount)
                            cLn.y1(iPointCount) = cSt.lasty(jj)
                        End If
                    End If
                End If
            Next
            ' The run still open when the rows end is trimmed and stored here, otherwise its
            ' points would be lost.
            If Not cLn Is Nothing Then
                ReDim Preserve cLn.x(iPointCount)
                ReDim Preserve cLn.y1(iPointCount)
                If Not cSt Is Nothing Then
                    ReDim Preserve cLn.y2(iPointCount)
                End If
                ReDim Preserve cP(ii).cLine(cP(ii).cLine.GetUpperBound(0) + 1)
                cP(ii).cLine(cP(ii).cLine.GetUpperBound(0)) = cLn
            End If
        Next

        CreatePartsLine = cP
    End Function
    ''' <summary>
    ''' Returns the column's unit text with the "[ColUnit]" token replaced by the data column's
    ''' units; text without the token comes back unchanged. The match is case-sensitive.
    ''' </summary>
    Friend Function GetColUnits(ByVal cC As clsColumn, ByVal cGT As clsGraphTemplate) As String


        If cC.sUnit.Contains("[") AndAlso cC.sUnit.Contains("[ColUnit]") Then
            GetColUnits = cC.sUnit.Replace("[ColUnit]", cC.cAppInfoCol.units)
        Else
            GetColUnits = cC.sUnit
        End If

    End Function
    ''' <summary>
    ''' Builds a column title by replacing the "[ColName]" token. It uses the standard linkage's
    ''' text when there is one, otherwise the data column's name. Titles without the token are
    ''' returned as they are.
    ''' </summary>
    Friend Function GetColName(ByVal cC As clsColumn, ByVal cGT As clsGraphTemplate) As String

        If cC.sTitle.Contains("[") AndAlso cC.sTitle.Contains("[ColName]") Then
            If cC.cAppInfoCol Is Nothing Then
                ' With no data column behind it, the whole title becomes "n/a", not just the
                ' token.
                GetColName = "n/a"
            ElseIf cC.cAppInfoCol.cStandardLinkage Is Nothing Then
                GetColName = cC.sTitle.Replace("[ColName]", cC.cAppInfoCol.name)
            Else
                GetColName = cC.sTitle.Replace("[ColName]", cC.cAppInfoCol.cStandardLinkage.ToString)
            End If
        Else
            GetColName = cC.sTitle
        End If

    End Function
    ''' <summary>
    ''' Builds bar parts from a matrix vals(column, theme-or-row). Each bar records its value, its
    ''' position in its group, its group number and iDataSource, so bars from several data sources
    ''' can be told apart.
    ''' </summary>
    Private Function CreatePartsBar(ByVal curGT As clsGraphTemplate, ByVal cDS As clsDataSource, ByVal iDataSource As Integer, ByVal isOV As Boolean) As clsPart()
        Dim cP() As clsPart = {}
        Dim vals(,) As Double
        'figure out values array

        'rows are the data groups: e.g.bars within bars (Stacked only)
        'or the series for not stacked. row index set by groupjagged & the dimension index by relative lengths of table
        'columns are plain bars or series for stacked
        'dimension index is the complement of the rowindex
        Dim iRowIndex As Integer
        Dim iDimindex As Integer
        ' In all-rows mode every data row becomes its own entry along the second dimension, so no
        ' theme filters are applied.
        If curGT.bBarAllRows = True Then
            ReDim vals(curGT.cColumns.GetUpperBound(0), cDS.Data.GetUpperBound(1))
            Dim iTheme As Integer
            Dim iCol As Integer
            For iTheme = 0 To cDS.Data.GetUpperBound(1)
                For iCol = 0 To curGT.cColumns.GetUpperBound(0)
                    vals(iCol, iTheme) = cDS.GetValueDbl(curGT.cColumns(iCol).cAppInfoCol.aiColID, False, iTheme)
                Next
            Next
        Else
            ' Otherwise each theme contributes one entry along the second dimension: the column
            ' values from the first data row that passes the theme's filter.
            ReDim vals(curGT.cColumns.GetUpperBound(0), curGT.cThemes.GetUpperBound(0))
            Dim iTheme As Integer
            Dim iCol As Integer

            Dim iRow As Integer
            For iTheme = 0 To curGT.cThemes.GetUpperBound(0)
                'get first active row for filter
                iRow = -1
                Dim cF As clsFilter = curGT.cThemes(iTheme).cFilter
                If cF.cCol Is Nothing = False Then
                    For iR As Integer = 0 To cDS.Data.GetUpperBound(1)
                        If cF.bFilter(cDS.GetValueStr(cF.cCol.aiColID, iR)) Then
                            iRow = iR
                            Exit For
                        End If
                    Next
                    For iCol = 0 To curGT.cColumns.GetUpperBound(0)
                        vals(iCol, iTheme) = cDS.GetValueDbl(curGT.cColumns(iCol).cAppInfoCol.aiColID, False, iRow)
                    Next
                End If
            Next
        End If

        ' iRowIndex picks the dimension of vals used for groups (outer loop) and iDimindex the one
        ' for bars within a group; grouping rows makes the columns the groups.
        iRowIndex = 1
        iDimindex = 0
        If curGT.bBarGroupRows Then
            iRowIndex = 0
            iDimindex = 1
        End If

        Dim iTot As Double = 0
        Dim iTot1 As Double = 0
        Dim ii As Integer
        For ii = 0 To vals.GetUpperBound(iRowIndex)
            'get max total value or lower series - total up
            Dim iSum As Double = 0
            Dim iSum1 As Double = 0
            Dim jj As Integer
            For jj = 1 To vals.GetUpperBound(iDimindex)
                Dim iV As Double
                If curGT.bBarGroupRows Then
                    iV = vals(ii, jj) 'used only for comparision so dont mind which index ii or jj
                Else
                    iV = vals(jj, ii)
                End If
                iSum += iV
                If iV > iSum1 Then iSum1 = iV
            Next


            If iSum1 > iTot1 Then
                iTot1 = iSum1
            End If
            If iSum > iTot Then
                iTot = iSum
            End If
        Next

        'not stacked group rows yields series
        'stacked allrows natural
        If curGT.bBarGroupRows Then
            ' Grouped rows give one part per theme or data row, otherwise one per column. For
            ' example, 2 columns and 3 themes give 3 parts when grouped and 2 parts when not.
            ReDim cP(vals.GetUpperBound(1))
        Else
            ReDim cP(vals.GetUpperBound(0))
        End If

        'row,col are the dimension indexes in the vals array
        'not the output part numbers
        Dim iCol1 As Integer = 0
        Dim iRow1 As Integer = 0
        Dim bar As Integer = 0
        Dim Group As Integer = 0
        Dim iPart1 As Integer = 0
        Dim bAllDone As Boolean = False

        'now loads the values into the parts cp( )
        For iRow As Integer = 0 To vals.GetUpperBound(iRowIndex)
            For iCol As Integer = 0 To vals.GetUpperBound(iDimindex)
                If curGT.bBarGroupRows Then
                    iCol1 = iCol
                    iRow1 = iRow
                    iPart1 = iCol1
                Else
                    iCol1 = iRow
                    iRow1 = iCol
                    iPart1 = iRow1
                End If

                'iRow1, iCol1 are the indexes in the original data

                'set the part
                If curGT.bBarAllRows Then
                    ' In all-rows mode the second index is a data row, not a theme, so styling
                    ' always comes from the first theme.
                    iCol1 = 0
                End If
                ' A part is created once, and only when its theme index exists and the theme is
                ' set; otherwise its bars are not stored, as checked further down.
                If cP(iPart1) Is Nothing And curGT.cThemes.GetUpperBound(0) >= iCol1 Then
                    If curGT.cThemes(iCol1) Is Nothing Then
                    Else
                        cP(iPart1) = New clsPart
                        If curGT.bBarGroupRows Then
                            If curGT.bBarAllRows Then
                                cP(iPart1).Colour = curGT.cThemes(iCol1).cThemeStyle.Colour
                                ' Only the first part created gets the "All Rows" label and the
                                ' rest get empty text, so the legend shows the label once.
                                If Not bAllDone Then
                                    bAllDone = True
                                    cP(iPart1).sLegendText = "All Rows"
                                Else
                                    cP(iPart1).sLegendText = ""
                                End If
                            Else
                                cP(iPart1).Colour = curGT.cThemes(iCol1).cThemeStyle.Colour
                                cP(iPart1).sLegendText = curGT.cThemes(iCol1).cFilter.ToString
                            End If

                        Else
                            cP(iPart1).Colour = curGT.cColumns(iRow1).cThemeStyle.Colour
                            cP(iPart1).sLegendText = GetColName(curGT.cColumns(iRow1), curGT)
                            ' This branch runs only when bBarGroupRows is False, so the text after
                            ' the first backslash is always kept: "Engine\RPM" becomes "RPM".
                            If curGT.eSeriesType <> enumSeriesType.Bar OrElse curGT.bBarGroupRows = False Then
                                If cP(iPart1).sLegendText.Contains("\") Then cP(iPart1).sLegendText = cP(iPart1).sLegendText.Split("\"c)(1).Trim
                            End If
                        End If
                        cP(iPart1).bFill2 = curGT.cThemes(iCol1).cThemeStyle.bFilled
                        cP(iPart1).bStack2 = curGT.cThemes(iCol1).cThemeStyle.bStacked
                        cP(iPart1).cLineStyle = curGT.cThemes(iCol1).cThemeStyle.PenStyle
                        cP(iPart1).yAxisName = curGT.cColumns(iRow1).cAppInfoCol.name
                        cP(iPart1).yAxisUnits = curGT.cColumns(iRow1).cAppInfoCol.units
                        cP(iPart1).cDS = cDS
                        cP(iPart1).cGT = curGT
                        cP(iPart1).bOV = isOV
                    End If
                End If

                ' bar is the position inside the current group and Group is the outer loop count;
                ' both feed the layout of the bars.
                Dim cB As New clsGBar
                If curGT.bBarGroupRows Then
                    cB.val = vals(iRow, iCol)
                Else
                    cB.val = vals(iCol, iRow)
                End If
                cB.bar = bar
                cB.group = Group
                cB.datasource = iDataSource
                bar += 1
                If cP(iPart1) Is Nothing = False Then
                    ReDim Preserve cP(iPart1).cBar(cP(iPart1).cBar.GetUpperBound(0) + 1)
                    cP(iPart1).cBar(cP(iPart1).cBar.GetUpperBound(0)) = cB
                End If

            Next
            Group += 1
            ' The bar position restarts at 0 for each new group.
            bar = 0
        Next

        CreatePartsBar = cP
    End Function
    ''' <summary>
    ''' Applies overlay styling to a part. Overlay parts only get the overlay opacity. Other parts
    ''' are varied by the file overlay number according to eOverlayMode, so parts from different
    ''' files can be told apart.
    ''' </summary>
    Private Sub ThemePart(ByVal cP As clsPart, ByVal FileOverlayID As Integer, ByVal OV As Boolean)
        cP.bOV = OV
        If OV Then
            cP.Opacity = OVopacity
            Exit Sub
        End If
        ' The opacity is reset on each call so a value left over from an earlier mode does not
        ' carry across.
        cP.Opacity = -1
        Select Case eOverlayMode
            Case enumOverlay.none

            Case enumOverlay.Opacity
                ' File 0 keeps the reset opacity and only later files get a transparency.
                If FileOverlayID > 0 Then cP.Opacity = GetTrans(FileOverlayID)
            Case enumOverlay.Palette
                ' Palette and Colour offsets are applied even for file 0; the offset functions
                ' receive the number unchanged.
                cP.Colour = PaletteOffset(cP.Colour, FileOverlayID)
            Case enumOverlay.Colour
                cP.Colour = ColourOffset(cP.Colour, FileOverlayID)
            Case enumOverlay.Style
                If FileOverlayID > 0 Then
                    cP.iShape = NextShape(cP.iShape, FileOverlayID)
                    ' Line styles cycle through AutoLineStyle: with 4 styles, file 5 gets style
                    ' index 1.
                    cP.cLineStyle = AutoLineStyle(FileOverlayID Mod AutoLineStyle.GetLength(0))
                End If

        End Select
    End Sub

    ''' <summary>
    ''' Builds one point part per theme, holding each data row that passes both the row filters and
    ''' the theme's filter. When joining is on, it also links points into lines, grouped by up to
    ''' three key columns.
    ''' </summary>
    Private Function CreatePartsPoint(ByVal curGT As clsGraphTemplate, ByVal cDS As clsDataSource) As clsPart()
        Dim cP(curGT.cThemes.GetUpperBound(0)) As clsPart
        Dim ii As Integer

        For ii = 0 To curGT.cThemes.GetUpperBound(0)
            Dim cT As clsTheme = curGT.cThemes(ii)
            Dim iPoint As Integer = -1
            ' iPointIndex maps a point's number within this theme back to its data row, for the
            ' key column comparisons when joining.
            Dim iPointIndex(cDS.Data.GetUpperBound(1)) As Integer
            Dim jj As Integer
            For jj = 0 To cDS.Data.GetUpperBound(1)
                iPointIndex(jj) = -1
                Dim ibreak As Boolean = False
                For Each cF As clsFilter In curGT.cRowFilter
                    If cF.bFilter(cDS.GetValueStr(cF.cCol.aiColID, jj)) = False Then
                        ibreak = True
                    End If
                Next

                ' The theme filter is ignored when it is not in use or has no column; otherwise
                ' the row's text value must pass it.
                If ibreak = False AndAlso (cT.cFilter.bInUse = False OrElse cT.cFilter.cCol Is Nothing OrElse cT.cFilter.bFilter(cDS.GetValueStr(cT.cFilter.cCol.aiColID, jj)) = True) Then
                    iPoint = iPoint + 1
                    iPointIndex(iPoint) = jj

                    ' The part is created on the first matching row, so a theme with no matching
                    ' rows leaves Nothing in its slot.
                    If cP(ii) Is Nothing Then
                        cP(ii) = New clsPart
                        cP(ii).Colour = cT.cThemeStyle.Colour
                        cP(ii).bFill2 = cT.cThemeStyle.bFilled
                        cP(ii).bStack2 = cT.cThemeStyle.bStacked
                        cP(ii).iShape = cT.cThemeStyle.iSymShape
                        cP(ii).iShapeSize = cT.cThemeStyle.iSymSize
                        cP(ii).cLineStyle = cT.cThemeStyle.PenStyle
                        cP(ii).sLegendText = cT.cFilter.ToString
                        If curGT.cPointYaxisColumn Is Nothing Then
                            cP(ii).yAxisName = ""
                            cP(ii).yAxisUnits = ""
                        Else
                            cP(ii).yAxisName = curGT.cAppInfo.cCol(curGT.cPointYaxisColumn.aiColID).name
                            cP(ii).yAxisUnits = curGT.cAppInfo.cCol(curGT.cPointYaxisColumn.aiColID).units
                        End If

                        cP(ii).cDS = cDS
                        cP(ii).cGT = curGT
                    End If

                    'create a clsGPoint and load values
                    ReDim Preserve cP(ii).cPoint(cP(ii).cPoint.GetUpperBound(0) + 1)
                    cP(ii).cPoint(cP(ii).cPoint.GetUpperBound(0)) = New clsGPoint
                    If Not curGT.cShareXaxisColumn Is Nothing Then
                        cP(ii).cPoint(cP(ii).cPoint.GetUpperBound(0)).x = cDS.GetValueDbl(curGT.cShareXaxisColumn.aiColID, False, jj)
                    End If
                    If Not curGT.cPointYaxisColumn Is Nothing Then
                        cP(ii).cPoint(cP(ii).cPoint.GetUpperBound(0)).y = cDS.GetValueDbl(curGT.cPointYaxisColumn.aiColID, False, jj)
                    End If
                    ' The bubble size comes from the size column only when bubbles are on and that
                    ' column is mapped; otherwise every point gets the fixed size 30.
                    If curGT.bPointBubble AndAlso Not curGT.cPointBubbleSizeColumn Is Nothing AndAlso curGT.cPointBubbleSizeColumn.aiColID <> -1 Then
                        cP(ii).cPoint(cP(ii).cPoint.GetUpperBound(0)).size = cDS.GetValueDbl(curGT.cPointBubbleSizeColumn.aiColID, False, jj)
                    Else
                        'we may need the relative size
                        cP(ii).cPoint(cP(ii).cPoint.GetUpperBound(0)).size = 30
                    End If
                    cP(ii).cPoint(cP(ii).cPoint.GetUpperBound(0)).rw = jj
                    ' Rows marked as selected in the data source also get a clsSelected entry that
                    ' points back to both the part and the point.
                    If cDS.Selected(jj) <> enumSelected.none Then
                        'create a selected point
                        Dim cSelected As New clsSelected
                        cSelected.cDS = cDS
                        cSelected.rw = jj
                        cSelected.cPart = cP(ii) 'loops !!
                        cSelected.cPoint = cP(ii).cPoint(cP(ii).cPoint.GetUpperBound(0))
                        ReDim Preserve cP(ii).cSelected(cP(ii).cSelected.GetUpperBound(0) + 1)
                        cP(ii).cSelected(cP(ii).cSelected.GetUpperBound(0)) = cSelected
                    End If

                End If
            Next
            ' Points are joined in data order. Each unused point starts a line, and every later
            ' unused point whose key column values equal the starting point's joins it and is
            ' marked used.
            If curGT.bPointJoin = True Then
                'joins points in data order
                Dim bDoneAlready(iPoint) As Boolean
                Dim jj1 As Integer
                For jj1 = 0 To iPoint
                    bDoneAlready(jj1) = False
                Next
                'check each point that it is not already part of line
                For jj = 0 To iPoint
                    'loop through to find the other points
                    If bDoneAlready(jj) = False Then
                        'start new line
                        bDoneAlready(jj) = True
                        Dim cL As New clsGLine
                        Dim iStep As Integer = 0
                        Dim iMax As Integer = 1000
                        ReDim Preserve cL.x(iMax)
                        ReDim Preserve cL.y1(iMax)

                        cL.x(iStep) = cP(ii).cPoint(jj).x
                        cL.y1(iStep) = cP(ii).cPoint(jj).y
                        'loop through to find the next point
                        Dim jj2 As Integer
                        ' A key column counts only when it is set, mapped to an app info column
                        ' and present in the data source. With no usable key column, all remaining
                        ' points fall on one line.
                        For jj2 = jj + 1 To iPoint
                            If bDoneAlready(jj2) = False Then
                                'so line must follow row order and follow key field order
                                If curGT.cPointJoinColumn1 Is Nothing = False AndAlso curGT.cPointJoinColumn1.aiColID <> -1 AndAlso cDS.iAItoDS(curGT.cPointJoinColumn1.aiColID) <> -1 AndAlso cDS.Data(cDS.iAItoDS(curGT.cPointJoinColumn1.aiColID), iPointIndex(jj)) <> cDS.Data(cDS.iAItoDS(curGT.cPointJoinColumn1.aiColID), iPointIndex(jj2)) Then
                                ElseIf curGT.cPointJoinColumn2 Is Nothing = False AndAlso curGT.cPointJoinColumn2.aiColID <> -1 AndAlso cDS.iAItoDS(curGT.cPointJoinColumn2.aiColID) <> -1 AndAlso cDS.Data(cDS.iAItoDS(curGT.cPointJoinColumn2.aiColID), iPointIndex(jj)) <> cDS.Data(cDS.iAItoDS(curGT.cPointJoinColumn2.aiColID), iPointIndex(jj2)) Then
                                ElseIf curGT.cPointJoinColumn3 Is Nothing = False AndAlso curGT.cPointJoinColumn3.aiColID <> -1 AndAlso cDS.iAItoDS(curGT.cPointJoinColumn3.aiColID) <> -1 AndAlso cDS.Data(cDS.iAItoDS(curGT.cPointJoinColumn3.aiColID), iPointIndex(jj)) <> cDS.Data(cDS.iAItoDS(curGT.cPointJoinColumn3.aiColID), iPointIndex(jj2)) Then
                                Else
                                    'add point line
                                    iStep += 1
                                    If iStep > iMax Then
                                        iMax += 1000
                                        ReDim Preserve cL.x(iMax)
                                        ReDim Preserve cL.y1(iMax)
                                    End If
                                    cL.x(iStep) = cP(ii).cPoint(jj2).x
                                    cL.y1(iStep) = cP(ii).cPoint(jj2).y
                                    bDoneAlready(jj2) = True
                                End If
                            End If
                        Next
                        ' A line that found no partner (iStep 0) is dropped, but its start point
                        ' stays marked, so it never joins a later line.
                        If iStep > 0 Then
                            ReDim Preserve cL.x(iStep)
                            ReDim Preserve cL.y1(iStep)
                            ReDim Preserve cP(ii).cLine(cP(ii).cLine.GetUpperBound(0) + 1)
                            cP(ii).cLine(cP(ii).cLine.GetUpperBound(0)) = cL
                        End If
                    End If
                Next
            End If
        Next

        CreatePartsPoint = cP
    End Function
    ''' <summary>
    ''' Adds the parts for one data source to the page, using either the main or the overlay
    ''' template. Parts are built only once per template, data source and overlay flag, and reused
    ''' from tmpParts after that.
    ''' </summary>
    Private Sub CreateParts(ByVal cDS As clsDataSource, ByRef cPG As clsPage, ByVal iFileOverlayID As Integer, ByVal iDataSource As Integer, ByVal isOV As Boolean)
        Dim cGT As clsGraphTemplate = Nothing
        If isOV Then
            cGT = cPG.cGTov
        Else
            cGT = cPG.cGT
        End If
        If cGT Is Nothing Then Return
        'create parts page---------------------
        'find type of series

        Dim cP() As clsPart = {}

        'generate all the parts for this datasource
        Dim tmp As clsPart
        ' Cached parts are matched by reference to the same data source object and by the same
        ' overlay flag.
        For Each tmp In cGT.tmpParts

            If tmp.cDS Is cDS AndAlso tmp.bOV = isOV Then
                ReDim Preserve cP(cP.GetUpperBound(0) + 1)
                cP(cP.GetUpperBound(0)) = tmp
            End If
        Next

        If cP.GetUpperBound(0) = -1 Then 'already done for a dataaread
            ' An unknown series type builds nothing, so cP stays empty and nothing is added.
            Select Case cGT.eSeriesType
                Case enumSeriesType.Bar
                    cP = CreatePartsBar(cGT, cDS, iDataSource, isOV)
                Case enumSeriesType.Line
                    cP = CreatePartsLine(cGT, cDS)
                Case enumSeriesType.Point
                    cP = CreatePartsPoint(cGT, cDS)
            End Select

            'add the new parts to the page template Parts
            Dim index As Integer = cGT.tmpParts.GetUpperBound(0)
            ' The cache is enlarged by the full count and then trimmed to the parts actually
            ' added. For example, 2 cached, 4 new with one Nothing: the cache is sized to 6,
            ' filled at indexes 2 to 4, then trimmed to 5 entries.
            ReDim Preserve cGT.tmpParts(index + cP.GetUpperBound(0) + 1)
            Dim iPi As Integer = 0
            For ii As Integer = 0 To cP.GetUpperBound(0)
                If cP(ii) Is Nothing = False Then
                    iPi = iPi + 1
                    cGT.tmpParts(index + iPi) = cP(ii)
                End If
            Next
            ReDim Preserve cGT.tmpParts(index + iPi)
        End If

        'extract to the pcol
        Dim idx As Integer = cPG.cParts.GetUpperBound(0)
        ' The page list is grown and trimmed the same way, skipping Nothing slots. ThemePart
        ' changes the part objects themselves, which are the same objects held in the template
        ' cache.
        ReDim Preserve cPG.cParts(idx + cP.GetUpperBound(0) + 1)
        Dim ii3 As Integer = 0
        Dim iIndex As Integer

        For iIndex = 0 To cP.GetUpperBound(0)
            If Not cP(iIndex) Is Nothing Then
                ii3 += 1
                ThemePart(cP(iIndex), iFileOverlayID, isOV)
                cPG.cParts(idx + ii3) = cP(iIndex)
            End If
        Next
        ReDim Preserve cPG.cParts(idx + ii3)

    End Sub

    Private Sub tsPageSetup_Click(sender As Object, e As EventArgs) Handles tsmPageSetup.Click, tsbPageSetup.Click
        ' PaperSize reports hundredths of an inch, so multiplying by 10 stores thousandths; A4
        ' portrait at 827 by 1169 becomes 8270 by 11690.
        Dim result As DialogResult = diaPageSetup.ShowDialog()
        If result = System.Windows.Forms.DialogResult.OK Then


            ' PaperSize keeps portrait dimensions, so landscape swaps width and height.
            If diaPageSetup.PageSettings.Landscape Then
                gPageHeight = diaPageSetup.PageSettings.PaperSize.Width * 10
                gPageWidth = diaPageSetup.PageSettings.PaperSize.Height * 10

            Else
                gPageWidth = diaPageSetup.PageSettings.PaperSize.Width * 10
                gPageHeight = diaPageSetup.PageSettings.PaperSize.Height * 10
            End If
            ' A layout's own page size wins over the global one, so the chosen paper goes into
            ' every layout; as for a new layout, the cached layouts are dropped and pages redrawn.
            For Each cLay As clsLayout In cLayouts
                cLay.PageWidth = gPageWidth : cLay.PageHeight = gPageHeight
            Next
            ' The layout selection handler is called directly to rebuild with the new page size
            ' without changing the selection.
            cmbLayout_SelectedIndexChanged(cmbLayout, EventArgs.Empty)
        End If

    End Sub

End Class
