' Nests a small holder class in the form, pairing an axis string with a Double array.
Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    Public Class clsStack
        Friend axis As String
        ''' <summary>
        ''' Declared without bounds, so this stays Nothing until code dimensions it.
        ''' </summary>
        Friend lasty() As Double
    End Class


End Class ' frmPlotsy2
