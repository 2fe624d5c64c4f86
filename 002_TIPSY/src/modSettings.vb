' Keeps the program's configurable options as a shared array of typed setting items, one per
' enumSettings slot, and moves them between memory and a plain name=value text file.
' CreateSettings must run first: it sizes cSettingItems and builds each item from its default
' text, which SetValue turns into both a typed field and a canonical string. SaveSettings and
' SaveAllSettings write name=value lines, optionally only for values whose text differs from the
' default. LoadSettings passes each file line to ProcessSetting, which finds the item by name and
' hands the raw text to SetValue. Option Compare Text makes every Select Case and = string
' comparison here case-insensitive.
Option Compare Text
Module modSettings

    ''' <summary>
    ''' One setting that holds its value twice: sValue is the canonical text that is saved and
    ''' shown, while iVal, dVal or bVal carries the parsed form chosen by eType. Only the SetValue
    ''' overloads keep the two in step, so writing sValue or a typed field directly leaves them
    ''' disagreeing.
    ''' </summary>
    Public Class clsSettingItem
        Friend sSection As String = ""
        Friend sTitle As String = ""
        Friend sName As String = ""
        Friend sValue As String = ""
        ''' <summary>
        ''' Stored exactly as passed to the constructor and never parsed; no SetValue overload
        ''' touches it.
        ''' </summary>
        Friend sTIPSY45value As String = ""
        ''' <summary>
        ''' Holds the canonical text that SetValue produced from the constructor's value, not the
        ''' raw argument; SaveAllSettings compares against it to decide whether the item differs
        ''' from its default.
        ''' </summary>
        Friend sDefaultValue As String = ""
        Friend eType As enumType = enumType.str
        Friend iVal As Integer = 0
        Friend dVal As Double = 0.0
        Friend bVal As Boolean = False
        ''' <summary>
        ''' Returns iVal only for integer items and the enum-coded types, whose iVal is an index
        ''' into a label list; any other type yields 0 even if iVal was set, so asking the wrong
        ''' getter gives zero rather than an error.
        ''' </summary>
        Public Function getInt() As Integer
            Select Case eType
                Case enumType.numInt, enumType.eOutputMode, enumType.eOutputDelim, enumType.eDistrict, enumType.eUserRequestOutside, enumType.eLowMedHigh, enumType.eNoneOneEach, enumType.eNoPromptYes
                    Return iVal
                Case Else
                    Return 0
            End Select
        End Function
        ''' <summary>
        ''' Only the one- and two-decimal types report dVal. dVal keeps the full parsed number while
        ''' sValue is rounded, so a numDec1 item given '1.456' returns 1.456 here though its saved
        ''' text is '1.5'.
        ''' </summary>
        Public Function getDouble() As Double
            Select Case eType
                Case enumType.numDec1, enumType.numDec2
                    Return dVal
                Case Else
                    Return 0
            End Select
        End Function
        ''' <summary>
        ''' Items of any other type always answer False.
        ''' </summary>
        Public Function getBool() As Boolean
            Select Case eType
                Case enumType.bool
                    Return bVal
                Case Else
                    Return False
            End Select
        End Function
        Public Function getString() As String
            Return sValue
        End Function
        ''' <summary>
        ''' Shows only the part of sName before the first '|' character; a name without '|' is shown
        ''' whole.
        ''' </summary>
        Public Overrides Function toString() As String
            Return sName.Split("|"c)(0) & " = " & sValue
        End Function
        ''' <summary>
        ''' Only bool items react; for any other type the call changes nothing. sValue becomes the
        ''' literal 'True' or 'False', the same text Boolean.TryParse accepts when the file is read
        ''' back.
        ''' </summary>
        Public Sub SetValue(ByVal val As Boolean)
            Select Case eType
                Case enumType.bool
                    bVal = val
                    If bVal Then
                        sValue = "True"
                    Else
                        sValue = "False"
                    End If
            End Select
        End Sub
        ''' <summary>
        ''' Stores the index first, then rebuilds sValue from the label list for the enum-coded
        ''' types, so the saved text is the label rather than the number: 1 on an eOutputMode item
        ''' gives 'Append'. The index must lie inside the matching list or the array access throws.
        ''' Types without a list fall through to the plain integer text.
        ''' </summary>
        Public Sub SetValue(ByVal val As Integer)
            iVal = val
            Select Case eType
                Case enumType.eOutputMode

                    Dim OutputMode() As String = {"Specify", "Append"}
                    sValue = OutputMode(iVal)
                Case enumType.eOutputDelim
                    Dim OutputDelim() As String = {"Tab", "CSV", "SQL"}
                    sValue = OutputDelim(iVal)
                Case enumType.eDistrict
                    ' The district text comes from modRegionDistrict.LocationDistrictCode for the
                    ' stored index.
                    sValue = TIPSY.modRegionDistrict.LocationDistrictCode(iVal)
                Case enumType.eUserRequestOutside
                    Dim userRequestOutside() As String = {"StopReporting", "UseLastRecord"}
                    sValue = userRequestOutside(iVal)
                Case enumType.eLowMedHigh
                    ' Index 0 maps to a single space in sLMH and sNOE, so an unset item saves as
                    ' blank text rather than a label.
                    sValue = sLMH(iVal)
                Case enumType.eNoneOneEach
                    sValue = sNOE(iVal)
                Case enumType.eNoPromptYes
                    sValue = sNPY(iVal)
                Case Else
                    sValue = val.ToString("0")
            End Select
        End Sub
        ''' <summary>
        ''' Parses text into the typed field, then normalises sValue. Each enum-coded branch resets
        ''' iVal to 0, matches number, letter or word forms case-insensitively, reports unknown text
        ''' as an error while keeping 0, and finishes through SetValue(Integer) so sValue becomes
        ''' the canonical label; for example 'a' on an eOutputMode item gives iVal 1 and sValue
        ''' 'Append'.
        ''' </summary>
        Public Sub SetValue(ByVal val As String)
            Select Case eType
                Case enumType.eOutputMode
                    iVal = 0
                    Select Case val.Trim
                        Case "SPECIFY", "0", "S"
                            iVal = 0 ' Specify
                        Case "APPEND", "1", "A"
                            iVal = 1 ' Append
                        Case Else
                            ' The message is logged but the call goes on; the item ends at index
                            ' 0, the Specify label.
                            AddMsg("Invalid OutputMode setting 0,Specify or 1,Append : " & val, modMsg.eMsgTyp.err)
                    End Select
                    SetValue(iVal)
                Case enumType.eOutputDelim
                    iVal = 0
                    Select Case val.Trim
                        Case "TAB", "0"
                            iVal = 0 ' Tab    '   Default
                        Case "CSV", "1"
                            iVal = 1 ' CSV
                        Case "SQL", "2"
                            iVal = 2 ' SQL
                        Case Else
                            AddMsg("Invalid eOutputDelim setting 0,Tab or 1,CSV or 2,SQL : " & val, modMsg.eMsgTyp.err)
                    End Select
                    SetValue(iVal)

                Case enumType.eDistrict
                    iVal = 0
                    ' SetLocationDistrict turns the text into a location and its numeric value
                    ' becomes the index; no validation or message happens in this branch itself.
                    Dim loc As modRegionDistrict.enumLocation = SetLocationDistrict(val)

                    iVal = Convert.ToInt32(loc)
                    SetValue(iVal)
                Case enumType.eUserRequestOutside
                    iVal = 0
                    Select Case val.Trim
                        Case "Stop", "0", "StopReporting"
                            iVal = 0
                        Case "Last", "1", "UseLastRecord"
                            iVal = 1
                        Case Else
                            AddMsg("Invalid eOutputDelim setting 0,Tab or 1,CSV or 2,SQL : " & val, modMsg.eMsgTyp.err)
                    End Select
                    SetValue(iVal)

                Case enumType.eLowMedHigh
                    iVal = 0
                    Select Case val.Trim
                        ' Empty text, including the single space that sLMH(0) saves, trims to ''
                        ' and maps back to 0, so a saved blank value reloads unchanged.
                        Case "0", ""
                            iVal = 0
                        Case "1", "L", "Low"
                            iVal = 1
                        Case "2", "M", "Med", "Medium"
                            iVal = 2
                        Case "3", "H", "High"
                            iVal = 3
                        Case Else
                            AddMsg("Invalid settings For Low Med High: " & val, modMsg.eMsgTyp.err)
                    End Select
                    SetValue(iVal)
                Case enumType.eNoneOneEach
                    iVal = 0
                    Select Case val.Trim
                        Case "0", ""
                            iVal = 0
                        Case "1", "N", "None"
                            iVal = 1
                        Case "2", "O", "One"
                            iVal = 2
                        Case "3", "E", "Each"
                            iVal = 3
                        Case Else
                            AddMsg("Invalid settings For None One Each: " & val, modMsg.eMsgTyp.err)
                    End Select
                    SetValue(iVal)
                Case enumType.eNoPromptYes
                    iVal = 0
                    Select Case val.Trim
                        ' Empty text maps to No here, index 0, which is also the first entry of
                        ' sNPY, so unlike the other two lists index 0 has a visible label.
                        Case "0", "N", "No", ""
                            iVal = 0
                        Case "1", "P", "Prompt"
                            iVal = 1
                        Case "2", "Y", "Yes"
                            iVal = 2
                        Case Else
                            AddMsg("Invalid settings For No Prompt Yes: " & val, modMsg.eMsgTyp.err)

                    End Select
                    SetValue(iVal)
                Case enumType.numDec1
                    ' TryParse leaves dVal at 0 when the text is not a number, so bad input
                    ' becomes '0.0' with no message. The saved text is rounded to one decimal
                    ' while dVal keeps the full value.
                    dVal = 0.0 : Double.TryParse(val, dVal) : sValue = dVal.ToString("0.0")
                Case enumType.numDec2
                    dVal = 0.0 : Double.TryParse(val, dVal) : sValue = dVal.ToString("0.00")
                Case enumType.numInt
                    ' Integer.TryParse rejects decimal text, so '12.7' gives 0, not 12 or 13.
                    iVal = 0 : Integer.TryParse(val, iVal) : sValue = iVal.ToString("0")
                Case enumType.bool
                    ' Boolean.TryParse accepts 'True' or 'False' in any case; '1' or 'Yes' leave
                    ' bVal False. The call into SetValue(Boolean) then rewrites sValue as 'True'
                    ' or 'False'.
                    bVal = False : Boolean.TryParse(val, bVal) : SetValue(bVal)
                Case enumType.str, enumType.fmt
                    ' Free-text and format items keep the text as given; when it comes from
                    ' ProcessSetting it has already been trimmed.
                    sValue = val
            End Select
        End Sub

        ''' <summary>
        ''' The type word is trimmed and lower-cased, and because Option Compare Text makes Select
        ''' Case case-insensitive, the mixed-case labels below still match. An unrecognised type
        ''' word leaves eType at its str default, so the value is kept as plain text. SetValue must
        ''' run after eType is chosen because it dispatches on eType, and sDefaultValue is taken
        ''' from its normalised result.
        ''' </summary>
        Public Sub New(ByVal section As String, ByVal title As String, ByVal name As String, ByVal value As String, ByVal type As String, Optional ByVal TIPSY45value As String = "")
            sSection = section : sTitle = title : sName = name
            ' Values replaced with T45 value when VELVERO value is the same.
            Select Case type.Trim.ToLower
                Case "str" ' Random string
                    eType = enumType.str
                Case "numint" ' Integer Number
                    eType = enumType.numInt
                Case "numdec1" ' Double Number 1 decimal
                    eType = enumType.numDec1
                Case "numdec2" ' Double Number 2 decimals
                    eType = enumType.numDec2
                Case "bool" ' True = 1
                    eType = enumType.bool
                Case "eoutputmode"
                    eType = enumType.eOutputMode ' 0
                Case "eUserRequestOutside"
                    eType = enumType.eUserRequestOutside ' 0
                Case "eoutputdelim"
                    eType = enumType.eOutputDelim ' 0
                Case "edistrict"
                    eType = enumType.eDistrict ' PPG Prince George
                Case "eLowMedHigh"
                    eType = enumType.eLowMedHigh
                Case "eNoneOneEach"
                    eType = enumType.eNoneOneEach
                Case "eNoPromptYes"
                    eType = enumType.eNoPromptYes
            End Select
            SetValue(value)
            sTIPSY45value = TIPSY45value
            sDefaultValue = sValue
        End Sub

    End Class

    ''' <summary>
    ''' Type codes chosen in the constructor and dispatched on by every getter and SetValue
    ''' overload; the e-prefixed members keep a list index in iVal and a label in sValue.
    ''' </summary>
    Public Enum enumType
        str
        bool
        numInt
        numDec1
        numDec2
        fmt
        eOutputMode
        eOutputDelim
        eDistrict
        eUserRequestOutside
        eLowMedHigh
        eNoneOneEach
        eNoPromptYes
    End Enum
    ''' <summary>
    ''' Order matches the Specify, Append list in SetValue(Integer), so a member's value equals an
    ''' eOutputMode item's iVal.
    ''' </summary>
    Public Enum enumBatchRename
        Specify ' 0
        Append ' 1
    End Enum
    ''' <summary>
    ''' Same order as the Tab, CSV, SQL indexes used by eOutputDelim items and by sOutputDelim and
    ''' sOutputDelimCode.
    ''' </summary>
    Public Enum enumOutputDelim
        TabDelmited ' 0
        CSV ' 1
        SQL ' 2
    End Enum
    ''' <summary>
    ''' Order matches the StopReporting, UseLastRecord list in SetValue(Integer).
    ''' </summary>
    Public Enum enumUserRequestOutside
        StopReporting
        UseLastRecord
    End Enum
    '   Needed in Report Options, Table amounts.
    Public Enum enumNoPromptYes
        no
        prompt
        yes
    End Enum
    ''' <summary>
    ''' Values 0 to 3 line up with the indexes SetValue assigns and with sNOE, so an item's iVal can
    ''' be cast straight to this enum; notset pairs with the blank entry.
    ''' </summary>
    Public Enum enumNoneOneEach
        notset
        none
        One
        [Each]
    End Enum
    ''' <summary>
    ''' Shifted compared with enumNoneOneEach: none is 0 and pairs with the blank sLMH entry and the
    ''' index for empty text, while notset is -1, a value SetValue never assigns and sLMH cannot
    ''' index.
    ''' </summary>
    Public Enum enumLowMedHigh
        notset = -1
        none
        low
        medium
        high
    End Enum
    ''' <summary>
    ''' Each member is an index into cSettingItems. The first 23 members take 0 to 22 implicitly and
    ''' the explicit values from 23 continue that count, so the indexes run without a gap up to
    ''' last. Members after last reuse existing values as aliases and add no slot.
    ''' </summary>
    Public Enum enumSettings
        OAFfmt '  = 0
        OAFmin '  = 1
        OAFmax '  = 2
        DefaultOAF1 '  = 3
        DefaultOAF2 '  = 4
        eDefaultARM
        DefaultDSC '  = 6
        DefaultDSG '  = 7
        PlantDelayDefault   ' 8
        NaturalDelayDefault
        DelayMin
        DelayMax
        StockHeightcmMin    '   Needed to validate user input
        StockHeightcmMax
        GenWorthtSelectionAgeDefault
        GenWorthtSelectionAgeMin
        GenWorthtSelectionAgeMax
        GenWorthtRotationAgeDefault
        GenWorthtRotationAgeMin
        GenWorthtRotationAgeMax
        GenWorthtGainDefault
        GenWorthtGainMin
        GenWorthtGainMax
        ' VELVERO type settings
        bUseEqualIntialSpeciesDensityStandInitMode = 23
        bStandInitDensityNetOAF1 = 24
        bStandInitDensityNetOAF2 = 25
        bOuputVersionInfoFile = 26
        bOutputErr = 27
        eOutputMode = 28
        sOutputErrAppend = 29
        sOutputOutAppend = 30
        eOutputDelim = 31
        eOverWriteOutputFiles = 32
        FertilizationEffectiveness = 33
        DefaultSlope = 34
        eDefaultDistrict = 35
        CalculateCstIntfromBEC = 36
        AllowMultipleTreatmentUnits = 37
        eUserRequestOutside = 38
        OverrideMinimumSiteIndex = 39
        iCurrentYear = 40
        bBelowMinStemsInDBerror = 41
        bAboveMaxStemsInDBerror = 42
        ReportProgVer
        ReportComment
        ReportStandDescription
        eReportAmtColHead
        ReportColumnHeader
        ReportHeader
        ReportFooter
        ReportNewLines
        bSettingSaveDifferences
        bTSRutilization
        ''' <summary>
        ''' last equals the highest index in use (52) and sizes the array in CreateSettings; a new
        ''' setting placed after bTSRutilization needs last moved with it, or the assignment to its
        ''' slot would fall outside the array and throw.
        ''' </summary>
        last = bTSRutilization
        'older names of the settings above
        GW = GenWorthtGainDefault
        GWdefault = GenWorthtGainDefault
        groundWater = GenWorthtGainDefault
        GWselectage = GenWorthtSelectionAgeDefault
        userSelectionAge = GenWorthtSelectionAgeDefault
        GWrotationage = GenWorthtRotationAgeDefault
        userRotationAge = GenWorthtRotationAgeDefault
        inventoryDefault = PlantDelayDefault
        inventoryNoControl = NaturalDelayDefault
        DelayNatural = NaturalDelayDefault
        minimumDelay = DelayMin
        maximumDelay = DelayMax
        SImin = OverrideMinimumSiteIndex
        UnexpectedVal = bBelowMinStemsInDBerror
        UnexpectedValMax = bAboveMaxStemsInDBerror
        ErrorOnRows = bOutputErr
        userUseSelectYes = AllowMultipleTreatmentUnits
        upTSRutilization = bTSRutilization
        oaf1Ied = bStandInitDensityNetOAF1
        oaf1Ihd = bStandInitDensityNetOAF1
        oaf2Ied = bStandInitDensityNetOAF2
        oaf2Ihd = bStandInitDensityNetOAF2
        Units = bUseEqualIntialSpeciesDensityStandInitMode
        highAwE = bSettingSaveDifferences
    End Enum

    ''' <summary>
    ''' Shared by the whole program and empty until CreateSettings replaces it, so lookups and saves
    ''' before then see no items.
    ''' </summary>
    Friend cSettingItems() As clsSettingItem = {}
    ''' <summary>
    ''' Label lists indexed by an item's iVal in SetValue(Integer); their order must match
    ''' enumLowMedHigh, enumNoneOneEach and enumNoPromptYes.
    ''' </summary>
    Friend sLMH() As String = {" ", "L", "M", "H"}
    Friend sNOE() As String = {" ", "None", "One", "Each"}
    Friend sNPY() As String = {"No", "Prompt", "Yes"}

    ''' <summary>
    ''' Builds the whole text first and then writes it in one call, replacing any existing content
    ''' of the file.
    ''' </summary>
    Friend Sub SaveSettings(filename As String, differenceOnly As Boolean)
        Dim sb As New System.Text.StringBuilder
        SaveAllSettings(sb, differenceOnly)
        System.IO.File.WriteAllText(filename, sb.ToString)
    End Sub
    ''' <summary>
    ''' Display names and file codes for the three delimiters, in the same order as enumOutputDelim.
    ''' </summary>
    Friend sOutputDelim() As String = {"Tab Delimited", "Comma Separated Values", "SQL Insert Script"}
    Friend sOutputDelimCode() As String = {"TAB", "CSV", "SQL"}
    ''' <summary>
    ''' Writes one name=value line per item in array order. With differenceOnly, an item is skipped
    ''' when its current text equals its default text ignoring case; both are canonical SetValue
    ''' output, so a file value of '0.850' for DefaultOAF1 normalises to '0.85', matches the default
    ''' and is not written.
    ''' </summary>
    Friend Sub SaveAllSettings(ByVal sb As System.Text.StringBuilder, differenceOnly As Boolean)
        For Each c As clsSettingItem In cSettingItems
            If (differenceOnly = False OrElse String.Compare(c.sDefaultValue, c.sValue, True) <> 0) Then
                sb.Append(c.sName) : sb.Append("=") : sb.Append(c.sValue) : sb.AppendLine()
            End If
        Next
    End Sub
    ''' <summary>
    ''' A missing file only logs a warning and leaves every setting unchanged. Otherwise each line
    ''' goes through ProcessSetting, and the summary counts applied lines and unknown names; comment
    ''' and blank lines are counted in neither.
    ''' </summary>
    Friend Sub LoadSettings(ByVal filename As String)
        Dim lns() As String
        If System.IO.File.Exists(filename) = False Then
            AddMsg("Settings file not found: " & filename, modMsg.eMsgTyp.warn)
            Exit Sub
        Else
            lns = System.IO.File.ReadAllLines(filename)
        End If
        Dim cItems As Integer = 0, cNotFnd As Integer = 0
        Dim sNotFound As String
        For Each ln As String In lns
            Dim res As Integer = ProcessSetting(ln)
            ' Count how many we process. Return: -1 = Failure, 0 = comment, 1 = success
            Select Case res
                Case -1
                    cNotFnd += 1
                Case 1
                    cItems += 1
            End Select
        Next
        sNotFound = ""
        If cNotFnd > 0 Then
            sNotFound = ", " & cNotFnd.ToString & " settings not found"
        End If
        AddMsg("Loaded: " & filename & " (" & cItems.ToString("0") & " settings in file" & sNotFound & ")", modMsg.eMsgTyp.info)
    End Sub
    ''' <summary>
    ''' Returns 0 for a blank line, a comment line or a line with no '=', -1 when no item has the
    ''' name, and 1 after applying the value.
    ''' </summary>
    Friend Function ProcessSetting(ByVal ln As String) As Integer
        ln = ln.Trim
        ' A line counts as a comment only when its first non-space character is an apostrophe; a
        ' value beginning with one, such as the stand header default, is unaffected because the
        ' line starts with the name.
        If ln.StartsWith("'") Then
            Return 0
        End If
        ' Splitting at the first '=' keeps later '=' signs in the value: for the stand header line
        ' the name is 'sStandHeader' and the value is everything after the first '=', starting
        ' with the apostrophe and '----=== START'.
        Dim i As Integer = ln.IndexOf("="c)
        If i = -1 Then Return 0 ' Not a settingitem
        Dim sName As String = ln.Substring(0, i).Trim
        Dim sValue As String = ln.Substring(i + 1).Trim
        Dim si As clsSettingItem = Nothing
        ' Linear, case-insensitive search on sName in which the first match wins; it relies on
        ' CreateSettings having filled every slot, because the search reads sName from each entry.
        For Each s As clsSettingItem In cSettingItems
            If String.Compare(s.sName, sName, True) = 0 Then
                si = s : Exit For
            End If
        Next
        If (si Is Nothing) Then
            AddMsg("Setting item not found: '" & ln & "'", modMsg.eMsgTyp.warn) : Return -1
        End If
        ' The raw text is parsed and normalised by the item's type, so an unparsable value still
        ' returns 1 here; only SetValue's own message reports it.
        si.SetValue(sValue)
        Return 1
    End Function
    ''' <summary>
    ''' ReDim without Preserve creates a fresh array of last + 1 slots, so calling this again
    ''' discards any loaded values and restores defaults. Each of the 53 indexes from 0 to 52 gets
    ''' one item below.
    ''' </summary>
    Friend Sub CreateSettings()
        ReDim cSettingItems(enumSettings.last)
        ' OAF
        cSettingItems(enumSettings.OAFfmt) = New clsSettingItem("OAF", "Format", "OAFfmt", "0.00", "str")
        cSettingItems(enumSettings.OAFmin) = New clsSettingItem("OAF", "Minimum", "OAFmin", "0.0", "numDec2", "0.5")
        cSettingItems(enumSettings.OAFmax) = New clsSettingItem("OAF", "Maximum", "OAFmax", "1.50", "numDec2")
        cSettingItems(enumSettings.DefaultOAF1) = New clsSettingItem("OAF", "Default OAF1", "DefaultOAF1", "0.85", "numDec2")
        cSettingItems(enumSettings.DefaultOAF2) = New clsSettingItem("OAF", "Default OAF2", "DefaultOAF2", "0.95", "numDec2")
        ' The single space trims to empty, giving index 0 and the blank sLMH label as the default.
        cSettingItems(enumSettings.eDefaultARM) = New clsSettingItem("OAF", "Default Armillaria", "DefaultARM", " ", "eLowMedHigh")
        cSettingItems(enumSettings.DefaultDSC) = New clsSettingItem("OAF", "Default DSC", "DefaultDSC", "1.00", "numDec2")
        cSettingItems(enumSettings.DefaultDSG) = New clsSettingItem("OAF", "Default DSG", "DefaultDSG", "1.00", "numDec2")
        cSettingItems(enumSettings.PlantDelayDefault) = New clsSettingItem("Delay", "Default Planting Delay", "PlantDelayDefault", "0", "numInt")
        cSettingItems(enumSettings.NaturalDelayDefault) = New clsSettingItem("Delay", "Default Natural Delay", "NaturalDelayDefault", "0", "numInt", "2")
        cSettingItems(enumSettings.DelayMin) = New clsSettingItem("Delay", "Minimum", "DelayMin", "0", "numInt")
        cSettingItems(enumSettings.DelayMax) = New clsSettingItem("Delay", "Maximum", "DelayMax", "25", "numInt")
        cSettingItems(enumSettings.StockHeightcmMin) = New clsSettingItem("Stock Height (cm)", "Minimum", "StockHeightcmMin", "0", "numInt")
        cSettingItems(enumSettings.StockHeightcmMax) = New clsSettingItem("Stock Height (cm)", "Maximum", "StockHeightcmMax", "100", "numInt")
        cSettingItems(enumSettings.GenWorthtSelectionAgeDefault) = New clsSettingItem("Genetic Worth", "Default Selection Age", "GenWorthtSelectionAgeDefault", "12", "numInt")
        cSettingItems(enumSettings.GenWorthtSelectionAgeMin) = New clsSettingItem("Genetic Worth", "Minimum Selection Age", "GenWorthtSelectionAgeMin", "1", "numInt")
        cSettingItems(enumSettings.GenWorthtSelectionAgeMax) = New clsSettingItem("Genetic Worth", "Maximum Selection Age", "GenWorthtSelectionAgeMax", "25", "numInt")
        cSettingItems(enumSettings.GenWorthtRotationAgeDefault) = New clsSettingItem("Genetic Worth", "Default Selection Age", "GenWorthtRotationAgeDefault", "60", "numInt")
        cSettingItems(enumSettings.GenWorthtRotationAgeMin) = New clsSettingItem("Genetic Worth", "Minimum Rotation Age", "GenWorthtRotationAgeMin", "30", "numInt")
        cSettingItems(enumSettings.GenWorthtRotationAgeMax) = New clsSettingItem("Genetic Worth", "Maximum Rotation Age", "GenWorthtRotationAgeMax", "130", "numInt")
        cSettingItems(enumSettings.GenWorthtGainDefault) = New clsSettingItem("Genetic Worth", "Default Genetic Worth Gain (%)", "GenWorthtDefaultGain", "0", "numDec1")
        cSettingItems(enumSettings.GenWorthtGainMin) = New clsSettingItem("Genetic Worth", "Minimum Genetic Worth Gain (%)", "GenWorthtMinGain", "0", "numInt")
        cSettingItems(enumSettings.GenWorthtGainMax) = New clsSettingItem("Genetic Worth", "Maximum Genetic Worth Gain (%)", "GenWorthtMaxGain", "40", "numInt")
        cSettingItems(enumSettings.bUseEqualIntialSpeciesDensityStandInitMode) = New clsSettingItem("Stand Initilization", "Use new stand initialization method|Species start with same initial density before", "bUseEqualIntialSpeciesDensityStandInitMode", "True", "bool")
        cSettingItems(enumSettings.bStandInitDensityNetOAF1) = New clsSettingItem("Stand Initilization", "Density net of OAF1", "bStandInitDensityNetOAF1", "True", "bool")
        cSettingItems(enumSettings.bStandInitDensityNetOAF2) = New clsSettingItem("Stand Initilization", "Density net of OAF2", "bStandInitDensityNetOAF2", "True", "bool")
        cSettingItems(enumSettings.bOuputVersionInfoFile) = New clsSettingItem("Output File", "Save processing status to file", "bOuputVersionInfoFile", "True", "bool")
        cSettingItems(enumSettings.bOutputErr) = New clsSettingItem("Output File", "Create Error File", "bOutputErr", "True", "bool")
        ' 'Append' is stored as index 1 with the label 'Append'; the 'CSV' delimiter default below
        ' likewise becomes index 1.
        cSettingItems(enumSettings.eOutputMode) = New clsSettingItem("Output File", "Output Filenames", "eOutputMode", "Append", "eOutputMode")
        cSettingItems(enumSettings.sOutputErrAppend) = New clsSettingItem("Output File", "Append filename - Error File", "sOutputErrAppend", "_error", "str")
        cSettingItems(enumSettings.sOutputOutAppend) = New clsSettingItem("Output File", "Append filename - Output File", "sOutputOutAppend", "_output", "str")
        cSettingItems(enumSettings.eOutputDelim) = New clsSettingItem("Output File", "Output delimiter", "eOutputDelim", "CSV", "eOutputDelim")
        cSettingItems(enumSettings.eOverWriteOutputFiles) = New clsSettingItem("Output File", "Overwrite Files", "eOverWriteOutputFiles", "Prompt", "eNoPromptYes")
        cSettingItems(enumSettings.FertilizationEffectiveness) = New clsSettingItem("Fertilization", "Effectiveness", "FertilizationEffectiveness", "0.80", "numDec2")
        cSettingItems(enumSettings.DefaultSlope) = New clsSettingItem("Stand Information", "Default Slope", "DefaultSlope", "10", "numInt")
        cSettingItems(enumSettings.eDefaultDistrict) = New clsSettingItem("Stand Information", "Default District", "eDefaultDistrict", "DCC", "eDistrict")
        cSettingItems(enumSettings.CalculateCstIntfromBEC) = New clsSettingItem("Coast/Interior", "Calculate from BEC", "CalculateCstIntfromBEC", "True", "bool", "False")
        cSettingItems(enumSettings.AllowMultipleTreatmentUnits) = New clsSettingItem("Treatment Units", "Allow Multiple Treatment Units", "AllowMultipleTreatmentUnits", "True", "bool")
        ' The default text '1' is stored as the label 'UseLastRecord', which is what a saved file
        ' will contain.
        cSettingItems(enumSettings.eUserRequestOutside) = New clsSettingItem("Advanced", "Database limits exceeded.|Stop processing (TIPSY mode)", "eUserRequestOutside", "1", "eUserRequestOutside")
        cSettingItems(enumSettings.OverrideMinimumSiteIndex) = New clsSettingItem("Advanced", "Override (reduce) minimum site index for all species.|(0 = Disable Overrides)", "OverrideMinimumSiteIndex", "5", "numInt", "0")
        cSettingItems(enumSettings.iCurrentYear) = New clsSettingItem("Advanced", "Current Year", "iCurrentYear", "-1", "numInt")
        cSettingItems(enumSettings.bBelowMinStemsInDBerror) = New clsSettingItem("Advanced", "Error when density below 69 stems/ha ", "bBelowMinStemsInDBerror", "False", "bool")
        cSettingItems(enumSettings.bAboveMaxStemsInDBerror) = New clsSettingItem("Advanced", "Error when density above 250k stems/ha", "bAboveMaxStemsInDBerror", "False", "bool")
        cSettingItems(enumSettings.ReportProgVer) = New clsSettingItem("Report", "Include VELVERO Version Details", "bReportVersionInfo", "True", "bool")
        cSettingItems(enumSettings.ReportComment) = New clsSettingItem("Report", "Comment Prefix", "sCommentPrefix", "'", "str")
        cSettingItems(enumSettings.ReportStandDescription) = New clsSettingItem("Report", "Include Stand Description", "bIncludeStandDescription", "True", "bool")
        cSettingItems(enumSettings.eReportAmtColHead) = New clsSettingItem("Report", "Column Headers on Each Table", "eTableColumnHeaders", "Each", "eNoneOneEach")
        cSettingItems(enumSettings.ReportColumnHeader) = New clsSettingItem("Report", "Column Header Prefix", "sColumnHeaderPrefix", "#", "str")
        ' %row%, %line% and %id% are kept as literal text; nothing in this module replaces them.
        cSettingItems(enumSettings.ReportHeader) = New clsSettingItem("Report", "Stand Header", "sStandHeader", "'----=== START %row%, %line%, '%id%' ===----", "str")
        cSettingItems(enumSettings.ReportFooter) = New clsSettingItem("Report", "Stand Footer", "sStandFooter", "'----=== END %row%, %line%, '%id%' ===----", "str")
        cSettingItems(enumSettings.ReportNewLines) = New clsSettingItem("Report", "Rows Between Stands", "iRowsBetweenStands", "0", "numInt")
        cSettingItems(enumSettings.bSettingSaveDifferences) = New clsSettingItem("Settings", "Save Settings - Differences only.|The settings.txt file stored in the Users, 'BatchTIPSY Composer' folder should only save settings that are different than the VELVERO default setting.", "bSettingSaveDifferences", "True", "bool")
        cSettingItems(enumSettings.bTSRutilization) = New clsSettingItem("TSR", "Use TSR input format for delimited text", "bTSRutilization", "False", "bool")
    End Sub
End Module
