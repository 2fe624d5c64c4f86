''' <summary>
''' Edits the shared display, sort and filter group arrays held in modDispSortFilt, where each group
''' holds an array of field entries. Choosing a radio button decides which array is listed and which
''' editor controls show, and it records that type in grpType.Tag, which the create and delete
''' handlers read later. Selecting a group fills lstColumns, and selecting a field loads it into the
''' editor and remembers it in curC. Column, value and operator edits are written into the selected
''' field as they happen. Width, format, numeric flag and operator are copied back by
''' SaveAnyColumnChanges when the selection moves, on OK, and before the file is written.
''' </summary>
Public Class frmDispSortFilt

    ''' <summary>
    ''' The field whose width, format and operator are still only in the editor controls; Nothing
    ''' means SaveAnyColumnChanges has nothing to copy back.
    ''' </summary>
    Private curC As modDispSortFilt.clsVELVEROField = Nothing


    ''' <summary>
    ''' CheckedChanged fires for the button losing the check as well as the one gaining it, so only
    ''' the newly checked button rebuilds the form.
    ''' </summary>
    Private Sub opt_CheckedChanged(sender As Object, e As EventArgs) Handles optFilter.CheckedChanged, optDisplay.CheckedChanged, optSort.CheckedChanged
        Dim opt As RadioButton = CType(sender, RadioButton)
        If opt.Checked Then
            cmbColumn.Visible = True
            lblColumn.Visible = True

            txtWidth.Visible = False
            lblWidth.Visible = False
            txtFormat.Visible = False
            lblFormat.Visible = False
            chkNumeric.Visible = False
            txtValue.Visible = False
            lblValue.Visible = False
            cmbOperation.Visible = False
            lblOperation.Visible = False

            ' Clearing the group selection raises lstGroups_SelectedIndexChanged, which saves the
            ' pending field and empties the column list before the other array is loaded.
            lstGroups.SelectedIndex = -1
            lstGroups.Items.Clear()
            lstColumns.SelectedIndex = -1
            lstColumns.Items.Clear()

            ' Tag starts as none, so if no caption matches, the create and delete handlers match
            ' no case and change nothing.
            grpType.Tag = modDispSortFilt.enumDisSortFilt.none
            ' The sender is identified by its caption, so the three buttons need different Text
            ' values.
            Select Case opt.Text
                Case optDisplay.Text
                    grpEdit.Text = "Edit Display"
                    grpType.Tag = modDispSortFilt.enumDisSortFilt.Display
                    lblGroups.Text = "Display"
                    txtWidth.Visible = True
                    lblWidth.Visible = True
                    txtFormat.Visible = True
                    lblFormat.Visible = True

                    lstGroups.Items.AddRange(modDispSortFilt.cDisplayTitle)
                Case optSort.Text
                    lblGroups.Text = "Sort"
                    grpType.Tag = modDispSortFilt.enumDisSortFilt.Sort
                    grpEdit.Text = "Edit Sort"
                    chkNumeric.Visible = True

                    lstGroups.Items.AddRange(modDispSortFilt.cDisplaySort)
                Case optFilter.Text
                    grpEdit.Text = "Edit Filter"
                    grpType.Tag = modDispSortFilt.enumDisSortFilt.Filter
                    lblGroups.Text = "Filter"
                    txtValue.Visible = True
                    lblValue.Visible = True
                    chkNumeric.Visible = True
                    cmbOperation.Visible = True
                    lblOperation.Visible = True

                    lstGroups.Items.AddRange(modDispSortFilt.cDisplayFilter)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Refills the operator list for the current numeric state and selects the entry whose text is
    ''' exactly val; FindStringExact gives -1 when absent, leaving nothing selected.
    ''' </summary>
    Private Sub showOperations(val As String)
        cmbOperation.Items.Clear()
        If chkNumeric.Checked Then
            cmbOperation.Items.AddRange(modDispSortFilt.sNumericOperator)
        Else
            cmbOperation.Items.AddRange(modDispSortFilt.sStringOperator)
        End If
        cmbOperation.SelectedIndex = cmbOperation.FindStringExact(val)
    End Sub

    ''' <summary>
    ''' Pending edits are saved before curC is cleared, so they land in the field that was being
    ''' edited and not in one from the new group.
    ''' </summary>
    Private Sub lstGroups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstGroups.SelectedIndexChanged
        cmdGroupDelete.Enabled = (lstGroups.SelectedIndex <> -1)
        SaveAnyColumnChanges()
        curC = Nothing
        lstColumns.SelectedIndex = -1
        lstColumns.Items.Clear()

        If lstGroups.SelectedIndex = -1 Then
            grpEdit.Visible = False
            Return
        End If
        Dim d As modDispSortFilt.clsDispSortFilt = lstGroups.SelectedItem
        txtName.Text = d.sName
        lstColumns.Items.AddRange(d.cFlds)
        grpEdit.Visible = True

    End Sub

    Private Sub lstColumns_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstColumns.SelectedIndexChanged
        SaveAnyColumnChanges()
        cmdItemDelete.Enabled = (lstColumns.SelectedIndex <> -1)
        If lstColumns.SelectedIndex = -1 Then
            grpEditItem.Visible = False
            Return
        End If
        Dim d As modDispSortFilt.clsVELVEROField = lstColumns.SelectedItem

        ' Lists every column ID of the current view and selects the field's own ID. If that ID is
        ' not in the view it is appended, so it still shows: curViewIDs {3, 7} with iID 0 gives
        ' items 3, 7, 0 with index 2 selected.
        cmbColumn.Items.Clear()
        For i As Integer = 0 To modTIPSY.curViewIDs.GetUpperBound(0)
            cmbColumn.Items.Add(modTIPSY.curViewIDs(i))
            If modTIPSY.curViewIDs(i) = d.iID Then
                cmbColumn.SelectedIndex = cmbColumn.Items.Count - 1
            End If
        Next i
        If cmbColumn.SelectedIndex = -1 Then
            cmbColumn.Items.Add(d.iID)
            cmbColumn.SelectedIndex = cmbColumn.Items.Count - 1
        End If

        Select Case d.eDisSortFilt
            Case modDispSortFilt.enumDisSortFilt.Display
                ' A width of zero or less shows as "[auto]", which fails TryParse in
                ' SaveAnyColumnChanges and is stored back as -1.
                If d.iWidth > 0 Then
                    txtWidth.Text = d.iWidth.ToString
                Else
                    txtWidth.Text = "[auto]"
                End If
                txtFormat.Text = d.sFormat
            Case modDispSortFilt.enumDisSortFilt.Filter, modDispSortFilt.enumDisSortFilt.Sort
                ' The operator enum value is used as an index into the name array, so enum order
                ' must match array order; the saving code stores SelectedIndex back the same way.
                chkNumeric.Checked = d.isNumeric
                If d.isNumeric Then
                    showOperations(modDispSortFilt.sNumericOperator(d.eNumericOperator))
                Else
                    showOperations(modDispSortFilt.sStringOperator(d.eStringOperator))
                End If
                If d.eDisSortFilt = modDispSortFilt.enumDisSortFilt.Filter Then txtValue.Text = d.sVal
        End Select
        ' curC is set only after the controls hold this field's values, so the save at the top of
        ' this handler wrote the previous field and not a half-loaded one.
        curC = d
        grpEditItem.Visible = True
    End Sub

    ''' <summary>
    ''' Click is used rather than CheckedChanged so that setting Checked while loading a field does
    ''' not run this; the flag is stored at once and the list is refilled with the stored operator
    ''' for the new mode.
    ''' </summary>
    Private Sub chkNumeric_Click(sender As Object, e As EventArgs) Handles chkNumeric.Click
        Dim d As modDispSortFilt.clsVELVEROField = lstColumns.SelectedItem
        d.isNumeric = chkNumeric.Checked
        If d.isNumeric Then
            showOperations(modDispSortFilt.sNumericOperator(d.eNumericOperator))
        Else
            showOperations(modDispSortFilt.sStringOperator(d.eStringOperator))
        End If
        lstColumns.Refresh()
    End Sub

    Private Sub cmdItemCreate_Click(sender As Object, e As EventArgs) Handles cmdItemCreate.Click
        ' A group must be selected. The array grows by one, so two fields (upper bound 1) become
        ' three with the new one at index 2.
        Dim d As New modDispSortFilt.clsVELVEROField(0, -1)

        Dim cD As modDispSortFilt.clsDispSortFilt = lstGroups.SelectedItem
        ReDim Preserve cD.cFlds(cD.cFlds.GetUpperBound(0) + 1)
        cD.cFlds(cD.cFlds.GetUpperBound(0)) = d
        lstColumns.Items.Add(d)
        ' Selecting the new entry loads it into the editor through
        ' lstColumns_SelectedIndexChanged.
        lstColumns.SelectedIndex = lstColumns.Items.Count - 1
    End Sub

    Private Sub cmbColumn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbColumn.SelectedIndexChanged
        If lstColumns.SelectedItem IsNot Nothing Then
            ' Convert is used because the combo items are stored as objects; the list is redrawn
            ' because its text comes from the field's ToString.
            CType(lstColumns.SelectedItem, modDispSortFilt.clsVELVEROField).iID = Convert.ToInt32(cmbColumn.Items(cmbColumn.SelectedIndex))
            lstColumns.Refresh()
        End If
    End Sub

    Private Sub txtValue_TextChanged(sender As Object, e As EventArgs) Handles txtValue.TextChanged
        If lstColumns.SelectedItem IsNot Nothing Then
            CType(lstColumns.SelectedItem, modDispSortFilt.clsVELVEROField).sVal = txtValue.Text
            lstColumns.Refresh()
        End If
    End Sub

    Private Sub cmbOperation_SelectedValueChanged(sender As Object, e As EventArgs) Handles cmbOperation.SelectedValueChanged
        If lstColumns.SelectedItem IsNot Nothing Then
            Dim f As modDispSortFilt.clsVELVEROField = lstColumns.SelectedItem
            If f.isNumeric Then
                ' SelectedIndex becomes the operator value directly, and it is -1 when nothing is
                ' selected.
                f.eNumericOperator = cmbOperation.SelectedIndex
            Else
                f.eStringOperator = cmbOperation.SelectedIndex
            End If
            lstColumns.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Adds a group named "New" to the module array that matches the current type, rebuilds the
    ''' list from that array and selects the new entry, which loads it for editing.
    ''' </summary>
    Private Sub cmdGroupCreate_Click(sender As Object, e As EventArgs) Handles cmdGroupCreate.Click
        Dim d As New modDispSortFilt.clsDispSortFilt
        d.eDisSortFilt = grpType.Tag
        d.sName = "New"
        lstGroups.Items.Clear()
        Select Case CType(grpType.Tag, modDispSortFilt.enumDisSortFilt)
            Case modDispSortFilt.enumDisSortFilt.Display
                ReDim Preserve modDispSortFilt.cDisplayTitle(modDispSortFilt.cDisplayTitle.GetUpperBound(0) + 1)
                modDispSortFilt.cDisplayTitle(modDispSortFilt.cDisplayTitle.GetUpperBound(0)) = d
                lstGroups.Items.AddRange(modDispSortFilt.cDisplayTitle)
            Case modDispSortFilt.enumDisSortFilt.Sort
                ReDim Preserve modDispSortFilt.cDisplaySort(modDispSortFilt.cDisplaySort.GetUpperBound(0) + 1)
                modDispSortFilt.cDisplaySort(modDispSortFilt.cDisplaySort.GetUpperBound(0)) = d
                lstGroups.Items.AddRange(modDispSortFilt.cDisplaySort)
            Case modDispSortFilt.enumDisSortFilt.Filter
                ReDim Preserve modDispSortFilt.cDisplayFilter(modDispSortFilt.cDisplayFilter.GetUpperBound(0) + 1)
                modDispSortFilt.cDisplayFilter(modDispSortFilt.cDisplayFilter.GetUpperBound(0)) = d
                lstGroups.Items.AddRange(modDispSortFilt.cDisplayFilter)
        End Select
        lstGroups.SelectedIndex = lstGroups.Items.Count - 1
    End Sub

    Private Sub cmdGroupDelete_Click(sender As Object, e As EventArgs) Handles cmdGroupDelete.Click
        ' The index is taken before clearing, because clearing resets it. List positions match
        ' array positions, since the list is always rebuilt from the array with AddRange.
        Dim i As Integer = lstGroups.SelectedIndex
        lstGroups.SelectedIndex = -1
        lstGroups.Items.Clear()
        Select Case CType(grpType.Tag, modDispSortFilt.enumDisSortFilt)

            Case modDispSortFilt.enumDisSortFilt.Display
                RemoveItem(modDispSortFilt.cDisplayTitle, i)
                lstGroups.Items.AddRange(modDispSortFilt.cDisplayTitle)
            Case modDispSortFilt.enumDisSortFilt.Sort
                RemoveItem(modDispSortFilt.cDisplaySort, i)
                lstGroups.Items.AddRange(modDispSortFilt.cDisplaySort)

            Case modDispSortFilt.enumDisSortFilt.Filter
                RemoveItem(modDispSortFilt.cDisplayFilter, i)
                lstGroups.Items.AddRange(modDispSortFilt.cDisplayFilter)

        End Select

    End Sub

    ''' <summary>
    ''' Shifts later entries left one place, then shrinks the array. With three entries and id 1,
    ''' entry 2 moves to 1 and the upper bound drops to 1. ByRef is required because ReDim makes a
    ''' new array, and the caller's module variable must refer to it.
    ''' </summary>
    Private Sub RemoveItem(ByRef cD() As modDispSortFilt.clsDispSortFilt, id As Integer)
        If cD.GetUpperBound(0) = -1 Then Return
        For j As Integer = id To cD.GetUpperBound(0) - 1
            cD(j) = cD(j + 1)
        Next j
        ReDim Preserve cD(cD.GetUpperBound(0) - 1)
    End Sub

    ''' <summary>
    ''' Deselecting first saves the editor values through the selection handler before the entries
    ''' are shifted; the list is then rebuilt from the shortened array.
    ''' </summary>
    Private Sub cmdItemDelete_Click(sender As Object, e As EventArgs) Handles cmdItemDelete.Click

        If (lstColumns.SelectedIndex <> -1) AndAlso (lstGroups.SelectedIndex <> -1) Then
            Dim d As modDispSortFilt.clsDispSortFilt = lstGroups.SelectedItem
            Dim id As Integer = lstColumns.SelectedIndex
            lstColumns.SelectedIndex = -1
            For i As Integer = id To d.cFlds.GetUpperBound(0) - 1
                d.cFlds(i) = d.cFlds(i + 1)
            Next i
            ReDim Preserve d.cFlds(d.cFlds.GetUpperBound(0) - 1)
            lstColumns.Items.Clear()
            lstColumns.Items.AddRange(d.cFlds)
        End If
    End Sub

    ''' <summary>
    ''' The name is written only when validation passes as focus leaves the box, not on each
    ''' keystroke.
    ''' </summary>
    Private Sub txtName_Validated(sender As Object, e As EventArgs) Handles txtName.Validated
        If lstGroups.SelectedIndex = -1 Then Return

        CType(lstGroups.SelectedItem, modDispSortFilt.clsDispSortFilt).sName = txtName.Text
        lstGroups.Refresh()
    End Sub

    ''' <summary>
    ''' The list is owner-drawn to show each group's sName; Index is -1 when there is no item to
    ''' paint.
    ''' </summary>
    Private Sub lstGroups_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstGroups.DrawItem
        e.DrawBackground()
        If e.Index = -1 Then
            Return
        End If
        Dim a As modDispSortFilt.clsDispSortFilt = CType(lstGroups.Items(e.Index), modDispSortFilt.clsDispSortFilt)
        Dim c As Brush
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            c = SystemBrushes.HighlightText
        Else
            c = SystemBrushes.WindowText
        End If
        e.Graphics.DrawString(a.sName, e.Font, c, e.Bounds)
        e.DrawFocusRectangle()
    End Sub

    Private Sub cmbColumn_DrawItem(sender As Object, e As DrawItemEventArgs) Handles cmbColumn.DrawItem
        e.DrawBackground()
        If e.Index = -1 Then
            Return
        End If
        ' Shows the name looked up for the numeric column ID instead of the raw number.
        Dim a As String = modStand.clsStand.GetName(Convert.ToInt32(cmbColumn.Items(e.Index)))
        If a = "" Then Stop
        Dim c As Brush
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            c = SystemBrushes.HighlightText
        Else
            c = SystemBrushes.WindowText
        End If
        e.Graphics.DrawString(a, e.Font, c, e.Bounds)
        e.DrawFocusRectangle()
    End Sub

    Private Sub lstColumns_DrawItem(sender As Object, e As DrawItemEventArgs) Handles lstColumns.DrawItem
        e.DrawBackground()
        If e.Index = -1 Then
            Return
        End If
        Dim a As modDispSortFilt.clsVELVEROField = CType(lstColumns.Items(e.Index), modDispSortFilt.clsVELVEROField)
        Dim c As Brush
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            c = SystemBrushes.HighlightText
        Else
            c = SystemBrushes.WindowText
        End If
        ' The text comes from the field's ToString, which is why the edit handlers call
        ' lstColumns.Refresh after changing a field.
        e.Graphics.DrawString(a.ToString, e.Font, c, e.Bounds)
        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' Editor values are copied into curC first, so the file includes edits not yet committed by
    ''' changing the selection.
    ''' </summary>
    Private Sub cmdSaveAll_Click(sender As Object, e As EventArgs) Handles cmdSaveAll.Click
        SaveAnyColumnChanges()
        modDispSortFilt.SaveDispSortFilter(modTIPSY.pathMyDocVELVERO & "DispSortFilt.txt")
    End Sub

    ''' <summary>
    ''' Copies the editor controls into curC. Text that is not a whole number, such as "[auto]",
    ''' becomes width -1. The operator goes into the numeric or string slot according to the
    ''' checkbox.
    ''' </summary>
    Private Sub SaveAnyColumnChanges()
        If curC Is Nothing Then Return ' nothing to check
        curC.sFormat = txtFormat.Text
        Dim w As Integer = -1
        If Not Integer.TryParse(txtWidth.Text, w) Then w = -1
        curC.iWidth = w

        curC.isNumeric = chkNumeric.Checked
        If curC.isNumeric Then
            curC.eNumericOperator = cmbOperation.SelectedIndex
        Else
            curC.eStringOperator = cmbOperation.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' OK only commits the editor into the in-memory arrays; the file is written by cmdSaveAll.
    ''' </summary>
    Private Sub cmdOK_Click(sender As Object, e As EventArgs) Handles cmdOK.Click
        SaveAnyColumnChanges()
    End Sub
End Class
