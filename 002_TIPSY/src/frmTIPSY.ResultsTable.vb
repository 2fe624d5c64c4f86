' Builds and fills the form's grid controls: a reference table of every species in cSpeciesVRI,
' report column layouts from output report definitions, and a results grid from a two-dimensional
' array of doubles. It also reads and clamps numeric text box values, reads a text file into a
' line array, and rebuilds the stand list whenever the stand selection changes. SetupReportColumns
' hands each output column to ReportColToTableCol, which resolves "[]" placeholders and header
' tokens and, for the standard layout, collects shared column groups and their units in ByRef
' arrays. ShowSpecies and ShowResultsTable build their columns only on the first call, guarded by
' bShowSpecies and an empty ResultCols, and later calls only replace the rows. Option Compare Text
' makes the = and <> string comparisons in this file case-insensitive.
Option Compare Text
Imports VB = Microsoft.VisualBasic
Partial Public Class frmTIPSY
    Inherits System.Windows.Forms.Form
    '******************************************************************************************************
    'SubProcedures and Functions Contents
    'Private Sub ShowSpecies() 					'shows table with all the species in it
    'Private Sub SetupReportColumns(ByVal ent As enTable, ByVal cOR As clsOutputReport, ByVal cRng As clsRange) 
    'Friend Function ReportColToTableCol(ByVal cC As clsOutputColumn, ByRef ResGrp() As enTable.clsTableColumnGroup, ByRef GrpUnit() As String) As enTable.clsTableColumn
    'Friend Sub ShowResultsTable(ByVal data(,) As Double, ByVal entRes As enTable) 'put results data in the table
    'Friend Function GetDefault(ByVal txtbox As TextBox, ByVal defaultValue As Double, ByVal fmt As String, _
    'Friend Sub SetDefault(ByVal txtbox As TextBox, ByVal currentValue As Double, ByVal defaultValue As Double, _
    'Private Function ReadLines(ByVal filename As String, Optional ByVal maxLines As Integer = 0) As String() 'input is a filename to read from and it reads that file line by line
    'Private Sub lstStands_BaseCaseItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStands.BaseCaseItemChanged
    'Private Sub lstStands_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStands.SelectedItemChanged
    'Friend Sub updateStand(ByVal selectedStand As modStand.clsStand) 'update the stand from the selected stand
    '******************************************************************************************************

    Private Sub ShowSpecies()
        'shows table with all the species in it

        Dim cTTempl As enTable.clsTableRowTemplate
        ' Columns and the row template are built only on the first call. Later calls reuse the
        ' template stored on the existing first row, so they rely on the earlier call having added
        ' at least one row.
        If bShowSpecies = False Then
            ' Twenty columns, indices 0 to 19, line up one to one with the twenty strings in each
            ' row array s built in the loop below.
            Dim cTColumns(19) As enTable.clsTableColumn

            cTColumns(0) = New enTable.clsTableColumn("Code", "Code", 500, -1, "", "", enTable.enumAlign.Left, Nothing, Nothing)
            cTColumns(1) = New enTable.clsTableColumn("Species", "Species", 2000, -1, "", "", enTable.enumAlign.Left, Nothing, Nothing)
            cTColumns(2) = New enTable.clsTableColumn("Common", "Common", 500, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(3) = New enTable.clsTableColumn("Decid", "Decid.", 500, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(4) = New enTable.clsTableColumn("NC", "NC", 500, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(5) = New enTable.clsTableColumn("C-HT", "Coast Height", 500, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(6) = New enTable.clsTableColumn("C-VOL", "Coast Volume", 500, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(7) = New enTable.clsTableColumn("I-HT", "Interior Height", 500, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(8) = New enTable.clsTableColumn("I-VOL", "Interior Volume", 500, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            ' Columns 9 and 10 share the key "MaxSI" and differ only in their header text.
            cTColumns(9) = New enTable.clsTableColumn("MaxSI", "Coast|Max SI", 500, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(10) = New enTable.clsTableColumn("MaxSI", "Interior|Max SI", 500, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(11) = New enTable.clsTableColumn("Category", "Category", 1500, -1, "", "", enTable.enumAlign.Left, Nothing, Nothing)
            cTColumns(12) = New enTable.clsTableColumn("Latin", "Latin", 2500, -1, "", "", enTable.enumAlign.Left, Nothing, Nothing)
            cTColumns(13) = New enTable.clsTableColumn("C-Crv", "Coast Curve", 2500, -1, "", "", enTable.enumAlign.Left, Nothing, Nothing)
            cTColumns(14) = New enTable.clsTableColumn("I-Crv", "Interior Curve", 2500, -1, "", "", enTable.enumAlign.Left, Nothing, Nothing)
            cTColumns(15) = New enTable.clsTableColumn("Util", "Utilization Group", 2000, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(16) = New enTable.clsTableColumn("C-Util", "Coast Utilization", 1000, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(17) = New enTable.clsTableColumn("I-Util", "Interior Utilization", 1000, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(18) = New enTable.clsTableColumn("C-GW", "Coast Default G.W.", 1000, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
            cTColumns(19) = New enTable.clsTableColumn("I-GW", "Interior Default G.W.", 1000, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)

            entSpecies.Columns.Clear()
            entSpecies.Columns.AddRange(cTColumns)
            entSpecies.LockedColumns = 2
            entSpecies.CanEditCells = False
            entSpecies.HeaderHeight = 400
            entSpecies.HeaderGroupHeight0 = 200
            entSpecies.HeaderGroupHeight1 = 0
            entSpecies.Borders = False

            cTTempl = New enTable.clsTableRowTemplate("Species", 0)
        Else
            cTTempl = entSpecies.Rows(0).cRowTemplate
        End If
        ' Rows are cleared on every call, so the table is rebuilt from the current contents of
        ' cSpeciesVRI each time.
        entSpecies.Rows.Clear()

        ' Going by the headers, index 0 of cSINDEX and cTASSdb feeds the Coast columns and index 1
        ' feeds the Interior columns. For eTmpUtiliz, 0 and 2 feed the Coast column and 1 and 3
        ' feed the Interior column.
        For i = 0 To cSpeciesVRI.GetUpperBound(0)
            ' The Max SI values stay 0 when the species has no TASS entry for that region, so
            ' those cells show "0" rather than a blank.
            Dim iTASScoast As Integer = 0
            Dim iTASSinterior As Integer = 0
            Dim s(19) As String
            s(0) = cSpeciesVRI(i).sCode
            s(1) = cSpeciesVRI(i).sName
            s(2) = IIf(cSpeciesVRI(i).isCommon, "*", "").ToString
            s(3) = IIf(cSpeciesVRI(i).isDeciduous, "*", "").ToString
            s(4) = IIf(cSpeciesVRI(i).isNonCommercial, "*", "").ToString
            s(5) = cSpeciesVRI(i).cSINDEX(0).sCode
            s(6) = ""
            If cSpeciesVRI(i).cTASSdb(0) IsNot Nothing Then
                s(6) = cSpeciesVRI(i).cTASSdb(0).sCode
                ' Max SI is read from the last element of cSI in the first cRegen entry.
                iTASScoast = cSpeciesVRI(i).cTASSdb(0).cRegen(0).cSI(cSpeciesVRI(i).cTASSdb(0).cRegen(0).cSI.GetUpperBound(0)).maxSI
            End If
            s(7) = cSpeciesVRI(i).cSINDEX(1).sCode
            s(8) = ""
            If cSpeciesVRI(i).cTASSdb(1) IsNot Nothing Then
                s(8) = cSpeciesVRI(i).cTASSdb(1).sCode
                iTASSinterior = cSpeciesVRI(i).cTASSdb(1).cRegen(0).cSI(cSpeciesVRI(i).cTASSdb(1).cRegen(0).cSI.GetUpperBound(0)).maxSI
            End If
            s(9) = iTASScoast.ToString
            s(10) = iTASSinterior.ToString
            s(11) = cSpeciesVRI(i).sCategory
            s(12) = cSpeciesVRI(i).sLatin
            ' When the natural and planted curves are the same object, the curve name appears
            ' once. Otherwise both appear, for example "name - A / B".
            If cSpeciesVRI(i).cSINDEX(0).cNatCurve Is cSpeciesVRI(i).cSINDEX(0).cPlantCurve Then
                s(13) = cSpeciesVRI(i).cSINDEX(0).sName & " - " & cSpeciesVRI(i).cSINDEX(0).cNatCurve.sCurveName
            Else
                s(13) = cSpeciesVRI(i).cSINDEX(0).sName & " - " & cSpeciesVRI(i).cSINDEX(0).cNatCurve.sCurveName & " / " & cSpeciesVRI(i).cSINDEX(0).cPlantCurve.sCurveName
            End If
            If cSpeciesVRI(i).cSINDEX(1).cNatCurve Is cSpeciesVRI(i).cSINDEX(1).cPlantCurve Then
                s(14) = cSpeciesVRI(i).cSINDEX(1).sName & " - " & cSpeciesVRI(i).cSINDEX(1).cNatCurve.sCurveName
            Else
                s(14) = cSpeciesVRI(i).cSINDEX(1).sName & " - " & cSpeciesVRI(i).cSINDEX(1).cNatCurve.sCurveName & " / " & cSpeciesVRI(i).cSINDEX(1).cPlantCurve.sCurveName
            End If
            s(15) = cSpeciesVRI(i).sTmpUtilizRule
            s(16) = sUtiliz(cSpeciesVRI(i).eTmpUtiliz(0))
            ' The second utilization is appended only when it differs from the first, giving "X /
            ' Y"; when they are equal the cell shows just "X".
            If cSpeciesVRI(i).eTmpUtiliz(0) <> cSpeciesVRI(i).eTmpUtiliz(2) Then s(16) &= " / " & sUtiliz(cSpeciesVRI(i).eTmpUtiliz(2))
            s(17) = sUtiliz(cSpeciesVRI(i).eTmpUtiliz(1))
            If cSpeciesVRI(i).eTmpUtiliz(1) <> cSpeciesVRI(i).eTmpUtiliz(3) Then s(17) &= " / " & sUtiliz(cSpeciesVRI(i).eTmpUtiliz(3))
            ' s(18) and s(19) stay Nothing when there is no default GW. The "0" format rounds the
            ' gain to a whole number, so 12.6 shows as "13%".
            If cSpeciesVRI(i).cSINDEX(0).cDefaultGW IsNot Nothing Then s(18) = cSpeciesVRI(i).cSINDEX(0).sCode & " " & cSpeciesVRI(i).cSINDEX(0).cDefaultGW.dGWgain.ToString("0") & "%"
            If cSpeciesVRI(i).cSINDEX(1).cDefaultGW IsNot Nothing Then s(19) = cSpeciesVRI(i).cSINDEX(1).sCode & " " & cSpeciesVRI(i).cSINDEX(1).cDefaultGW.dGWgain.ToString("0") & "%"

            entSpecies.Rows.Add(New enTable.clsTableRow(s, cTTempl, i))
        Next

        entSpecies.DrawTable()
        ' The flag is set only after the first full build, so every later call takes the branch
        ' that reuses the template.
        bShowSpecies = True
    End Sub

    ''' <summary>
    ''' Builds only the column headers for a report table, choosing the layout from the report type.
    ''' Rows are cleared, so the table is drawn with headers and no data.
    ''' </summary>
    Private Sub SetupReportColumns(ByVal ent As enTable, ByVal cOR As modOutput.clsOutputReport, ByVal cRng As modRangeNew.clsRange)

        ' A missing report hides the table and leaves its existing columns and rows as they are.
        If cOR Is Nothing Then ent.Visible = False : Exit Sub

        ' cC starts empty. A report type not handled by the Select leaves it empty, and the table
        ' is drawn with no columns.
        Dim cC(-1) As enTable.clsTableColumn
        Select Case cOR.eReportType
            Case modOutput.enumReportType.databaseByStand, modOutput.enumReportType.databaseByTreatmentUnit, modOutput.enumReportType.databaseByConDec, modOutput.enumReportType.databaseByEachSpecies
                ' Three fixed leading columns plus one per report column. With 5 report columns
                ' the upper bound is 4 + 3 = 7, giving 8 slots.
                ReDim cC(cOR.cColumns.GetUpperBound(0) + 3)
                cC(0) = New enTable.clsTableColumn("Ident", sOutputIdentifier(cOR.eIdentifier), 1000, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
                ' A non-empty input identifier replaces the sName taken from sOutputIdentifier for
                ' the identifier column.
                If sInputIdentifier <> "" Then cC(0).sName = sInputIdentifier
                cC(1) = New enTable.clsTableColumn("TU", "TU", 1000, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
                cC(2) = New enTable.clsTableColumn("Species", "Species", 1000, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
                Dim iCol As Integer = 2
                For Each col In cOR.cColumns
                    iCol += 1
                    ' Passing Nothing for both group arrays makes ReportColToTableCol return an
                    ' ungrouped column whose two header parts are joined into one title.
                    cC(iCol) = ReportColToTableCol(col, Nothing, Nothing)
                Next
            Case modOutput.enumReportType.transposed
                ' One identifier column plus one column per report column and range value pair.
                ' With 4 report columns and 3 values, the upper bound is 3 * 4 = 12, giving 13
                ' slots.
                ReDim cC((cRng.dValues.GetUpperBound(0) + 1) * (cOR.cColumns.GetUpperBound(0) + 1))
                Dim iCol As Integer = 0
                cC(iCol) = New enTable.clsTableColumn("Ident", sOutputIdentifier(cOR.eIdentifier), 1000, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
                If sInputIdentifier <> "" Then cC(0).sName = sInputIdentifier
                For Each col In cOR.cColumns
                    ' Report columns form the outer loop and range values the inner loop, so the
                    ' order is A-v1, A-v2, B-v1, B-v2.
                    For Each yr In cRng.dValues
                        iCol += 1
                        ' Only "{yr}" in the second header is replaced here. Header 1 is joined to
                        ' it with no space between them.
                        Dim sName As String = col.sColHeader1 & col.sColHeader2.Replace("{yr}", yr.ToString)
                        cC(iCol) = New enTable.clsTableColumn(sName, sName, 600, -1, "", "", enTable.enumAlign.Centre, Nothing, Nothing)
                    Next
                Next
            Case modOutput.enumReportType.standard
                ' Both arrays start empty and are grown by ReportColToTableCol through ByRef.
                ' sGU(i) holds the unit shared by every column in group cRG(i), or "" once those
                ' columns disagree.
                Dim sGU(-1) As String
                Dim cRG(-1) As enTable.clsTableColumnGroup

                ReDim cC(cOR.cColumns.GetUpperBound(0))
                For i = 0 To cC.GetUpperBound(0)
                    cC(i) = ReportColToTableCol(cOR.cColumns(i), cRG, sGU)
                Next
                For i = 0 To cRG.GetUpperBound(0)
                    ' Groups whose columns had mixed units keep their units on the individual
                    ' columns.
                    If sGU(i) = "" Then Continue For
                    ' The shared unit moves into the group header on its own line, for example
                    ' "Volume" becomes "Volume" CRLF "(m3)". The same unit is then cleared from
                    ' each member column so it is shown only once.
                    cRG(i).sName &= vbCrLf & "(" & sGU(i) & ")"
                    For ii = 0 To cC.GetUpperBound(0)
                        If cC(ii).cColumnGroup0 Is cRG(i) Then cC(ii).sUnits = ""
                    Next
                Next
        End Select

        ent.HeaderHeight = 1000
        ent.HeaderGroupHeight0 = 500
        ent.HeaderGroupHeight1 = 500
        ent.Rows.Clear()
        ent.Columns.Clear()
        ent.Columns.AddRange(cC)
        ent.Delimited = True
        ent.DrawTable()
        ent.Visible = True
    End Sub

    ''' <summary>
    ''' Converts an output column definition into a table column. With ResGrp set to Nothing it
    ''' returns a single merged title. Otherwise header 1 names a column group, shared by every
    ''' column with the same header 1, and header 2 becomes the column's own title.
    ''' </summary>
    Friend Function ReportColToTableCol(ByVal cC As modOutput.clsOutputColumn, ByRef ResGrp() As enTable.clsTableColumnGroup, ByRef GrpUnit() As String) As enTable.clsTableColumn
        ' Right alignment stays in place when cC.Align matches none of the three cases below.
        Dim eAlign As enTable.enumAlign = enTable.enumAlign.Right

        Dim iWid As Integer = cC.iWidth
        ' A zero or negative width falls back to 750.
        If iWid <= 0 Then iWid = 750

        Dim sHead1 As String = cC.sColHeader1.Trim
        Dim sHead2 As String = cC.sColHeader2.Trim
        Dim sFmt As String = cC.sFormat.Trim
        Dim sUnit As String = cC.sUnits.Trim

        ' "[]" means the value is taken from the cAllColumns entry for this column's eAllColumn.
        ' The check runs after Trim, so " [] " matches as well.
        If sHead1 = "[]" Then sHead1 = cAllColumns(cC.eAllColumn).sHeader1.Trim
        If sHead2 = "[]" Then sHead2 = cAllColumns(cC.eAllColumn).sHeader2.Trim
        If sFmt = "[]" Then sFmt = cAllColumns(cC.eAllColumn).sFormat.Trim
        If sUnit = "[]" Then sUnit = cAllColumns(cC.eAllColumn).sUnits.Trim

        ' Each "} {" between adjacent tokens becomes a line break, so "{a} {b}" puts each token on
        ' its own header line before the tokens are replaced.
        sHead1 = sHead1.Replace("} {", "}" & vbCrLf & "{")
        sHead2 = sHead2.Replace("} {", "}" & vbCrLf & "{")

        ' String.Contains and String.Replace compare ordinally, so these token matches are
        ' case-sensitive despite Option Compare Text. Trim removes edge spaces left behind when a
        ' title is short or empty.
        If sHead1.Contains("{utiliz}") Then sHead1 = sHead1.Replace("{utiliz}", sColUtilTitle(cC.eUtil)).Trim
        If sHead2.Contains("{utiliz}") Then sHead2 = sHead2.Replace("{utiliz}", sColUtilTitle(cC.eUtil)).Trim
        If sHead1.Contains("{condec}") Then sHead1 = sHead1.Replace("{condec}", sColSpeciesTitle(cC.eSpec)).Trim
        If sHead2.Contains("{condec}") Then sHead2 = sHead2.Replace("{condec}", sColSpeciesTitle(cC.eSpec)).Trim
        If sHead1.Contains("{oaf}") Then
            ' An iOAFid of -1 shows "OAF?" and an id past the end of cOAFs shows "Error". For
            ' example, with two entries id 1 gives cOAFs(1).sCode and id 2 gives "Error".
            If cC.iOAFid = -1 Then
                sHead1 = sHead1.Replace("{oaf}", "OAF?").Trim
            ElseIf cC.iOAFid > cOAFs.GetUpperBound(0) Then
                sHead1 = sHead1.Replace("{oaf}", "Error").Trim
            Else
                sHead1 = sHead1.Replace("{oaf}", cOAFs(cC.iOAFid).sCode).Trim
            End If
        End If
        If sHead2.Contains("{oaf}") Then
            If cC.iOAFid = -1 Then
                sHead2 = sHead2.Replace("{oaf}", "OAF?").Trim
            ElseIf cC.iOAFid > cOAFs.GetUpperBound(0) Then
                sHead2 = sHead2.Replace("{oaf}", "Error").Trim
            Else
                sHead2 = sHead2.Replace("{oaf}", cOAFs(cC.iOAFid).sCode).Trim
            End If
        End If

        Select Case cC.Align
            Case modOutput.eAlign.Left : eAlign = enTable.enumAlign.Left
            Case modOutput.eAlign.Right : eAlign = enTable.enumAlign.Right
            Case modOutput.eAlign.Middle : eAlign = enTable.enumAlign.Centre
        End Select

        ' When header 2 is empty in grouped mode, the column stays ungrouped and is titled by
        ' header 1.
        If ResGrp Is Nothing Then
            Return New enTable.clsTableColumn(cC.eAllColumn.ToString, (sHead1 & " " & sHead2).Trim, iWid, cC.eAllColumn, sUnit, sFmt, eAlign, Nothing, Nothing)
        ElseIf sHead2 = "" Then
            Return New enTable.clsTableColumn(cC.eAllColumn.ToString, sHead1, iWid, cC.eAllColumn, sUnit, sFmt, eAlign, Nothing, Nothing)
        Else
            Dim cG As enTable.clsTableColumnGroup = Nothing
            For i = 0 To ResGrp.GetUpperBound(0)
                ' The group match ignores case, so "Volume" and "VOLUME" share one group.
                If String.Compare(ResGrp(i).sName, sHead1, True) = 0 Then
                    cG = ResGrp(i)
                    ' Once a column with a different unit joins a group, the group's unit becomes
                    ' "" and stays blank for any later column.
                    If String.Compare(GrpUnit(i), sUnit, True) <> 0 Then GrpUnit(i) = ""
                    Exit For
                End If
            Next
            If cG Is Nothing Then
                cG = New enTable.clsTableColumnGroup(sHead1)
                ' Both ByRef arrays grow together, so index i refers to the same group in each.
                ' This requires GrpUnit to be non-Nothing whenever ResGrp is.
                ReDim Preserve ResGrp(ResGrp.GetUpperBound(0) + 1)
                ReDim Preserve GrpUnit(GrpUnit.GetUpperBound(0) + 1)
                ResGrp(ResGrp.GetUpperBound(0)) = cG
                GrpUnit(GrpUnit.GetUpperBound(0)) = sUnit
            End If
            Return New enTable.clsTableColumn(cC.eAllColumn.ToString, sHead2, iWid, cC.eAllColumn, sUnit, sFmt, eAlign, cG, Nothing)
        End If

    End Function

    ''' <summary>
    ''' Each first-dimension index of data becomes a row and each second-dimension index becomes a
    ''' column. Columns come from MakeResultColumns and are added only when ResultCols is still
    ''' empty.
    ''' </summary>
    Friend Sub ShowResultsTable(ByVal data(,) As Double, ByVal entRes As enTable) 'put results data in the table

        If ResultCols.GetUpperBound(0) = -1 Then
            'first time through, create the columns headers
            MakeResultColumns()
            entRes.Columns.Clear()
            entRes.Columns.AddRange(ResultCols)
        End If

        entRes.Rows.Clear()
        Dim cTRows(data.GetUpperBound(0)) As enTable.clsTableRow

        For r = 0 To data.GetUpperBound(0)
            Dim s(data.GetUpperBound(1)) As String 'columns
            Dim sWarning As String = ""

            ' Column 0 always shows between one and five decimals: 12 gives "12.0" and 12.345678
            ' gives "12.34568".
            s(0) = data(r, 0).ToString("0.0####")

            ' A value of -1 in column 1 marks the row as not planted. Its remaining cells stay
            ' blank and the row carries the warning text instead.
            If data(r, 1) = -1 Then
                sWarning = "- not planted yet -"
            Else
                For i = 1 To data.GetUpperBound(1)
                    ' Select Case takes the first matching case, so 15, 18, 9 and 8 win over the
                    ' range cases. Other columns up to 20 show four decimals, or a blank for zero.
                    ' Columns 21 to 20 + numoafs, for example 21 and 22 when numoafs is 2, show
                    ' three decimals, or a blank for exactly 1. Columns beyond that show one
                    ' decimal, or a blank for zero.
                    Select Case i
                        Case 15
                            ' "#,0" rounds to a whole number with group separators, so 12345.6
                            ' shows as "12,346".
                            If data(r, i) = 0 Then s(i) = "" Else s(i) = data(r, i).ToString("#,0")
                        Case 18
                            If data(r, i) = 0 Then s(i) = "" Else s(i) = data(r, i).ToString("0.0")
                        Case 9, 8
                            s(i) = data(r, i).ToString("0.000")
                        Case Is <= 20
                            If data(r, i) <> 0 Then s(i) = data(r, i).ToString("0.0000")
                        Case Is <= 20 + numoafs
                            If data(r, i) = 1 Then s(i) = "" Else s(i) = data(r, i).ToString("0.000")
                        Case Else
                            If data(r, i) <> 0 Then s(i) = data(r, i).ToString("0.0") Else s(i) = ""
                    End Select
                Next
            End If
            ' Cells the Select left unassigned are still Nothing, and are set to "" so every cell
            ' holds a string.
            For i = 0 To s.GetUpperBound(0)
                If s(i) Is Nothing Then s(i) = ""
            Next
            ' Rows are collected in an array and added with a single AddRange, followed by one
            ' DrawTable.
            cTRows(r) = New enTable.clsTableRow(s, Nothing, r)
            cTRows(r).sWarning = sWarning
        Next
        entRes.Rows.AddRange(cTRows)
        entRes.DrawTable()
    End Sub

    ''' <summary>
    ''' Parses the text box; a parsed value is clamped and written back as plain text. Unparsable
    ''' text is replaced by the clamped default in square brackets, for example "[40.0]". That
    ''' bracketed text does not parse, so repeated calls keep returning the default. With a range of
    ''' 0 to 100 and format "0.0", "150" becomes "100.0".
    ''' </summary>
    Friend Function GetDefault(ByVal txtbox As TextBox, ByVal defaultValue As Double, ByVal fmt As String, _
            ByVal minVal As Double, ByVal maxVal As Double) As Double
        Dim estValue As Double = defaultValue
        ' TryParse uses the current culture and sets estValue to 0 when it fails, which is why the
        ' default is assigned again in the Else branch.
        If Double.TryParse(txtbox.Text, estValue) Then
            ' Max is applied before min, so if minVal exceeds maxVal the result is minVal.
            If estValue > maxVal Then estValue = maxVal
            If estValue < minVal Then estValue = minVal
            txtbox.Text = estValue.ToString(fmt)
        Else
            estValue = defaultValue
            If estValue > maxVal Then estValue = maxVal
            If estValue < minVal Then estValue = minVal
            txtbox.Text = "[" & estValue.ToString(fmt) & "]"
        End If
        Return estValue
    End Function

    Friend Sub SetDefault(ByVal txtbox As TextBox, ByVal currentValue As Double, ByVal defaultValue As Double, _
            ByVal fmt As String, ByVal minVal As Double, ByVal maxVal As Double)
        ' -1 means no value has been set. The default is then shown in brackets without clamping,
        ' matching how GetDefault marks a default. Any other value is clamped and shown plainly.
        If currentValue = -1 Then txtbox.Text = "[" & defaultValue.ToString(fmt) & "]" : Exit Sub
        If currentValue > maxVal Then currentValue = maxVal
        If currentValue < minVal Then currentValue = minVal
        txtbox.Text = currentValue.ToString(fmt)
    End Sub

    ''' <summary>
    ''' Returns the file's lines, or an empty array when the file is missing or reading fails. Each
    ''' failure adds an error message through modMsg.
    ''' </summary>
    Private Function ReadLines(ByVal filename As String, Optional ByVal maxLines As Integer = 0) As String()
        'input is a filename to read from and it reads that file line by line
        Me.Cursor = Cursors.WaitCursor

        Dim sLines(-1) As String
        If IO.File.Exists(filename) Then
            Try
                ' A maxLines of 0 means a cap of 5000000. A buffer of maxLines + 1 slots is
                ' allocated up front and trimmed afterwards.
                If maxLines = 0 Then maxLines = 5000000
                ReDim sLines(maxLines)
                Dim index As Integer = -1
                Using cStreamReader As IO.StreamReader = IO.File.OpenText(filename)
                    Do While cStreamReader.EndOfStream = False
                        index += 1
                        sLines(index) = cStreamReader.ReadLine
                        ' The loop stops after storing the line at index maxLines, so up to
                        ' maxLines + 1 lines are read; for example, maxLines 10 reads 11 lines.
                        If index = maxLines Then Exit Do
                    Loop
                End Using
                ' Trims the buffer to the lines actually read. An empty file leaves index at -1,
                ' which yields an empty array.
                ReDim Preserve sLines(index)
            Catch ex As Exception
                modMsg.AddMsg("ReadLines Error: " & ex.Message, modMsg.eMsgTyp.err)
                ' Lines read before an exception are discarded, so a failure always returns an
                ' empty array.
                ReDim sLines(-1)
            End Try
        Else
            modMsg.AddMsg("File Not found: " & filename, modMsg.eMsgTyp.err)
        End If
        Me.Cursor = Cursors.Default
        Return sLines
    End Function

    Private Sub lstStands_BaseCaseItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStands.BaseCaseItemChanged
        ' A change of base case in the stand list is forwarded to UpdateBaseCase.
        Call UpdateBaseCase()
    End Sub

    Private Sub lstStands_SelectedItemChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstStands.SelectedItemChanged
        'Fired when the lstStands get OnSelectedItemChanged

        tsbSaveVELVERO.Enabled = lstStands.cStands IsNot Nothing
        ' Save VELVERO depends only on the stand collection existing. The single-stand actions need
        ' one selected stand.
        tsbSaveRegime.Enabled = lstStands.cSelectedStand IsNot Nothing
        tsbStandZENREMEX.Enabled = lstStands.cSelectedStand IsNot Nothing
        tsbStandReport.Enabled = lstStands.cSelectedStand IsNot Nothing
        tsbStandPlotsy.Enabled = lstStands.cSelectedStand IsNot Nothing
        tsbStandFansier.Enabled = lstStands.cSelectedStand IsNot Nothing
        cmdStandClone.Enabled = lstStands.cSelectedStand IsNot Nothing
        ' Delete is also enabled when several stands are selected without a single current stand.
        cmdStandDelete.Enabled = (lstStands.cSelectedStand IsNot Nothing OrElse lstStands.cSelectedStands.Count > 0)

        ' Both are cleared first, so nothing from the previous stand stays selected if the new
        ' selection is empty.
        selectedTU = Nothing
        selectedStand = Nothing

        ' With no selected stand, the stand list is emptied and the stand detail panels are
        ' hidden.
        If lstStands.cSelectedStand Is Nothing Then
            'List cleared or empty
            lstStand.Items.Clear()
            grpStandDesc.Visible = False
            pnlStandGraph.Visible = False
            entStand.Visible = False
            Exit Sub
        End If

        selectedStand = lstStands.cSelectedStand
        Call UpdateCurrentStand()

        ' The item selection in lstStand is cleared before editing starts and the list is rebuilt.
        lstStand.SelectedItem = Nothing
        Call StartEditing()
        Call updateStand(selectedStand)
    End Sub

    ''' <summary>
    ''' Rebuilds lstStand as a flat list. It shows the stand first, then for each treatment unit the
    ''' unit, its species each followed by its errors, an add-species item and the unit's errors.
    ''' After those come an optional add-treatment-unit item, the stand's errors, its fertilizations
    ''' and an add-fertilization item.
    ''' </summary>
    Friend Sub updateStand(ByVal selectedStand As modStand.clsStand)
        'update the stand from the selected stand
        lstStand.Items.Clear()
        lstStand.Items.Add(selectedStand)
        For Each oTU As modStand.clsTreatmentUnit In selectedStand.cTreatmentUnit
            lstStand.Items.Add(oTU)
            ' The add item receives treatmentUnitPla when ePNC is _default, and treatmentUnitNat
            ' otherwise.
            Dim eStandPart As modStand.enumStandPart = modStand.enumStandPart.treatmentUnitPla
            If oTU.ePNC <> modTIPSY.enumPNC._default Then eStandPart = modStand.enumStandPart.treatmentUnitNat
            For Each oSpec In oTU.cSpecies
                ' Nothing entries in cSpecies are skipped, so empty species slots add no rows.
                If oSpec IsNot Nothing Then
                    lstStand.Items.Add(oSpec)
                    lstStand.Items.AddRange(oSpec.err.cError)
                End If
            Next
            lstStand.Items.Add(New modStand.clsAddItem(oTU, eStandPart, modStand.enumStandPart.speciesCon))
            lstStand.Items.AddRange(oTU.err.cError)
        Next
        ' The item for adding another treatment unit appears only when the
        ' AllowMultipleTreatmentUnits setting is on.
        If cSettingItems(enumSettings.AllowMultipleTreatmentUnits).bVal = True Then lstStand.Items.Add(New modStand.clsAddItem(selectedStand, modStand.enumStandPart.stand, modStand.enumStandPart.treatmentUnitPla)) 'allow adding Planted TU
        lstStand.Items.AddRange(selectedStand.err.cError)
        For Each oFert In selectedStand.cFertilization
            lstStand.Items.Add(oFert)
        Next
        lstStand.Items.Add(New modStand.clsAddItem(selectedStand, modStand.enumStandPart.stand, modStand.enumStandPart.fertilization))
    End Sub
End Class
