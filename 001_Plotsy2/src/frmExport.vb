''' <summary>
''' Enables the custom delimiter text box only while the Other delimiter option is checked.
''' </summary>
Public Class frmExport

    ''' <summary>
    ''' Shared by all four options, so picking any other option disables the box again.
    ''' </summary>
    Private Sub optDel_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDelTab.CheckedChanged, optDelComma.CheckedChanged, optDelOther.CheckedChanged, optDelSpace.CheckedChanged
        txtDelOther.Enabled = optDelOther.Checked
    End Sub
End Class
