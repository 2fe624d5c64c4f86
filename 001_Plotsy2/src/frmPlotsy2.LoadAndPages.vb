' Sets up the plotting form at load time, keeps the data-source lists in step with the chosen
' graph templates, and turns the current selection into pages that are drawn into a fixed pool of
' display panels. Load creates the rpanel controls, wraps each in a clsPanel with shared mouse
' handlers, then loads paths, defaults, templates and monitoring before filling the source list.
' Selection changes run through RefreshDS and UpdateDSbuttons, which copy the list box selection
' into each source's isSel flag. makePages builds cPages from the selected sources, with optional
' overlay sources. UpdatePanels then gives each usable page a panel, computing axes, scale and
' bitmap in that order, and calcX and calcY map data values to page units using the scale
' SetupScale stores on the page.
Option Explicit On 
Imports System.ComponentModel, System
Imports System.Drawing.Drawing2D, System.Drawing.Printing, System.Drawing.Text, System.Threading
Imports System.Text.RegularExpressions
Imports Microsoft.Win32, System.Drawing.Imaging, System.Drawing

Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Base window title; makePages puts the selected source name or a selection count in front of
    ''' it.
    ''' </summary>
    Private glbTitle As String = ""

    Private cmbLineStyles() As ComboBox = {}
    Private cmbFont() As ComboBox = {}
    Private cmbColor() As ComboBox = {}

    ''' <summary>
    ''' One entry per rpanel found in Panel2, built in Load; UpdatePanels hands pages to these
    ''' entries by position.
    ''' </summary>
    Private cPanels() As clsPanel = {}
    Private curDM As eDisplayMode = eDisplayMode.Full

    Public glbCurPrintPage As Int32 = -1

    ''' <summary>
    ''' Pixel size of the panel most recently scaled in SetupScale; it is kept between calls, so a
    ''' page with no panel reuses the previous size.
    ''' </summary>
    Private maxwd As Int32 = 0
    Private maxht As Int32 = 0
    Private spc As Int32 = 2

    Private Sub frmPlotsy2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim pnl As rpanel
        Dim x As Int32 = 0
        Dim y As Int32 = 0
        Dim i As Int32

        ' Makes the tab headers one pixel high, so tabs are switched from code, as makePages does
        ' with tabs.SelectedTab.
        tabs.ItemSize = New System.Drawing.Size(0, 1)

        ' Runs before the panels exist; it collapses or shows the overlay source list to match
        ' tsbOverlayDS and requests a redraw.
        resizeForOverlay()

        glbTitle = "Plotsy"
        Me.Text = glbTitle

        ' Four display panels are created, which caps how many pages can be shown, because
        ' UpdatePanels skips pages past the last panel.
        For i = 0 To 3
            pnl = New rpanel
            pnl.Visible = True

            Me.SplitContainer1.Panel2.Controls.Add(pnl)

        Next

        ' The array is reset and rebuilt by scanning Panel2, so every rpanel there is included,
        ' not only the four just added.
        ReDim cPanels(-1)

        y = 0

        For Each c As Control In Me.SplitContainer1.Panel2.Controls
            If TypeOf c Is rpanel Then
                ReDim Preserve cPanels(cPanels.GetUpperBound(0) + 1)
                cPanels(cPanels.GetUpperBound(0)) = New clsPanel
                cPanels(cPanels.GetUpperBound(0)).pnl = CType(c, rpanel)
                ' Staggers each panel's custom position by 50, so the four panels start at 0,0,
                ' 50,50, 100,100 and 150,150.
                cPanels(cPanels.GetUpperBound(0)).customX = y
                cPanels(cPanels.GetUpperBound(0)).customY = y
                cPanels(cPanels.GetUpperBound(0)).customScale = 10
                y += 50
                ' All panels share the same mouse handlers, so the handlers must work out which
                ' panel raised the event from the sender.
                AddHandler cPanels(cPanels.GetUpperBound(0)).pnl.MouseWheel, AddressOf page_MouseWheel
                AddHandler cPanels(cPanels.GetUpperBound(0)).pnl.MouseDown, AddressOf page_MouseDown
                AddHandler cPanels(cPanels.GetUpperBound(0)).pnl.MouseMove, AddressOf page_MouseMove
                AddHandler cPanels(cPanels.GetUpperBound(0)).pnl.MouseUp, AddressOf page_MouseUp
            End If
        Next

        ArrangePanels(curDM)

        ' CreateSubKey opens the per-user key, creating it if it does not yet exist.
        rgkPlotsy = My.Computer.Registry.CurrentUser.CreateSubKey(PlotsyCurUserKey)

        'Setup the paths
        SetupPaths()
        ' Paths must be set first, because the help file, Standard.txt and monitor.dat below are
        ' all located through pathProg or pathDefaultUser.
        SetupDefaults()

        hlp.HelpNamespace = pathProg & "Plotsy2.chm"

        LoadStandard(pathProg & "Standard.txt")

        cmbLayout.Items.AddRange(cLayouts)

        ' Selecting the first layout matters because makePages does nothing while no layout is
        ' selected.
        If cmbLayout.Items.Count > 0 Then
            cmbLayout.SelectedIndex = 0
        End If

        ' A placeholder app info object fills slot 0 of cAppInfo, and the "show all" template
        ' below points to it.
        cAppInfoNone = New clsAppInfo
        ReDim cAppInfo(0)
        cAppInfo(0) = cAppInfoNone

        'Automatic graph template: show everything
        cGraphTemplateNone = New clsGraphTemplate
        ' The "show all" template must stay at index 0 of the combo, because RefreshDS and
        ' makePages treat SelectedIndex 0 as "no filter by app".
        cGraphTemplateNone.cAppInfo = cAppInfoNone
        cGraphTemplateNone.sName = "- show all -"

        ReDim cGraphTemplate(0)
        cGraphTemplate(0) = cGraphTemplateNone

        cmbGraphTemplate.Items.Add(cGraphTemplateNone)
        ' Selecting the item can raise SelectedIndexChanged, which runs RefreshDS and RedrawAll
        ' before the monitor settings below are loaded.
        cmbGraphTemplate.SelectedItem = cGraphTemplateNone


        LoadScreenLayoutDefaults()

        AddTempMonitor()
        LoadMonitor(pathDefaultUser, "monitor.dat")
        UpdateMonitoring()

        SetupEditTemplate()

        ' Fills the source list from cDataSource; the first item is then selected so the form
        ' opens with something to plot.
        RefreshDS()

        If lstDataSource.Items.Count > 0 Then
            lstDataSource.SelectedItem = lstDataSource.Items(0)
        End If

    End Sub


    Private Sub tsbPanelShow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPanelShow.Click
        ' Showing and hiding the left pane swaps the two toolbar buttons, so exactly one of them
        ' is visible at any time.
        Me.SplitContainer1.Panel1Collapsed = False
        tsbPanelHide.Visible = True
        tsbPanelShow.Visible = False
    End Sub

    Private Sub tsbPanelHide_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPanelHide.Click
        Me.SplitContainer1.Panel1Collapsed = True

        tsbPanelHide.Visible = False
        tsbPanelShow.Visible = True
    End Sub

    ''' <summary>
    ''' Shows the About box as a modal dialog and disposes it once it closes.
    ''' </summary>
    Private Sub About(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmAbout.Click
        Dim frm As New frmAbout

        frm.cmdClose.Visible = True
        frm.FormBorderStyle = FormBorderStyle.FixedDialog
        frm.ControlBox = True
        frm.Text = "About - " & My.Application.Info.Title
        frm.ShowDialog()
        frm.Dispose()
    End Sub

    ''' <summary>
    ''' Rebuilds the overlay list so it holds only the sources whose cAppInfo matches the overlay
    ''' template's, sets isListOV on every source to record whether it is listed, and restores each
    ''' listed source's selection from its isSelOV flag; with no template or app info the list stays
    ''' empty.
    ''' </summary>
    Friend Sub RefreshDSOV()
        Dim cGT As clsGraphTemplate
        Dim c As clsDataSource
        Dim cAI As clsAppInfo
        Dim i As Int32

        lstDataSourceOV.Items.Clear()

        If cmbGraphTemplateOV.SelectedIndex = -1 Then Exit Sub

        cGT = cmbGraphTemplateOV.SelectedItem()

        cAI = cGT.cAppInfo

        For i = 0 To lstDataSourceOV.Items.Count - 1
            CType(lstDataSourceOV.Items(i), clsDataSource).isSelOV = lstDataSourceOV.GetSelected(i)
        Next

        If cAI IsNot Nothing Then
            For Each c In cDataSource
                If cAI Is c.cAppInfo Then
                    lstDataSourceOV.Items.Add(c)
                    c.isListOV = True
                    If c.isSelOV Then
                        lstDataSourceOV.SelectedItems.Add(c)
                    End If
                Else
                    c.isListOV = False
                End If
            Next
        End If

        lstDataSourceOV.Refresh()

    End Sub

    ''' <summary>
    ''' With "show all" (index 0) or no selection, cAI stays Nothing and every source is listed;
    ''' otherwise only sources of the template's app are listed. Listed sources also take the chosen
    ''' template as curGraphTemplate, which makePages uses later when "show all" is picked.
    ''' </summary>
    Friend Sub RefreshDS()
        Dim cGT As clsGraphTemplate = Nothing, cAI As clsAppInfo = Nothing
        Dim i As Int32
        Dim c As clsDataSource

        If cmbGraphTemplate.SelectedIndex > 0 Then
            cGT = cmbGraphTemplate.SelectedItem
            cAI = cGT.cAppInfo
        End If

        ' While the list is disabled, lstDataSource_SelectedIndexChanged exits at once, so
        ' clearing and reselecting items does not trigger a redraw for each change.
        lstDataSource.Enabled = False
        lstDataSource.Items.Clear()

        For Each c In cDataSource
            If cAI Is Nothing OrElse cAI Is c.cAppInfo Then
                'Add it
                c.isList = True

                If cGT IsNot Nothing Then
                    c.curGraphTemplate = cGT
                End If

                lstDataSource.Items.Add(c)
            Else
                c.isList = False
            End If
        Next

        ' Selection is restored in a second pass, after every item has been added, using each
        ' source's saved isSel flag.
        For Each c In cDataSource
            If cAI Is Nothing OrElse cAI Is c.cAppInfo Then
                If c.isSel Then
                    'Select it
                    lstDataSource.SelectedItems.Add(c)
                End If
            End If
        Next

        lstDataSource.Enabled = True

        lstDataSource.Refresh()

        ' UpdateDSbuttons also writes the new selection back into the isSel flags.
        UpdateDSbuttons()

    End Sub

    Private Sub tsbOverlayDS_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbOverlayDS.Click
        ' Overlaying data sources and the plain overlay toggle cannot both be on; turning on the
        ' first clears and disables the second.
        tsbOverlay.Enabled = Not tsbOverlayDS.Checked
        If tsbOverlayDS.Checked Then
            tsbOverlay.Checked = False
        End If
        resizeForOverlay()
    End Sub

    Private Sub resizeForOverlay()

        splitDS.Panel2Collapsed = Not tsbOverlayDS.Checked

        ' When the overlay pane opens with no overlay template chosen, the first one is picked so
        ' the overlay list has content.
        If tsbOverlayDS.Checked AndAlso cmbGraphTemplateOV.SelectedItem Is Nothing AndAlso cmbGraphTemplateOV.Items.Count > 0 Then
            cmbGraphTemplateOV.SelectedItem = cmbGraphTemplateOV.Items(0)
        End If

        RedrawAll()
    End Sub

    ''' <summary>
    ''' Owner-draws the template combo, drawing each template's ToString text in white on the
    ''' selection highlight and in black elsewhere, then the focus rectangle.
    ''' </summary>
    Private Sub cmbGraphTemplate_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbGraphTemplate.DrawItem
        Dim isSelected As Boolean
        Dim f As Font
        Dim xmargin As Int32
        Dim cGT As clsGraphTemplate
        Dim xText As Int32 = 0
        Dim myPen As Pen
        Dim myBrush As Brush

        f = e.Font

        e.DrawBackground()

        If e.Index <> -1 Then

            cGT = cmbGraphTemplate.Items(e.Index)

            If Convert.ToBoolean(e.State And DrawItemState.Selected) Then
                myPen = Pens.White
                myBrush = Brushes.White
                isSelected = True
            Else
                myPen = Pens.Black
                myBrush = Brushes.Black
            End If

            xmargin = 0

            e.Graphics.DrawString(cGT.ToString(), _
                e.Font, myBrush, _
                New RectangleF(e.Bounds.X + xText, e.Bounds.Y, e.Bounds.Width - xText, e.Bounds.Height))
            e.DrawFocusRectangle()

            cGT = Nothing

        End If

    End Sub

    ''' <summary>
    ''' Same owner drawing as the main template combo, applied to the overlay template combo.
    ''' </summary>
    Private Sub cmbGraphTemplateOV_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles cmbGraphTemplateOV.DrawItem

        Dim isSelected As Boolean
        Dim f As Font
        Dim xmargin As Int32
        Dim xText As Int32 = 0
        Dim cGT As clsGraphTemplate
        Dim myPen As Pen
        Dim myBrush As Brush

        f = e.Font

        e.DrawBackground()

        If e.Index <> -1 Then

            cGT = cmbGraphTemplateOV.Items(e.Index)

            If Convert.ToBoolean(e.State And DrawItemState.Selected) Then
                myPen = Pens.White
                myBrush = Brushes.White
                isSelected = True
            Else
                myPen = Pens.Black
                myBrush = Brushes.Black
            End If

            xmargin = 0

            e.Graphics.DrawString(cGT.ToString(), _
                e.Font, myBrush, _
                New RectangleF(e.Bounds.X + xText, e.Bounds.Y, e.Bounds.Width - xText, e.Bounds.Height))
            e.DrawFocusRectangle()

            cGT = Nothing

        End If

    End Sub

    Private Sub cmbGraphTemplate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGraphTemplate.SelectedIndexChanged
        ' A new template changes which sources are listed, so the list is rebuilt before the
        ' redraw.
        RefreshDS()
        RedrawAll()
    End Sub

    Private Sub cmbGraphTemplateOV_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGraphTemplateOV.SelectedIndexChanged
        RefreshDSOV()
    End Sub

    ''' <summary>
    ''' Clears isSel on every listed source, then sets it on the selected ones, and returns the
    ''' number selected. Sources that are not listed keep their old flag, so their selection comes
    ''' back when they are listed again.
    ''' </summary>
    Private Function UpdateIsSelected() As Int32
        Dim nSel As Int32 = 0
        Dim c As clsDataSource

        For Each c In lstDataSource.Items
            c.isSel = False
        Next

        For Each c In lstDataSource.SelectedItems
            c.isSel = True
            nSel += 1
        Next

        Return nSel

    End Function

    ''' <summary>
    ''' Same as UpdateIsSelected, applied to the overlay list and the isSelOV flags.
    ''' </summary>
    Private Function UpdateIsSelectedOV() As Int32
        Dim nSel As Int32 = 0
        Dim c As clsDataSource

        For Each c In lstDataSourceOV.Items
            c.isSelOV = False
        Next

        For Each c In lstDataSourceOV.SelectedItems
            c.isSelOV = True
            nSel += 1
        Next

        Return nSel

    End Function

    Private Sub lstDataSource_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDataSource.SelectedIndexChanged
        ' Skips the work while RefreshDS is rebuilding the list, which it marks by disabling the
        ' list.
        If lstDataSource.Enabled = False Then Exit Sub
        UpdateDSbuttons()
        RedrawAll()
    End Sub

    Private Sub UpdateDSbuttons()
        Dim nSel As Int32
        Dim n As Boolean

        ' Example: with two sources selected only Delete is enabled. With one selected, Up also
        ' needs it not to be first and Down needs it not to be last.
        nSel = UpdateIsSelected()

        n = nSel = 1

        cmdDSDelete.Enabled = nSel >= 1
        cmdDSUp.Enabled = n AndAlso lstDataSource.SelectedIndex > 0
        cmdDSDown.Enabled = n AndAlso lstDataSource.SelectedIndex < lstDataSource.Items.Count - 1
        cmdDSRename.Enabled = n
        cmdDSSplit.Enabled = n
        cmdDSView.Enabled = n
    End Sub

    ''' <summary>
    ''' Builds cPages from the current selection. Normally each selected source gets its own page.
    ''' With tsbOverlay on, one page holds every selected source that shares the first source's app.
    ''' With tsbOverlayDS on, overlay sources are then added to the pages, either multiplying the
    ''' pages or stacking on each one.
    ''' </summary>
    Friend Sub makePages()

        Dim i As Int32
        Dim cDSs(-1) As clsDataSource
        Dim d0 As clsDataSource = Nothing
        Dim DSPageInc As Int32
        Dim CreatePagePerRow As Boolean
        Dim CreatePagePerColumn As Boolean
        Dim dOV As clsDataSource

        ' Needs both a template and a layout to be selected; otherwise cPages is left as it was.
        If cmbGraphTemplate.SelectedIndex = -1 OrElse cmbLayout.SelectedIndex = -1 Then Exit Sub

        ' Example title with three sources selected: "{3 selected} - Plotsy".
        Select Case lstDataSource.SelectedItems.Count
            Case 0
                Text = glbTitle
            Case 1
                Text = lstDataSource.SelectedItems(0).ToString & " - " & glbTitle
            Case Else
                Text = "{" & lstDataSource.SelectedItems.Count.ToString & " selected} - " & glbTitle
        End Select

        If Not tsbOverlay.Checked Then
            ' The array is sized for every selected source and trimmed below to the pages
            ' actually created. If none are created, it ends up empty.
            ReDim cPages(lstDataSource.SelectedItems.Count - 1)
            ' DSPageInc holds the index of the last page created; -1 means none yet.
            DSPageInc = -1

            For i = 0 To lstDataSource.SelectedItems.Count - 1

                d0 = lstDataSource.SelectedItems(i)

                ' A source with no app info gets no page.
                If d0.cAppInfo Is Nothing Then
                    Continue For
                End If

                ' When a specific template is chosen, sources from a different app are skipped.
                If cmbGraphTemplate.SelectedIndex <> 0 AndAlso d0.cAppInfo IsNot CType(cmbGraphTemplate.SelectedItem, clsGraphTemplate).cAppInfo Then
                    Continue For
                End If

                DSPageInc += 1
                cPages(DSPageInc) = New clsPage

                'Default template?
                If cmbGraphTemplate.SelectedIndex = 0 Then
                    'Check if the DS refers to a graph template
                    If d0.curGraphTemplate Is Nothing Then
                        ' The first template whose app matches the source's app is used.
                        For Each gt As clsGraphTemplate In cGraphTemplate
                            'Find a graph template that refers to the same app
                            If gt.cAppInfo Is d0.cAppInfo Then
                                cPages(DSPageInc).cGT = gt
                                Exit For
                            End If
                        Next

                        'None found, create a new graph template
                        If cPages(DSPageInc).cGT Is Nothing Then
                            ' Creating a new template opens the graph edit tab, so the user can
                            ' finish setting it up.
                            cPages(DSPageInc).cGT = CreateGraphTemplate(d0)

                            If cPages(DSPageInc).cGT IsNot Nothing Then
                                setEditPage(cPages(DSPageInc), False)
                                tabs.SelectedTab = EditGraph(Me)
                            End If
                        End If
                    Else
                        'Use the curGraphTemplate associated with this DS
                        cPages(DSPageInc).cGT = d0.curGraphTemplate
                    End If
                Else
                    'User-specified default
                    cPages(DSPageInc).cGT = cmbGraphTemplate.SelectedItem
                End If

                If cPages(DSPageInc).cGT IsNot Nothing Then
                    ' Templates flagged PromptForFields open the column picker once; then the
                    ' prompt flag on edtGraph is cleared.
                    If cPages(DSPageInc).cGT.PromptForFields Then
                        setEditPage(cPages(DSPageInc), False)

                        SelectColumns()

                        edtGraph.PromptForFields = False

                    End If

                    ' Point and bar charts get a theme per value of their default theme column. If
                    ' no themes exist afterwards, the range picker is shown instead.
                    If cPages(DSPageInc).cGT.eSeriesType = enumSeriesType.Point Or _
                            cPages(DSPageInc).cGT.eSeriesType = enumSeriesType.Bar Then
                        If cPages(DSPageInc).cGT.cPointDefaultThemeColumn IsNot Nothing Then
                            AutoTheme(cPages(DSPageInc).cGT)
                        End If

                        If cPages(DSPageInc).cGT.cThemes.GetUpperBound(0) = -1 Then
                            setEditPage(cPages(DSPageInc), False)
                            SelectRange(d0)

                            If cPages(DSPageInc).cGT.eSeriesType = enumSeriesType.Bar Then
                                chkBarAllRows.Checked = edtGraph.bBarAllRows
                            End If

                        End If
                    End If

                    ' Without overlay, each page holds exactly one data source.
                    ReDim cPages(DSPageInc).cDS(0)
                    cPages(DSPageInc).cDS(0) = d0

                    CreateParts(d0, cPages(DSPageInc), -1, 0, False)
                End If

            Next i

            ' Trims the array to the pages created. Example: three selected with one skipped
            ' leaves DSPageInc 1, so two pages; if none were made, Preserve to -1 leaves it empty.
            ReDim Preserve cPages(DSPageInc)
        ElseIf lstDataSource.SelectedItems.Count > 0 Then
            'Overlay

            'Create 1 page, multiple DS
            ReDim cPages(0)
            ' Overlay mode puts all selected sources on one page, so cDS is sized for all of them
            ' at first.
            cPages(0) = New clsPage

            ReDim cPages(0).cDS(lstDataSource.SelectedItems.Count - 1)
            DSPageInc = -1

            Dim dFirst As clsDataSource = Nothing

            For i = 0 To lstDataSource.SelectedItems.Count - 1
                Dim d As clsDataSource = lstDataSource.SelectedItems(i)

                ' The first selected source decides the page template, by the same
                ' lookup-or-create steps as the per-source branch.
                If dFirst Is Nothing Then
                    dFirst = d
                    If d.curGraphTemplate Is Nothing Then
                        'Look for a graph template
                        For Each gt As clsGraphTemplate In cGraphTemplate
                            If gt.cAppInfo Is d.cAppInfo Then
                                cPages(0).cGT = gt
                                Exit For
                            End If
                        Next

                        If cPages(0).cGT Is Nothing Then
                            cPages(0).cGT = CreateGraphTemplate(d)

                            If cPages(0).cGT IsNot Nothing Then
                                setEditPage(cPages(0), False)
                                tabs.SelectedTab = EditGraph(Me)
                            End If
                        End If

                    Else
                        cPages(0).cGT = d.curGraphTemplate
                    End If
                End If

                If dFirst.cAppInfo Is d.cAppInfo Then
                    DSPageInc += 1
                    cPages(0).cDS(DSPageInc) = d
                    CreateParts(d, cPages(0), DSPageInc, DSPageInc, False)
                End If
            Next

            ReDim Preserve cPages(0).cDS(DSPageInc)

        End If

        ' When checked, each overlay selection gets its own copy of every base page; otherwise all
        ' overlay selections are stacked on every page.
        Dim Overlay As Boolean = chkOvOverlay.Checked
        'Overlay?
        If tsbOverlayDS.Checked Then

            If Overlay AndAlso lstDataSourceOV.SelectedItems.Count > 0 Then
                'Create pages per selection in the overlay

                'Determine the total number of pages

                Dim lastBasePage As Int32 = cPages.GetUpperBound(0)

                ' Example: 2 base pages and 3 overlay selections give 6 pages. Copies of page 0 go
                ' to indices 2 and 3, copies of page 1 to 4 and 5, and pages 0 and 1 keep overlay
                ' selection 0.
                Dim nPagesBase As Int32 = cPages.GetLength(0)
                Dim nPagesOV As Int32 = lstDataSourceOV.SelectedItems.Count

                Dim nPagesTotal As Int32 = nPagesBase * nPagesOV
                ReDim Preserve cPages(nPagesTotal - 1)

                'Create N pages for each page N1 in Base
                'N in overlay

                Dim DSPageIncNew As Int32
                ' New pages are added after the last base page.
                DSPageIncNew = lastBasePage

                For i = 0 To lastBasePage
                    'First create the 2nd through Nth pages based on page i
                    For iov = 1 To nPagesOV - 1
                        DSPageIncNew += 1
                        cPages(DSPageIncNew) = New clsPage
                        ' Arrays are reference types, so the copy shares page i's data source
                        ' array and template. The parts array made below is new, so parts that
                        ' CreateParts adds to the copy stay out of page i's array.
                        cPages(DSPageIncNew).cDS = cPages(i).cDS
                        cPages(DSPageIncNew).cGT = cPages(i).cGT
                        ' The parts array is copied item by item before page i gets any overlay
                        ' parts, so the copies hold only base parts plus their own overlay.
                        ReDim cPages(DSPageIncNew).cParts(cPages(i).cParts.GetUpperBound(0))

                        For j As Int32 = 0 To cPages(i).cParts.GetUpperBound(0)
                            cPages(DSPageIncNew).cParts(j) = cPages(i).cParts(j)
                        Next

                        ReDim cPages(DSPageIncNew).cDSov(0)
                        cPages(DSPageIncNew).cDSov(0) = lstDataSourceOV.SelectedItems(iov)
                        cPages(DSPageIncNew).cGTov = cmbGraphTemplateOV.SelectedItem

                        ' The final True marks these as overlay parts, drawn from the copy's
                        ' single overlay source.
                        CreateParts(cPages(DSPageIncNew).cDSov(0), cPages(DSPageIncNew), 1, 0, True)


                    Next
                    'Now add the 1st page based on page i
                    ReDim cPages(i).cDSov(0)
                    ' Page i takes the first overlay selection only after its copies are made;
                    ' done earlier, its overlay parts would leak into every copy.
                    cPages(i).cDSov(0) = lstDataSourceOV.SelectedItems(0)
                    cPages(i).cGTov = cmbGraphTemplateOV.SelectedItem

                    If cPages(i).cGTov Is Nothing Then
                        System.Diagnostics.Debugger.Break()
                    End If

                    CreateParts(cPages(i).cDSov(0), cPages(i), 1, 0, True)

                Next
            Else
                'Overlay all selected overlay sources on each page

                For i1 As Int32 = 0 To cPages.GetUpperBound(0)
                    ' Every page gets all selected overlay sources and the overlay template; with
                    ' nothing selected, cDSov becomes an empty array.
                    ReDim cPages(i1).cDSov(lstDataSourceOV.SelectedItems.Count - 1)
                    cPages(i1).cGTov = cmbGraphTemplateOV.SelectedItem

                    For i = 0 To lstDataSourceOV.SelectedItems.Count - 1
                        cPages(i1).cDSov(i) = lstDataSourceOV.SelectedItems(i)
                        CreateParts(cPages(i1).cDSov(i), cPages(i1), 1, 0, True)
                    Next
                Next
            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds one theme for each lookup word of the template's default theme column, unless a theme
    ''' that filters on that column already lists the word (compared without case). Example: with
    ''' two themes present a new word gets index 2, palette colour 3 and symbol shape 3 Mod the
    ''' AutoShapes count.
    ''' </summary>
    Private Sub AutoTheme(ByVal cGT As clsGraphTemplate)
        'A point or bar chart with a default grouping column

        Dim lcol As Int32 = cGT.cPointDefaultThemeColumn.aiColID
        Dim w As String
        Dim w2 As String
        For i = 0 To cGT.cAppInfo.cLookup(lcol).Words.Count - 1
            'Does a theme already use this word?
            Dim match As Boolean = False
            w = cGT.cAppInfo.cLookup(lcol).Words(i)

            For j As Int32 = 0 To cGT.cThemes.GetUpperBound(0)
                With cGT.cThemes(j)
                    If .cFilter.cCol Is cGT.cPointDefaultThemeColumn Then
                        For Each w2 In .cFilter.sList

                            If String.Compare(w2, w, True) = 0 Then
                                match = True
                                Exit For
                            End If
                        Next
                    End If
                    ' One matching theme is enough, so the search over themes stops there.
                    If match Then Exit For
                End With
            Next

            If Not match Then
                Dim newtheme As clsTheme = New clsTheme
                Dim iNew As Int32 = cGT.cThemes.GetUpperBound(0) + 1
                ReDim Preserve cGT.cThemes(iNew)
                cGT.cThemes(iNew) = newtheme
                newtheme.cThemeStyle = New clsThemeStyle
                newtheme.cThemeStyle.Colour = New clsColor
                newtheme.cThemeStyle.Colour.cPalette = cPalettes(3)
                ' The clsColor created just above only holds the palette; it is then replaced by
                ' the palette colour for this theme's position.
                newtheme.cThemeStyle.Colour = newtheme.cThemeStyle.Colour.cPalette.GetColor(iNew + 1)
                newtheme.cThemeStyle.PenStyle = New clsLineStyle
                newtheme.cThemeStyle.PenStyle.LineTypename = "Line1"
                newtheme.cThemeStyle.PenStyle.LineTypeID = LookupLineStyle(newtheme.cThemeStyle.PenStyle.LineTypename).LineTypeID
                newtheme.cThemeStyle.iSymShape = (iNew + 1) Mod AutoShapes.GetLength(0)
                newtheme.cThemeStyle.iSymSize = 30
                newtheme.cFilter = New clsFilter
                newtheme.cFilter.cAppInfo = cGT.cAppInfo
                newtheme.cFilter.bInUse = True
                newtheme.cFilter.cCol = cGT.cPointDefaultThemeColumn
                newtheme.cFilter.eRowOperator = eOperator.List
                ' The new theme filters on a list holding just this one word.
                newtheme.cFilter.sList = New String() {w}

            End If
        Next

    End Sub

    ''' <summary>
    ''' Hides every panel, then gives each page that has a template and at least one source to the
    ''' panel at the same count. A page whose panel is missing or not in use is left undrawn, and
    ''' its panel stays hidden.
    ''' </summary>
    Private Sub UpdatePanels()
        Dim i As Int32, PageNo As Int32

        For Each p As clsPanel In cPanels
            p.visible = False
        Next

        PageNo = -1

        For i = 0 To cPages.GetUpperBound(0)
            cPages(i).cPanel = Nothing
            If cPages(i).cGT IsNot Nothing AndAlso cPages(i).cDS.GetUpperBound(0) <> -1 Then
                ' Clears the template's temporary parts before the page is calculated and drawn.
                cPages(i).cGT.tmpParts = New clsPart() {}
                PageNo += 1

                ' cPanel must be set before SetupScale, which reads the panel size from it.
                If PageNo <= cPanels.GetUpperBound(0) AndAlso cPanels(PageNo).inuse Then
                    cPages(i).cPanel = cPanels(PageNo)
                    '1. Calc all the axis
                    CalcAxis(cPages(i))

                    '2. Setup the scale
                    SetupScale(cPages(i))

                    '3. Create the bitmap
                    DrawPage(cPages(i), True, Nothing)

                    'Set some page stuff
                    If cPages(i).b IsNot Nothing Then
                        cPanels(PageNo).pnl.Tag = cPages(i)

                        'Size it
                        If cPanels(PageNo).pnl.Tag IsNot Nothing Then


                            ' The panel takes the bitmap's size, and KeepOnPage then adjusts it
                            ' after the resize.
                            cPanels(PageNo).pnl.Width = cPages(i).b.Width
                            cPanels(PageNo).pnl.Height = cPages(i).b.Height
                            KeepOnPage(cPanels(PageNo).pnl)

                            cPanels(PageNo).visible = True
                        End If
                    End If
                End If
            End If
        Next

        ' Visible is set only when it differs, and every panel is invalidated so it repaints.
        For Each p As clsPanel In cPanels
            If p.pnl.Visible <> p.visible Then
                p.pnl.Visible = p.visible
            End If
            p.pnl.Invalidate()
        Next

    End Sub

    ''' <summary>
    ''' Sets the layouts for the main and overlay templates, then picks the larger of the width and
    ''' height ratios of layout size to panel size so the page fits both ways. Example: layout
    ''' 1100×850 on a 550×500 panel gives 2 and 1.7, so PixelInch is 2.
    ''' </summary>
    Private Sub SetupScale(ByVal cPG As clsPage)

        cPG.cGT.cLay = curLayout
        cPG.cGT.cLayCalcScreen = CalcPageLayout(curLayout, 0, 0)
        CalcGraphLayout(cPG.cGT.cLayCalcScreen, cPG.cGT, False)

        If cPG.cGTov IsNot Nothing Then
            cPG.cGTov.cLay = curLayout
            cPG.cGTov.cLayCalcScreen = CalcPageLayout(curLayout, 0, 0)
            CalcGraphLayout(cPG.cGTov.cLayCalcScreen, cPG.cGTov, False)
        End If

        If cPG.cPanel IsNot Nothing Then
            ' A panel without a control falls back to its stored bounds.
            If cPG.cPanel.pnl Is Nothing Then
                maxwd = cPG.cPanel.bounds.Width
                maxht = cPG.cPanel.bounds.Height
            Else
                maxwd = cPG.cPanel.pnl.Bounds.Width
                maxht = cPG.cPanel.pnl.Bounds.Height
            End If
        End If

        'Calc the scale
        Dim scalex As Single = Convert.ToSingle(cPG.cGT.cLay.PageWidth) / maxwd
        Dim scaley As Single = Convert.ToSingle(cPG.cGT.cLay.PageHeight) / maxht

        If scalex > scaley Then
            gPixelInch = scalex
        Else
            gPixelInch = scaley
        End If

        cPG.PixelInch = gPixelInch

    End Sub

    Friend OVinBack As Boolean = True
    ''' <summary>
    ''' Alpha value out of 255, so 128 is about half opaque.
    ''' </summary>
    Friend OVopacity As Int32 = 128
    Enum enumOverlay
        None
        Opacity
        Palette
        Colour
        Style
        Transparent
    End Enum
    Friend eOverlayMode As enumOverlay = enumOverlay.Opacity
    Private sOverlayMode() As String = New String() {"none", "Opacity", "Palette", "Colour", "Style"}


    ''' <summary>
    ''' Packs a source id and row number into an opaque colour: R is DSid+10, G is bits 8-15 of RW
    ''' and B is bits 0-7. Example: DSid 2, row 1000 gives R 12, G 3, B 232. Rows above 65535 lose
    ''' their high bits, and Color.FromArgb throws if R passes 255.
    ''' </summary>
    Private Function MaskBrush(ByVal DSid As Int32, ByVal RW As Int32) As Brush
        Dim R As Int32 = DSid + 10
        Dim G As Int32 = 0
        Dim B As Int32 = 0

        B = RW And 255
        G = (RW And 65280) \ 256

        Return New SolidBrush(Color.FromArgb(255, R, G, B))
    End Function

    ''' <summary>
    ''' Scale set by the latest SetupScale call; each page keeps its own copy in PixelInch.
    ''' </summary>
    Private gPixelInch As Single = 10
    ''' <summary>
    ''' Maps x linearly across the drawing width, then divides by PixelInch. Example: axis 0-100,
    ''' drw.x 50, wd 400, x 25 gives 150, or 75 at PixelInch 2. An axis whose min equals its max
    ''' returns 0, avoiding a divide by zero.
    ''' </summary>
    Private Function calcX(ByVal CL As clsCalcLayout, ByVal cPG As clsPage, ByVal x As Double, ByVal isOV As Boolean, Optional ByVal sz As Double = 0) As Single
        If isOV Then
            If cPG.xAxisOv.dMax = cPG.xAxisOv.dMin Then
                calcX = 0
            Else
                calcX = (CL.drw.x + (x - cPG.xAxisOv.dMin) / (cPG.xAxisOv.dMax - cPG.xAxisOv.dMin) * CL.drw.wd - sz) / cPG.PixelInch
            End If
        Else
            If cPG.xAxis.dMax = cPG.xAxis.dMin Then
                calcX = 0
            Else
                calcX = (CL.drw.x + (x - cPG.xAxis.dMin) / (cPG.xAxis.dMax - cPG.xAxis.dMin) * CL.drw.wd - sz) / cPG.PixelInch
            End If
        End If
    End Function

    ''' <summary>
    ''' Same mapping as calcX, but reversed because screen y grows downward: dMin maps to the bottom
    ''' edge drw.y+ht and dMax to drw.y. Example: drw.y 20, ht 300, axis 0-10, y 10 gives 20 before
    ''' scaling. yid picks which y axis to use.
    ''' </summary>
    Private Function calcY(ByVal CL As clsCalcLayout, ByVal cPG As clsPage, ByVal y As Double, ByVal yid As Int32, ByVal isOV As Boolean, Optional ByVal sz As Double = 0) As Single
        If isOV Then
            If cPG.yAxisOv(yid).dMax = cPG.yAxisOv(yid).dMin Then
                calcY = 0
            Else
                calcY = (CL.drw.y + CL.drw.ht - (y - cPG.yAxisOv(yid).dMin) / (cPG.yAxisOv(yid).dMax - cPG.yAxisOv(yid).dMin) * CL.drw.ht - sz) / cPG.PixelInch
            End If
        Else
            If cPG.yAxis(yid).dMax = cPG.yAxis(yid).dMin Then
                calcY = 0
            Else
                calcY = (CL.drw.y + CL.drw.ht - (y - cPG.yAxis(yid).dMin) / (cPG.yAxis(yid).dMax - cPG.yAxis(yid).dMin) * CL.drw.ht - sz) / cPG.PixelInch
            End If
        End If
    End Function

End Class
