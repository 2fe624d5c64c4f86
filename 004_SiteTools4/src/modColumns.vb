' Saves and restores the tool's settings as sectioned text files: templates (.stt), interactive
' sessions (.sti) and batch sessions (.stb). Each file is a run of "[SECTION]" header lines
' followed by key=value or tab-separated rows, with blank lines and lines starting with an
' apostrophe skipped. The save routines build the whole text in a StringBuilder through the shared
' writers SavePref, SaveAllSpecies and SaveTemplate, then write it in one call. The load routines
' read every line, keep the current section in an eSectTemplate state variable, and hand each row
' to a Process* helper. Loading replaces module-level state (cPref, cInteractive.cRange, cBatch,
' cAllSpecies, cBatchTemplates), so LoadTemplates must run before LoadSTB, which writes slot 0 of
' cBatchTemplates.
Option Compare Text
Imports System.IO
Imports System.Text
Imports SiteTools4.modSiteTools
Imports SiteTools4.modReport
Imports SiteTools4.modSINDEX
Imports SiteTools4.modSINDEXspecies
Module modColumns
    ''' <summary>
    ''' Current preferences shared by every save and load. LoadSTI and LoadSTB replace the object
    ''' when the file has a [PREF] section. LoadSTI reads cPref after its loop even when no [PREF]
    ''' section was found, so it must already exist by then.
    ''' </summary>
    Friend cPref As clsPref = Nothing
    ''' <summary>
    ''' Holds the interactive page's ranges. SaveSTI writes one [RANGE] section for each element,
    ''' and LoadSTI rebuilds the array from those sections.
    ''' </summary>
    Friend cInteractive As New modSiteTools.clsInteractiveResults()   'interactive values

    Friend Enum eSpeciesMode
        Species
        SISpecies
        SICurveNum
    End Enum
    ''' <summary>
    ''' Display labels indexed by eSpeciesMode, so the order must match the enum: Species=0,
    ''' SISpecies=1, SICurveNum=2.
    ''' </summary>
    Friend sSpeciesMode() As String =
        {"Species", "SINDEX Species Code", "SINDEX Curve #"}

    ''' <summary>
    ''' Parser states, one for each kind of section header. The loaders store the current one in
    ''' "state" and use it to decide which helper gets each following non-header row.
    ''' </summary>
    Public Enum eSectTemplate
        none
        Template
        ColIn
        ColOut
        Batch
        Pref
        ''' <summary>
        ''' The explicit 7 leaves 6 unused, so InputData=8, Results=9, Interactive=10 and Range=11.
        ''' The values are only compared inside this module and are never written to a file.
        ''' </summary>
        AllSpecies = 7
        InputData
        Results
        Interactive
        Range
    End Enum

    ''' <summary>
    ''' Input column kinds. The integer value is saved as the sixth field of a [COLUMNSIN] row and
    ''' is used as an index into sInput and sInputUnits.
    ''' </summary>
    Public Enum eInput
        Other
        Species
        TAge
        BHAge
        Y2BH
        Height
        SiteIndex
        Location
        Regen
        EstimateMethod
        ReferenceSpecies
        ReferenceSI
        SeedlingAge
        SeedlingHeight
        ''' <summary>
        ''' amt equals SeedlingHeight (13), the last index of sInput and sInputUnits. Both arrays
        ''' hold 14 entries, 0 through 13.
        ''' </summary>
        amt = 13
        ' Names the code reads under other words: an untyped column (none) and a user-named column
        ' (UserDefined) are both Other, whose Name is shown.
        none = Other
        UserDefined = Other
        ' Text column kinds the output alignment lists; no input column is read as one of these.
        Curve = 14
        SpeciesName
        SiteIdx
    End Enum

    ''' <summary>
    ''' clsColumnIn.IsNumeric counts the sampled cells that are numeric, so no means none were.
    ''' </summary>
    Public Enum eChkType
        no = 0
    End Enum

    ''' <summary>
    ''' Display names indexed by eInput. This array must stay the same length and order as
    ''' sInputUnits and as eInput from Other to SeedlingHeight.
    ''' </summary>
    Friend sInput() As String =
        {"Other", "Species", "Total Age", "BH Age", "Years to breast height",
        "Height", "Site index",
        "Location", "Regeneration", "Estimate Method",
        "Reference Species", "Reference Site Index",
        "Seedling Age", "Seedling Height"}

    ''' <summary>
    ''' Unit suffixes indexed by eInput. An empty string means clsColumnIn.ToString shows the name
    ''' with no bracketed unit.
    ''' </summary>
    Friend sInputUnits() As String =
        {"", "", "yrs", "yrs", "yrs",
        "m", "m",
        "", "", "",
        "", "m",
        "yrs", "m"}

    ''' <summary>
    ''' Describes one column of the input data as the template defines it. The order of fields in a
    ''' saved [COLUMNSIN] row is Name, Process, ColumnNumber, firstChar, numbChar, eType, dScaler.
    ''' </summary>
    Public Class clsColumnIn
        Friend Process As Boolean = False
        Friend Name As String = ""          'name to display in grid
        Friend ColumnNumber As Integer = 0  '0 = 1 (human vs computer indexing)
        Friend firstChar As Integer = 0
        Friend numbChar As Integer = 1
        Friend Align As eAlign = eAlign.Auto
        Friend eType As eInput = eInput.Other  'defined column type. if other use name.
        Friend MaxDecimals As Integer = 0   'used to figure out align and format
        Friend IsNumeric As Integer = 0     'used to figure out align and format
        ''' <summary>
        ''' Saved as the seventh field of a [COLUMNSIN] row. Files whose rows have only six fields
        ''' leave it at 1.0.
        ''' </summary>
        Friend dScaler As Double = 1.0      'scaling from units->meters, years,

        ''' <summary>
        ''' Typed columns take their label from the parallel tables. For example, eType=Height (5)
        ''' gives "Height (m)" and eType=Species (1) gives "Species", while an Other column shows
        ''' its own Name.
        ''' </summary>
        Public Overrides Function ToString() As String
            If eType = eInput.Other Then
                Return Name
            Else
                If sInputUnits(eType) <> "" Then
                    Return sInput(eType) & " (" & sInputUnits(eType) & ")"
                Else
                    Return sInput(eType)
                End If
            End If
        End Function
    End Class
    ''' <summary>
    ''' Describes one output column. A saved [COLUMNSOUT] row stores all twelve fields in
    ''' declaration order, except that Align is written right after eCalcType.
    ''' </summary>
    Public Class clsColumnOut 'description of each column, only reason for class is this invarient is the type of calculation
        Friend Useable As Boolean = False   'able to use
        Friend Display As Boolean = True    'show on output, else for internal calc only
        Friend ColInID As Integer = -1      'input column needed to calculate
        Friend eCalcType As eBCalc = eBCalc.none  'type of calculation
        Friend Align As eAlign = eAlign.Left
        Friend Header As String = ""        'Header text
        Friend sUnits As String = ""        'Units
        Friend ColWidth As Integer = 750    'twips
        Friend sFormat As String = "0.00"   'format
        Friend CharFrom As Integer = 0      'for sorting
        Friend CharWidth As Integer = 1     'for sorting
        ''' <summary>
        ''' Multiplies values to convert from internal meters or years to the column's display
        ''' units, the opposite direction to clsColumnIn.dScaler.
        ''' </summary>
        Friend dScaler As Double = 1.0      'scaling from meters, years, ->units,

        ''' <summary>
        ''' The prefix comes from the numeric calculation type: none gives "Input:", values below 10
        ''' give "Calculate:", and all others give "Show:". For example, a Header of "Site index"
        ''' with sUnits "m" and type 3 gives "Calculate: Site index (m)".
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim unit As String = ""
            If sUnits <> "" Then unit = " (" & sUnits & ")"
            If eCalcType = eBCalc.none Then
                Return "Input: " & Header & unit
            ElseIf eCalcType < 10 Then
                Return "Calculate: " & Header & unit
            Else
                Return "Show: " & Header & unit
            End If
        End Function

    End Class
    ''' <summary>
    ''' State for one input file or clipboard paste in a batch. Only InputFilename, FromClipboard
    ''' and DataRows are written to or read from .stb files.
    ''' </summary>
    Public Class clsFileInfo
        Friend FromClipboard As Boolean = False               'is from clipboard no filename, but need other info
        Friend InputInfo As String = ""                          'more detail than just filename
        Friend InputFilename As String = ""              'file with input
        Friend OutputFilename As String = ""
        Friend ProcessedOn As Date = #1/1/1900#          'when calcuated
        Friend DataRows() As String = {}                 'raw data 
        ''' <summary>
        ''' Both 2-D arrays start with zero rows and zero columns rather than Nothing. Code can
        ''' therefore read their bounds before any data is parsed.
        ''' </summary>
        Friend inputCells(,) As String = New String(-1, -1) {}   'parsed raw, 1 row per treeentry
        Friend headerCells() As String = {}
        'input
        Friend OutputCells(,) As String = New String(-1, -1) {}  'contains last results
        Friend OutputPartial As Boolean = False          'has this output been modifed and contains section. During BuildOneoutput
        Friend OutputInfo As String = ""                          'more detail than just filename
        'output
    End Class

    ''' <summary>
    ''' A batch session: its input files, the index of the file last processed, and the template
    ''' that maps their columns.
    ''' </summary>
    Public Class clsBatch    'all info pertinent to a batch process
        'entire batch in 1 file, 2 2 batches in 1 file, part of  project
        Friend MultipleFiles As Boolean = False
        ''' <summary>
        ''' SaveSTB writes the files in array order, and LoadSTB fills them back in that same order
        ''' from [BATCH] rows and [INPUT] sections.
        ''' </summary>
        Friend cFiles() As clsFileInfo = {} 'info about each file
        Friend curFileID As Integer = -1    'Last processed

        Friend cTemplate As clsBatchTemplate = Nothing

        'common to multiple files
        Friend idRgn As Integer = -1        'name of a column used instead of control
        Friend idLoc As Integer = -1        'name of a column used instead of control
        Friend idEst As Integer = -1        'name of a column used instead of control
        Friend idSTag As Integer = -1        'name of a column used instead of control
        Friend idSTht As Integer = -1        'name of a column used instead of control

    End Class
    ''' <summary>
    ''' Project bookkeeping; none of its fields is saved or loaded by the routines here.
    ''' </summary>
    Public Class clsProject    'all pertiant info to a projectProject
        Friend Path As String             'Full path, get name from filename
        Friend SavedFilename As String    'lastest saved filename
        Friend tmpNumChanges As Integer 'temp NumChanges to add at end
        Friend LastModified As Date           'last time saved

    End Class
    ''' <summary>
    ''' A reusable description of how to parse input rows and format output. The key=value fields
    ''' are saved under [TEMPLATE] and the column arrays under [COLUMNSIN] and [COLUMNSOUT].
    ''' NumChanges, ChangedOn and InputExtention are not written by SaveTemplate.
    ''' </summary>
    Public Class clsBatchTemplate
        Friend NumChanges As Integer        'used for dirty flag
        Friend ChangedOn As Date
        Friend TemplateName As String = "{New Template}"
        Friend RowHeader As Integer = -1    '0 based
        Friend RowFirst As Integer = 0      '0 based
        Friend eInDel As eDelim = eDelim.Tab
        Friend OtherInDelim As Char = ";"c
        Friend cColIn() As clsColumnIn = {}
        Friend eOutDel As eDelim = eDelim.Tab
        Friend OtherOutDelim As Char = ";"c
        Friend cColOut() As clsColumnOut = {}
        Friend OutputFileHeader As Boolean = True
        Friend OutputColumHeaders As Boolean = True
        Friend PlainText As Boolean = False  'if false RTF
        Friend PreivewRows As Integer = 500
        ''' <summary>
        ''' Saved as the text sOutputPattern(OutputOption), not as a number, and turned back into
        ''' the enum by SetOutputOption on load.
        ''' </summary>
        Friend OutputOption As eOutputOption = eOutputOption.prompt  'see enum for description (0=prompt)
        Friend UserExt As String = "out"    'custom name
        Friend UserFolder As String = "c:\output"
        Friend UserFilename As String = "output"
        ''' <summary>
        ''' The value is read back as the text between the first and second "=" of its line, so it
        ''' must not contain "=".
        ''' </summary>
        Friend UserCustom As String = "{path}{file}-output{ext}"
        Friend InputExtention As String = ""     'retained by importer using user selection. if user only imports the first file and then switches to batch mode users often delect the 1st file and then press the select all.

        Public Overrides Function ToString() As String
            Return TemplateName
        End Function

    End Class
    ''' <summary>
    ''' Slot 0 always holds a template that does not come from a .stt file: the blank one created by
    ''' LoadTemplates, or the one imported by LoadSTB. Slots 1 and up hold one template for each
    ''' .stt file found.
    ''' </summary>
    Friend cBatchTemplates() As clsBatchTemplate = {}
    Friend cBatch As clsBatch = Nothing
    Friend cProject As clsProject = Nothing

    ''' <summary>
    ''' Rebuilds the template list from every .stt file in pathTemplates, creating the folder first
    ''' when it is missing.
    ''' </summary>
    Friend Sub LoadTemplates()
        'get .stt
        If Not Directory.Exists(pathTemplates) Then Directory.CreateDirectory(pathTemplates)
        Dim f() As String = Directory.GetFiles(pathTemplates, "*.stt")
        ' There is one extra slot for the blank template at index 0. With three files the upper
        ' bound is 3, giving slots 0 to 3, and with no files the array holds only the blank slot.
        ReDim cBatchTemplates(f.GetUpperBound(0) + 1)
        cBatchTemplates(0) = New clsBatchTemplate()
        For i As Integer = 0 To f.GetUpperBound(0)
            ' The slot is still Nothing after ReDim, and it is passed ByRef, so LoadTemplate
            ' creates the object in place and the array receives it.
            LoadTemplate(f(i), cBatchTemplates(i + 1))
        Next

    End Sub
    ''' <summary>
    ''' Writes every species as one line of eight tab-separated fields: code, name, two flags and
    ''' the text of the four curves, taken in the order natural coast, natural interior, planted
    ''' coast, planted interior.
    ''' </summary>
    Friend Sub SaveAllSpecies(sb As StringBuilder)
        sb.AppendLine("[ALLSPECIES]")
        For i As Integer = 0 To cAllSpecies.GetUpperBound(0)
            With cAllSpecies(i)
                sb.Append(.code)
                sb.Append(vbTab)
                sb.Append(.name)
                sb.Append(vbTab)
                sb.Append(.bIntCst)
                sb.Append(vbTab)
                sb.Append(.bNatPla)
                sb.Append(vbTab)
                ' The cSpecCurve indices are (regeneration, location), where the first index 0
                ' means natural and 1 means planted, and the second 0 means coast and 1 means
                ' interior. The loaders rebuild the four curves in exactly this field order.
                sb.Append(.cSpecCurve(0, 0).textEntered)
                sb.Append(vbTab)
                sb.Append(.cSpecCurve(0, 1).textEntered)
                sb.Append(vbTab)
                sb.Append(.cSpecCurve(1, 0).textEntered)
                sb.Append(vbTab)
                sb.AppendLine(.cSpecCurve(1, 1).textEntered)
            End With
        Next
        ' The trailing blank line separates sections. The loaders skip blank lines, so it has no
        ' effect when the file is read back.
        sb.AppendLine("")

    End Sub

    ''' <summary>
    ''' Writes preferences as key=value lines. ProcessPref matches the keys regardless of case.
    ''' </summary>
    Friend Sub SavePref(sb As StringBuilder, cPref As clsPref)
        With cPref
            sb.AppendLine("[PREF]")
            ' Loc, Rgn and Age are saved as iValue, but ProcessPref uses the number as an index
            ' into cLocation, cRegen and cAge. Round-tripping therefore relies on each iValue
            ' equaling that object's position in its array.
            sb.AppendLine("Loc=" & .Loc.iValue.ToString)
            sb.AppendLine("Rgn=" & .Rgn.iValue.ToString)
            sb.AppendLine("Age=" & .AgeType.iValue.ToString)
            sb.AppendLine("Y2BH=" & .bOverrideY2BH.ToString)
            sb.AppendLine("FormatAge=" & .sFormatAge)
            sb.AppendLine("FormatHeight=" & .sFormatHeight)
            sb.AppendLine("FormatSite=" & .sFormatSite)
            sb.AppendLine("SortAge=" & .bSortAge.ToString)
            sb.AppendLine("SortHeight=" & .bSortHeight.ToString)
            sb.AppendLine("SortSite=" & .bSortSite.ToString)
            ' Converted to an integer so that ProcessPref can read it back with Convert.ToInt32.
            sb.AppendLine("SiteIndexEstMeth=" & Convert.ToInt32(.SiteIndexEstMeth).ToString)
            sb.AppendLine("SiteIndexUseGI=" & .SiteIndexUseGI.ToString)
            sb.AppendLine("SurrogatesShareGI=" & .SurrogatesShareGI.ToString)
            sb.AppendLine("")
        End With
    End Sub
    ''' <summary>
    ''' Writes the [TEMPLATE] key=value block followed by one tab-separated row for each input
    ''' column and each output column. ProcessTemplate, ProcessColin and ProcessColout read back
    ''' exactly these layouts.
    ''' </summary>
    Friend Sub SaveTemplate(sb As StringBuilder, cTemplate As clsBatchTemplate)
        With cTemplate
            sb.AppendLine("[TEMPLATE]")
            sb.AppendLine("Name=" & .TemplateName.ToString)
            sb.AppendLine("RowFirst=" & .RowFirst.ToString)
            sb.AppendLine("RowHeader=" & .RowHeader.ToString)
            sb.AppendLine("Delimiter=" & Convert.ToInt32(.eInDel).ToString)
            sb.AppendLine("OtherDelim=" & .OtherInDelim)
            sb.AppendLine("OutPlainText=" & .PlainText.ToString)
            sb.AppendLine("OutPreviewRows=" & .PreivewRows.ToString)
            sb.AppendLine("OutDelimiter=" & Convert.ToInt32(.eOutDel).ToString)
            sb.AppendLine("OutOtherDelim=" & .OtherOutDelim)
            sb.AppendLine("OutputFileHeader=" & .OutputFileHeader.ToString)
            sb.AppendLine("OutputColumHeaders=" & .OutputColumHeaders.ToString)
            sb.AppendLine("OutputFilePattern=" & sOutputPattern(.OutputOption))
            sb.AppendLine("UserExt=" & .UserExt.ToString)
            sb.AppendLine("UserFolder=" & .UserFolder.ToString)   'deliberate besides some  version of siteTools uses UserVar
            sb.AppendLine("UserFilename=" & .UserFilename.ToString)
            sb.AppendLine("UserCustom=" & .UserCustom.ToString)
            sb.AppendLine("")
            ' Each row has seven fields. ProcessColin needs at least six and treats the seventh,
            ' dScaler, as optional. A Name containing a tab would shift every later field.
            sb.AppendLine("[COLUMNSIN]")
            With cTemplate
                For i As Integer = 0 To .cColIn.GetUpperBound(0)
                    With .cColIn(i)
                        sb.Append(.Name)
                        sb.Append(vbTab)
                        sb.Append(.Process.ToString)
                        sb.Append(vbTab)
                        sb.Append(.ColumnNumber.ToString)
                        sb.Append(vbTab)
                        sb.Append(.firstChar.ToString)
                        sb.Append(vbTab)
                        sb.Append(.numbChar.ToString)
                        sb.Append(vbTab)
                        sb.Append(Convert.ToInt32(.eType).ToString)
                        sb.Append(vbTab)
                        sb.AppendLine(.dScaler.ToString)
                    End With
                Next
            End With
            sb.AppendLine("")
            ' Each row has twelve fields. ProcessColout needs at least nine, so dScaler, CharFrom
            ' and CharWidth are optional when reading.
            sb.AppendLine("[COLUMNSOUT]")
            With cTemplate
                For i As Integer = 0 To .cColOut.GetUpperBound(0)
                    With .cColOut(i)
                        sb.Append(.Useable.ToString)
                        sb.Append(vbTab)
                        sb.Append(.Display.ToString)
                        sb.Append(vbTab)
                        sb.Append(.ColInID.ToString)
                        sb.Append(vbTab)
                        sb.Append(Convert.ToInt32(.eCalcType).ToString)
                        sb.Append(vbTab)
                        sb.Append(Convert.ToInt32(.Align).ToString)
                        sb.Append(vbTab)
                        sb.Append(.Header)
                        sb.Append(vbTab)
                        sb.Append(.sUnits)
                        sb.Append(vbTab)
                        sb.Append(.ColWidth.ToString)
                        sb.Append(vbTab)
                        sb.Append(.sFormat)
                        sb.Append(vbTab)
                        sb.Append(.dScaler.ToString)
                        sb.Append(vbTab)
                        sb.Append(.CharFrom.ToString)
                        sb.Append(vbTab)
                        sb.AppendLine(.CharWidth.ToString)
                    End With
                Next
            End With
            sb.AppendLine("")
        End With
    End Sub

    ''' <summary>
    ''' Sections are written in this order: [INTERACTIVE], then one [RANGE] per range, then [PREF]
    ''' and [ALLSPECIES]. LoadSTI accepts the sections in any order.
    ''' </summary>
    Friend Sub SaveSTI(filename As String)  'save interactive page and current settings (Range separate file)
        Dim sb As New StringBuilder
        sb.AppendLine("[INTERACTIVE]")
        frmSiteTools.SaveInteractive(sb)
        sb.AppendLine("")
        For i As Integer = 0 To cInteractive.cRange.GetUpperBound(0)
            Dim range As clsRange = cInteractive.cRange(i)
            sb.AppendLine("[RANGE]")
            sb.AppendLine("Sorted=" & range.bSorted.ToString)
            For ii As Integer = 0 To range.cItem.GetUpperBound(0)
                sb.Append("*Item")
                sb.Append(vbTab)
                sb.Append(range.cItem(ii).checked.ToString)
                sb.Append(vbTab)
                ' Fields in an item row are tab-separated, so tabs inside the text become spaces.
                ' Line breaks become "|" so the item stays on one line, and ProcessRange turns
                ' each "|" back into a line break, which means a literal "|" in the text also
                ' comes back as a line break.
                sb.AppendLine(range.cItem(ii).sText.Replace(vbTab, " ").Replace(vbCrLf, "|"))
            Next
            sb.AppendLine("")
        Next
        SavePref(sb, cPref)
        SaveAllSpecies(sb)
        File.WriteAllText(filename, sb.ToString)
    End Sub
    ''' <summary>
    ''' Sections are written in this order: [BATCH] file list, [PREF], [ALLSPECIES], the template
    ''' sections, one [INPUT] block per file, and [RESULTS]. LoadSTB matches [INPUT] blocks to files
    ''' by their position, so both loops must go through cFiles in the same order.
    ''' </summary>
    Friend Sub SaveSTB(filename As String)  'save batch and current settings
        Dim sb As New StringBuilder
        With cBatch
            sb.AppendLine("[BATCH]")
            For i As Integer = 0 To .cFiles.GetUpperBound(0)
                sb.AppendLine("InputName=" & .cFiles(i).InputFilename)
                ' ProcessBatch applies FromClipboard to the most recently added file, so this line
                ' must follow its InputName line.
                sb.AppendLine("FromClipboard=" & .cFiles(i).FromClipboard.ToString)
            Next
            sb.AppendLine("")

            SavePref(sb, cPref)
            SaveAllSpecies(sb)
            ' Uses cBatch.cTemplate as it stands, so a batch must have a template assigned before
            ' it is saved.
            SaveTemplate(sb, cBatch.cTemplate)
            'save data
            For i As Integer = 0 To .cFiles.GetUpperBound(0)
                sb.AppendLine("[INPUT]")
                For j As Integer = 0 To .cFiles(i).DataRows.GetUpperBound(0)
                    ' Raw rows are written exactly as stored. On load, a row whose trimmed text
                    ' starts with "[" is taken as a section header, one starting with an
                    ' apostrophe is taken as a comment, and blank rows are dropped.
                    sb.AppendLine(.cFiles(i).DataRows(j))
                Next
                sb.AppendLine("")
            Next
            'save output
            sb.AppendLine("[RESULTS]")
            ' The report is stored for reference only; LoadSTB ignores every line under [RESULTS].
            sb.AppendLine(ReportToText(False))
            sb.AppendLine("")
        End With
        File.WriteAllText(filename, sb.ToString)
    End Sub

    Friend Sub SaveTemplate(filename As String, cTemplate As clsBatchTemplate)
        Dim sb As New StringBuilder
        SaveTemplate(sb, cTemplate)
        File.WriteAllText(filename, sb.ToString)
    End Sub
    ''' <summary>
    ''' Rebuilds the interactive page, its ranges, the preferences and the species table from a .sti
    ''' file. Headers are matched regardless of case, and [PREFI] is also accepted as the preference
    ''' section.
    ''' </summary>
    Friend Sub LoadSTI(filename As String)    'Load interactive page and settings
        If Not File.Exists(filename) Then
            AddMsg("STI not found: " & filename, eMsgTyp.warn)
            Exit Sub
        End If
        ' Starts with no ranges. Each [RANGE] header then adds one empty slot that the following
        ' rows fill.
        ReDim cInteractive.cRange(-1)   'once only will only have 1
        Dim state As eSectTemplate = eSectTemplate.none
        Dim lines() As String = File.ReadAllLines(filename)
        For e As Integer = 0 To lines.GetUpperBound(0)
            Dim ln As String = lines(e).Trim
            If ln <> "" AndAlso Not ln.StartsWith("'") Then 'not comment or blank
                If ln.StartsWith("[") Then
                    Select Case ln.ToUpper
                        Case "[INTERACTIVE]"
                            state = eSectTemplate.Interactive
                        Case "[RANGE]"
                            ' The new slot stays Nothing until its first row arrives, when
                            ' ProcessRange creates the clsRange through its ByRef parameter. A
                            ' [RANGE] header with no rows therefore leaves a Nothing element in
                            ' the array.
                            ReDim Preserve cInteractive.cRange(cInteractive.cRange.GetUpperBound(0) + 1)
                            state = eSectTemplate.Range
                        Case "[PREF]", "[PREFI]"
                            cPref = New clsPref
                            state = eSectTemplate.Pref
                        Case "[ALLSPECIES]"
                            state = eSectTemplate.AllSpecies
                            ' The existing species table is dropped as soon as the header is seen,
                            ' so a file with an empty [ALLSPECIES] section leaves the table empty.
                            ReDim cAllSpecies(-1)
                        Case Else
                            AddMsg("Section not found:" & ln, eMsgTyp.warn)
                            state = eSectTemplate.none
                    End Select
                Else
                    Select Case state
                        Case eSectTemplate.none
                        Case eSectTemplate.Results
                        Case eSectTemplate.InputData
                        Case eSectTemplate.Interactive
                            frmSiteTools.processInteractive(ln)
                        Case eSectTemplate.Range
                            ' Only leading whitespace is trimmed, so the trailing tab-separated
                            ' fields of an item line keep their empty values.
                            ProcessRange(lines(e).TrimStart(), cInteractive.cRange(cInteractive.cRange.GetUpperBound(0)))
                        Case eSectTemplate.Pref
                            ProcessPref(ln, cPref)
                        Case eSectTemplate.AllSpecies
                            Dim f() As String = lines(e).Split(vbTab)
                            ' A species row needs at least eight tab-separated fields, as written
                            ' by SaveAllSpecies. Shorter rows are skipped without any message.
                            If f.GetUpperBound(0) < 7 Then
                                'exception bad file
                            Else
                                ReDim Preserve cAllSpecies(cAllSpecies.GetUpperBound(0) + 1)
                                cAllSpecies(cAllSpecies.GetUpperBound(0)) = New clsAllSpecies
                                With cAllSpecies(cAllSpecies.GetUpperBound(0))
                                    .code = f(0)
                                    .name = f(1)
                                    .bIntCst = Convert.ToBoolean(f(2))
                                    .bNatPla = Convert.ToBoolean(f(3))
                                    .cSpecCurve(0, 0) = New clsSpecCurve(f(4), f(4), eRegen.Natural, eLocation.Coast)
                                    .cSpecCurve(0, 1) = New clsSpecCurve(f(5), f(4), eRegen.Natural, eLocation.Interior)
                                    .cSpecCurve(1, 0) = New clsSpecCurve(f(6), f(4), eRegen.Planted, eLocation.Coast)
                                    ' Natural coast, natural interior and planted coast each get
                                    ' f(4) as their second argument. Planted interior gets f(5),
                                    ' or f(4) when f(5) is empty.
                                    .cSpecCurve(1, 1) = New clsSpecCurve(f(7), If(f(5) = "", f(4), f(5)), eRegen.Planted, eLocation.Interior)
                                End With
                            End If

                    End Select
                End If
            End If
        Next
        ' This runs after every line has been read, so it overrides any Age= value from [PREF] by
        ' forcing the breast-height entry of cAge whenever SiteIndexUseGI is set.
        If cPref.SiteIndexUseGI Then cPref.AgeType = cAge(eAgeType.Breast)
    End Sub

    ''' <summary>
    ''' Starts a fresh cBatch and fills its files, template and raw rows from a .stb file, along
    ''' with the preferences and species table. [PREFB] is also accepted as the preference section.
    ''' </summary>
    Friend Sub LoadSTB(filename As String)    'Load batch file and settings
        If Not File.Exists(filename) Then
            AddMsg("STB not found: " & filename, eMsgTyp.warn)
            Exit Sub
        End If
        Dim bPref As Boolean = False
        Dim bHasTemplate As Boolean = False
        ' Index of the file that the current [INPUT] section belongs to. It is advanced at each
        ' [INPUT] header, so the n-th block goes to cFiles(n-1).
        Dim id As Integer = -1
        cBatch = New clsBatch
        With cBatch
            ReDim .cFiles(-1)           'exceptional case a project call multiple times
            .cTemplate = Nothing
            Dim state As eSectTemplate = eSectTemplate.none
            Dim lines() As String = File.ReadAllLines(filename)
            For e As Integer = 0 To lines.GetUpperBound(0)
                Dim ln As String = lines(e).Trim
                If ln <> "" AndAlso Not ln.StartsWith("'") Then 'not comment or blank
                    If ln.StartsWith("[") Then
                        Select Case ln.ToUpper
                            Case "[BATCH]"
                                state = eSectTemplate.Batch
                            Case "[PREF]", "[PREFB]"
                                bPref = True
                                cPref = New clsPref()
                                state = eSectTemplate.Pref
                            Case "[ALLSPECIES]"
                                state = eSectTemplate.AllSpecies
                                ReDim cAllSpecies(-1)
                            Case "[INPUT]"
                                state = eSectTemplate.InputData
                                id += 1
                                ' When there are more [INPUT] blocks than [BATCH] entries, a new
                                ' clsFileInfo with no filename is added. For example, one
                                ' InputName and two [INPUT] blocks produce two files.
                                If .cFiles.GetUpperBound(0) < id Then
                                    ReDim Preserve .cFiles(id)
                                    .cFiles(id) = New clsFileInfo
                                End If
                            Case "[RESULTS]"
                                state = eSectTemplate.Results
                            Case "[TEMPLATE]"
                                bHasTemplate = True
                                .cTemplate = New clsBatchTemplate()
                                state = eSectTemplate.Template
                            Case "[COLUMNSIN]"
                                state = eSectTemplate.ColIn
                            Case "[COLUMNSOUT]"
                                state = eSectTemplate.ColOut
                            Case Else
                                AddMsg("Section not found:" & ln, eMsgTyp.warn)
                                state = eSectTemplate.none
                        End Select
                    Else
                        Select Case state
                            Case eSectTemplate.none
                            Case eSectTemplate.Results
                            Case eSectTemplate.Batch
                                ProcessBatch(ln)
                            Case eSectTemplate.Pref
                                ProcessPref(ln, cPref)
                            Case eSectTemplate.AllSpecies
                                ' Species rows are parsed the same way as in LoadSTI: at least
                                ' eight tab-separated fields, with rows that are too short
                                ' skipped.
                                Dim f() As String = lines(e).Split(vbTab)
                                If f.GetUpperBound(0) < 7 Then
                                    'exception bad file
                                Else
                                    ReDim Preserve cAllSpecies(cAllSpecies.GetUpperBound(0) + 1)
                                    cAllSpecies(cAllSpecies.GetUpperBound(0)) = New clsAllSpecies
                                    With cAllSpecies(cAllSpecies.GetUpperBound(0))
                                        .code = f(0)
                                        .name = f(1)
                                        .bIntCst = Convert.ToBoolean(f(2))
                                        .bNatPla = Convert.ToBoolean(f(3))
                                        .cSpecCurve(0, 0) = New clsSpecCurve(f(4), f(4), eRegen.Natural, eLocation.Coast)
                                        .cSpecCurve(0, 1) = New clsSpecCurve(f(5), f(4), eRegen.Natural, eLocation.Interior)
                                        .cSpecCurve(1, 0) = New clsSpecCurve(f(6), f(4), eRegen.Planted, eLocation.Coast)
                                        .cSpecCurve(1, 1) = New clsSpecCurve(f(7), If(f(5) = "", f(4), f(5)), eRegen.Planted, eLocation.Interior)
                                    End With
                                End If
                            Case eSectTemplate.InputData
                                'handle dups in import so can't just use ln, also for custom import rows can be blank, so means not passing
                                ReDim Preserve .cFiles(id).DataRows(.cFiles(id).DataRows.GetUpperBound(0) + 1)
                                ' Stores the untrimmed line so that leading or trailing
                                ' delimiters, which mark empty cells, survive. Blank lines never
                                ' reach this point because of the check above.
                                .cFiles(id).DataRows(.cFiles(id).DataRows.GetUpperBound(0)) = lines(e)
                            Case eSectTemplate.Template
                                ' Template rows require a [TEMPLATE] header earlier in the file,
                                ' because cTemplate is Nothing until that header creates it. The
                                ' same applies to the [COLUMNSIN] and [COLUMNSOUT] rows.
                                ProcessTemplate(lines(e).TrimStart(), cBatch.cTemplate)
                            Case eSectTemplate.ColIn
                                ProcessColin(lines(e), cBatch.cTemplate)
                            Case eSectTemplate.ColOut
                                ProcessColout(ln, cBatch.cTemplate)
                        End Select
                    End If
                End If
            Next
            ' When the file has no preference section, a default clsPref replaces the current one.
            If Not bPref Then cPref = New clsPref    'use current, setting just use current selections in windows 
            If .cFiles.GetUpperBound(0) > -1 Then .curFileID = 0
            ' The imported template is renamed and put into slot 0 of cBatchTemplates, replacing
            ' the blank one. LoadTemplates must therefore have run first so that slot 0 exists.
            If bHasTemplate Then
                .cTemplate.TemplateName = "{imported from .stb}"
                cBatchTemplates(0) = .cTemplate
            End If
        End With
    End Sub

    ''' <summary>
    ''' Fills a template from a .stt file, creating it when Nothing is passed. Because cTemplate is
    ''' ByRef, the caller's variable or array slot receives the new object.
    ''' </summary>
    Friend Sub LoadTemplate(filename As String, ByRef cTemplate As clsBatchTemplate)
        If Not File.Exists(filename) Then
            AddMsg("Template not found: " & filename, eMsgTyp.warn)
            Exit Sub
        End If
        ' An existing template is filled in place, so column rows are appended to the cColIn and
        ' cColOut it already holds rather than replacing them.
        If cTemplate Is Nothing Then cTemplate = New clsBatchTemplate
        Dim state As eSectTemplate = eSectTemplate.none
        Dim lines() As String = File.ReadAllLines(filename)
        For e As Integer = 0 To lines.GetUpperBound(0)
            Dim ln As String = lines(e).Trim
            If ln <> "" AndAlso Not ln.StartsWith("'") Then 'not comment or blank
                If ln.StartsWith("[") Then
                    Select Case ln.ToUpper
                        Case "[TEMPLATE]"
                            state = eSectTemplate.Template
                        Case "[COLUMNSIN]"
                            state = eSectTemplate.ColIn
                        Case "[COLUMNSOUT]"
                            state = eSectTemplate.ColOut
                        Case Else
                            AddMsg("Section not found:" & ln, eMsgTyp.warn)
                            state = eSectTemplate.none
                    End Select
                Else
                    Select Case state
                        Case eSectTemplate.none
                        Case eSectTemplate.Template
                            ProcessTemplate(lines(e).TrimStart(), cTemplate)
                        Case eSectTemplate.ColIn
                            ' The full line is passed because ProcessColin splits on tabs, and
                            ' trimming could remove tabs that delimit empty leading or trailing
                            ' fields.
                            ProcessColin(lines(e), cTemplate)
                        Case eSectTemplate.ColOut
                            ProcessColout(ln, cTemplate)
                    End Select
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one row to a range, creating the range on first use through the ByRef parameter.
    ''' "*item" rows become list items, and key=value rows set options.
    ''' </summary>
    Private Sub ProcessRange(ln As String, ByRef cRng As clsRange)  'there should only be only 1 range
        If cRng Is Nothing Then cRng = New clsRange("", True)
        With cRng
            If ln.StartsWith("*item", StringComparison.InvariantCultureIgnoreCase) Then   'should not have any other asterik * lines
                Dim f() As String = ln.Split(vbTab)
                ReDim Preserve cRng.cItem(cRng.cItem.GetUpperBound(0) + 1)
                ' f(0) is the "*Item" marker, f(1) is the checked flag and f(2) is the text. Each
                ' "|" is turned back into a line break to undo SaveSTI's escaping.
                cRng.cItem(cRng.cItem.GetUpperBound(0)) = New clsRangeItem(f(2).Replace("|", vbCrLf))
                cRng.cItem(cRng.cItem.GetUpperBound(0)).checked = Convert.ToBoolean(f(1))
            ElseIf ln.Contains("=") Then  'template or opt
                ' A row is split on "=", so "Sorted=True" gives f(0)="Sorted" and f(1)="True".
                Dim f() As String = ln.Split("=")
                Select Case f(0).ToLower
                    Case "sorted"
                        .bSorted = Convert.ToBoolean(f(1))
                    Case Else
                        AddMsg("[RANGE] item not found:" & ln, eMsgTyp.warn)
                End Select
            End If
        End With
    End Sub

    ''' <summary>
    ''' Appends one output column built from a tab-separated row. Rows with fewer than nine fields
    ''' are ignored without any message.
    ''' </summary>
    Private Sub ProcessColout(ln As String, ctemplate As clsBatchTemplate)
        Dim f() As String = ln.Split(vbTab)
        If f.GetUpperBound(0) >= 8 Then
            'column
            With ctemplate
                ReDim Preserve .cColOut(.cColOut.GetUpperBound(0) + 1)
                .cColOut(.cColOut.GetUpperBound(0)) = New clsColumnOut
                With .cColOut(.cColOut.GetUpperBound(0))
                    .Useable = Convert.ToBoolean(f(0))
                    .Display = Convert.ToBoolean(f(1))
                    .ColInID = Convert.ToInt32(f(2))
                    .eCalcType = Convert.ToInt32(f(3))
                    .Align = Convert.ToInt32(f(4))
                    .Header = f(5)
                    .sUnits = f(6)
                    .ColWidth = Convert.ToInt32(f(7))
                    .sFormat = f(8)
                    ' Each optional trailing field is read only when present. A nine-field row
                    ' keeps the defaults dScaler=1.0, CharFrom=0 and CharWidth=1.
                    If f.GetUpperBound(0) >= 9 Then .dScaler = Convert.ToDouble(f(9))
                    If f.GetUpperBound(0) >= 10 Then .CharFrom = Convert.ToInt32(f(10))
                    If f.GetUpperBound(0) >= 11 Then .CharWidth = Convert.ToInt32(f(11))
                End With
            End With
        End If
    End Sub
    ''' <summary>
    ''' Appends one input column built from a tab-separated row. Rows with fewer than six fields are
    ''' ignored without any message.
    ''' </summary>
    Private Sub ProcessColin(ln As String, ctemplate As clsBatchTemplate)
        Dim f() As String = ln.Split(vbTab)
        If f.GetUpperBound(0) >= 5 Then
            'column
            With ctemplate
                ReDim Preserve .cColIn(.cColIn.GetUpperBound(0) + 1)
                .cColIn(.cColIn.GetUpperBound(0)) = New clsColumnIn
                With .cColIn(.cColIn.GetUpperBound(0))
                    .Name = f(0).Trim
                    .Process = Convert.ToBoolean(f(1))
                    .ColumnNumber = Convert.ToInt32(f(2))
                    .firstChar = Convert.ToInt32(f(3))
                    .numbChar = Convert.ToInt32(f(4))
                    ' The integer is taken as an eInput value. Values 14 to 16 are the output-only
                    ' kinds.
                    .eType = Convert.ToInt32(f(5))
                    If f.GetUpperBound(0) >= 6 Then .dScaler = Convert.ToDouble(f(6))
                End With
            End With
        End If
    End Sub

    ''' <summary>
    ''' Sets one template field from a key=value line. Only f(1) is used, so any text after a second
    ''' "=" is dropped.
    ''' </summary>
    Private Sub ProcessTemplate(ln As String, ctemplate As clsBatchTemplate)
        Dim f() As String = ln.Split("=")
        With ctemplate
            ' Under Option Compare Text, Select Case string matching ignores case. The lowered key
            ' therefore still matches mixed-case labels such as "OutPlainText".
            Select Case f(0).ToLower
                Case "name"
                    .TemplateName = f(1)
                Case "rowfirst"
                    .RowFirst = Convert.ToInt32(f(1))
                Case "rowheader"
                    .RowHeader = Convert.ToInt32(f(1))
                Case "delimiter"
                    .eInDel = Convert.ToInt32(f(1))
                Case "otherdelim"
                    ' Takes only the first character of the value as the delimiter.
                    .OtherInDelim = f(1)(0)
                Case "OutPlainText"
                    .PlainText = Convert.ToBoolean(f(1))
                Case "OutPreviewRows"
                    .PreivewRows = Convert.ToInt32(f(1))
                Case "OutDelimiter"
                    .eOutDel = Convert.ToInt32(f(1))
                Case "OutOtherDelim"
                    .OtherOutDelim = f(1)(0)
                Case "OutputFileHeader"
                    .OutputFileHeader = Convert.ToBoolean(f(1))
                Case "OutputColumHeaders"
                    .OutputColumHeaders = Convert.ToBoolean(f(1))
                Case "OutputFilePattern"
                    .OutputOption = SetOutputOption(f(1))
                Case "UserExt"
                    .UserExt = f(1)
                Case "UserFolder"
                    .UserFolder = f(1)
                Case "UserFilename"
                    .UserFilename = f(1)
                Case "UserCustom"
                    .UserCustom = f(1)
                ' A single UserVar line sets all four output-path fields to the same text.
                ' SaveTemplate always writes the four separate keys instead.
                Case "UserVar"
                    .UserExt = f(1)
                    .UserFolder = f(1)
                    .UserFilename = f(1)
                    .UserCustom = f(1)
                ' SaveTemplate never writes this key, so InputExtention is set only when a file
                ' carries an Extention line.
                Case "Extention"
                    .InputExtention = f(1)
                Case Else
                    AddMsg("[TEMPLATE] item not found:" & ln, eMsgTyp.warn)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Sets one preference from a key=value line. Unknown keys add a warning and leave the
    ''' preferences unchanged.
    ''' </summary>
    Private Sub ProcessPref(ln As String, ByRef pref As clsPref)
        Dim f() As String = ln.Split("=")
        With pref
            Select Case f(0).ToLower
                Case "siteindexestmeth"  'not used anymore but retained so old files
                    .SiteIndexEstMeth = Convert.ToInt32(f(1))
                Case "siteindexusegi"
                    .SiteIndexUseGI = Convert.ToBoolean(f(1))
                Case "surrogatessharegi"
                    .SurrogatesShareGI = Convert.ToBoolean(f(1))
                Case "age"    'default if not defined 'cause force defined then use normal means
                    ' The saved number is used directly as an index into cAge, and Loc and Rgn
                    ' below are read the same way into cLocation and cRegen.
                    .AgeType = cAge(Convert.ToInt32(f(1)))
                Case "y2bh"   'default if not defined 'cause force defined then use normal means
                    .bOverrideY2BH = Convert.ToBoolean(f(1))
                Case "loc"    'default if not defined 'cause force defined then use normal means
                    .Loc = cLocation(Convert.ToInt32(f(1)))
                Case "rgn"
                    .Rgn = cRegen(Convert.ToInt32(f(1)))
                Case "formatage"
                    .sFormatAge = f(1)
                Case "formatheight"
                    .sFormatHeight = f(1)
                Case "formatsite"
                    .sFormatSite = f(1)
                Case "sortage"
                    .bSortAge = Convert.ToBoolean(f(1))
                Case "sortheight"
                    .bSortHeight = Convert.ToBoolean(f(1))
                Case "sortsite"
                    .bSortSite = Convert.ToBoolean(f(1))

                Case Else
                    AddMsg("[PREF] item not found:" & ln, eMsgTyp.warn)
            End Select
        End With
    End Sub
    ''' <summary>
    ''' Reads one [BATCH] row into cBatch.cFiles. The pairing of rows with files depends entirely on
    ''' their order in the file.
    ''' </summary>
    Private Sub ProcessBatch(ln As String)
        Dim f() As String = ln.Split("=")
        With cBatch
            Select Case f(0).ToLower
                ' Every InputName line adds a new file, so each file must start with this line.
                Case "inputname"
                    ReDim Preserve .cFiles(.cFiles.GetUpperBound(0) + 1)
                    .cFiles(.cFiles.GetUpperBound(0)) = New clsFileInfo
                    .cFiles(.cFiles.GetUpperBound(0)).InputFilename = f(1)
                Case "fromclipboard"
                    ' A FromClipboard line that arrives before any InputName creates the first
                    ' file, so that the flag has a file to go on.
                    If .cFiles.GetUpperBound(0) < 0 Then
                        ReDim Preserve .cFiles(0)
                        .cFiles(0) = New clsFileInfo
                    End If
                    .cFiles(.cFiles.GetUpperBound(0)).FromClipboard = Convert.ToBoolean(f(1))
                Case Else
                    AddMsg("[BATCH] item not found:" & ln, eMsgTyp.warn)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Splits a line on delim, ignoring any delimiter that falls between double quotes. Each field
    ''' is trimmed and its quote characters removed. The result has one more element than the number
    ''' of delimiters outside quotes.
    ''' </summary>
    Friend Function SplitCSV(ByVal lin As String, ByVal delim As Char) As String()
        'if user entered name with comma often comes in "name["."]"
        Dim quotes As Boolean = False  '1st pass just toggle paired quotes
        ' Fields are collected in a fixed array with indices 0 to 100, and the array is cut down
        ' to the number actually found before it is returned.
        Dim fld() As String = New String(100) {}
        Dim nfld As Integer = -1
        Dim stpos As Integer = 0
        Dim len As Integer = 0
        ' len counts the characters since the last split, including the current one. When a
        ' delimiter is reached, len-1 is the width of the field just before it.
        For i As Integer = 0 To lin.Length - 1 'treat quotes
            len += 1
            If lin(i) = """"c Then
                quotes = Not quotes
            ElseIf lin(i) = delim AndAlso Not quotes Then
                nfld += 1
                ' For example, with the line a,"b,c",d: the first comma gives Substring(0,1)="a".
                ' The comma inside the quotes is skipped. The comma after the closing quote gives
                ' Substring(2,5)="""b,c""", which becomes b,c once the quotes are stripped.
                fld(nfld) = lin.Substring(stpos, len - 1).Trim.Replace("""", "")
                len = 0
                stpos = i + 1
            End If
        Next
        nfld += 1
        len += 1 'looks like extra but last delim would be 1-1 so need to add back to end
        ' The text after the last delimiter becomes the final field. In the example it is
        ' Substring(8,1)="d". For "a," it is Substring(2,0), which is empty, giving {"a",""}.
        fld(nfld) = lin.Substring(stpos, len - 1).Trim.Replace("""", "")
        ReDim Preserve fld(nfld)  'this could end early if last ""
        ' An empty line skips the loop entirely, so it returns a single empty field rather than an
        ' empty array.
        Return fld
    End Function


End Module
