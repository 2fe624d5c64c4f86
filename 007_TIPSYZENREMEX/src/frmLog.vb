''' <summary>
''' The status log: every line AddLog has put on the status label, shown when the label is clicked.
''' </summary>
Public Class frmLog

    Private Sub frmLog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        txtLog.Lines = StatusLog
        txtLog.SelectionStart = txtLog.TextLength
        txtLog.ScrollToCaret()
    End Sub

End Class
