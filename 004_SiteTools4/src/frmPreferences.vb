''' <summary>
''' Opens the preferences help topic through Hlp when the title-bar help button is clicked or F1 is
''' released.
''' </summary>
Public Class frmPreferences

    Private Sub formHelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Hlp(Me, eHelpTopic.Getting_Started_Preferences, HelpNavigator.Topic)
        ' Cancelling stops WinForms from switching to its question-mark context-help cursor.
        e.Cancel = True
    End Sub
    Private Sub formKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.F1 Then
            Hlp(Me, eHelpTopic.Getting_Started_Preferences, HelpNavigator.Topic)
            e.Handled = True
        End If
    End Sub

End Class
