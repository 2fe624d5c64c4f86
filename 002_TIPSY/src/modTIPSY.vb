' Holds the program-wide state and lookup tables for a stand-yield tool, along with the helpers
' that use them. Most string arrays are indexed directly by the numeric value of a matching enum,
' so position 0 is a blank or "none" entry. An import template moves from a sectioned text format
' into clsImport through LoadImportTemplate and back out through SaveImportTemplate. The report
' helpers read the shared curImport and sInputIdentifier to decide how the first identifier column
' is labelled and filled. Option Compare Text makes every "=" and Select Case string comparison
' here case-insensitive, section headers and keys included.
Option Compare Text
Option Explicit On

Module modTIPSY
    Friend VersionDate As Date = #2/24/2025#
    Friend sDatabaseTitle As String = ""
    Friend fcFont As Font = Nothing
    Friend ProgType As String = ""
    ''' <summary>
    ''' Declaring with bound -1 gives an empty array whose GetUpperBound(0) is -1. Code in this
    ''' module grows such arrays with ReDim Preserve to GetUpperBound(0)+1.
    ''' </summary>
    Friend curViewIDs(-1) As Integer
    Friend errProject As New modError.clsErrors

    Friend ResultCols(-1) As enTable.clsTableColumn 'database output columns... added 'on the fly' as they're loaded in Sub AddOutputColumn
    Friend StandCols(-1) As enTable.clsTableColumn 'database output columns... added 'on the fly' as they're loaded in Sub AddOutputColumn
    Friend numoafs As Integer = 0

    'Text alignment variables used for tables...
    Friend fmtL As New StringFormat() 'Alignment format for labels
    Friend fmtC As New StringFormat() 'Alignment format for labels
    Friend fmtR As New StringFormat() 'Alignment format for labels

    Friend pathSave As String = "" 'Data input files and output
    Friend pathMyDocVELVERO As String = "" 'Errors and index.html
    Friend pathTemp As String = "" 'Maps
    Friend pathStartup As String = "" 'changes.txt
    Friend pathExe As String = "" 'startProgram.html
    Friend pathDB As String = "" 'tips_velvero.mdb
    Friend pathHelp As String = "" 'help files

    ''' <summary>
    ''' Indexed by enumDelim: NotSet=0 maps to the blank entry, and Fixed, TabDelmited, CSV and
    ''' Other map to positions 1 to 4.
    ''' </summary>
    Friend sDelim() As String = {"", "Fixed Width", "Tab Delimited", "Comma Separated Values", "Other Delimiter"}
    'import file extentions
    Friend sExtentions() As String = {"", "BatchTIPSY v4.x (*.btp)|*.btp", "TIPSY v4.x (*.tip)|*.tip",
        "Fixed Text (*.dat;*.in)|*.dat;*.in|All Files (*.*)|*.*",
        "Delimited Text (*.txt;*.csv)|*.txt;*.csv|All Files (*.*)|*.*",
        "TSR MSYT input format (*.csv)|*.csv",
        "dBase IV (*.dbf)|*.dbf",
        "ArcView Shape (shp + dbf)|*.shp",
        "FAN$IER Regime (rgm/tdt)|*.rgm;*.tdt",
        "Composer (*.txt;*.csv)|*.txt;*.csv|All Files (*.*)|*.*"}
    ''' <summary>
    ''' Holds one flag per enumFileType value, in the same order as sExtentions. True is set only
    ''' for TIP, TextFixed, TextDelimited, Tass_Input and RGM.
    ''' </summary>
    Friend bMultiFile() As Boolean = {False, False, True, True, True, True, False, False, True, False}
    'VAR_CTE  = any custom equation expressions
    'VAR_FIZ  = as available in FIZ file
    'VAR_VRI  = yield tables
    'VAR_SIT  = site index variables
    'VAR_OAF  = operational yield adjustment factor impact
    'VAR_CHT  = custom HT constraint
    'VAR_SIM  = simulator variables
    'VAR_PNT  = point index variable
    'VAR_NCD  = point index net commercial data
    'VAR_PMA  = point mortality assignment
    'VAR_FCN  = point field calibration plot data
    'VAR_ICD  = Inventory Yield Model data
    Friend idxAllVars(,,) As Integer = New Integer(6, 8, 1) {}
    Friend cAllVars(-1) As modInputTIPSY5.clsVarItem

    ''' <summary>
    ''' GetIdentType and CreateReportTransposedColumnHeader dereference curImport.cTemplate without
    ''' a Nothing check whenever the identifier is FirstIDcolumn and sInputIdentifier is empty. In
    ''' those cases curImport and its template must be set first.
    ''' </summary>
    Friend curImport As clsImport = Nothing 'current index into self.cIMPORTS

    ''' <summary>
    ''' _default, _first, Planted and original all equal 1. Loops from _default to _last therefore
    ''' visit the three real values 1 to 3, which match positions 1 to 3 of sPNC and sPNCdesc.
    ''' </summary>
    Public Enum enumPNC
        _none = 0
        _default = 1 'default
        _first = 1
        Planted = 1
        Natural = 2
        Clumped = 3
        original = _first
        _last = 3
    End Enum
    ''' <summary>
    ''' The code letters that getPNC matches first. Position 0 is blank for _none.
    ''' </summary>
    Friend sPNC() As String = {"", "P", "N", "C"}
    Friend sPNCdesc() As String = {"", "Planted", "Natural", "Clumped"}

    ''' <summary>
    ''' _default resolves to Interior (2). Both (3) lies inside _first.._last, and sCstInt has an
    ''' entry for it, but cCstInt only offers Coast and Interior.
    ''' </summary>
    Public Enum enumCstInt
        _err = -1
        _none = 0
        _default = 2
        _first = 1
        Coast = 1
        Interior = 2
        Both = 3
        _last = 3
    End Enum
    ''' <summary>
    ''' Zero-based, unlike enumCstInt. It indexes cCstIntFIZ and sCstIntFIZ.
    ''' </summary>
    Public Enum enumCstIntFIZ
        Coast = 0
        Interior = 1
    End Enum
    Friend sCstInt() As String = {"", "C", "I", "B"}
    Friend sCstIntDesc() As String = {"", "Coastal", "Interior", "Both"}

    ''' <summary>
    ''' Values 1 to 17 equal the positions of the matching codes in sBEC and names in sBECname.
    ''' GetBEC walks _first to _last over exactly those positions.
    ''' </summary>
    Public Enum enumBEC
        _err = -1
        _none = 0
        _first = 1
        AT = 1
        BAFA = 2
        BG = 3
        BWBS = 4
        CDF = 5
        CMA = 6
        CWH = 7
        ESSF = 8
        ICH = 9
        IDF = 10
        IMA = 11
        MH = 12
        MS = 13
        PP = 14
        SBPS = 15
        SBS = 16
        SWB = 17
        _last = 17
    End Enum
    ''' <summary>
    ''' Position 0 is blank so that an enumBEC value can index the array directly, for example CWH
    ''' (7) gives "CWH". sBECname is parallel.
    ''' </summary>
    Friend sBEC() As String = {"", "AT", "BAFA", "BG", "BWBS", "CDF", "CMA", "CWH",
    "ESSF", "ICH", "IDF", "IMA", "MH", "MS", "PP", "SBPS", "SBS", "SWB"}
    Friend sBECname() As String = {"", "Alpine Tundra", "Boreal Altai Fescue Alpine",
    "Bunchgrass", "Boreal White and Black Spruce", "Coastal Douglas Fir",
    "Coastal Mountain-heather Alpine", "Coastal Western Hemlock",
    "Engelmann Spruce - Subalpine Fir", "Interior Cedar - Hemlock",
    "Interior Douglas Fir", "Interior Mountain-heather Alpine", "Mountain Hemlock",
    "Montane Spruce", "Ponderosa Pine", "Sub-Boreal Pine - Spruce",
    "Sub-Boreal Spruce", "Spruce - Willow - Birch"}

    'Planted, Natural, Clumped database options
    Class clsPNC
        ''' <summary>
        ''' Initialising an enum field with Nothing gives it the default value 0, which is _none,
        ''' until the constructor assigns the real value.
        ''' </summary>
        Friend ePNC As enumPNC = Nothing
        Friend sName As String = ""
        Public Sub New(Name As String, PNC As enumPNC)
            Me.sName = Name
            Me.ePNC = PNC
        End Sub
        ''' <summary>
        ''' Returning sName means that any list control or string conversion that displays the
        ''' object shows the plain name.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return sName
        End Function
    End Class 'clsPNC
    ''' <summary>
    ''' enumPNC._default has the value 1, the same as Planted.
    ''' </summary>
    Friend cPlanted As New clsPNC("Planted", enumPNC._default)
    Friend cNatural As New clsPNC("Natural", enumPNC.Natural)
    Friend cClumped As New clsPNC("Clumped", enumPNC.Clumped)
    ''' <summary>
    ''' Ordered so that position k holds enum value k+1.
    ''' </summary>
    Friend cPNC() As clsPNC = New clsPNC() {cPlanted, cNatural, cClumped}
    ''' <summary>
    ''' Pairs a display name with an enumCstInt value. ToString returns the name for display.
    ''' </summary>
    Class clsCstInt
        Friend eCstInt As enumCstInt = Nothing
        Friend sName As String = ""
        Public Sub New(Name As String, CstInt As enumCstInt)
            Me.sName = Name
            Me.eCstInt = CstInt
        End Sub
        Public Overrides Function ToString() As String
            Return sName
        End Function
    End Class '    clsCstInt
    ''' <summary>
    ''' _first is Coast (1) and _default is Interior (2), so the two entries carry the two regional
    ''' values. No entry is built for Both.
    ''' </summary>
    Friend cCoast As New clsCstInt("Coast", enumCstInt._first)
    Friend cInterior As New clsCstInt("Interior", enumCstInt._default)
    Friend cCstInt() As modTIPSY.clsCstInt = New clsCstInt() {cCoast, cInterior}
    ''' <summary>
    ''' Indexed by enumCstIntFIZ (Coast=0, Interior=1), not by enumCstInt.
    ''' </summary>
    Friend cCstIntFIZ() As Char = {"C"c, "I"c}
    Friend sCstIntFIZ() As String = {"Coast", "Interior"}

    ''' <summary>
    ''' High is an alias of Good (4) and _none an alias of none (0). A value read back from this
    ''' enum can therefore print under either name.
    ''' </summary>
    Public Enum enumSiteClass
        none = 0
        Low = 1
        Poor = 2
        Medium = 3
        Good = 4
        _none = none
        High = Good
    End Enum

    ''' <summary>
    ''' Links a one-character site class code, its display name and its enum value. ToString shows
    ''' the name.
    ''' </summary>
    Friend Class clsSiteClass
        Friend sCode As Char
        Friend sName As String
        Friend eSiteClass As enumSiteClass
        Public Sub New(code As Char, name As String, siteClass As enumSiteClass)
            Me.sCode = code
            Me.sName = name
            Me.eSiteClass = siteClass
        End Sub
        Public Overrides Function ToString() As String
            Return Me.sName
        End Function

    End Class 'clsSiteClass
    ''' <summary>
    ''' The "none" class has a blank space as its code and an empty display name.
    ''' </summary>
    Private cSiteClassNone As New clsSiteClass(" "c, "", enumSiteClass.none)
    Private cSiteClassLow As New clsSiteClass("L"c, "Low", enumSiteClass.Low)
    Private cSiteClassPoor As New clsSiteClass("P"c, "Poor", enumSiteClass.Poor)
    Private cSiteClassMedium As New clsSiteClass("M"c, "Medium", enumSiteClass.Medium)
    Private cSiteClassGood As New clsSiteClass("G"c, "Good", enumSiteClass.Good)
    ''' <summary>
    ''' The order follows the enum values none=0 through Good=4, so cSiteClass(enumSiteClass.Poor)
    ''' returns the Poor entry.
    ''' </summary>
    Friend cSiteClass() As clsSiteClass =
    New clsSiteClass() {cSiteClassNone, cSiteClassLow, cSiteClassPoor, cSiteClassMedium, cSiteClassGood}

    ''' <summary>
    ''' Eight labels whose positions equal the enumSImode values 0 to 7.
    ''' </summary>
    Friend sSImode() As String = {"Automatic",              '0
                                  "User Age / Height",      '1
                                  "User Site Index",        '2
                                  "Site Index by Species (Stand)",      '3
                                  "Conversion from Reference Species",  '4
                                  "Set from Reference Species",         '5
                                  "Site Class (Stand)",           '6
                                  "'Poor' Site Class"}

    ''' <summary>
    ''' _none is an alias of automatic (0), so an unset mode reads as automatic.
    ''' </summary>
    Public Enum enumSImode
        automatic = 0
        calcAgeHeight = 1
        userSpecifiedSiteIndex = 2
        userStandSiteProductivity = 3
        calcConversionFromReferenceSpecies = 4
        calcSetFromReferenceSpecies = 5
        calcStandSiteClass = 6
        calcPoorSiteClass = 7
        _none = automatic
    End Enum

    ''' <summary>
    ''' Indexes sOutputIdentifier (column labels) and sOutputFieldName (field names). FirstIDcolumn
    ''' is not a fixed identifier: GetIdent and the header writers resolve it through
    ''' sInputIdentifier or curImport's template.
    ''' </summary>
    Public Enum enumOutputIdentifier
        none = 0
        FirstIDcolumn = 1
        RowNumber = 2
        StandName = 3
        MapsheetPolygon = 4
        Polygon = 5
        FeatureID = 6
        OpeningID = 7
    End Enum
    Friend sOutputIdentifier() As String = {"none",
                                           "Stand",
                                           "Row Number",
                                           "Stand Name",
                                           "Mapsheet Polygon",
                                           "Polygon",
                                           "Feature ID",
                                           "Opening ID"}
    ''' <summary>
    ''' Parallel to sOutputIdentifier. The entry for FirstIDcolumn is the text "ERROR", and GetIdent
    ''' maps FirstIDcolumn to another identifier before producing a value.
    ''' </summary>
    Friend sOutputFieldName() As String = {"none",
                                           "ERROR",
                                           "Row_Number",
                                           "Stand",
                                           "mapsheet_polygon",
                                           "polygon",
                                           "feature_id",
                                           "opening_id"}
    ''' <summary>
    ''' When this is non-empty, GetIdentType and both header writers use it as the label of the
    ''' FirstIDcolumn identifier, ahead of the template's own identifier.
    ''' </summary>
    Friend sInputIdentifier As String = ""

    ''' <summary>
    ''' The values are not contiguous (0, 2, 999), so this enum cannot index an array as the others
    ''' do.
    ''' </summary>
    Public Enum enumSiteIndexMissing
        SiteConversionFromDominateSpecies = 0
        BECtable = 2
        ConifierDeciduousConversion = 999
    End Enum

    'warnings are too numerous to keep a list. This list is used for common ones
    Public Enum enumWarningMessages
        none = 0
        UsingDefaultSiteClassOfPoorForStandsYoungerThan30 = 1
    End Enum

    'TSR errors...
    Public Enum enumErrorType
        none = 0
        Conversion = 1
        TSRerror = 2
        Warning = 3
        ErrorHideResults = 4
    End Enum

    'TIPSY file types...
    Public Enum enumFileType
        none = 0
        BTP = 1
        TIP = 2
        TextFixed = 3
        TextDelimited = 4
        Tass_Input = 5
        DBF = 6
        SHP_DBF = 7 '2 file pairs (shp + dbf) with same name treated as one input
        RGM = 8
        Composer = 9
    End Enum

    ''' <summary>
    ''' LoadImportTemplate fills this from the [ImportTemplate] and [ImportColumns] sections, and
    ''' SaveImportTemplate writes it back out.
    ''' </summary>
    Public Class clsImportTemplate
        Friend sFilenameBTP As String = "" 'must designate the btp used to set up template, filename only
        Friend sFilename As String = "" 'name of a sample file
        ''' <summary>
        ''' No initializer, so this starts at NotSet (0) until a template supplies a Delimiter.
        ''' </summary>
        Friend eDelimiter As enumDelim 'if called text
        Friend iHeaderRow As Integer = 0 '0 if no headers
        Friend iFirstRow As Integer = 1
        ''' <summary>
        ''' LoadImportTemplate empties this when it reaches the [ImportColumns] header and then
        ''' appends one entry per valid column line. Each column's constructor receives its position
        ''' in the array.
        ''' </summary>
        Friend cColumns(-1) As modInputCSV.clsColumn
        Friend iTUnumSpecies() As Integer = {}
        Friend eFirstOutputIdentifier As enumOutputIdentifier = enumOutputIdentifier.none
    End Class 'clsImportTemplate
    Public Class clsImportFile
        Friend sFilename As String = ""
        Friend sPreviewLines() As String = {}
        Friend cDBF As modDBF.clsDBF = Nothing

        Public Overrides Function ToString() As String
            Return sFilename
        End Function

    End Class 'clsImportFile
    ''' <summary>
    ''' Holds one import's settings. The fields under the comment lines are the [ColumnSettings]
    ''' keys read and written by Load/SaveImportTemplate. cTemplate starts as Nothing, and both of
    ''' those routines dereference it, so it must be assigned before either is called.
    ''' </summary>
    Public Class clsImport
        Friend eFileType As enumFileType = enumFileType.none
        Friend cFiles() As clsImportFile = {}
        Friend cFilePreview As clsImportFile = Nothing 'not nothing if loaded with template but not importing files.
        Friend cTemplate As clsImportTemplate = Nothing
        Friend cBTP As modBTP.clsBTP = Nothing
        Friend cRng As modRangeNew.clsRange = Nothing
        'Hard coded inputs (none TIPSY 4.4) see clsBTP...
        Friend bTIPSY44 As Boolean = False
        ''' <summary>
        ''' Defaults to 3 species. A template line "maxSpecies=..." replaces this value.
        ''' </summary>
        Friend maxSpecies As Integer = 3 'used to allocate # columns
        Friend bSiteHeightAge As Boolean = False
        Friend bShapeLabel As Boolean = False 'yes when processing shape files... repeating labels
        Friend bStockHeighGenWorth As Boolean = False
        Friend iFertilization As Integer = 1
        Friend eTreatmentUnits As modInputTIPSY5.enumTU = modInputTIPSY5.enumTU.StandOnly 'used to allocate TU
        Friend eSiteIndex As modInputTIPSY5.enumSI = modInputTIPSY5.enumSI.LeadSpecies
        'TIPSY 4.5
        Friend bWindtrhow As Boolean = False
        Friend bVariableRetention As Boolean = False
        Friend bCustomOAFs As Boolean = False
        Friend cCat() As modInputTIPSY5.clsCategory = {}
    End Class 'clsImport

    ''' <summary>
    ''' Tracks which bracketed section LoadImportTemplate is reading. none means that lines are
    ''' ignored.
    ''' </summary>
    Public Enum enumFileSections
        none = 0
        ColumnSettings = 1
        ImportTemplate = 2
        ImportColumns = 3
    End Enum

    Public Enum enumDelim
        NotSet = 0
        Fixed = 1
        TabDelmited = 2
        CSV = 3
        Other = 4
    End Enum

    ''' <summary>
    ''' Any trimmed line that begins with this character is treated as a section header by
    ''' LoadImportTemplate.
    ''' </summary>
    Friend Const obrac As Char = "["c
    Friend Const cbrac As Char = "]"c

    ''' <summary>
    ''' Parses the text written by SaveImportTemplate, one array entry per line. Lines are trimmed,
    ''' and blank lines and lines starting with an apostrophe are skipped. A header line selects the
    ''' section, and the lines under it set fields of cImp and cImp.cTemplate in place. Keys not
    ''' listed are ignored, so the format tolerates extra settings. Because of Option Compare Text,
    ''' "[importcolumns]" and "maxspecies=4" match as well.
    ''' </summary>
    Friend Sub LoadImportTemplate(lns() As String, ByRef cImp As clsImport)
        Dim eSec As enumFileSections = enumFileSections.none
        For Each sLine In lns
            sLine = sLine.Trim()
            If sLine = "" OrElse sLine.StartsWith("'") Then Continue For
            If sLine.StartsWith(obrac) Then
                ' Every header resets the section first. Lines under an unrecognised header are
                ' then skipped until the next known header.
                eSec = enumFileSections.none
                Select Case sLine
                    Case "[ColumnSettings]"
                        eSec = enumFileSections.ColumnSettings
                    Case "[ImportTemplate]"
                        eSec = enumFileSections.ImportTemplate
                    Case "[ImportColumns]"
                        eSec = enumFileSections.ImportColumns
                        ' The column list is cleared on entering this section, so the loaded
                        ' columns replace any earlier ones instead of adding to them. A second
                        ' [ImportColumns] header would clear the list again.
                        ReDim cImp.cTemplate.cColumns(-1)
                End Select
            Else
                Select Case eSec
                    Case enumFileSections.none
                        Continue For
                    Case enumFileSections.ColumnSettings
                        ' The line must split into exactly two parts. "maxSpecies=5" gives
                        ' {"maxSpecies","5"}, while a line with no "=" or with a second "=" in the
                        ' value is dropped.
                        Dim s() As String = sLine.Split({"="c})
                        If s.GetUpperBound(0) <> 1 Then Continue For
                        Select Case s(0)
                            ' TryParse writes straight into the field. On a parse failure .NET
                            ' sets the output to its default, so "maxSpecies=x" leaves maxSpecies
                            ' at 0 rather than 3.
                            Case "bTIPSY44" : Boolean.TryParse(s(1), cImp.bTIPSY44)
                            Case "maxSpecies" : Integer.TryParse(s(1), cImp.maxSpecies)
                            Case "bSiteHeightAge" : Boolean.TryParse(s(1), cImp.bSiteHeightAge)
                            Case "bStockHeighGenWorth" : Boolean.TryParse(s(1), cImp.bStockHeighGenWorth)
                            Case "iFertilization" : Integer.TryParse(s(1), cImp.iFertilization)
                            ' Enum.TryParse accepts the enum name as written by SaveImportTemplate
                            ' through ToString, and it also accepts a number.
                            Case "eTreatmentUnits" : [Enum].TryParse(s(1), cImp.eTreatmentUnits)
                            Case "eSiteIndex" : [Enum].TryParse(s(1), cImp.eSiteIndex)
                            Case "bWindtrhow" : Boolean.TryParse(s(1), cImp.bWindtrhow)
                            Case "bVariableRetention" : Boolean.TryParse(s(1), cImp.bVariableRetention)
                            Case "bCustomOAFs" : Boolean.TryParse(s(1), cImp.bCustomOAFs)
                        End Select
                    Case enumFileSections.ImportTemplate
                        Dim s() As String = sLine.Split({"="c})
                        If s.GetUpperBound(0) <> 1 Then Continue For
                        Select Case s(0)
                            Case "FileType" : [Enum].TryParse(s(1), cImp.eFileType)
                            Case "Delimiter" : [Enum].TryParse(s(1), cImp.cTemplate.eDelimiter)
                            Case "HeaderRow" : Integer.TryParse(s(1), cImp.cTemplate.iHeaderRow)
                            Case "FirstRow" : Integer.TryParse(s(1), cImp.cTemplate.iFirstRow)
                        End Select
                    Case enumFileSections.ImportColumns
                        ' Column lines are tab-separated with nine fields in this order: name,
                        ' process flag, column number, from, to, variable name, TU id, species id
                        ' and enum id. Lines with fewer than nine fields (upper bound below 8) are
                        ' skipped.
                        Dim s() As String = sLine.Split({ControlChars.Tab})
                        If s.GetUpperBound(0) >= 8 Then
                            ' The second argument is the next free position. With two columns
                            ' already loaded the upper bound is 1, so the new column gets 2.
                            Dim cCol As New modInputCSV.clsColumn(s(0), cImp.cTemplate.cColumns.GetUpperBound(0) + 1)
                            Boolean.TryParse(s(1), cCol.bProcess)
                            Integer.TryParse(s(2), cCol.iColumn)
                            Integer.TryParse(s(3), cCol.iFrom)
                            Integer.TryParse(s(4), cCol.iTo)
                            ' An empty variable-name field marks an unmapped column. When the name
                            ' is present, only the three ids that follow it are used to look up
                            ' the variable item.
                            If s(5) = "" Then
                                cCol.cVarItem = Nothing
                            Else
                                Dim iTUid As Integer = 0
                                Dim iSPid As Integer = 0
                                Dim iEnumID As Integer = 0
                                Integer.TryParse(s(6), iTUid)
                                Integer.TryParse(s(7), iSPid)
                                Integer.TryParse(s(8), iEnumID)
                                cCol.cVarItem = modInputCSV.getVarItem(iTUid, iSPid, iEnumID)
                            End If
                            ' Grows the array by one and stores the new column in the last slot.
                            ReDim Preserve cImp.cTemplate.cColumns(cImp.cTemplate.cColumns.GetUpperBound(0) + 1)
                            cImp.cTemplate.cColumns(cImp.cTemplate.cColumns.GetUpperBound(0)) = cCol
                        End If
                End Select
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes the three sections in the key=value and tab-separated forms that LoadImportTemplate
    ''' reads, using the same key spellings. Booleans and enums are written through ToString (for
    ''' example "True" or an enum name), so they parse back through TryParse. cImp.cTemplate must
    ''' not be Nothing.
    ''' </summary>
    Friend Sub SaveImportTemplate(cImp As clsImport, sb As Text.StringBuilder)
        sb.AppendLine("[ColumnSettings]")
        sb.Append("bTIPSY44=") : sb.AppendLine(cImp.bTIPSY44.ToString)
        sb.Append("maxSpecies=") : sb.AppendLine(cImp.maxSpecies.ToString)
        sb.Append("bSiteHeightAge=") : sb.AppendLine(cImp.bSiteHeightAge.ToString)
        sb.Append("bStockHeighGenWorth=") : sb.AppendLine(cImp.bStockHeighGenWorth.ToString)
        sb.Append("iFertilization=") : sb.AppendLine(cImp.iFertilization.ToString)
        sb.Append("eTreatmentUnits=") : sb.AppendLine(cImp.eTreatmentUnits.ToString)
        sb.Append("eSiteIndex=") : sb.AppendLine(cImp.eSiteIndex.ToString)
        sb.Append("bWindtrhow=") : sb.AppendLine(cImp.bWindtrhow.ToString)
        sb.Append("bVariableRetention=") : sb.AppendLine(cImp.bVariableRetention.ToString)
        sb.Append("bCustomOAFs=") : sb.AppendLine(cImp.bCustomOAFs.ToString)
        sb.AppendLine()
        sb.AppendLine("[ImportTemplate]")
        sb.Append("FileType=") : sb.AppendLine(cImp.eFileType.ToString)
        sb.Append("Delimiter=") : sb.AppendLine(cImp.cTemplate.eDelimiter.ToString)
        sb.Append("HeaderRow=") : sb.AppendLine(cImp.cTemplate.iHeaderRow.ToString)
        sb.Append("FirstRow=") : sb.AppendLine(cImp.cTemplate.iFirstRow.ToString)
        sb.AppendLine()
        sb.AppendLine("[ImportColumns]")
        ' Each column becomes one line of nine tab-separated fields, the count that
        ' LoadImportTemplate requires.
        For Each cCol In cImp.cTemplate.cColumns
            sb.Append(cCol.sName)
            sb.Append(ControlChars.Tab)
            sb.Append(cCol.bProcess)
            sb.Append(ControlChars.Tab)
            sb.Append(cCol.iColumn)
            sb.Append(ControlChars.Tab)
            sb.Append(cCol.iFrom)
            sb.Append(ControlChars.Tab)
            sb.Append(cCol.iTo)
            sb.Append(ControlChars.Tab)
            ' An unmapped column writes an empty name and three empty ids. That still gives nine
            ' fields, and on reload the empty name sets cVarItem to Nothing.
            If cCol.cVarItem Is Nothing Then
                sb.Append(ControlChars.Tab)
                sb.Append(ControlChars.Tab)
                sb.Append(ControlChars.Tab)
            Else
                sb.Append(cCol.cVarItem.sName)
                sb.Append(ControlChars.Tab)
                sb.Append(cCol.cVarItem.iTUid)
                sb.Append(ControlChars.Tab)
                sb.Append(cCol.cVarItem.iSPid)
                sb.Append(ControlChars.Tab)
                sb.Append(cCol.cVarItem.iEnumID)
            End If
            sb.AppendLine()
        Next cCol
        sb.AppendLine("")
    End Sub

    ''' <summary>
    ''' Matches the one-letter code first and then the full description, both case-insensitive, and
    ''' returns the enum value whose position matched. " natural " becomes "NATURAL" and matches
    ''' sPNCdesc(2), giving Natural. "c" gives Clumped. Empty or unrecognised text returns _none.
    ''' </summary>
    Friend Function getPNC(sText As String) As enumPNC
        sText = sText.Trim.ToUpper
        If sText = "" Then Return enumPNC._none
        For k As enumPNC = enumPNC._default To enumPNC._last
            If String.Compare(sPNC(k), sText, True) = 0 Then Return k
        Next k
        For k As enumPNC = enumPNC._default To enumPNC._last
            If String.Compare(sPNCdesc(k), sText, True) = 0 Then Return k
        Next k
        Return enumPNC._none
    End Function

    ''' <summary>
    ''' Parses the text and clamps it into minVal..maxVal. With a range of 0 to 100, "150" returns
    ''' 100 and "-5" returns 0. Only a value that parsed is clamped.
    ''' </summary>
    Friend Function GetDefault(sValue As String, minVal As Double, maxVal As Double) As Double
        Dim ret As Double = -1
        If Double.TryParse(sValue, ret) Then
            If ret > maxVal Then ret = maxVal
            If ret < minVal Then ret = minVal
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Trims and upper-cases the code, then returns the enum value whose position in sBEC matches,
    ''' so "sbs" returns SBS (16). Empty text returns _none, and text that matches nothing returns
    ''' _err, so callers can tell a missing code from a bad one.
    ''' </summary>
    Friend Function GetBEC(sCurBEC As String) As enumBEC
        sCurBEC = sCurBEC.Trim.ToUpper
        If sCurBEC = "" Then Return enumBEC._none
        For k As enumBEC = enumBEC._first To enumBEC._last
            If String.Compare(sBEC(k), sCurBEC, True) = 0 Then Return k
        Next k
        Return enumBEC._err
    End Function

    Friend Function BoolToYesNo(bool As Boolean) As String
        If bool Then
            Return "Yes"
        Else
            Return "No"
        End If
    End Function

    ''' <summary>
    ''' Re-dimensions the caller's array, which is why it is passed ByRef, to rows 0..iLastValidRow
    ''' and columns 0..NumColumns, both bounds inclusive. Every cell is set to NaN so that unfilled
    ''' cells stay recognisable. If InitializeYear is set, column 0 receives the range values. With
    ''' five range values, NumColumns 3 and the default row limit, the array is 5×4. Passing -1 uses
    ''' every range value.
    ''' </summary>
    Friend Sub SetupTable(ByRef siteData(,) As Double, cRange As modRangeNew.clsRange,
                          NumColumns As Integer,
                          InitializeYear As Boolean,
                          Optional iLastValidRow As Integer = -1)
        If iLastValidRow = -1 Then iLastValidRow = cRange.dValues.GetUpperBound(0)
        ReDim siteData(iLastValidRow, NumColumns)
        For Col As Integer = 0 To NumColumns
            For row As Integer = 0 To iLastValidRow
                siteData(row, Col) = Double.NaN
            Next row
        Next Col
        If InitializeYear Then
            For row As Integer = 0 To iLastValidRow
                siteData(row, 0) = cRange.dValues(row)
            Next row
        End If
    End Sub

    ''' <summary>
    ''' Builds one row per report item whose iIndex is at or below iLastValidRow and one column per
    ''' output column. For example, items with iIndex {0,5,10,20} and iLastValidRow 12 give three
    ''' rows. A column whose eAllColumn is none receives the range value at each item's index. Every
    ''' other column is filled with NaN for the caller to populate.
    ''' </summary>
    Friend Sub SetupTableRep(ByRef data(,) As Double, cRange As modRangeNew.clsRange, cColumns() As modOutput.clsOutputColumn, Optional iLastValidRow As Integer = -1)
        Dim numRptIndex As Integer = -1
        For idx As Integer = 0 To cRange.cReportItem.GetUpperBound(0)
            If cRange.cReportItem(idx).iIndex <= iLastValidRow Then
                numRptIndex += 1
            End If
        Next idx
        ReDim data(numRptIndex, cColumns.GetUpperBound(0))
        For col As Integer = 0 To cColumns.GetUpperBound(0)
            If cColumns(col).eAllColumn = modDatabase.enumAllColumns.none Then
                ' The counter restarts for each column. Rows therefore follow the same item order
                ' in every column, which keeps each row aligned to one report item.
                numRptIndex = -1
                For idx As Integer = 0 To cRange.cReportItem.GetUpperBound(0)
                    If cRange.cReportItem(idx).iIndex <= iLastValidRow Then
                        numRptIndex += 1
                        data(numRptIndex, col) = cRange.dValues(cRange.cReportItem(idx).iIndex)
                    End If
                Next idx
            Else
                For id As Integer = 0 To data.GetUpperBound(0)
                    data(id, col) = Double.NaN
                Next id
            End If
        Next col
    End Sub

    Friend Sub MakeResultColumns()
    End Sub

    ''' <summary>
    ''' Truncates or right-pads with spaces to exactly TotalWidth characters, which keeps the
    ''' fixed-width fertilization columns aligned. "12.5" at width 7 becomes "12.5   ", and
    ''' "123456789" becomes "1234567".
    ''' </summary>
    Friend Function sPad(txt As String, TotalWidth As Integer) As String
        If txt.Length > TotalWidth Then
            Return txt.Substring(0, TotalWidth)
        Else
            Return txt & Space(TotalWidth - txt.Length)
        End If
    End Function

    ''' <summary>
    ''' Draws a thumbnail of a shape into b through g. The caller owns both and must supply the
    ''' scale. Map x becomes (x - minX)*scl, and y is flipped as (maxY - y)*scl so that larger y
    ''' draws higher. All segments of all polygons go into one path, which is filled, overlaid with
    ''' a dashed grid, given a border, outlined, and then labelled with the area and the optional
    ''' text.
    ''' </summary>
    Friend Sub DrawMapSmall(b As Bitmap, g As Graphics, cShp As modStand.clsShape, MinMax As modShape.typMinMax, scl As Double, lbl As String)
        g.Clear(Color.White)
        Dim gP As New System.Drawing.Drawing2D.GraphicsPath
        For Each cPoly As modStand.clsPolygon In cShp.cPolygons
            If cPoly Is Nothing Then Continue For
            For idx As Integer = 0 To cPoly.cSegment.GetUpperBound(0)
                ' One point array per segment. AddPolygon closes each segment as its own figure
                ' within the shared path.
                Dim pts(cPoly.cSegment(idx).x.GetUpperBound(0)) As PointF
                For id As Integer = 0 To cPoly.cSegment(idx).x.GetUpperBound(0)
                    pts(id).X = (cPoly.cSegment(idx).x(id) - MinMax.minX) * scl
                    pts(id).Y = (MinMax.maxY - cPoly.cSegment(idx).y(id)) * scl
                Next id
                gP.AddPolygon(pts)
            Next idx
        Next cPoly
        ' The fill happens before the grid and the outline afterwards, so grid lines show over the
        ' fill but not over the boundary.
        g.FillPath(Brushes.LightGreen, gP)
        Dim mypen As New Pen(Color.LightGray, 1)
        mypen.DashStyle = Drawing2D.DashStyle.Dash
        ' The grid spacing is 10000 map units. It is drawn only if that spacing spans more than 5
        ' pixels. At scl 0.001 the lines are 10 px apart and are drawn, and at scl 0.0004 they
        ' would be 4 px apart and are skipped.
        Dim nround As Integer = 10000
        If (nround * scl) > 5 Then
            Dim j As Single
            Dim xstart As Integer
            Dim xfinish As Integer
            ' The start is rounded down to a multiple of the spacing and the finish rounded up
            ' past the right edge, so the lines cover the whole bitmap. With minX 1234567, a width
            ' of 200 px and scl 0.001: xstart = 1230000, and xfinish =
            ' ((200000+1234567)\10000+1)*10000 = 1440000.
            xstart = (MinMax.minX \ nround) * nround
            xfinish = ((CInt(b.Width / scl) + MinMax.minX) \ nround + 1) * nround
            For j = xstart To xfinish Step nround
                Dim xPos As Single = (j - MinMax.minX) * scl
                g.DrawLine(mypen, xPos, 0, xPos, b.Height)
            Next j
            Dim k As Single
            Dim ystart As Integer
            Dim yfinish As Integer
            ' The bottom edge in map units is maxY minus the bitmap height divided by the scale.
            ' The start rounds down from that edge and the finish rounds up past maxY.
            ystart = ((MinMax.maxY - CInt(b.Height / scl)) \ nround) * nround
            yfinish = (MinMax.maxY \ nround + 1) * nround
            For k = ystart To yfinish Step nround
                Dim yPos As Single = (MinMax.maxY - k) * scl
                g.DrawLine(mypen, 0, yPos, b.Width, yPos)
            Next k
        End If
        g.DrawRectangle(Pens.Black, 0, 0, b.Width - 1, b.Height - 1)
        g.DrawPath(Pens.Green, gP)
        gP.Dispose()
        mypen.Dispose()

        ' The shape's calcArea is divided by 10000, labelled "ha", and drawn 14 px above the
        ' bottom edge in the map panel's font.
        Dim sTot As String = (cShp.calcArea / 10000).ToString("#,0.0") + " ha"
        g.DrawString(sTot, frmTIPSY.pnlMap.Font, Brushes.Black, 2, b.Height - 14)

        If lbl <> "" Then
            ' The label font is created on first use and cached in the module field fcFont, so
            ' later calls reuse it.
            If fcFont Is Nothing Then fcFont = New Font("Forestry", 11)
            ' A backslash in the label acts as a line break.
            Dim txt As String = lbl.Replace("\", vbCrLf)
            g.DrawString(txt, fcFont, Brushes.DarkGreen, 2, 2)
        End If
    End Sub

    ''' <summary>
    ''' Builds the plain-text stand summary. It contains a version header and project line, and then
    ''' either a prompt to add a treatment unit or the stand's geography, operational adjustment
    ''' table and, unless TSR errors were counted, fertilization, treatment units and species. A
    ''' comparison section follows whenever an RGM object is attached. A Nothing stand returns an
    ''' empty string.
    ''' </summary>
    Friend Function CreateStandDescription(cStand As modStand.clsStand) As String
        If cStand Is Nothing Then Return ""
        Dim sblog As New System.Text.StringBuilder
        Dim bUseCompetition As Boolean = False
        sblog.AppendLine("Example Stand Yield Office     TIPSY-VELVERO " +
            "Version " & My.Application.Info.Version.ToString().Replace(".0", ""))
        Dim proj As String = cStand.ToString
        ' Names longer than 34 characters are cut to 31 characters plus "...", making 34. Padding
        ' to 35 then keeps the SINDEX version at a fixed column.
        If proj.Length > 34 Then proj = proj.Substring(0, 31) & "..."
        sblog.AppendLine("PROJECT : " & proj.ToString & Space(35 - proj.ToString.Length) &
                            "SINDEX Version " & SIndexVersionNumber)
        If cStand.cTreatmentUnit.GetUpperBound(0) = -1 Then
            sblog.AppendLine("")
            sblog.AppendLine("Add a treatment unit")
        Else
            sblog.AppendLine("")
            sblog.AppendLine("STAND")

            If bUseCompetition Then
                sblog.Append("  GEOGRAPHY: ")
                sblog.Append(modRegionDistrict.GetLocationDistrict(cStand.eLocation, True).sRegName)
                sblog.Append("\")
                sblog.Append(modRegionDistrict.GetLocationDistrict(cStand.eLocation, True).sDistName.Trim())
                sblog.Append("\")
                sblog.Append(cStand.GetValue(enumStandVariables.BEC, "", False, ""))
                sblog.Append("\")
                sblog.Append(cStand.GetValue(enumStandVariables.slope, "", False, ""))
                sblog.AppendLine("% Slope")
            Else
                sblog.Append("  GEOGRAPHY: ")
                sblog.Append(cStand.GetValue(54, "desc", False, ""))
                ' The district name is appended only when the location is something other than
                ' plain Interior or Coast.
                Select Case cStand.eLocation
                    Case modRegionDistrict.enumLocation.Interior, modRegionDistrict.enumLocation.Coast
                    Case Else
                        sblog.Append(" / ")
                        sblog.Append(modRegionDistrict.GetLocationDistrict(cStand.eLocation, False).sLongName)
                End Select
                If cStand.GetValue(enumStandVariables.BEC, "", False, "") <> "" Then
                    If cStand.eLocation = 0 Then
                        sblog.Append("(Coast/Interior set from BEC)")
                    End If
                    sblog.Append(" / ")
                    sblog.Append(cStand.GetValue(enumStandVariables.BEC, "", False, ""))
                End If
                sblog.Append(" / ")
                sblog.Append(cStand.GetValue(enumStandVariables.slope, "0", False, ""))
                sblog.Append("% Slope")
                sblog.AppendLine()
            End If

            ' -1 in the stand's factor means that the program default setting is used. An excluded
            ' factor is forced to 1, which leaves yields unchanged.
            Dim d1 As Double = cStand.dOAF1
            Dim d2 As Double = cStand.dOAF2
            If d1 = -1 Then d1 = cSettingItems(enumSettings.DefaultOAF1).dVal
            If d2 = -1 Then d2 = cSettingItems(enumSettings.DefaultOAF2).dVal

            If cOAFs(0).bExclude Then d1 = 1
            If cOAFs(1).bExclude Then d2 = 1

            Dim nCountSpecies As Integer = 0

            If bUseCompetition Then
                Dim s1 As String = d1.ToString("0.00") + "  " + d1.ToString("0.00") + "  " + d1.ToString("0.00")
                Dim s2 As String = "1.00  " + (1 - (1 - d2)).ToString("0.00") + "  " + Math.Max(0, 1 - 3 * (1 - d2)).ToString("0.00")
                Dim d3 As Double = d1 * d2
                sblog.AppendLine("  OPERATIONAL YIELD ADJUSTMENTS:")
                sblog.AppendLine("    OAF 1                     Age:       0.0   100.0 300.0")
                sblog.AppendLine("                              Factor:    " + s1)
                sblog.AppendLine("    OAF 2                     Age:       0.0   100.0 300.0")
                sblog.AppendLine("                              Factor:    " + s2)
                sblog.AppendLine("    Combined Operational Yield Adjustment @ 100 years: " + d3.ToString("0.00"))
            Else
                ' OAF 1 is constant across the years. OAF 2 starts at 1.00 and drops by (1 - d2)
                ' every 100 years, floored at 0, and the combined row is their product. For d1 =
                ' 0.80 and d2 = 0.90 the rows are 0.80 ×4, then 1.00 0.90 0.80 0.70, then 0.80
                ' 0.72 0.64 0.56.
                Dim s1 As String = d1.ToString("0.00") + "   " + d1.ToString("0.00") + "   " + d1.ToString("0.00") + "   " + d1.ToString("0.00")
                Dim s2 As String = "1.00   " + (1 - (1 - d2)).ToString("0.00") + "   " + Math.Max(0, 1 - 2 * (1 - d2)).ToString("0.00") + "   " + Math.Max(0, 1 - 3 * (1 - d2)).ToString("0.00")
                Dim s3 As String = d1.ToString("0.00") + "   " + (d1 * (1 - (1 - d2))).ToString("0.00") + "   " + Math.Max(0, d1 * (1 - (2 * (1 - d2)))).ToString("0.00") + "   " + Math.Max(0, d1 * (1 - (3 * (1 - d2)))).ToString("0.00")
                sblog.AppendLine("  OPERATIONAL YIELD ADJUSTMENTS:")
                sblog.AppendLine("                           Year:       0    100    200    300")
                sblog.AppendLine("                  OAF 1  Factor:    " + s1)
                sblog.AppendLine("                  OAF 2  Factor:    " + s2)
                sblog.AppendLine("   Combined (OAF 1 & 2)  Factor:    " + s3)
            End If

            ' When TSR errors were counted, only the warning banner is written in place of the
            ' treatment and species detail.
            If cStand.err.iTSRcnt > 0 Then
                sblog.AppendLine("")
                sblog.AppendLine("************************************************")
                sblog.AppendLine("TSR Errors were detected, processing terminated!")
                sblog.AppendLine("************************************************")
            Else
                Dim bFert As Boolean = False
                Dim strFertAge As String() = {"", "", ""}
                Dim enumCompAdj As enumFertilization() = {enumFertilization.competitionAdjust1,
                    enumFertilization.competitionAdjust2,
                    enumFertilization.competitionAdjust3,
                    enumFertilization.competitionAdjust4,
                    enumFertilization.competitionAdjust5}
                Dim enumFertResp As enumStandSpecies() = {enumStandSpecies.fertResponse1,
                    enumStandSpecies.fertResponse2,
                    enumStandSpecies.fertResponse3,
                    enumStandSpecies.fertResponse4,
                    enumStandSpecies.fertResponse5}
                Dim enumFertAdjResp As enumStandSpecies() = {enumStandSpecies.fertAdjResponse1,
                    enumStandSpecies.fertAdjResponse2,
                    enumStandSpecies.fertAdjResponse3,
                    enumStandSpecies.fertAdjResponse4,
                    enumStandSpecies.fertAdjResponse5}
                ' Each enabled fertilization event adds a 7-character cell to each of the three
                ' rows, so the years, coverage and competition values line up in columns. idxSort
                ' also selects the matching competitionAdjust enum entry.
                For idxSort As Integer = 0 To cStand.cSortedFertilization.GetUpperBound(0)
                    If cStand.cSortedFertilization(idxSort).bEnabled Then
                        bFert = True
                        strFertAge(0) &= sPad(cStand.cSortedFertilization(idxSort).dYear.ToString("0"), 7)
                        strFertAge(1) &= sPad(cStand.cSortedFertilization(idxSort).GetValue(2, "0.00"), 7)
                        strFertAge(2) &= sPad(cStand.cSortedFertilization(idxSort).GetValue(enumCompAdj(idxSort), "0.00"), 7)
                    End If
                Next idxSort
                If bFert Then
                    sblog.AppendLine("  TREATMENTS:")
                    sblog.AppendLine("    Fertilization application & effectiveness:")
                    sblog.AppendLine("                   Years since estab.      " + strFertAge(0))
                    sblog.AppendLine("                   Aerial coverage adjust. " + strFertAge(1))
                    sblog.AppendLine("                   Competition adjust:     " + strFertAge(2))
                End If
                sblog.AppendLine("")
                ' Excluded units and units with no area share are left out. The "0%" format
                ' multiplies by 100, so 0.6 prints as 60%.
                For Each TU As clsTreatmentUnit In cStand.cTreatmentUnit
                    If TU.bExcludedTU Then Continue For
                    If TU.dCalcProportion100 = 0 Then Continue For
                    sblog.AppendLine("TREATMENT UNIT: " + TU.sName + ";  Area = " + TU.dCalcProportion100.ToString("0%"))
                    sblog.AppendLine("  ESTABLISHMENT: Regen delay = " + TU.GetValue(6, "0", False) + "; Target Density = " + TU.GetValue(15, "#,0", False) + " trees/ha (" + TU.GetValue(5, "desc", False) + ")")
                    sblog.AppendLine("")

                    ' The thinning line appears only when thinning is on and the target density is
                    ' above zero and below the initial density.
                    If TU.bPCT AndAlso TU.dPCTstemsHa > 0 AndAlso TU.dPCTstemsHa < TU.dCalcInitialSPH Then
                        sblog.AppendLine("  Pre-commercial thinning to " + TU.GetValue(8, "#,0", False) + " trees/ha")
                        sblog.AppendLine("")
                    End If

                    sblog.AppendLine("SPECIES")
                    For Each S As clsSpecies In TU.cSpecies
                        If S Is Nothing OrElse S.bExcludeSpecies Then Continue For
                        ' The user's SINDEX species takes priority. Without it, the VRI species
                        ' supplies the coast or interior entry selected by the stand's computed
                        ' region.
                        Dim cSiteSpecies As modSINDEXbtc.clsSiteSpecies = S.cUserSINDEX
                        If (S.cSpecVRI IsNot Nothing) AndAlso (cSiteSpecies Is Nothing) Then
                            cSiteSpecies = S.cSpecVRI.cSINDEX(cStand.eCalcCstInt)
                        End If
                        ' The zero-share check comes after the site-species lookup. Only species
                        ' that pass it count toward the multiple-species caveat.
                        If S.dCalcProportionFactor100 = 0 Then Continue For
                        nCountSpecies += 1
                        sblog.Append(S.GetValue(1, "0.0", True))
                        sblog.Append("%")
                        If S.cSpecVRI Is Nothing Then
                            If (S.cUserTASSdb IsNot Nothing) And (S.cUserSINDEX IsNot Nothing) Then
                                sblog.AppendLine(" TASS " + S.cUserTASSdb.sCode + " / SINDEX " + S.cUserSINDEX.sCode + "; Site Index = " + S.dCalcSiteIndex.ToString("0.00"))
                            End If
                        Else
                            sblog.AppendLine(" " + S.cSpecVRI.sName + "; Site Index = " + S.dCalcSiteIndex.ToString("0.00"))
                        End If

                        Dim cSiteCurve As modSINDEXbtc.clsCurve = S.cUserCurve
                        ' A curve the user set wins. Otherwise planted units (_default) take the
                        ' site species' plantation curve and all other units take its natural
                        ' curve.
                        If TU.ePNC = enumPNC._default Then
                            If (cSiteCurve Is Nothing) And (cSiteSpecies IsNot Nothing) Then
                                cSiteCurve = cSiteSpecies.cPlantCurve
                            End If
                        Else
                            If (cSiteCurve Is Nothing) And (cSiteSpecies IsNot Nothing) Then
                                cSiteCurve = cSiteSpecies.cNatCurve
                            End If
                        End If
                        If cSiteCurve IsNot Nothing Then
                            Dim progresultht As Double = 0
                            Dim progressage As Double = 50
                            ' Heights are evaluated at breast-height age 50 using the curve index.
                            ' The reported "base" height uses the computed site index.
                            Dim cur_sitebh As Double = calcY2BH(cSiteCurve.iCurveIdx, S.dAdjustedSiteIndex)
                            progresultht = calcHeight(cSiteCurve.iCurveIdx, S.dCalcSiteIndex, progressage, cur_sitebh,
                                eAgeType.Breast, isFDC(S.sSpeciesCode))
                            Dim progresultht2 As Double = calcHeight(cSiteCurve.iCurveIdx, S.dAdjustedSiteIndex, progressage, cur_sitebh,
                                eAgeType.Breast, isFDC(S.sSpeciesCode))
                            Dim sgw As String = ""
                            If S.cTU.ePNC = enumPNC._default Then
                                Dim genworth As Double = 0
                                ' -2 in the gain amount means that the default genetic-worth gain
                                ' setting is used.
                                If S.dGWgainAmt = -2 Then
                                    genworth = cSettingItems(enumSettings.GenWorthtGainDefault).dVal
                                Else
                                    genworth = S.dGWgainAmt
                                End If
                                If genworth <> 0 Then
                                    sgw = "; " & S.dGW_EstSiteIndex.ToString("0.00") & " (incl. GW)"
                                End If
                            End If
                            ' Repression is assigned after the genetic-worth note, so when both
                            ' apply only the repressed index is shown.
                            If S.bCalcRepression Then
                                sgw = "; " & S.dCalcSIrepression.ToString("0.00") & " (repressed)"
                            End If
                            Dim cMark As String = ""
                            ' The asterisk marks a curve taken from the site species rather than
                            ' set by the user.
                            If S.cUserCurve Is Nothing Then cMark = "*"
                            sblog.AppendLine("  Site curve " & cMark & cSiteCurve.sCurveName)
                            sblog.AppendLine("  Top Ht @ bh age 50 (m) = " &
                                progresultht.ToString("0.00") & " (base)" & sgw)
                            If S.cTU.ePNC = enumPNC._default Then
                                sblog.AppendLine("  Stock ht = " & (S.GetValue(6, "0", True)) & "cm")
                            End If
                            If S.cTU.ePNC = enumPNC._default Then
                                Dim genworth As Double = 0
                                If S.dGWgainAmt = -2 Then
                                    genworth = cSettingItems(enumSettings.GenWorthtGainDefault).dVal
                                Else
                                    genworth = S.dGWgainAmt
                                End If
                                If genworth <> 0 Then
                                    Dim gwpercent As String = S.GetValue(7, "0.0", True)
                                    If gwpercent <> "" Then
                                        sblog.AppendLine("  Genetic Worth " & gwpercent & "%  (total vol. gain " & S.GetValue(9, "0", True) & " years after planting " & S.dGW_CalcGainAtRotationAge.ToString("0.0") & "%)")
                                    End If
                                End If
                            End If
                            If S.sOAFdetails <> "" Then
                                sblog.AppendLine("  OPERATIONAL YIELD ADJUSTMENTS")
                                sblog.AppendLine(S.sOAFdetails)
                            End If
                        End If
                        ' The response rows use the same enabled-event filter and the same
                        ' 7-character padding as the years row, so each value sits under its
                        ' application year.
                        If bFert Then

                            Dim strSpecieFert() As String = {"", ""}
                            For idxSort As Integer = 0 To cStand.cSortedFertilization.GetUpperBound(0)
                                If cStand.cSortedFertilization(idxSort).bEnabled Then
                                    strSpecieFert(0) &= sPad(S.GetValue(enumFertResp(idxSort), "0", True), 7)
                                    strSpecieFert(1) &= sPad(S.GetValue(enumFertAdjResp(idxSort), "0", True), 7)
                                End If
                            Next idxSort
                            Dim strFertResponse As String = S.GetValue(enumStandSpecies.fertResponseMode, "", True).Trim
                            Dim strFertAdjResponse As String = S.GetValue(enumStandSpecies.fertAdjResponseMode, "", True).Trim
                            'Response X (Annual)      0.35   0.37   0.45
                            'Adjusted Response X      0.35   0.37   0.45
                            sblog.AppendLine("  Fertilization response")
                            sblog.AppendLine("                Years since estab.          " + strFertAge(0))
                            sblog.AppendLine("                Response " & strFertAdjResponse & " (" & strFertResponse & ")" & Space(15 - strFertResponse.Length - strFertAdjResponse.Length) + strSpecieFert(0))
                            sblog.AppendLine("                Adjusted Response " & strFertAdjResponse & Space(9 - strFertAdjResponse.Length) + strSpecieFert(1))
                        End If
                        sblog.AppendLine("")
                    Next S
                    sblog.AppendLine("")
                Next
                ' The caveat is added when more than one species, counted across all units, has a
                ' non-zero share.
                If nCountSpecies > 1 Then
                    sblog.AppendLine(" Multiple Species option aggregates pure stands for forest-level planning.")
                    sblog.AppendLine(" It Is Not VALID for mixed-species SILVICULTURAL applications.")
                    sblog.AppendLine("")
                End If
            End If
        End If
        ' The comparison block is appended even when the stand has no treatment units or has TSR
        ' errors.
        If cStand.cRGM IsNot Nothing Then
            sblog.AppendLine("")
            sblog.AppendLine("+++++++++++++++ COMPARE +++++++++++++++++++")
            sblog.AppendLine("")
            sblog.Append(cStand.cRGM.Header)
        End If
        Return sblog.ToString
    End Function

    ''' <summary>
    ''' Returns the column label for an identifier type. FirstIDcolumn returns sInputIdentifier if
    ''' it is set, and otherwise the label of the current template's first identifier. In that case
    ''' curImport and its template must already exist.
    ''' </summary>
    Friend Function GetIdentType(eIdent As enumOutputIdentifier) As String
        If eIdent = enumOutputIdentifier.FirstIDcolumn Then
            If sInputIdentifier <> "" Then
                Return sInputIdentifier
            Else
                Return sOutputIdentifier(curImport.cTemplate.eFirstOutputIdentifier)
            End If
        Else
            Return sOutputIdentifier(eIdent)
        End If
    End Function

    ''' <summary>
    ''' Returns a stand's identifier text. FirstIDcolumn is first replaced by the template's first
    ''' identifier, or by StandName if there is no import or template. MapsheetPolygon joins the map
    ''' sheet and polygon with "-", so "A" and 12 give "A-12". Any identifier without a case here,
    ''' including a template identifier of none, returns "??".
    ''' </summary>
    Friend Function GetIdent(cStnd As modStand.clsStand, eIdent As enumOutputIdentifier) As String
        If eIdent = enumOutputIdentifier.FirstIDcolumn Then
            eIdent = enumOutputIdentifier.StandName
            If curImport IsNot Nothing AndAlso curImport.cTemplate IsNot Nothing Then
                eIdent = curImport.cTemplate.eFirstOutputIdentifier
            End If
        End If
        Select Case eIdent
            Case enumOutputIdentifier.RowNumber
                Return cStnd.LineID.ToString
            Case enumOutputIdentifier.StandName
                Return cStnd.ToString
            Case enumOutputIdentifier.MapsheetPolygon
                Return cStnd.sMapsheet & "-" & cStnd.Polygon.ToString
            Case enumOutputIdentifier.Polygon
                Return cStnd.Polygon.ToString
            Case enumOutputIdentifier.FeatureID
                Return cStnd.sFeatureID
            Case enumOutputIdentifier.OpeningID
                Return cStnd.sOpeningID
            Case Else
                Return "??"
        End Select
    End Function

#Region "Merged with what's in modBTP"
    ''' <summary>
    ''' Appends the opening of a value tuple for one output row: "(StandID, rowID, ident" and then
    ''' the extra key fields that the report type needs. The closing parenthesis is not written
    ''' here. Single quotes inside text are doubled for SQL string literals, so StandID 7, rowID 3
    ''' and ident A'1 give (7,3,'A''1'. The ident is quoted unless integer stand IDs are selected.
    ''' </summary>
    Friend Sub AddDBident(cR As modStand.clsReport, sb As Text.StringBuilder, rowID As Integer, ident As String, d As modStand.clsData, delim As String, StandID As Integer)
        sb.Append("(") : sb.Append(StandID)
        sb.Append(delim) : sb.Append(rowID)
        sb.Append(delim)
        If Not cR.cOutputReport.bUseIntegerStandID Then sb.Append("'")
        sb.Append(Replace(ident, "'", "''"))
        If Not cR.cOutputReport.bUseIntegerStandID Then sb.Append("'")
        Select Case cR.cOutputReport.eReportType
            Case enumReportType.databaseByTreatmentUnit
                'db_UNIT-NAME,db_STAND_ID
                sb.Append(delim)
                ' A tmpTUID of -1 marks a row aggregated over all units, which is written as 'All'
                ' in place of a unit name.
                If d.tmpTUID = -1 Then
                    sb.Append("'All'")
                Else
                    sb.Append("'" & Replace(d.cTU.sName, "'", "''") & "'")
                End If

            Case enumReportType.databaseByConDec
                'TU_NAME,db_STAND_ID,SPEC
                sb.Append(delim)
                If d.tmpTUID = -1 Then
                    sb.Append("'All'")
                Else
                    sb.Append("'" & Replace(d.cTU.sName, "'", "''") & "'")
                End If
                sb.Append(delim)
                ' 0 is written as Conifer and 1 as Deciduous. Any other value marks the
                ' all-species total.
                Select Case d.tmpCDID
                    Case 0 : sb.Append("'Conifer'")
                    Case 1 : sb.Append("'Deciduous'")
                    Case Else : sb.Append("'All'")
                End Select

            Case enumReportType.databaseByEachSpecies
                'TU_NAME,db_STAND_ID,SPEC
                sb.Append(delim)
                'TU_NAME
                If d.tmpTUID = -1 Then
                    sb.Append("'All'")
                Else
                    sb.Append("'" & Replace(d.cTU.sName.Trim, "'", "''") & "'")
                End If
                'SPEC
                sb.Append(delim)
                sb.Append("'")
                sb.Append(Replace(d.cS.sSpeciesCode.Trim, "'", "''"))
                sb.Append("'")
            Case enumReportType.databaseByStand


        End Select
    End Sub

    ''' <summary>
    ''' The text-output counterpart of AddDBident. It writes the same identifier and report-type
    ''' fields in the same order, but with no tuple prefix, quoting or quote doubling.
    ''' </summary>
    Friend Sub AddTextident(cR As modStand.clsReport, sb As Text.StringBuilder, ident As String, d As modStand.clsData, delim As String)
        sb.Append(ident)
        Select Case cR.cOutputReport.eReportType
            Case enumReportType.databaseByTreatmentUnit
                'db_STAND_ID,UNIT-NAME
                sb.Append(delim)
                If d.tmpTUID = -1 Then
                    sb.Append("All")
                Else
                    sb.Append(d.cTU.ToString)
                End If
            Case enumReportType.databaseByConDec
                'TU_NAME,db_STAND_ID,SPEC
                sb.Append(delim)
                If d.tmpTUID = -1 Then
                    sb.Append("All")
                Else
                    sb.Append(d.cTU.ToString)
                End If
                sb.Append(delim)
                Select Case d.tmpCDID
                    Case 0 : sb.Append("Conifer")
                    Case 1 : sb.Append("Deciduous")
                    Case Else : sb.Append("All")
                End Select

            Case enumReportType.databaseByEachSpecies
                'TU_NAME,db_STAND_ID,SPEC
                sb.Append(delim)
                'TU_NAME
                If d.tmpTUID = -1 Then
                    sb.Append("All")
                Else
                    sb.Append(d.cTU.ToString)
                End If
                'SPEC
                sb.Append(delim)
                sb.Append(d.cS.sSpeciesCode.Trim)

            Case enumReportType.databaseByStand

        End Select
    End Sub

    ''' <summary>
    ''' Returns True only when the file exists and a FileStream opened with FileMode.Open succeeds,
    ''' which requests read/write access. A missing file returns False silently. A file that cannot
    ''' be opened, for example because it is locked or read-only, shows a message box and returns
    ''' False. The stream is closed in Finally either way.
    ''' </summary>
    Friend Function checkFileRead(filename As String) As Boolean
        checkFileRead = False
        Dim fileS As IO.FileStream = Nothing
        Try
            If IO.File.Exists(filename) Then
                fileS = New IO.FileStream(filename, IO.FileMode.Open)
                checkFileRead = True
            End If

        Catch ex As Exception
            MessageBox.Show("Error reading file: '" & filename & "'" & vbCrLf & vbCrLf & ex.Message)

        Finally
            If fileS IsNot Nothing Then fileS.Close()
        End Try
    End Function
#End Region


#Region "Get various paths and files"
    'TIPSY 4.x installer places TIPSY as a subfolder of Program Files
    ' "C:\Program Files (x86)\TIPSY 4.x" and the number denotes minor version number
    'TIPSY APPS
    Friend Function getTIPSYrootPath() As String
        ' A Static variable keeps the first path found for the rest of the run. If nothing was
        ' found it stays empty, and each later call searches again.
        Static output As String = ""
        If output = "" Then
            ' Folders are checked in this order. The third entry is the system's Program Files
            ' path, which can repeat one of the first two.
            Dim s() As String = {"C:\Program Files\",
                                 "C:\Program Files (x86)\",
                                 My.Computer.FileSystem.SpecialDirectories.ProgramFiles & "\"}
            For Each drv As String In s
                If IO.Directory.Exists(drv) Then
                    ' Versions are tried from newest to oldest within each folder, and the first
                    ' existing one is returned with a trailing backslash.
                    Dim f() As String = {"TIPSY 4.6\", "TIPSY 4.5\", "TIPSY 4.4\", "TIPSY 4.3\"}
                    For Each ver As String In f
                        If IO.Directory.Exists(drv & ver) Then
                            output = drv & ver
                            Return output
                        End If
                    Next ver
                End If
            Next drv
        End If
        Return output
    End Function

#End Region

    ''' <summary>
    ''' Writes a header line for transposed output. It starts with the identifier label, then for
    ''' each report column writes one field per range value, named label_value. A column labelled
    ''' "Vol" with range values 10 and 20 produces ",Vol_10,Vol_20". The first delimiter is written
    ''' inside the loop, so none follows the identifier directly.
    ''' </summary>
    Friend Sub CreateReportTransposedColumnHeader(sbOut As Text.StringBuilder, cR As modStand.clsReport,
                                                  cRng As modRangeNew.clsRange, delim As String)
        If cR.cOutputReport.eIdentifier = enumOutputIdentifier.FirstIDcolumn Then
            If sInputIdentifier <> "" Then
                sbOut.Append(sInputIdentifier)
            Else
                sbOut.Append(sOutputIdentifier(curImport.cTemplate.eFirstOutputIdentifier))
            End If
        Else
            sbOut.Append(sOutputIdentifier(cR.cOutputReport.eIdentifier))
        End If
        For idx As Integer = 0 To cR.cOutputReport.cColumns.GetUpperBound(0)
            Dim txt As String = cR.cOutputReport.cColumns(idx).sColHeader1
            ' A header starting with "[" is replaced by header1 of the master column entry that
            ' matches this report column.
            If txt.StartsWith("[") Then txt = cAllColumns(cR.cOutputReport.cColumns(idx).eAllColumn).sHeader1

            For id As Integer = 0 To cRng.dValues.GetUpperBound(0)
                sbOut.Append(delim)
                sbOut.Append(txt)
                sbOut.Append("_")
                sbOut.Append(cRng.dValues(id))
            Next id
        Next idx
        sbOut.AppendLine()
    End Sub

    ''' <summary>
    ''' Writes the normal header line. The identifier label comes first, followed by a delimiter,
    ''' unless the identifier is none. Then come the column labels from getColLabel, with the "  |
    ''' " separator between their two parts turned into a single space. The FirstIDcolumn label
    ''' falls back from sInputIdentifier to the template's identifier, and then to "Stand" when
    ''' there is no import.
    ''' </summary>
    Friend Sub CreateReportColumnHeader(sbOut As Text.StringBuilder, cR As modStand.clsReport, delim As String)
        If cR.cOutputReport.eIdentifier = enumOutputIdentifier.FirstIDcolumn Then
            'name of identifier written when printing row
            If sInputIdentifier <> "" Then
                sbOut.Append(sInputIdentifier)
            ElseIf curImport IsNot Nothing AndAlso curImport.cTemplate IsNot Nothing Then
                sbOut.Append(sOutputIdentifier(curImport.cTemplate.eFirstOutputIdentifier))
            Else
                sbOut.Append("Stand")
            End If
            sbOut.Append(delim)
        ElseIf cR.cOutputReport.eIdentifier <> enumOutputIdentifier.none Then
            'FeatureID,OpeningID,PolyID, MapSheet_Poly,
            sbOut.Append(sOutputIdentifier(cR.cOutputReport.eIdentifier))
            sbOut.Append(delim)
        End If
        For idx As Integer = 0 To cR.cOutputReport.cColumns.GetUpperBound(0)
            If idx <> 0 Then sbOut.Append(delim)
            Dim txt As String = getColLabel(cR.cOutputReport.cColumns(idx))
            txt = txt.Replace("  |  ", " ").Trim
            sbOut.Append(txt)
        Next idx
        sbOut.AppendLine()
    End Sub

    ''' <summary>
    ''' Joins header1 of the master column with header2 after filling its placeholders. {condec},
    ''' {utiliz} and {oaf} become the species title, the utilisation title or the factor name, each
    ''' followed by a space. With header1 "Vol" and header2 "{oaf}Volume", where factor 0 is named
    ''' "OAF1", the result is "Vol  |  OAF1 Volume". An empty header2 returns header1 alone.
    ''' </summary>
    Friend Function getColLabel(cUsrCol As modOutput.clsOutputColumn) As String
        Dim c As modDatabase.clsAllColumn = cAllColumns(cUsrCol.eAllColumn)
        Dim txt As String = c.sHeader2.Trim
        If txt.ToLower.Contains("{condec}") Then txt = txt.Replace("{condec}", sColSpeciesTitle(cUsrCol.eSpec) & " ")
        If txt.ToLower.Contains("{utiliz}") Then txt = txt.Replace("{utiliz}", sColUtilTitle(cUsrCol.eUtil) & " ")
        If txt.ToLower.Contains("{oaf}") Then
            ' An id of -1 becomes "OAF?" and an id above the last factor becomes "Error", so the
            ' label shows the problem instead of indexing past cOAFs.
            If cUsrCol.iOAFid = -1 Then
                txt = txt.Replace("{oaf}", "OAF? ") 'error (not defined)
            ElseIf cUsrCol.iOAFid > cOAFs.GetUpperBound(0) Then
                txt = txt.Replace("{oaf}", "Error ") 'error (id out of range)
            Else
                txt = txt.Replace("{oaf}", cOAFs(cUsrCol.iOAFid).sName & " ")
            End If
        End If
        txt = txt.Trim
        If txt <> "" Then txt = "  |  " & txt
        txt = c.sHeader1.Trim & txt
        Return txt
    End Function


End Module
