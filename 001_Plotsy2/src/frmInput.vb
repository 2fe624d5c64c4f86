' frmInput: the one-line input dialog (see frmInput.Designer.vb).
Public Class frmInput

End Class
