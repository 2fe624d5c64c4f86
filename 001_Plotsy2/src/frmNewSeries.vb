' Offers the application types held in cAppInfo plus a bar, line or point style, and proposes a
' series name that no entry in cGraphTemplate already uses. ShowAppInfo fills the list first;
' after that, each change to the list or a style button reruns UpdateName, which also enables or
' disables OK.
Option Compare Text

Public Class frmNewSeries

  Friend Sub ShowAppInfo(ByVal curAppInfo As clsAppInfo)
    Dim iIndex As Integer

    cmbAppType.Items.Clear()
    ' Starts at 1, so element 0 of cAppInfo is never offered.
    For iIndex = 1 To cAppInfo.GetUpperBound(0)
      cmbAppType.Items.Add(cAppInfo(iIndex))
    Next

    cmbAppType.SelectedItem = curAppInfo
    cmbAppType.Enabled = True
  End Sub

  Private Sub cmbAppType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAppType.SelectedIndexChanged
    UpdateName()
  End Sub

  Private Sub UpdateName()
    Dim bAllowOk As Boolean
    Dim iIndex As Integer
    Dim iTemplate As Integer
    Dim sName As String
    Dim sActualName As String
    Dim bNameConflict As Boolean

    bAllowOk = True
    ' A name is built only when Tag is empty; otherwise OK stays enabled and txtName is left as it
    ' is.
    If Me.Tag Is Nothing OrElse Me.Tag.ToString = "" Then
      If cmbAppType.SelectedItem Is Nothing Then
        bAllowOk = False
        txtName.Visible = False
      Else
        sName = cmbAppType.SelectedItem.ToString
        Select Case True
          Case (optBar.Checked) : sName &= " - Bar"
          Case (optLine.Checked) : sName &= " - Line"
          Case (optPoint.Checked) : sName &= " - Point"
          ' With no style checked, OK is disabled, but the name is still shown.
          Case Else : bAllowOk = False
        End Select

        sActualName = sName
        iIndex = -1
        ' If "X - Bar" and "X - Bar (1)" exist, the loop stops at "X - Bar (2)". The match ignores
        ' case.
        Do
          bNameConflict = False
          iIndex += 1

          If (iIndex > 0) Then
            sActualName = sName & " (" & iIndex.ToString("0") & ")"
          End If

          For iTemplate = 0 To cGraphTemplate.GetUpperBound(0)
            If String.Compare(cGraphTemplate(iTemplate).sName, sActualName, True) = 0 Then
              bNameConflict = True
              Exit For
            End If
          Next
        Loop While bNameConflict

        txtName.Visible = True
        txtName.Text = sActualName
      End If
    End If

    cmdOk.Enabled = bAllowOk
  End Sub

  Private Sub optType_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles optPoint.CheckedChanged, optLine.CheckedChanged, optBar.CheckedChanged
    UpdateName()
  End Sub
End Class
