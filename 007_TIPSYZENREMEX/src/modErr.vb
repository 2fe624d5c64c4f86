''' <summary>
''' Keeps an in-memory history of messages, each stamped with its type and the time it was added,
''' and shows the newest text on the main form's status strip.
''' </summary>
Module modErr
    '''' ERROR MESSAGE CODE ''''

    Friend cMessages As clsMsg() = {}
    Enum eMsgTyp
        info
        warn
        err
    End Enum

    Friend Sub AddMsg(MsgText As String, MsgTyp As eMsgTyp)
        '// Add blank line to messages.
        ReDim Preserve cMessages(cMessages.GetUpperBound(0) + 1)
        cMessages(cMessages.GetUpperBound(0)) = New clsMsg
        With cMessages(cMessages.GetUpperBound(0))
            .msg = MsgText
            .typ = MsgTyp
            .time = Now
            Select Case .typ
                Case eMsgTyp.info
                Case eMsgTyp.warn
                Case eMsgTyp.err

            End Select
        End With


        ' Ampersands are doubled so the label shows them literally rather than as mnemonic
        ' markers.
        frmZENREMEX.tooStatus.Text = MsgText.Replace("&", "&&")
    End Sub

    Public Class clsMsg
        Friend typ As eMsgTyp
        Friend msg As String
        Friend time As Date
        Friend blockID As Integer
        Friend formID As Integer


        Public Overrides Function ToString() As String
            Return msg
        End Function
    End Class

End Module
