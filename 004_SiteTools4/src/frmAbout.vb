' frmAbout.vb: shows the program name and version, the agency and the SINDEX library version.
Public Class frmAbout

    Private Sub frmAbout_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        lblProgram.Text = ProgName
        lblAgency.Text = MOFname
        lblSindex.Text = "Sindex Version: " & SIndexVersionNumber
    End Sub

End Class
