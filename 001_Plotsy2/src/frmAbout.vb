' frmAbout: the About box (see frmAbout.Designer.vb).
Public Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Each label is filled from the assembly attributes every time the About box loads.
        With My.Application.Info
            lblTitle.Text = .Title
            lblVersion.Text = "Version " & .Version.ToString
            lblDescription.Text = .Description
            lblCopyright.Text = .Copyright
        End With
    End Sub

End Class
