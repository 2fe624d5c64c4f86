Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Math
Partial Module modStand

    '****************************************************************
    '*** Treatment_Unit Class                                     ***
    '****************************************************************
    '
    Partial Public Class clsTreatmentUnit

        'internal collection of values - should not be altered directly (use SetValue to update)


        ''' <summary>
        ''' Works out each counted species' share of the stand as a fraction of 1 and its stems per
        ''' hectare, then the unit's initial or reference stems per hectare. A species is counted
        ''' when its slot is filled, it is not excluded and its dCalcSiteIndex is not 0.
        ''' </summary>
        Friend Sub CalcSpeciesComposition(Optional UseStandInitializationStems As Boolean = False)
            '**********************************************************************
            '*** Calculate species proportion
            '***  This is called once, when the file is initially loaded and readied
            '**********************************************************************
            Dim dSumPercent100 As Double
            Dim dSumPercentStems As Double
            Dim c50 As Integer 'Number of species with stand initialization proportions set
            Dim cStemsHaSp As Integer 'Number of species with dProportionStemsHa set
            Dim cPercentSp As Integer 'Number of species with dProportionPercent set
            Dim cCalcPercentSp As Integer 'Number of species with both dSI > 0 and Percent < 0
            Dim cAnySp As Integer 'Number of species with dSI > 0
            Dim dSumCalcStemsHa As Double
            ' i holds the index of the first counted species with neither % nor stems/ha; -1 means
            ' none.
            Dim i As Integer = -1
            '
            'First tally up the number of species with a percent fraction and stems/ha set 
            'if so, adjust the conversion factor between percent and stems/ha so that
            'all of the percents add to 100 and all of the stems/ha add up to the reference
            For nsp = 0 To cSpecies.GetUpperBound(0)
                ' A dCalcSiteIndex of -1 (the default) is not 0, so a species is counted even
                ' before its site index has been calculated. Nothing slots and excluded species
                ' are skipped.
                If cSpecies(nsp) IsNot Nothing AndAlso cSpecies(nsp).dCalcSiteIndex <> 0 _
                    AndAlso Not cSpecies(nsp).bExcludeSpecies Then
                    cAnySp += 1
                    ' The branches are tested in order, so a stand initialization proportion
                    ' outranks stems/ha, and stems/ha outranks %.
                    If UseStandInitializationStems AndAlso cSpecies(nsp).dStandInitializationProportion > 0 Then
                        'identify if we have any stand initialization stems set
                        c50 += 1
                        If cSpecies(nsp).dProportionPercent = -1 Then
                            'keep a count of the 50% species that are calculated (i.e. so we can complain about
                            'missing species composition data)
                            cCalcPercentSp += 1
                            If i = -1 Then i = nsp
                        End If
                    ElseIf cSpecies(nsp).dProportionStemsHa > 0 Then
                        dSumPercentStems += cSpecies(nsp).dProportionStemsHa
                        cStemsHaSp += 1
                    ElseIf cSpecies(nsp).dProportionPercent >= 0 Then
                        dSumPercent100 += cSpecies(nsp).dProportionPercent
                        cPercentSp += 1
                    ElseIf cSpecies(nsp).dProportionPercent = -1 _
                        AndAlso cSpecies(nsp).dProportionStemsHa > 0 Then
                        dSumPercentStems += cSpecies(nsp).dProportionStemsHa
                        cStemsHaSp += 1
                    Else
                        'keep a count of the 50% species that are calculated (i.e. so we can complain about
                        'missing species composition data)
                        cCalcPercentSp += 1
                        If i = -1 Then i = nsp
                    End If
                End If
            Next
            dSumCalcStemsHa = 0
            ' This branch also runs when no species is counted at all, because both counts are
            ' then zero. With UseStandInitializationStems False, c50 stays 0, so that is the only
            ' way in. bNoSpeciesComp is left as it was on this branch.
            If c50 = cAnySp Then
                'if the stand has stand initialization stems set then use them for the stand composition
                For nsp = 0 To cSpecies.GetUpperBound(0)
                    If cSpecies(nsp) IsNot Nothing AndAlso Not cSpecies(nsp).bExcludeSpecies Then
                        cSpecies(nsp).dCalcProportionFactor100 = cSpecies(nsp).dStandInitializationProportion
                        cSpecies(nsp).dCalcProportionFactorSUM = cSpecies(nsp).dStandInitializationProportion
                        ' PrepStandInit sets the unit's dCalcInitialSPH just before it calls
                        ' this with a reference age, so the sum below is the stems given at the
                        ' reference age (-1 where none) that dCalcRefSPH takes further down.
                        cSpecies(nsp).dCalcStemsHa = cSpecies(nsp).cTU.dCalcInitialSPH * cSpecies(nsp).dStandInitializationProportion
                        dSumCalcStemsHa += cSpecies(nsp).dProportionStemsHa
                    End If
                Next
            Else
                'If we have no stems/ha set, and cPercentSp < cCalcPercent, then 
                'we probably have multiple 50% species
                'In this case, dSumPercent100 should be >50, and we need to make 2 passes
                If cStemsHaSp = 0 Then
                    'No species have stems/ha set
                    Dim dSumDenominator As Double = 100
                    Dim dSumNumerator As Double = dSumPercent100
                    ' With 60% and 20% given plus one blank species, the sum is 80, the numerator
                    ' becomes 100 and the blank one gets (100 - 80) / 100 = 0.2. With the same 80
                    ' and no blank species, factor100 gives 0.6 and 0.2 (a total of 0.8), while
                    ' factorSUM divides by 80 and totals 1.0. Sums of 70 and 50 set the
                    ' denominator to 120, giving 70/120 = 0.583 and 50/120 = 0.417.
                    If dSumPercent100 <> 100 Then
                        If dSumPercent100 < 100 Then
                            'Only < 100% so add remainder to first missing species, unless there are no missing species
                            If i <> -1 Then dSumNumerator = 100
                        ElseIf dSumPercent100 > 100 Then
                            'Only >100% so adjust the denominator to suit
                            dSumDenominator = dSumPercent100
                        End If
                    End If
                    For nsp = 0 To cSpecies.GetUpperBound(0)
                        If cSpecies(nsp) IsNot Nothing AndAlso Not cSpecies(nsp).bExcludeSpecies Then
                            ' Only the first blank species (i) takes the remainder. Any later
                            ' blank still has a % of -1 and falls to the zero branch. Setting
                            ' dSumPercent100 to 100 lets the completeness test below see a full
                            ' composition.
                            If nsp = i Then
                                'This is a missing species so put any remaining % into it
                                cSpecies(nsp).dCalcProportionFactor100 = (100 - dSumPercent100) / dSumDenominator
                                dSumPercent100 = 100
                                cSpecies(nsp).dCalcProportionFactorSUM = cSpecies(nsp).dCalcProportionFactor100
                            ElseIf cSpecies(nsp).dProportionPercent > 0 AndAlso cSpecies(nsp).dProportionPercent <= dSumDenominator Then
                                'This is a planted species so use its % for both ratios
                                cSpecies(nsp).dCalcProportionFactor100 = cSpecies(nsp).dProportionPercent / dSumDenominator
                                cSpecies(nsp).dCalcProportionFactorSUM = cSpecies(nsp).dProportionPercent / dSumNumerator
                            Else
                                'This species has a % but it isn't used in calculations
                                cSpecies(nsp).dCalcProportionFactor100 = 0
                                cSpecies(nsp).dCalcProportionFactorSUM = 0
                            End If
                            ' No species contributed stems/ha on this branch, so dSumPercentStems
                            ' is 0 and every dCalcStemsHa comes out 0. The stand total then comes
                            ' from a positive dRefStemsHa further down.
                            cSpecies(nsp).dCalcStemsHa = dSumPercentStems * cSpecies(nsp).dCalcProportionFactorSUM
                            dSumCalcStemsHa = dSumCalcStemsHa + cSpecies(nsp).dCalcStemsHa
                        End If
                    Next
                End If
                'if we haven't calculated all of the stem values because all of the
                'species have stem values set
                If cPercentSp = 0 AndAlso cStemsHaSp = cAnySp Then
                    For nsp = 0 To cSpecies.GetUpperBound(0)
                        If cSpecies(nsp) IsNot Nothing AndAlso Not cSpecies(nsp).bExcludeSpecies Then
                            cSpecies(nsp).dCalcProportionFactor100 = cSpecies(nsp).dProportionStemsHa / dSumPercentStems
                            cSpecies(nsp).dCalcProportionFactorSUM = cSpecies(nsp).dCalcProportionFactor100
                            cSpecies(nsp).dCalcStemsHa = cSpecies(nsp).dProportionStemsHa
                            dSumCalcStemsHa = dSumCalcStemsHa + cSpecies(nsp).dCalcStemsHa
                        End If
                    Next
                End If
                ' This is set only on the non-initialization branch. A positive reference stems/ha
                ' below can clear it again.
                If dSumPercent100 > 0 And dSumCalcStemsHa > 0 Then
                    bNoSpeciesComp = True
                Else
                    bNoSpeciesComp = False
                End If
            End If
            ' A non-positive reference age is normalized to 0, and a non-positive reference
            ' stems/ha to -1, the marker GetValue shows as a bracketed calculated figure. Without
            ' a reference age, the initial stems/ha is the given reference stems, or else the sum
            ' of calculated species stems.
            If iRefAge <= 0 Then
                iRefAge = 0
                If dRefStemsHa <= 0 Then
                    dRefStemsHa = -1
                    dCalcInitialSPH = dSumCalcStemsHa
                Else
                    dCalcInitialSPH = dRefStemsHa
                    If dSumPercent100 > 0 And dRefStemsHa > 0 Then
                        bNoSpeciesComp = False
                    End If
                End If
            Else
                ' With a reference age, the sum of species stems takes priority over the given
                ' reference stems/ha, and dCalcInitialSPH is left unchanged.
                If dSumCalcStemsHa > 0 Then
                    dCalcRefSPH = dSumCalcStemsHa
                ElseIf dRefStemsHa <= 0 Then
                    dCalcRefSPH = dSumCalcStemsHa
                Else
                    dCalcRefSPH = dRefStemsHa
                    If dSumPercent100 > 0 And dRefStemsHa > 0 Then
                        bNoSpeciesComp = False
                    End If
                End If
            End If
            ' This is cleared last so the composition is not recomputed until a change sets the
            ' flag again.
            bReCalcSpeciesComp = False
        End Sub

        ''' <summary>
        ''' Retrieve the current raw value for a given field id - in raw format from the original .btr file
        ''' </summary>
        ''' <param name="ID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function GetValueRaw(ID As Integer) As String
            ' IDs 100 and up address species. ID 205 gives index 1, the second species, and the
            ' field number passed on is ID less eFieldSpecies(index). That slot must hold a
            ' species. ID must not be negative, since sRawValues(-1) throws.
            If ID >= 100 Then
                'ID >= 100 implies a species specific record - passback the specific information
                Dim index As Integer = (ID \ 100) - 1
                If index > cSpecies.GetUpperBound(0) Then
                    Return ""
                Else
                    Return cSpecies(index).GetValueRaw(ID - eFieldSpecies(index))
                End If
            ElseIf ID > 10 Then
                Return ""
            Else
                Return sRawValues(ID)
            End If
        End Function


        ''' <summary>
        ''' Fetch the name of a Treatment_Unit field for a given field id
        ''' </summary>
        ''' <param name="ID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function GetName(ID As Integer) As String
            If ID >= 100 Then
                'ID >= 100 implies a species specific record - passback the specific information
                Dim index As Integer = (ID \ 100) - 1
                ' A species field in the 200s is labelled "SP2 - " followed by the species field
                ' name. This reads eFieldSpecies but not cSpecies.
                Return "SP" & (index + 1).ToString & " - " & clsSpecies.GetName(ID - eFieldSpecies(index))
            Else
                ' ID 2, 11 to 13 and anything above 15 have no name and return "".
                Select Case ID
                    Case 0
                        Return "Name"
                    Case 15
                        Return "calcInitialStemsHa"
                    Case 14
                        Return "calcProportion"
                    Case 1
                        Return "Proportion"
                    Case 3
                        Return "StemsHa"
                    Case 7
                        Return "PCT"
                    Case 8
                        Return "PCTstemsHa"
                    Case 4
                        Return "SiteIndex"
                    Case 9
                        Return "ReferenceAge"
                    Case 10
                        Return "ReferenceStemsHa"
                    Case 5
                        Return "PNC"
                    Case 6
                        Return "Delay"
                    Case Else
                        Return ""
                End Select
            End If
        End Function

        ''' <summary>
        ''' Retrieve the current value for a given field id - in formatted text
        ''' </summary>
        ''' <param name="ID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function GetValue(ID As Integer, Optional fmt As String = "",
                                 Optional ShowCalculated As Boolean = False) As String
            If ID >= 100 Then
                'ID >= 100 implies a species specific record - passback the specific information
                Dim index As Integer = (ID \ 100) - 1
                If index > cSpecies.GetUpperBound(0) Then
                    Return ""
                Else
                    ' Species fields always get an empty format and ShowCalculated True, whatever
                    ' the caller passed.
                    Return cSpecies(index).GetValue(ID - eFieldSpecies(index), "", True)
                End If
            Else
                Select Case ID
                    Case 0
                        Return ToString()
                    Case 15
                        Return dCalcInitialSPH.ToString(fmt)
                    Case 14
                        ' dCalcProportion100 is a fraction of 1, so 0.25 shows as 25.
                        Return (dCalcProportion100 * 100).ToString(fmt)
                    Case 1
                        'SPECIES COMPOSITION
                        If fmt = "" Then fmt = "0" 'force output without decimal place
                        ' -1 marks a % left blank. Square brackets mark a calculated figure
                        ' throughout this method.
                        If dProportionPercent = -1 Then
                            'blank proportioned species - return calculated proportion
                            Return "[" & (dCalcProportion100 * 100).ToString(fmt) & "]"
                        Else
                            Return dProportionPercent.ToString(fmt)
                        End If
                    Case 3
                        'STEMS/HA
                        If dRefStemsHa = -1 Then
                            If iRefAge > 0 Then
                                Return "[" & dCalcRefSPH.ToString(fmt) & "]"
                            Else
                                Return "[" & dCalcInitialSPH.ToString(fmt) & "]"
                            End If
                        Else
                            Return dRefStemsHa.ToString(fmt)
                        End If
                    Case 7
                        'PCT flags
                        Return BoolToYesNo(bPCT)
                    Case 8
                        If bPCT Then
                            Return dPCTstemsHa.ToString(fmt)
                        Else
                            Return ""
                        End If
                    Case 4
                        'SITE INDEX
                        If bReCalcSiteIndex Then CalcSpeciesSI()
                        If cReferenceSpecies Is Nothing Then
                            Return ""
                        Else
                            ' Input and calculated 18 with an adjusted 20 shows "18 [-> 20]". A
                            ' calculated 18 that differs from the input shows "[18 -> 20]", or
                            ' "[18]" with no adjustment.
                            If cReferenceSpecies.dCalcSiteIndex = cReferenceSpecies.dInputSiteIndex Then
                                'input = calc = adjusted
                                If cReferenceSpecies.dAdjustedSiteIndex <> cReferenceSpecies.dCalcSiteIndex Then
                                    Return cReferenceSpecies.dCalcSiteIndex.ToString & " [-> " & cReferenceSpecies.dAdjustedSiteIndex.ToString & "]"
                                Else
                                    Return cReferenceSpecies.dCalcSiteIndex.ToString
                                End If
                            Else
                                If cReferenceSpecies.dAdjustedSiteIndex <> cReferenceSpecies.dCalcSiteIndex Then
                                    Return "[" & cReferenceSpecies.dCalcSiteIndex.ToString & " -> " & cReferenceSpecies.dAdjustedSiteIndex.ToString & "]"
                                Else
                                    Return "[" & cReferenceSpecies.dCalcSiteIndex.ToString & "]"
                                End If
                            End If
                        End If
                    Case 9
                        ' 0 means no reference age and shows blank.
                        If iRefAge > 0 Then Return iRefAge.ToString(fmt) Else Return ""
                    Case 10
                        If dRefStemsHa > 0 Then
                            Return dRefStemsHa.ToString(fmt)
                        Else
                            Return ""
                        End If
                    Case 5
                        ' fmt "desc" asks for the PNC description instead of its code.
                        If fmt = "desc" Then
                            Return sPNCdesc(ePNC)
                        Else
                            Return sPNC(ePNC)
                        End If
                    Case 6
                        'REFERENCE age supported by the stand initialization spacer period
                        If iDelay = -1 Then
                            '-1 implies that the delay is to be calculated based upon the tree height/species/SI
                            'however if the value is not set here then its either the system defaults
                            'for planted or above treeline
                            Select Case ePNC
                                ' A delay of -1 shows the default from cSettingItems(enumSettings.PlantDelayDefault) for
                                ' _default PNC, and from cSettingItems(enumSettings.NaturalDelayDefault) for any other PNC.
                                Case enumPNC._default
                                    Return "[" & cSettingItems(enumSettings.PlantDelayDefault).iVal.ToString(fmt) & "]"
                                Case Else
                                    Return "[" & cSettingItems(enumSettings.NaturalDelayDefault).iVal.ToString(fmt) & "]"
                            End Select
                        Else
                            Return iDelay.ToString(fmt)
                        End If
                    Case Else
                        Return ""
                End Select
            End If
        End Function

        ''' <summary>
        ''' Set a listed field within the block file
        ''' </summary>
        ''' <param name="ID"></param>
        ''' <param name="sValue"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function SetValue(ID As Integer, sValue As String) As Boolean
            If ID >= 100 Then
                'ID >= 100 implies a species specific record - set the relevant value in the relevant species
                Dim index As Integer = (ID \ 100) - 1
                ' An ID past the end grows the array, and ReDim Preserve leaves any skipped slots
                ' Nothing, which is why every loop over cSpecies tests for Nothing. cSpecies must
                ' already be an array, since GetUpperBound on Nothing throws. The new species gets
                ' cTU so it can read unit values such as dCalcInitialSPH.
                If index > cSpecies.GetUpperBound(0) Then
                    ReDim Preserve cSpecies(index)
                End If
                If cSpecies(index) Is Nothing Then
                    cSpecies(index) = New clsSpecies()
                    cSpecies(index).cTU = Me
                End If
                Return cSpecies(index).SetValue(ID - eFieldSpecies(index), sValue)
            Else
                'its one of our fields
                '
                sValue = sValue.Trim
                ' The raw text is logged and iBTCchanges counted before parsing. A new text that
                ' parses to the same value is therefore counted but returns False, while identical
                ' text (case-sensitive, after trimming) returns False at once. IDs above 10 skip
                ' the log. sRawValues must already hold indices 0 to 10.
                If ID <= 10 Then 'we only keep a log of values up to Ref_Stems/Ha
                    If String.Compare(Me.sRawValues(ID), sValue, False) = 0 Then
                        Return False
                    Else
                        Me.sRawValues(ID) = sValue
                        iBTCchanges += 1
                    End If
                End If
                Select Case ID
                    Case 0
                        'NAME
                        If String.Compare(sName, sValue, False) <> 0 Then
                            sName = sValue
                            Return True
                        End If
                    Case 1
                        'SPECIES COMPOSITION
                        Dim dSpCompPCT As Double = toDouble(sValue, 0, 100, -1, -1)
                        If dSpCompPCT <> Me.dProportionPercent Then
                            Me.dProportionPercent = dSpCompPCT
                            'mark the stand as updated
                            Return True
                        End If
                    Case 2
                        'AREA
                        Dim dArea As Double = toDouble(sValue, 0, 1000000, -1, -1)
                        If dArea <> Me.dAreaHa Then
                            Me.dAreaHa = dArea
                            'mark the stand as updated
                            Return True
                        End If
                    ' Fields 3 and 10 both write dRefStemsHa, so whichever is set last wins. Field
                    ' 3's range starts at 1 and field 10's at 0.
                    Case 3
                        'REFERENCE STEMSpHA
                        Dim dStems As Double = toDouble(sValue, 1, 250000, -1, -1)
                        If dStems <> Me.dRefStemsHa Then
                            Me.dRefStemsHa = dStems
                            'mark the stand as updated
                            Return True
                        End If
                    Case 4
                        'SITE_INDEX
                        Dim iSI As Double = toDouble(sValue, 1, 99, -1, -1)
                        If iSI <> dSiteIndex Then
                            dSiteIndex = iSI
                            'mark the stand as updated
                            Return True
                        End If
                    Case 5
                        'PNC
                        Dim PNC As enumPNC = getPNC(sValue)
                        If PNC <> ePNC Then
                            ePNC = PNC
                            'mark the stand as updated
                            Return True
                        End If
                    Case 6
                        'REFERENCE age maintained by the stand initialization spacer period (post planting)
                        Dim iDelay As Integer
                        iDelay = toInteger(sValue, cSettingItems(enumSettings.DelayMin).iVal, cSettingItems(enumSettings.DelayMax).iVal, -1, -1)
                        If iDelay <> Me.iDelay Then
                            Me.iDelay = iDelay
                            'mark the stand as updated
                            Return True
                        End If
                    Case 7
                        'PCT flags
                        Dim value As Boolean = True 'default flag setting
                        ' Any text not in this list, not only yes-like text, turns PCT on; blank
                        ' turns it off.
                        Select Case sValue.ToUpper
                            Case "", "N", "NO", "F", "FALSE", "0", "-", "--"
                                value = False
                        End Select
                        If bPCT <> value Then
                            bPCT = value
                            'mark the stand as updated
                            Return True
                        End If
                    Case 8
                        'PCTstemsHa
                        Dim dValue As Double
                        dValue = toDouble(sValue, 0, 2400, 0, 0)
                        If dValue <> dPCTstemsHa Then
                            dPCTstemsHa = dValue
                            'mark the stand as updated
                            Return True
                        End If
                    Case 9
                        'REFERENCE Stand Age
                        Dim iValue As Integer
                        iValue = toInteger(sValue, 0, 200, -1, -1)
                        If iValue <> Me.iRefAge Then
                            Me.iRefAge = iValue
                            'mark the stand as updated
                            Return True
                        End If
                    Case 10
                        'REFERENCE STEMS ha
                        Dim dStems As Double = toDouble(sValue, 0, 250000, -1, -1)
                        If dStems <> Me.dRefStemsHa Then
                            Me.dRefStemsHa = dStems
                            'mark the stand as updated
                            Return True
                        End If
                        '
                    Case Else
                        Return False 'unrecognized values are ignored from the user
                End Select
            End If
            Return False
        End Function

    End Class

    '****************************************************************
    '*** clsAddItem treeview 'tag' class definition               ***
    '****************************************************************
    '
    Public Class clsAddItem

        Friend cParent As Object
        Friend eParentType As enumStandPart
        Friend eTypeToAdd As enumStandPart

        Public Sub New(Parent As Object, ParentType As enumStandPart, TypeToAdd As enumStandPart)
            cParent = Parent
            eParentType = ParentType
            eTypeToAdd = TypeToAdd
        End Sub

    End Class

    '****************************************************************
    '*** clsSpecies class definition                              ***
    '****************************************************************
    '
    Partial Public Class clsSpecies

        '
        'internal collection of values - should not be altered directly (use SetValue/bSetValue to update)
        Friend sRawValues(13) As String
        ''' <summary>
        ''' Excluded species are skipped by every loop in CalcSpeciesComposition.
        ''' </summary>
        Friend bExcludeSpecies As Boolean = False
        '
        'a class local error collection object
        Friend err As New clsErrors
        ''' <summary>
        ''' clsTreatmentUnit.SetValue sets this back-reference when it creates the species slot. It
        ''' is read when computing stand initialization stems.
        ''' </summary>
        Friend cTU As clsTreatmentUnit
        '
        ''' <summary>
        ''' The species code - we retain all species codes from a block file as text
        ''' </summary>
        Friend sSpeciesCode As String = "" 'species code value
        Friend cHeightCurveOverride As String = "" 'height curve override from the species
        Friend cVolumeCurveOverride As String = "" 'volume curve override from the species
        '
        ''' <summary>
        ''' Pointer to the VRI values associated with the selected Species text
        ''' </summary>
        Friend cSpecVRI As clsSpeciesVRI = Nothing
        ''' <summary>
        ''' Pointer to the User TASS prototype species database
        ''' </summary>
        Friend cUserTASSdb As clsTASSspecies = Nothing
        ''' <summary>
        ''' Pointer to the User SINDEX site-index translator for a selected species 
        ''' </summary>
        Friend cUserSINDEX As clsSiteSpecies = Nothing
        ''' <summary>
        ''' Pointer to the User SINDEX curve for a selected species
        ''' </summary>
        Friend cUserCurve As clsCurve = Nothing
        ''' <summary>
        ''' Proportion of the stand initialization stems to be assigned to this (planted) species
        ''' </summary>
        ''' <remarks></remarks>
        Friend dStandInitializationProportion As Double = -1

        ''' <summary>
        ''' The (default) species proportion - by % value
        ''' </summary>
        Friend dProportionPercent As Double = -1
        ''' <summary>
        ''' The (base) species proportion - by StemsHa value
        ''' </summary>
        Friend dProportionStemsHa As Double = -1
        '
        ''' <summary>
        ''' The calculated fraction of the 100% species proportion - defined by this species as a ratio of 1.0
        ''' </summary>
        Friend dCalcProportionFactor100 As Double = 0
        ''' <summary>
        ''' The calculated fraction of the sum of all species proportions - defined by this species as a ratio of 1.0
        ''' </summary>
        Friend dCalcProportionFactorSUM As Double = 0
        ''' <summary>
        ''' The calculated number of stems/ha of this species - derived from the relevant proportion fraction in the TU
        ''' </summary>
        Friend dCalcStemsHa As Double = 0
        Friend dCalcInitialSPH As Double = 0
        '
        ''' <summary>
        ''' The site index specified for this species in the input text (if any)
        ''' </summary>
        Friend dInputSiteIndex As Double = -1
        ''' <summary>
        ''' The site height specified for this species in the input text (if any)
        ''' </summary>
        Friend dInputSiteHeight As Double = -1
        ''' <summary>
        ''' The total site age specified for this species in the input text (if any)
        ''' </summary>
        Friend dInputSiteTotalAge As Double = -1

        ''' <summary>
        ''' The adjusted site index for this species
        ''' </summary>
        ''' <remarks>
        ''' The adjusted SI may either be the uncorrected SI if no differences
        ''' exist between this species and the reference species
        ''' Otherwise, if a reference species is in use and differences between
        ''' this and the reference species are found, then an adjustment can be applied
        ''' </remarks>
        Friend dAdjustedSiteIndex As Double = -1
        Friend dCalcSiteIndex As Double = -1
        ''' <summary>
        ''' (-1) makes an empty array rather than Nothing, so GetUpperBound gives -1 and loops over
        ''' it run zero times.
        ''' </summary>
        Friend sSiteIndexAdjustmentMsg(-1) As String
        '
        ''' <summary>
        ''' The Site Index used to determine subsequent species growth
        ''' </summary>
        ''' <remarks>
        ''' This value takes a copy of eSIuncorrected unless a differing reference species is set
        ''' OR if this species is the reference then SI can be modified to reflect the 
        ''' user specified PNC site index change
        ''' </remarks>
        Friend eSImode As enumSImode = enumSImode.automatic

        ''' <summary>
        ''' Its the species to be used as the growth reference target
        ''' </summary>
        ''' <remarks></remarks>
        Friend eCalcSImode As enumSImode = enumSImode.automatic

        ''' <summary>
        ''' Calculated repression phase site index
        ''' </summary>
        ''' <remarks></remarks>
        Friend bCalcRepression As Boolean = False
        Friend dCalcSIrepression As Double = -1

        ''' <summary>
        ''' Not set unless code GW or we have a selected PSP to use for planting stock
        ''' </summary>
        ''' <remarks></remarks>
        Friend dCalcStockHeightCM As Double = 0
        Friend dCalcStockAge As Double = 0
        Friend dCalcY2BH As Double = 0

        ''' <summary>
        ''' scale and flag a species specific index to the dSI_Est value
        ''' </summary>
        ''' <remarks></remarks>
        Friend isCalcReferenceSpecies As Boolean = False

        Friend dStockHeightCM As Double = -1
        '
        '----- Greenhouse Seedlings
        '
        Friend dGWgainAmt As Double = -2 'if > -2 then user provided override for default GW gain function
        Friend dGWselectionAge As Double = -1 'if <> -1 then user provided override for GW selection age
        Friend dGWrotationAge As Double = -1 'if <> -1 then user provided override for GW rotation age
        '
        Friend dGW_EstSiteIndex As Double = -1
        '
        ''' <summary>
        ''' Gain values estimated for the given GW rotation age/SI and GW gain values
        ''' used to populate the HD column (heights)
        ''' </summary>
        ''' <remarks></remarks>
        Friend dGW_CalcGainAtRotationAge As Double = -1
        Friend dGW_PreGWHeightAtRotationAge As Double = -1
        Friend dGW_GWHeightAtRotationAge As Double = -1
        '
        Friend iGW_PreGWrow As Integer 'identifies the preGW offset height row index in the child species 
        Friend iGW_GWrow As Integer 'identifies the postGW offset row index in the child species (plant GW delayed row)
        Friend dGW_PreGWoffset As Double
        Friend dGW_GWoffset As Double '
        '----- Fertilization
        '
        Friend sFertRespCode As String = "" 'alphanumeric code for named entry in the Fertilization response file with data values
        Friend eFertResponseType As enumResponseType = enumResponseType.PercentVolume
        Friend cFertResp As clsFertilizationResponse = Nothing
        Friend dFertResponse(4) As Double
        Friend dFertAdjResponse(4) As Double
        Friend dFert_EstSiteIndex As Double = -1 'the site index value to be used for fertilization lookups

        ''' <summary>
        ''' The power-wood scenario set for this species
        ''' </summary>
        ''' <remarks></remarks>
        Friend eUtil As enumUtiliz = enumUtiliz.Utiliz125
        Friend sOAFdetails As String = ""
        Friend _ConifPercent As Double = 0
        Friend _DecidPercent As Double = 0
        Friend _NoComPercent As Double = 0
        Friend _delay As Double
        Friend _PCTgrossStemsRemoved As Double

        Friend _PCTstemsRemoved As Double

        Friend _PCTheight As Double
        Friend _PCTage As Double
        '
        Public Sub New()
            'initialize any text fields to "" (leaving then unset will cause runtime problems)
        End Sub

        ''' <summary>
        ''' MemberwiseClone copies fields one level deep. err, cTU, the lookup links, dFertResponse,
        ''' dFertAdjResponse and sSiteIndexAdjustmentMsg still refer to the same objects as the
        ''' source.
        ''' </summary>
        Public Function DeepCopy() As clsSpecies
            Dim c As clsSpecies
            c = MemberwiseClone()
            c.sSpeciesCode = (String.Copy(sSpeciesCode))
            ' A fresh array is needed, otherwise both copies would share one raw log and a
            ' SetValue on either would change the other. Nothing entries stay Nothing, since
            ' String.Copy throws on Nothing.
            ReDim c.sRawValues(sRawValues.GetUpperBound(0))
            For i = 0 To sRawValues.GetUpperBound(0)
                If sRawValues(i) IsNot Nothing Then
                    c.sRawValues(i) = (String.Copy(sRawValues(i)))
                End If
            Next
            Return c
        End Function

        Public Shared Function GetName(ID As Integer) As String
            Select Case ID
                Case 0
                    Return "Code"
                Case 1
                    Return "Proportion"
                Case 2
                    Return "StemsHa"
                Case 3
                    Return "SiteIndex"
                Case 5
                    Return "SiteTotalAge"
                Case 4
                    Return "SiteHeight"
                Case 6
                    Return "StockHeight"
                Case 7
                    Return "GWgain"
                Case 8
                    Return "GWselectionAge"
                Case 9
                    Return "GWrotationAge"
                Case 10
                    Return "Util"
                Case 12
                    Return "FertResponseType"
                Case 37
                    Return "FertResponsePerAbsUnit"
                Case 13
                    Return "FertRespCode"
                Case 27
                    Return "FertResponse1"
                Case 28
                    Return "FertResponse2"
                Case 29
                    Return "FertResponse3"
                Case 30
                    Return "FertResponse4"
                Case 31
                    Return "FertResponse5"
                Case 32
                    Return "FertAdjResponse1"
                Case 33
                    Return "FertAdjResponse2"
                Case 34
                    Return "FertAdjResponse3"
                Case 35
                    Return "FertAdjResponse4"
                Case 36
                    Return "FertAdjResponse5"
                Case 14
                    Return "vriCode" 'VRI Code (eg. At)
                Case 15
                    Return "vriName" 'VRI Name (e.g. Alpine Fir)
                Case 16
                    Return "vriLatin" 'VRI Latin name (e.g. Abies lasiocarpa)
                Case 17
                    Return "vriCategory" 'VRI Category (e.g. Fir, Spruce, Pine, etc.)
                Case 18
                    Return "vriIsCommon" 'VRI Boolean yes/no for a common planted species
                Case 19
                    Return "vriIsDecid" 'VRI Boolean yes/no for a Deciduous species
                Case 20
                    Return "vriIsNonCommercial" 'VRI Boolean yes/no for a Non Commercial species
                Case Else
                    Return ""
            End Select
        End Function

        ''' <summary>
        ''' Fields 0 and 12 still call methods on sValue, so they need a non-Nothing value.
        ''' </summary>
        Friend Function SetValue(ID As Integer, sValue As String) As Boolean
            If sValue IsNot Nothing Then sValue = sValue.Trim
            ' This follows the same raw-log rule as the unit's SetValue, for IDs 0 to 13. Field 11
            ' is logged and counted, then ignored by Case Else.
            If ID <= 13 Then 'we only keep a log of values up to Ref_Stems/Ha
                If String.Compare(Me.sRawValues(ID), sValue, False) = 0 Then
                    Return False
                Else
                    Me.sRawValues(ID) = sValue
                    iBTCchanges += 1
                End If
            End If
            Select Case ID
                Case 0 'Species code
                    ' This handles the "code:suffix" form. All four lookups are cleared first so
                    ' that no stale link survives. The suffix is looked at only when s(0) matches a
                    ' cTASSspecies code (case ignored), because cUserTASSdb is read when the stored
                    ' code is built.
                    If sValue.Contains(":") Then
                        Dim s() As String = sValue.Split(":")
                        Me.cSpecVRI = Nothing
                        Me.cUserTASSdb = Nothing
                        Me.cUserSINDEX = Nothing
                        Me.cUserCurve = Nothing
                        For Each item In cTASSspecies
                            If String.Compare(item.sCode, s(0).Trim, True) = 0 Then
                                Me.cUserTASSdb = item
                                Me.sSpeciesCode = Me.cUserTASSdb.sCode & ":"
                                Exit For
                            End If
                        Next
                        If s.GetUpperBound(0) >= 1 AndAlso Me.cUserTASSdb IsNot Nothing Then
                            'look for a specified sindex processor
                            s(1) = s(1).Trim
                            If s(1).Trim <> "" Then
                                Dim idx As Integer = -1
                                ' A numeric suffix is taken as an index into cCurves before any
                                ' site species name is tried, so a site species whose code is all
                                ' digits cannot be picked by name.
                                If Int32.TryParse(s(1), idx) Then
                                    ' An index out of range or pointing at an empty slot ends with
                                    ' False, with the earlier links already cleared.
                                    If idx < 0 OrElse idx > cCurves.GetUpperBound(0) OrElse cCurves(idx) Is Nothing Then
                                        Exit Select
                                    End If
                                    Me.cUserSINDEX = cCurves(idx).cSiteSpecies
                                    Me.cUserCurve = cCurves(idx)
                                    Me.sSpeciesCode = Me.cUserTASSdb.sCode & ":" & idx.ToString("0")
                                    ' The raw log is rewritten with the normalized code, so
                                    ' entering the same code again compares equal and returns
                                    ' False.
                                    Me.sRawValues(ID) = Me.sSpeciesCode
                                    Return True
                                End If
                                For Each item In cSiteSpecies
                                    If String.Compare(item.sCode, s(1), True) = 0 Then
                                        Me.cUserSINDEX = item
                                        Me.cUserCurve = Nothing
                                        '
                                        Me.sSpeciesCode = Me.cUserTASSdb.sCode & ":" & Me.cUserSINDEX.sCode
                                        Me.sRawValues(ID) = Me.sSpeciesCode
                                        '
                                        Return True
                                    End If
                                Next
                            End If
                        End If
                    Else
                        ' A lookup runs only when the code differs, ignoring case, from the
                        ' current VRI entry. sSpeciesCode is cleared first, so an unknown code
                        ' leaves it "" and cSpecVRI Nothing, and returns False.
                        If (Me.cSpecVRI Is Nothing OrElse
                                String.Compare(Me.cSpecVRI.sCode, sValue, True) <> 0) Then
                            Me.sSpeciesCode = ""
                            Me.cSpecVRI = modVRI.GetSpeciesVRI(sValue)
                            If Me.cSpecVRI IsNot Nothing Then
                                Me.sSpeciesCode = Me.cSpecVRI.sCode
                                Me.sRawValues(ID) = Me.sSpeciesCode
                                Return True
                            End If
                        End If
                    End If
                Case 1 'species proportion as a percentage
                    Dim dProp As Double = toDouble(sValue, 0, 100, -1, -1)
                    If dProp <> Me.dProportionPercent Then
                        Me.dProportionPercent = dProp
                        Return True
                    End If
                    'End of proportion value checking
                Case 2 'species proportion as stems/ha
                    Dim dStems As Double = toDouble(sValue, 1, 250000, -1, -1)
                    If dStems <> Me.dProportionStemsHa Then
                        Me.dProportionStemsHa = dStems
                        Return True
                    End If
                Case 3 'site index
                    Dim dIndex As Double = toDouble(sValue, 0, 99, -1, -1)
                    If dIndex <> Me.dInputSiteIndex Then
                        Me.dInputSiteIndex = dIndex
                        Return True
                    End If
                Case 4 'site height
                    Dim dSiteHt As Double = toDouble(sValue, 0, 99, -1, -1)
                    If dSiteHt <> Me.dInputSiteHeight Then
                        Me.dInputSiteHeight = dSiteHt
                        Return True
                    End If
                Case 5 'total site age
                    Dim dSiteTotalAge As Double = toDouble(sValue, 0, 99, -1, -1)
                    If dSiteTotalAge <> Me.dInputSiteTotalAge Then
                        Me.dInputSiteTotalAge = dSiteTotalAge
                        Return True
                    End If
                Case 6 'stock height in classic cm
                    Dim dHT As Double = toDouble(sValue,
                                         cSettingItems(enumSettings.StockHeightcmMin).iVal,
                                        cSettingItems(enumSettings.StockHeightcmMax).iVal, -1, -1)
                    If dHT <> Me.dStockHeightCM Then
                        Me.dStockHeightCM = dHT
                        Return True
                    End If
                Case 7 'greenhouse gain amount
                    Dim dGain As Double = -2 'default for not set
                    If sValue IsNot Nothing AndAlso sValue.Trim <> "" Then
                        If Double.TryParse(sValue, dGain) Then
                            ' Cases are tried in order. -2 and 0 are kept as typed, any other
                            ' negative becomes -1, and a positive entry is held between
                            ' cSettingItems(enumSettings.GenWorthtGainMin) and cSettingItems(enumSettings.GenWorthtGainMax). Blank text leaves -2.
                            Select Case dGain
                                Case -2, 0 'special cases as defaults
                                Case Is < 0 'other negative values are set to -1
                                    dGain = -1
                                Case Is < cSettingItems(enumSettings.GenWorthtGainMin).iVal
                                    dGain = cSettingItems(enumSettings.GenWorthtGainMin).iVal
                                Case Is > cSettingItems(enumSettings.GenWorthtGainMax).iVal
                                    dGain = cSettingItems(enumSettings.GenWorthtGainMax).iVal
                            End Select
                        Else
                            dGain = -1
                        End If
                    End If
                    If dGain <> Me.dGWgainAmt Then
                        Me.dGWgainAmt = dGain
                        Return True
                    End If
                Case 8 'greenhouse selection age
                    Dim dAge As Double = toDouble(sValue,
                                   cSettingItems(enumSettings.GenWorthtSelectionAgeMin).iVal,
                                  cSettingItems(enumSettings.GenWorthtSelectionAgeMax).iVal, -1, -1)
                    If dAge <> Me.dGWselectionAge Then
                        Me.dGWselectionAge = dAge
                        Return True
                    End If
                Case 9 'greenhouse rotation age
                    Dim dAge As Double = toDouble(sValue,
                   cSettingItems(enumSettings.GenWorthtRotationAgeMin).iVal,
                  cSettingItems(enumSettings.GenWorthtRotationAgeMax).iVal, -1, -1)
                    If dAge <> Me.dGWrotationAge Then
                        Me.dGWrotationAge = dAge
                        Return True
                    End If
                Case 10 'power wood utilization
                    Dim eVal As enumUtiliz = enumUtiliz.None
                    ' Option Compare Text makes these matches ignore case, so "gross" also
                    ' matches. Blank or any other text gives Utiliz125, so enumUtiliz.None never
                    ' remains.
                    Select Case sValue
                        Case "17.5" 'classic utilization runs
                            eVal = enumUtiliz.Utiliz175
                        Case "GROSS"
                            eVal = enumUtiliz.Gross
                        Case "TOTAL"
                            eVal = enumUtiliz.Total
                        Case Else
                            eVal = enumUtiliz.Utiliz125
                    End Select
                    If eVal <> Me.eUtil Then
                        Me.eUtil = eVal
                        Return True
                    End If
                Case 13 'fert code
                    ' The comparison ignores case, so a case-only change returns False, yet the
                    ' line after still stores the new casing.
                    If String.Compare(sValue, Me.sFertRespCode, True) <> 0 Then
                        Me.sFertRespCode = sValue
                        Return True
                    End If
                    Me.sFertRespCode = sValue
                Case 12 'Response type (absolute or %)
                    Dim eResponseType As enumResponseType = enumResponseType.PercentVolume
                    ' Text starting with A in either case gives absolute volume; blank or anything
                    ' else gives percent volume.
                    If sValue.Length > 0 Then
                        'default values are loaded from the settings class when curves are encountered
                        If sValue.StartsWith("A") OrElse sValue.StartsWith("a") Then
                            eResponseType = enumResponseType.AbsoluteVolume
                        End If
                    End If
                    If eResponseType <> Me.eFertResponseType Then
                        Me.eFertResponseType = eResponseType
                        Return True
                    End If
                Case Else
                    Return False 'unrecognized values are ignored from the user
            End Select
            'no changes to this condition
            Return False
        End Function

        ''' <summary>
        ''' Retrieve the current raw value for a given field id - in raw format from the original .btr file
        ''' </summary>
        ''' <param name="ID"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function GetValueRaw(ID As Integer) As String
            ' Only IDs 0 to 13 keep raw text. A negative ID throws.
            If ID > 13 Then
                Return ""
            Else
                Return sRawValues(ID)
            End If
        End Function
    End Class


    'end of modStand.vb
End Module
