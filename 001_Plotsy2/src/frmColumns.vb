''' <summary>
''' A dialog that moves items between an available list (lstColumns) and a chosen list
''' (lstSelected), and lets the user reorder the chosen ones. In column mode the available list
''' comes from the column group picked in cmbGroup. In theme mode it comes from the lookup words or
''' the data values of column defThemeColID. eSelMode, cDS, curAppInfo and defThemeColID are read by
''' the refill routines, and every refill skips items already in lstSelected. OK and Cancel both
''' just close the form, so the result remains in lstSelected.
''' </summary>
Public Class frmColumns
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Selects which refill UpdateList runs; with none, UpdateList leaves the available list as it
    ''' is.
    ''' </summary>
    Friend eSelMode As Plotsy2.eSelMode = Plotsy2.eSelMode.none
    Friend cDS() As clsDataSource = {}
    Friend curAppInfo As clsAppInfo
    ''' <summary>
    ''' -1 means no theme column, and then showTheme only clears the list.
    ''' </summary>
    Friend defThemeColID As Integer = -1

    Private Sub cmd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmdOk.Click, cmdCancel.Click
        Me.Close()
    End Sub

    Friend Sub showTheme()
        Dim s As String
        lstColumns.Items.Clear()
        If defThemeColID <> -1 Then
            With curAppInfo
                ' Lookup fields offer their fixed word table; any other field offers the values
                ' actually present in the data.
                If .cLookup(defThemeColID).FieldType = eFieldType.lookup Then
                    For k As Integer = 0 To .cLookup(defThemeColID).Words.GetUpperBound(0)
                        s = .cLookup(defThemeColID).Words(k)
                        If Not lstColumns.Items.Contains(s) AndAlso _
                            Not lstSelected.Items.Contains(s) Then _
                            lstColumns.Items.Add(s)
                    Next k

                Else
                    ' Data is indexed (column, row), so dimension 1 runs over rows. Each value is
                    ' compared as its ToString text, so values 5, 5 and 7 across two sources yield
                    ' "5" and "7" once each.
                    For Each ds As clsDataSource In cDS
                        For j As Integer = 0 To ds.Data.GetUpperBound(1)
                            Dim d As String = ds.Data(defThemeColID, j).ToString
                            If Not lstColumns.Items.Contains(d) AndAlso _
                                Not lstSelected.Items.Contains(d) Then _
                                lstColumns.Items.Add(d)
                        Next j
                    Next ds
                End If
            End With
        End If
        EnableColumnButtons()
    End Sub

    Private Sub UpdateList()
        If eSelMode = Plotsy2.eSelMode.column Then
            showGroup()
        ElseIf eSelMode = Plotsy2.eSelMode.theme Then
            showTheme()
        End If
    End Sub

    Private Sub showGroup()
        lstColumns.Items.Clear()
        ' With no group chosen the available list stays empty.
        If cmbGroup.SelectedIndex = -1 Then Exit Sub
        Dim i As Integer

        With curAppInfo
            ' Custom groups draw on ViewColumns of the data sources that share curAppInfo. Several
            ' sources may list the same column, hence the check against lstColumns as well as
            ' lstSelected.
            If .cColGroup(cmbGroup.SelectedIndex).useTIPSYCustomColumns Then
                For igDS As Integer = 0 To cDS.GetUpperBound(0)
                    If cDS(igDS).cAppInfo Is curAppInfo Then
                        For Each k As Integer In cDS(igDS).ViewColumns
                            If Not lstSelected.Items.Contains(.cCol(k)) AndAlso _
                                Not lstColumns.Items.Contains(.cCol(k)) Then
                                lstColumns.Items.Add(.cCol(k))
                            End If
                        Next
                    End If
                Next
            Else
                ' Fixed groups list their ColID entries and check only lstSelected, not
                ' lstColumns.
                For i = 0 To .cColGroup(cmbGroup.SelectedIndex).ColID.GetUpperBound(0)
                    Dim k As Integer = .cColGroup(cmbGroup.SelectedIndex).ColID(i)
                    If Not lstSelected.Items.Contains(.cCol(k)) Then
                        lstColumns.Items.Add(.cCol(k))
                    End If
                Next
            End If
        End With

        EnableColumnButtons()

    End Sub

    Private Sub cmbGroup_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmbGroup.SelectedIndexChanged
        ' Read before the refill; a changed Checked value also raises chkSort_CheckedChanged,
        ' which refills the list too.
        chkSort.Checked = curAppInfo.cColGroup(cmbGroup.SelectedIndex).Sorted
        UpdateList()
    End Sub

    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmdAdd.Click
        For i As Integer = 0 To lstColumns.SelectedItems.Count - 1
            lstSelected.Items.Add(lstColumns.SelectedItems(i))
        Next
        ' Removing an item also drops it from SelectedItems, so walking backwards keeps the
        ' remaining indices valid.
        For i As Integer = lstColumns.SelectedItems.Count - 1 To 0 Step -1
            lstColumns.Items.Remove(lstColumns.SelectedItems(i))
        Next
        EnableColumnButtons()
    End Sub

    Private Sub cmdAddAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmdAddAll.Click
        For i As Integer = 0 To lstColumns.Items.Count - 1
            lstSelected.Items.Add(lstColumns.Items(i))
        Next
        lstColumns.Items.Clear()
        EnableColumnButtons()
    End Sub

    Private Sub cmdRemoveAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmdRemoveAll.Click
        ' Refilling rather than moving items back returns only those that belong to the current
        ' group or theme.
        lstSelected.Items.Clear()
        UpdateList()
    End Sub

    Private Sub cmdRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmdRemove.Click
        For i As Integer = lstSelected.SelectedItems.Count - 1 To 0 Step -1
            lstSelected.Items.Remove(lstSelected.SelectedItems(i))
        Next
        ' As with Remove All, a removed item reappears on the available side only if the current
        ' source lists it.
        UpdateList()
    End Sub

    Private Sub lstColumns_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        lstColumns.DoubleClick
        If lstColumns.SelectedIndex = -1 Then Exit Sub
        lstSelected.Items.Add(lstColumns.SelectedItem)
        lstColumns.Items.Remove(lstColumns.SelectedItem)
        EnableColumnButtons()
    End Sub

    Private Sub lstSelected_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        lstSelected.DoubleClick
        If lstSelected.SelectedIndex = -1 Then Exit Sub
        ' Unlike cmdRemove, a double-click moves the item straight across, whatever the current
        ' source.
        lstColumns.Items.Add(lstSelected.SelectedItem)
        lstSelected.Items.Remove(lstSelected.SelectedItem)
        EnableColumnButtons()
    End Sub

    Private Sub lstColumns_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        lstColumns.SelectedIndexChanged
        EnableColumnButtons()
    End Sub

    Private Sub EnableColumnButtons()
        cmdAdd.Enabled = lstColumns.SelectedIndex <> -1
        cmdAddAll.Enabled = lstColumns.Items.Count > 0
        cmdRemove.Enabled = lstSelected.SelectedIndex <> -1
        cmdRemoveAll.Enabled = lstSelected.Items.Count > 0
    End Sub

    Private Sub lstSelected_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        lstSelected.SelectedIndexChanged
        ' Count and -1 act as sentinels, so with nothing selected both Up and Down end up
        ' disabled. Example: 5 items with 0 and 3 selected gives lo=0, so Up is off, and hi=3<4,
        ' so Down is on.
        Dim loSelIndex As Integer = lstSelected.Items.Count
        Dim hiSelIndex As Integer = -1
        For i As Integer = 0 To lstSelected.SelectedIndices.Count - 1
            If lstSelected.SelectedIndices(i) > hiSelIndex Then
                hiSelIndex = lstSelected.SelectedIndices(i)
            End If
            If lstSelected.SelectedIndices(i) < loSelIndex Then
                loSelIndex = lstSelected.SelectedIndices(i)
            End If
        Next i
        cmdUp.Enabled = loSelIndex > 0 And loSelIndex <> lstSelected.Items.Count
        cmdDown.Enabled = hiSelIndex < lstSelected.Items.Count - 1 And hiSelIndex <> -1
        EnableColumnButtons()
    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmdUp.Click
        ' Items and indices are copied first because RemoveAt and Insert change the selection
        ' collections during the loop.
        Dim selectedColumns(lstSelected.SelectedIndices.Count - 1) As Object
        Dim selectedColumnIndices(lstSelected.SelectedIndices.Count - 1) As Integer
        For i As Integer = 0 To lstSelected.SelectedIndices.Count - 1
            selectedColumns(i) = lstSelected.SelectedItems(i)
            selectedColumnIndices(i) = lstSelected.SelectedIndices(i)
        Next
        ' Ascending order keeps a block intact: with 1 and 2 selected, item 1 goes to 0, then item
        ' 2 goes to 1. Up is disabled when index 0 is selected, so index-1 is never negative.
        For i As Integer = 0 To selectedColumnIndices.GetUpperBound(0) Step 1
            lstSelected.Items.RemoveAt(selectedColumnIndices(i))
            lstSelected.Items.Insert(selectedColumnIndices(i) - 1, selectedColumns(i))
            lstSelected.SelectedItems.Add(selectedColumns(i))
        Next
    End Sub

    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        cmdDown.Click
        Dim selectedColumns(lstSelected.SelectedIndices.Count - 1) As Object
        Dim selectedColumnIndices(lstSelected.SelectedIndices.Count - 1) As Integer
        For i As Integer = 0 To lstSelected.SelectedIndices.Count - 1
            selectedColumns(i) = lstSelected.SelectedItems(i)
            selectedColumnIndices(i) = lstSelected.SelectedIndices(i)
        Next
        ' Descending order is the mirror of cmdUp. Down is disabled when the last item is
        ' selected, so index+1 never exceeds the shortened list's count.
        For i As Integer = selectedColumnIndices.GetUpperBound(0) To 0 Step -1
            lstSelected.Items.RemoveAt(selectedColumnIndices(i))
            lstSelected.Items.Insert(selectedColumnIndices(i) + 1, selectedColumns(i))
            lstSelected.SelectedItems.Add(selectedColumns(i))
        Next
    End Sub

    Private Sub chkSort_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        chkSort.CheckedChanged
        ' Setting Sorted re-sorts the existing items, and the refill then adds new items in sorted
        ' order.
        lstColumns.Sorted = chkSort.Checked
        UpdateList()
    End Sub

End Class
