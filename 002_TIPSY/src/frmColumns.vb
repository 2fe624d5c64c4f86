''' <summary>
''' Lets the user pick which output columns to show, arranged in three levels (stand fields,
''' treatment-unit fields and species fields), each in its own checked list. SetupColumns must run
''' first to build the three column arrays and the position maps iFieldTU and iFieldSpecies. ShowIDs
''' then sorts the current view IDs into a tree of stand, treatment-unit and species nodes, marks
''' the matching columns and fills the lists. The combo boxes pick which treatment-unit and species
''' node feeds the lower lists. Checks change only through clicks near a list's left edge, guarded
''' by the shared AllowCheck flag, and cmdSave rebuilds curIDs by adding up the IDs of checked
''' columns across the levels.
''' </summary>
Public Class frmColumns
    ''' <summary>
    ''' One entry in any of the three lists. iID is a full stand-level ID, a treatment-unit base, or
    ''' an offset or position inside a unit or species block. bIsSection marks a column that opens
    ''' the next level rather than being a field itself.
    ''' </summary>
    Public Class clsStandColumn
        Friend bVisible As Boolean = True
        Friend sTitle As String = ""
        Friend sUnits As String = ""
        Friend iWidth As Integer = 500
        Friend iID As Integer
        Friend bIsSection As Boolean = False
        Friend cDuplicateFrom As clsStandColumn = Nothing
        Friend bChecked As Boolean = False
        ''' <summary>
        ''' CheckedListBox shows each item through ToString, so the title is what appears in the
        ''' lists.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.sTitle
        End Function
    End Class
    ''' <summary>
    ''' Node of the tree that ShowIDs builds: the root holds stand-level IDs, each child is one
    ''' treatment unit and each grandchild is one species inside that unit.
    ''' </summary>
    Public Class clsStandColID
        ''' <summary>
        ''' IDs chosen at this node; starts empty (upper bound -1) and grows one slot at a time by
        ''' ReDim Preserve.
        ''' </summary>
        Friend iIDs(-1) As Integer
        ''' <summary>
        ''' Base ID of the block; subtracting it from a stored ID gives the position in cTUColumn or
        ''' cSpeciesColumn. The root leaves it at zero.
        ''' </summary>
        Friend iRoot As Integer
        Friend cChild(-1) As clsStandColID
    End Class
    ''' <summary>
    ''' Result of cmdSave: the full IDs of all checked columns, trimmed to their count, and empty
    ''' when nothing is checked.
    ''' </summary>
    Friend curIDs() As Integer
    ''' <summary>
    ''' When False, the ItemCheck handlers undo any check change; code that sets checks itself
    ''' raises this flag first and lowers it afterwards.
    ''' </summary>
    Dim AllowCheck As Boolean = False
    ''' <summary>
    ''' Position in cStandColumn of each treatment-unit section column, filled by SetupColumns.
    ''' </summary>
    Dim iFieldTU() As Integer
    ''' <summary>
    ''' Position in cTUColumn of each species section column; ShowIDs adds the unit root to it so
    ''' that subtracting the root later yields this position again.
    ''' </summary>
    Dim iFieldSpecies() As Integer
    ''' <summary>
    ''' Tree built by ShowIDs; it stays Nothing until then, which the combo handlers test before
    ''' using it.
    ''' </summary>
    Dim cSCI As clsStandColID
    Dim cStandColumn(-1) As clsStandColumn
    Dim cTUColumn(-1) As clsStandColumn
    Dim cSpeciesColumn(-1) As clsStandColumn

    Friend Sub ShowIDs()

        Me.AllowCheck = True

        ' One child per treatment unit and one grandchild per species inside it, each rooted at
        ' the base of its block, so IDs can be sorted in and later mapped back to column
        ' positions.
        cSCI = New clsStandColID
        ReDim cSCI.cChild(modStand.eFieldTU.GetUpperBound(0))
        For h As Integer = 0 To modStand.eFieldTU.GetUpperBound(0)
            cSCI.cChild(h) = New clsStandColID
            cSCI.cChild(h).iRoot = modStand.eFieldTU(h)
            ReDim cSCI.cChild(h).cChild(modStand.eFieldSpecies.GetUpperBound(0))
            For j As Integer = 0 To modStand.eFieldSpecies.GetUpperBound(0)
                cSCI.cChild(h).cChild(j) = New clsStandColID
                cSCI.cChild(h).cChild(j).iRoot = modStand.eFieldTU(h) + modStand.eFieldSpecies(j)
            Next
        Next

        ' Sort each view ID by range. Example, with eFieldTU(0) at 1000 and eFieldSpecies(0) at
        ' 100: ID 1105 is between 1000 and 1999 and its offset 105 is at least 100. It is also at
        ' most 1137, so it lands in species node (0,0) and later maps to cSpeciesColumn(5).
        For Each iIDt As Integer In modTIPSY.curViewIDs
            ' IDs below 1000 are stand fields and go straight to the root.
            If iIDt >= 1000 Then
                For i As Integer = 0 To modStand.eFieldTU.GetUpperBound(0)
                    ' The first treatment unit in array order whose 999-wide window reaches the ID
                    ' takes it, and the search stops there.
                    If iIDt <= modStand.eFieldTU(i) + 999 Then
                        ' Offsets of 100 or more inside the unit are species fields; smaller
                        ' offsets are treatment-unit fields kept on the unit node.
                        If (iIDt - modStand.eFieldTU(i)) >= 100 Then
                            For j As Integer = 0 To modStand.eFieldSpecies.GetUpperBound(0)
                                ' The first species whose block, up to 37 past its base, reaches
                                ' the ID receives it; an ID past every block is not stored.
                                If iIDt <= modStand.eFieldTU(i) + modStand.eFieldSpecies(j) + 37 Then
                                    Dim iCurRange As Integer = cSCI.cChild(i).cChild(j).iIDs.GetUpperBound(0) + 1
                                    ReDim Preserve cSCI.cChild(i).cChild(j).iIDs(iCurRange)
                                    cSCI.cChild(i).cChild(j).iIDs(iCurRange) = iIDt
                                    Exit For
                                End If
                            Next
                        Else
                            Dim iCurRange As Integer = cSCI.cChild(i).iIDs.GetUpperBound(0) + 1
                            ReDim Preserve cSCI.cChild(i).iIDs(iCurRange)
                            cSCI.cChild(i).iIDs(iCurRange) = iIDt
                        End If
                        Exit For
                    End If
                Next
            Else
                Dim iCurRange As Integer = cSCI.iIDs.GetUpperBound(0) + 1
                ReDim Preserve cSCI.iIDs(iCurRange)
                cSCI.iIDs(iCurRange) = iIDt
            End If
        Next

        ' Propagate upward: a species node with any IDs checks that species' section column in the
        ' unit's list, and a unit with any IDs checks its section column in the stand list.
        For h As Integer = 0 To cSCI.cChild.GetUpperBound(0)
            For j As Integer = 0 To cSCI.cChild(h).cChild.GetUpperBound(0)
                If cSCI.cChild(h).cChild(j).iIDs.GetUpperBound(0) > -1 Then
                    Dim iCurRange As Integer = cSCI.cChild(h).iIDs.GetUpperBound(0) + 1
                    ReDim Preserve cSCI.cChild(h).iIDs(iCurRange)
                    ' Stored as position plus root so that the subtraction in
                    ' cmbTUs_SelectedIndexChanged lands on the species section column.
                    cSCI.cChild(h).iIDs(iCurRange) = iFieldSpecies(j) + cSCI.cChild(h).iRoot
                End If
            Next

            If cSCI.cChild(h).iIDs.GetUpperBound(0) > -1 Then
                Dim iCurRange As Integer = cSCI.iIDs.GetUpperBound(0) + 1
                ReDim Preserve cSCI.iIDs(iCurRange)
                cSCI.iIDs(iCurRange) = iFieldTU(h)
                ' The root keeps the unit's base ID, which equals the iID of that unit's section
                ' column, so the matching loop below checks it.
                cSCI.iIDs(iCurRange) = modStand.eFieldTU(h)
            End If
        Next

        ' Mark each stand column whose iID is at the root; the scan runs from the end, skips empty
        ' slots and stops at the first match.
        For l As Integer = 0 To cSCI.iIDs.GetUpperBound(0)
            For k As Integer = Me.cStandColumn.GetUpperBound(0) To 0 Step -1
                If Not Me.cStandColumn(k) Is Nothing Then
                    If Me.cStandColumn(k).iID = cSCI.iIDs(l) Then
                        Me.cStandColumn(k).bChecked = True
                        Exit For
                    End If
                End If
            Next
        Next


        ' Lists are filled while AllowCheck is still True, so the checks survive the ItemCheck
        ' events raised when checked items are added. When selecting index 0 changes a combo, its
        ' handler fills the lower lists.
        Call showStand()
        cmbTU.SelectedIndex = 0
        cmbSpecies.SelectedIndex = 0

        Me.AllowCheck = False

    End Sub


    ''' <summary>
    ''' Builds the three column arrays. Stand columns take titles from cStandFields,
    ''' cStandFieldsSite and cStandFieldsShp with IDs 0 to 60, followed by Fert columns and then the
    ''' treatment-unit sections.
    ''' </summary>
    Friend Sub SetupColumns()

        ' Slots not filled below stay Nothing, which is why the other routines skip Nothing
        ' entries in cStandColumn.
        ReDim Me.cStandColumn(59 + modStand.eFieldFert.GetLength(0) * 8 + modStand.eFieldTU.GetLength(0))
        Dim iCount As Integer = -1

        For i As Integer = 0 To 25
            iCount = iCount + 1
            Me.cStandColumn(iCount) = New clsStandColumn
            Me.cStandColumn(iCount).sTitle = modStand.cStandFields(i).sTitle
            Me.cStandColumn(iCount).iID = i
        Next

        For i As Integer = 26 To 47
            iCount = iCount + 1
            Me.cStandColumn(iCount) = New clsStandColumn
            Me.cStandColumn(iCount).sTitle = modStand.cStandFieldsSite(i - 26).sTitle
            Me.cStandColumn(iCount).iID = i
        Next

        ' IDs 53 to 57 take their titles from cStandFields(26) to (30) and are listed before IDs
        ' 48 to 52, so list order is not ID order.
        For i As Integer = 53 To 57
            iCount = iCount + 1
            Me.cStandColumn(iCount) = New clsStandColumn
            Me.cStandColumn(iCount).sTitle = modStand.cStandFields(i - 22 - 5).sTitle
            Me.cStandColumn(iCount).iID = i
        Next

        For i As Integer = 48 To 52
            iCount = iCount + 1
            Me.cStandColumn(iCount) = New clsStandColumn
            Me.cStandColumn(iCount).sTitle = modStand.cStandFieldsShp(i - 48).sTitle
            Me.cStandColumn(iCount).iID = i
        Next

        ' IDs 58 to 60 continue cStandFieldsShp from element 5.
        For i As Integer = 58 To 60
            iCount = iCount + 1
            Me.cStandColumn(iCount) = New clsStandColumn
            Me.cStandColumn(iCount).sTitle = modStand.cStandFieldsShp(5 + i - 58).sTitle
            Me.cStandColumn(iCount).iID = i
        Next

        For l As Integer = 0 To modStand.eFieldFert.GetUpperBound(0)
            For j As Integer = 0 To modStand.cFertFields.GetUpperBound(0)
                iCount = iCount + 1
                Me.cStandColumn(iCount) = New clsStandColumn
                Me.cStandColumn(iCount).sTitle = "Fert.  " + (l + 1).ToString + " - " + modStand.cFertFields(j).sTitle
                ' ID is the group's base plus the field's position; for example, the first group's
                ' field 3 gets eFieldFert(0) + 3 and a title starting "Fert.  1 - ".
                Me.cStandColumn(iCount).iID = modStand.eFieldFert(l) + j
            Next
        Next

        ReDim iFieldTU(modStand.eFieldTU.GetUpperBound(0))
        ' With multiple units allowed, each unit gets a section column whose iID is its base ID.
        ' Otherwise a single section for unit 0 is added already checked, so its checked unit and
        ' species fields are always saved.
        If modSettings.cSettingItems(enumSettings.AllowMultipleTreatmentUnits).bVal Then
            For i As Integer = 0 To modStand.eFieldTU.GetUpperBound(0)
                iCount = iCount + 1
                Me.cStandColumn(iCount) = New clsStandColumn
                Me.cStandColumn(iCount).sTitle = "Treatment Unit " + (i + 1).ToString
                Me.cStandColumn(iCount).bIsSection = True
                Me.cStandColumn(iCount).iID = modStand.eFieldTU(i)
                ' Remember where this unit's section sits so ShowIDs can refer to it.
                iFieldTU(i) = iCount
            Next
        Else
            iCount = iCount + 1
            Me.cStandColumn(iCount) = New clsStandColumn
            Me.cStandColumn(iCount).sTitle = "Stand = Treatment Unit"
            Me.cStandColumn(iCount).bIsSection = True
            Me.cStandColumn(iCount).bChecked = True
            Me.cStandColumn(iCount).bVisible = False
            Me.cStandColumn(iCount).iID = modStand.eFieldTU(0)
            iFieldTU(0) = iCount
        End If

        ' cTUColumn holds the treatment-unit fields, whose iID equals their position, followed by
        ' one section column per species whose iID is that species' offset.
        ReDim Me.cTUColumn(modStand.cTreatmentUnitFields.GetLength(0) + modStand.eFieldSpecies.GetLength(0) - 1)
        iCount = -1

        For i As Integer = 0 To modStand.cTreatmentUnitFields.GetUpperBound(0)
            iCount = iCount + 1
            Me.cTUColumn(iCount) = New clsStandColumn
            Me.cTUColumn(iCount).sTitle = modStand.cTreatmentUnitFields(i).sTitle
            Me.cTUColumn(iCount).iID = i
        Next
        ReDim iFieldSpecies(modStand.eFieldSpecies.GetUpperBound(0))

        For i As Integer = 0 To modStand.eFieldSpecies.GetUpperBound(0)
            iCount = iCount + 1
            Me.cTUColumn(iCount) = New clsStandColumn
            Me.cTUColumn(iCount).sTitle = "Species " + (i + 1).ToString
            Me.cTUColumn(iCount).bIsSection = True
            Me.cTUColumn(iCount).iID = modStand.eFieldSpecies(i)
            ' Position of this species section, used by ShowIDs to encode the species check on the
            ' unit node.
            iFieldSpecies(i) = iCount
        Next

        ' Species fields get iID equal to their position, which the subtraction in
        ' cmbSpeciess_SelectedIndexChanged relies on.
        ReDim Me.cSpeciesColumn(modStand.cSpeciesFields.GetUpperBound(0))
        iCount = -1
        For i As Integer = 0 To modStand.cSpeciesFields.GetUpperBound(0)
            iCount = iCount + 1
            Me.cSpeciesColumn(iCount) = New clsStandColumn
            Me.cSpeciesColumn(iCount).sTitle = modStand.cSpeciesFields(i).sTitle
            Me.cSpeciesColumn(iCount).iID = i
        Next


    End Sub

    ''' <summary>
    ''' Rebuilds cmbTUs for the chosen grouping. Its SelectedIndex is later used directly as the
    ''' cSCI child index, so "Subsequent Treatment Units" reads the second unit's node.
    ''' </summary>
    Private Sub cmbTU_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTU.SelectedIndexChanged

        cmbTUs.Items.Clear()
        Dim iMode As Integer = Me.cmbTU.SelectedIndex
        Select Case iMode
            Case 0 'all treatment units have same fields
                cmbTUs.Items.Add("All Treatment Units")
            Case 1 'first treatment unit has different fields
                cmbTUs.Items.Add("First Treatment Unit")
                cmbTUs.Items.Add("Subsequent Treatment Units")
            Case 2 'each treatment unit has different fields
                For iTU As Integer = 0 To modStand.eFieldTU.GetUpperBound(0)
                    cmbTUs.Items.Add("Treatment Unit " + (iTU + 1).ToString)
                Next
        End Select
        ' Only modes that offer a choice enable the box. After Clear the index is -1, so setting 0
        ' always raises cmbTUs_SelectedIndexChanged and refreshes lstTU.
        cmbTUs.Enabled = (cmbTUs.Items.Count > 1)
        If cmbTUs.Items.Count > 0 Then cmbTUs.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Same scheme as cmbTU_SelectedIndexChanged for species; the cmbSpeciess position becomes the
    ''' grandchild index in cSCI.
    ''' </summary>
    Private Sub cmbSpecies_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSpecies.SelectedIndexChanged

        cmbSpeciess.Items.Clear()
        Dim iMode As Integer = Me.cmbSpecies.SelectedIndex
        Select Case iMode
            Case 0 'all species have same fields
                cmbSpeciess.Items.Add("All Species")
            Case 1 'first species has different fields
                cmbSpeciess.Items.Add("First Species")
                cmbSpeciess.Items.Add("Subsequent Species")
            Case 2 'each species has different fields
                For iSpecies As Integer = 0 To modStand.eFieldSpecies.GetUpperBound(0)
                    cmbSpeciess.Items.Add("Species " + (iSpecies + 1).ToString)
                Next
        End Select
        cmbSpeciess.Enabled = (cmbSpeciess.Items.Count > 1)
        If cmbSpeciess.Items.Count > 0 Then cmbSpeciess.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Repopulates lstStand from cStandColumn, skipping empty slots and taking each check from
    ''' bChecked; callers must have AllowCheck True or the checks are undone.
    ''' </summary>
    Friend Sub showStand()

        lstStand.Items.Clear()
        For Each cCol As clsStandColumn In Me.cStandColumn
            If Not cCol Is Nothing Then
                lstStand.Items.Add(cCol, cCol.bChecked)
            End If
        Next

    End Sub


    ''' <summary>
    ''' Loads the chosen unit node's checks into cTUColumn and refills lstTU. Checks come only from
    ''' cSCI, so edits made in lstTU before switching units are replaced.
    ''' </summary>
    Private Sub cmbTUs_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTUs.SelectedIndexChanged

        If cSCI Is Nothing Then Exit Sub

        Dim iTU As Integer
        For i As Integer = 0 To Me.cTUColumn.GetUpperBound(0)
            Me.cTUColumn(i).bChecked = False
        Next
        iTU = Me.cmbTUs.SelectedIndex
        For l As Integer = 0 To Me.cSCI.cChild(iTU).iIDs.GetUpperBound(0)
            ' Stored ID minus the unit root gives the cTUColumn position: a field offset, or for
            ' species the position recorded in iFieldSpecies.
            Me.cTUColumn(Me.cSCI.cChild(iTU).iIDs(l) - Me.cSCI.cChild(iTU).iRoot).bChecked = True
        Next
        lstTU.Items.Clear()
        ' Save and restore AllowCheck so this works both inside ShowIDs, where it is already True,
        ' and when called on its own.
        Dim bAllowTU As Boolean = Me.AllowCheck
        Me.AllowCheck = True
        For Each cols As clsStandColumn In Me.cTUColumn
            lstTU.Items.Add(cols, cols.bChecked)
        Next
        Me.AllowCheck = bAllowTU

    End Sub


    ''' <summary>
    ''' Loads the species node picked by both combo positions into cSpeciesColumn and refills
    ''' lstSpecies, using the same AllowCheck handling as the unit list.
    ''' </summary>
    Private Sub cmbSpeciess_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbSpeciess.SelectedIndexChanged

        If cSCI Is Nothing Then Exit Sub

        Dim iTU As Integer
        Dim iSpecies As Integer

        For i As Integer = 0 To Me.cSpeciesColumn.GetUpperBound(0)
            Me.cSpeciesColumn(i).bChecked = False
        Next
        iTU = Me.cmbTUs.SelectedIndex
        iSpecies = Me.cmbSpeciess.SelectedIndex
        For l As Integer = 0 To Me.cSCI.cChild(iTU).cChild(iSpecies).iIDs.GetUpperBound(0)
            ' Example: ID 1105 under root 1100 checks cSpeciesColumn(5).
            Me.cSpeciesColumn(Me.cSCI.cChild(iTU).cChild(iSpecies).iIDs(l) - Me.cSCI.cChild(iTU).cChild(iSpecies).iRoot).bChecked = True
        Next
        lstSpecies.Items.Clear()
        Dim bAllowSpecies As Boolean = Me.AllowCheck
        Me.AllowCheck = True
        For Each cols As clsStandColumn In Me.cSpeciesColumn
            lstSpecies.Items.Add(cols, cols.bChecked)
        Next
        Me.AllowCheck = bAllowSpecies

    End Sub

    ''' <summary>
    ''' Sums IDs down the levels. A checked stand field gives its own iID, and a checked unit
    ''' section adds its base to each checked unit field. A checked species section adds unit base,
    ''' species offset and each checked species field, e.g. 1000 + 100 + 5 = 1105. The same unit and
    ''' species checks apply to every checked unit section.
    ''' </summary>
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

        ' Fixed room for 501 IDs, trimmed at the end; with nothing checked CurIDcount stays -1 and
        ' the array ends up empty.
        ReDim curIDs(500)

        Dim CurIDcount As Integer = -1

        For Each cStandFieldColumn As clsStandColumn In Me.cStandColumn
            If Not cStandFieldColumn Is Nothing Then
                If cStandFieldColumn.bChecked = True Then
                    If cStandFieldColumn.bIsSection Then
                        For Each cTUFieldColumn As clsStandColumn In Me.cTUColumn
                            If cTUFieldColumn.bChecked = True Then
                                If cTUFieldColumn.bIsSection Then
                                    'this is the Species
                                    For Each cSPFieldColumn As clsStandColumn In Me.cSpeciesColumn
                                        If cSPFieldColumn.bChecked Then
                                            CurIDcount = CurIDcount + 1
                                            curIDs(CurIDcount) = cStandFieldColumn.iID + cSPFieldColumn.iID + cTUFieldColumn.iID
                                        End If
                                    Next
                                Else
                                    'this is the treatment unit
                                    CurIDcount = CurIDcount + 1
                                    curIDs(CurIDcount) = cTUFieldColumn.iID + cStandFieldColumn.iID
                                End If
                            End If
                        Next
                    Else
                        'this is the stand field
                        CurIDcount = CurIDcount + 1
                        curIDs(CurIDcount) = cStandFieldColumn.iID
                    End If
                End If
            End If
        Next

        ReDim Preserve curIDs(CurIDcount)


    End Sub


    ''' <summary>
    ''' With AllowCheck True, copies the new state into the item's bChecked, where CInt of Unchecked
    ''' is 0 and becomes False while any other state becomes True. Otherwise it puts the old state
    ''' back, so the change does nothing.
    ''' </summary>
    Private Sub lstStand_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstStand.ItemCheck

        If Me.AllowCheck Then
            CType(Me.lstStand.Items(e.Index), frmColumns.clsStandColumn).bChecked = CInt(e.NewValue)
        Else
            e.NewValue = e.CurrentValue
        End If

    End Sub

    ''' <summary>
    ''' Same rule as lstStand_ItemCheck, applied to cTUColumn entries.
    ''' </summary>
    Private Sub lstTU_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstTU.ItemCheck

        If Me.AllowCheck Then
            CType(Me.lstTU.Items(e.Index), frmColumns.clsStandColumn).bChecked = CInt(e.NewValue)
        Else
            e.NewValue = e.CurrentValue
        End If

    End Sub

    ''' <summary>
    ''' Same rule as lstStand_ItemCheck, applied to cSpeciesColumn entries.
    ''' </summary>
    Private Sub lstSpecies_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstSpecies.ItemCheck

        If Me.AllowCheck Then
            CType(Me.lstSpecies.Items(e.Index), frmColumns.clsStandColumn).bChecked = CInt(e.NewValue)
        Else
            e.NewValue = e.CurrentValue
        End If

    End Sub

    ''' <summary>
    ''' Toggles a row only for clicks less than 15 pixels from the left edge. The row is found by
    ''' testing the click's Y against each item rectangle, and AllowCheck is raised just long enough
    ''' for ItemCheck to accept the change and record it.
    ''' </summary>
    Private Sub lstSpecies_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstSpecies.MouseClick

        If e.X < 15 Then
            For h As Integer = 0 To lstSpecies.Items.Count - 1

                If e.Y >= lstSpecies.GetItemRectangle(h).Top Then
                    If e.Y <= lstSpecies.GetItemRectangle(h).Bottom Then
                        Me.AllowCheck = True
                        If lstSpecies.GetItemChecked(h) Then
                            lstSpecies.SetItemCheckState(h, CheckState.Unchecked)
                        Else
                            lstSpecies.SetItemCheckState(h, CheckState.Checked)
                        End If
                        Me.AllowCheck = False
                        Exit For
                    End If
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Same left-edge toggle as lstSpecies_MouseClick, for lstStand.
    ''' </summary>
    Private Sub lstStand_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstStand.MouseClick

        If e.X < 15 Then
            For h As Integer = 0 To lstStand.Items.Count - 1

                If e.Y >= lstStand.GetItemRectangle(h).Top Then
                    If e.Y <= lstStand.GetItemRectangle(h).Bottom Then
                        Me.AllowCheck = True
                        If lstStand.GetItemChecked(h) Then
                            lstStand.SetItemCheckState(h, CheckState.Unchecked)
                        Else
                            lstStand.SetItemCheckState(h, CheckState.Checked)
                        End If
                        Me.AllowCheck = False
                        Exit For
                    End If
                End If

            Next
        End If

    End Sub

    ''' <summary>
    ''' Same left-edge toggle as lstSpecies_MouseClick, for lstTU.
    ''' </summary>
    Private Sub lstTU_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstTU.MouseClick

        If e.X < 15 Then
            For h As Integer = 0 To lstTU.Items.Count - 1

                If e.Y >= lstTU.GetItemRectangle(h).Top Then
                    If e.Y <= lstTU.GetItemRectangle(h).Bottom Then
                        Me.AllowCheck = True
                        If lstTU.GetItemChecked(h) Then
                            lstTU.SetItemCheckState(h, CheckState.Unchecked)
                        Else
                            lstTU.SetItemCheckState(h, CheckState.Checked)
                        End If
                        Me.AllowCheck = False
                        Exit For
                    End If
                End If

            Next
        End If

    End Sub


End Class
