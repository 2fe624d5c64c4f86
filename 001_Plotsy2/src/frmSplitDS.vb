' A form where the user picks a column and gets a checked list of that column's split values,
' which SplitByCol and cSplit supply. OK is enabled only while at least one value is checked.
' Checks change only while AllowCheck is True, which the All/None buttons and clicks in the
' checkbox strip set around their own changes. Setup must run once cAppInfo is assigned.
Option Explicit On
Option Strict On

Public Class frmSplitDS
    ''' <summary>
    ''' Gate for check changes; while False, the ItemCheck handler puts every new value back to the
    ''' current one.
    ''' </summary>
    Dim AllowCheck As Boolean = False
    Friend cAppInfo As clsAppInfo
    Friend cDS As clsDataSource
    Friend cCol As clsCol
    Private Sub cmdAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAll.Click
        Dim i As Integer
        AllowCheck = True
        For i = 0 To lstValues.Items.Count - 1
            lstValues.SetItemChecked(i, True)
        Next i
        AllowCheck = False
    End Sub

    Private Sub cmdNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNone.Click
        Dim i As Integer
        AllowCheck = True
        For i = 0 To lstValues.Items.Count - 1
            lstValues.SetItemChecked(i, False)
        Next i
        AllowCheck = False
    End Sub

    Friend Sub Setup()
        cmbColumn.Items.Clear()
        cmbColumn.Items.AddRange(cAppInfo.cCol)
    End Sub

    Private Sub cmbColumn_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbColumn.SelectedIndexChanged
        AllowCheck = False
        lstValues.Items.Clear()
        cmdOk.Enabled = False
        ' The combo items come from cAppInfo.cCol in Setup, so each one casts to clsCol.
        cCol = CType(cmbColumn.SelectedItem, clsCol)
        SplitByCol(cAppInfo, cDS, cCol)
        lstValues.Items.AddRange(cSplit)
        lstValues.Visible = True
        cmdAll.Visible = True
        cmdNone.Visible = True
        AllowCheck = False
    End Sub

    Private Sub lstValues_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstValues.ItemCheck
        Dim cnt As Integer

        ' CheckedItems still holds the state from before this change, so the count is adjusted by
        ' the new value; for example, unchecking the only checked item gives 1 - 1 = 0 and
        ' disables OK.
        cnt = lstValues.CheckedItems.Count
        If AllowCheck Then
            If CInt(e.NewValue) = 0 Then cnt -= 1 Else cnt += 1
        End If
        cmdOk.Enabled = cnt > 0
    End Sub


    Private Sub lstConstraints_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstValues.ItemCheck
        If AllowCheck = False Then e.NewValue = e.CurrentValue
    End Sub

    Private Sub lstConstraints_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstValues.MouseClick
        Dim i As Integer
        ' Clicks within the left 15 pixels count as checkbox clicks; the row whose rectangle
        ' contains Y is toggled.
        If e.X < 15 Then
            For i = 0 To lstValues.Items.Count - 1
                If e.Y >= lstValues.GetItemRectangle(i).Top Then
                    If e.Y <= lstValues.GetItemRectangle(i).Bottom Then
                        AllowCheck = True
                        If lstValues.GetItemChecked(i) Then
                            lstValues.SetItemCheckState(i, CheckState.Unchecked)
                        Else
                            lstValues.SetItemCheckState(i, CheckState.Checked)
                        End If
                        AllowCheck = False
                        Exit Sub
                    End If
                End If
            Next i
        End If

    End Sub

    Private Sub frmSplitDS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub


End Class
