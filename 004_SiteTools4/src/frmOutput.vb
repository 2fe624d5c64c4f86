' Sets up the batch output-filename options for a template and previews the resulting name. One
' user value is kept per output option in userVars, indexed by the option's enum value. Setup
' copies the template's values in and checks the saved option's radio button, and Save writes them
' back. Switching options or typing in the text box recomputes the preview through OutputFileName
' and shows its warning text in pink, or "none" in green when it returns none.
Option Compare Text

Public Class frmOutput
    Friend inputFilename As String = ""
    Friend eCurrentOpt As eOutputOption = eOutputOption.none
    ''' <summary>
    ''' Six slots, 0 to 5, one for each radio button; only four are ever loaded from or saved to the
    ''' template.
    ''' </summary>
    Friend userVars(5) As String
    Private opts() As RadioButton = {}

    Friend Sub Setup(ByVal cTemp As clsBatchTemplate)
        userVars(eOutputOption.customFilename) = cTemp.UserFilename
        userVars(eOutputOption.extension) = cTemp.UserExt
        userVars(eOutputOption.folder) = cTemp.UserFolder
        userVars(eOutputOption.custom) = cTemp.UserCustom
        eCurrentOpt = cTemp.OutputOption

        ' build array of radio buttons
        opts = New RadioButton() {optPrompt, optOverwrite, optFilename, optExtension, optFolder, optCustom}

        txtUserVar.Text = userVars(eCurrentOpt)
        ' Setting Checked raises opt_CheckedChanged, which positions the text box and fills in the
        ' preview labels.
        opts(eCurrentOpt).Checked = True
    End Sub

    Friend Sub Save(ByRef cTemp As clsBatchTemplate)
        cTemp.UserFilename = userVars(eOutputOption.customFilename)
        cTemp.UserExt = userVars(eOutputOption.extension)
        cTemp.UserFolder = userVars(eOutputOption.folder)
        cTemp.UserCustom = userVars(eOutputOption.custom)
        cTemp.OutputOption = eCurrentOpt
    End Sub

    Private Sub opt_CheckedChanged(sender As Object, e As EventArgs) Handles optCustom.CheckedChanged, optFilename.CheckedChanged, optFolder.CheckedChanged, optOverwrite.CheckedChanged, optExtension.CheckedChanged, optPrompt.CheckedChanged
        Dim opt As RadioButton = DirectCast(sender, RadioButton)
        ' The event also fires for the button being unchecked; only the newly checked one is
        ' handled.
        If opt.Checked Then
            ' Keeps the previous option's typed value, trimmed, before switching away.
            If eCurrentOpt <> eOutputOption.none Then userVars(eCurrentOpt) = txtUserVar.Text.Trim
            ' Each button's Tag holds its enum value as an integer.
            eCurrentOpt = CType(CInt(opt.Tag), eOutputOption)
            txtUserVar.Text = userVars(eCurrentOpt)
            txtUserVar.Top = opt.Top
            ' The text box appears only when the option's pattern contains a {user} placeholder.
            txtUserVar.Visible = sOutputPattern(eCurrentOpt).ToLower().Contains("{user}")
            If optExtension.Checked Then
                ' Normalizes the value and shows it in the text box, e.g. "txt" becomes ".txt" and
                ' "out" becomes "out\".
                If Not userVars(eCurrentOpt).StartsWith(".") Then userVars(eCurrentOpt) = "." & userVars(eCurrentOpt)
            ElseIf optFolder.Checked Then
                If Not userVars(eCurrentOpt).EndsWith("\") Then userVars(eCurrentOpt) &= "\"
            End If
            txtUserVar.Text = userVars(eCurrentOpt)
            Dim outfile As String = ""
            lblInput.Text = inputFilename
            lblOutput.Text = OutputFileName(inputFilename, sOutputPattern(eCurrentOpt), userVars(eCurrentOpt), outfile)
            If outfile = "" Then
                lblWarning.Text = "none"
                lblWarning.BackColor = Color.LightGreen
            Else
                lblWarning.Text = outfile
                lblWarning.BackColor = Color.LightPink
            End If
        End If
    End Sub

    Private Sub txtUserVar_TextChanged(sender As Object, e As EventArgs) Handles txtUserVar.TextChanged
        If eCurrentOpt <> eOutputOption.none Then
            ' Stored untrimmed here; trimming happens only when switching options.
            userVars(eCurrentOpt) = DirectCast(sender, TextBox).Text
            Dim outfile As String = ""
            lblOutput.Text = OutputFileName(inputFilename, sOutputPattern(eCurrentOpt), userVars(eCurrentOpt), outfile)
            If outfile = "" Then
                lblWarning.Text = "none"
                lblWarning.BackColor = Color.LightGreen
            Else
                lblWarning.Text = outfile
                lblWarning.BackColor = Color.LightPink
            End If
        End If
    End Sub

    Private Sub formHelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Hlp(Me, eHelpTopic.Batch_Output_filename, HelpNavigator.Topic)
        ' Cancel stops the form entering its "?" help-cursor mode after the topic opens.
        e.Cancel = True
    End Sub

    Private Sub formKeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            Hlp(Me, eHelpTopic.Batch_Output_filename, HelpNavigator.Topic)
            e.Handled = True
        End If
    End Sub
End Class
