' Fills the fertilizer-response panel and manages the import template's input columns. Selecting a
' response fills its code, type, BEC list, species and site-index list; selecting a site index
' fills its age/value table. The column editor keeps three views of the same columns in step:
' curImport.cTemplate.cColumns, the entPreview table and lstInputColumns, indexed alike. Most
' column edits act on EditColID and do nothing while it is -1. The input-file list, the column
' setup dialog and template save/load all work on the shared curImport.
Option Compare Text

Imports System.IO
Imports System.Text
Imports TIPSY.modStand
Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form

#Region "Fertilizer Responses"

    ''' <summary>
    ''' Copies one response into the panel controls. Where possible it keeps the site index the user
    ''' was looking at.
    ''' </summary>
    Private Sub ShowFertResp(ByVal cFR As clsFertilizationResponse)

        Me.txtFertRespCode.Text = cFR.sRespCode
        Me.lsvOAFresponse.Columns.Clear()

        ' The response type sets both the type combo and the header of the value column, so the
        ' table reads as either percent or cubic metres.
        Select Case cFR.eResponseType
            Case enumResponseType.PercentVolume
                Me.cmbFertRespType.SelectedIndex = 0
                Me.lsvFertResponseAt.Columns(1).Text = "Percent (%)"
            Case enumResponseType.AbsoluteVolume
                Me.cmbFertRespType.SelectedIndex = 1
                Me.lsvFertResponseAt.Columns(1).Text = "Volume (m³)"
        End Select

        ' Joins the BEC names with ", ", so three zones give "a, b, c" with no trailing separator.
        Dim sBEC As String
        sBEC = ""
        For Each newBEC As enumBEC In cFR.eBEC
            If sBEC <> "" Then sBEC = sBEC & ", "
            sBEC = sBEC & modTIPSY.sBEC(newBEC)
        Next
        Me.txtFertRespBEC.Text = sBEC

        Me.cmbFertRespSpecies.SelectedItem = cFR.cSiteIndexSpecies

        ' Overwrites the index set above with the enum's numeric value.
        Me.cmbFertRespType.SelectedIndex = cFR.eResponseType

        ' Reads the site index selected for the previous response before the list is replaced. 0.0
        ' means nothing was selected, so a selected site index of exactly 0 is not restored.
        Dim siprev = 0.0
        If Me.lstFertRespSI.SelectedItem IsNot Nothing Then siprev = DirectCast(Me.lstFertRespSI.SelectedItem, clsResponseSI).SiteIndex
        Me.lstFertRespSI.Items.Clear()
        Me.lstFertRespSI.Items.AddRange(cFR.cRespSI)
        If siprev <> 0.0 Then
            For Each cSI As clsResponseSI In cFR.cRespSI
                If cSI.SiteIndex = siprev Then
                    Me.lstFertRespSI.SelectedItem = cSI
                    Exit For
                End If
            Next
        End If
        ' Falls back to the last site index when the old one is absent from this response. With an
        ' empty list, Count - 1 is -1 and nothing is selected.
        If Me.lstFertRespSI.SelectedIndex = -1 Then
            Me.lstFertRespSI.SelectedIndex = Me.lstFertRespSI.Items.Count - 1
        End If
        Me.grpFertResp.Visible = True
    End Sub

    Private Sub lstFertResp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFertResp.SelectedIndexChanged
        ' The details and the graph are both refreshed from the same selected item, so they always
        ' show the same response.
        ShowFertResp(lstFertResp.SelectedItem)
        modGraph.updateGraphFert(bGraphFert, gGraphFert, pnlGraphFert, lstFertResp.SelectedItem, chkFertRespZoom.Checked)
    End Sub

    ''' <summary>
    ''' Owner-draws each site-index entry as a short coloured line followed by the value. The colour
    ''' is taken from brFertResp at the item's position.
    ''' </summary>
    Private Sub lstFertRespSI_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstFertRespSI.DrawItem
        Dim siBrush As Brush
        Dim SI As clsResponseSI
        SI = lstFertRespSI.Items(e.Index)
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            siBrush = SystemBrushes.HighlightText
        Else
            siBrush = SystemBrushes.WindowText
        End If
        e.DrawBackground()
        Dim Temppen As New Pen(brFertResp(e.Index), 2)
        ' Integer division puts the 2-pixel line at the vertical middle of the row, e.g. a
        ' 15-pixel row gives h = 7.
        Dim h As Integer = e.Bounds.Height \ 2
        ' The line spans 17 pixels and the text starts at X + 18, leaving one pixel between them.
        e.Graphics.DrawLine(Temppen, e.Bounds.X, e.Bounds.Y + h, e.Bounds.X + 17, e.Bounds.Y + h)
        e.Graphics.DrawString(SI.SiteIndex.ToString, e.Font, siBrush, e.Bounds.X + 18, e.Bounds.Y)
        e.DrawFocusRectangle()
        ' A pen is created for every draw call, so it is disposed here rather than kept.
        Temppen.Dispose()
    End Sub
    ''' <summary>
    ''' Lists each age and value pair of the selected site index in the response table, replacing
    ''' the previous rows.
    ''' </summary>
    Private Sub lstFertRespSI_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFertRespSI.SelectedValueChanged
        Dim cSI As clsResponseSI
        cSI = lstFertRespSI.SelectedItem
        Me.lsvFertResponseAt.Items.Clear()
        For Each cAt As clsResponseAt In cSI.cRespAt
            Dim newLVI As New ListViewItem(cAt.dAge.ToString)
            newLVI.SubItems.Add(cAt.dValue.ToString)
            Me.lsvFertResponseAt.Items.Add(newLVI)
        Next
    End Sub

    Private Sub chkFertRespZoom_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFertRespZoom.CheckedChanged
        ' Redraws the graph for the current response with the new zoom setting.
        modGraph.updateGraphFert(bGraphFert, gGraphFert, pnlGraphFert, lstFertResp.SelectedItem, chkFertRespZoom.Checked)
    End Sub

