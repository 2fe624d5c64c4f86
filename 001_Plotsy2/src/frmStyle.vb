' Lets the user edit three shared style tables (colours, fonts and line styles), held in the
' arrays Colours, Fonts and LineStyle, through three owner-drawn list boxes bound to those arrays.
' Add handlers ask for a name, grow the array by one and rebind its list; edit and rename methods
' change the selected entry in place through a dialog. Every accepted change sets StylesDirty, and
' OK writes the tables to style.txt through txtStyles only if that flag is set and the user
' agrees. The edit methods assume a valid selection, which the buttons' enabled state and the
' double-click checks provide.
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.IO
Imports System.Math

Public Class frmStyle

    ''' <summary>
    ''' Callers must ensure an item is selected; cmdColorEdit is enabled only with a selection and
    ''' lstColors_DoubleClick checks first. InputCode is emptied whenever a picked colour is
    ''' accepted, matching what new colours get.
    ''' </summary>
    Private Sub EditColor()
        Dim cd As New ColorDialog()
        With cd
            .Color = Colours(lstColors.SelectedIndex).SolidColour
            .FullOpen = True
            If .ShowDialog() = DialogResult.OK Then
                Colours(lstColors.SelectedIndex).InputCode = ""
                Colours(lstColors.SelectedIndex).SolidColour = cd.Color
                StylesDirty = True
            End If
            ' A dialog shown with ShowDialog is not disposed on close, so it is freed here
            ' whatever the result.
            .Dispose()
            ' Refresh repaints the owner-drawn items so the new colour or name shows at once.
            lstColors.Refresh()
        End With
    End Sub

    Private Sub cmdColorAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColorAdd.Click
        Dim newName As String = ""
        Dim canc As Boolean = False

        Call gInputBox("Enter a name for this colour:", "Colour name", newName, canc)

        If canc = False Then
            ' ReDim Preserve keeps existing entries and adds one slot, e.g. upper bound 4 becomes
            ' 5 and the new colour sits at index 5.
            ReDim Preserve Colours(Colours.GetUpperBound(0) + 1)
            Dim ranGen As New Random()
            With Colours(Colours.GetUpperBound(0))
                .name = newName
                .InputCode = ""
                .SolidColour = Color.FromArgb(255, 0, 0, 0)
                StylesDirty = True
            End With
            ' Trigger lst (still weird)
            lstColors.DataSource = Colours
            ' Selecting the new entry fires SelectedIndexChanged, which enables the edit and
            ' rename buttons.
            lstColors.SelectedIndex = Colours.GetUpperBound(0)
        End If
    End Sub


    Private Sub EditColorname()
        ' The only edit method that checks the selection itself; the others rely on their callers.
        If lstColors.SelectedIndex = -1 Then MessageBox.Show("Please select a colour first.") : Exit Sub
        Dim newName As String = Colours(lstColors.SelectedIndex).name
        Dim canc As Boolean = False
        Call gInputBox("Enter a name for this colour:", "Colour name", newName, canc)
        If canc = False Then
            Colours(lstColors.SelectedIndex).name = newName
            StylesDirty = True
            lstColors.Refresh()
        End If
    End Sub

    Private Sub cmdColorEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColorEdit.Click
        Call EditColor()
    End Sub

    Private Sub cmdColorRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdColorRename.Click
        Call EditColorname()
    End Sub

    Private Sub EditFont()
        Dim fd As New FontDialog()
        With fd
            ' Index must be valid; lstFonts_DoubleClick and the enabled state of cmdFontEdit guard
            ' this.
            .Font = Fonts(lstFonts.SelectedIndex).fnt
            If .ShowDialog() = DialogResult.OK Then
                Fonts(lstFonts.SelectedIndex).fnt = fd.Font
                StylesDirty = True
            End If
            .Dispose()
            lstFonts.Refresh()
        End With
    End Sub

    Private Sub EditFontname()
        ' Like EditFont, this reads the selected entry without checking that one exists.
        Dim newName As String = Fonts(lstFonts.SelectedIndex).name
        Dim canc As Boolean = False
        Call gInputBox("Enter a name for this font:", "Font name", newName, canc)
        If canc = False Then
            Fonts(lstFonts.SelectedIndex).name = newName
            lstFonts.Refresh()
            StylesDirty = True
        End If
    End Sub

    Private Sub cmdFontAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFontAdd.Click
        Dim newName As String = ""
        Dim canc As Boolean = False
        Call gInputBox("Enter a name for this font:", "Font name", newName, canc)

        If canc = False Then
            ReDim Preserve Fonts(Fonts.GetUpperBound(0) + 1)
            With Fonts(Fonts.GetUpperBound(0))
                .name = newName
                ' New fonts start as 10-point Arial until edited.
                .fnt = New Font("Arial", 10)
                StylesDirty = True
            End With

            lstFonts.DataSource = Fonts
            lstFonts.SelectedIndex = Fonts.GetUpperBound(0)
        End If
    End Sub

    Private Sub cmdFontEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFontEdit.Click
        Call EditFont()
    End Sub

    Private Sub cmdFontRename_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFontRename.Click
        Call EditFontname()
    End Sub

    Private Sub lstFonts_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFonts.DoubleClick
        ' Relies on the list passing MouseEventArgs for a double-click; X is in pixels from the
        ' list's left edge.
        Dim em As MouseEventArgs = e
        If lstFonts.SelectedIndex = -1 Then MessageBox.Show("Please select a Font first.") : Exit Sub
        ' A click at X 30 opens the font dialog, one at X 120 prompts for a new name.
        If em.X > 50 Then
            Call EditFontname()
        Else
            Call EditFont()
        End If
    End Sub

    Private Sub cmdLineStyleEdit_Click(sender As Object, e As EventArgs) Handles cmdLineStyleEdit.Click
        Call EditLineStyle()
    End Sub

    Private Sub lstColors_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstColors.DoubleClick
        Dim em As MouseEventArgs = e
        If lstColors.SelectedIndex = -1 Then MessageBox.Show("Please select a Colour first.") : Exit Sub
        ' Same split as for fonts: 50 pixels or less edits the colour, further right renames it.
        If em.X > 50 Then
            Call EditColorname()
        Else
            Call EditColor()
        End If
    End Sub

    Private Sub lstColors_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstColors.DrawItem
        Call DrawItemColour(e)
    End Sub

    Private Sub lstColors_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstColors.SelectedIndexChanged
        ' Keeping the buttons disabled without a selection protects EditColor and EditColorname
        ' from index -1.
        cmdColorEdit.Enabled = (lstColors.SelectedIndex <> -1)
        cmdColorRename.Enabled = (lstColors.SelectedIndex <> -1)
    End Sub

    Private Sub lstLineStyles_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLineStyles.DoubleClick
        Dim em As MouseEventArgs = e
        If lstLineStyles.SelectedIndex = -1 Then MessageBox.Show("Please select a Line Style first.") : Exit Sub
        Call EditLineStyle()
    End Sub

    Private Sub lstLineStyles_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstLineStyles.DrawItem
        Call DrawItemLineStyle(e)
    End Sub

    Private Sub lstLineStyles_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLineStyles.SelectedIndexChanged
        cmdLineStyleEdit.Enabled = (lstLineStyles.SelectedIndex <> -1)
    End Sub

    Private Sub lstFonts_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstFonts.DrawItem
        Call DrawItemFont(e)
    End Sub

    Private Sub lstFonts_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFonts.SelectedIndexChanged
        cmdFontEdit.Enabled = (lstFonts.SelectedIndex <> -1)
        cmdFontRename.Enabled = (lstFonts.SelectedIndex <> -1)
    End Sub

    Private Sub cmdLineStyleAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLineStyleAdd.Click
        Dim newName As String = ""
        Dim canc As Boolean = False

        Call gInputBox("Enter a name for this Line:", "Line name", newName, canc)

        If canc = False Then
            ReDim Preserve LineStyle(LineStyle.GetUpperBound(0) + 1)
            With LineStyle(LineStyle.GetUpperBound(0))
                .name = newName
                ' Thickness is kept in thousandths, so 10 appears as 0.01 in the line style
                ' dialog.
                .Thickness = 10
                .LineTypeID = 0
                StylesDirty = True
            End With
            ' Trigger lst (still weird)
            lstLineStyles.DataSource = LineStyle
            lstLineStyles.SelectedIndex = LineStyle.GetUpperBound(0)
        End If
    End Sub

    Private Sub EditLineStyle()
        ' Make instance of edit line style form
        Dim lsf As New frmLineStyle()
        With lsf
            ' Adds every DashStyle in enum order; since those values run from 0 upward, the combo
            ' index stored as LineTypeID also equals the enum value.
            For Each foo As Drawing2D.DashStyle In [Enum].GetValues(GetType(Drawing2D.DashStyle))
                .cmbLineStyle.Items.Add(foo)
            Next
            .cmbLineStyle.SelectedIndex = LineStyle(lstLineStyles.SelectedIndex).LineTypeID
            ' Shown in whole units, e.g. stored 1500 appears as 1.5.
            .numThickness.Value = LineStyle(lstLineStyles.SelectedIndex).Thickness / 1000
            .txtname.Text = LineStyle(lstLineStyles.SelectedIndex).name


            If .ShowDialog = DialogResult.OK Then
                ' Both the index and its display text are saved, so LineTypename stays in step
                ' with LineTypeID.
                LineStyle(lstLineStyles.SelectedIndex).LineTypeID = .cmbLineStyle.SelectedIndex
                LineStyle(lstLineStyles.SelectedIndex).LineTypename = .cmbLineStyle.Text
                ' Converted back to thousandths, e.g. 0.25 is stored as 250.
                LineStyle(lstLineStyles.SelectedIndex).Thickness = .numThickness.Value * 1000
                LineStyle(lstLineStyles.SelectedIndex).name = .txtname.Text

                StylesDirty = True
            End If
            .Dispose()
            lstLineStyles.Refresh()
        End With
    End Sub
    Private Sub frmStyle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resize lists
        lstColors.ItemHeight = lstColors.ItemHeight * scl
        lstFonts.ItemHeight = lstFonts.ItemHeight * scl
        lstLineStyles.ItemHeight = lstLineStyles.ItemHeight * scl

        ' Lists are bound directly to the shared arrays, so edits made here change the styles the
        ' rest of the program uses before anything is saved.
        lstColors.DataSource = Colours
        lstFonts.DataSource = Fonts
        lstLineStyles.DataSource = LineStyle
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        'Save changes
        If StylesDirty Then
            ' Answering No leaves StylesDirty set, so the next OK asks again; the in-memory
            ' changes stay either way.
            If MessageBox.Show("Save changes to disk?", "Styles changed", MessageBoxButtons.YesNo) = DialogResult.Yes Then
                Dim s As New System.Text.StringBuilder
                ' txtStyles fills the builder with the text form of the tables that is written
                ' out.
                txtStyles(s)
                ' pathProg is joined without a separator, so it must already end with one.
                IO.File.WriteAllText(pathProg & "style.txt", s.ToString)
                StylesDirty = False
            End If
        End If
    End Sub

End Class
