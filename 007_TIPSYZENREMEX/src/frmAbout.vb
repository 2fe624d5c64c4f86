''' <summary>
''' Help, About: the program's name and version date.
''' </summary>
Public Class frmAbout

    Private Sub frmAbout_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        lblAbout.Text = AppNameFile & " " & VersionType & vbCrLf & VersionDate.ToString("MMMM d, yyyy")
    End Sub

End Class
