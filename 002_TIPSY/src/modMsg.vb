''' <summary>
''' Keeps a running log of messages and shows the latest to the user. AddMsg appends to cMessages
''' and mirrors the text into the message window, when open, and into the status strip with a type
''' icon; ClearMsg blanks only the strip and keeps the log.
''' </summary>
Module modMsg
    Public Class clsMsg
        Friend blockID As Integer
        Friend msg As String
        Friend time As Date
        Friend typ As eMsgTyp
        Public Overrides Function toString() As String
            Return msg
        End Function
    End Class
    Public Enum eMsgTyp
        none
        info
        warn
        err
    End Enum
    Friend cMessages() As clsMsg = {}
    Friend Sub ClearMsg()
        frmTIPSY.tooStatus.Text = ""
        frmTIPSY.tooStatus.Image = Nothing
        System.Windows.Forms.Application.DoEvents()
    End Sub
    Friend Sub AddMsg(MsgText As String, MsgTyp As eMsgTyp)
        ' Grows by one slot per message and is never trimmed here.
        ReDim Preserve cMessages(cMessages.GetUpperBound(0) + 1)
        cMessages(cMessages.GetUpperBound(0)) = New clsMsg
        With cMessages(cMessages.GetUpperBound(0))
            .msg = MsgText
            .typ = MsgTyp
            .time = Now
            Select Case .typ
                Case eMsgTyp.none
                Case eMsgTyp.info
                Case eMsgTyp.info
            End Select
        End With
        If frmMsg IsNot Nothing Then
            frmMsg.lstMsg.Items.Add(MsgText)
            frmMsg.lstMsg.SelectedIndex = frmMsg.lstMsg.Items.Count - 1
        End If
        If frmTIPSY.tooStatus IsNot Nothing Then
            frmTIPSY.tooStatus.Text = MsgText
            If MsgTyp = eMsgTyp.none Then
                frmTIPSY.tooStatus.Image = Nothing
            Else
                ' Icon index is type minus one: info 0, warn 1, err 2.
                frmTIPSY.tooStatus.Image = frmTIPSY.imgMsg.Images(MsgTyp - 1)
            End If
            ' Lets the status strip repaint during long work.
            Application.DoEvents()
        End If

    End Sub

End Module