#End Region

    ''' <summary>
    ''' Creates the field list for a stand.
    ''' </summary>
    ''' <param name="NumSpecies">The number of species to store</param>
    ''' <param name="NumTU">The number of treatment units</param>
    Friend Function BuildStandFieldList(Optional NumSpecies As Integer = 5, Optional NumTU As Integer = 1) As clsFieldType()
        Dim Result As New List(Of clsFieldType)()
        Dim StandFields() As enumStandFields = {enumStandFields.readonlyName, enumStandFields.Mapsheet, enumStandFields.Polygon, enumStandFields.FeatureID, enumStandFields.OpeningID,
                                                enumStandFields.readonlyFileName, enumStandFields.readonlyRowNumber, enumStandFields.District, enumStandFields.Region,
                                                enumStandFields.Slope, enumStandFields.CstInt, enumStandFields.BEC, enumStandFields.BECsubzone, enumStandFields.BECvariant, enumStandFields.BECphase, enumStandFields.Projected_Year,
                                                enumStandFields.YearEstablished, enumStandFields.Age, enumStandFields.AreaHa, enumStandFields.SiteClass, enumStandFields.OAF1, enumStandFields.OAF2,
                                                enumStandFields.OAFarm, enumStandFields.OAFdsc, enumStandFields.OAFdsg, enumStandFields.Location}
        Return Result.ToArray

    End Function

    ''' <summary>
    ''' Deletes the selected column from the preview and from the template, then reselects a
    ''' neighbouring column.
    ''' </summary>
    Private Sub cmdColInRemove_Click(sender As Object, e As EventArgs) Handles cmdColInRemove.Click
        Dim id = Me.lstInputColumns.SelectedIndex
        If id <> -1 Then
            'remove from the preview
            entPreview.Columns.RemoveAt(id)
            entPreview.DrawTable()
            'remove from the raw column list
            For i = id + 1 To curImport.cTemplate.cColumns.GetUpperBound(0)
                curImport.cTemplate.cColumns(i - 1) = curImport.cTemplate.cColumns(i)
            Next i
            ' Drops the now duplicated last slot. Removing the only column leaves an empty array
            ' with upper bound -1.
            ReDim Preserve curImport.cTemplate.cColumns(curImport.cTemplate.cColumns.GetUpperBound(0) - 1)
            'fix the listbox
            Me.lstInputColumns.Items.Clear()
            Me.lstInputColumns.Items.AddRange(curImport.cTemplate.cColumns)
            ' Clamps the selection to the new end. Removing the last of four (id 3) selects index
            ' 2, and removing the only column gives -1, which clears the selection.
            If id > curImport.cTemplate.cColumns.GetUpperBound(0) Then id = curImport.cTemplate.cColumns.GetUpperBound(0)
            Me.lstInputColumns.SelectedIndex = id
        End If

    End Sub

    Private Sub lstInputColumns_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstInputColumns.SelectedIndexChanged
        ' SelectColumn gets -1 when nothing is selected. Remove is enabled only while a column is
        ' selected.
        Me.SelectColumn(Me.lstInputColumns.SelectedIndex)
        Me.cmdColInRemove.Enabled = (Me.lstInputColumns.SelectedIndex <> -1)
    End Sub

    Private Sub chkFixed_CheckedChanged(sender As Object, e As EventArgs) Handles chkFixed.CheckedChanged
        Me.entPreview.FixedWidth = Me.chkFixed.Checked
        Me.entPreview.Refresh()
    End Sub

    ''' <summary>
    ''' Clearing first leaves only the clicked column selected. Setting SelectedIndex then raises
    ''' the list's own event, which calls SelectColumn.
    ''' </summary>
    Private Sub entPreview_SelectedColumnChanged(sender As Object, ev As enTable.TableSelectionChangedArgs) Handles entPreview.SelectedColumnChanged
        Me.lstInputColumns.SelectedItems.Clear()
        Me.lstInputColumns.SelectedIndex = ev.ColID
    End Sub

    ''' <summary>
    ''' The close button and a click on the edit group both commit the edit before hiding the
    ''' editor.
    ''' </summary>
    Private Sub grpColumnEdit_Click(sender As Object, e As EventArgs) Handles cmdCloseInput.Click, grpColumnEdit.Click
        FinishEditColumn()
        HideEditColumn()
    End Sub


    ''' <summary>
    ''' Start and width share one handler. The end position is inclusive: from 5 with width 3 gives
    ''' iTo = 7, covering characters 5, 6 and 7.
    ''' </summary>
    Private Sub numFrom_ValueChanged(sender As Object, e As EventArgs) Handles numFrom.ValueChanged, numWidth.ValueChanged
        If EditColID <> -1 Then
            curImport.cTemplate.cColumns(EditColID).iFrom = CInt(Me.numFrom.Value)
            curImport.cTemplate.cColumns(EditColID).iTo = CInt(Me.numFrom.Value) + CInt(Me.numWidth.Value) - 1
            entPreview.Columns(EditColID).iCharFrom = curImport.cTemplate.cColumns(EditColID).iFrom
            entPreview.Columns(EditColID).iCharTo = curImport.cTemplate.cColumns(EditColID).iTo
            ' The preview scales the width by 150 per character, so a width of 3 draws as 450.
            entPreview.Columns(EditColID).iWidth = CInt(Me.numWidth.Value) * 150
            entPreview.UpdateColumn()
        End If
    End Sub

    Private Sub cmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbType.SelectedIndexChanged
        If EditColID <> -1 Then
            ' Assigns the chosen variable to the column. The preview name is cleared and the title
            ' is taken from the variable's name.
            curImport.cTemplate.cColumns(EditColID).cVarItem = Me.cmbType.SelectedItem
            entPreview.Columns(EditColID).sName = ""
            entPreview.Columns(EditColID).sTitle = curImport.cTemplate.cColumns(EditColID).cVarItem.sName
            entPreview.UpdateColumn()
            ' Re-adding the items makes the list show each column's new text. Reselecting
            ' EditColID raises SelectedIndexChanged again.
            Me.lstInputColumns.Items.Clear()
            Me.lstInputColumns.Items.AddRange(curImport.cTemplate.cColumns)
            Me.lstInputColumns.SelectedIndex = EditColID
        End If
    End Sub

    Private Sub numFirstLine_ValueChanged(sender As Object, e As EventArgs) Handles numFirstLine.ValueChanged
        ' Lines before this value are skipped in the preview. The Decimal from the spinner is
        ' converted implicitly.
        Me.entPreview.SkipRows = Me.numFirstLine.Value
        Me.entPreview.UpdateColumn()
    End Sub

    ''' <summary>
    ''' First step of a cascade from treatment unit to species to variable type. With no unit, both
    ''' lower combos are hidden.
    ''' </summary>
    Private Sub cmbTU_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbTU.SelectedIndexChanged
        If Me.cmbTU.SelectedItem Is Nothing Then
            Me.cmbSpecies.Visible = False
            Me.cmbType.Visible = False
            Exit Sub
        End If
        With CType(Me.cmbTU.SelectedItem, clsCategory)
            Me.cmbSpecies.Visible = True
            Me.cmbSpecies.Items.Clear()
            ' Only the species list is filled here. The type combo is filled once a species is
            ' chosen.
            Me.cmbSpecies.Items.AddRange(.cSubCaetgory)
        End With 'cTU
    End Sub

    Private Sub cmbSpecies_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbSpecies.SelectedIndexChanged
        If Me.cmbSpecies.SelectedItem Is Nothing Then
            Me.cmbType.Visible = False
            Exit Sub
        End If
        With CType(Me.cmbSpecies.SelectedItem, clsSubCategory)
            Me.cmbType.Visible = True
            Me.cmbType.Items.Clear()
            Me.cmbType.Items.AddRange(.cVarItems)
        End With 'cSubCats
    End Sub


    ''' <summary>
    ''' Copies the current import settings into the setup dialog. They are written back only if the
    ''' user confirms.
    ''' </summary>
    Private Sub cmdColumnSetup_Click(sender As Object, e As EventArgs) Handles cmdColumnSetup.Click
        Dim frmColSetup As New frmColSetup
        frmColSetup.cmbTU.SelectedIndex = 1
        frmColSetup.optTIPSY4.Checked = curImport.bTIPSY44
        frmColSetup.optTIPSY5.Checked = Not curImport.bTIPSY44
        ' When multiple treatment units are not allowed, the dialog is locked to one unit. That
        ' value is then stored back on OK.
        If cSettingItems(enumSettings.AllowMultipleTreatmentUnits).bVal Then
            frmColSetup.cmbTU.SelectedIndex = curImport.eTreatmentUnits
        Else
            frmColSetup.cmbTU.SelectedIndex = enumTU.tuOne
            frmColSetup.cmbTU.Enabled = False
        End If
        frmColSetup.cmbSiteIndex.SelectedIndex = curImport.eSiteIndex
        frmColSetup.chkWindThrow.Checked = curImport.bWindtrhow
        frmColSetup.chkVR.Checked = curImport.bVariableRetention
        frmColSetup.numFertilization.Value = curImport.iFertilization
        frmColSetup.chkGW.Checked = curImport.bStockHeighGenWorth
        frmColSetup.chkAgeHt.Checked = curImport.bSiteHeightAge
        frmColSetup.numSpecies.Value = curImport.maxSpecies

        If frmColSetup.ShowDialog = Windows.Forms.DialogResult.OK Then
            curImport.bTIPSY44 = frmColSetup.optTIPSY4.Checked
            curImport.eTreatmentUnits = frmColSetup.cmbTU.SelectedIndex
            curImport.eSiteIndex = frmColSetup.cmbSiteIndex.SelectedIndex
            curImport.bWindtrhow = frmColSetup.chkWindThrow.Checked
            curImport.bVariableRetention = frmColSetup.chkVR.Checked
            curImport.iFertilization = frmColSetup.numFertilization.Value
            curImport.bStockHeighGenWorth = frmColSetup.chkGW.Checked
            curImport.bSiteHeightAge = frmColSetup.chkAgeHt.Checked
            curImport.maxSpecies = frmColSetup.numSpecies.Value
            ' Runs after all settings are copied back, so the columns are rebuilt from the new
            ' values. In-use columns and the input column view are refreshed afterwards.
            Buildcolumns(curImport.eTreatmentUnits, curImport.eSiteIndex, curImport.maxSpecies, curImport.iFertilization, curImport.bShapeLabel)
            FindInUseColumns(Me.lstStands.cStands, False)
            SetupInCol()
        End If

    End Sub


    Private Sub cmdInputFilePreview_Click(sender As Object, e As EventArgs) Handles cmdInputFilePreview.Click
        If Me.lstInputFiles.SelectedItem Is Nothing Then Exit Sub
        ' The chosen file is stored in curImport first, because PreviewInputFile is given the
        ' whole import.
        curImport.cFilePreview = CType(Me.lstInputFiles.SelectedItem, clsImportFile)
        PreviewInputFile(curImport)
    End Sub

    Private Sub lstInputFiles_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstInputFiles.SelectedIndexChanged
        Me.cmdInputFilePreview.Enabled = (Me.lstInputFiles.SelectedIndex <> -1)
        Me.cmdInputFileRemove.Enabled = (Me.lstInputFiles.SelectedIndex <> -1)
    End Sub

    Private Sub cmdInputFileRemove_Click(sender As Object, e As EventArgs) Handles cmdInputFileRemove.Click
        If Me.lstInputFiles.SelectedItem Is Nothing Then Exit Sub
        ' Clears the preview reference if the removed file is the one being previewed.
        If Me.lstInputFiles.SelectedItem Is curImport.cFilePreview Then curImport.cFilePreview = Nothing
        Me.lstInputFiles.Items.Remove(Me.lstInputFiles.SelectedItem)
        ' Rebuilds cFiles from the list in list order. With no files left, ReDim to -1 gives an
        ' empty array.
        ReDim curImport.cFiles(Me.lstInputFiles.Items.Count - 1)
        For i = 0 To Me.lstInputFiles.Items.Count - 1
            curImport.cFiles(i) = CType(Me.lstInputFiles.Items(i), clsImportFile)
        Next i
        PreviewInputFile(curImport)
    End Sub

    Private Sub cmdInputFilesAdd_Click(sender As Object, e As EventArgs) Handles cmdInputFilesAdd.Click
        ' The import view is refreshed only when AddFiles returns a positive count.
        If AddFiles(curImport) > 0 Then ShowImport(curImport)
    End Sub

    Private Sub cmdTemplateSave_Click(sender As Object, e As EventArgs) Handles cmdTemplateSave.Click
        'get template file name
        Dim sd As New SaveFileDialog
        sd.Title = "Save Import Template"
        sd.DefaultExt = ".imp"
        sd.FileName = "Template"
        sd.Filter = "Import Template (*.imp)|*.imp|All Files (*.*)|*.*"
        sd.InitialDirectory = pathMyDocVELVERO
        sd.ValidateNames = True
        If sd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'Save it
            lblTemplateName.Text = IO.Path.GetFileName(sd.FileName)
            Dim sw As New StringBuilder()
            SaveImportTemplate(curImport, sw)
            ' The whole template is built in memory and written in one call, replacing any
            ' existing file of that name.
            File.WriteAllText(sd.FileName, sw.ToString())
        End If
        sd.Dispose()
    End Sub

    Private Sub chkProcess_CheckedChanged(sender As Object, e As EventArgs) Handles chkProcess.CheckedChanged
        If EditColID <> -1 Then
            curImport.cTemplate.cColumns(EditColID).bProcess = Me.chkProcess.Checked
            ' A column that is not processed is shown greyed in the preview.
            entPreview.Columns(EditColID).bGray = Not Me.chkProcess.Checked
            entPreview.UpdateColumn()
        End If
    End Sub

    Private Sub cmdTemplateLoad_Click(sender As Object, e As EventArgs) Handles cmdTemplateLoad.Click
        'get template file name
        Dim od As New OpenFileDialog
        od.Title = "Load Import Template"
        od.DefaultExt = ".imp"
        od.FileName = "Template"
        od.Filter = "Import Template (*.imp)|*.imp|All Files (*.*)|*.*"
        od.InitialDirectory = pathMyDocVELVERO
        od.ValidateNames = True
        If od.ShowDialog() = Windows.Forms.DialogResult.OK Then
            'Load the template
            LoadImportTemplate(File.ReadAllLines(od.FileName), curImport)
            ShowImport(curImport)

        End If
        od.Dispose()
    End Sub

    ''' <summary>
    ''' Mirrors a column created in the preview into the template at the same index, with an empty
    ''' name and the preview's character range.
    ''' </summary>
    Private Sub entPreview_ColumnAdded(sender As Object, ev As enTable.TableColumeAddedEventArgs) Handles entPreview.ColumnAdded
        ' ReDim Preserve sizes the array so ev.ColID is its last index, keeping earlier columns.
        ReDim Preserve curImport.cTemplate.cColumns(ev.ColID)
        curImport.cTemplate.cColumns(ev.ColID) = New clsColumn("", ev.ColID)
        curImport.cTemplate.cColumns(ev.ColID).iFrom = ev.cCol.iCharFrom
        curImport.cTemplate.cColumns(ev.ColID).iTo = ev.cCol.iCharTo
        Me.lstInputColumns.Items.Add(curImport.cTemplate.cColumns(ev.ColID))
        Me.lstInputColumns.SelectedItems.Clear()
        ' Selecting the new column raises the list's SelectedIndexChanged, which opens it through
        ' SelectColumn.
        Me.lstInputColumns.SelectedItem = curImport.cTemplate.cColumns(ev.ColID)
    End Sub

    ''' <summary>
    ''' Builds a solid brush and a pale background brush from each entry of clr.
    ''' </summary>
    Private Sub MakeStandColors()
        'We need colours matching the graph!
        Me.brDarkColour = New Brush(clr.GetUpperBound(0) + 1) {}
        Me.brLightGrounds = New Brush(clr.GetUpperBound(0) + 1) {}
        For i = 0 To clr.GetUpperBound(0)
            Dim c As New Color
            c = Color.FromArgb(clr(i))
            ' Alpha is forced to 255 whatever alpha clr holds.
            Me.brDarkColour(i + 1) = New SolidBrush(Color.FromArgb(255, c))
            ' Each channel becomes 192 plus a quarter of its value, which keeps it between 192 and
            ' 255. A red of 200 gives 242 and a red of 0 gives 192.
            Me.brLightGrounds(i + 1) = New SolidBrush(Color.FromArgb(255, 192 + (CInt(c.R) \ 4), 192 + (CInt(c.G) \ 4), 192 + (CInt(c.B) \ 4)))
        Next i
    End Sub
End Class
