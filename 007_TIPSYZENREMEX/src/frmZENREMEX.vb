Option Compare Text

Public Class frmZENREMEX
    Inherits Windows.Forms.Form
    ' declare variables
    Private curRegimeID As Integer = (-1)
    Private curRegime As clsRegime = Nothing

    Private Sub tsbZENREMEX_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbZENREMEX.Click
        ' An empty array has upper bound -1.
        If cRGM.GetUpperBound(0) < 0 Then
            MessageBox.Show("There are no regimes loaded!  Either load a regime or send one using the " & _
                "ZENREMEX toolbar button in TIPSY.", "No Regimes to Transfer to ZENREMEX", MessageBoxButtons.OK, _
                MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        Else
            StoreNumValues()
            CreateDB()
        End If
    End Sub

    Private Sub frmZENREMEX_FormClosed(ByVal sender As Object, ByVal e As Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' This deletes every file with the regime extension in pathTemp, loaded or not.
        If OnExitDeleteTemp Then
            Dim fln, fls() As String
            fls = IO.Directory.GetFiles(pathTemp, "*" & ExtFileName(eFileType.Regime))
            For Each fln In fls
                IO.File.Delete(fln)
            Next
        End If
    End Sub

    Private Sub frmZENREMEX_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        SetPaths()                                  ' set paths based on user choice
        tsbZENREMEX.Enabled = pathCBMroot <> ""          ' can not run ZENREMEX unless they specify path to carbon budget model SIT
        AddGlobalVars()                             ' set the control ID numbers for reading/writing ZENREMEX variables
        LoadCBMdata()                               ' load ecozones, habitats, disturbance types, etc. from ZENREMEX database
        PopulateData()                              ' populates the combo/list boxes with loaded ZENREMEX data
        If OnLoadOpenFiles Then         ' the user chose to load old TIPSY-ZENREMEX temp files on open
            Dim fls As String() = IO.Directory.GetFiles(pathTemp, "*" & ExtFileName(eFileType.Regime))
            Dim fs As Integer
            For fs = 0 To fls.GetUpperBound(0)
                ' Only the file name is kept (under Mono the folder part need not be pathTemp's
                ' text).
                fls(fs) = IO.Path.GetFileName(fls(fs))
            Next
            ' The selection moves only when at least one file loaded, and that selection calls
            ' ShowRegime.
            If AddTempFiles(fls) > 0 Then lstRegime.SelectedIndex = lstRegime.Items.Count - 1
        End If
        UpdateButtons()                 ' quick call to disable/enable buttons as required based on the current status of the form
        Application.DoEvents()          ' send Windows any pending events
        ' The path is set only after existing temp files are loaded, so only files created from
        ' here on raise events.
        ' The watcher takes the path as the system writes it (under Mono MONO_IOMAP does not reach it).
        watchTemp.Path = pathTemp.Replace("\"c, IO.Path.DirectorySeparatorChar)       ' start to watch for any new TIPSY-ZENREMEX files
        watchTemp.EnableRaisingEvents = True
    End Sub

    Private Function AddTempFiles(ByVal files() As String) As Integer
        ' a number of temp files need to be opened and added to the control list
        Dim iTot As Integer = 0
        Dim fln As String
        Dim id As Integer
        For Each fln In files
            id = LoadRegimeFromTemp(pathTemp, fln)
            ' A negative id from LoadRegimeFromTemp means the file was not loaded, so it gets no
            ' list entry.
            If id >= 0 Then
                lstRegime.Items.Add(New clsLstItm(cRGM(id).sName, id.ToString("0")))
                iTot += 1
            End If
        Next
        Return iTot
    End Function

    Friend Sub PopulateData()
        ' populate comboboxes/listboxes with data
        cmbUNFCCC.Items.AddRange(GlobalVars(gidUNFCCC).lst)                         ' UNFCCC Land Class
        cmbSPU.Items.AddRange(GlobalVars(gidSPU).lst)                               ' Provinces - Ecozone combinations
        ' disturbance types
        cmbDistHistoric.Items.AddRange(GlobalVars(gidDistHistoric).lst)
        cmbDistRecent.Items.AddRange(GlobalVars(gidDistRecent).lst)
    End Sub

    Private Sub SetCombo(ByVal cmb As ComboBox, ByVal ID As String)
        ' set the value in the combobox
        For Each it As clsLstItm In cmb.Items
            ' Option Compare Text makes this id match case-insensitive. Every item in the combo
            ' must be a clsLstItm or the loop cast fails.
            If it.id = ID Then
                cmb.SelectedItem = it
                Exit Sub
            End If
        Next
        ' With no matching id the selection is cleared, which still raises SelectedIndexChanged.
        cmb.SelectedIndex = -1
    End Sub

    Private Sub tsbLoadRegime_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbLoadRegime.Click, tsmLoadRegime.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "Regime File (*" & ExtFileName(eFileType.Regime) & ")|*" & ExtFileName(eFileType.Regime)
        ofd.Multiselect = True 'allow multiple files to be selected
        ofd.FilterIndex = 1
        ofd.InitialDirectory = pathUser
        If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim iRes As Integer
            Dim sRes As String
            For Each file As String In ofd.FileNames
                ' load the regime file
                Dim i As Integer = file.LastIndexOf(IO.Path.DirectorySeparatorChar)
                ' i is the last separator, so the folder part keeps its trailing separator. For
                ' example, "C:\a\b.x" gives "C:\a\" and "b.x".
                iRes = LoadRegime(file.Substring(0, i + 1), file.Substring(i + 1))
                sRes = iRes.ToString("0")
                ' add the file name and raw curves ID number to the text
                If iRes >= 0 Then lstRegime.Items.Add(New clsLstItm(file.Substring(i + 1), sRes))
            Next
        End If
        ' select last regime
        lstRegime.SelectedIndex = lstRegime.Items.Count - 1
        ' clean up
        ofd.Dispose()
    End Sub

    Private Sub lstRegime_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstRegime.SelectedIndexChanged
        ShowRegime(lstRegime.SelectedIndex)
        UpdateButtons()
    End Sub

    Private Sub UpdateButtons()
        ' if there are no regimes selected, then hide all carbon information and disable the ZENREMEX button
        grpBase.Visible = (lstRegime.SelectedIndex <> -1)
        grpZENREMEX.Visible = (lstRegime.SelectedIndex <> -1)
        grpHeader.Visible = (lstRegime.SelectedIndex <> -1)
        tsbZENREMEX.Enabled = (lstRegime.SelectedIndex <> -1)
    End Sub

    Private Sub ShowRegime(ByVal ID As Integer)
        ' shows the base regime data in the interface
        StoreNumValues()
        curRegimeID = -1
        curRegime = Nothing

        ' if we have a selected regime
        If ID <> -1 Then
            SetCombo(cmbSPU, GetUserValue(cRGM(ID), gidSPU))
            SetCombo(cmbUNFCCC, GetUserValue(cRGM(ID), gidUNFCCC))
            SetCombo(cmbDistHistoric, GetUserValue(cRGM(ID), gidDistHistoric))
            SetCombo(cmbDistRecent, GetUserValue(cRGM(ID), gidDistRecent))
            Dim areaText As String = GetUserValue(cRGM(ID), gidArea)
            ' check if area is numeric prior to trying to convert it
            If IsNumeric(areaText) Then
                numArea.Value = Convert.ToDecimal(areaText)
            End If
            ' Non-numeric ages leave the controls as they are; Value throws outside 0 to 500.
            If IsNumeric(GetUserValue(cRGM(ID), gidAgeCurrent)) Then
                numAgeCurrent.Value = Convert.ToDecimal(GetUserValue(cRGM(ID), gidAgeCurrent))
            End If
            If IsNumeric(GetUserValue(cRGM(ID), gidAgeHarvest)) Then
                numAgeHarvest.Value = Convert.ToDecimal(GetUserValue(cRGM(ID), gidAgeHarvest))
            End If
            txtRegimeName.Text = cRGM(ID).sName
            txtHeader.Text = cRGM(ID).Header

            curRegime = cRGM(ID)
            curRegimeID = ID
        End If
    End Sub

    Private Sub timStatus_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles timStatus.Tick
        ShowStatus()
    End Sub

    ''' <summary>
    ''' SynchronizingObject is the form, so this runs on the UI thread and can touch the controls
    ''' directly. String.EndsWith is not affected by Option Compare Text, so the extension match is
    ''' case-sensitive.
    ''' </summary>
    Private Sub watchTemp_Created(ByVal sender As Object, ByVal e As System.IO.FileSystemEventArgs) Handles watchTemp.Created
        ' add file the temp folder, if it is one of ours...
        If e.Name.EndsWith(ExtFileName(eFileType.Regime)) Then
            If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
            Me.BringToFront()
            Dim fls(0) As String
            fls(0) = e.Name
            If AddTempFiles(fls) > 0 Then lstRegime.SelectedIndex = lstRegime.Items.Count - 1
        End If
    End Sub

    Private Sub tooStatus_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tooStatus.Click
        My.Forms.frmLog.ShowDialog()
    End Sub

    Private Sub cmbSPU_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbSPU.SelectedIndexChanged
        addRegimeValue(curRegime, gidSPU, cmbSPU.SelectedIndex)
    End Sub

    Private Sub cmbUNFCCC_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUNFCCC.SelectedIndexChanged
        addRegimeValue(curRegime, gidUNFCCC, cmbUNFCCC.SelectedIndex)
    End Sub

    Private Sub cmbDistHistoric_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbDistHistoric.SelectedIndexChanged
        addRegimeValue(curRegime, gidDistHistoric, cmbDistHistoric.SelectedIndex)
    End Sub

    Private Sub cmbDistRecent_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbDistRecent.SelectedIndexChanged
        addRegimeValue(curRegime, gidDistRecent, cmbDistRecent.SelectedIndex)
    End Sub

    Private Sub numAgeHarvest_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles numAgeHarvest.Leave
        ' Values are stored on Leave, and also before an export or a regime switch.
        addRegimeValue(curRegime, gidAgeHarvest, numAgeHarvest.Value.ToString("0"))
    End Sub

    Private Sub StoreNumValues()
        ' store the numeric values shown for the current regime
        If curRegime Is Nothing Then Exit Sub
        numAgeHarvest_Leave(Me, EventArgs.Empty)
        numArea_Leave(Me, EventArgs.Empty)
        numAgeCurrent_Leave(Me, EventArgs.Empty)
    End Sub

    Private Sub numArea_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles numArea.Leave
        ' "0.0" matches the control's single decimal place, so 12.3 is stored as "12.3".
        addRegimeValue(curRegime, gidArea, numArea.Value.ToString("0.0"))
    End Sub

    Private Sub numAgeCurrent_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles numAgeCurrent.Leave
        addRegimeValue(curRegime, gidAgeCurrent, numAgeCurrent.Value.ToString("0"))
    End Sub

    Private Sub tsmAbout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmAbout.Click
        My.Forms.frmAbout.ShowDialog()
    End Sub

    Private Sub txtRegimeName_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles txtRegimeName.Leave
        ' the user has changed the name of the file
        If curRegimeID <> -1 Then
            curRegime.sName = txtRegimeName.Text
            ' update the name in the listview
            CType(lstRegime.SelectedItem, modProgram.clsLstItm).text = curRegime.sName
            ' Clearing and resetting DisplayMember makes the ListBox redraw the renamed item's
            ' text.
            lstRegime.DisplayMember = Nothing
            lstRegime.DisplayMember = Me.ToString
        End If
    End Sub

    Private Sub tsmExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmExit.Click
        Me.Close()
    End Sub

    Private Sub tsmHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsmHelp.Click
        ' pathProg must end with a separator for this path to resolve.
        System.Diagnostics.Process.Start(pathProg & "TIPSY-ZENREMEX.pdf")
    End Sub
End Class
