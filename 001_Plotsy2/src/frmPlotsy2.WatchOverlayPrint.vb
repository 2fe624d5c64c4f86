' Handles the main form's folder monitoring, overlay and layout controls, printing and file
' opening. WatchEnable loads the files already in a monitor's folder and then attaches a
' FileSystemWatcher whose Created, Renamed and Error events reach the handlers here; those
' handlers route new files through ImportWatch, which either loads a file directly or imports it
' through the monitor's input template. WatchDisable detaches the watcher and drops that monitor's
' list items. Overlay and layout handlers change shared form state and rebuild the pages through
' RedrawAll. Printing and preview share docPrint and the glbCurPrintPage counter, which must be -1
' before the first pd_PrintPage call.
Option Compare Text
Option Explicit On
Option Strict On
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO

Imports System.Windows
Imports Microsoft.Win32
Imports System.Drawing.Printing

Partial Public Class frmPlotsy2
	Inherits Form

	''' <summary>
	''' Loads every file already in the monitor's folder that matches its filter, then starts
	''' watching for later files. With no input template a file is loaded as a data source;
	''' otherwise it is imported through the template. Only the first path counts toward iNewDSAmt,
	''' so only that path shows the navigation pane. The last file loaded becomes the list
	''' selection.
	''' </summary>
	Private Sub WatchEnable(ByRef cMon As modMonitor.clsMonitor)

		Dim upper As Int32
		Dim upOLE As Int32

		Dim Filename As String

		Dim x As Int32
		Dim Y As Int32

		Dim oldsize As Int64

		Dim cmpDS As modData.clsDataSource
		Dim newDS As modData.clsDataSource = Nothing
		Dim newName As String

		Dim iNewDSAmt As Int32

		Dim existingFiles() As String

		iNewDSAmt = 0

		existingFiles = Directory.GetFiles(cMon.Folder, cMon.Filter)
		For Each filename In existingFiles


			If cMon.cInputTemplate Is Nothing Then

				' The folder part keeps its trailing separator, so Path & Filename rebuilds the
				' full path, as watch_Renamed relies on: for "C:\data\run1.txt" Y is 7, giving
				' "C:\data\" and "run1.txt".
				Y = filename.LastIndexOf(IO.Path.DirectorySeparatorChar)
				newDS = LoadDataSource(filename.Substring(0, Y + 1), filename.Substring(Y + 1), lstDataSource, cMon)
				iNewDSAmt += 1

			Else
				newDS = ImportWatch(filename, cMon)
			End If

		Next filename

		If iNewDSAmt > 0 Then
			ShowNav()
		End If

		If newDS IsNot Nothing Then
			lstDataSource.SelectedItem = newDS
		End If

		If True Then

			cMon.fsw = New FileSystemWatcher(cMon.Folder, cMon.Filter)
			' Events are marshalled onto this form's thread, so the handlers can touch the list
			' box and other controls directly.
			cMon.fsw.SynchronizingObject = Me

			' Only name changes and writes raise notifications; only Created, Error and Renamed
			' are handled.
			cMon.fsw.NotifyFilter = IO.NotifyFilters.FileName Or IO.NotifyFilters.LastWrite
			AddHandler cMon.fsw.Created, AddressOf watch_Created
			AddHandler cMon.fsw.Error, AddressOf watch_error
			AddHandler cMon.fsw.Renamed, AddressOf watch_Renamed

			cMon.fsw.EnableRaisingEvents = True

		End If

	End Sub
	''' <summary>
	''' Stops the monitor's watcher and removes its data sources from the list box. A monitor with
	''' no watcher is left alone.
	''' </summary>
	Private Sub WatchDisable(ByRef cMon As modMonitor.clsMonitor)

		Dim watchidx As Int32

		With cMon

			If .fsw IsNot Nothing Then

				' Raising is switched off and handlers detached before disposal, so no event
				' reaches a half-torn-down monitor.
				.fsw.EnableRaisingEvents = False
				RemoveHandler .fsw.Created, AddressOf watch_Created
				RemoveHandler .fsw.Error, AddressOf watch_error
				RemoveHandler .fsw.Renamed, AddressOf watch_Renamed

				' The loop walks backwards so that RemoveAt does not shift the indexes still to be
				' visited. Items match by reference to this monitor.
				For watchidx = lstDataSource.Items.Count - 1 To 0 Step -1
					If DirectCast(lstDataSource.Items.Item(watchidx), modData.clsDataSource).cMonitor Is cMon Then
						lstDataSource.Items.RemoveAt(watchidx)
					End If
				Next watchidx

				.fsw.Dispose()
				.fsw = Nothing

			End If

		End With


	End Sub
	''' <summary>
	''' Finds the monitor that owns the failing watcher by reference and disables it before showing
	''' the error. The modal message box therefore cannot be followed by further events from the
	''' same watcher. If no monitor owns the watcher, only a generic message is shown.
	''' </summary>
	Private Sub watch_error(sender As Object, e As ErrorEventArgs)

		Dim ex As Exception = e.GetException
		Dim fsw As FileSystemWatcher = CType(sender, FileSystemWatcher)

		Dim ok As Boolean = False
		Dim upmon As Int32 = modMonitor.cMonitor.GetUpperBound(0)
		For imon As Int32 = 0 To upmon
			If modMonitor.cMonitor(imon).fsw Is fsw Then
				ok = True
				WatchDisable(modMonitor.cMonitor(imon))
				MessageBox.Show("Error Monitoring folder: " & modMonitor.cMonitor(imon).Name & vbCrLf & vbCrLf & modMonitor.cMonitor(imon).Folder & vbCrLf & vbCrLf & ex.Message, "Error Monitoring " & modMonitor.cMonitor(imon).Name, MessageBoxButtons.OK, MessageBoxIcon.Error)
				Exit For
			End If
		Next imon
		If Not ok Then
			MessageBox.Show("Error Monitoring folder: unknown " & vbCrLf & vbCrLf & ex.Message, "Error Monitoring Folder", MessageBoxButtons.OK, MessageBoxIcon.Error)
		End If

	End Sub

	''' <summary>
	''' New files are handed to the FileSystemWatcher overload of ImportWatch, which finds the
	''' owning monitor.
	''' </summary>
	Private Sub watch_Created(sender As Object, e As FileSystemEventArgs)

		ImportWatch(e.FullPath, CType(sender, FileSystemWatcher))
	End Sub

	''' <summary>
	''' Renames a loaded data source in place when its old name and old full path both match,
	''' ignoring case. Only Filename changes, since a rename keeps the file in the same folder.
	''' </summary>
	Private Sub watch_Renamed(sender As Object, e As RenamedEventArgs)

		Dim upidx As Int32 = modData.cDataSource.GetUpperBound(0)
		Dim found As Boolean = False
		For idxDS As Int32 = 0 To upidx
			Dim cDS As modData.clsDataSource = modData.cDataSource(idxDS)

			' The cheap name check filters out most entries before the full path is built and
			' compared.
			If String.Compare(e.OldName, cDS.Filename, True) = 0 Then
				If String.Compare(e.OldFullPath, cDS.Path & cDS.Filename, True) = 0 Then
					cDS.Filename = e.Name
					found = True
					' Looks the item up in the list; reassigning the item makes
					' the list redraw its text with the new name.
					Dim lstIdx As Int32 = lstDataSource.Items.IndexOf(cDS)
					If lstIdx >= 0 Then
						lstDataSource.Items(lstIdx) = cDS
					End If
					Exit For
				End If
			End If
		Next idxDS

		' A file renamed into the monitor filter that is not yet loaded is imported as new.
		If Not found AndAlso e.Name Like CType(sender, FileSystemWatcher).Filter Then
			ImportWatch(e.FullPath, CType(sender, FileSystemWatcher))
		End If

	End Sub

	''' <summary>
	''' Resolves the watcher to its monitor, optionally raises the form, and then loads or imports
	''' the file. After a success it refreshes both data source lists. When the monitor auto-selects
	''' and the auto-select box is checked, the new source becomes the selection, and any existing
	''' selection is first cleared if chkClearExisting is set. Returns Nothing when no monitor owns
	''' the watcher or when the load fails.
	''' </summary>
	Private Function ImportWatch(filename As String, fsw As FileSystemWatcher) As modData.clsDataSource

		Dim upidx As Int32 = modMonitor.cMonitor.GetUpperBound(0)
		Dim idx As Int32
		For idx = 0 To upidx
			If modMonitor.cMonitor(idx).fsw Is fsw Then

				'What to do with the form:
				If modMonitor.cMonitor(idx).BringToFront Then
					' Activate alone does not restore a minimized window, so the state is set to
					' Normal first.
					If Me.WindowState = FormWindowState.Minimized Then
						Me.WindowState = FormWindowState.Normal
					End If
					Me.Activate()
				End If

				Dim cNewDS As modData.clsDataSource = Nothing
				If modMonitor.cMonitor(idx).cInputTemplate Is Nothing Then
					Dim Y As Int32 = filename.LastIndexOf(IO.Path.DirectorySeparatorChar)
					cNewDS = LoadDataSource(filename.Substring(0, Y + 1), filename.Substring(Y + 1), lstDataSource, modMonitor.cMonitor(idx))
				Else
					' The clsMonitor argument makes this call go to the other overload, which
					' performs the template import.
					cNewDS = ImportWatch(filename, modMonitor.cMonitor(idx))
				End If

				If cNewDS IsNot Nothing Then
					RefreshDS()
					RefreshDSOV()
					If modMonitor.cMonitor(idx).AutoSelected AndAlso chkAutoSelect.Checked Then
						ShowNav()
						If chkClearExisting.Checked Then
							lstDataSource.SelectedItems.Clear()
						End If
						lstDataSource.SelectedItem = cNewDS
					End If
				End If

				Return cNewDS

			End If
		Next idx

		Return Nothing

	End Function

	''' <summary>
	''' Imports a text file through the monitor's input template, using the shared cTextFile. The
	''' file is read with no template set. The template is attached only after a successful read,
	''' just before ImportFile builds the data source. Returns Nothing for a null monitor, a failed
	''' read or a failed import.
	''' </summary>
	Private Function ImportWatch(filename As String, curmonitor As modMonitor.clsMonitor) As modData.clsDataSource

		Dim cNewDS As modData.clsDataSource
		Dim ok As Boolean

		'Load txt file:
		If curmonitor IsNot Nothing Then

			' A fresh clsTextFile replaces the shared instance on each import, so no state carries
			' over from the previous file.
			cTextFile = New clsTextFile
			cTextFile.cTemplate = Nothing
			ok = LoadTxtFile(filename, True)
			If ok Then
				cTextFile.cTemplate = curmonitor.cInputTemplate
				cNewDS = ImportFile(curmonitor, lstDataSource)
				If cNewDS IsNot Nothing Then
					Return cNewDS
				End If
			End If
		End If


		Return Nothing

	End Function
	''' <summary>
	''' Opens a data viewer for the single selected data source; with nothing selected the click
	''' does nothing.
	''' </summary>
	Private Sub cmdDSView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDSView.Click

		If lstDataSource.SelectedItem IsNot Nothing Then
			Dim frmDat As New frmData()

			With frmDat
				.curDataSource = DirectCast(lstDataSource.SelectedItem, modData.clsDataSource)
				.ShowRunData()
				.Show()
			End With
		End If

	End Sub

	' ***** Overlay Mode *****************************************************

	Private Sub tsmNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmNone.Click
		' Each overlay mode item stores its mode and rebuilds all pages, so the choice takes
		' effect immediately.
		eOverlayMode = enumOverlay.none
		RedrawAll()
	End Sub

	Private Sub tsmOpacity_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmOpacity.Click
		eOverlayMode = enumOverlay.Opacity
		RedrawAll()
	End Sub

	Private Sub tsmPalette_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmPalette.Click
		eOverlayMode = enumOverlay.Palette
		RedrawAll()
	End Sub

	Private Sub tsmColour_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmColour.Click
		eOverlayMode = enumOverlay.Colour
		RedrawAll()
	End Sub

	Private Sub tsmStyle_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmStyle.Click
		eOverlayMode = enumOverlay.Style
		RedrawAll()
	End Sub
	' ***** Layout/Display Mode *****************************************************

	Private Sub tsbOverlay_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbOverlay.Click

		' Overlay display and the overlay data source toggle exclude each other: while overlay is
		' checked, the other button is unchecked and disabled.
		tsbOverlayDS.Enabled = Not tsbOverlay.Checked
		If tsbOverlay.Checked Then
			tsbOverlayDS.Checked = False
		End If

		If tsbOverlay.Checked Then
			' Overlay needs a single full panel, so any split layout is collapsed to Full and its
			' buttons are cleared.
			If tsbHorz.Checked OrElse tsbVert.Checked OrElse tsbFour.Checked Then
				ArrangePanels(eDisplayMode.Full)
				tsbHorz.Checked = False
				tsbVert.Checked = False
				tsbFour.Checked = False
			End If
			tsbCustom.Checked = False
			tsbSingle.Checked = False
			RedrawAll()
		End If
	End Sub

	''' <summary>
	''' Rebuilds the page set and makes the first page the edit page. When makePages yields no
	''' pages, the upper bound is -1 and the edit page is cleared instead.
	''' </summary>
	Private Sub RedrawAll()

		makePages()

		If cPages.GetUpperBound(0) > -1 Then
			setEditPage(cPages(0), False)
		Else
			setEditPage(Nothing, False)
		End If
		UpdatePanels()

	End Sub

	Private Sub lstDataSourceOV_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstDataSourceOV.SelectedIndexChanged
		UpdateIsSelectedOV()
		RedrawAll()
	End Sub

	Private Sub cmdOVback_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOVback.Click
		OVinBack = True
		RedrawAll()
	End Sub
	Private Sub cmdOVfront_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOVfront.Click
		OVinBack = False
		RedrawAll()
	End Sub
	Private Sub traOvOpacity_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles traOvOpacity.Scroll
		OVopacity = traOvOpacity.Value
		RedrawAll()
	End Sub

	''' <summary>
	''' Swaps the graph template and data source selection between the main lists and the overlay
	''' lists. Both selections are copied into arrays before either list is touched, because
	''' clearing a list would lose what is needed to fill the other.
	''' </summary>
	Private Sub cmdSwitchDS_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSwitchDS.Click
		Dim idx As Int32
		Dim cTmpDS(-1) As modData.clsDataSource
		Dim cTmpGT As modGraph.clsGraphTemplate
		Dim cNewGT As modGraph.clsGraphTemplate
		Dim cNewDS(-1) As modData.clsDataSource

		cTmpGT = DirectCast(cmbGraphTemplateOV.SelectedItem, modGraph.clsGraphTemplate)

		' With nothing selected, Count - 1 is -1, giving an empty array, and the matching loop
		' then adds nothing.
		ReDim cTmpDS(lstDataSourceOV.SelectedItems.Count - 1)
		For idx = 0 To lstDataSourceOV.SelectedItems.Count - 1
			cTmpDS(idx) = CType(lstDataSourceOV.SelectedItems(idx), modData.clsDataSource)
		Next idx

		cNewGT = DirectCast(cmbGraphTemplate.SelectedItem, modGraph.clsGraphTemplate)

		'Store Existing TOP DS
		ReDim cNewDS(lstDataSource.SelectedItems.Count - 1)
		For idx = 0 To lstDataSource.SelectedItems.Count - 1
			cNewDS(idx) = CType(lstDataSource.SelectedItems(idx), modData.clsDataSource)
		Next idx

		cmbGraphTemplate.SelectedItem = cTmpGT
		cmbGraphTemplateOV.SelectedItem = cNewGT

		lstDataSourceOV.SelectedItems.Clear()
		For Each cDS As modData.clsDataSource In cNewDS
			lstDataSourceOV.SelectedItems.Add(cDS)
		Next cDS

		lstDataSource.SelectedItems.Clear()
		For Each cDS As modData.clsDataSource In cTmpDS
			lstDataSource.SelectedItems.Add(cDS)
		Next cDS

	End Sub

	''' <summary>
	''' Opens the graph editor on the current panel's page, falling back to the first panel when
	''' none is current. The page is read from the panel's Tag.
	''' </summary>
	Private Sub butEditGraphType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butEditGraphType.Click

		If curPanel Is Nothing AndAlso cPanels.GetUpperBound(0) > -1 Then
			curPanel = cPanels(0)
		End If

		If curPanel IsNot Nothing Then
			setEditPage(CType(curPanel.pnl.Tag, modGraph.clsPage), False)

			If edtGraph IsNot Nothing Then
				tabs.SelectedTab = EditGraph(Me)
			End If
		End If

	End Sub

	Private Sub butEditGraphTypeOV_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butEditGraphTypeOV.Click

		If curPanel Is Nothing AndAlso cPanels.GetUpperBound(0) > -1 Then
			curPanel = cPanels(0)
		End If

		If curPanel IsNot Nothing Then
			' True asks setEditPage to edit the page's overlay rather than its main graph.
			setEditPage(CType(curPanel.pnl.Tag, modGraph.clsPage), True)
			If edtGraph IsNot Nothing Then
				tabs.SelectedTab = EditGraph(Me)
			End If
		End If

	End Sub
	''' <summary>
	''' Splits the selected data source into one new source per checked value of the chosen column,
	''' then appends them to the global data source array.
	''' </summary>
	Private Sub cmdDSSplit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdDSSplit.Click

		Dim x As Int32
		Dim y As Int32
		Dim OldAmt As Int32
		Dim OldCol As Int32
		Dim Useable As Boolean

		Dim orgDS As modData.clsDataSource

		Dim s() As modSplitDS.clsSplit

		Dim value1 As Single

		Dim iMsg As Int32

		Dim frm As New frmSplitDS
		With frm

			orgDS = CType(lstDataSource.SelectedItem, modData.clsDataSource)
			.cDS = orgDS
			.cAppInfo = orgDS.cAppInfo
			.Setup()

			If .ShowDialog = Windows.Forms.DialogResult.OK Then
				OldCol = .cCol.aiColID
				' iAItoDS maps the chosen column's ID to its index in Data, which is indexed as
				' Data(column, row).
				OldAmt = orgDS.iAItoDS(OldCol)

				For Each val As modSplitDS.clsSplit In .lstValues.CheckedItems
					modSplitDS.CloneDS(orgDS, val)
				Next val
				' Each row goes to the first checked value that equals its split-column value;
				' rows matching no value are dropped. RowAmt is incremented before the write, so
				' each copied row lands one past the previous count.
				For x = 0 To orgDS.Data.GetUpperBound(1)
					For Each val As modSplitDS.clsSplit In .lstValues.CheckedItems
						If val.value = orgDS.Data(OldAmt, x) Then
							val.tmpDS.RowAmt += 1
							For y = 0 To orgDS.Data.GetUpperBound(0)
								val.tmpDS.Data(y, val.tmpDS.RowAmt) = orgDS.Data(y, x)
							Next y
							Exit For
						End If
					Next val
				Next x

				' The array grows by the number of checked values, and the clones fill the new
				' slots: with an upper bound of 4 and two values checked, they go into indexes 5
				' and 6.
				y = modData.cDataSource.GetUpperBound(0)
				ReDim Preserve modData.cDataSource(y + .lstValues.CheckedItems.Count)
				For Each val As modSplitDS.clsSplit In .lstValues.CheckedItems
					y += 1
					modData.cDataSource(y) = val.tmpDS
				Next val
			End If
		End With

		RefreshDS()

	End Sub

	''' <summary>
	''' Clears every point selection on the edit page, both the per-part selected points and the
	''' per-row flags of its data sources, and then forces a redraw and info refresh.
	''' </summary>
	Private Sub cmdSelectedNone_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdSelectedNone.Click

		Dim idDS As Int32
		Dim idRow As Int32

		For Each cPart As modPlotsy2.clsPart In edtPage.cParts
			ReDim cPart.cSelected(-1)
		Next cPart

		For Each cDS As modData.clsDataSource In edtPage.cDS
			For idRow = 0 To cDS.Selected.GetUpperBound(0)
				cDS.Selected(idRow) = 0
			Next idRow
		Next cDS

		edtPage.bRedrawRequired = True
		RefreshPage(edtPage)
		ShowInfo()

	End Sub

	Private Sub lstRowFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstRowFilter.SelectedIndexChanged
		' Edit and delete work on the selected filter, so they are enabled only when a row is
		' selected; -1 means none.
		cmdRowFilterEdit.Enabled = (lstRowFilter.SelectedIndex <> -1)
		cmdRowFilterDelete.Enabled = (lstRowFilter.SelectedIndex <> -1)
	End Sub

	''' <summary>
	''' Creates a graph template for a data source and applies it to every page. Index 0 of the
	''' template combo uses the selected data source. A higher index builds an empty data source
	''' carrying that template's cAppInfo. With no selection, or index 0 with no data loaded, only a
	''' warning is shown.
	''' </summary>
	Private Sub butNewGraphType_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butNewGraphType.Click

		Dim curDS As modData.clsDataSource
		Dim cNewGt As modGraph.clsGraphTemplate
		Dim idx As Int32

		curDS = Nothing

		If cmbGraphTemplate.SelectedIndex >= 1 Then
			curDS = New modData.clsDataSource()
			curDS.cAppInfo = DirectCast(cmbGraphTemplate.SelectedItem, modGraph.clsGraphTemplate).cAppInfo
		ElseIf cmbGraphTemplate.SelectedIndex = 0 Then
			If lstDataSource.SelectedItem IsNot Nothing Then

				curDS = DirectCast(lstDataSource.SelectedItem, modData.clsDataSource)

			End If
		End If

		If curDS Is Nothing Then
			AddMsg("You can't create a graph template untill a data has been loaded", eMsgTyp.warn)
		Else

			cNewGt = CreateGraphTemplate(curDS)

			If cNewGt IsNot Nothing Then
				For idx = 0 To cPages.GetUpperBound(0)
					cPages(idx).cGT = cNewGt
					' Clearing the y axes makes SetupScale rebuild them for the new template.
					ReDim cPages(idx).yAxis(-1)
					SetupScale(cPages(idx))
				Next idx
				setEditPage(cPages(0), False)
				tabs.SelectedTab = EditGraph(Me)
			End If
		End If

	End Sub

	Private Sub frmPlotsy2_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize

		' Arranging is skipped while minimized, when the form has no usable size; the restore
		' raises Resize again.
		If Me.WindowState <> FormWindowState.Minimized Then

			ArrangePanels(curDM)

		End If

	End Sub


	Private Sub chkOvOverlay_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkOvOverlay.CheckedChanged
		RedrawAll()
	End Sub


	''' <summary>
	''' Prints all pages on the printer chosen in the dialog. Orientation follows the layout, and
	''' equal width and height print portrait. The page handler is attached only for this Print call
	''' and removed afterwards, so repeated prints do not stack handlers.
	''' </summary>
	Private Sub tsbPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPrint.Click, tsmPrintGraph.Click

		Dim prnDoc As PrintDocument

		glbCurPrintPage = -1
		If diaPrint.ShowDialog = Windows.Forms.DialogResult.OK Then
			prnDoc = Me.docPrint
			With prnDoc
				If curLayout.PageWidth > curLayout.PageHeight Then
					.PrinterSettings.DefaultPageSettings.Landscape = True
					.DefaultPageSettings.Landscape = True
				Else
					.PrinterSettings.DefaultPageSettings.Landscape = False
					.DefaultPageSettings.Landscape = False
				End If
				.DocumentName = "PLOTSY"
				AddHandler .PrintPage, AddressOf pd_PrintPage
				.Print()
				RemoveHandler docPrint.PrintPage, AddressOf pd_PrintPage
			End With
		End If
	End Sub

	Private Sub tsbPrintPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPrintPreview.Click, tsmPrintPreview.Click

		Dim prnDoc As PrintDocument

		' Reset to -1 because pd_PrintPage increments the counter before using it.
		glbCurPrintPage = -1
		prnDoc = docPrint
		With prnDoc
			If curLayout.PageWidth > curLayout.PageHeight Then
				.PrinterSettings.DefaultPageSettings.Landscape = True
				.DefaultPageSettings.Landscape = True
			Else
				.PrinterSettings.DefaultPageSettings.Landscape = False
				.DefaultPageSettings.Landscape = False
			End If
			.DocumentName = "PLOTSY"
			AddHandler .PrintPage, AddressOf pd_PrintPage
		End With

		' The handler must stay attached for the whole dialog, since the preview renders the pages
		' while it is open.
		diaPrintPreview.ShowDialog()

		RemoveHandler docPrint.PrintPage, AddressOf pd_PrintPage

	End Sub

	''' <summary>
	''' Draws one page per call, advancing glbCurPrintPage, and tells the print system whether more
	''' pages follow.
	''' </summary>
	Private Sub pd_PrintPage(ByVal sender As Object, ByVal ev As PrintPageEventArgs)
		Dim newx As Single
		Dim newy As Single

		newx = 0
		newy = 0

		ev.Graphics.ResetTransform()
		' Printer graphics use hundredths of an inch by default, so a scale of 1/10 makes one
		' drawing unit a thousandth of an inch.
		ev.Graphics.PageScale = 1 / 10

		If docPrint.PrintController.IsPreview Then

		Else

			' Hard margins are in hundredths of an inch, so times 10 converts to drawing units; a
			' 0.25 inch margin (25) gives an offset of -250. Preview has no hard margin, so
			' preview uses zero offsets.
			newx = -ev.PageSettings.HardMarginX * 10
			newy = -ev.PageSettings.HardMarginY * 10

		End If

		For Each cPage As modGraph.clsPage In cPages
			' The cached print layout is cleared so the page layout is recalculated for this
			' printer's graphics.
			cPage.cGT.cLayCalcPrint = Nothing
			cPage.cGT.xoffset = newx
			cPage.cGT.yoffset = newy
		Next cPage

		glbCurPrintPage += 1

		' Pages are indexed from 0. With three pages (upper bound 2), calls 0 and 1 report more
		' pages and call 2 reports none. With no pages, 0 < -1 is false, nothing is drawn and
		' printing ends.
		ev.HasMorePages = glbCurPrintPage < cPages.GetUpperBound(0)

		If glbCurPrintPage <= cPages.GetUpperBound(0) Then
			RefreshCurrentPage(ev.Graphics, cPages(glbCurPrintPage))
			DrawSelected(ev.Graphics, cPages(glbCurPrintPage))
		End If

		If Not ev.HasMorePages Then
			' The counter resets after the last page, so a later print or preview re-render starts
			' from the first page.
			glbCurPrintPage = -1
		End If

	End Sub

	''' <summary>
	''' Writes the X and Y data values beside each selected point on the page. PixelInch is set to 1
	''' for the positioning calls and restored at the end. cLayCalcPrint must be set by the time
	''' this runs, because its txtscl is written with no null check.
	''' </summary>
	Private Sub DrawSelected(ByRef gr As Graphics, ByVal cPG As modGraph.clsPage)

		Dim dtInch As Single
		Dim col As modType.clsCalcLayout

		dtInch = cPG.PixelInch
		cPG.PixelInch = 1

		col = cPG.cGT.cLayCalcPrint

		col.txtscl = 1
		Dim scl As Single = col.txtscl
		Dim fnt As New Font(cPG.cGT.cLabelFont.fnt.FontFamily, cPG.cGT.cLabelFont.fnt.Size * scl, cPG.cGT.cLabelFont.fnt.Style)

		Dim defrec As New RectangleF()
		Dim px As Double = 50
		Dim br As New SolidBrush(cPG.cGT.cLabelColour.SolidColour)

		For Each cPart As modPlotsy2.clsPart In cPG.cParts
			For Each cSel As modGraph.clsSelected In cPart.cSelected
				defrec.X = calcX(col, cPG, cSel.cPoint.x, cPart.bOV, px)
				defrec.Y = calcY(col, cPG, cSel.cPoint.y, 0, cPart.bOV, px)
				' With PixelInch at 1, the marker box is (50 + 50) / 1 = 100 units wide and
				' equally tall, and the text starts 2 units right of it.
				defrec.Width = CSng((px + px) / cPG.PixelInch)
				defrec.Height = defrec.Width
				' Values are read from the point's own data source at its row, through iAItoDS for
				' the shared X column and the point Y column.
				Dim str As String = "X: " & cSel.cDS.Data(cSel.cDS.iAItoDS(cPG.cGT.cShareXaxisColumn.aiColID), cSel.rw).ToString & vbCrLf & "Y: " & cSel.cDS.Data(cSel.cDS.iAItoDS(cPG.cGT.cPointYaxisColumn.aiColID), cSel.rw).ToString
				gr.DrawString(str, fnt, br, defrec.Right + 2, defrec.Top)
			Next cSel
		Next cPart

		br.Dispose()
		fnt.Dispose()
		cPG.PixelInch = dtInch
	End Sub

	''' <summary>
	''' Recalculates the axes and draws the page onto the given graphics. A null graphics skips both
	''' steps.
	''' </summary>
	Private Function RefreshCurrentPage(ByRef gr As Graphics, ByVal cPG As modGraph.clsPage) As Boolean

		Dim bRedrawRequired As Boolean = False

		If Not gr Is Nothing Then

			CalcAxis(cPG)
			DrawPage(cPG, True, gr)

		End If

		Return bRedrawRequired

	End Function

	''' <summary>
	''' Dropping every cached layout forces all templates to recompute their sizes for the changed
	''' graph-only setting before the visible pages are resized and redrawn.
	''' </summary>
	Private Sub chkGraphOnly_Click(ByVal sender As Object, ByVal e As EventArgs) Handles chkGraphOnly.Click
		For Each cGT As modGraph.clsGraphTemplate In cGraphTemplate
			cGT.cLayCalcScreen = Nothing
			cGT.cLayCalcPrint = Nothing
			cGT.cLay = Nothing
		Next cGT
		For Each cPG As modGraph.clsPage In cPages
			cPG.bRedrawRequired = True
		Next cPG
		ResizeVisiblePages()
		RefreshVisiblePages()
	End Sub

	Private Sub cmbLabelColour_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbLabelColour.SelectedIndexChanged
		' Applies only while an edit graph exists and the info tab is visible; otherwise the
		' selection change leaves the graph untouched. Invalidate repaints the edit page's panel
		' with the new colour.
		If edtGraph IsNot Nothing AndAlso tabInfo.Visible Then
			edtGraph.sLabelColour = cmbLabelColour.Text
			edtGraph.cLabelColour = DirectCast(cmbLabelColour.SelectedItem, modPlotsy2.clsColor)
			edtPage.cPanel.pnl.Invalidate()
		End If
	End Sub

	Private Sub cmbLabelFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbLabelFont.SelectedIndexChanged
		If edtGraph IsNot Nothing AndAlso tabInfo.Visible Then
			edtGraph.sLabelFont = cmbLabelFont.Text
			edtGraph.cLabelFont = DirectCast(cmbLabelFont.SelectedItem(), modPlotsy2.clsFont)
			edtPage.cPanel.pnl.Invalidate()
		End If
	End Sub

	''' <summary>
	''' Opens graph, data source or template files, with the preselected filter taken from the
	''' sender's Tag plus one, so a Tag of 0 selects filter 1. The branch for each chosen file
	''' follows the dialog's final filter, and the last data source loaded is selected afterwards.
	''' </summary>
	Private Sub tsOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdLoadGraphTemplate.Click, butDSopen.Click, tsmOpenDataSource.Click, tsmOpenGraph.Click, tsmOpenGraphTemplate.Click

		Dim x As OpenFileDialog
		x = New OpenFileDialog()

		Dim cGT As modGraph.clsGraphTemplate = Nothing
		Dim cDS As modData.clsDataSource = Nothing

		Dim path As String
		Dim idx As Int32

		idx = cmbGraphTemplate.SelectedIndex

		x.Filter = "PLOTSY Graph (*.gph)|*.gph|" &
			"PLOTSY Data Source / Regime (*.tdt;*.rgm)|*.tdt;*.rgm|" &
			"PLOTSY Graph Template (*.grt)|*.grt"

		x.Multiselect = True

		' The sender's runtime type name decides which control type to cast to before reading its
		' Tag; any other sender falls back to the first filter.
		Select Case sender.GetType.ToString
			Case "System.Windows.Forms.ToolStripMenuItem"
				x.FilterIndex = System.Convert.ToInt16(CType(sender, ToolStripMenuItem).Tag) + 1
			Case "System.Windows.Forms.ToolStripButton"
				x.FilterIndex = System.Convert.ToInt16(CType(sender, ToolStripButton).Tag) + 1
			Case "System.Windows.Forms.Button"
				x.FilterIndex = System.Convert.ToInt16(CType(sender, Button).Tag) + 1
			Case Else
				x.FilterIndex = 1
		End Select


		x.InitialDirectory = pathLastUser

		If x.ShowDialog = Windows.Forms.DialogResult.OK Then

			For Each path In x.FileNames

				' idx is reused to split each path at its last separator, keeping the trailing
				' separator on the folder part.
				idx = path.LastIndexOf(IO.Path.DirectorySeparatorChar)

				' The registry is written only when the folder changes, and the new folder becomes
				' the next dialog's start.
				If pathLastUser <> path.Substring(0, idx + 1) Then
					pathLastUser = path.Substring(0, idx + 1)
					rgkPlotsy.SetValue("UserPath", pathLastUser)
				End If

				Select Case x.FilterIndex

					Case 1 ' *.gph

						' A .gph file is read twice, first as a data source and then as a graph
						' template tied to that source's cAppInfo. If the data fails to load, no
						' template is loaded and the combo selection is set to Nothing.
						cDS = LoadDataSource(path.Substring(0, idx + 1), path.Substring(idx + 1), lstDataSource, Nothing)
						If cDS IsNot Nothing Then
							cGT = LoadGraphTemplate(path.Substring(0, idx + 1), path.Substring(idx + 1), cDS.cAppInfo)
						End If
						cmbGraphTemplate.SelectedItem = cGT

					Case 2 ' *.tdt;*.rgm

						cDS = LoadDataSource(path.Substring(0, idx + 1), path.Substring(idx + 1), lstDataSource, Nothing)

					Case 3 ' *.grt

						cGT = LoadGraphTemplate(path.Substring(0, idx + 1), path.Substring(idx + 1), Nothing)
						cmbGraphTemplate.SelectedItem = cGT

				End Select

			Next path

		End If

		x.Dispose()

		RefreshDS()
		RefreshDSOV()
		ShowNav()

		If cDS IsNot Nothing Then
			If chkClearExisting.Checked Then
				lstDataSource.SelectedItems.Clear()
			End If
			lstDataSource.SelectedItem = cDS
		End If

	End Sub

	''' <summary>
	''' Applies the stacked flag to the selected entries of whichever list, columns or themes, is
	''' currently visible, then refreshes the list and the edit page. Nothing happens while the
	''' theme editor is hidden or no graph is being edited.
	''' </summary>
	Private Sub chkThemeStack_CheckedChanged(sender As Object, e As EventArgs) Handles chkThemeStack.CheckedChanged

		If grpThemeEdit.Visible AndAlso edtGraph IsNot Nothing Then

			If lstColumns.Visible Then
				For Each obj As modGraph.clsColumn In lstColumns.SelectedItems
					obj.cThemeStyle.bStacked = chkThemeStack.Checked
				Next obj
				lstColumns.Refresh()
			End If

			If lstTheme.Visible Then
				For Each obj As modType.clsTheme In lstTheme.SelectedItems
					obj.cThemeStyle.bStacked = chkThemeStack.Checked
				Next obj
				lstTheme.Refresh()
			End If

			RefreshEditPage()

		End If

	End Sub
	''' <summary>
	''' The same as the stacked handler, but it sets the filled flag.
	''' </summary>
	Private Sub chkThemeFill_CheckedChanged(sender As Object, e As EventArgs) Handles chkThemeFill.CheckedChanged

		If grpThemeEdit.Visible AndAlso edtGraph IsNot Nothing Then

			If lstColumns.Visible Then
				For Each obj As modGraph.clsColumn In lstColumns.SelectedItems
					obj.cThemeStyle.bFilled = chkThemeFill.Checked
				Next obj
				lstColumns.Refresh()
			End If

			If lstTheme.Visible Then
				For Each obj As modType.clsTheme In lstTheme.SelectedItems
					obj.cThemeStyle.bFilled = chkThemeFill.Checked
				Next obj
				lstTheme.Refresh()
			End If

			RefreshEditPage()

		End If

	End Sub

	Private Sub LoadScreenLayoutDefaults()

		Dim sValue As String


		' DisplayMode is saved as an Int32, so its text converts back with CInt to an eDisplayMode
		' value.
		sValue = rgkPlotsy.GetValue("DisplayMode", "").ToString
		' An empty value leaves the toolbar buttons as they are; a saved mode is set up as its
		' button's click does.
		If sValue = "" Then
		Else
			Select Case CInt(sValue)
				Case eDisplayMode.Full
					tsbArrange_Click(tsbSingle, EventArgs.Empty)
				Case eDisplayMode.Horizontal
					tsbArrange_Click(tsbHorz, EventArgs.Empty)
				Case eDisplayMode.Vertical
					tsbArrange_Click(tsbVert, EventArgs.Empty)
				Case eDisplayMode.Four
					tsbArrange_Click(tsbFour, EventArgs.Empty)
				Case eDisplayMode.custom
					tsbArrange_Click(tsbCustom, EventArgs.Empty)
			End Select

		End If


		sValue = rgkPlotsy.GetValue("Layout", "").ToString
		If sValue = "" Then
			sValue = "Normal"
		End If
		' FindStringExact returns -1 for a name missing from the combo, and that leaves the combo
		' with no selection.
		cmbLayout.SelectedIndex = cmbLayout.FindStringExact(sValue)

		' SetValue stores a Boolean as its text, so the saved value reads back as "True" or
		' "False"; Option Compare Text makes the comparison ignore case.
		chkGraphOnly.Checked = (rgkPlotsy.GetValue("GraphOnly", System.Boolean.FalseString).ToString = System.Boolean.TrueString)

	End Sub

	''' <summary>
	''' Saves the display mode, layout name and graph-only flag that LoadScreenLayoutDefaults reads
	''' back.
	''' </summary>
	Private Sub tsmSaveScreenLayoutDefaults_Click(sender As Object, e As EventArgs) Handles tsmSaveScreenLayoutDefaults.Click
		rgkPlotsy.SetValue("DisplayMode", System.Convert.ToInt32(curDM))
		rgkPlotsy.SetValue("Layout", cmbLayout.Text)
		rgkPlotsy.SetValue("GraphOnly", chkGraphOnly.Checked)
	End Sub

	Private Sub tsmHelpContents_Click(sender As Object, e As EventArgs) Handles tsmHelpContents.Click, tsbHelp.Click

		' Opens the help file named by the hlp provider at its contents page; the index item opens
		' the same file at its index.
		Help.ShowHelp(Me, hlp.HelpNamespace, HelpNavigator.TableOfContents)

	End Sub

	Private Sub tsmHelpIndex_Click(sender As Object, e As EventArgs) Handles tsmHelpIndex.Click

		Help.ShowHelp(Me, hlp.HelpNamespace, HelpNavigator.Index)

	End Sub

End Class
