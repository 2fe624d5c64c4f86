' Loads and saves text-import templates, reads a text file's lines into the shared cTextFile, and
' turns those lines into data sources. Templates are sectioned text files: LoadTemplate tracks the
' current section and hands each line to ProcessTemplate, ProcessImportTypes or ProcessColumns,
' and SaveTemplate writes the same layout back. LoadTxtFile must fill cTextFile first, and
' cTextFile.cTemplate must be set before ImportFile runs. ImportFile then finds or builds a
' clsAppInfo through makeAppInfo and fills either one data source or, when a split column exists,
' one data source per distinct split value. Option Compare Text makes every string = and <> in
' this module ignore case.
Option Compare Text
Imports System.IO
Imports System.Text
Module modImport

#Region " Colors "
    Friend HeaderPen As Pen
    Friend HeaderBrush As Brush
    Friend colButtonLight As Color = Color.FromArgb(255, 249, 252, 253)
    Friend colButtonDark As Color = Color.FromArgb(255, 211, 219, 234)
    Friend colBorderHeader As Color = Color.FromArgb(255, 158, 182, 206)
    Friend colBorderTable As Color = Color.FromArgb(255, 208, 215, 229)
    Friend fnt As New Font("Courier New", 9.0F, FontStyle.Regular, GraphicsUnit.Point)
    Friend fntB As New Font("Courier New", 9.0F, FontStyle.Bold, GraphicsUnit.Point)
    Friend HAlign As StringFormat = Nothing

#End Region

