Partial Class frmTIPSY
    Inherits System.Windows.Forms.Form

End Class
