''' <summary>
''' Dialog that shows the name entry only for the first column type and opens the batch-edit input
''' column help topic from the title-bar help button or F1.
''' </summary>
Public Class frmColIn

  Private Sub cmbType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbType.SelectedIndexChanged

    ' Index 0 is the only type that needs a name, and with no selection (-1) both controls stay
    ' hidden.
    lblName.Visible = (cmbType.SelectedIndex = 0)
    txtName.Visible = (cmbType.SelectedIndex = 0)

  End Sub

  Private Sub formHelpButtonClicked(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked

    Hlp(Me, eHelpTopic.Batch_Edit_Input_Column, HelpNavigator.Topic)
    ' Cancelling stops the standard question-mark cursor mode after the help topic is already
    ' open.
    e.Cancel = True

  End Sub

  Private Sub formKeyUp(sender As Object, e As KeyEventArgs) Handles Me.KeyUp
    If e.KeyCode = Keys.F1 Then
      Hlp(Me, eHelpTopic.Batch_Edit_Input_Column, HelpNavigator.Topic)
      e.Handled = True
    End If
  End Sub

  Private Sub frmColIn_Load(sender As Object, e As EventArgs) Handles Me.Load

  End Sub

End Class
