' frmInput: missing from the first commit, written for this port (see frmInput.Designer.vb).
Public Class frmInput

End Class
