Public Class frmMsg
    Private Sub frmMsg_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Load messages in list
        lstMsg.Items.AddRange(cMessages)
    End Sub
    Private Sub cmdClear_Click(sender As Object, e As EventArgs) Handles cmdClear.Click
        ' Clear logs
        Call AddMsg("", eMsgTyp.info)
        ' Upper bound becomes -1, so DrawItem's guard then skips every index.
        ReDim cMessages(-1)
        lstMsg.Items.Clear()
    End Sub
    Private Sub lstMsg_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstMsg.DrawItem
        ' Draws message list items
        ' e - drawitem arguments
        Dim msg As clsMsg
        ' Text brush: white on the selection highlight, black otherwise.
        Dim back As Brush

        ' If invalid item
        If e.Index = -1 Then Exit Sub
        ' Keeps list indexes within cMessages.
        If e.Index > cMessages.GetUpperBound(0) Then Exit Sub

        ' Get message
        msg = cMessages(e.Index)

        ' If selected
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            ' Highlight
            back = Brushes.White
        Else
            ' Else black
            back = Brushes.Black
        End If
        ' Background first, so icon and text are drawn over it.
        e.DrawBackground()

        ' Draw message type icon
        e.Graphics.DrawImageUnscaled(frmTIPSY.imgMsg.Images(CInt(msg.typ) - 1), e.Bounds.X, e.Bounds.Y + 1)

        ' Draw item
        e.Graphics.DrawString(msg.msg, e.Font, back, e.Bounds.X + 18, e.Bounds.Y + 3)
        e.DrawFocusRectangle()

        ' Deallocate
        msg = Nothing

    End Sub
End Class
