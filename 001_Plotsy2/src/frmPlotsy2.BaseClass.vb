Partial Public Class frmPlotsy2
    Inherits Form

End Class