#Region "Templates"
    ''' <summary>
    ''' Tracks which bracketed section LoadTemplate is reading; while it is none, lines are dropped.
    ''' </summary>
    Public Enum eSectTemplate
        none
        Template
        Colums
        ImportType
    End Enum
    ''' <summary>
    ''' The numeric value is what a template file stores after Delimiter=, and sDelim and cDelim are
    ''' indexed by it, so the order of these members must match both arrays.
    ''' </summary>
    Public Enum eDelim
        Tab
        Comma
        Space
        Other
        Fixed
        TASS
    End Enum
    Friend sDelim() As String = {"Tab Delimited", "Comma Delimited", "Space Delimited", "Other Delimiter", "Fixed Width", "TASS Mode"}
    ''' <summary>
    ''' ImportFile splits rows on the entry chosen by eDel and replaces the Other entry with the
    ''' template's OtherDelim. Fixed and TASS have no character because those rows are cut by
    ''' position instead.
    ''' </summary>
    Friend cDelim() As Char = {vbTab, ",", " ", ";", Nothing, Nothing}
    ''' <summary>
    ''' Role of a column: Data values fill the data table, Run values describe a run and are read
    ''' once per new split source, and a Split column's value decides which data source a row goes
    ''' to.
    ''' </summary>
    Public Enum enumColType
        none
        Run
        Data
        Split
    End Enum
    ''' <summary>
    ''' One import template. RowFirst is the zero-based index of the first data row in the file's
    ''' lines, and eDel selects how each row is cut into fields.
    ''' </summary>
    Public Class clsTextTemplate
        Friend TemplateName As String = "{New Template}"
        Friend Extension As String = ""
        Friend RowHeader As Integer = -1
        Friend RowFirst As Integer = 0
        Friend eDel As eDelim = eDelim.Tab
        Friend OtherDelim As Char = ";"c

        ''' <summary>
        ''' These start as empty arrays rather than Nothing, so GetUpperBound(0) returns -1 and the
        ''' ReDim Preserve growth in the loaders works from the first item.
        ''' </summary>
        Friend cColumns(-1) As clsImportColumn
        Friend cImportTypes(-1) As clsImportType

        Public Overrides Function ToString() As String
            Return TemplateName
        End Function
    End Class
    ''' <summary>
    ''' One line of the [IMPORTTYPES] section. DataID is read and written only when eColType is
    ''' Data, and lbl holds the three label fields in file order.
    ''' </summary>
    Public Class clsImportType
        Friend eColType As enumColType = enumColType.none
        Friend DataID As Integer = -1
        Friend FieldName As String = ""
        Friend Label As String = ""
        Friend lbl() As String = {"", "", ""}
        Friend Units As String = ""
    End Class
    ''' <summary>
    ''' One line of the [COLUMNS] section. firstChar and numbChar are the zero-based start and
    ''' length used to cut fixed-width rows, ColumnNumber is -1 when the file's value does not
    ''' parse, and HdrRw holds any fields past the seventh.
    ''' </summary>
    Public Class clsImportColumn
        Friend Process As Boolean = False
        Friend eColType As enumColType = enumColType.Data
        Friend Name As String = ""
        Friend Units As String = ""
        Friend ColumnNumber As Integer = 0
        Friend firstChar As Integer = 0
        Friend numbChar As Integer = 1
        Friend dScaler As Double = 1

        Friend decimals As Integer = 0

        Friend HdrRw(-1) As String

        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class
    ''' <summary>
    ''' AddMsg uses the numeric value as an index into its icon array, so this order must stay info,
    ''' warn, err.
    ''' </summary>
    Public Enum eMsgTyp
        info
        warn
        err
    End Enum

    ''' <summary>
    ''' Writes the layout LoadTemplate reads. Every import-type line gets seven tab-separated
    ''' fields: keyword, DataID (DATA only, otherwise empty), field name, three labels and units.
    ''' For example, a DATA entry with DataID 3, field T and units degC gives "DATA", "3", "T", "",
    ''' "", "", "degC". That count matters because ProcessImportTypes skips lines with fewer than
    ''' seven fields.
    ''' </summary>
    Friend Sub SaveTemplate(ByVal sb As System.Text.StringBuilder, ByVal cTemplate As clsTextTemplate)
        sb.AppendLine("[TEMPLATE]")
        With cTemplate
            sb.AppendLine("Name=" + .TemplateName.ToString())
            sb.AppendLine("Extension=" + .Extension.ToString())
            sb.AppendLine("RowFirst=" + .RowFirst.ToString())
            sb.AppendLine("RowHeader=" + .RowHeader.ToString())
            ' Stored as the enum's integer; ProcessTemplate converts it back with Convert.ToInt32.
            sb.AppendLine("Delimiter=" + Convert.ToInt32(.eDel).ToString())
            sb.AppendLine("OtherDelim=" + CStr(.OtherDelim))

            sb.AppendLine("") 'Blank line
            sb.AppendLine("[IMPORTTYPES]")
            For Each cIT As clsImportType In .cImportTypes
                With cIT
                    Select Case .eColType
                        Case enumColType.Data
                            sb.Append("DATA")
                            sb.Append(tab)
                            sb.Append(.DataID.ToString("0"))

                        Case enumColType.Split
                            sb.Append("SPLIT")
                            sb.Append(tab)

                        Case enumColType.Run
                            sb.Append("RUN")
                            sb.Append(tab)

                        ' Types other than Data, Split and Run still emit an empty keyword field
                        ' and an empty DataID field, keeping the field positions aligned.
                        Case Else
                            sb.Append(tab)
                    End Select
                    sb.Append(tab)
                    sb.Append(.FieldName)
                    For yy As Integer = 0 To 2
                        sb.Append(tab)
                        ' lbl may hold fewer than three entries. The tab is written anyway, so a
                        ' missing label becomes an empty field and the line keeps its seven
                        ' fields.
                        If .lbl.GetUpperBound(0) >= yy Then
                            sb.Append(.lbl(yy))
                        End If
                    Next
                    sb.Append(tab)
                    ' Units are passed through UnFixUnits before being appended and through
                    ' FixUnits afterwards, mirroring the FixUnits call ProcessImportTypes makes
                    ' when the line is read.
                    UnFixUnits(.Units)
                    sb.Append(.Units)
                    FixUnits(.Units)
                    sb.AppendLine()

                End With
            Next
            ' Column fields are written in the order ProcessColumns reads them: name, units,
            ' column number, first char, char count, decimals, scaler, then header rows. eColType
            ' and Process are not written; on reload every column comes back as Data with Process
            ' set to True.
            sb.AppendLine("[COLUMNS]")
            For zz As Integer = 0 To .cColumns.GetUpperBound(0)
                With .cColumns(zz)
                    sb.Append(.Name)
                    sb.Append(tab)
                    sb.Append(.Units)
                    sb.Append(tab)
                    sb.Append(.ColumnNumber.ToString())
                    sb.Append(tab)
                    sb.Append(.firstChar.ToString())
                    sb.Append(tab)
                    sb.Append(.numbChar.ToString())
                    sb.Append(tab)
                    sb.Append(.decimals.ToString())
                    sb.Append(tab)
                    sb.Append(.dScaler.ToString())
                    For yy As Integer = 0 To .HdrRw.GetUpperBound(0)
                        sb.Append(tab)
                        sb.Append(.HdrRw(yy))
                    Next
                    sb.AppendLine()

                End With

            Next
            sb.AppendLine("") 'Blank line
        End With
    End Sub
    ''' <summary>
    ''' Builds the whole text first and then replaces any existing file at filename in one write.
    ''' </summary>
    Friend Sub SaveTemplate(ByVal filename As String, ByVal cTemplate As clsTextTemplate)
        Dim sb As New StringBuilder
        SaveTemplate(sb, cTemplate)
        IO.File.WriteAllText(filename, sb.ToString)
    End Sub
    ''' <summary>
    ''' Slot 0 always holds a fresh default template named "{New Template}", and each *.int file in
    ''' pathTemplates fills the next slot. With three files, GetUpperBound gives 2, so the array
    ''' gets upper bound 3 and four slots.
    ''' </summary>
    Friend Sub LoadTemplates()
        Dim files() As String
        files = System.IO.Directory.GetFiles(pathTemplates, "*.int")

        ReDim cTextTemplates(0 + files.GetUpperBound(0) + 1)
        cTextTemplates(0) = New clsTextTemplate
        For zz As Integer = 0 To files.GetUpperBound(0)
            ' The slot is still Nothing here and is passed ByRef, so LoadTemplate creates the
            ' template in place. A slot whose file has vanished stays Nothing.
            LoadTemplate(files(zz), cTextTemplates(zz + 1))
        Next
    End Sub

    ''' <summary>
    ''' Lines are trimmed of spaces, keeping the tabs that separate their fields; blank lines and
    ''' lines starting with ' are skipped. Lines before the first
    ''' section header, or under an unknown header, are ignored. Malformed numbers throw out of this
    ''' call, because nothing here catches them.
    ''' </summary>
    Friend Sub LoadTemplate(ByVal filename As String, ByRef cTemplate As clsTextTemplate)
        ' A missing file only produces a warning box and leaves cTemplate as it was passed, which
        ' may be Nothing.
        If Not IO.File.Exists(filename) Then
            AddMsg("Template not found: " + filename, eMsgTyp.warn)
            Return
        End If

        'Load data column templates
        If cTemplate Is Nothing Then
            cTemplate = New clsTextTemplate
        End If

        Dim sn As eSectTemplate = eSectTemplate.none

        Dim sa() As String = System.IO.File.ReadAllLines(filename)
        For ln As Integer = 0 To sa.GetUpperBound(0)
            Dim sLine As String = sa(ln)
            sLine = sLine.Trim(" "c)
            If (sLine <> "") AndAlso (Not sLine.StartsWith("'")) Then

                If sLine.StartsWith("[") Then
                    ' Headers are matched in upper case. [COLUMNSIN] is read the same way as
                    ' [COLUMNS].
                    Select Case sLine.ToUpper
                        Case "[TEMPLATE]"
                            sn = eSectTemplate.Template
                        Case "[COLUMNS]", "[COLUMNSIN]"
                            sn = eSectTemplate.Colums
                        Case "[IMPORTTYPES]"
                            sn = eSectTemplate.ImportType
                        Case Else
                            ' Each unknown header shows a warning box. Resetting to none drops the
                            ' lines under it until the next known header.
                            AddMsg("Section not found:" + sLine, eMsgTyp.warn)
                            sn = eSectTemplate.none
                    End Select
                Else
                    Select Case sn
                        Case eSectTemplate.none
                            'do nothing
                        Case eSectTemplate.Template
                            ProcessTemplate(sLine, cTemplate)
                        Case eSectTemplate.Colums
                            ProcessColumns(sLine, cTemplate)
                        Case eSectTemplate.ImportType
                            ProcessImportTypes(sLine, cTemplate)
                    End Select
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Needs at least seven tab fields (upper bound 6); shorter lines are skipped without a
    ''' message. The keyword in field 0 is matched in upper case, and field 1 is converted only for
    ''' DATA, so a non-numeric DataID there throws.
    ''' </summary>
    Private Sub ProcessImportTypes(ByVal ln As String, ByVal ctemplate As clsTextTemplate)
        Dim sa() As String = ln.Split(vbTab)
        If sa.GetUpperBound(0) >= 6 Then
            With ctemplate
                Dim target As New clsImportType
                ' The entry is appended before its fields are read. If the DataID conversion
                ' throws, the entry stays in the list with its default values while the exception
                ' propagates.
                ReDim Preserve .cImportTypes(.cImportTypes.GetUpperBound(0) + 1)
                .cImportTypes(.cImportTypes.GetUpperBound(0)) = target

                Select Case sa(0).Trim.ToUpper
                    Case "DATA"
                        target.eColType = enumColType.Data
                        target.DataID = Convert.ToInt32(sa(1))
                    Case "SPLIT"
                        target.eColType = enumColType.Split
                    Case "RUN"
                        target.eColType = enumColType.Run
                    Case Else
                        target.eColType = enumColType.none
                End Select
                target.FieldName = sa(2).Trim
                target.lbl(0) = sa(3).Trim
                target.lbl(1) = sa(4).Trim
                target.lbl(2) = sa(5).Trim

                target.Units = sa(6).Trim
                ' "--" in the file means no units and is read as an empty string.
                If target.Units = "--" Then
                    target.Units = ""
                End If
                FixUnits(target.Units)

            End With
        End If
    End Sub
    ''' <summary>
    ''' Needs at least six tab fields: name, units, column number, first char, char count and
    ''' decimals. A seventh field sets the scaler, and any fields after it become header-row text.
    ''' Every column read this way is marked Data and Process.
    ''' </summary>
    Private Sub ProcessColumns(ByVal ln As String, ByVal ctemplate As clsTextTemplate)
        Dim sa() As String = ln.Split(vbTab)
        If sa.GetUpperBound(0) >= 5 Then
            With ctemplate
                ReDim Preserve .cColumns(.cColumns.GetUpperBound(0) + 1)
                .cColumns(.cColumns.GetUpperBound(0)) = New clsImportColumn
                With ctemplate.cColumns(ctemplate.cColumns.GetUpperBound(0))
                    .Process = True
                    .eColType = enumColType.Data
                    .Name = sa(0).Trim
                    .Units = sa(1).Trim
                    ' Unlike the other numeric fields, a column number that does not parse becomes
                    ' -1 instead of throwing.
                    If Not Integer.TryParse(sa(2), .ColumnNumber) Then
                        .ColumnNumber = -1
                    End If
                    .firstChar = Convert.ToInt32(sa(3))
                    .numbChar = Convert.ToInt32(sa(4))
                    .decimals = Convert.ToInt32(sa(5))
                    If sa.GetUpperBound(0) >= 6 Then
                        .dScaler = Convert.ToDouble(sa(6))
                    End If
                    ' The number of extra fields past index 6, minus one. With nine fields the
                    ' upper bound is 8, so zz is 1 and HdrRw gets sa(7) and sa(8). With six or
                    ' seven fields zz would be -2 or -1; it is clamped to -1, which gives an empty
                    ' array.
                    Dim zz As Integer = sa.GetUpperBound(0) - 7
                    If zz < -1 Then zz = -1
                    ReDim .HdrRw(zz)
                    For yy As Integer = 0 To zz
                        .HdrRw(yy) = sa(7 + yy).Trim
                    Next
                End With
            End With
        End If
    End Sub

    ''' <summary>
    ''' Each line is key=value and is split on every "=". Only the text between the first and second
    ''' "=" becomes the value, and a known key with no "=" throws on sa(1). The key is not trimmed,
    ''' so spaces before the "=" make it unknown.
    ''' </summary>
    Private Sub ProcessTemplate(ByVal ln As String, ByVal ctemplate As clsTextTemplate)
        Dim sa() As String = ln.Split("=")
        With ctemplate
            Select Case sa(0).ToLower
                Case "name"
                    .TemplateName = sa(1)
                Case "extension", "extention"
                    .Extension = sa(1)
                Case "rowfirst"
                    .RowFirst = Convert.ToInt32(sa(1))
                Case "rowheader"
                    .RowHeader = Convert.ToInt32(sa(1))
                Case "delimiter"
                    ' The integer is stored into the enum as is. It must be a valid eDelim value,
                    ' because ImportFile indexes cDelim with it.
                    .eDel = Convert.ToInt32(sa(1))
                Case "otherdelim"
                    ' Only the first character of the value is kept, and an empty value throws.
                    .OtherDelim = sa(1)(0)
                Case Else
                    AddMsg("[TEMPLATE] item not found:" + ln, eMsgTyp.warn)
            End Select
        End With
    End Sub

    Friend Sub AddMsg(ByVal MsgText As String, ByVal MsgTyp As eMsgTyp)
        ' No status bar or message list exists, so each message is shown in a box whose icon
        ' follows its type.
        Dim icn() As MessageBoxIcon = {MessageBoxIcon.Information, MessageBoxIcon.Warning, MessageBoxIcon.Error}
        ' icn is indexed by the message type's numeric value, which is why eMsgTyp's order
        ' matters.
        MessageBox.Show(MsgText, Appname, MessageBoxButtons.OK, icn(MsgTyp))
    End Sub

