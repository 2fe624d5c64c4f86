' Exports data to tab-delimited text or CSV files chosen in a save dialog, either as a plain table
' (exportTable with tableToText or tableToCSV) or as a per-stand report (ToReport). The table path
' keeps only the non-Nothing columns, writes one header line built from column group names, title
' and units, then one line per row. The report path builds the column header once and recalculates
' every stand through CalcStand and CalcStandReports. It then writes each stand's rows in the
' layout chosen by the report type, with comment prefixes, header, footer and separator text taken
' from cSettingItems. Text comparisons with = and <> in this module are case-insensitive because
' of Option Compare Text.
Option Compare Text

Imports System.IO
Imports System.Text
Imports TIPSY.modOutput
Imports TIPSY.modRangeNew
Imports TIPSY.modSettings
Imports TIPSY.modStand
Imports TIPSY.modTIPSY

Module modExport
    ''' <summary>
    ''' Shows a save dialog and writes the whole table to the chosen file only when the user
    ''' confirms. FilterIndex is 1-based, so 2 means the CSV entry of the filter and any other
    ''' choice gives tab-delimited text.
    ''' </summary>
    Friend Sub exportTable(ent As enTable, name As String)
        Dim saveFD As New SaveFileDialog

        saveFD.Title = "Export"
        saveFD.DefaultExt = ".txt"
        saveFD.FileName = name
        saveFD.Filter = "Text (*.txt)|*.txt|Comma-separated values (*.csv)|*.csv"
        saveFD.InitialDirectory = pathMyDocVELVERO
        saveFD.ValidateNames = True

        If saveFD.ShowDialog = DialogResult.OK Then
            Dim sb As New System.Text.StringBuilder

            Select Case saveFD.FilterIndex
                Case 2
                    tableToCSV(sb, ent)
                Case Else
                    tableToText(sb, ent)
            End Select

            IO.File.WriteAllText(saveFD.FileName, sb.ToString)
        End If
    End Sub

    ''' <summary>
    ''' Appends the table to sb as tab-separated lines: one header line, then one line per row. Tabs
    ''' go only between fields, never after the last one.
    ''' </summary>
    Friend Sub tableToText(ByVal sb As StringBuilder, ByVal eT As enTable)
        Dim showColumns As Integer() = New Integer(eT.Columns.Count - 1) {}

        Dim c As Integer
        Dim d As Integer

        'determine which columns to display
        d = 0
        ' Packs the indices of non-Nothing columns to the front of showColumns. For columns {A,
        ' Nothing, B}, showColumns becomes {0, 2} and d = 2.
        For c = 0 To eT.Columns.Count - 1
            If eT.Columns(c) IsNot Nothing Then
                showColumns(d) = c
                d += 1
            End If
        Next c
        ' Trims to the d kept indices. When every column is Nothing, d - 1 = -1 gives an empty
        ' array, so both loops below are skipped and only bare line breaks are written.
        ReDim Preserve showColumns(d - 1)

        'output table title
        For c = 0 To showColumns.GetUpperBound(0)
            Dim s As String = ""

            ' The header cell joins group 0 name, group 1 name, title and units in parentheses,
            ' with CRLFs turned into spaces so a multi-line caption stays on one header line.
            ' Example: group0 "Volume", title "Net", units "m3" gives "Volume Net (m3)".
            If eT.Columns(showColumns(c)).cColumnGroup0 IsNot Nothing Then
                s &= eT.Columns(showColumns(c)).cColumnGroup0.sName.Replace(vbCrLf, " ") & " "
            End If
            If eT.Columns(showColumns(c)).cColumnGroup1 IsNot Nothing Then
                s &= eT.Columns(showColumns(c)).cColumnGroup1.sName.Replace(vbCrLf, " ") & " "
            End If
            s &= eT.Columns(showColumns(c)).sTitle.Replace(vbCrLf, " ")
            If eT.Columns(showColumns(c)).sUnits <> "" Then
                s &= " (" & eT.Columns(showColumns(c)).sUnits & ")"
            End If

            sb.Append(s)

            If c < showColumns.GetUpperBound(0) Then
                sb.Append(vbTab)
            End If
        Next c
        sb.AppendLine()

        'output rows
        For r As Integer = 0 To eT.Rows.Count - 1
            'columns
            For c = 0 To showColumns.GetUpperBound(0)
                ' A Nothing value leaves an empty field, but the separator is still written so
                ' later columns stay aligned under their headers.
                If eT.Rows(r).sValues(showColumns(c)) IsNot Nothing Then
                    sb.Append(eT.Rows(r).sValues(showColumns(c)))
                End If

                'add tab
                If c < showColumns.GetUpperBound(0) Then
                    sb.Append(vbTab)
                End If
            Next c

            sb.AppendLine()
        Next r
    End Sub

    ''' <summary>
    ''' Same column selection and header text as tableToText, but fields are separated by commas and
    ''' quoted when needed so a spreadsheet parser reads them back as single fields.
    ''' </summary>
    Friend Sub tableToCSV(ByVal sb As StringBuilder, ByVal eT As enTable)
        Dim showColumns As Integer() = New Integer(eT.Columns.Count - 1) {}

        Dim c As Integer
        Dim d As Integer

        'determine which columns to display
        d = 0
        For c = 0 To eT.Columns.Count - 1
            If eT.Columns(c) IsNot Nothing Then
                showColumns(d) = c
                d += 1
            End If
        Next c
        ReDim Preserve showColumns(d - 1)

        'output table title
        For c = 0 To showColumns.GetUpperBound(0)
            Dim s As String = ""

            If eT.Columns(showColumns(c)).cColumnGroup0 IsNot Nothing Then
                s &= eT.Columns(showColumns(c)).cColumnGroup0.sName.Replace(vbCrLf, " ") & " "
            End If
            If eT.Columns(showColumns(c)).cColumnGroup1 IsNot Nothing Then
                s &= eT.Columns(showColumns(c)).cColumnGroup1.sName.Replace(vbCrLf, " ") & " "
            End If
            s &= eT.Columns(showColumns(c)).sTitle.Replace(vbCrLf, " ")
            If eT.Columns(showColumns(c)).sUnits <> "" Then
                s &= " (" & eT.Columns(showColumns(c)).sUnits & ")"
            End If

            ' A field that contains a quote is wrapped in quotes and each inner quote is doubled.
            ' For example, 12" DBH becomes "12"" DBH". This test comes first, so such a field is
            ' quoted whether or not it also contains a comma.
            If s.Contains("""") Then
                sb.Append("""" & s.Replace("""", """""") & """")
                'need to wrap quotes around field if it contains commas
            ElseIf s.Contains(",") Then
                sb.Append("""" & s & """")
            Else
                sb.Append(s)
            End If

            If c < showColumns.GetUpperBound(0) Then
                sb.Append(",")
            End If
        Next c
        sb.AppendLine()

        'output rows
        For r As Integer = 0 To eT.Rows.Count - 1
            'columns
            For c = 0 To showColumns.GetUpperBound(0)
                If eT.Rows(r).sValues(showColumns(c)) IsNot Nothing Then

                    ' Data values get the same quoting as the header cells. Nothing values become
                    ' empty fields between commas.
                    If eT.Rows(r).sValues(showColumns(c)).Contains("""") Then
                        sb.Append("""" & eT.Rows(r).sValues(showColumns(c)).Replace("""", """""") & """")
                        'need to wrap quotes around field if it contains commas
                    ElseIf eT.Rows(r).sValues(showColumns(c)).Contains(",") Then
                        sb.Append("""" & eT.Rows(r).sValues(showColumns(c)) & """")
                    Else
                        sb.Append(eT.Rows(r).sValues(showColumns(c)))
                    End If
                End If

                'add comma
                If c < showColumns.GetUpperBound(0) Then
                    sb.Append(",")
                End If
            Next c

            sb.AppendLine()
        Next r
    End Sub

    ''' <summary>
    ''' Writes a report for every non-Nothing stand in cStnd into a single file. Each stand is
    ''' recalculated over curRange into a clsReport that wraps cOutputReport, then written in the
    ''' layout set by eReportType. Nothing is written if cStnd is empty, if the dialog is cancelled,
    ''' or if every entry is Nothing.
    ''' </summary>
    Friend Sub ToReport(ByVal lst As enList, ByVal cStnd() As clsStand, ByVal curRange As clsRange, ByVal cOutputReport As clsOutputReport, ByVal defaultFilename As String)
        ' default filename for export ("treedb_export.csv" or "treedb_export.txt")

        If cStnd.Count = 0 Then Exit Sub

        Dim saveFD As New SaveFileDialog
        ' The dialog title names the stand when there is one, otherwise it gives the count of
        ' entries in cStnd, including any that are Nothing.
        If cStnd.Count = 1 Then
            saveFD.Title = "Export """ & cStnd(0).ToString & """ to the """ & cOutputReport.sReportName & """ report"
        Else
            saveFD.Title = "Export " & cStnd.Count.ToString("0") & " stands to the """ & cOutputReport.sReportName & """ report"
        End If
        saveFD.DefaultExt = ".txt"
        saveFD.FileName = defaultFilename
        saveFD.Filter = "Text (*.txt)|*.txt|Comma-separated values (*.csv)|*.csv"
        saveFD.InitialDirectory = pathMyDocVELVERO
        saveFD.ValidateNames = True

        Dim stndCount As Integer = 0
        Dim rowCount As Long = 0
        If saveFD.ShowDialog = DialogResult.OK Then
            Dim sb As New StringBuilder
            Dim rpt As New clsReport
            rpt.cOutputReport = cOutputReport
            Dim showSpAge As Boolean = False
            ' showSpAge becomes True when any report column has an eAllColumn value above 49. It
            ' is only passed on to CalcStand for each stand.
            For c As Integer = 0 To rpt.cOutputReport.cColumns.GetUpperBound(0)
                If rpt.cOutputReport.cColumns(c).eAllColumn > 49 Then
                    showSpAge = True
                    Exit For
                End If
            Next c

            'set up something between stands
            Dim ss As String = ""
            ' Builds the text placed between stands: ReportNewLines copies of the comment prefix
            ' followed by a line break. A value of 0 or less leaves it empty.
            For c As Integer = 1 To cSettingItems(enumSettings.ReportNewLines).iVal
                ss &= cSettingItems(enumSettings.ReportComment).sValue & vbCrLf
            Next c

            'create delimiter char
            Dim db As Char
            ' FilterIndex 2 is the CSV entry, so it selects a comma delimiter. Any other choice
            ' uses a tab.
            Select Case saveFD.FilterIndex
                Case 2
                    db = ","c
                Case Else
                    db = vbTab
            End Select

            Dim colHead As String = ""

            'write header
            'prepare column headings
            If rpt.cOutputReport.eReportType = enumReportType.transposed Then
                ' The header helpers write into sb. The text is captured into colHead and sb is
                ' cleared so the header can be reinserted per stand later, after the timestamp and
                ' program description lines.
                CreateReportTransposedColumnHeader(sb, rpt, curRange, db)
            ElseIf rpt.cOutputReport.eReportType = enumReportType.standard Then
                CreateReportColumnHeader(sb, rpt, db)
            Else
                CreateReportColumnHeader(sb, rpt, db)
            End If
            colHead = sb.ToString
            sb.Clear()

            'print the file creation datetime
            sb.AppendLine(cSettingItems(enumSettings.ReportComment).sValue & "Report Generated: " & Now.ToString("MMM d, yyyy - hh:mm:ss tt"))
            'print description
            If cSettingItems(enumSettings.ReportProgVer).bVal = True Then
                If cSettingItems(enumSettings.ReportComment).sValue <> "" Then
                    ' Replacing each CRLF with CRLF plus the comment prefix puts the prefix at the
                    ' start of every line of the about text, not just the first.
                    sb.AppendLine(cSettingItems(enumSettings.ReportComment).sValue & frmTIPSY.txtAbout.Text.Replace(vbCrLf, vbCrLf & cSettingItems(enumSettings.ReportComment).sValue))
                Else
                    sb.AppendLine(frmTIPSY.txtAbout.Text)
                End If
            End If

            ' Database report types widen the header. "Feature ID" is replaced by delimiter-joined
            ' names, so for example databaseByConDec with CSV gives "Ident,TU,ConDec". Other types
            ' keep the header unchanged. The ReportColumnHeader setting is then put in front of
            ' the whole header.
            Select Case rpt.cOutputReport.eReportType
                Case enumReportType.databaseByStand
                    colHead = colHead.Replace("Feature ID", "Ident")
                Case enumReportType.databaseByTreatmentUnit
                    colHead = colHead.Replace("Feature ID", "Ident" & db & "TU")
                Case enumReportType.databaseByConDec
                    colHead = colHead.Replace("Feature ID", "Ident" & db & "TU" & db & "ConDec")
                Case enumReportType.databaseByEachSpecies
                    colHead = colHead.Replace("Feature ID", "Ident" & db & "TU" & db & "Species")
            End Select
            colHead = cSettingItems(enumSettings.ReportColumnHeader).sValue & colHead

            ' stndCount counts only non-Nothing stands. It drives the separator, the %row%
            ' placeholder and the header-once rule, so skipped entries do not create gaps in the
            ' numbering.
            For Each stnd As clsStand In cStnd
                If stnd IsNot Nothing Then
                    stndCount += 1

                    If stndCount > 1 Then
                        'separate stands with some number of blank lines
                        sb.Append(ss)
                    End If

                    If cSettingItems(enumSettings.ReportHeader).sValue <> "" Then
                        ' Header and footer lines substitute %row% with the running stand number,
                        ' %line% with the stand's LineID and %id% with its ToString text.
                        sb.AppendLine(cSettingItems(enumSettings.ReportHeader).sValue.Replace("%row%", stndCount.ToString).Replace("%line%", stnd.LineID.ToString).Replace("%id%", stnd.ToString))
                    End If

                    Dim ageIndex As Integer = -1
                    ' ageIndex starts at -1 and, together with the species age data returned by
                    ' CalcStand, is handed to CalcStandReports. That call fills rpt.dataStand and
                    ' the other data sets read below, so it must run before any of them are used.
                    Dim eSpecAge() As clsSpeciesAgeHtData = CalcStand(stnd, curRange, ageIndex, showSpAge)

                    'recalculate report
                    CalcStandReports(stnd, curRange, ageIndex, eSpecAge, New clsReport() {rpt})

                    Dim strIdentText As String = GetIdent(stnd, rpt.cOutputReport.eIdentifier)

                    ' Builds one format string per dataStand column. A format beginning with "["
                    ' is replaced by the default format of the matching cAllColumns entry. Every
                    ' layout below indexes this array by column, so no data set may have more
                    ' columns than dataStand.
                    Dim fieldFormatString As String() = New String(rpt.dataStand.data.GetUpperBound(1)) {}
                    For jj As Integer = 0 To rpt.dataStand.data.GetUpperBound(1)
                        fieldFormatString(jj) = rpt.cOutputReport.cColumns(jj).sFormat
                        If fieldFormatString(jj).StartsWith("[") Then ' this is a default format string defined in cAllColumns
                            fieldFormatString(jj) = cAllColumns(rpt.cOutputReport.cColumns(jj).eAllColumn).sFormat
                        End If
                        ' With a comma delimiter, all commas are stripped from the format. For
                        ' example, "#,##0.0" becomes "#0.0", so 1234.5 prints as 1234.5 instead of
                        ' 1,234.5, which would split into two CSV fields.
                        If db = ","c Then
                            fieldFormatString(jj) = fieldFormatString(jj).Replace(",", "") ' remove comma thousands separator; otherwise data will not display correctly
                        End If
                    Next jj

                    'print legend
                    If cSettingItems(enumSettings.ReportStandDescription).bVal = True Then
                        If cSettingItems(enumSettings.ReportComment).sValue <> "" Then
                            sb.AppendLine(cSettingItems(enumSettings.ReportComment).sValue & CreateStandDescription(stnd).Replace(vbCrLf, vbCrLf & cSettingItems(enumSettings.ReportComment).sValue))
                        Else
                            sb.AppendLine(CreateStandDescription(stnd))
                        End If
                    End If

                    ' The eReportAmtColHead setting decides where the column header goes: 3 writes
                    ' it before every stand, 2 only before the first written stand, and any other
                    ' value never writes it.
                    If cSettingItems(enumSettings.eReportAmtColHead).iVal = 3 OrElse (cSettingItems(enumSettings.eReportAmtColHead).iVal = 2 AndAlso stndCount = 1) Then
                        sb.Append(colHead)
                    End If

                    Select Case rpt.cOutputReport.eReportType
                        Case enumReportType.databaseByStand, enumReportType.databaseByTreatmentUnit, enumReportType.databaseByConDec, enumReportType.databaseByEachSpecies
                            ' Picks the data sets whose rows are written: the single stand data
                            ' for databaseByStand, or the arrays of treatment-unit, con/dec or
                            ' species data for the other database types. Every row of every set
                            ' becomes one output line.
                            Dim columnForIdent As clsData() = New clsData() {}
                            Select Case rpt.cOutputReport.eReportType
                                Case enumReportType.databaseByStand
                                    columnForIdent = New clsData() {rpt.dataStand}
                                Case enumReportType.databaseByTreatmentUnit
                                    columnForIdent = rpt.dataTU
                                Case enumReportType.databaseByConDec
                                    columnForIdent = rpt.dataConDec
                                Case enumReportType.databaseByEachSpecies
                                    columnForIdent = rpt.dataSpecies
                            End Select
                            For Each dataCol As clsData In columnForIdent
                                'print rows
                                For rr = 0 To dataCol.data.GetUpperBound(0)
                                    Call AddTextident(rpt, sb, strIdentText, dataCol, db)
                                    'print columns
                                    For cc = 0 To dataCol.data.GetUpperBound(1)
                                        ' Each value is preceded by the delimiter, which separates
                                        ' it from the identifier text written by AddTextident and
                                        ' from the previous value. NaN prints as the report's null
                                        ' text. An empty format uses the default Double text.
                                        sb.Append(db)
                                        If Double.IsNaN(dataCol.data(rr, cc)) Then
                                            sb.Append(rpt.cOutputReport.sNullValue)
                                        Else
                                            If fieldFormatString(cc) = "" Then
                                                sb.Append(dataCol.data(rr, cc))
                                            Else
                                                sb.Append(dataCol.data(rr, cc).ToString(fieldFormatString(cc)))
                                            End If
                                        End If
                                    Next cc
                                    rowCount += 1
                                    'new line
                                    sb.AppendLine()
                                Next rr
                            Next dataCol
                        ' Writes the whole stand as a single line. After the identifier, each
                        ' column contributes all of its row values in turn, so the line holds
                        ' columns times rows values.
                        Case enumReportType.transposed
                            'ident
                            'print columns
                            sb.Append(strIdentText)
                            For cc = 0 To rpt.dataStand.data.GetUpperBound(1)
                                For rr = 0 To rpt.dataStand.data.GetUpperBound(0)
                                    sb.Append(db)
                                    If Double.IsNaN(rpt.dataStand.data(rr, cc)) Then
                                        sb.Append(rpt.cOutputReport.sNullValue)
                                    Else
                                        sb.Append(rpt.dataStand.data(rr, cc).ToString(fieldFormatString(cc)))
                                    End If
                                Next rr

                                ' When curRange has more values than dataStand has rows, each
                                ' extra position repeats the last row's value, or the null text if
                                ' that value is NaN. Example: rows 0 to 2 and dValues up to 4 give
                                ' rows 3 and 4 copies of row 2.
                                For rr = rpt.dataStand.data.GetUpperBound(0) + 1 To curRange.dValues.GetUpperBound(0) 'pad with nulls on transposed
                                    sb.Append(db)
                                    If Double.IsNaN(rpt.dataStand.data(rpt.dataStand.data.GetUpperBound(0), cc)) Then
                                        sb.Append(rpt.cOutputReport.sNullValue)
                                    Else
                                        sb.Append(rpt.dataStand.data(rpt.dataStand.data.GetUpperBound(0), cc).ToString(fieldFormatString(cc)))
                                    End If
                                Next rr
                            Next cc

                            rowCount += 1
                            'new line
                            sb.AppendLine()
                        Case enumReportType.standard
                            'print rows
                            For rr = 0 To rpt.dataStand.data.GetUpperBound(0)
                                ' In the standard layout the identifier and its delimiter are left
                                ' out when GetIdent returns "??". The delimiter goes only between
                                ' columns, never before the first.
                                If strIdentText <> "??" Then
                                    sb.Append(strIdentText)
                                    sb.Append(db)
                                End If
                                'print columns
                                For cc = 0 To rpt.dataStand.data.GetUpperBound(1)
                                    If cc <> 0 Then
                                        sb.Append(db)
                                    End If

                                    If Double.IsNaN(rpt.dataStand.data(rr, cc)) Then
                                        sb.Append(rpt.cOutputReport.sNullValue)
                                    Else
                                        sb.Append(rpt.dataStand.data(rr, cc).ToString(fieldFormatString(cc)))
                                    End If
                                Next cc
                                rowCount += 1
                                'new line
                                sb.AppendLine()
                            Next rr
                    End Select

                    If cSettingItems(enumSettings.ReportFooter).sValue <> "" Then
                        sb.AppendLine(cSettingItems(enumSettings.ReportFooter).sValue.Replace("%row%", stndCount.ToString).Replace("%line%", stnd.LineID.ToString).Replace("%id%", stnd.ToString))
                    End If
                End If
            Next stnd

            ' Writing depends on at least one stand having been processed, so a list made up only
            ' of Nothing entries leaves the chosen file untouched.
            If stndCount > 0 Then
                IO.File.WriteAllText(saveFD.FileName, sb.ToString)
            End If
        End If

    End Sub
End Module
