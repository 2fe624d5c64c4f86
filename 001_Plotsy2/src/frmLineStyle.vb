''' <summary>
''' Previews a line style: changing the thickness or the dash-style selection redraws a horizontal
''' black line on a reused bitmap shown in the preview box, and OK and Cancel both simply close the
''' form.
''' </summary>
Public Class frmLineStyle

	Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
		Me.Close()
	End Sub

	Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub

	Dim b As Bitmap
	Dim g As Graphics

	Private Sub Preview()
		' Created once, sized to the preview box at first use.
		If (b Is Nothing) Then
			b = New Bitmap(Me.picPreview.Width, Me.picPreview.Height)
			g = Graphics.FromImage(b)
		End If

		g.Clear(Color.White)

		' With no style selected, the preview stays blank white.
		If Me.cmbLineStyle.SelectedIndex <> -1 Then
			Dim p As New Pen(Color.Black)
			Dim y As Single = CSng(Me.b.Height / 2)
			' Thickness is scaled by 100, so 0.02 gives a 2-pixel pen.
			p.Width = CSng(Me.numThickness.Value * 100)
			' The index is cast straight to DashStyle, so list order must follow the enum (0
			' Solid, 1 Dash, …).
			p.DashStyle = CType(Me.cmbLineStyle.SelectedIndex, Drawing2D.DashStyle)
			Me.g.DrawLine(p, 1, y, CSng(Me.b.Width - 3), y)
			p.Dispose()
		End If
		Me.picPreview.Image = b
	End Sub

	Private Sub numThickness_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles numThickness.ValueChanged
		Preview()
	End Sub

	Private Sub cmbLineStyle_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbLineStyle.SelectedIndexChanged
		Preview()
	End Sub
End Class