#End Region

#Region "Text Files"
    ''' <summary>
    ''' The one loaded text file: its folder (with trailing separator), its name, its lines and the
    ''' template ImportFile will apply to them.
    ''' </summary>
    Public Class clsTextFile
        Friend Path As String = ""
        Friend File As String = ""
        Friend DataRows() As String = {}
        Friend FromClipboard As Boolean = False

        Friend cTemplate As clsTextTemplate = Nothing

    End Class
    ''' <summary>
    ''' Starts as Nothing, but LoadTxtFile reads cTextFile.Path without a check, so it must be
    ''' created before the first load.
    ''' </summary>
    Friend cTextFile As clsTextFile = Nothing
    Friend cTextTemplates(-1) As clsTextTemplate
#End Region

    ''' <summary>
    ''' Returns True without rereading when the same folder and name are already held. Otherwise it
    ''' reads the file in two passes, first counting lines to size DataRows and then filling it. A
    ''' locked file is retried silently for one second, after which the user is asked to retry or
    ''' cancel. Returns False only when the file is locked and SkipIfOpen is set.
    ''' </summary>
    Friend Function LoadTxtFile(ByVal filename As String, ByVal SkipIfOpen As Boolean) As Boolean
        ' If importing, look for same filename
        Dim sPath As String
        Dim sFile As String
        ' Splits at the last separator. For "C:\d\a.txt", k is 4, so sFile is "a.txt" and sPath is
        ' "C:\d\". With no separator, k is -1, sFile is the whole string and sPath is empty.
        Dim k As Integer = filename.LastIndexOf(IO.Path.DirectorySeparatorChar)
        sFile = filename.Substring(k + 1)
        sPath = filename.Substring(0, k + 1)
        ' Deadline for the silent retries; after it, a lock brings up the Retry/Cancel box.
        Dim dtFail As Date = Now.AddSeconds(1)
        ' Matching uses only the folder and name, without regard to case, so rows already held are
        ' kept even if the file has changed on disk.
        If (cTextFile.Path = sPath) AndAlso (cTextFile.File = sFile) Then
            Return True
        End If


        If IO.File.Exists(filename) Then
            'Read each line into cTextFile.DataRows
            Do
                Try
                    ' FileShare.ReadWrite lets the file be read while another process still has it
                    ' open for writing.
                    Dim srFileDataReader As New IO.FileStream(filename, _
                                                              IO.FileMode.Open, _
                                                              IO.FileAccess.Read, _
                                                              IO.FileShare.ReadWrite)
                    Dim sr As New IO.StreamReader(srFileDataReader)

                    ' Counts lines so that iBigCount ends as the last index, giving DataRows
                    ' exactly one slot per line.
                    Dim iBigCount As Integer = -1
                    While sr.ReadLine IsNot Nothing
                        iBigCount += 1
                    End While
                    ReDim cTextFile.DataRows(iBigCount)

                    cTextFile.Path = sPath
                    cTextFile.File = sFile
                    cTextFile.FromClipboard = False

                    Dim iCount As Integer = -1
                    ' Rewinds the underlying stream so the second pass reads the lines again from
                    ' the start.
                    sr.BaseStream.Position = 0
                    While Not sr.EndOfStream
                        iCount += 1
                        cTextFile.DataRows(iCount) = sr.ReadLine
                        'Hit CTRL+Z in excel
                        If cTextFile.DataRows(iCount) = ChrW(26) Then
                            ' A line holding only the end-of-file control character (code 26) ends
                            ' the read and is not kept.
                            iCount -= 1
                            Exit While
                        End If
                    End While
                    ' Shrinks the array when the marker stopped the read early. With ten lines and
                    ' the marker at index 7, iCount ends at 6, so seven rows remain.
                    If iBigCount <> iCount Then
                        ReDim Preserve cTextFile.DataRows(iCount)
                    End If

                    sr.Close()
                    srFileDataReader.Close()
                    sr.Dispose()
                    srFileDataReader.Dispose()

                    ' Remembers the folder for the next import once a read has succeeded.
                    SaveImportPath(sPath)
                    Exit Do

                Catch ex As IO.IOException
                    ' With SkipIfOpen, a locked file leaves no rows and the caller gets False
                    ' instead of a prompt.
                    If SkipIfOpen Then
                        ReDim cTextFile.DataRows(-1)
                        Return False
                    End If
                    ' Before the deadline the loop retries immediately after processing pending
                    ' window messages; after it, each lock asks the user.
                    If Now > dtFail Then
                        'many times we are blocked by an open file
                        'prompt user to try again.
                        If MessageBox.Show("ImportData: " + ex.Message + nl + nl + _
                                         "If your file is open in Excel then close it and press 'Retry'.", _
                                         "Import Data Error", MessageBoxButtons.RetryCancel, _
                                         MessageBoxIcon.Error) <> Windows.Forms.DialogResult.Retry Then
                            ' Cancel leaves the loop, and the function still returns True.
                            Exit Do
                        End If
                    Else
                        'reload the dialog
                        Application.DoEvents()
                    End If

                End Try
            Loop
        End If
        ' Also reached when the file does not exist, in which case cTextFile is left unchanged.
        Return True
    End Function

    ''' <summary>
    ''' Keeps the folder in pathImport and persists it through rgkPlotsy under the name ImportPath.
    ''' </summary>
    Friend Sub SaveImportPath(ByVal path As String)
        pathImport = path
        rgkPlotsy.SetValue("ImportPath", pathImport)
    End Sub

    ''' <summary>
    ''' Builds or refreshes the data source for cTextFile using the app info whose AppType matches
    ''' the template name. It reuses a list entry with the same file and folder so the data is
    ''' replaced in place. Rows are cut by position for Fixed/TASS and split on a delimiter
    ''' otherwise. When the app info has a split column, rows go to one data source per split value,
    ''' and those sources are added to lstDS as they appear.
    ''' </summary>
    Friend Function ImportFile(ByVal curMonitor As clsMonitor, ByVal lstDS As ListBox) As clsDataSource
        'Find App info
        Dim cAI As clsAppInfo = Nothing
        ' The loop does not stop at a match, so when several app infos share the template name,
        ' the last one wins.
        For Each ai As clsAppInfo In cAppInfo 'modData.cAppInfo
            If String.Compare(ai.AppType, cTextFile.cTemplate.TemplateName, True) = 0 Then
                cAI = ai
            End If
        Next
        ' No stored app info matches, so one is built from the template's columns.
        If cAI Is Nothing Then
            cAI = makeAppInfo(cTextFile.cTemplate)
            AutoLoadGraphTemplates(cAI)
        End If
        Dim bReplaceData As Boolean = False
        Dim cStartDS As clsDataSource = Nothing

        ' A source with the same file name and folder, ignoring case, is reused; bReplaceData then
        ' keeps it from being added to the list and cDataSource a second time.
        For yy As Integer = 0 To lstDS.Items.Count - 1
            Dim szl As clsDataSource = lstDS.Items(yy)
            If (String.Compare(szl.Filename, cTextFile.File, True) = 0) AndAlso _
                (String.Compare(szl.Path, cTextFile.Path, True) = 0) Then
                cStartDS = lstDS.Items(yy)
                bReplaceData = True
                Exit For
            End If
            szl = Nothing
        Next

        If cStartDS Is Nothing Then
            cStartDS = New clsDataSource
        End If

        With cStartDS
            Dim cFinalDS As clsDataSource = cStartDS

            ' View and graph settings are cleared because the reimported columns may differ from
            ' the old ones.
            .sRunInfo = {}
            .ViewColumns = {}
            .ViewTitle = ""
            .ViewColStr = ""
            .curGraphTemplate = Nothing
            .GraphXAxisColID = -1
            .GraphThemeColID = -1


            ' Path already ends with a separator (set by LoadTxtFile), so plain concatenation
            ' forms the full file name.
            .LastWriteTime = System.IO.File.GetLastWriteTime(cTextFile.Path + cTextFile.File)
            .Updated = True
            .Path = cTextFile.Path
            .Filename = cTextFile.File
            .cMonitor = curMonitor

            .cAppInfo = cAI

            AutoLoadGraphTemplates(cAI)
            ' cSplit is module-level and is emptied for each import; getSplitDS fills it as new
            ' split values appear.
            ReDim cSplit(-1)

            Dim RowFirst As Integer = -1
            If cTextFile.cTemplate.eDel = eDelim.TASS Then
                'Find the last ---- in rows, 
                'that is the header end.
                'use that as first row of data
                RowFirst = -1
                ' Data starts on the row after the first line beginning with "---". If no such
                ' line exists, RowFirst stays -1 and no data rows are imported.
                For zz As Integer = 0 To cTextFile.DataRows.GetUpperBound(0)
                    If cTextFile.DataRows(zz).StartsWith("---") Then
                        RowFirst = zz + 1
                        Exit For
                    End If
                Next
                'collect the top rows with the text
                .Header = ""
                ' Header text is gathered from the top up to and including row RowFirst. Blank
                ' lines before any text are skipped, and the first blank line after text ends the
                ' header.
                For zz As Integer = 0 To RowFirst
                    If cTextFile.DataRows(zz) <> "" Then
                        .Header += cTextFile.DataRows(zz) + vbNewLine
                    Else
                        If .Header <> "" Then
                            Exit For
                        End If
                    End If
                Next
            Else
                RowFirst = cTextFile.cTemplate.RowFirst
            End If

            ' -1 only comes from a TASS file with no "---" line; in that case no data is read.
            If RowFirst <> -1 Then
                ' ColAmt is an upper bound, not a count. iDStoAI starts as the identity map, so
                ' data-source column n is app-info column n.
                .ColAmt = cAI.cCol.GetUpperBound(0)
                ReDim .ColImported(.ColAmt)
                ReDim .iDStoAI(.ColAmt)
                For zz As Integer = 0 To .ColImported.GetUpperBound(0)
                    .ColImported(zz) = 0
                    .iDStoAI(zz) = zz
                Next
                ' RowAmt is also an upper bound. With 100 lines and RowFirst 3, RowAmt is 96,
                ' giving 97 data rows. A RowFirst past the last line makes it negative, and
                ' nothing is imported.
                .RowAmt = cTextFile.DataRows.GetUpperBound(0) - RowFirst
                If .RowAmt > -1 Then
                    ReDim .Data(.ColAmt, .RowAmt)
                    ReDim .Selected(.RowAmt)

                    'Loop through import rows
                    Dim szsplit As clsSplit = Nothing
                    If (cTextFile.cTemplate.eDel = eDelim.Fixed) OrElse (cTextFile.cTemplate.eDel = eDelim.TASS) Then
                        For yy As Integer = RowFirst To cTextFile.DataRows.GetUpperBound(0)
                            'For Fixed delimited files
                            'if matching runs, don't use file if it doesn't match
                            If cAI.cSplit IsNot Nothing Then
                                'Get the split to import data to
                                szsplit = getSplitDS(getValueFixed(cAI.cSplit, cTextFile.DataRows(yy)), szsplit, cFinalDS)
                                AddRowToSplit(szsplit, cFinalDS)
                                ' AddRowToSplit has just advanced RowAmt from -1 to 0 for a new
                                ' split source, so this branch runs once per split value. Run info
                                ' is taken from that source's first row, and the source is listed
                                ' then.
                                If szsplit.tmpDS.RowAmt = 0 Then
                                    'import Run info only when this DS is new
                                    Dim sa(cAI.cRun.GetUpperBound(0)) As String
                                    For xx As Integer = 0 To cAI.cRun.GetUpperBound(0)
                                        sa(xx) = getValueFixed(cAI.cRun(xx), cTextFile.DataRows(yy))
                                    Next
                                    AddRunInfoRow(szsplit, cAI, sa)
                                    lstDS.Items.Add(szsplit.tmpDS)
                                    Application.DoEvents()
                                End If
                                'now we have data source to add data to, do it.
                                For xx As Integer = 0 To cAI.cCol.GetUpperBound(0)
                                    AddValue(szsplit.tmpDS, xx, getValueFixed(cAI.cCol(xx), cTextFile.DataRows(yy)))
                                Next
                            Else
                                ' RowAmt is set to the current row's offset before AddValue is
                                ' called for cFinalDS, the same way the split path advances
                                ' tmpDS.RowAmt before its AddValue calls.
                                .RowAmt = yy - RowFirst
                                For xx As Integer = 0 To cAI.cCol.GetUpperBound(0)
                                    AddValue(cFinalDS, xx, getValueFixed(cAI.cCol(xx), cTextFile.DataRows(yy)))
                                Next
                            End If
                        Next
                    Else
                        ' For Other, the template's own character replaces the placeholder in
                        ' cDelim.
                        Dim delim As Char = cDelim(cTextFile.cTemplate.eDel)
                        If cTextFile.cTemplate.eDel = eDelim.Other Then delim = cTextFile.cTemplate.OtherDelim
                        'For all other delimited files
                        For yy As Integer = RowFirst To cTextFile.DataRows.GetUpperBound(0)
                            'Get columns from row (all files are delimited at this point)
                            Dim sa() As String = cTextFile.DataRows(yy).Split(delim)

                            'Dont import line if user selects runs in Data Source Dialog and
                            'none of the runs match this dataline
                            If cAI.cSplit IsNot Nothing AndAlso cAI.cSplit.aiColID <= sa.GetUpperBound(0) Then
                                'This is a sort of noninstant import. 
                                'Algorithm is faster than instance data import
                                'This time we copy row to corresponding Run DS as it comes in
                                'put this DS in file DS or in the correct run DS
                                szsplit = getSplitDS(sa(cAI.cSplit.aiColID), szsplit, cFinalDS)
                                ' Only rows long enough to contain the split column reach here;
                                ' shorter rows fall to the unsplit branch and go into cFinalDS.
                                AddRowToSplit(szsplit, cFinalDS)
                                If szsplit.tmpDS.RowAmt = 0 Then
                                    'import Run info only when this DS is new
                                    Dim szRun(cAI.cRun.GetUpperBound(0)) As String
                                    For xx As Integer = 0 To cAI.cRun.GetUpperBound(0)
                                        ' Run fields past the end of a short row are left as
                                        ' Nothing.
                                        If cAI.cRun(xx).SourceColID <= sa.GetUpperBound(0) Then
                                            szRun(xx) = sa(cAI.cRun(xx).SourceColID)
                                        End If
                                    Next
                                    AddRunInfoRow(szsplit, cAI, szRun)
                                    lstDS.Items.Add(szsplit.tmpDS)
                                    Application.DoEvents()
                                End If
                                For xx As Integer = 0 To cAI.cCol.GetUpperBound(0)
                                    ' Columns whose source field is past the end of the row are
                                    ' skipped, so that cell keeps whatever value the data array
                                    ' already had.
                                    If cAI.cCol(xx).SourceColID <= sa.GetUpperBound(0) Then
                                        AddValue(szsplit.tmpDS, xx, sa(cAI.cCol(xx).SourceColID))
                                    End If
                                Next
                            Else
                                'No Splitting
                                'No need to add temp dataset here, because this is a normal instance import.
                                'All data will go directly into cstartDS.
                                .RowAmt = yy - RowFirst
                                For xx As Integer = 0 To cAI.cCol.GetUpperBound(0)
                                    If cAI.cCol(xx).SourceColID <= sa.GetUpperBound(0) Then
                                        AddValue(cFinalDS, xx, sa(cAI.cCol(xx).SourceColID))
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            End If

            ' Without splitting, a new source is listed and registered here. A reused source is
            ' already in both places.
            If cAI.cSplit Is Nothing Then
                If Not bReplaceData Then
                    lstDS.Items.Add(cFinalDS)
                    ReDim Preserve cDataSource(cDataSource.GetUpperBound(0) + 1)
                    cDataSource(cDataSource.GetUpperBound(0)) = cFinalDS
                End If
            Else
                For Each cS As clsSplit In cSplit
                    ' count changes meaning here, from allocated capacity to the real row count,
                    ' and the arrays are trimmed to it. A split that received 1234 rows had grown
                    ' to 1500 slots and ends with exactly 1234.
                    cS.count = cS.tmpDS.RowAmt + 1
                    ' ReDim Preserve can change only the last dimension, so the column bound taken
                    ' from cStartDS.Data must equal the one the split's data already has.
                    ReDim Preserve cS.tmpDS.Data(cStartDS.Data.GetUpperBound(0), cS.count - 1)
                    ReDim Preserve cS.tmpDS.Selected(cS.count - 1)
                    cS.tmpDS.UpdateColIndex()
                Next

            End If
        End With

        ' Returned even when splitting; the split sources reach the caller through lstDS and
        ' cDataSource.
        Return cStartDS
    End Function
    ''' <summary>
    ''' Returns the split for splitval, ignoring case. It checks the previous split first, then
    ''' searches cSplit, and otherwise creates a new one. A new split gets a copy of cDS through
    ''' CloneDS, is registered in cDataSource, and has RowAmt set to -1, so the first AddRowToSplit
    ''' makes it 0.
    ''' </summary>
    Private Function getSplitDS(ByVal splitval As String, ByVal cS As clsSplit, ByVal cDS As clsDataSource) As clsSplit
        If (cS IsNot Nothing) AndAlso (String.Compare(cS.name, splitval, True) = 0) Then
            Return cS
        Else
            For zz As Integer = 0 To cSplit.GetUpperBound(0)
                If String.Compare(cSplit(zz).name, splitval, True) = 0 Then
                    Return cSplit(zz)
                End If
            Next
        End If

        cS = New clsSplit
        ReDim Preserve cSplit(cSplit.GetUpperBound(0) + 1)
        cSplit(cSplit.GetUpperBound(0)) = cS

        ' Starting capacity in rows; AddRowToSplit grows it in steps of 500.
        cS.count = 500
        cS.name = splitval
        CloneDS(cDS, cS)
        cS.tmpDS.RowAmt = -1
        ReDim Preserve cDataSource(cDataSource.GetUpperBound(0) + 1)
        cDataSource(cDataSource.GetUpperBound(0)) = cS.tmpDS

        Return cS
    End Function
    ''' <summary>
    ''' Cuts a field by position and tolerates short rows. With firstchar 5 and numbchar 3, a
    ''' 10-character row gives Substring(5, 3), a 6-character row gives only its last character, and
    ''' a 4-character row gives "".
    ''' </summary>
    Private Function getValueFixed(ByVal cCol As clsCol, ByVal sRow As String) As String
        If cCol.firstchar + cCol.numbchar <= sRow.Length Then
            Return sRow.Substring(cCol.firstchar, cCol.numbchar)
        End If
        If cCol.firstchar <= sRow.Length Then
            Return sRow.Substring(cCol.firstchar)
        End If
        Return ""
    End Function

    ''' <summary>
    ''' Advances the split's RowAmt to the row about to be written. When it reaches the capacity,
    ''' the data and selection arrays grow by 500 rows: at RowAmt 500, count becomes 1000 and the
    ''' arrays get 1000 rows.
    ''' </summary>
    Private Sub AddRowToSplit(ByVal cS As clsSplit, ByVal cDS As clsDataSource)
        With cS
            'if last row, increase row amt and check if need to increase array
            .tmpDS.RowAmt += 1
            If .tmpDS.RowAmt >= .count Then
                .count += 500
                ReDim Preserve .tmpDS.Data(cDS.Data.GetUpperBound(0), .count - 1)
                ReDim Preserve .tmpDS.Selected(.count - 1)
            End If
        End With

    End Sub

    ''' <summary>
    ''' Returns Nothing for a missing template and an existing app info whose AppType equals the
    ''' template name, ignoring case under Option Compare Text. Otherwise it builds a new one from
    ''' the template's columns, appends it to cAppInfo and returns it.
    ''' </summary>
    Friend Function makeAppInfo(ByVal cT As clsTextTemplate) As clsAppInfo
        Dim cAI As clsAppInfo = Nothing

        If cT Is Nothing Then
            'No template
            Return cAI
        End If

        For zz As Integer = 0 To cAppInfo.GetUpperBound(0)
            If cAppInfo(zz).AppType = cT.TemplateName Then
                cAI = cAppInfo(zz)
                Exit For
            End If
        Next

        If cAI Is Nothing Then
            'Create a new AI
            ReDim Preserve cAppInfo(cAppInfo.GetUpperBound(0) + 1)
            cAppInfo(cAppInfo.GetUpperBound(0)) = New clsAppInfo
            cAI = cAppInfo(cAppInfo.GetUpperBound(0))

            'set default app info columns
            With cAI
                .AppType = cT.TemplateName
                ReDim .cCol(-1)
                ReDim .cRun(-1)
                .cSplit = Nothing

                For yy As Integer = 0 To cT.cColumns.GetUpperBound(0)
                    ' Trims the template's own column names in place as well as copying them.
                    cT.cColumns(yy).Name = cT.cColumns(yy).Name.Trim
                    Dim cC As New clsCol
                    cC.desc = cT.cColumns(yy).Name
                    cC.headerID = -1
                    ' SourceColID is the column's position in the template, not its ColumnNumber.
                    ' In delimited imports it is the index into the row's fields.
                    cC.SourceColID = yy
                    cC.name = cT.cColumns(yy).Name
                    cC.units = cT.cColumns(yy).Units
                    cC.decPlaces = cT.cColumns(yy).decimals
                    cC.firstchar = cT.cColumns(yy).firstChar
                    cC.numbchar = cT.cColumns(yy).numbChar
                    Select Case cT.cColumns(yy).eColType
                        Case enumColType.none
                            'do nothing
                        Case enumColType.Data
                            ReDim Preserve .cCol(.cCol.GetUpperBound(0) + 1)
                            .cCol(.cCol.GetUpperBound(0)) = cC
                            ' aiColID is the column's index in cCol, counting only Data columns.
                            cC.aiColID = .cCol.GetUpperBound(0)
                        Case enumColType.Run
                            ReDim Preserve .cRun(.cRun.GetUpperBound(0) + 1)
                            .cRun(.cRun.GetUpperBound(0)) = cC
                        Case enumColType.Split
                            ' Only the first Split column is used; later ones are ignored.
                            If .cSplit Is Nothing Then
                                .cSplit = cC
                            End If
                    End Select

                Next

                'Add Group all
                ReDim .cColGroup(0) 'Group: All
                .cColGroup(0) = New clsColGroup
                ' The All group covers every data column, so five data columns give "0-4" and
                ' ColID 0 to 4.
                .cColGroup(0).Range = "0-" + .cCol.GetUpperBound(0).ToString
                .cColGroup(0).name = "All"
                .cColGroup(0).Sorted = True
                .cColGroup(0).useTIPSYCustomColumns = False
                ReDim .cColGroup(0).ColID(.cCol.GetUpperBound(0))
                For yy As Integer = 0 To .cCol.GetUpperBound(0)
                    .cColGroup(0).ColID(yy) = yy
                Next

                ' One lookup, with empty word and count lists, is made for each data column.
                ReDim .cLookup(.cCol.GetUpperBound(0))
                For zz As Integer = 0 To .cLookup.GetUpperBound(0)
                    .cLookup(zz) = New clsLookup
                    ReDim .cLookup(zz).Words(-1)
                    ReDim .cLookup(zz).Count(-1)
                Next
                .Units = eUnits.Metric
            End With
        End If
        Return cAI
    End Function

End Module
