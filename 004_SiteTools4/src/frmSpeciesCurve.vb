' Lets the user pick a site species and then, for that species, one site-index curve and one
' growth-intercept (GI) curve. LoadSpecies fills the lists from shared arrays. Choosing a species
' runs ShowSpecies and ShowCurves, which sort the species' curve indices into the two lists and
' can preselect the recommended entries. The selection handlers keep the current curve in each
' notes button's Tag, and cmdNotes_Click reads it from there. The loading flag holds back
' automatic selection during setup.
Imports SiteTools4.modSINDEXspecies


Public Class frmSpeciesCurve
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' While True, ShowCurves and the two recommend handlers select nothing automatically. It is
    ''' Friend so the opening code can clear it once setup is done.
    ''' </summary>
    Friend loading As Boolean = True
    Const GIcurvesForSpeciesOnly As Boolean = True


''' <summary>
''' The GI list filled here is replaced as soon as ShowCurves runs for a species.
''' </summary>
Friend Sub LoadSpecies()

        cmbSpecies.Items.Clear()
        cmbSpecies.Items.AddRange(cSiteSpecies)


        cmbGICurve.Items.Clear()
        cmbGICurve.Items.AddRange(cGICurves)

    End Sub

    ''' <summary>
    ''' Shared by both notes buttons. Their Tag holds the clsCurve set by the selection handlers, so
    ''' a button with an empty Tag does nothing.
    ''' </summary>
    Private Sub cmdNotes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNotes.Click, cmdGINotes.Click
        Dim b As Button = CType(sender, Button)
        If b.Tag IsNot Nothing Then modSiteTools.ShowCurveNotes(CType(b.Tag, clsCurve))
    End Sub

    Private Sub cmbSpecies_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSpecies.SelectedIndexChanged
        ShowSpecies()
    End Sub

    Private Sub ShowSpecies()
        cmbCurve.Items.Clear()
        Dim sp As clsSiteSpecies = CType(cmbSpecies.SelectedItem, clsSiteSpecies)
        ShowCurves(sp, lblSpecies.Text)
        If chkRecommendGI.Checked Then cmbGICurve.SelectedItem = sp.GIcurve
    End Sub

    ''' <summary>
    ''' Rebuilds both lists. The GI list always starts with cGICurves(0), which is selected unless a
    ''' matching GI curve replaces it.
    ''' </summary>
    Private Sub ShowCurves(ByVal cSpec As clsSiteSpecies, ByVal code As String)
        Dim chk As Boolean = True
        Dim s As clsSiteSpecies = cSpec

        cmbCurve.Items.Clear()
        cmbGICurve.Items.Clear()
        cmbGICurve.Items.Add(cGICurves(0))
        cmbGICurve.SelectedItem = cGICurves(0)

        Dim id As Integer = -1
        ' A Tag of 0 on lblRegen picks the natural curve ID as the recommendation; any other value
        ' picks the plantation ID.
        If CShort(lblRegen.Tag) = 0 Then
            id = cSpec.NatCurveID
        Else
            id = cSpec.PlanCurveID
        End If
        ' Only the first word of the label is compared; for example, "AB xyz" gives "AB".
        code = code.Split(" "c)(0)

        For i As Integer = 0 To s.Curves.GetUpperBound(0)
            If cCurves(s.Curves(i)).siGI Then
                ' StartsWith means a curve whose species code is "ABC" also matches "AB". Each
                ' match adds the species' own GIcurve, not the loop's curve.
                If cSiteSpecies(cCurves(s.Curves(i)).SISpecIDX).code.StartsWith(code) Then
                    cmbGICurve.Items.Add(s.GIcurve)
                    If Not loading AndAlso (chkRecommendGI.Checked Or chk) Then
                        cmbGICurve.SelectedItem = s.GIcurve
                    End If
                End If
            Else
                cmbCurve.Items.Add(cCurves(s.Curves(i)))
                If s.Curves(i) = id Then
                    If Not loading AndAlso chkRecommend.Checked Then cmbCurve.SelectedItem = cCurves(s.Curves(i))
                End If
            End If
        Next

        ' This falls back to the recommended curve even when the recommend box is unchecked or
        ' loading is True.
        If cmbCurve.SelectedItem Is Nothing Then cmbCurve.SelectedItem = cCurves(id)

        s = Nothing
    End Sub

    Private Sub chkRecommend_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles chkRecommend.CheckedChanged
        If Not loading Then
            cmbCurve.Enabled = Not chkRecommend.Checked
            Dim s As clsSiteSpecies = CType(cmbSpecies.SelectedItem, clsSiteSpecies)
            If s IsNot Nothing Then
                ShowCurves(s, lblSpecies.Text)
            End If
        End If
    End Sub

    Private Sub chkRecommendGI_CheckedChanged(ByVal sender As System.Object, ByVal e As EventArgs) Handles chkRecommendGI.CheckedChanged
        If Not loading Then
            cmbGICurve.Enabled = Not chkRecommendGI.Checked
            Dim s As clsSiteSpecies = CType(cmbSpecies.SelectedItem, clsSiteSpecies)
            If s IsNot Nothing Then
                ShowCurves(s, lblSpecies.Text)
            End If

        End If
    End Sub

    Private Sub cmbCurve_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCurve.SelectedIndexChanged
        cmdNotes.Tag = cmbCurve.SelectedItem
    End Sub

    Private Sub cmbGICurve_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGICurve.SelectedIndexChanged
        If cmbGICurve.SelectedItem Is Nothing Then
            cmdGINotes.Tag = Nothing
        Else
            ' The GI entry wraps a clsCurve, so the notes button gets the inner curve.
            cmdGINotes.Tag = CType(cmbGICurve.SelectedItem, clsGICurve).cCurve
        End If
    End Sub

    Private Sub formHelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        modSiteTools.Hlp(Me, modSiteTools.eHelpTopic.Species_Assignment_Select_Curves, HelpNavigator.Topic)
        ' Cancelling stops the default help-button behaviour once the help topic has been opened.
        e.Cancel = True
    End Sub

    Private Sub formKeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            modSiteTools.Hlp(Me, modSiteTools.eHelpTopic.Species_Assignment_Select_Curves, HelpNavigator.Topic)
            e.Handled = True
        End If
    End Sub
End Class
