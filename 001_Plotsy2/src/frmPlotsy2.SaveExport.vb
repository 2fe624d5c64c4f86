' Saves graphs and their data to tagged text files, exports the page as an image or the data as
' delimited text, and handles the data source list, the navigation menu and copying the info grid.
' SaveAsGraphTemplate and SaveAsGraph both build text through makeGraphTemplateText; SaveAsGraph
' then calls SaveData, so a .gph file holds the graph sections first and the data sections after
' them. SaveData and the AddCol overloads share the saveColLink and saveColID arrays and the amt
' counter, and SaveData resets the linkage array and amt before each pass. Both export paths store
' the chosen folder in pathLastUser and under "UserPath" in the rgkPlotsy key. Image export
' resizes the page panel for raster output and restores its size and text scale afterwards.
Option Compare Text

Imports System.Text

Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    'for saving user data

    Private Sub tsmHelpSearch_Click(sender As Object, e As EventArgs)
        ' Opens the help file on its search page with an empty search term; this method carries no
        ' Handles clause, so this file attaches it to no event.
        Help.ShowHelp(Me, hlp.HelpNamespace, HelpNavigator.Find, "")
    End Sub

    'WriteTemplate
    Private Sub tsmSaveGraphTemplate_Click(sender As Object, e As EventArgs) Handles tsmSaveGraphTemplate.Click
        Dim pg As modGraph.clsPage
        Dim cGT As modGraph.clsGraphTemplate

        ' Uses the template of the first page in modGraph.cPages that has one; if no page has a
        ' template, the menu item does nothing.
        cGT = Nothing
        For Each pg In modGraph.cPages
            If pg.cGT IsNot Nothing Then
                cGT = pg.cGT
                Exit For
            End If
        Next
        If cGT IsNot Nothing Then
            SaveAsGraphTemplate(cGT)
        End If
    End Sub
    Friend Sub SaveAsGraphTemplate(ByRef cGT As modGraph.clsGraphTemplate)
        Dim sPathTemplates As String
        Dim frm As SaveFileDialog = New SaveFileDialog()
        Dim filename As String
        Dim path As String

        ' Templates are kept per application type, e.g. pathTemplates "C:\T\" and AppType "Lab"
        ' give "C:\T\Lab\graphs\"; the folder is created on demand so the dialog has somewhere to
        ' start.
        sPathTemplates = pathTemplates & cGT.cAppInfo.AppType & "\graphs\"
        If Not IO.Directory.Exists(sPathTemplates) Then
            IO.Directory.CreateDirectory(sPathTemplates)
        End If

        'set default filter and filename
        frm.Filter = "Graph Template (*.grt)|*.grt"
        frm.FilterIndex = 0
        ' The dialog's FileName starts as a folder only (the template's last save folder, or the
        ' templates folder), and a file name is appended to it below.
        If cGT.Path = "" Then
            frm.FileName = sPathTemplates
        Else
            frm.FileName = cGT.Path
        End If

        'get default filename
        If cGT.FileName = "" Then
            ' With no stored file name, the default comes from the first line of the title with
            ' the "[DataSource]" placeholder removed; e.g. "Sales [DataSource]" followed by cr and
            ' "Q1" becomes "Sales" before UpdateGraphFields and FixFilename process it.
            Dim title As String = cGT.TitleText.Split(cr)(0).Trim
            frm.FileName &= FixFilename(UpdateGraphFields(title.Replace("[DataSource]", "").Trim, cGT))
        Else
            frm.FileName &= FixFilename(cGT.FileName)
        End If
        frm.Title = "Save Graph Template"
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' EndsWith is not covered by Option Compare Text and compares case-sensitively here,
            ' so only a lowercase ".grt" ending counts as already present.
            If Not frm.FileName.EndsWith(".grt") Then
                frm.FileName &= ".grt"
            End If
            'separate out name and path
            filename = IO.Path.GetFileName(frm.FileName)
            path = IO.Path.GetFullPath(frm.FileName)
            path = path.Substring(0, path.Length - filename.Length)
            filename = filename.Remove(filename.Length - 4, 4)
            cGT.sName = filename
            cGT.Path = path

            Dim sb As New StringBuilder
            makeGraphTemplateText(cGT, sb)
            ' Writes the whole file in one call and replaces any existing file; the dialog's
            ' default overwrite prompt has already asked the user.
            IO.File.WriteAllText(cGT.Path & cGT.sName & ".grt", sb.ToString)

        End If
        ' The dialog is disposed whether or not the user confirmed.
        frm.Dispose()
    End Sub

    'WriteGraph
    Friend Sub SaveAsGraph(ByRef cGT As modGraph.clsGraphTemplate, ByRef cDS As modData.clsDataSource)
        Dim filename As String
        Dim path As String
        Dim sPathTemplates As String
        Dim frm As SaveFileDialog = New SaveFileDialog()

        ' The templates folder is still created here even though this dialog starts from
        ' pathDefaultUser rather than from that folder.
        sPathTemplates = pathTemplates & cGT.cAppInfo.AppType & "\graphs\"
        If Not IO.Directory.Exists(sPathTemplates) Then
            IO.Directory.CreateDirectory(sPathTemplates)
        End If

        'set default filter and filename
        frm.Filter = "PLOTSY Graph (*.gph)|*.gph"
        frm.FilterIndex = 0
        ' Unlike template saves, the starting folder is always pathDefaultUser, not the template's
        ' stored Path.
        frm.FileName = pathDefaultUser

        'get default filename
        If cGT.FileName = "" Then
            Dim title As String = cGT.TitleText.Split(cr)(0).Trim
            frm.FileName &= FixFilename(UpdateGraphFields(title.Replace("[DataSource]", "").Trim, cGT))
        Else
            frm.FileName &= FixFilename(cGT.FileName)
        End If
        frm.Title = "Save Graph"
        If frm.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' Same case-sensitive extension check as for templates, here for ".gph".
            If Not frm.FileName.EndsWith(".gph") Then
                frm.FileName &= ".gph"
            End If
            'separate out name and path
            filename = IO.Path.GetFileName(frm.FileName)
            path = IO.Path.GetFullPath(frm.FileName)
            path = path.Substring(0, path.Length - filename.Length)
            filename = filename.Remove(filename.Length - 4, 4)
            cGT.sName = filename
            cGT.Path = path

            Dim sb As New StringBuilder
            ' Order matters: the graph sections must be written into sb before SaveData appends
            ' the *AppType, *Header and data sections, which is the layout of a .gph file.
            makeGraphTemplateText(cGT, sb)
            SaveData(cDS, sb, cGT)

            IO.File.WriteAllText(cGT.Path & cGT.sName & ".gph", sb.ToString)
        End If
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Records a column's standard linkage in saveColLink once, so SaveData writes each linked
    ''' column only a single time however many template settings refer to it.
    ''' </summary>
    Friend Sub AddCol(ByVal col As modAppInfo.clsCol)
        Dim sl As modStandard.clsStandardLinkage

        ' A Nothing column, or one with no standard linkage, adds nothing and leaves amt
        ' unchanged.
        If col IsNot Nothing Then
            sl = col.cStandardLinkage
            If sl IsNot Nothing Then
                ' Duplicates are found by object identity (Is), scanning only the first amt
                ' entries; a match jumps to SkipAdd and adds nothing.
                For i = 0 To amt - 1
                    If saveColLink(i) Is sl Then GoTo SkipAdd
                Next

                ' The array grows in steps of 100 once it is full; after ReDim saveColLink(100)
                ' there are 101 slots (0 to 100), so adding entry 101 extends the upper bound to
                ' 200.
                If amt > saveColLink.GetUpperBound(0) Then
                    ReDim Preserve saveColLink(saveColLink.GetUpperBound(0) + 100)
                End If
                saveColLink(amt) = sl
                amt += 1
            End If
        End If
SkipAdd:
    End Sub
    ''' <summary>
    ''' The integer overload keeps distinct column ids in saveColID but counts with the same amt as
    ''' the linkage overload, so a pass using it needs amt reset and saveColID sized first; SaveData
    ''' resets amt only for saveColLink.
    ''' </summary>
    Friend Sub AddCol(ByVal colid As Integer)
        For i = 0 To amt - 1
            If saveColID(i) = colid Then Exit Sub
        Next

        If amt > saveColID.GetUpperBound(0) Then
            ReDim Preserve saveColID(saveColID.GetUpperBound(0) + 100)
        End If
        saveColID(amt) = colid
        amt += 1
    End Sub
    Friend Sub SaveData(ByVal cDS As modData.clsDataSource, ByVal sb As StringBuilder, ByVal cGT As modGraph.clsGraphTemplate)
        Dim row As Integer
        Dim col As Integer

        ' Each section is a "*Name" line, its content, and a blank line that ends it.
        sb.AppendLine("*AppType")
        sb.AppendLine(cDS.cAppInfo.AppType)
        sb.AppendLine()

        sb.AppendLine("*Header")
        sb.AppendLine(cDS.Header)
        sb.AppendLine()

        ' For data sources using the standard application info, only the columns the template
        ' refers to are written, identified by linkage code; the order of the AddCol calls below
        ' fixes the column order in the file.
        If cDS.cAppInfo Is cStandardAppInfo Then
            'must write column names as standard linkage strings
            'and only write columns that will be needed for commects
            'must build list of columns that need to be written
            ReDim saveColLink(100)
            ' Resetting amt here discards any list left from an earlier save.
            amt = 0

            'X axis data
            AddCol(cGT.cShareXaxisColumn)

            'bar chart theme data
            AddCol(cGT.cBarThemeColumn)

            'bubble size column
            AddCol(cGT.cPointBubbleSizeColumn)

            'point default theme Column
            AddCol(cGT.cPointDefaultThemeColumn)

            'join columns
            AddCol(cGT.cPointJoinColumn1)
            AddCol(cGT.cPointJoinColumn2)
            AddCol(cGT.cPointJoinColumn3)

            'point yaxis column
            AddCol(cGT.cPointYaxisColumn)

            'row filter columns
            For row = 0 To cGT.cRowFilter.GetUpperBound(0)
                'do any filter fields
                AddCol(cGT.cRowFilter(row).cCol)
            Next

            'theme columns
            For row = 0 To cGT.cThemes.GetUpperBound(0)
                'do any filter fields
                AddCol(cGT.cThemes(row).cFilter.cCol)
            Next

            'column data
            For col = 0 To cGT.cColumns.GetUpperBound(0)
                'do any values
                AddCol(cGT.cColumns(col).cAppInfoCol)
            Next

            'must save the columns names
            'with each data column under the col name
            sb.AppendLine("*colName")
            ' Relies on at least one linked column having been added; the first code is written
            ' without a leading tab and each later one with one, so the line holds amt
            ' tab-separated fields.
            sb.Append(saveColLink(0).sCode)
            For col = 1 To amt - 1
                sb.Append(tab)
                sb.Append(saveColLink(col).sCode)
            Next
            sb.AppendLine()
            sb.AppendLine("*data")
            ' Data is indexed (column, row), so GetUpperBound(1) is the last row; with amt 3 each
            ' row becomes "v0<tab>v1<tab>v2", looked up through each linkage's iStandardColID.
            For row = 0 To cDS.Data.GetUpperBound(1)
                sb.Append(cDS.GetValueStr(saveColLink(0).iStandardColID, row))
                For col = 1 To amt - 1
                    sb.Append(tab)
                    sb.Append(cDS.GetValueStr(saveColLink(col).iStandardColID, row))
                Next
                sb.AppendLine()
            Next
        Else
            'must write column names as letters
            sb.AppendLine("*data")
            For row = 0 To cDS.Data.GetUpperBound(1)
                sb.Append(cDS.GetValueStr(0, row))
                For col = 1 To cDS.Data.GetUpperBound(0)
                    sb.Append(tab)
                    sb.Append(cDS.GetValueStr(col, row))
                Next
                sb.AppendLine()
            Next
        End If

        ' Closing blank line ends the *data section.
        sb.AppendLine()
    End Sub

    Friend Function makeGraphTemplateText(ByRef cGT As modGraph.clsGraphTemplate, ByVal sb As StringBuilder) As String
        ' The return value is always the empty string; the text itself goes into the caller's sb.
        makeGraphTemplateText = ""     'success

        sb.AppendLine("*Graph")
        ' ViewName and ViewColStr are written only when a view name is set.
        If cGT.ViewName <> "" Then
            sb.AppendLine("ViewName" & tab & cGT.ViewName)
            sb.AppendLine("ViewColStr" & tab & cGT.ViewColStr)
        End If

        sb.AppendLine("AppType" & tab & cGT.cAppInfo.AppType)
        sb.AppendLine("SeriesType" & tab & cGT.eSeriesType.ToString)
        ' The prompt flag is written as "1" or "0", while the other flags below use
        ' Boolean.ToString ("True" or "False").
        sb.AppendLine("Prompt" & tab & If(cGT.PromptForFields, "1", "0"))

        sb.AppendLine("Name" & tab & cGT.sName)
        sb.AppendLine("Background" & tab & cGT.cBackgroundColour.name)
        sb.AppendLine("Frame" & tab & cGT.cFrameColour.name & tab & cGT.cFrameLineType.name)


        sb.Append("TitleFont" & tab)
        sb.Append(cGT.cTitleColour.name & tab)
        sb.AppendLine(cGT.cTitleFont.name)

        sb.AppendLine("TitleSize" & tab & cGT.iTitleHeight.ToString("0"))
        ' Newlines become "|" and tabs "{tab}" so a multi-line title fits on one tab-separated
        ' line, e.g. "A", newline, "B" is written as "A|B".
        sb.AppendLine("Title" & tab & cGT.TitleText.Replace(nl, "|").Replace(tab, "{tab}"))
        sb.AppendLine("Legend" & tab & cGT.cLegendColour.name & tab & cGT.cLegendFont.name)
        sb.AppendLine("LegendTitle" & tab & cGT.cLegendTitleColour.name & tab & cGT.cLegendTitleFont.name)
        ' ShareXaxisColumn, the theme palette and the palette are written without a Nothing check,
        ' so a template being saved must have all three set; the optional columns that follow are
        ' written only when present.
        sb.AppendLine("ShareXaxisColumn" & tab & cGT.cShareXaxisColumn.name)
        sb.AppendLine("ThemePalette" & tab & cGT.cPaletteTheme.sName)
        sb.AppendLine("Palette" & tab & cGT.cPalette.sName)
        If cGT.cPointYaxisColumn IsNot Nothing Then sb.AppendLine("PointYaxisColumn" & tab & cGT.cPointYaxisColumn.name)
        If cGT.cPointDefaultThemeColumn IsNot Nothing Then sb.AppendLine("PointDefaultThemeColumn" & tab & cGT.cPointDefaultThemeColumn.name)
        sb.AppendLine("PointJoin" & tab & cGT.bPointJoin.ToString)
        If cGT.cPointJoinColumn1 IsNot Nothing Then sb.AppendLine("PointJoinColumn1" & tab & cGT.cPointJoinColumn1.name)
        If cGT.cPointJoinColumn2 IsNot Nothing Then sb.AppendLine("PointJoinColumn2" & tab & cGT.cPointJoinColumn2.name)
        If cGT.cPointJoinColumn3 IsNot Nothing Then sb.AppendLine("PointJoinColumn3" & tab & cGT.cPointJoinColumn3.name)
        sb.AppendLine("PointBubble" & tab & cGT.bPointBubble.ToString)
        If cGT.cPointBubbleSizeColumn IsNot Nothing Then sb.AppendLine("PointBubbleSizeColumn" & tab & cGT.cPointBubbleSizeColumn.name)
        If cGT.cPointDefaultThemeColumn IsNot Nothing Then sb.AppendLine("PointDefaultThemeColumn" & tab & cGT.cPointDefaultThemeColumn.name)
        sb.AppendLine("BarStacked" & tab & cGT.bBarStacked.ToString)
        sb.AppendLine("BarAllRows" & tab & cGT.bBarAllRows.ToString)
        sb.AppendLine("BarGroupRows" & tab & cGT.bBarGroupRows.ToString)
        If cGT.cBarThemeColumn IsNot Nothing Then sb.AppendLine("BarThemeColumn" & tab & cGT.cBarThemeColumn.name)

        sb.AppendLine()

        sb.AppendLine("*Themes2")
        ' Each theme line starts with a tab, then the theme style, a tab and its filter, each
        ' written by its own Save method.
        For Each Theme In cGT.cThemes
            sb.Append(tab)
            Theme.cThemeStyle.Save(sb)
            sb.Append(tab)
            Theme.cFilter.Save(sb)
            sb.AppendLine()
        Next Theme
        sb.AppendLine()

        sb.AppendLine("*Filter2")
        'write the column structure to the parameter file
        For Each RowFilter In cGT.cRowFilter
            RowFilter.Save(sb)
            sb.AppendLine()
        Next RowFilter
        sb.AppendLine()

        sb.AppendLine("*Series2")
        ' Each series writes itself with the template's application info and the template as
        ' context, one line per column.
        For iCol As Integer = 0 To cGT.cColumns.GetUpperBound(0) Step 1
            cGT.cColumns(iCol).save(sb, cGT.cAppInfo, cGT)
            sb.AppendLine()
        Next iCol
        sb.AppendLine()

        ' Axes are written in array order with their index as ID; the navigation menu edits index
        ' 0 as X, 1 as Y and 2 as Y2.
        For iAxis As Integer = 0 To cGT.cAxes.GetUpperBound(0) Step 1
            sb.AppendLine("*Axis")
            sb.AppendLine("ID" & tab & iAxis.ToString("0"))
            With cGT.cAxes(iAxis)
                'scale
                sb.Append("Scale" & tab)
                sb.Append(.AxisSize.ToString("0") & tab)
                sb.Append(.sScaleColour & tab)
                sb.Append(.sScaleFont & tab)
                sb.Append(.sScaleFormat & tab)
                sb.AppendLine(.ScaleDivisorUser.ToString)

                'title
                sb.Append("TitleFont" & tab)
                sb.Append(.sTitleColour & tab)
                sb.AppendLine(.sTitleFont)
                ' The axis title is escaped the same way as the graph title.
                sb.AppendLine("Title" & tab & .sTitleText.Replace(nl, "|").Replace(tab, "{tab}"))
                sb.AppendLine("TitleSize" & tab & .iTitleSize.ToString("0"))

                'tic
                sb.Append("Tick" & tab)
                sb.Append(.iTicSizeLeft.ToString("0") & tab)
                sb.Append(.iTicSizeRight.ToString("0") & tab)
                sb.Append(.cTicColourID.name & tab)
                sb.AppendLine(.cTicLineTypeID.name)

                'ticminor
                sb.Append("TickMinor" & tab)
                sb.Append(.TicMinor.ToString("0") & tab)
                sb.Append(.iTicMinorSizeLeft.ToString("0") & tab)
                sb.Append(.iTicMinorSizeRight.ToString("0") & tab)
                sb.Append(.cTicMinorColourID.name & tab)
                sb.AppendLine(.sTicMinorLineType)

                'override
                sb.Append("Override" & tab)
                ' The override mode is stored as its integer value, not its enum name.
                sb.Append(CType(.eOverrideScale, Integer).ToString("0") & tab)
                sb.Append(.OverrideMin.ToString & tab)
                sb.Append(.OverrideMax.ToString & tab)
                sb.Append(.inc.ToString & tab)
                sb.AppendLine(.LockXAxis.ToString("0"))

                'grid
                sb.Append("Grid" & tab)
                sb.Append(.GridOn.ToString("0") & tab)
                sb.Append(.cGridColourID.name & tab)
                sb.AppendLine(.cGridLineTypeID.name)
            End With

            sb.AppendLine()
        Next
        ' Styles follow the last axis section.
        txtStyles(sb)
    End Function

    Private Sub lstDataSource_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles lstDataSource.MouseDoubleClick
        RenameDataSource()
    End Sub

    Private Sub lstDataSource_KeyUp(sender As Object, e As KeyEventArgs) Handles lstDataSource.KeyUp
        ' F2 renames and Delete deletes, matching the double-click and the delete button.
        If e.KeyCode = Keys.F2 Then
            RenameDataSource()
        End If
        If e.KeyCode = Keys.Delete Then
            DeleteDataSource()
        End If
    End Sub

    ''' <summary>
    ''' Removes every data source that is both listed and selected, so a multi-selection is deleted
    ''' in one call.
    ''' </summary>
    Private Sub DeleteDataSource()
        Dim del As Integer
        Dim i As Integer
        Dim cDS As modData.clsDataSource

        If lstDataSource.SelectedItem IsNot Nothing Then
            i = lstDataSource.SelectedIndex

            ' Compacts the array in place: del counts removals so far and each kept entry moves
            ' down by that many, e.g. flags keep, delete, keep move index 2 to index 1 and the
            ' array ends with upper bound 1.
            del = 0
            For iDS As Integer = 0 To cDataSource.GetUpperBound(0)
                cDS = cDataSource(iDS)
                If cDS.isList AndAlso cDS.isSel Then
                    del += 1
                Else
                    cDataSource(iDS - del) = cDataSource(iDS)
                End If
            Next
            ' If every entry is removed the upper bound becomes -1, which leaves an empty array.
            ReDim Preserve cDataSource(cDataSource.GetUpperBound(0) - del)

            RefreshDS()
            RefreshDSOV()

            ' The selection stays at the old position, clamped to the last remaining item; with an
            ' empty list this sets -1 and clears the selection.
            If i >= lstDataSource.Items.Count Then
                i = lstDataSource.Items.Count - 1
            End If

            lstDataSource.SelectedIndex = i
        End If
    End Sub

    Private Sub cmdDSDelete_Click(sender As Object, e As EventArgs) Handles cmdDSDelete.Click
        DeleteDataSource()
    End Sub

    Private Sub tsmExportGraph_Click(sender As Object, e As EventArgs) Handles tsmExportGraph.Click
        Dim frm As SaveFileDialog = New SaveFileDialog
        ' Index 0 is empty so that each extension's index equals its 1-based FilterIndex in the
        ' filter string below.
        Dim ext() As String = {"", "bmp", "emf", "png", "gif", "jpg", "tif"}
        Dim ExportType As String
        Dim cPG As modGraph.clsPage

        frm.Filter &= "Bitmap (BMP)|*.bmp"
        frm.Filter &= "|Enhanced Metafile (EMF)|*.emf"
        frm.Filter &= "|W3C Portable Network Graphics (PNG)|*.png"
        frm.Filter &= "|Graphics Interchange Format (GIF)|*.gif"
        frm.Filter &= "|Joint Photographic Experts Group (JPG)|*.jpg"
        frm.Filter &= "|Tagged Image File Format (TIF)|*.tif"

        ' PNG (entry 3) is the default unless the remembered "ExportType" matches an extension,
        ' compared case-insensitively.
        frm.FilterIndex = 3
        ExportType = rgkPlotsy.GetValue("ExportType", "png").ToString.Trim
        For i = 1 To ext.GetUpperBound(0)
            If String.Compare(ExportType, ext(i), True) = 0 Then
                frm.FilterIndex = i
                Exit For
            End If
        Next

        ' Only the first page is exported, and the default file name comes from that page's first
        ' data source.
        cPG = modGraph.cPages(0)
        frm.FileName = pathLastUser & FixFilename(cPG.cDS(0).ToString)
        frm.Title = "Export Graph"
        If frm.ShowDialog = DialogResult.OK Then
            'store the size of the panel
            Dim width As Integer = cPG.cPanel.pnl.Width
            Dim height As Integer = cPG.cPanel.pnl.Height
            Dim zoom As Single = cPG.cGT.cLayCalcScreen.txtscl

            Dim iLast As Integer
            ' Everything up to and including the last directory separator becomes the remembered
            ' folder, written to the registry only when it changes.
            iLast = frm.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar)
            If pathLastUser <> frm.FileName.Substring(0, iLast + 1) Then
                pathLastUser = frm.FileName.Substring(0, iLast + 1)
                rgkPlotsy.SetValue("UserPath", pathLastUser)
            End If

            rgkPlotsy.SetValue("ExportType", ext(frm.FilterIndex))
            Select Case frm.FilterIndex
                Case 1
                    RedrawImage(cPG)
                    cPG.b.Save(frm.FileName, Imaging.ImageFormat.Bmp)
                Case 2
                    Dim g As Graphics
                    Dim re As Rectangle
                    Dim mf As Imaging.Metafile
                    Dim oldG As Graphics

                    ' The metafile is created against this form's device context at the panel's
                    ' current screen size rather than the raster export size.
                    g = CreateGraphics()
                    re = New Rectangle(0, 0, cPG.cPanel.pnl.Width, cPG.cPanel.pnl.Height)
                    mf = New Imaging.Metafile(frm.FileName, g.GetHdc, re, Imaging.MetafileFrameUnit.Pixel, Imaging.EmfType.EmfOnly)

                    ' The page's Graphics is swapped for one drawing into the metafile and swapped
                    ' back afterwards, and alpha on solid fills is turned off for the duration and
                    ' then restored.
                    oldG = cPG.g

                    Dim oldusefullalpha As Boolean = useAlphaOnSolidFills
                    useAlphaOnSolidFills = False
                    cPG.g = Graphics.FromImage(mf)
                    CalcAxis(cPG)
                    SetupScale(cPG)
                    DrawPage(cPG, False, Nothing)
                    ' Disposing the metafile finishes it before the form's device context is
                    ' released.
                    mf.Dispose()
                    g.ReleaseHdc()
                    g.Dispose()
                    cPG.g.Dispose()
                    cPG.g = oldG
                    useAlphaOnSolidFills = oldusefullalpha
                Case 3
                    ' Each raster format redraws into the page bitmap at export resolution before
                    ' saving it, so the saved image is not the on-screen bitmap.
                    RedrawImage(cPG)
                    cPG.b.Save(frm.FileName, Imaging.ImageFormat.Png)
                Case 4
                    RedrawImage(cPG)
                    cPG.b.Save(frm.FileName, Imaging.ImageFormat.Gif)
                Case 5
                    RedrawImage(cPG)
                    cPG.b.Save(frm.FileName, Imaging.ImageFormat.Jpeg)
                Case 6
                    RedrawImage(cPG)
                    cPG.b.Save(frm.FileName, Imaging.ImageFormat.Tiff)
            End Select

            'reset the screen so it does not change zoom level for export
            'to file
            cPG.cPanel.pnl.Width = width
            cPG.cPanel.pnl.Height = height
            cPG.cGT.cLayCalcScreen.txtscl = zoom
            ' Recalculating and redrawing at the restored size returns the screen to how it looked
            ' before export.
            CalcAxis(cPG)
            SetupScale(cPG)
            DrawPage(cPG, True, Nothing)
        End If
        frm.Dispose()
    End Sub
    Private Sub RedrawImage(ByVal cPG As modGraph.clsPage)
        Dim dpi As Integer
        Dim cCL As modType.clsCalcLayout

        ' Fixed at 200 pixels per inch; the text scale becomes CInt(10 * 200 / 1000) = 2.
        dpi = 200

        cCL = cPG.cGT.cLayCalcScreen
        cCL.txtscl = CInt(10 * dpi / 1000.0)


        ' Paper sizes are scaled by dpi / 1000, e.g. paperWd 8500 gives a panel 1700 pixels wide.
        cPG.cPanel.pnl.Width = CInt(cCL.paperWd * dpi / 1000)
        cPG.cPanel.pnl.Height = CInt(cCL.paperHT * dpi / 1000)

        CalcAxis(cPG)
        SetupScale(cPG)
        DrawPage(cPG, True, Nothing)
    End Sub
    Private Sub tsmExportData_Click(sender As Object, e As EventArgs) Handles tsmExportData.Click
        ' Exports whichever data source is selected in the list.
        ExportASCII(lstDataSource.SelectedItem)
    End Sub

    'ExportASCII
    Friend Sub ExportASCII(ByVal cDS As modData.clsDataSource)
        Dim frm As New frmExport
        Dim filter As String
        Dim del As String
        Dim dlg As SaveFileDialog
        Dim s As String
        Dim iLast As Integer

        If frm.ShowDialog = DialogResult.OK Then
            filter = ""
            del = ""

            ' Select Case True takes the first checked option; if none is checked, the delimiter
            ' and the dialog filter both stay empty.
            Select Case True
                Case frm.optDelTab.Checked
                    del = tab
                    filter = "Tab delimited text (TXT)|*.txt"
                Case frm.optDelComma.Checked
                    del = ","
                    filter = "Comma Seperated Values (CSV)|*.csv"
                Case frm.optDelSpace.Checked
                    del = " "
                    filter = "Text File (TXT)|*.txt"
                Case frm.optDelOther.Checked
                    del = frm.txtDelOther.Text
                    filter = "Text File (TXT)|*.txt"
            End Select
            dlg = New SaveFileDialog
            s = ""
            dlg.Filter = filter
            dlg.FilterIndex = 1
            dlg.FileName = pathLastUser & FixFilename(cDS.ToString)
            dlg.Title = "Export Data Source Data"
            If dlg.ShowDialog = DialogResult.OK Then
                iLast = dlg.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar)
                If pathLastUser <> dlg.FileName.Substring(0, iLast + 1) Then
                    pathLastUser = dlg.FileName.Substring(0, iLast + 1)
                    rgkPlotsy.SetValue("UserPath", pathLastUser)
                End If

                ' Optional parts come in this order: header line, run info lines followed by a
                ' blank line, column header line, then the data rows.
                If frm.chkHeader.Checked Then
                    s &= cDS.Header & nl
                End If
                If frm.chkRunInfo.Checked Then
                    For i = 0 To cDS.sRunInfo.GetUpperBound(0)
                        s &= cDS.sRunInfo(i) & nl
                    Next
                    s &= nl
                End If
                If frm.chkColumnHeaders.Checked Then
                    Dim dis As Integer
                    Dim ai As Integer
                    dis = -1
                    ' Only imported columns are written; dis counts written columns so the
                    ' delimiter goes before every column but the first, and units are added in
                    ' parentheses when set.
                    For i = 0 To cDS.Data.GetUpperBound(0)
                        If cDS.ColImported(i) Then
                            ai = cDS.iDStoAI(i)
                            dis += 1
                            If dis <> 0 Then s &= del
                            s &= cDS.cAppInfo.cCol(ai).name
                            If cDS.cAppInfo.cCol(ai).units <> "" Then
                                s &= " (" & cDS.cAppInfo.cCol(ai).units & ")"
                            End If
                        End If
                    Next
                    s &= nl
                End If
                ' Rows use the same imported-column rule, mapping each data column to its
                ' application column through iDStoAI.
                For j As Integer = 0 To cDS.Data.GetUpperBound(1)
                    Dim dis As Integer
                    Dim ai As Integer
                    dis = -1
                    For i = 0 To cDS.Data.GetUpperBound(0)
                        If cDS.ColImported(i) > 0 Then
                            ai = cDS.iDStoAI(i)
                            dis += 1
                            If dis <> 0 Then s &= del
                            ' BADVAL marks a missing value and is exported as "--".
                            If cDS.Data(i, j) = BADVAL Then
                                s &= "--"
                            ElseIf cDS.cAppInfo.cLookup(ai).FieldType = eFieldType.lookup Then
                                s &= cDS.cAppInfo.cLookup(ai).Words(CInt(cDS.Data(i, j)))
                            Else
                                s &= cDS.Data(i, j).ToString
                            End If
                        End If
                    Next
                    s &= nl
                Next

                ' The whole text is built in memory and written in one call, replacing any
                ' existing file.
                IO.File.WriteAllText(dlg.FileName, s)
            End If
        End If
        frm.Dispose()
    End Sub
#Region "Tree Menu"
    Private Sub optAxisGroup_CheckedChanged(sender As Object, e As EventArgs) Handles optAxisGroup.CheckedChanged
        ' The group name box is visible only while axis grouping is chosen.
        txtAxisGroupName.Visible = optAxisGroup.Checked
    End Sub
    Private Sub tsnHome_Click(sender As Object, e As EventArgs) Handles tsnHome.Click
        Me.tabs.SelectedTab = tabNav
    End Sub
    Private Sub tsnLinear_Click(sender As Object, e As EventArgs) Handles tsnLinear.Click
        ' EditGraph returns the tab to show, so the linear, bar and scattergram items all go
        ' through the same editor.
        Me.tabs.SelectedTab = EditGraph(Me)
    End Sub

    Private Sub tsnBar_Click(sender As Object, e As EventArgs) Handles tsnBar.Click
        Me.tabs.SelectedTab = EditGraph(Me)
    End Sub

    Private Sub tsnScattergram_Click(sender As Object, e As EventArgs) Handles tsnScattergram.Click
        Me.tabs.SelectedTab = EditGraph(Me)
    End Sub

    Private Sub tsnAxisX_Click(sender As Object, e As EventArgs) Handles tsnAxisX.Click
        Me.tabs.SelectedTab = tabAxis
        ' The number passed is the axis index: 0 for X, 1 for Y, 2 for Y2.
        EditAxes(0, Me)
    End Sub
    Private Sub tsnAxisY_Click(sender As Object, e As EventArgs) Handles tsnAxisY.Click
        Me.tabs.SelectedTab = tabAxis
        EditAxes(1, Me)
    End Sub

    Private Sub tsnAxisY2_Click(sender As Object, e As EventArgs) Handles tsnAxisY2.Click
        Me.tabs.SelectedTab = tabAxis
        EditAxes(2, Me)
    End Sub

    Private Sub tsnLegend_Click(sender As Object, e As EventArgs) Handles tsnLegend.Click
        Me.tabs.SelectedTab = tabLegend
        EditLegend(Me)
    End Sub

    Private Sub tsnTitle_Click(sender As Object, e As EventArgs) Handles tsnTitle.Click
        Me.tabs.SelectedTab = tabTitle
        EditTitle(Me)
    End Sub
    Private Sub tsnInfo_Click(sender As Object, e As EventArgs) Handles tsnInfo.Click
        Me.tabs.SelectedTab = tabInfo
    End Sub
#End Region
#Region "copy data"
    Private Sub cmdCopy_Click(sender As Object, e As EventArgs) Handles cmdCopy.Click
        Dim sb As New Text.StringBuilder

        ' The wait cursor is shown while the whole grid is turned into text.
        Me.Cursor = Cursors.WaitCursor

        For i As Integer = 0 To datInfo.Rows.Count - 1
            ' Each row starts with its header text and each cell is preceded by a tab, so columns
            ' stay aligned even when a header or cell is empty.
            If datInfo.Rows(i).HeaderCell.Value IsNot Nothing Then sb.Append(datInfo.Rows(i).HeaderCell.Value)
            For j As Integer = 0 To datInfo.Rows(i).Cells.Count - 1
                sb.Append(vbTab)
                If datInfo.Rows(i).Cells(j).Value IsNot Nothing Then sb.Append(datInfo.Rows(i).Cells(j).Value)
            Next j
            sb.AppendLine()
        Next i
        ' The clipboard is cleared before the tab-separated text replaces its contents.
        Clipboard.Clear()
        Clipboard.SetText(sb.ToString)

        Me.Cursor = Cursors.Default
    End Sub
#End Region
End Class
