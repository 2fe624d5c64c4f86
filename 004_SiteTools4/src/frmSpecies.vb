' Lists every entry of the shared cAllSpecies array in a ListView and lets the user edit a
' species' code, name, common flag and its four substitute slots, one for each regeneration and
' location pair. Each row's Tag holds that species' index in cAllSpecies, which is how every
' handler maps the selected row back to its species. Selecting a row fills the detail group
' through ShowSpecies. Clicking a slot link opens frmSpeciesCurve, writes the result into that
' slot, and rebuilds the row through UpdateSpecies, which reselects it and so redraws the details.
' chkCommon.Tag is non-Nothing while ShowSpecies sets the checkbox, so that change is not saved
' back.
Option Compare Text

Imports System.ComponentModel

Public Class frmSpecies

    Private Sub lsvSpecies_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles lsvSpecies.SelectedIndexChanged
        ShowSpecies()
    End Sub
    ''' <summary>
    ''' Starts empty and is filled on the first ShowSpecies call; entry i pairs with rgn(i) and
    ''' loc(i).
    ''' </summary>
    Dim lbl() As LinkLabel = {}
    ''' <summary>
    ''' Parallel to lbl and loc: index 0 is coast natural, 1 is interior natural, 2 is coast
    ''' planted, 3 is interior planted.
    ''' </summary>
    Dim rgn() As Integer = {0, 0, 1, 1}
    Dim loc() As Integer = {0, 1, 0, 1}

    Private Sub ShowSpecies()
        ' An empty array has an upper bound of -1, so this fills lbl only once.
        If lbl.GetUpperBound(0) = -1 Then lbl = {lblCstNat, lblIntNat, lblCstPla, lblIntPla}
        grpSpecies.Visible = lsvSpecies.SelectedItems.Count > 0
        ' Setting chkCommon.Checked below raises CheckedChanged, and this marker makes that
        ' handler skip the write-back.
        chkCommon.Tag = "updating"
        If lsvSpecies.SelectedItems.Count > 0 Then
            Dim lsvItmIdx As Integer = lsvSpecies.SelectedIndices(0)
            ' The Tag is the cAllSpecies index, not the row position.
            Dim spIdx As Integer = Convert.ToInt32(lsvSpecies.Items(lsvItmIdx).Tag)
            With cAllSpecies(spIdx)
                lblSpecCode.Text = .code
                lblSpecName.Text = .name


                For i As Integer = 0 To 3
                    With .cSpecCurve(rgn(i), loc(i))
                        lbl(i).Text = ""
                        If .cSpec IsNot Nothing Then lbl(i).Text &= .cSpec.code & " - " & .cSpec.name
                        If .cCurv IsNot Nothing Then lbl(i).Text &= vbNewLine & .cCurv.cidx.ToString & " - " & .cCurv.CurveName
                        ' A growth intercept curve is listed only when the species is not flagged
                        ' isDifferent.
                        If .cGI IsNot Nothing AndAlso Not cAllSpecies(spIdx).isDifferent Then lbl(i).Text &= vbNewLine & .cGI.cidx.ToString & " - " & .cGI.CurveName
                        ' Gives an empty slot clickable text, so the user can still open the
                        ' editor.
                        If lbl(i).Text = "" Then lbl(i).Text = "{Link to Site Index Species / Curve}"
                    End With
                Next
                chkCommon.Checked = .isCommon
                chkCoastInt.Checked = .bIntCst
                chkNatPlant.Checked = .bNatPla
                ' Called directly because CheckedChanged does not fire when the new values match
                ' the old ones.
                ShowCurves()
            End With
        End If
        chkCommon.Tag = Nothing
    End Sub

    ''' <summary>
    ''' Adds the name, then four slot columns in the order natural coast, natural interior, planted
    ''' coast, planted interior, then one growth intercept column per location. An empty slot shows
    ''' in gray the text it falls back to. Planted interior falls back to natural interior if that
    ''' slot has text. Every other empty slot shows natural coast. For example, if only natural
    ''' coast holds "X:1", all four columns read "X:1" and the last three are gray.
    ''' </summary>
    Private Sub UpdateSpeciesItem(ByVal lsvItm As ListViewItem, ByVal ASid As Integer)
        ' Without this the row style would override the gray colour given to single cells.
        lsvItm.UseItemStyleForSubItems = False
        lsvItm.Tag = ASid
        With cAllSpecies(ASid)
            Dim regn As eRegen
            Dim loc As eLocation
            lsvItm.SubItems.Add(.name)
            For regn = 0 To eRegen.Planted
                For loc = 0 To eLocation.Interior
                    If .cSpecCurve(regn, loc).textEntered = "" Then
                        If regn = eRegen.Planted AndAlso loc = eLocation.Interior AndAlso .cSpecCurve(eRegen.Natural, eLocation.Interior).textEntered <> "" Then
                            lsvItm.SubItems.Add(.cSpecCurve(eRegen.Natural, eLocation.Interior).textEntered, Color.Gray, lsvItm.BackColor, lsvItm.Font)
                        Else
                            lsvItm.SubItems.Add(.cSpecCurve(eRegen.Natural, eLocation.Coast).textEntered, Color.Gray, lsvItm.BackColor, lsvItm.Font)
                        End If
                    Else
                        lsvItm.SubItems.Add(.cSpecCurve(regn, loc).textEntered)
                    End If
                Next
            Next

            For loc = 0 To 1
                Dim s As String = ""
                ' The text stays empty for a species flagged isDifferent or for a slot without a
                ' growth intercept curve.
                If Not (.isDifferent Or .cSpecCurve(eRegen.Natural, loc).cGI Is Nothing) Then s &= .cSpecCurve(eRegen.Natural, loc).cSpec.code & " - " & .cSpecCurve(eRegen.Natural, loc).cGI.CurveName
                lsvItm.SubItems.Add(s)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Rebuilds every row from the array, so each row's Tag again equals its position.
    ''' </summary>
    Private Sub ShowAllSpecies()
        lsvSpecies.Items.Clear()
        For ASid As Integer = 0 To cAllSpecies.GetUpperBound(0)
            Dim lsvItm As New ListViewItem(cAllSpecies(ASid).code)
            UpdateSpeciesItem(lsvItm, ASid)
            lsvSpecies.Items.Add(lsvItm)
        Next
    End Sub

    Private Sub UpdateSpecies(ByVal lsvpos As Integer)
        ' Any edit made on this form clears this global flag.
        SpeciesAreSINDEX = False
        Dim ASid As Integer = Convert.ToInt32(lsvSpecies.Items(lsvpos).Tag)
        With cAllSpecies(ASid)
            Dim lsvItm As New ListViewItem(.code)
            UpdateSpeciesItem(lsvItm, ASid)
            ' Replaces the row rather than editing its cells, so the cells are rebuilt from the
            ' current data. Selecting it raises SelectedIndexChanged, which refreshes the detail
            ' group.
            lsvSpecies.Items(lsvpos) = lsvItm
            lsvItm.Selected = True
            lsvSpecies.Select()
        End With
    End Sub

    Private Sub frmSpecies_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Two designer columns are removed before the rows are filled.
        lsvSpecies.Columns.RemoveAt(lsvSpecies.Columns.Count - 1)
        lsvSpecies.Columns.RemoveAt(lsvSpecies.Columns.Count - 1)
        ShowAllSpecies()
    End Sub

    ''' <summary>
    ''' The coast natural label is never hidden and is renamed to fit the split in use. With neither
    ''' box checked, that one slot covers everything, shown as "All".
    ''' </summary>
    Private Sub ShowCurves()
        lblCP.Visible = chkNatPlant.Checked
        lblCstPla.Visible = chkNatPlant.Checked
        lblIN.Visible = chkCoastInt.Checked
        lblIntNat.Visible = chkCoastInt.Checked
        lblIP.Visible = chkNatPlant.Checked And chkCoastInt.Checked
        lblIntPla.Visible = chkNatPlant.Checked And chkCoastInt.Checked

        ' Interior labels keep their last text when only Natural/Planted is checked, but they are
        ' hidden then.
        If chkNatPlant.Checked And chkCoastInt.Checked Then
            lblCN.Text = "Coastal - Natural"
            lblCP.Text = "Coastal - Planted"
            lblIN.Text = "Interior - Natural"
            lblIP.Text = "Interior - Planted"
        ElseIf chkNatPlant.Checked Then
            lblCN.Text = "Natural"
            lblCP.Text = "Planted"
        ElseIf chkCoastInt.Checked Then
            lblCN.Text = "Coastal"
            lblIN.Text = "Interior"
        Else
            lblCN.Text = "All"
        End If
    End Sub

    Private Sub chkCoastInt_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkCoastInt.CheckedChanged
        ShowCurves()
    End Sub

    Private Sub chkNatPlant_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkNatPlant.CheckedChanged
        ShowCurves()
    End Sub


    ''' <summary>
    ''' Shared by the four slot links; the sender's position in lbl picks the regeneration and
    ''' location through rgn and loc.
    ''' </summary>
    Private Sub lblCstNat_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblCstNat.LinkClicked, lblIntNat.LinkClicked, lblCstPla.LinkClicked, lblIntPla.LinkClicked
        Dim idx As Integer = -1
        For i As Integer = 0 To lbl.GetUpperBound(0)
            If lbl(i) Is sender Then
                idx = i
                Exit For
            End If
        Next
        If idx <> -1 Then
            Dim lsvItmIdx As Integer = lsvSpecies.SelectedIndices(0)
            Dim spIdx As Integer = Convert.ToInt32(lsvSpecies.Items(lsvItmIdx).Tag)
            Dim sp As clsAllSpecies = cAllSpecies(spIdx)
            Dim scf As New frmSpeciesCurve
            scf.LoadSpecies()
            scf.lblRegen.Text = cRegen(rgn(idx)).sName
            scf.lblRegen.Tag = rgn(idx)
            scf.lblLocation.Text = cLocation(loc(idx)).sName
            scf.lblSpecies.Text = lblSpecCode.Text & " - " & lblSpecName.Text
            With sp.cSpecCurve(rgn(idx), loc(idx))
                ' The flag is raised while the dialog's controls are preset and lowered before the
                ' dialog is shown.
                scf.loading = True
                scf.cmbSpecies.SelectedItem = .cSpec
                ' An empty sCurve means the recommended curve, so the curve combo is locked.
                If .sCurve = "" Then
                    scf.chkRecommend.Checked = True
                    scf.cmbCurve.Enabled = False
                Else
                    scf.chkRecommend.Checked = False
                    scf.cmbCurve.Enabled = True
                End If
                scf.cmbCurve.SelectedItem = .cCurv
                If .sGICurve = "" Then
                    scf.chkRecommendGI.Checked = True
                    scf.cmbGICurve.Enabled = False
                Else
                    scf.chkRecommendGI.Checked = False
                    scf.cmbGICurve.Enabled = True
                    scf.cmbGICurve.SelectedItem = -1
                    ' The growth intercept combo holds clsGICurve wrappers, so the match is by
                    ' reference on their cCurve.
                    For i As Integer = 0 To scf.cmbGICurve.Items.Count - 1
                        If CType(scf.cmbGICurve.Items(i), clsGICurve).cCurve Is .cGI Then
                            scf.cmbGICurve.SelectedIndex = i
                            Exit For
                        End If
                    Next
                End If
                scf.loading = False
                If scf.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' Builds textEntered as species, curve and growth intercept parts joined by
                    ' ":", with recommended parts left empty. Example with code X: a recommended
                    ' curve and growth intercept 5 give "X::5". Both recommended give "X::", which
                    ' is trimmed to "X". textActual keeps every separator, so it stays "X::".
                    .cSpec = scf.cmbSpecies.SelectedItem
                    .sSpecies = .cSpec.code
                    .textEntered = .sSpecies
                    Dim gic As clsGICurve
                    .cCurv = scf.cmbCurve.SelectedItem
                    If scf.chkRecommend.Checked Then
                        .sCurve = ""
                        .textEntered &= ":"
                    Else
                        .sCurve = .cCurv.cidx.ToString
                        .textEntered &= ":" & .sCurve
                    End If
                    ' Becomes "-1" when the user opts out of the recommendation but picks no
                    ' curve, or when the species is isDifferent; otherwise it stays empty or holds
                    ' a curve index.
                    .sGICurve = ""
                    If scf.cmbGICurve.SelectedIndex = -1 Then
                        .cGI = Nothing
                        If Not scf.chkRecommendGI.Checked Then .sGICurve = "-1"
                    Else
                        gic = scf.cmbGICurve.SelectedItem
                        .cGI = gic.cCurve
                        If Not scf.chkRecommendGI.Checked Then
                            If gic.cCurve Is Nothing Or sp.isDifferent Then
                                .sGICurve = "-1"
                            Else
                                .sGICurve = gic.cCurve.cidx.ToString
                            End If
                        End If
                    End If
                    If scf.chkRecommendGI.Checked Then
                        .textEntered &= ":"
                    Else
                        .textEntered &= ":" & .sGICurve
                    End If
                    'Remove any trailing ":"
                    While .textEntered.EndsWith(":")
                        .textEntered = .textEntered.Substring(0, .textEntered.Length - 1)
                    End While
                    .textActual = .sSpecies & ":" & .sCurve & ":" & .sGICurve
                    UpdateSpecies(lsvItmIdx)
                End If
            End With
            ' A form shown with ShowDialog is not disposed on close, so it is released here.
            scf.Dispose()
        End If
    End Sub

    Private Sub cmdLoadDefaults_Click(sender As Object, e As System.EventArgs) Handles cmdLoadDefaults.Click
        ' The OK button is the default in this prompt.
        If MessageBox.Show("Reset all Species to the defaults from SIndex.  Any user created species will also be deleted!", "Reset Species", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation, MessageBoxDefaultButton.Button1) = Windows.Forms.DialogResult.OK Then
            ' Replaces the whole array, so the list is rebuilt from it.
            LoadAllSpeciesSIndex()
            ShowAllSpecies()
        End If
    End Sub

    Private Sub cmdCopy_Click(sender As Object, e As System.EventArgs) Handles cmdCopy.Click
        Clipboard.Clear()
        Clipboard.SetText(ListviewToText(lsvSpecies))
    End Sub

    Private Sub chkCommon_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkCommon.CheckedChanged
        ' Runs only on a user click, because ShowSpecies sets Tag while it loads the checkbox.
        If chkCommon.Tag Is Nothing Then
            Dim lsvItmIdx As Integer = lsvSpecies.SelectedIndices(0)
            Dim spIdx As Integer = Convert.ToInt32(lsvSpecies.Items(lsvItmIdx).Tag)
            cAllSpecies(spIdx).isCommon = chkCommon.Checked
            UpdateSpecies(lsvItmIdx)
        End If
    End Sub

    Private Sub lblSpecCode_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSpecCode.LinkClicked
        Dim tmp As String = ""
        tmp = InputBox("Enter the new Code for this Species.", "Change Species Code", lblSpecCode.Text)
        ' InputBox returns "" on Cancel, so an empty answer leaves the code unchanged.
        If tmp <> "" Then
            Dim lsvItmIdx As Integer = lsvSpecies.SelectedIndices(0)
            Dim spIdx As Integer = Convert.ToInt32(lsvSpecies.Items(lsvItmIdx).Tag)
            cAllSpecies(spIdx).code = tmp
            UpdateSpecies(lsvItmIdx)
        End If
    End Sub

    Private Sub lblSpecName_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles lblSpecName.LinkClicked
        Dim tmp As String = ""
        tmp = InputBox("Enter the new Name for this Species.", "Change Species Name", lblSpecName.Text)
        ' As with the code, an empty answer means Cancel and changes nothing.
        If tmp <> "" Then
            Dim lsvItmIdx As Integer = lsvSpecies.SelectedIndices(0)
            Dim spIdx As Integer = Convert.ToInt32(lsvSpecies.Items(lsvItmIdx).Tag)
            cAllSpecies(spIdx).name = tmp
            UpdateSpecies(lsvItmIdx)
        End If
    End Sub

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        Dim code As String = ""
        Dim spName As String = ""
        ' The trimmed code must be 1 to 5 characters and must not match an existing code. Each
        ' failure is reported through AddMsg and stops the add.
        code = InputBox("Enter the Species Code (1 to 5 characters) for the new species.", "Create New Species", "").Trim
        If code = "" Then
            AddMsg("Cancel adding species.", eMsgTyp.err)
            Exit Sub
        End If
        If code.Length > 5 Then
            AddMsg("Species code is too long.", eMsgTyp.err)
            Exit Sub
        End If
        For i As Integer = 0 To cAllSpecies.GetUpperBound(0)
            ' Passing False makes this match case-sensitive, so it ignores Option Compare Text.
            If String.Compare(code, cAllSpecies(i).code, False) = 0 Then
                AddMsg("The species code '" & code & "' already exists for: " & cAllSpecies(i).name, eMsgTyp.err)
                Exit Sub
            End If
        Next
        spName = InputBox("Enter the Species Name for the new species with code '" & code & "'.", "Create New Species", "").Trim
        If spName = "" Then
            AddMsg("Cancel adding species.", eMsgTyp.err)
            Exit Sub
        End If
        ' Appends at the end, so existing row Tags still point to the right species.
        Dim ASidx As Integer = cAllSpecies.GetUpperBound(0) + 1
        ReDim Preserve cAllSpecies(ASidx)
        cAllSpecies(ASidx) = New clsAllSpecies
        With cAllSpecies(ASidx)
            .code = code
            .name = spName
            .bIntCst = False
            .bNatPla = False
            Dim regn As eRegen
            Dim loc As eLocation
            ' Fills all four slots with blank entries, so UpdateSpeciesItem and ShowSpecies can
            ' read them without meeting Nothing.
            For regn = 0 To eRegen.Planted
                For loc = 0 To eLocation.Interior
                    .cSpecCurve(regn, loc) = New clsSpecCurve("", "", regn, loc)
                Next
            Next
            Dim lsvItm As New ListViewItem(.code)
            UpdateSpeciesItem(lsvItm, ASidx)
            lsvSpecies.Items.Add(lsvItm)
            ' Selecting the new row opens it in the detail group through SelectedIndexChanged.
            lsvItm.Selected = True
            lsvSpecies.Select()
        End With
    End Sub

    Private Sub formHelpButtonClicked(sender As Object, e As CancelEventArgs) Handles MyBase.HelpButtonClicked
        Hlp(Me, eHelpTopic.Species_Assignment_Species_Substitution, HelpNavigator.Topic)
        ' Cancelling stops the default help button behaviour, leaving only the topic opened by
        ' Hlp.
        e.Cancel = True
    End Sub

    Private Sub formKeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp
        ' F1 opens the same topic as the title bar help button.
        If e.KeyCode = Keys.F1 Then
            Hlp(Me, eHelpTopic.Species_Assignment_Species_Substitution, HelpNavigator.Topic)
            e.Handled = True
        End If
    End Sub
End Class
