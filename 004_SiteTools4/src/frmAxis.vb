''' <summary>
''' Dialog for editing one range item in one of three modes. SetValues must be called first: it
''' stores the item, picks a mode from the item's range and entry counts, and fills that mode's
''' inputs. Each option's CheckedChanged handler enables only its own inputs. On closing without
''' Cancel, the checked option's text is written back into the same item along with the matching
''' mode, so the caller sees the change on the item it passed in.
''' </summary>
Public Class frmAxis
    ''' <summary>
    ''' Set by SetValues and read in FormClosing; closing before SetValues leaves it Nothing.
    ''' </summary>
    Friend cRangeItem As modSiteTools.clsRangeItem

    Private Sub optNumber_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optNumber.CheckedChanged
        txtValues.Enabled = optNumber.Checked
        lblValuesEG.Enabled = optNumber.Checked
    End Sub

    Private Sub optRange_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optRange.CheckedChanged
        lblFrom.Enabled = optRange.Checked
        txtFrom.Enabled = optRange.Checked
        lblTo.Enabled = optRange.Checked
        txtTo.Enabled = optRange.Checked
        lblStep.Enabled = optRange.Checked
        txtStep.Enabled = optRange.Checked
    End Sub

    Private Sub optCustom_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optCustom.CheckedChanged
        txtCustom.Enabled = optCustom.Checked
        lblCustomEG.Enabled = optCustom.Checked
    End Sub

    Friend Sub SetValues(ByVal r As modSiteTools.clsRangeItem)
        cRangeItem = r

        Dim s As String = cRangeItem.ToString
        ' One range with one entry is shown as from/to/step fields, no ranges as a plain value
        ' list, and anything else as custom text.
        If cRangeItem.numRanges = 1 And cRangeItem.numEntries = 1 Then
            optRange.Checked = True
            ' Upper bound 2 gives three slots, which GetRange fills with from, to and step.
            Dim trange(2) As Double
            r.GetRange(cRangeItem.sText, trange)
            txtFrom.Text = trange(0).ToString
            txtTo.Text = trange(1).ToString
            txtStep.Text = trange(2).ToString
            txtFrom.Select()
        ElseIf cRangeItem.numRanges = 0 Then
            optNumber.Checked = True
            txtValues.Text = cRangeItem.ToString
            txtValues.Select()
        Else
            optCustom.Checked = True
            txtCustom.Select()
        End If
        ' Filled in every mode, so switching to Custom starts from the item's existing text.
        txtCustom.Text = cRangeItem.sText
    End Sub

    Friend Function GetValue() As String
        Return ""
    End Function

    Private Sub frmAxis_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Any result other than Cancel commits the edits.
        If Not DialogResult = Windows.Forms.DialogResult.Cancel Then
            If optRange.Checked Then
                cRangeItem.eMode = modSiteTools.eRangeMode.singlerange
                ' Rebuilds the range text, e.g. From 1, To 10, Step 2 gives "1-10:2".
                cRangeItem.SetValues(txtFrom.Text & "-" & txtTo.Text & ":" & txtStep.Text)
            ElseIf optNumber.Checked Then
                cRangeItem.SetValues(txtValues.Text)
                cRangeItem.eMode = modSiteTools.eRangeMode.values
            ElseIf optCustom.Checked Then
                cRangeItem.SetValues(txtCustom.Text)
                cRangeItem.eMode = modSiteTools.eRangeMode.custom
            End If
        End If

    End Sub

    Private Sub formHelpButtonClicked(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Hlp(Me, modSiteTools.eHelpTopic.Interactive_Add_Row_Column, HelpNavigator.Topic)
        ' Cancelling stops the default help-button behaviour after the topic opens.
        e.Cancel = True
    End Sub

    Private Sub formKeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' F1 opens the same help topic as the title-bar help button.
        If e.KeyCode = Keys.F1 Then
            Hlp(Me, modSiteTools.eHelpTopic.Interactive_Add_Row_Column, HelpNavigator.Topic)
            e.Handled = True
        End If
    End Sub


End Class
