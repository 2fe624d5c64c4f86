' Turns one species field, chosen by an enumStandSpecies ID, into display text, and declares the
' report holders, column definitions and field-numbering enums that this text feeds. GetValue
' reads the species' own inputs and, for derived values, its treatment unit (cTU), the stand's
' eCalcCstInt and the attached VRI or user site-index species. Values in square brackets are
' computed or default values; plain values are what the user entered. Asking for SiteIndex can
' first trigger cTU.CalcSpeciesSI, so that value reflects a recalculation. clsFieldType works out
' each column's alignment and width from its section, ID and format, and the enums fix the numeric
' IDs that GetValue and the column definitions share.
Option Compare Text
Imports System.Runtime.CompilerServices

Partial Friend Module modStand

    Partial Public Class clsSpecies

        'Inputs

        'KF Corrections

        'Fertilization

        'Utilization

        'NOTE: append/move added cSpecies properties to output table

        Friend Function GetValue(ID As Integer, Optional ByVal fmt As String = "",
                                        Optional hideWhenDisabled As Boolean = True) As String
            ' Every branch, nested Case Else included, assigns sTmp, so the function always
            ' returns a string and never Nothing.
            Dim sTmp As String
            ' IDs with no branch of their own fall to the final Case Else; for example PNC (11)
            ' and dCalcStockHeight (26) give "" whether or not a VRI species is attached.
            Select Case ID
                Case enumStandSpecies.SpeciesCode
                    sTmp = sSpeciesCode

                Case enumStandSpecies.Proportion
                    ' A -1 percent or any positive stems/ha entry shows the computed factor in
                    ' brackets. A "%" format multiplies by 100 itself; otherwise the code does it:
                    ' factor 0.25 gives "[25%]" with "0%" and "[25.0]" with "0.0".
                    If dProportionPercent = -1 OrElse dProportionStemsHa > 0 Then
                        If fmt.Contains("%") = True Then
                            sTmp = "[" & dCalcProportionFactor100.ToString(fmt) & "]"
                        Else
                            sTmp = "[" & (dCalcProportionFactor100 * 100).ToString(fmt) & "]"
                        End If
                    Else
                        If fmt.Contains("%") = True Then
                            ' The user percent is kept on a 0–100 scale, so it is divided by 100
                            ' only for "%" formats: 40 gives "40%" with "0%" and "40" with "0".
                            sTmp = (dProportionPercent / 100).ToString(fmt)
                        Else
                            sTmp = dProportionPercent.ToString(fmt)
                        End If
                    End If

                Case enumStandSpecies.RefStemsHa
                    ' A positive stems/ha entry is shown as typed; zero or -1 shows the computed
                    ' initial SPH of the species in brackets.
                    If dProportionStemsHa > 0 Then
                        sTmp = dProportionStemsHa.ToString(fmt)
                    Else
                        sTmp = "[" & dCalcInitialSPH.ToString(fmt) & "]"
                    End If

                Case enumStandSpecies.SiteIndex
                    'If the TU is set to recalculate then it's possible that the site index
                    'isn't uptodate. If not then recalc
                    If cTU.bReCalcSiteIndex = True Then cTU.CalcSpeciesSI()

                    ' After the recalculation above, an adjusted index equal to the input or still
                    ' -1 means nothing was changed, so the computed index shows unbracketed; any
                    ' other adjusted value shows in brackets.
                    If dAdjustedSiteIndex = dInputSiteIndex Or dAdjustedSiteIndex = -1 Then
                        sTmp = dCalcSiteIndex.ToString(fmt)
                    Else
                        sTmp = "[" & dAdjustedSiteIndex.ToString(fmt) & "]"
                    End If

                Case enumStandSpecies.SiteTotalAge
                    ' Zero or negative age, and likewise height below, count as not entered and
                    ' show as an empty string.
                    If dInputSiteTotalAge <= 0 Then sTmp = "" Else sTmp = dInputSiteTotalAge.ToString(fmt)

                Case enumStandSpecies.SiteHeight
                    If dInputSiteHeight <= 0 Then sTmp = "" Else sTmp = dInputSiteHeight.ToString(fmt)

                Case enumStandSpecies.StockHeightCM
                    ' Natural and Clumped units show a label instead of a height. The fmt argument
                    ' is ignored here, and heights are always whole centimetres.
                    If cTU.ePNC = enumPNC.Natural Then
                        sTmp = "n/a Natural"
                    ElseIf cTU.ePNC = enumPNC.Clumped Then
                        sTmp = "n/a Clumped"
                    ElseIf dStockHeightCM = -1 Then
                        sTmp = "[" & dCalcStockHeightCM.ToString("0") & "]"
                    Else 'apply user input
                        sTmp = dStockHeightCM.ToString("0")
                    End If

                Case enumStandSpecies.GWgain
                    ' With hideWhenDisabled, the three genetic-worth columns are blank for any PNC
                    ' other than _default.
                    If hideWhenDisabled = True AndAlso cTU.ePNC <> enumPNC._default Then
                        sTmp = ""
                    Else
                        Dim sGWgain As Double = 0
                        ' -2 takes the gain from the GenWorthtGainDefault setting; any other value
                        ' is used as stored. A resolved gain of 0 then blanks the cell when hiding
                        ' is on.
                        If dGWgainAmt = -2 Then 'NULL  ie default value defined in Spcls.txt from GUI  - cSettingItems(enumSettings.GenWorthtGainDefault)
                            sGWgain = cSettingItems(enumSettings.GenWorthtGainDefault).dVal
                        Else
                            sGWgain = dGWgainAmt
                        End If
                        If hideWhenDisabled = True AndAlso sGWgain = 0 Then
                            sTmp = ""
                        ElseIf sGWgain = -1 Then
                            'sGWgain = -1:  default value derived from curve(from Spcls.txt via Zones.btp which can be modified in SIndex.velvero)
                            'Obtain guidance for GUI
                            Dim cSI As modSINDEXbtc.clsSiteSpecies = cUserSINDEX
                            ' The user site-index species wins. Otherwise the VRI species' entry
                            ' for the stand's eCalcCstInt is used, and a missing entry or missing
                            ' cDefaultGW gives "[n/a]".
                            If cSI Is Nothing AndAlso cSpecVRI IsNot Nothing Then cSI = cSpecVRI.cSINDEX(cTU.cStand.eCalcCstInt)
                            If cSI Is Nothing OrElse cSI.cDefaultGW Is Nothing Then
                                sTmp = "[n/a]"
                            Else
                                sTmp = "[" & cSI.cDefaultGW.dGWgain.ToString(fmt) & "]"
                            End If
                        Else
                            sTmp = sGWgain.ToString(fmt)
                        End If
                    End If

                Case enumStandSpecies.GWselectionAge
                    If hideWhenDisabled = True AndAlso cTU.ePNC <> enumPNC._default Then
                        sTmp = ""
                    Else
                        ' The gain is resolved again only to decide hiding: a -2 gain whose
                        ' setting is 0 blanks the selection age even when an age was entered. A -1
                        ' age shows the curve default in brackets.
                        Dim sGWgain As Double = 0
                        If dGWgainAmt = -2 Then 'NULL  ie default value defined in Spcls.txt from GUI  - cSettingItems(enumSettings.GenWorthtGainDefault)
                            sGWgain = cSettingItems(enumSettings.GenWorthtGainDefault).dVal
                        Else
                            sGWgain = dGWgainAmt
                        End If
                        If hideWhenDisabled = True AndAlso sGWgain = 0 Then
                            sTmp = ""
                        ElseIf dGWselectionAge = -1 Then
                            'Obtain guidance for GUI
                            Dim cSI As modSINDEXbtc.clsSiteSpecies = cUserSINDEX
                            If cSI Is Nothing AndAlso cSpecVRI IsNot Nothing Then cSI = cSpecVRI.cSINDEX(cTU.cStand.eCalcCstInt)
                            If cSI Is Nothing OrElse cSI.cDefaultGW Is Nothing Then
                                sTmp = "[n/a]"
                            Else
                                sTmp = "[" & cSI.cDefaultGW.dGWselectionAge.ToString(fmt) & "]"
                            End If
                        Else
                            sTmp = dGWselectionAge.ToString(fmt)
                        End If
                    End If

                ' Same rules as the selection age, applied to the rotation age and its curve
                ' default.
                Case enumStandSpecies.GWrotationAge
                    If hideWhenDisabled = True AndAlso cTU.ePNC <> enumPNC._default Then
                        sTmp = ""
                    Else
                        Dim sGWgain As Double = 0
                        If dGWgainAmt = -2 Then 'NULL  ie default value defined in Spcls.txt from GUI  - cSettingItems(enumSettings.GenWorthtGainDefault)
                            sGWgain = cSettingItems(enumSettings.GenWorthtGainDefault).dVal
                        Else
                            sGWgain = dGWgainAmt
                        End If
                        If hideWhenDisabled = True AndAlso sGWgain = 0 Then
                            sTmp = ""
                        ElseIf dGWrotationAge = -1 Then
                            'Obtain guidance for GUI
                            Dim cSI As modSINDEXbtc.clsSiteSpecies = cUserSINDEX
                            If cSI Is Nothing AndAlso cSpecVRI IsNot Nothing Then cSI = cSpecVRI.cSINDEX(cTU.cStand.eCalcCstInt)
                            If cSI Is Nothing OrElse cSI.cDefaultGW Is Nothing Then
                                sTmp = "[n/a]"
                            Else
                                sTmp = "[" & cSI.cDefaultGW.dGWrotationAge.ToString(fmt) & "]"
                            End If
                        Else
                            sTmp = dGWrotationAge.ToString(fmt)
                        End If
                    End If

                Case enumStandSpecies.Util
                    ' The text is looked up in sUtiliz by the species' eUtil value.
                    sTmp = sUtiliz(eUtil)

                Case enumStandSpecies.FertResponsePerAbs
                    'fert response selection used to define FertResponsePerAbsUnit
                    Select Case eFertResponseType
                        Case enumResponseType.PercentVolume
                            sTmp = "P"
                        Case enumResponseType.AbsoluteVolume
                            sTmp = "A"
                        Case Else
                            sTmp = ""
                    End Select

                Case enumStandSpecies.FertResponsePerAbsUnit
                    'fert response selection used to define FertResponsePerAbsUnit
                    Select Case eFertResponseType
                        Case enumResponseType.PercentVolume
                            sTmp = "%"
                        Case enumResponseType.AbsoluteVolume
                            sTmp = "m³"
                        Case Else
                            sTmp = ""
                    End Select

                Case enumStandSpecies.FertResponseCode
                    ' Under Option Compare Text, an empty code shows "MOF"; otherwise the code is
                    ' trimmed.
                    If sFertRespCode = "" Then sTmp = "MOF" Else sTmp = sFertRespCode.Trim

                Case enumStandSpecies.fertResponse1
                    ' fertResponseN reads zero-based element N-1, so fertResponse3 reads element
                    ' 2; both response arrays need at least five elements.
                    sTmp = dFertResponse(1 - 1).ToString(fmt)

                Case enumStandSpecies.fertResponse2
                    sTmp = dFertResponse(2 - 1).ToString(fmt)

                Case enumStandSpecies.fertResponse3
                    sTmp = dFertResponse(3 - 1).ToString(fmt)

                Case enumStandSpecies.fertResponse4
                    sTmp = dFertResponse(4 - 1).ToString(fmt)

                Case enumStandSpecies.fertResponse5
                    sTmp = dFertResponse(5 - 1).ToString(fmt)

                Case enumStandSpecies.fertAdjResponse1
                    sTmp = dFertAdjResponse(1 - 1).ToString(fmt)

                Case enumStandSpecies.fertAdjResponse2
                    sTmp = dFertAdjResponse(2 - 1).ToString(fmt)

                Case enumStandSpecies.fertAdjResponse3
                    sTmp = dFertAdjResponse(3 - 1).ToString(fmt)

                Case enumStandSpecies.fertAdjResponse4
                    sTmp = dFertAdjResponse(4 - 1).ToString(fmt)

                Case enumStandSpecies.fertAdjResponse5
                    sTmp = dFertAdjResponse(5 - 1).ToString(fmt)

                Case Else 'all Tasses, Fert and Econ values
                    'If cSpecVRI = Nothing It will fail so get these out of the way first 
                    If cSpecVRI Is Nothing Then
                        sTmp = ""
                    Else
                        Select Case ID
                            Case enumStandSpecies.vriCode
                                sTmp = cSpecVRI.sCode
                            Case enumStandSpecies.vriName
                                sTmp = cSpecVRI.sName
                            Case enumStandSpecies.vriLatin
                                sTmp = cSpecVRI.sLatin
                            Case enumStandSpecies.vriCategory
                                sTmp = cSpecVRI.sCategory
                            Case enumStandSpecies.vriisCommon
                                ' The three Boolean flags are shown through BoolToYesNo.
                                sTmp = BoolToYesNo(cSpecVRI.isCommon)
                            Case enumStandSpecies.vriisDecid
                                sTmp = BoolToYesNo(cSpecVRI.isDeciduous)
                            Case enumStandSpecies.vriisNonCommercial
                                sTmp = BoolToYesNo(cSpecVRI.isNonCommercial)
                            Case enumStandSpecies.vrisTASSdb
                                ' These per-region lookups are all indexed by the stand's
                                ' eCalcCstInt.
                                sTmp = cSpecVRI.sTASSdb(cTU.cStand.eCalcCstInt)
                            Case enumStandSpecies.vricTASSdb
                                sTmp = cSpecVRI.cTASSdb(cTU.cStand.eCalcCstInt).sCode
                            Case enumStandSpecies.vrisSINDEX
                                sTmp = cSpecVRI.sSINDEX(cTU.cStand.eCalcCstInt)
                                'sSINDEX is mutually exclusive
                            Case enumStandSpecies.vricSINDEX
                                Dim cSI As modSINDEXbtc.clsSiteSpecies = cSpecVRI.cSINDEX(cTU.cStand.eCalcCstInt)
                                ' A missing site-index entry for this eCalcCstInt shows as "".
                                If cSI Is Nothing Then sTmp = "" Else sTmp = cSI.sCode
                            Case enumStandSpecies.vrieTmpUtiliz
                                ' The enum's ToString gives the member name, not its number.
                                sTmp = cSpecVRI.eTmpUtiliz(cTU.cStand.eCalcCstInt).ToString
                            Case Else
                                sTmp = ""
                        End Select
                    End If
            End Select

            Return sTmp
        End Function

    End Class

    Public Class clsReport
        ''' <summary>
        ''' Report containers start as zero-length arrays rather than Nothing, so GetUpperBound
        ''' returns -1 and For loops run zero times before they are filled.
        ''' </summary>
        Friend sHeader As String 'optional
        Friend cOutputReport As modOutput.clsOutputReport
        'stand properties - mSame BC values we also set up  clsData  class.
        Friend dataStand As clsData
        'variable columns data is stored in one of the variable arrays below
        Friend dataTU() As clsData = New clsData(-1) {}
        Friend dataConDec() As clsData = New clsData(-1) {}
        Friend dataSpecies() As clsData = New clsData(-1) {}
    End Class

    Public Class clsData
        ''' <summary>
        ''' Links one row of numbers to its species and treatment unit; the temp IDs default to -1
        ''' until assigned.
        ''' </summary>
        Friend cS As clsSpecies = Nothing
        Friend cTU As clsTreatmentUnit = Nothing
        Friend tmpSpID As Integer = -1 'store temp values here
        Friend tmpTUID As Integer = -1
        Friend tmpCDID As Integer = -1 'init as C=0 D=1

        ''' <summary>
        ''' Starts as an empty 0-by-0 table, not Nothing.
        ''' </summary>
        Friend data(,) As Double = New Double(-1, -1) {}
    End Class

    Public Class clsSpeciesAgeHtData
        ''' <summary>
        ''' Unlike clsData.data, these four tables start as Nothing until assigned.
        ''' </summary>
        Friend siteData(,) As Double
        Friend baseData(,) As Double
        Friend fullData(,) As Double
        Friend oafsData(,) As Double
        Friend isDecid As Boolean = False
        Friend isNonCommercial As Boolean = False
        Friend cS As clsSpecies = Nothing
        Friend cTU As clsTreatmentUnit = Nothing
        Friend tmpSpID As Integer = -1 'store temp values here
        Friend tmpTUID As Integer = -1
        Friend tmpCDID As Integer = -1 'init as C=0 D=1
    End Class

    Public Class clsAllField
        Friend cStandField As clsFieldType
        'set sHeader if different than sDescription
        Friend sHeader As String = ""
        ''' <summary>
        ''' An empty AltHeader falls back to the field's title, so StandField must not be Nothing in
        ''' that case.
        ''' </summary>
        Public Sub New(StandField As clsFieldType, Optional AltHeader As String = "")
            cStandField = StandField
            If AltHeader = "" Then sHeader = cStandField.sTitle Else sHeader = AltHeader
        End Sub
    End Class

    Public Class clsFieldType

        'NOTE: cOUT uses ID and selectedFields in dlgOUTFields
        Friend ID As Integer = -1
        Friend sTitle As String = ""
        Friend sUnits As String = ""
        Friend sFormat As String = ""
        Friend iWidth As Integer
        Friend eAlign As enTable.enumAlign = enTable.enumAlign.Centre

        Friend eFieldCategory As enumFieldCategory = enumFieldCategory.none

        Friend eFieldSect As enumFieldSect = enumFieldSect.Stand
        Friend eBTP As eBTPinput = eBTPinput.none
        Friend bReadOnly As Boolean = False

        ''' <summary>
        ''' Width defaults to 750 and alignment to notset; notset is resolved below, so the Centre
        ''' default on the field is always overwritten.
        ''' </summary>
        Public Sub New(FieldSect As enumFieldSect, FieldID As Integer, Title As String, BTP As eBTPinput,
                       Optional Units As String = "", Optional Format As String = "", Optional Width As Integer = 750,
                       Optional Alignment As enTable.enumAlign = enTable.enumAlign.notset, Optional CalculatedReadOnly As Boolean = False)
            ID = FieldID
            sTitle = Title
            sUnits = Units
            sFormat = Format
            iWidth = Width
            eFieldSect = FieldSect
            eAlign = Alignment
            bReadOnly = CalculatedReadOnly
            ' Stand fields Mapsheet to readonlyFileName (IDs 1–5) become Left and 1000 wide,
            ' overriding any passed Width; readonlyName (0) and readonlyRowNumber (6) do not. Any
            ' other notset column is Centre with an empty Format and Right otherwise, so a TU
            ' field formatted "0.0" is right aligned.
            If eAlign = enTable.enumAlign.notset Then
                If FieldSect = enumFieldSect.Stand Then
                    Select Case FieldID
                        Case enumStandFields.Mapsheet To enumStandFields.readonlyFileName
                            'these columns are all left aligned with extra width 
                            eAlign = enTable.enumAlign.Left
                            iWidth = 1000
                    End Select
                End If
                'use defaults if notset
                If eAlign = enTable.enumAlign.notset Then
                    'Right align all the numeric columns, centre if there are no format units(eg Year has no %, Util has no m3)
                    If Format = "" Then
                        eAlign = enTable.enumAlign.Centre
                    Else
                        eAlign = enTable.enumAlign.Right
                    End If
                End If
            End If
            ' The BTP input tag is stored unchanged.
            eBTP = BTP
        End Sub

    End Class 'cStandField

    ''' <summary>
    ''' maxUserValue and last reuse the values of effectiveness (2) and competitionAdjust5 (7),
    ''' which VB enums allow; max is 9.
    ''' </summary>
    Public Enum enumFertilization
        none = -1
        enabled = 0
        year = 1
        effectiveness = 2
        maxUserValue = 2
        competitionAdjust1 = 3
        competitionAdjust2 = 4
        competitionAdjust3 = 5
        competitionAdjust4 = 6
        competitionAdjust5 = 7
        last = 7
        max = 9
    End Enum

    ''' <summary>
    ''' Values are numbered automatically from 0.
    ''' </summary>
    Public Enum enumFieldCategory
        none
        outputOnly
        BasicInput
        SpeciesSpecfic
        Height
        StandSite
        AdvancedInput
    End Enum

    ''' <summary>
    ''' none is 0, so Stand is 1 and Fert is 6.
    ''' </summary>
    Public Enum enumFieldSect
        none = 0
        Stand
        Shape
        ProvSiteIndex
        TU
        Species
        Fert
    End Enum

    ''' <summary>
    ''' first and at share 0, and last equals yc (21), giving 22 codes in the same order as the si_
    ''' block of enumStandFields.
    ''' </summary>
    Public Enum enumInputSI
        none = -1
        first = 0 '1st at Stand is already used, At=0, Ba=1 (OrderID)
        at = 0
        ba = 1
        bg = 2
        bl = 3
        cw = 4
        dr = 5
        ep = 6
        fd = 7
        hm = 8
        hw = 9
        lt = 10
        lw = 11
        pa = 12
        pl = 13
        pw = 14
        py = 15
        sb = 16
        se = 17
        ss = 18
        sw = 19
        sx = 20
        yc = 21
        last = 21
    End Enum

    ''' <summary>
    ''' Location is 25, so si_first auto-numbers to 26, matching si_at = 26. Each si_ field is then
    ''' si_at plus its enumInputSI value: si_fd = 26 + 7 = 33 and si_yc = 47 = si_last.
    ''' </summary>
    Public Enum enumStandFields
        none = -1
        readonlyName = 0
        Mapsheet
        Polygon
        FeatureID
        OpeningID
        readonlyFileName
        readonlyRowNumber
        District
        Region
        Slope
        CstInt
        BEC
        BECsubzone
        BECvariant
        BECphase
        Projected_Year
        YearEstablished
        Age
        AreaHa
        SiteClass
        OAF1
        OAF2
        OAFarm
        OAFdsc
        OAFdsg
        Location
        si_first
        si_at = 26
        si_ba
        si_bg
        si_bl
        si_cw
        si_dr
        si_ep
        si_fd
        si_hm
        si_hw
        si_lt
        si_lw
        si_pa
        si_pl
        si_pw
        si_py
        si_sb
        si_se
        si_ss
        si_sw
        si_sx
        si_yc
        si_last = 47
        shp_Full_Label
        shp_Label_x
        shp_Label_y
        shp_Label_wd
        shp_Label_ht
        ''' <summary>
        ''' maxUserValue equals shp_Label_ht (52); the hidden calculated fields then run from 53 to
        ''' 60 (maxCalcValue).
        ''' </summary>
        maxUserValue = 52
        _calcSiteIndex 'hidden from GUI mUserInput
        _calcCstInt
        _ConifPercent
        _DecidPercent
        _NoComPercent
        _shp_centroid_X
        _shp_centroid_Y
        _shp_area
        maxCalcValue = 60
        'Section Start Markers
        SECTION_OAF = 100
        ''' <summary>
        ''' Fertilization markers are 10 apart, which leaves room for enumFertilization values up to
        ''' its max of 9. Treatment unit markers are 1000 apart, matching enumStandTreatmentUnit max
        ''' = 999.
        ''' </summary>
        SECTION_Fertilization1 = 500
        SECTION_Fertilization2 = 510
        SECTION_Fertilization3 = 520
        SECTION_Fertilization4 = 530
        SECTION_Fertilization5 = 540
        SECTION_TreatmentUnit1 = 1000
        SECTION_TreatmentUnit2 = 2000
        SECTION_TreatmentUnit3 = 3000
        SECTION_TreatmentUnit4 = 4000
        SECTION_TreatmentUnit5 = 5000
        'older names of the fields above
        Name = readonlyName
        FileName = readonlyFileName
        RowNumber = readonlyRowNumber
        InterVeg = CstInt
        IntactStandYear = Projected_Year
        HarvestYear = YearEstablished
        TotalAge = Age
        Area = AreaHa
        OAFarea = OAFarm
        OAFdecid = OAFdsc
        OAFdensity = OAFdsg
        SiteIndex1 = _calcSiteIndex
        calcCstInt = _calcCstInt
        calcConifPercent = _ConifPercent
        calcDecidPercent = _DecidPercent
        calcNoComPercent = _NoComPercent
        Full_Label = shp_Full_Label
        Label_X = shp_Label_x
        Label_Y = shp_Label_y
        Label_w = shp_Label_wd
        Label_h = shp_Label_ht
        CentroidX = _shp_centroid_X
        CentroidY = _shp_centroid_Y
        calcArea = _shp_area
        '--
        max = 5999
    End Enum

    ''' <summary>
    ''' Values are numbered automatically from 0.
    ''' </summary>
    Public Enum enumStandPart
        none = 0
        stand
        fertilization
        treatmentUnitPla 'plantation
        treatmentUnitNat 'natural
        speciesCon
        speciesDec
        msgwarning
        msgError
        msgTSR
    End Enum

    ''' <summary>
    ''' FertResponseCode is 13, so maxUserValue aliases it; the VRI values follow from 14 up to
    ''' FertResponsePerAbsUnit at 37, which equals last.
    ''' </summary>
    Public Enum enumStandSpecies
        none = -1
        'siTmp  tsv values
        SpeciesCode = 0
        Proportion
        RefStemsHa
        SiteIndex
        SiteHeight
        SiteTotalAge
        StockHeightCM
        GWgain
        GWselectionAge
        GWrotationAge
        Util
        PNC
        'User Defined Curves
        FertResponsePerAbs
        FertResponseCode
        maxUserValue = 13
        'VRI Values
        vriCode
        vriName
        vriLatin
        vriCategory
        vriisCommon
        vriisDecid
        vriisNonCommercial
        vrisTASSdb
        vricTASSdb
        vrisSINDEX
        vricSINDEX
        vrieTmpUtiliz
        dCalcStockHeight
        fertResponse1
        fertResponse2
        fertResponse3
        fertResponse4
        fertResponse5
        fertAdjResponse1
        fertAdjResponse2
        fertAdjResponse3
        fertAdjResponse4
        fertAdjResponse5
        FertResponsePerAbsUnit
        last = 37
        ''' <summary>
        ''' Both mode names alias FertResponsePerAbsUnit (37), so GetValue shows "%", "m³" or "" for
        ''' them.
        ''' </summary>
        fertResponseMode = FertResponsePerAbsUnit
        fertAdjResponseMode = FertResponsePerAbsUnit
    End Enum

    ''' <summary>
    ''' User fields run from Name (0) to ref_stems (10 = maxUserValue) and calculated ones from 11
    ''' to 16 (maxCalcValue). Species markers are 100 apart, above the enumStandSpecies last of 37.
    ''' </summary>
    Public Enum enumStandTreatmentUnit
        none = -1
        '01/13/11 tDelay replaced tAge - The age change eliminated some redundant code
        'siTmp tsv values
        Name = 0
        Proportion
        AreaHa
        StemsHaTotal
        dSiteIndex
        ePNC
        iDelay
        PCT
        PCTstemsHa
        ref_age
        ref_stems
        maxUserValue = 10
        'TU species composition
        'TU values
        _ConifPercent
        _DecidPercent
        _NoComPercent
        'Calculated, might be settable in future.
        _calcProportion
        _calcInitialStemsHa
        _EstimatedInitalStems
        maxCalcValue = 16
        'Section Start Markers
        SECTION_Species1 = 100
        SECTION_Species2 = 200
        SECTION_Species3 = 300
        SECTION_Species4 = 400
        SECTION_Species5 = 500
        SECTION_Species6 = 600
        SECTION_Species7 = 700
        'older names of the fields above
        Area = AreaHa
        InitDensity = StemsHaTotal
        SiteIndex = dSiteIndex
        PNC = ePNC
        RegenDelay = iDelay
        ConifPropn = PCT
        ''' <summary>
        ''' ConifPropn and PCTcalc both alias PCT, so all three names select the same column.
        ''' </summary>
        PCTcalc = PCT
        TrtDensity = PCTstemsHa
        RefAge = ref_age
        RefSPH = ref_stems
        calcConifPercent = _ConifPercent
        calcDecidPercent = _DecidPercent
        calcNoComPercent = _NoComPercent
        ''' <summary>
        ''' This marker sits after the aliases, but its explicit value keeps it in the 100-step
        ''' series.
        ''' </summary>
        SECTION_Species8 = 800
        max = 999
    End Enum

End Module
