''' <summary>
''' Builds and maintains the composer, where the fields used by a set of selected stands are dealt
''' out into one base group and any number of added groups, each shown as a sorted owner-drawn list
''' box paired with an editable table and a tab-separated text box. ResetComposer starts a run: it
''' collects the field IDs that have values in the selected stands, and it keeps the non-composer
''' stands among the first 101 selected as the base. Dragging a field between group lists moves it
''' through RemoveComposerField and AddComposerField. When auto mode is checked, those two rebuild
''' the group's columns with ViewIDsToHeader and its rows with MakeUniqueRows and
''' UpdateRowsFromText. Editing a group's text box reloads its table from the edited lines. The drag
''' handlers share lstFrom and lstTo, and the field routines all read the single cCompRun, which
''' must be set before fields are moved.
''' </summary>
Module modComposerGroup

    ''' <summary>
    ''' Source list of the drag in progress, set on mouse-down; lstDragEnter and lstDragDrop refuse
    ''' a drop back onto it.
    ''' </summary>
    Dim lstFrom As ListBox = Nothing
    ''' <summary>
    ''' Drop target recorded by lstDragDrop and read by lstMouseDown once DoDragDrop returns.
    ''' </summary>
    Dim lstTo As ListBox = Nothing

    ''' <summary>
    ''' The composer run in progress; ResetComposer creates it and RemoveComposerParts clears it.
    ''' </summary>
    Public cCompRun As clsComposerRun = Nothing

    ''' <summary>
    ''' State of one composer run: the stands that supply values, the field IDs in use, the base
    ''' group and the added groups.
    ''' </summary>
    Public Class clsComposerRun

        ''' <summary>
        ''' Non-composer stands taken from the selection in ResetComposer; MakeUniqueRows reads
        ''' their values to build rows.
        ''' </summary>
        Friend cBaseStands() As clsStand = {}
        Friend cCompFields() As clsComposerField = {}
        ''' <summary>
        ''' In-use field IDs from FindInUseColumns, minus IDs 1 through 6.
        ''' </summary>
        Friend allViewIDs() As Integer = {}

        Friend cBaseGroup As clsComposerGroup
        Friend cComposerGroup() As clsComposerGroup = {}

    End Class

    ''' <summary>
    ''' A field placed in a group. ToString gives its zero-padded ID, so a sorted ListBox orders
    ''' fields by ID, e.g. 58 shows as "0058" and sorts before 1005 ("1005").
    ''' </summary>
    Public Class clsComposerField

        Friend bDeleted As Boolean = False
        Friend iFieldID As Integer
        Friend cGroup As clsComposerGroup
        ''' <summary>
        ''' Distinct values met for this field, matched case-insensitively and appended by
        ''' MakeUniqueRows, so the array keeps every value seen across rebuilds.
        ''' </summary>
        Friend sValues() As String = {}

        Public Overrides Function ToString() As String
            Return iFieldID.ToString("0000")
        End Function

    End Class

    Public Class clsComposerRow

        Friend iValID() As Integer = {}

    End Class

    ''' <summary>
    ''' One group of fields with its own list, label, tab, table and text box; Tag on each created
    ''' control points back to the group so the shared event handlers can find it.
    ''' </summary>
    Public Class clsComposerGroup

        Friend sName As String = ""
        Friend iID As Integer = 0
        Friend position As Integer = -1

        Public Overrides Function ToString() As String
            Return sName
        End Function

        Friend cCompFields() As clsComposerField = {}
        Friend cCompRows() As clsComposerRow = {}

        Friend lst As ListBox = Nothing
        Friend lbl As Label = Nothing
        Friend tab As TabPage = Nothing
        Friend ent As enTable = Nothing
        Friend txt As TextBox = Nothing

        ''' <summary>
        ''' Detaches the module-level handlers first so the disposed controls hold no delegates,
        ''' then takes the list and label off the splitter panel and the tab off the tab control
        ''' before disposing all five controls. RemoveComposerParts calls it only for added groups,
        ''' never for the base group, whose controls are the form's own.
        ''' </summary>
        Friend Sub RemoveControl()
            RemoveHandler lst.DragDrop, AddressOf lstDragDrop
            RemoveHandler lst.DragEnter, AddressOf lstDragEnter
            RemoveHandler lst.MouseDown, AddressOf lstMouseDown
            RemoveHandler lst.DrawItem, AddressOf lstDrawItem
            RemoveHandler lst.DoubleClick, AddressOf lstDoubleClick
            RemoveHandler txt.Validated, AddressOf txtValidated
            frmTIPSY.sptComposer.Panel1.Controls.Remove(lst)
            frmTIPSY.sptComposer.Panel1.Controls.Remove(lbl)
            tab.Controls.Remove(ent)
            frmTIPSY.tabsComposer.Controls.Remove(tab)
            lst.Dispose()
            lbl.Dispose()
            ent.Dispose()
            txt.Dispose()
            tab.Dispose()
        End Sub

        ''' <summary>
        ''' idx is zero-based; iID becomes idx + 1 and names the new controls, e.g. idx 0 gives
        ''' "lstCompGroup1". With no button the group wraps the form's base controls instead of
        ''' creating any.
        ''' </summary>
        Friend Sub New(Name As String, idx As Integer, but As Button, lstAll As ListBox)

            sName = Name
            iID = idx + 1

            If but IsNot Nothing Then  'add new label, listbox and tab in composer

                lbl = New Label
                lbl.Location = but.Location
                ' The label sits 16 pixels above the button's position, and the list box then
                ' takes the button's place.
                lbl.Top = lbl.Top - 16
                lbl.Name = "lblCompGroup" & iID.ToString
                lbl.Text = Name
                lbl.Tag = Me
                lbl.AutoSize = True
                lbl.Visible = True
                lbl.Cursor = Cursors.Hand
                lbl.ForeColor = SystemColors.ControlText
                frmTIPSY.sptComposer.Panel1.Controls.Add(lbl)

                lst = New ListBox
                lst.Location = but.Location
                lst.Name = "lstCompGroup" & iID.ToString
                ' Copies size and anchor from lstAll so the new list resizes like the existing
                ' one.
                lst.Size = lstAll.Size
                lst.Anchor = lstAll.Anchor
                lst.Visible = True
                ' Owner drawing hands item text to lstDrawItem, which shows the field title
                ' instead of the padded ID.
                lst.DrawMode = DrawMode.OwnerDrawFixed
                lst.Items.Clear()
                lst.Sorted = True
                lst.AllowDrop = True
                lst.Tag = Me
                AddHandler lst.DragDrop, AddressOf lstDragDrop
                AddHandler lst.DragEnter, AddressOf lstDragEnter
                AddHandler lst.MouseDown, AddressOf lstMouseDown
                AddHandler lst.DrawItem, AddressOf lstDrawItem
                AddHandler lst.DoubleClick, AddressOf lstDoubleClick
                frmTIPSY.sptComposer.Panel1.Controls.Add(lst)

                tab = New TabPage
                tab.Location = New Point(4, 22)
                tab.Name = "TabPage" & iID.ToString
                tab.Padding = New Padding(3)
                ' The tab is laid out at a fixed 1167 by 313; the text box and table sizes below
                ' are worked from these numbers before the anchors take over on resize.
                tab.Size = New Size(1167, 313)
                tab.TabIndex = 0
                tab.Text = Name
                tab.UseVisualStyleBackColor = True
                tab.Tag = Me

                Dim margin As Integer = 3

                txt = New TextBox
                txt.Width = 600
                txt.Top = margin
                ' Right-aligned against the tab: Left = 1167 - 600 - 3 = 564, and the height below
                ' is 313 - 3 - 3 = 307.
                txt.Left = tab.Width - txt.Width - margin
                txt.Height = tab.Height - margin - margin
                txt.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
                txt.Multiline = True
                txt.WordWrap = False
                txt.ScrollBars = ScrollBars.Both
                txt.Tag = Me
                AddHandler txt.Validated, AddressOf txtValidated

                ent = New enTable
                ent.CanAddRows = True
                ent.Top = margin
                ent.Left = margin
                ' Fills the space left of the text box, with a margin on each side of both
                ' controls: width 1167 - 12 - 600 = 555, so the table spans 3 to 558 and leaves a
                ' 6 pixel gap before the text box at 564.
                ent.Width = tab.Width - margin - margin - margin - margin - txt.Width
                ent.Height = tab.Height - margin - margin
                ent.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right

                tab.Controls.Add(txt)
                tab.Controls.Add(ent)
                frmTIPSY.tabsComposer.Controls.Add(tab)
            Else
                ' Base group: no handlers are attached here, since ResetComposer wires the base
                ' list through AddLstHandler, and lbl and tab stay Nothing.
                lst = frmTIPSY.lstCompCol  'base
                ent = frmTIPSY.entCompBase
                txt = frmTIPSY.txtTable
            End If

        End Sub

    End Class

    ''' <summary>
    ''' Tears down the run: removes each added group's controls from last to first, then empties the
    ''' base text box and stand list and drops the run. Each group removed shifts cmdCompGroup left
    ''' by its width plus 6 pixels.
    ''' </summary>
    Friend Sub RemoveComposerParts()

        If cCompRun IsNot Nothing Then
            For i = cCompRun.cComposerGroup.GetUpperBound(0) To 0 Step -1
                cCompRun.cComposerGroup(i).RemoveControl()
                frmTIPSY.cmdCompGroup.Left -= frmTIPSY.cmdCompGroup.Width + 6
            Next
            cCompRun.cBaseGroup.txt.Text = ""
            frmTIPSY.lstCompStands.Items.Clear()
            cCompRun = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Runs when the user leaves a group's text box. The lines typed there, one tab-separated row
    ''' each, replace the table rows under headers rebuilt from the group's current fields, and
    ''' iBTCchanges counts the edit.
    ''' </summary>
    Private Sub txtValidated(sender As Object, e As EventArgs)

        Dim txt As TextBox = sender
        Dim cGroup As clsComposerGroup = txt.Tag
        Dim hdrs() As enTable.clsTableColumn = ViewIDsToHeader(cGroup.cCompFields, cGroup.ent)
        Dim sLines() As String = txt.Lines
        UpdateRowsFromText(hdrs, cGroup.ent, sLines)
        txt.Lines = sLines

        iBTCchanges += 1

    End Sub

    ''' <summary>
    ''' Brings the group's tab to the front. Only lists created by clsComposerGroup get this
    ''' handler, so Tag is always a group here.
    ''' </summary>
    Friend Sub lstDoubleClick(sender As Object, e As EventArgs)

        Dim grp As clsComposerGroup = DirectCast(sender, ListBox).Tag
        frmTIPSY.tabsComposer.SelectedTab = grp.tab

    End Sub

    ''' <summary>
    ''' Records the drop target unless the drop lands on the source list. The move itself happens in
    ''' lstMouseDown after DoDragDrop returns, not here.
    ''' </summary>
    Friend Sub lstDragDrop(sender As Object, e As DragEventArgs)

        If sender IsNot lstFrom Then
            e.Effect = DragDropEffects.Move
            lstTo = sender
        Else
            e.Effect = DragDropEffects.None
            lstTo = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Shows the move cursor over any list but the source.
    ''' </summary>
    Friend Sub lstDragEnter(sender As Object, e As DragEventArgs)

        If sender Is lstFrom Then
            e.Effect = DragDropEffects.None
        Else
            e.Effect = DragDropEffects.Move
        End If

    End Sub

    ''' <summary>
    ''' Starts a drag on mouse-down. DoDragDrop blocks until the drop finishes, and its returned
    ''' effect, together with lstTo from lstDragDrop, decides whether the field moves from lstFrom
    ''' to lstTo. The dragged data is only the item text; the clsComposerField itself is taken from
    ''' the source list by index.
    ''' </summary>
    Friend Sub lstMouseDown(sender As Object, e As MouseEventArgs)

        lstFrom = sender

        If lstFrom.SelectedItems.Count = 0 Then Exit Sub

        ' Index under the pointer, or -1 when the press is below the last item.
        Dim select_index As Integer = lstFrom.IndexFromPoint(e.X, e.Y)
        If select_index = -1 Then Exit Sub

        Dim s As String = lstFrom.Items(select_index).ToString()
        Dim eff As DragDropEffects = frmTIPSY.DoDragDrop(s, DragDropEffects.Move)
        If eff = DragDropEffects.Move Then  'ok drop occurred on a ListBox or TreeView on a form

            If (lstTo IsNot Nothing) AndAlso (lstTo IsNot lstFrom) Then

                ' Same point and index as before the drag, since neither list changes until here;
                ' the item must be read before RemoveComposerField takes it out.
                Dim id As Integer = lstFrom.IndexFromPoint(e.X, e.Y)
                Dim cFld As clsComposerField = lstFrom.Items(id)
                RemoveComposerField(lstFrom, id)
                AddComposerField(lstTo, cFld)
                iBTCchanges += 1

            End If

        End If

    End Sub

    ''' <summary>
    ''' Draws a field as its title, prefixed with its section, treatment-unit and species names
    ''' where the ID falls in those blocks. IDs map to field tables by range, by the same mapping
    ''' that ViewIDsToHeader uses.
    ''' </summary>
    Friend Sub lstDrawItem(sender As Object, e As DrawItemEventArgs)

        Dim lst As ListBox = sender
        If e.Index = -1 Then Exit Sub

        'determine field display
        Dim fldID As Integer = DirectCast(lst.Items(e.Index), clsComposerField).iFieldID

        Dim cFld As clsFieldType = Nothing
        Dim pre1 As String = ""
        Dim pre2 As String = ""
        Dim pre3 As String = ""

        ' Case order matters: 1000 and above is tested before 500 and above, so fertilization IDs
        ' are 500 to 999.
        Select Case fldID

            ' The first block j with fldID <= eFieldTU(j) + 999 is taken. An offset under 100 is a
            ' treatment-unit field; otherwise the first species block k ending at eFieldTU(j) +
            ' eFieldSpecies(k) + 37 or later gives species field fldID - eFieldTU(j) -
            ' eFieldSpecies(k).
            Case >= 1000
                For j = 0 To eFieldTU.GetUpperBound(0)
                    If fldID <= eFieldTU(j) + 999 Then
                        pre1 = sStandSections2(j) & " - "
                        If fldID - eFieldTU(j) < 100 Then
                            cFld = cTreatmentUnitFields(fldID - eFieldTU(j))
                        Else
                            For k = 0 To eFieldSpecies.GetUpperBound(0)
                                If fldID <= eFieldTU(j) + eFieldSpecies(k) + 37 Then
                                    cFld = cSpeciesFields(fldID - eFieldTU(j) - eFieldSpecies(k))
                                    pre2 = sTreatmentUnitSections2(k) & " - "
                                    Exit For
                                End If
                            Next
                        End If
                        Exit For
                    End If
                Next

            Case >= 500
                ' The first block j with fldID <= eFieldFert(j) + 9 gives fertilization field
                ' fldID - eFieldFert(j).
                For j = 0 To eFieldFert.GetUpperBound(0)
                    If fldID <= eFieldFert(j) + 9 Then
                        pre3 = sStandSectionsFertShort(j) & " - "
                        cFld = cFertFields(fldID - eFieldFert(j))
                        Exit For
                    End If
                Next

            Case < 26
                cFld = cStandFields(fldID)

            ' Fixed stand IDs shift into their tables, e.g. 30 gives cStandFieldsSite(4), 55 gives
            ' cStandFields(28) and 59 gives cStandFieldsShp(6). IDs from 61 to 499 match no case
            ' and are drawn with no text.
            Case 26 To 47
                cFld = cStandFieldsSite(fldID - 26)

            Case 48 To 52
                cFld = cStandFieldsShp(fldID - 48)

            Case 53 To 57
                cFld = cStandFields(fldID - 53 + 26)

            Case 58 To 60
                cFld = cStandFieldsShp(fldID - 58 + 5)

        End Select

        Dim myBrush As Brush = SystemBrushes.ControlText
        ' Selected rows are drawn on the highlight color, so the text switches to the highlight
        ' text brush.
        If e.BackColor = SystemColors.Highlight Then myBrush = SystemBrushes.HighlightText

        e.DrawBackground()
        If cFld IsNot Nothing Then
            e.Graphics.DrawString(pre1 & pre2 & pre3 & cFld.sTitle, lst.Font, myBrush, e.Bounds, StringFormat.GenericDefault)
        End If
        e.DrawFocusRectangle()

    End Sub

    ''' <summary>
    ''' Wires the drag and draw handlers to a list, here the base list from ResetComposer; no
    ''' double-click handler is added.
    ''' </summary>
    Friend Sub AddLstHandler(lst As ListBox)

        ' Handlers from an earlier reset or load are taken off first, so each is attached once.
        RemoveHandler lst.DragDrop, AddressOf lstDragDrop
        RemoveHandler lst.DragEnter, AddressOf lstDragEnter
        RemoveHandler lst.MouseDown, AddressOf lstMouseDown
        RemoveHandler lst.DrawItem, AddressOf lstDrawItem
        AddHandler lst.DragDrop, AddressOf lstDragDrop
        AddHandler lst.DragEnter, AddressOf lstDragEnter
        AddHandler lst.MouseDown, AddressOf lstMouseDown
        AddHandler lst.DrawItem, AddressOf lstDrawItem

    End Sub

    ''' <summary>
    ''' Takes item id out of the source list and rewrites the owning group's field array in the
    ''' list's sorted order. A list with a Tag is an added group; otherwise the base group is used.
    ''' Any open cell edit is finished first so the table is not rebuilt under it.
    ''' </summary>
    Friend Sub RemoveComposerField(lstFrom As ListBox, id As Integer)

        lstFrom.Items.RemoveAt(id)

        Dim cGrp As clsComposerGroup = cCompRun.cBaseGroup
        If lstFrom.Tag IsNot Nothing Then
            cGrp = lstFrom.Tag
        End If
        If cGrp.ent.IsEditing Then cGrp.ent.FinishEditing()

        ReDim cGrp.cCompFields(lstFrom.Items.Count - 1)
        For i = 0 To lstFrom.Items.Count - 1
            cGrp.cCompFields(i) = lstFrom.Items(i)
        Next

        ' With auto mode on, the table and text box are regenerated from the stands; with it off
        ' they keep their old columns and rows.
        If frmTIPSY.chkComposerAuto.Checked Then

            Dim hdrs() As enTable.clsTableColumn = ViewIDsToHeader(cGrp.cCompFields, cGrp.ent)
            Dim sLines() As String = MakeUniqueRows(cGrp.cCompFields, hdrs, cGrp.ent)
            UpdateRowsFromText(hdrs, cGrp.ent, sLines)
            cGrp.txt.Lines = sLines

        End If

    End Sub

    ''' <summary>
    ''' Counterpart to RemoveComposerField for the destination list. ReDim gives a fresh array, so
    ''' the local cCompFields is written back to the group or base at the end; without that step the
    ''' new field would never reach the group.
    ''' </summary>
    Friend Sub AddComposerField(lstTo As ListBox, cFld As clsComposerField)

        lstTo.Items.Add(cFld)

        Dim ent As enTable = Nothing
        Dim txt As TextBox = Nothing
        Dim cCompFields() As clsComposerField = {}
        If lstTo.Tag IsNot Nothing Then
            Dim cGrp As clsComposerGroup = lstTo.Tag
            cCompFields = cGrp.cCompFields
            ent = cGrp.ent
            txt = cGrp.txt
        Else
            cCompFields = cCompRun.cBaseGroup.cCompFields
            ' For the base list the table and text box come from the form directly rather than
            ' from cBaseGroup.
            ent = frmTIPSY.entCompBase
            txt = frmTIPSY.txtTable
        End If
        If ent.IsEditing Then ent.FinishEditing()

        ReDim cCompFields(lstTo.Items.Count - 1)
        For i = 0 To lstTo.Items.Count - 1
            cCompFields(i) = lstTo.Items(i)
        Next

        If frmTIPSY.chkComposerAuto.Checked Then

            Dim hdrs() As enTable.clsTableColumn = ViewIDsToHeader(cCompFields, ent)
            Dim sLines() As String = MakeUniqueRows(cCompFields, hdrs, ent)
            UpdateRowsFromText(hdrs, ent, sLines)
            txt.Lines = sLines

        End If

        If lstTo.Tag IsNot Nothing Then
            DirectCast(lstTo.Tag, clsComposerGroup).cCompFields = cCompFields
        Else
            cCompRun.cBaseGroup.cCompFields = cCompFields
        End If

    End Sub

    ''' <summary>
    ''' Builds the distinct rows of a group's table: one tab-joined line per non-composer base
    ''' stand, holding that stand's value in each header column, with duplicates dropped and the
    ''' result sorted. hdrs must have one column per field in cFlds, in the same order, because
    ''' sVals(c) is matched to cFlds(c).
    ''' </summary>
    Friend Function MakeUniqueRows(cFlds() As clsComposerField, hdrs() As enTable.clsTableColumn, ent As enTable) As String()

        Dim listUniqueEntry As New List(Of String)

        For Each cStand In cCompRun.cBaseStands

            If cStand.bComposer Then Continue For

            Dim sVals(hdrs.GetUpperBound(0)) As String
            Dim idx(hdrs.GetUpperBound(0)) As Integer

            ' AddValues fills sVals in header order.
            cStand.AddValues(sVals, hdrs)

            For i = 0 To sVals.GetUpperBound(0)
                ' Values starting with "[" are blanked, so they join the row as empty columns.
                If sVals(i) IsNot Nothing AndAlso sVals(i).StartsWith("[") Then
                    sVals(i) = ""
                End If
            Next

            ' Registers every value on its field. A case-insensitive match reuses the position;
            ' otherwise the value is appended. For example, sValues {"A"} with value "b" becomes
            ' {"A", "b"} and idx(c) = 1.
            For c = 0 To cFlds.GetUpperBound(0)
                idx(c) = -1
                For i = 0 To cFlds(c).sValues.GetUpperBound(0)
                    If String.Compare(cFlds(c).sValues(i), sVals(c), True) = 0 Then
                        idx(c) = i
                        Exit For
                    End If
                Next
                If idx(c) = -1 Then
                    idx(c) = cFlds(c).sValues.GetUpperBound(0) + 1
                    ReDim Preserve cFlds(c).sValues(idx(c))
                    cFlds(c).sValues(idx(c)) = sVals(c)
                End If
            Next

            ' Joined text is compared exactly, so two stands with identical values in every column
            ' give one row.
            Dim sRow As String = Join(sVals, vbTab)
            If Not listUniqueEntry.Contains(sRow) Then listUniqueEntry.Add(sRow)

        Next

        ' Rows are sorted by their joined text.
        listUniqueEntry.Sort()

        Return listUniqueEntry.ToArray()

    End Function

    ''' <summary>
    ''' Replaces the table's columns and rows: each line is split on tabs into one row, all built
    ''' from a single "Stands" template and numbered from 0. With no headers the table is only
    ''' hidden and keeps its content.
    ''' </summary>
    Friend Sub UpdateRowsFromText(hdrs() As enTable.clsTableColumn, ent As enTable, sRow() As String)

        If hdrs.GetUpperBound(0) > -1 Then

            Dim rowtemp As New enTable.clsTableRowTemplate("Stands", 0)

            ent.Rows.Clear()
            ent.Columns.Clear()
            ent.Columns.AddRange(hdrs)

            For i = 0 To sRow.Count - 1
                ent.Rows.Add(New enTable.clsTableRow(sRow(i).Split(vbTab), rowtemp, i))
            Next
            ent.LockedColumns = 0
            ent.CanEditCells = True
            ent.DrawTable()
            ent.Visible = True
        Else
            ent.Visible = False
        End If

    End Sub

    Friend Enum enumGroupMode
        none
        species
        treatmentunits
    End Enum

    ''' <summary>
    ''' Takes the fields' IDs in order and builds the columns from them.
    ''' </summary>
    Friend Function ViewIDsToHeader(cFields() As clsComposerField, ent As enTable, Optional ComposerGroup As Integer = -1) As enTable.clsTableColumn()

        Dim iViewIDs(cFields.GetUpperBound(0)) As Integer
        For f = 0 To cFields.GetUpperBound(0)
            iViewIDs(f) = cFields(f).iFieldID
        Next

        Return ViewIDsToHeader(iViewIDs, ent, ComposerGroup)

    End Function

    ''' <summary>
    ''' Turns field IDs into table columns in the same order, with group headers above them. A first
    ''' pass counts IDs per treatment unit (tus, five slots) and per species block (spps, eight
    ''' slots). A second pass builds one column per recognized ID; unrecognized IDs get none, so the
    ''' result can be shorter than iViewID. ComposerGroup is not read.
    ''' </summary>
    Friend Function ViewIDsToHeader(iViewID() As Integer, ent As enTable, Optional ComposerGroup As Integer = -1) As enTable.clsTableColumn()

        Dim tus(4) As Integer
        Dim spps(7) As Integer
        For Each id In iViewID
            If id >= 1000 Then

                For i = 0 To eFieldTU.GetUpperBound(0)
                    If id <= eFieldTU(i) + 999 Then
                        tus(i) += 1
                        ' A treatment-unit field ends the search here, while a species field also
                        ' counts toward its species block.
                        If id - eFieldTU(i) < 100 Then Exit For
                        For j = 0 To eFieldSpecies.GetUpperBound(0)
                            If id <= eFieldTU(i) + eFieldSpecies(j) + 37 Then
                                spps(j) += 1
                                Exit For
                            End If
                        Next
                        Exit For
                    End If
                Next

            End If
        Next

        ' use is the number of treatment units with at least one field; a treatment-unit header
        ' row is made only when fields span two or more.
        Dim use As Integer = 0
        For i = 0 To tus.GetUpperBound(0)
            If tus(i) > 0 Then use += 1
        Next

        ' Five fertilization groups labeled from sStandSectionsFertShort, used as the lower header
        ' for fertilization columns.
        Dim headers(4) As enTable.clsTableColumnGroup
        For i = 0 To 4
            headers(i) = New enTable.clsTableColumnGroup(sStandSectionsFertShort(i))
        Next

        Dim headerTU(-1) As enTable.clsTableColumnGroup
        If use > 1 Then
            ReDim headerTU(tus.GetUpperBound(0))
            For i = 0 To tus.GetUpperBound(0)
                If tus(i) > 0 Then headerTU(i) = New enTable.clsTableColumnGroup(sStandSections(i))
            Next
        End If

        Dim speciesgroup As Integer = 0
        For i = 0 To spps.GetUpperBound(0)
            If spps(i) > 0 Then speciesgroup += 1
        Next

        Dim headerSpp(-1) As enTable.clsTableColumnGroup
        If speciesgroup > 0 Then
            ReDim headerSpp(spps.GetUpperBound(0))
            For i = 0 To spps.GetUpperBound(0)
                If spps(i) > 0 Then headerSpp(i) = New enTable.clsTableColumnGroup(sTreatmentUnitSections(i))
            Next
        End If

        ' Two header rows appear when several treatment units are involved. Otherwise the top row
        ' is hidden by a height of 0, and the total header drops from 1000 to 750.
        If use > 1 Then
            ent.HeaderGroupHeight0 = 250
            ent.HeaderGroupHeight1 = 250
            ent.HeaderHeight = 1000
        Else
            ent.HeaderGroupHeight0 = 0
            ent.HeaderGroupHeight1 = 250
            ent.HeaderHeight = 750
        End If

        Dim fType As clsFieldType = Nothing
        Dim headerCol As enTable.clsTableColumnGroup = Nothing
        Dim headerRow As enTable.clsTableColumnGroup = Nothing
        'treat treatment unit field
        Dim hdr(iViewID.GetUpperBound(0)) As enTable.clsTableColumn
        Dim count As Integer = -1
        For Each id In iViewID
            headerCol = Nothing
            headerRow = Nothing
            Select Case id
                Case >= 1000
                    For tu = 0 To eFieldTU.GetUpperBound(0)
                        If id <= eFieldTU(tu) + 999 Then
                            ' With a single treatment unit headerCol stays Nothing, and only the
                            ' species row header, if any, is used.
                            If use > 1 Then headerCol = headerTU(tu)
                            If id - eFieldTU(tu) < 100 Then
                                fType = cTreatmentUnitFields(id - eFieldTU(tu))
                                count += 1
                                hdr(count) = New enTable.clsTableColumn(fType.ID.ToString, fType.sTitle, fType.iWidth, id, "", fType.sFormat, fType.eAlign, headerCol, headerRow)
                            Else
                                For sp = 0 To eFieldSpecies.GetUpperBound(0)
                                    If id <= eFieldTU(tu) + eFieldSpecies(sp) + 37 Then
                                        headerRow = headerSpp(sp)
                                        fType = cSpeciesFields(id - eFieldTU(tu) - eFieldSpecies(sp))
                                        count += 1
                                        hdr(count) = New enTable.clsTableColumn(fType.ID.ToString, fType.sTitle, fType.iWidth, id, "", fType.sFormat, fType.eAlign, headerCol, headerRow)
                                        Exit For
                                    End If
                                Next
                            End If
                            Exit For
                        End If
                    Next

                Case >= 500 'fert fields
                    For ft = 0 To eFieldFert.GetUpperBound(0)
                        If id <= eFieldFert(ft) + 9 Then
                            fType = cFertFields(id - eFieldFert(ft))
                            count += 1
                            hdr(count) = New enTable.clsTableColumn(fType.ID.ToString, fType.sTitle, fType.iWidth, id, "", fType.sFormat, fType.eAlign, Nothing, headers(ft))
                            Exit For
                        End If
                    Next

                ' IDs below 500 use the same fixed ranges as lstDrawItem; 0 to 25 map straight
                ' into cStandFields.
                Case Else
                    Select Case id
                        Case <= 25
                            fType = cStandFields(id) 'standard field
                            count += 1
                            hdr(count) = New enTable.clsTableColumn(fType.ID.ToString, fType.sTitle, fType.iWidth, id, "", fType.sFormat, fType.eAlign, headerCol, headerRow)
                        Case 53 To 57
                            fType = cStandFields(id - 53 + 26) 'shelterwood stand fields
                            count += 1
                            hdr(count) = New enTable.clsTableColumn(fType.ID.ToString, fType.sTitle, fType.iWidth, id, "", fType.sFormat, fType.eAlign, headerCol, headerRow)
                        Case 26 To 47
                            fType = cStandFieldsSite(id - 26) 'climate variable
                            count += 1
                            hdr(count) = New enTable.clsTableColumn(fType.ID.ToString, fType.sTitle, fType.iWidth, id, "", fType.sFormat, fType.eAlign, headerCol, headerRow)
                        Case 48 To 52
                            fType = cStandFieldsShp(id - 48) 'shapefile field
                            count += 1
                            hdr(count) = New enTable.clsTableColumn(fType.ID.ToString, fType.sTitle, fType.iWidth, id, "", fType.sFormat, fType.eAlign, headerCol, headerRow)
                        Case 58 To 60 'partial cut fields
                            fType = cStandFieldsShp(id - 58 + 5)
                            count += 1
                            hdr(count) = New enTable.clsTableColumn(fType.ID.ToString, fType.sTitle, fType.iWidth, id, "", fType.sFormat, fType.eAlign, headerCol, headerRow)
                    End Select
            End Select
        Next

        ' Trims hdr to the columns built; count stays -1 and the array is empty when no ID was
        ' recognized.
        ReDim Preserve hdr(count)

        Return hdr

    End Function

    ''' <summary>
    ''' Marks every field ID with a non-empty raw value in any of the stands, optionally starting
    ''' from the IDs already in curViewIDs, and stores them in curViewIDs in ascending order. IDs
    ''' are positions: stand values by index, fertilization values from eFieldFert(j),
    ''' treatment-unit values from eFieldTU(t), species values from eFieldTU(t) + eFieldSpecies(s).
    ''' Every ID must be below 6000.
    ''' </summary>
    Friend Sub FindInUseColumns(cStands As List(Of clsStand), keepExistingColumns As Boolean)

        Dim useID(5999) As Boolean

        If keepExistingColumns Then
            For i = 0 To curViewIDs.GetUpperBound(0)
                useID(curViewIDs(i)) = True
            Next
        End If

        For Each cStand In cStands
            For fldID = 0 To cStand.sRawValues.GetUpperBound(0)
                If Not useID(fldID) AndAlso cStand.sRawValues(fldID) IsNot Nothing AndAlso cStand.sRawValues(fldID) <> "" Then useID(fldID) = True
            Next
            ' IDs 6, 5 and 58 to 60 are switched on by the stand's line, source and shape rather
            ' than by raw values.
            If cStand.LineID <> -1 Then
                useID(6) = True
            End If
            If cStand.cSource IsNot Nothing Then
                useID(5) = True
            End If
            If cStand.cShape IsNot Nothing Then
                useID(58) = True
                useID(59) = True
                useID(60) = True
            End If

            For j = 0 To cStand.cFertilization.GetUpperBound(0)
                For k = 0 To cStand.cFertilization(j).sRawValues.GetUpperBound(0)
                    If Not useID(eFieldFert(j) + k) AndAlso cStand.cFertilization(j).sRawValues(k) IsNot Nothing AndAlso cStand.cFertilization(j).sRawValues(k) <> "" Then useID(eFieldFert(j) + k) = True
                Next
            Next

            For t = 0 To cStand.cTreatmentUnit.GetUpperBound(0)
                For j = 0 To cStand.cTreatmentUnit(t).sRawValues.GetUpperBound(0)
                    If Not useID(eFieldTU(t) + j) AndAlso cStand.cTreatmentUnit(t).sRawValues(j) IsNot Nothing AndAlso cStand.cTreatmentUnit(t).sRawValues(j) <> "" Then useID(eFieldTU(t) + j) = True
                Next
                For s = 0 To cStand.cTreatmentUnit(t).cSpecies.GetUpperBound(0)
                    For j = 0 To cStand.cTreatmentUnit(t).cSpecies(s).sRawValues.GetUpperBound(0)
                        If Not useID(eFieldTU(t) + eFieldSpecies(s) + j) AndAlso cStand.cTreatmentUnit(t).cSpecies(s).sRawValues(j) IsNot Nothing AndAlso cStand.cTreatmentUnit(t).cSpecies(s).sRawValues(j) <> "" Then useID(eFieldTU(t) + eFieldSpecies(s) + j) = True
                    Next
                Next
            Next
        Next

        Dim use As Integer = -1
        ' This holds every possible in-use ID. The ReDim Preserve below trims it, down to an empty
        ' array when no ID is in use.
        ReDim curViewIDs(5999)
        For i = 0 To 5999
            If useID(i) Then
                use += 1
                curViewIDs(use) = i
            End If
        Next
        ReDim Preserve curViewIDs(use)

    End Sub

    ''' <summary>
    ''' Starts a new run for the selected stands: it wires the base list and works out the in-use
    ''' field IDs and the base stands. It neither clears the lists nor creates groups.
    ''' </summary>
    Friend Sub ResetComposer(lstStands As enList, lstCompCol As ListBox)

        cCompRun = New clsComposerRun

        AddLstHandler(lstCompCol)

        ' With nothing multi-selected, the current stand is added to the selection itself, so
        ' later users of cSelectedStands see it too.
        If lstStands.cSelectedStands.Count = 0 Then lstStands.cSelectedStands.Add(lstStands.cSelectedStand)

        ' False discards the previous curViewIDs, so only IDs used by these stands are kept.
        FindInUseColumns(lstStands.cSelectedStands, False)
        ReDim cCompRun.allViewIDs(curViewIDs.GetUpperBound(0))
        Dim use As Integer = -1
        For i = 0 To curViewIDs.GetUpperBound(0)

            Select Case curViewIDs(i)
                ' IDs 1 to 6 are left out of allViewIDs; ID 0 and everything above 6 are kept.
                Case 1 To 6
                Case Else
                    use += 1
                    cCompRun.allViewIDs(use) = curViewIDs(i)
            End Select

        Next
        ReDim Preserve cCompRun.allViewIDs(use)

        ' At most the first 101 selected stands are considered, e.g. 250 selected gives maxPos 100
        ' and indices 0 to 100. Composer stands among them are skipped, and the array is trimmed
        ' to the stands kept, empty if none.
        Dim maxPos As Integer = lstStands.cSelectedStands.Count - 1
        If maxPos > 100 Then maxPos = 100
        ReDim cCompRun.cBaseStands(maxPos)
        Dim u As Integer = -1
        For i = 0 To maxPos
            Dim cStand As clsStand = lstStands.cSelectedStands(i)
            If Not cStand.bComposer Then
                u += 1
                cCompRun.cBaseStands(u) = cStand
            End If
        Next
        ReDim Preserve cCompRun.cBaseStands(u)

    End Sub

End Module
