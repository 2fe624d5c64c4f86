Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form
#Region "Designer"
#End Region
End Class
