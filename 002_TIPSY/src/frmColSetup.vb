''' <summary>
''' Each option's checked state enables its own settings group, and the OK button stays disabled
''' until either option is checked.
''' </summary>
Public Class frmColSetup

    Private Sub optTIPSY4_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optTIPSY4.CheckedChanged
        grpTIPSY4.Enabled = optTIPSY4.Checked
        ' Both options are tested, so event order does not matter when the checked option changes.
        cmdOK.Enabled = optTIPSY4.Checked Or optTIPSY5.Checked
    End Sub

    Private Sub optTIPSY5_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles optTIPSY5.CheckedChanged
        grpTIPSY5.Enabled = optTIPSY5.Checked
        cmdOK.Enabled = optTIPSY4.Checked Or optTIPSY5.Checked
    End Sub

End Class
