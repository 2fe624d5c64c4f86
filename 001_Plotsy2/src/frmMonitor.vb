''' <summary>
''' Keeps the shared cMonitor array of folder-monitor entries in step with the lsvMonitor list, one
''' row per entry in the same index order. Add and Edit run a frmMonitorFolder dialog and write its
''' cMon back only when it returns OK. Remove shifts the array down, and each change rebuilds the
''' list with ShowMonitor. The AllowCheck flag blocks tick changes except those this code makes, and
''' the OK button copies every tick into IsMonitoring.
''' </summary>
Public Class frmMonitor

    ''' <summary>
    ''' Read by the ItemCheck handler: while False, any tick change is undone, so only ShowMonitor
    ''' and the mouse-click handler, which set it True for a moment, can change ticks.
    ''' </summary>
    Dim AllowCheck As Boolean = False

    Private Sub cmdAdd_Click(sender As Object, e As EventArgs) Handles cmdAdd.Click
        'add folder to monitor list
        Dim frmMon As New frmMonitorFolder
        frmMon.cMon = New clsMonitor
        frmMon.SetupMonitor()
        frmMon.ShowMonitor()
        If frmMon.ShowDialog = Windows.Forms.DialogResult.OK Then
            'SaveMonitor in function
            frmMon.SaveMonitor()
            ' Grows the array by one and keeps its entries, so the new entry goes in the last
            ' slot; an upper bound of 2 becomes 3 and the entry lands at index 3.
            ReDim Preserve cMonitor(cMonitor.GetUpperBound(0) + 1)
            cMonitor(cMonitor.GetUpperBound(0)) = frmMon.cMon
            ShowMonitor()
        End If
        frmMon.Dispose()
    End Sub

    Private Sub frmMonitor_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ShowMonitor()
    End Sub


    Private Sub ShowMonitor()
        AllowCheck = True
        lsvMonitor.Items.Clear()
        For i As Integer = 0 To cMonitor.GetUpperBound(0)
            Dim tMon As clsMonitor = cMonitor(i)
            Dim itm As ListViewItem
            itm = New ListViewItem(tMon.Folder)
            itm.Tag = cMonitor(i)
            itm.SubItems.Add(tMon.Filter)
            If tMon.cInputTemplate Is Nothing Then
                itm.SubItems.Add("n/a")
            Else
                itm.SubItems.Add(tMon.cInputTemplate.TemplateName)
            End If

            itm.Checked = tMon.IsMonitoring
            lsvMonitor.Items.Add(itm)
            tMon = Nothing
        Next
        AllowCheck = False
    End Sub
    Private Sub cmdEdit_Click(sender As Object, e As EventArgs) Handles cmdEdit.Click

        'show details
        Dim frmMon As New frmMonitorFolder
        ' Uses the first selected row; Edit is enabled only while a row is selected.
        Dim index As Integer = lsvMonitor.SelectedIndices(0)
        frmMon.cMon = cMonitor(index).Clone

        frmMon.SetupMonitor()
        frmMon.ShowMonitor()
        If frmMon.ShowDialog = Windows.Forms.DialogResult.OK Then
            frmMon.SaveMonitor()
            ' cMonitor(index) is replaced only on OK, so a cancelled dialog leaves the stored
            ' entry as it was.
            cMonitor(index) = frmMon.cMon
            ShowMonitor()
        End If
        frmMon.Dispose()
    End Sub

    Private Sub lsvMonitor_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles lsvMonitor.ItemCheck
        If AllowCheck = False Then
            ' Setting the new state back to the current one cancels the tick change.
            e.NewValue = e.CurrentValue
        End If
    End Sub

    Private Sub lsvMonitor_MouseClick(sender As Object, e As MouseEventArgs) Handles lsvMonitor.MouseClick
        'catch mouse click with meaningful state to update it's monitor details
        If e.X < 15 Then
            'checking event
            For i As Integer = 0 To lsvMonitor.Items.Count - 1
                If e.Y >= lsvMonitor.GetItemRect(i).Top Then
                    If e.Y <= lsvMonitor.GetItemRect(i).Bottom Then
                        'position found
                        AllowCheck = True
                        If lsvMonitor.Items.Item(i).Checked Then
                            lsvMonitor.Items.Item(i).Checked = False
                        Else
                            lsvMonitor.Items.Item(i).Checked = True
                        End If
                        ' Row i stands for cMonitor(i) because ShowMonitor fills the list in array
                        ' order.
                        cMonitor(i).IsMonitoring = lsvMonitor.Items.Item(i).Checked
                        AllowCheck = False
                        Exit Sub
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub lsvMonitor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsvMonitor.SelectedIndexChanged
        cmdEdit.Enabled = lsvMonitor.SelectedItems.Count > 0
        cmdRemove.Enabled = lsvMonitor.SelectedItems.Count > 0
    End Sub

    Private Sub cmdRemove_Click(sender As Object, e As EventArgs) Handles cmdRemove.Click
        'remove from array
        Dim index As Integer = lsvMonitor.SelectedIndices(0) + 1
        For i As Integer = index To cMonitor.GetUpperBound(0)
            cMonitor(i - 1) = cMonitor(i)
        Next
        ReDim Preserve cMonitor(cMonitor.GetUpperBound(0) - 1)
        ShowMonitor()
    End Sub

    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        ' Mono raises no MouseClick on a ListView and ignores the ItemCheck revert, so the ticks
        ' are taken as shown.
        For i As Integer = 0 To lsvMonitor.Items.Count - 1
            ' Relies on row i and cMonitor(i) having the same order.
            cMonitor(i).IsMonitoring = lsvMonitor.Items.Item(i).Checked
        Next
    End Sub
End Class
