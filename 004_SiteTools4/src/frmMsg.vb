' Lists the shared ST4.cMessages array in an owner-drawn list box, each row showing an icon chosen
' by message type and then its text. Drawing reads the array by row index, so clearing resets the
' array and the list items together; F1 and the help button both open the error-messages help
' topic.
Option Strict Off
Option Explicit On
Imports ST4 = SiteTools4.modSiteTools

Public Class frmMsg

  Private Sub frmMsg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    lstMsg.Items.AddRange(ST4.cMessages)
  End Sub

  Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
    ST4.AddMsg("", ST4.eMsgTyp.info)
    ' The array and the list items must be emptied together, because DrawItem looks up rows in
    ' cMessages by index.
    ST4.cMessages = New ST4.clsMsg() {}
    lstMsg.Items.Clear()
  End Sub

  Private Sub lstMsg_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstMsg.DrawItem
    ' An index of -1 means there is no item to draw, for example when the list is empty.
    If e.Index <> -1 Then
      Dim cMsg As ST4.clsMsg
      With ST4.cMessages(e.Index)
        cMsg = ST4.cMessages(e.Index)
        Dim vBrush As Brush

        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
          vBrush = Brushes.White
        Else
          vBrush = Brushes.Black
        End If

        'draw message icon and text
        e.DrawBackground()
        ' The message type's number is the image list index. The icon sits at the row's left edge,
        ' and the text starts 18 pixels to its right.
        e.Graphics.DrawImageUnscaled(My.Forms.frmSiteTools.imgMsg.Images(CInt(cMsg.typ)), e.Bounds.X, e.Bounds.Y + 1)
        e.Graphics.DrawString(cMsg.msg, e.Font, vBrush, e.Bounds.X + 18, e.Bounds.Y + 3)
        e.DrawFocusRectangle()

      End With
    End If
  End Sub

  Private Sub formHelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
    ST4.Hlp(Me, ST4.eHelpTopic.ErrorMessages, HelpNavigator.Topic)
    ' Cancelling stops the form's built-in help behaviour, since Hlp has already shown the topic.
    e.Cancel = True
  End Sub

  Private Sub formKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
    'On F1 press help button
    If e.KeyCode = Keys.F1 Then
      ST4.Hlp(Me, ST4.eHelpTopic.ErrorMessages, HelpNavigator.Topic)
      e.Handled = True
    End If
  End Sub

End Class
