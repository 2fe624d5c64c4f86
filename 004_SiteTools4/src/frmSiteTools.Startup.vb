' Startup and layout code for the site tools form. On load it opens registry keys, sets paths and
' styles, restores the splitter width, fills the calculation table, loads species, starts a new
' project and shows it, then opens a file named on the command line. The ShowRange routines
' rebuild the row, column and filter controls from cInteractive.cRange for one input field, and
' hide them when that field is none. NewProject replaces the preference, project, interactive and
' batch objects while Loading is True.
Option Compare Text

Partial Public Class frmSiteTools
    Inherits System.Windows.Forms.Form

    Private Sub SetupCalc()
        Dim Blank As eFieldsIn = eFieldsIn.none
        ' Five slots (0 to 4), each filled below; each entry pairs a calculation with its output
        ' field and up to three input fields, with none marking an unused input.
        ReDim cCalc(4)
        cCalc(0) = New clsCalc(eICalc.HeightoldAgeSite, eFieldsOut.Height, eFieldsIn.Age, eFieldsIn.SiteIndex, Blank)
        cCalc(1) = New clsCalc(eICalc.SiteAgeHeightSI, eFieldsOut.SiteIndex, eFieldsIn.Age, eFieldsIn.Height, Blank)
        cCalc(2) = New clsCalc(eICalc.SiteAgeHeightGI, eFieldsOut.GrowthIntercept, eFieldsIn.Age, eFieldsIn.Height, Blank)
        ' YearsToBH is the only entry that needs just one input, SiteIndex, passed in the middle
        ' position.
        cCalc(3) = New clsCalc(eICalc.YearsToBH, eFieldsOut.YearsToBH, eFieldsIn.none, eFieldsIn.SiteIndex, eFieldsIn.none)
        cCalc(4) = New clsCalc(eICalc.AgeHeightSite, eFieldsOut.Age, eFieldsIn.Height, eFieldsIn.SiteIndex, Blank)
    End Sub

    Private Sub ShowRangeX(ByVal eInp As eFieldsIn)

        Dim bVisible As Boolean = False
        Dim i As Integer

        ' The Tag holds the field the list currently shows.
        lstAxisX.Tag = eInp
        lstAxisX.Items.Clear()

        If eInp = eFieldsIn.none Then
            bVisible = False
        Else
            bVisible = True
            With cInteractive.cRange(eInp)
                lblAxisX.Text = sFields(eInp) & " (rows)"
                bVisible = (eInp <> eFieldsIn.none)
                ' AllowCheck is True only while items are added with their stored checked state,
                ' and goes back to False afterwards.
                AllowCheck = True
                For i = 0 To .cItem.GetUpperBound(0)
                    lstAxisX.Items.Add(.cItem(i), .cItem(i).checked)
                Next i
                AllowCheck = False
            End With
        End If

        'clear and disable buttons
        cmdAxisXEdit.Enabled = False
        ' The list has just been rebuilt with nothing selected, so Edit and Remove start disabled.
        cmdAxisXRemove.Enabled = False

        lstAxisX.Visible = bVisible
        lblAxisX.Visible = bVisible
        cmdAxisXAdd.Visible = bVisible
        cmdAxisXEdit.Visible = bVisible
        cmdAxisXRemove.Visible = bVisible

    End Sub

    Private Sub ShowRangeY(ByVal eInp As eFieldsIn)
        Dim bVisible As Boolean = False
        Dim i As Integer

        lstAxisY.Tag = eInp
        lstAxisY.Items.Clear()

        If eInp = eFieldsIn.none Then
            bVisible = False
        Else
            bVisible = True
            With cInteractive.cRange(eInp)
                lblAxisY.Text = sFields(eInp) & " (columns)"
                bVisible = (eInp <> eFieldsIn.none)
                AllowCheck = True
                For i = 0 To .cItem.GetUpperBound(0)
                    lstAxisY.Items.Add(.cItem(i), .cItem(i).checked)
                Next i
                AllowCheck = False
            End With
        End If

        'clear and disable buttons
        cmdAxisYEdit.Enabled = False
        cmdAxisYRemove.Enabled = False

        lstAxisY.Visible = bVisible
        lblAxisY.Visible = bVisible
        cmdAxisYAdd.Visible = bVisible
        cmdAxisYEdit.Visible = bVisible
        cmdAxisYRemove.Visible = bVisible
    End Sub

    'Shows filter
    Private Sub ShowRangeZ(ByVal eInp As eFieldsIn)

        Dim bVisible As Boolean = False
        Dim i As Integer, j As Integer, iSelected As Integer = -1

        cmbAxisZ.Tag = eInp
        cmbAxisZ.Items.Clear()

        ' The filter is hidden for none, and for Y2BH unless the bOverrideY2BH preference is set.
        If eInp = eFieldsIn.none Or (eInp = eFieldsIn.Y2BH And Not cPref.bOverrideY2BH) Then
            bVisible = False
        Else
            bVisible = True
            With cInteractive.cRange(eInp)

                lblAxisZ.Text = sFields(eInp) & " (filter)"
                bVisible = (eInp <> eFieldsIn.none)
                For i = 0 To .cItem.GetUpperBound(0)
                    ' Each value of each item becomes its own combo entry. For example, items
                    ' {5,10} and {15} with SelectedValue 15 give entries 5, 10, 15 and select
                    ' index 2; with no match, iSelected stays -1 and nothing is selected.
                    For j = 0 To .cItem(i).Values.GetUpperBound(0)
                        cmbAxisZ.Items.Add(.cItem(i).Values(j).ToString)
                        If .SelectedValue = .cItem(i).Values(j) Then iSelected = cmbAxisZ.Items.Count - 1
                    Next j
                Next i
                cmbAxisZ.SelectedIndex = iSelected

            End With

        End If

        cmdSwapZY.Visible = bVisible
        cmdSwapZX.Visible = bVisible
        cmbAxisZ.Visible = bVisible
        lblAxisZ.Visible = bVisible

    End Sub

    Private Sub frmSiteTools_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'Save Program settings

        rgkSiteTools.SetValue("PanelWidth", splMain.SplitterDistance)

        ' The form closes only when CloseProject returns True, but PanelWidth is saved even when
        ' closing is cancelled.
        e.Cancel = Not CloseProject()

    End Sub

    Private Function getCmdline() As String()
        ' Splits the raw command line by hand. Spaces outside quotes start a new argument, and
        ' quote characters toggle quoting and are dropped. For example, app.exe "my file.st" gives
        ' {"app.exe", "my file.st"}. Repeated spaces produce empty arguments.
        Dim sCmd() As String = {""}
        Dim bQuote As Boolean = False
        For Each ch As Char In System.Environment.CommandLine.ToCharArray
            Select Case ch
                Case " "
                    If bQuote Then
                        'Within quote, doesn't end argument
                        sCmd(sCmd.GetUpperBound(0)) &= ch
                    Else
                        'New argument
                        ReDim Preserve sCmd(sCmd.GetUpperBound(0) + 1)
                        sCmd(sCmd.GetUpperBound(0)) = ""
                    End If
                Case """"
                    'Toggle in quote
                    bQuote = Not bQuote
                Case Else
                    sCmd(sCmd.GetUpperBound(0)) &= ch
            End Select

        Next

        Return sCmd
    End Function

    Private Sub frmSiteTools_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load

        lblStat = lblStatus

        SetScale(10)

        'Create bitmap image for text scale that will not also set the actual drawing object
        bDefault = New Bitmap(1000, 1000)
        gDefault = Graphics.FromImage(bDefault)

        ' CreateSubKey opens the key if it exists, or creates it otherwise.
        rgkSiteTools = My.Computer.Registry.CurrentUser.CreateSubKey(SiteToolsCurUserKey)
        rgkRecentFiles = My.Computer.Registry.CurrentUser.CreateSubKey(SiteToolsCurUserKey & "\Recent Files")

        SetPaths() 'now that rgkSiteTools has key

        LoadNonForm(pathProg & "style.txt")

        SetupStyles()

        ' When no PanelWidth value has been saved yet, the width defaults to the species group
        ' width plus 17.
        splMain.SplitterDistance = Convert.ToInt32(rgkSiteTools.GetValue("PanelWidth", grpSpecies.Width + 17))

        SetupCalc()

        GetSpecies()
        AddMsg((cSiteSpecies.GetUpperBound(0) + 1).ToString("0") & " Common Species Loaded", eMsgTyp.info)

        NewProject()

        ToScreen()

        Dim sCmd As String() = getCmdline()

        ' Only the second argument is used; it is skipped when empty, for example after a double
        ' space.
        If sCmd.GetUpperBound(0) > 0 Then
            If sCmd(1).Trim <> "" Then
                'Arg 0 is the executable, 1 is the file.
                LoadST(sCmd(1))
            End If
        End If

    End Sub

    Friend Sub NewProject()
        ' Loading stays True while the new objects and defaults are set up, and is cleared at the
        ' end.
        Loading = True
        cPref = New clsPref
        cProject = New clsProject
        SetMainTitle(cProject.SavedFilename)
        LoadTemplates()
        cInteractive = New clsInteractiveResults

        cBatch = New clsBatch
        ' A fresh first batch template is created, and the same object is assigned to
        ' cBatch.cTemplate.
        cBatchTemplates(0) = New clsBatchTemplate
        cBatch.cTemplate = cBatchTemplates(0)

        LoadDefaults()

        LoadPref()
        ' chkY2BH is hidden after the preferences have loaded.
        chkY2BH.Visible = False

        Loading = False
    End Sub

End Class
