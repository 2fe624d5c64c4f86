' My Project/Resources.Designer.vb: the one resource the code
' reads (plotsy2_32, the Plotsy toolbar image), from My Project/Resources.resx.
Option Strict On
Option Explicit On

Namespace My.Resources

    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("TIPSY.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property plotsy2_32() As System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("plotsy2_32"), System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
