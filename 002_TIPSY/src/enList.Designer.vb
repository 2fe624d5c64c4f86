<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class enList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If gList IsNot Nothing Then gList.Dispose()
                If bList IsNot Nothing Then bList.Dispose()
                brushHighLight2.Dispose()
                If components IsNot Nothing Then components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.scrVert = New System.Windows.Forms.VScrollBar()
        Me.SuspendLayout()
        '
        'scrVert
        '
        Me.scrVert.Location = New System.Drawing.Point(97, 13)
        Me.scrVert.Name = "scrVert"
        Me.scrVert.Size = New System.Drawing.Size(24, 307)
        Me.scrVert.TabIndex = 7
        '
        'enList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.scrVert)
        Me.Name = "enList"
        Me.Size = New System.Drawing.Size(150, 405)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents scrVert As System.Windows.Forms.VScrollBar

End Class
