' frmColOut.vb: the dialog for one batch output column; frmSiteTools.EditColumnOut fills its
' controls and reads them back on OK.
Public Class frmColOut

    Private Sub formHelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Hlp(Me, eHelpTopic.Batch_Edit_Output_Column, HelpNavigator.Topic)
        e.Cancel = True
    End Sub

End Class
