' Lets the user edit one row filter: pick a column (or the row index), an operator, and either
' typed bounds or a checked list of values. Showfilter fills the combos from cFilter and cAppInfo.
' Setting their selections raises the SelectedIndexChanged handlers, which run UpdateFilter to
' show the controls the operator needs; for list operators UpdateFilter also runs ShowList, which
' builds cSplit from cDS.Data. cFilter, cAppInfo and cDS must be assigned before Showfilter is
' called. The operator is written into cFilter as soon as it changes, but the column, enabled flag
' and values are written only by cmdOk_Click.
Option Explicit On

Public Class frmEditFilter
    Friend cFilter As modFilter.clsFilter = Nothing
    Friend cAppInfo As modAppInfo.clsAppInfo
    Friend cDS As modData.clsDataSource = Nothing
    Friend cColRowID As modAppInfo.clsCol = Nothing

    ''' <summary>
    ''' Set false while ShowList rebuilds the list and true once it is done; the checkbox-column
    ''' click sets it true only around its own toggle.
    ''' </summary>
    Private AllowCheck As Boolean = False

    ''' <summary>
    ''' One entry per distinct value of the chosen column, in the order shown in lstValues, so list
    ''' index n and cSplit(n) refer to the same value.
    ''' </summary>
    Friend cSplit(-1) As clsSplit
    ''' <summary>
    ''' A distinct column value with how many rows hold it; the list shows ToString, e.g. "3.5 (2)",
    ''' while name is what gets matched against and saved to cFilter.sList.
    ''' </summary>
    Friend Class clsSplit
        Friend name As String
        Friend count As Integer
        Friend value As Double
        Friend tmpDS As modData.clsDataSource = Nothing
        Friend tmpRow As Integer = -1
        Public Overrides Function ToString() As String
            Return name & " (" & count.ToString & ")"
        End Function
    End Class
    Friend Sub Showfilter()
        If cColRowID Is Nothing Then
            ' Built once and then reused on later calls, so a filter that stored this object as
            ' its column finds the same instance in the list; aiColID -1 marks the row index
            ' throughout the form.
            cColRowID = New modAppInfo.clsCol
            cColRowID.name = "RowID"
            cColRowID.aiColID = -1
        End If
        'add the columns
        cmbColumn.Items.Clear()
        cmbColumn.Items.Add(cColRowID)
        cmbColumn.Items.AddRange(cAppInfo.cCol)
        cmbColumn.SelectedItem = cFilter.cCol

        'add the operators
        cmbOperator.Items.Clear()
        ' SelectedIndex is used directly as the eOperator value, here and in
        ' cmbOperator_SelectedIndexChanged, so sOperator must be ordered like the enumeration.
        cmbOperator.Items.AddRange(modFilter.sOperator)
        cmbOperator.SelectedIndex = cFilter.eRowOperator

        chkEnabled.Checked = cFilter.bInUse

    End Sub
    ''' <summary>
    ''' Builds cSplit and the checked list by one of three routes: the row index, a lookup column of
    ''' words, or a plain numeric column.
    ''' </summary>
    Private Sub ShowList()
        AllowCheck = False
        lstValues.Items.Clear()
        Dim cCol As modAppInfo.clsCol = cmbColumn.SelectedItem
        If cCol IsNot Nothing Then

            ' Row index: every row is its own value with count 1, named by its index.
            If cCol.aiColID = -1 Then
                ReDim cSplit(cDS.Data.GetUpperBound(1))

                For n As Integer = 0 To cDS.Data.GetUpperBound(1)
                    cSplit(n) = New clsSplit
                    cSplit(n).name = n.ToString
                    cSplit(n).value = n
                    cSplit(n).count = 1
                Next
                'its a row id
            ElseIf cAppInfo.cLookup(cCol.aiColID).Words.GetUpperBound(0) > -1 Then
                ReDim cSplit(cAppInfo.cLookup(cCol.aiColID).Words.GetUpperBound(0))
                For n As Integer = 0 To cAppInfo.cLookup(cCol.aiColID).Words.GetUpperBound(0)
                    cSplit(n) = New clsSplit
                    cSplit(n).name = cAppInfo.cLookup(cCol.aiColID).Words(n)
                    cSplit(n).value = n
                    cSplit(n).count = 0
                Next
                ' Cells equal to BADVAL are skipped; any other cell is cast to an integer and used
                ' as an index into cSplit.
                For r As Integer = 0 To cDS.Data.GetUpperBound(1)
                    ' Cells equal to BADVAL are not counted.
                    If cDS.Data(cCol.aiColID, r) <> BADVAL Then
                        cSplit(CInt(cDS.Data(cCol.aiColID, r))).count += 1
                    End If
                Next
            Else
                'its numbers
                'create a list of unique values
                Dim dTmp(cDS.Data.GetUpperBound(1)) As Double
                Dim count As Integer
                Dim last As Integer
                For r As Integer = 0 To cDS.Data.GetUpperBound(1)
                    If cDS.Data(cCol.aiColID, r) <> BADVAL Then
                        dTmp(r) = cDS.Data(cCol.aiColID, r)
                    End If
                Next
                ' Sorting puts equal values next to each other so they can be counted as runs in a
                ' single pass.
                Array.Sort(dTmp)
                count = 0
                ReDim cSplit(dTmp.GetUpperBound(0))
                last = -1
                ' Each time the value changes, the run just ended becomes a split. For sorted
                ' 1,1,2,5 this gives "1" count 2 and "2" count 1 in the loop, and "5" count 1
                ' below.
                For r As Integer = 0 To dTmp.GetUpperBound(0)
                    If r = 0 OrElse dTmp(r) = dTmp(r - 1) Then
                        'first value or is 
                        count += 1
                    Else
                        last += 1
                        'end of split
                        cSplit(last) = New clsSplit
                        cSplit(last).name = dTmp(r - 1).ToString
                        cSplit(last).count = count
                        cSplit(last).value = dTmp(r - 1)
                        count = 1
                    End If
                Next
                ' The final run is never closed inside the loop, so it is added here, and ReDim
                ' Preserve trims cSplit down to the distinct values actually found.
                last += 1
                ReDim Preserve cSplit(last)
                cSplit(last) = New clsSplit
                cSplit(last).name = dTmp(dTmp.GetUpperBound(0)).ToString
                cSplit(last).count = count
                cSplit(last).value = dTmp(dTmp.GetUpperBound(0))
            End If
        End If

        lstValues.Items.AddRange(cSplit)
        For n As Integer = 0 To cSplit.GetUpperBound(0)
            ' Items whose name equals any saved value, ignoring case, start checked; the first
            ' match is enough.
            For Each sValue As String In cFilter.sList
                If String.Compare(cSplit(n).name, sValue, True) = 0 Then
                    lstValues.SetItemChecked(n, True)
                    Exit For
                End If
            Next
        Next

        lstValues.Visible = True
        AllowCheck = True
    End Sub
    ''' <summary>
    ''' Older list builder that adds plain strings instead of clsSplit items: lookup words directly,
    ''' or each distinct cell text found with FindStringExact, checking those already in
    ''' cFilter.sList.
    ''' </summary>
    Private Sub ShowListOld()
        AllowCheck = True
        lstValues.Items.Clear()
        Dim cCol As modAppInfo.clsCol = cmbColumn.SelectedItem
        If cCol Is Nothing OrElse _
            cCol.aiColID = -1 Then Exit Sub

        If cAppInfo.cLookup(cCol.aiColID).Words.GetUpperBound(0) > -1 Then
            For Each sTmp As String In cAppInfo.cLookup(cCol.aiColID).Words
                Dim checked As Boolean = False
                For Each sStr As String In cFilter.sList
                    If String.Compare(sStr, sTmp, True) = 0 Then
                        checked = True
                        Exit For
                    End If
                Next
                lstValues.Items.Add(sTmp, checked)
            Next
        Else
            For y As Integer = 0 To cDS.Data.GetUpperBound(1)
                Dim sTmp As String = cDS.Data(cCol.aiColID, y).ToString
                If lstValues.FindStringExact(sTmp) = -1 Then
                    Dim checked As Boolean = False
                    For Each sStr As String In cFilter.sList
                        If String.Compare(sStr, sTmp, True) = 0 Then
                            checked = True
                            Exit For
                        End If
                    Next
                    lstValues.Items.Add(sTmp, checked)
                End If
            Next
        End If
        AllowCheck = False
    End Sub
    ''' <summary>
    ''' Shows the inputs the current operator needs and fills them from the filter. It also resets
    ''' chkEnabled to the stored bInUse, so an unsaved toggle is lost on any column or operator
    ''' change.
    ''' </summary>
    Private Sub UpdateFilter()
        chkEnabled.Checked = cFilter.bInUse

        lblValueFrom.Visible = cFilter.eRowOperator <> modFilter.eOperator.none
        ' One text box for single-value operators, a second only for between, and the checked list
        ' only for List and NotList.
        txtFrom.Visible = cFilter.eRowOperator <> modFilter.eOperator.List And _
            cFilter.eRowOperator <> modFilter.eOperator.none And _
            cFilter.eRowOperator <> modFilter.eOperator.NotList
        lblValueTo.Visible = cFilter.eRowOperator = modFilter.eOperator.between
        txtTo.Visible = cFilter.eRowOperator = modFilter.eOperator.between
        lstValues.Visible = cFilter.eRowOperator = modFilter.eOperator.List Or _
            cFilter.eRowOperator = modFilter.eOperator.NotList

        ' Column min and max from the lookup are the default bounds; saved values from sList
        ' replace them below. The row index has no lookup entry, so it keeps whatever text was
        ' there.
        Dim cCol As modAppInfo.clsCol = cmbColumn.SelectedItem
        If cCol IsNot Nothing AndAlso _
            cCol.aiColID <> -1 Then
            txtFrom.Text = cAppInfo.cLookup(cCol.aiColID).dMin.ToString
            txtTo.Text = cAppInfo.cLookup(cCol.aiColID).dMax.ToString
        End If

        Select Case cFilter.eRowOperator
            Case modFilter.eOperator.List, modFilter.eOperator.NotList
                lblValueFrom.Text = "Values:"
                ShowList()
            ' sList(0) is the inclusive lower bound and sList(1) the exclusive upper bound, as the
            ' labels show.
            Case modFilter.eOperator.between
                lblValueFrom.Text = "Values >= :"
                lblValueTo.Text = "and <:"
                If cFilter.sList.GetUpperBound(0) >= 0 Then
                    txtFrom.Text = cFilter.sList(0)
                End If
                If cFilter.sList.GetUpperBound(0) >= 1 Then
                    txtTo.Text = cFilter.sList(1)
                End If
            Case Else
                ' The label reuses the operator text from sOperator, indexed by the same eOperator
                ' value.
                lblValueFrom.Text = "Values " & sOperator(cFilter.eRowOperator) & ":"
                If cFilter.sList.GetUpperBound(0) >= 0 Then
                    txtFrom.Text = cFilter.sList(0)
                End If
        End Select

    End Sub

    Private Sub cmbOperator_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbOperator.SelectedIndexChanged
        cFilter.eRowOperator = cmbOperator.SelectedIndex
        UpdateFilter()
    End Sub

    ''' <summary>
    ''' Which control is visible decides the form of sList: two bounds, one value, or the names of
    ''' the checked splits.
    ''' </summary>
    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        cFilter.cCol = cmbColumn.SelectedItem
        cFilter.bInUse = chkEnabled.Checked
        ' txtTo is tested first because txtFrom is also visible for between; reversing the order
        ' would save only the lower bound.
        If txtTo.Visible = True Then
            ReDim cFilter.sList(1)
            cFilter.sList(0) = txtFrom.Text
            cFilter.sList(1) = txtTo.Text
        ElseIf txtFrom.Visible Then
            ReDim cFilter.sList(0)
            cFilter.sList(0) = txtFrom.Text
        ElseIf lstValues.Visible Then
            ' With nothing checked this makes sList an empty array.
            ReDim cFilter.sList(lstValues.CheckedItems.Count - 1)
            For n As Integer = 0 To lstValues.CheckedItems.Count - 1
                cFilter.sList(n) = CType(lstValues.CheckedItems(n), clsSplit).name
            Next
        End If
    End Sub

    Private Sub cmbColumn_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbColumn.SelectedIndexChanged
        UpdateFilter()
    End Sub

    ''' <summary>
    ''' Clicks within the first 15 pixels, where the check boxes sit, toggle the item whose
    ''' rectangle contains the click's Y position.
    ''' </summary>
    Private Sub lstValues_MouseClick(sender As Object, e As MouseEventArgs) Handles lstValues.MouseClick
        'see what we've clicked on
        'capture mouse clicks on checkbox
        If e.X < 15 Then
            ' Top and Bottom both count as inside; the first matching item is toggled and the
            ' search stops.
            For x As Integer = 0 To lstValues.Items.Count - 1
                If e.Y >= lstValues.GetItemRectangle(x).Top Then
                    If e.Y <= lstValues.GetItemRectangle(x).Bottom Then
                        AllowCheck = True
                        If lstValues.GetItemChecked(x) = True Then
                            lstValues.SetItemCheckState(x, CheckState.Unchecked)
                        Else
                            lstValues.SetItemCheckState(x, CheckState.Checked)
                        End If
                        AllowCheck = False
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub
End Class
