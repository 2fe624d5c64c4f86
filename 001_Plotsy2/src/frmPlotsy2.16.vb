Partial Public Class frmPlotsy2
    Inherits System.Windows.Forms.Form

    Public Class clsStack
        Friend axis As String
        ''' <summary>
        ''' lasty is Nothing until it is sized with ReDim or assigned.
        ''' </summary>
        Friend lasty() As Double
    End Class

    Public Enum enumOverlay
        ''' <summary>
        ''' none is 0, so an unset enumOverlay field defaults to it.
        ''' </summary>
        none
        Opacity
        Palette
        Colour
        Style
    End Enum

End Class ' frmPlotsy2
