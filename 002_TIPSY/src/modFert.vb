Option Compare Text

Module modFert

    Friend cFertResp() As clsFertilizationResponse = {}

    ''' <summary>
    ''' These zero-value points at ages 0 and 400 bound every table. At or outside them the response
    ''' is 0, and between the first or last table age and these ends it tapers linearly to 0. With
    ''' only age 20 at 10, age 10 gives 5.
    ''' </summary>
    Private cNoResponseMin As New clsResponseAt(0, 0)
    Private cNoResponseMax As New clsResponseAt(400, 0)

    Public Enum enumResponseType
        PercentVolume
        AbsoluteVolume
    End Enum

    Public Class clsFert
        ''' <summary>
        ''' Raw text is kept only for items up to Effectiveness, and later items have no slot.
        ''' </summary>
        Friend sRawValues(enumFertItem.Effectiveness) As String
        Friend cStand As clsStand = Nothing
        Friend bEnabled As Boolean = True
        ''' <summary>
        ''' -1 means fall back to the project FertResponse setting.
        ''' </summary>
        Friend dEffectiveness As Double = -1
        Friend dCalcAdjustResponse() As Double = {1, 1, 1, 1, 1}
        Friend dYear As Double = 0
        Friend bIssues As Boolean = False
        Friend sMessage As String = ""
        ''' <summary>
        ''' CheckFert uses this to mark entries already placed in the sorted array.
        ''' </summary>
        Friend bTmp As Boolean    ' flag variable for temporary use only 
        Friend err As New clsErrors

        Friend Function DeepCopy() As clsFert
            ' MemberwiseClone copies only references, so sRawValues is reallocated here so that
            ' edits to the copy's raw text leave the original alone. dCalcAdjustResponse, cStand
            ' and err stay shared with the original.
            Dim x As clsFert = DirectCast(MemberwiseClone(), clsFert)

            ReDim x.sRawValues(Me.sRawValues.GetUpperBound(0))
            For i As Integer = 0 To Me.sRawValues.GetUpperBound(0)
                If Not Me.sRawValues(i) Is Nothing Then
                    x.sRawValues(i) = String.Copy(Me.sRawValues(i))
                End If
            Next

            Return x
        End Function

        Friend Function GetValue(ID As Integer, fmt As String) As String
            Select Case ID
                Case enumFertItem.Enabled
                    If bEnabled Then Return "Y"
                    Return "N"
                Case enumFertItem.Effectiveness
                    If dEffectiveness = -1 Then
                        Return "[" & cSettingItems(enumSetting.FertResponse).dVal.ToString(fmt) & "]"
                    Else
                        Return dEffectiveness.ToString(fmt)
                    End If
                Case enumFertItem.AdjustResponseN
                    Return dCalcAdjustResponse(0).ToString(fmt)
                Case enumFertItem.AdjustResponseP
                    Return dCalcAdjustResponse(1).ToString(fmt)
                Case enumFertItem.AdjustResponseK
                    Return dCalcAdjustResponse(2).ToString(fmt)
                Case enumFertItem.AdjustResponseMg
                    Return dCalcAdjustResponse(3).ToString(fmt)
                Case enumFertItem.AdjustResponseOther
                    Return dCalcAdjustResponse(4).ToString(fmt)
                Case enumFertItem.Year
                    Return dYear.ToString(fmt)
                Case Else
                    Return ""
            End Select
        End Function

        Friend Function GetValueRaw(ID As Integer) As String
            If ID > enumFertItem.Effectiveness Then Return ""
            Return sRawValues(ID)
        End Function

        Friend Function SetValue(ID As Integer, sValue As String) As Boolean
            Dim d As Double
            If Not (sValue Is Nothing) Then
                sValue = sValue.Trim
            End If
            If ID <= enumFertItem.Effectiveness Then
                ' This compare is case-sensitive despite Option Compare Text, so a change in
                ' letter case alone counts as a change.
                If String.Compare(sRawValues(ID), sValue, False) = 0 Then Return False    ' value is unchanged
                sRawValues(ID) = sValue
                ' This counts every raw text change, even when the parsed value turns out the
                ' same.
                iBTCchanges += 1
            End If

            Select Case ID
                Case enumFertItem.Enabled
                    ' Only the first character decides. Y, 1 or T enable the treatment and
                    ' anything else disables it.
                    Select Case (sValue & " ").Substring(0, 1).ToUpper
                        Case "Y", "1", "T"
                            If Not bEnabled Then
                                bEnabled = True
                                Return True    ' value was changed
                            End If
                        Case Else
                            If bEnabled Then
                                bEnabled = False
                                Return True    ' value was changed
                            End If
                    End Select
                Case enumFertItem.Effectiveness
                    d = toDouble(sValue, 0, 100, -1, -1)
                    If d <> dEffectiveness Then
                        dEffectiveness = d
                        Return True    ' value was changed
                    End If
                Case enumFertItem.Year
                    d = toDouble(sValue, 0, 400, -1, -1)
                    If d <> dYear Then
                        dYear = d
                        Return True    ' value was changed
                    End If
            End Select

            ' False is also returned when the new text parses to the value already held.
            Return False    ' no value changed, or invalid ID 
        End Function

    End Class

    Public Class clsFertilizationResponse
        Friend sRespCode As String
        Friend eResponseType As enumResponseType = enumResponseType.PercentVolume
        Friend cSiteIndexSpecies As clsSiteSpecies = Nothing
        Friend bMOF As Boolean = False
        Friend eBEC() As enumBEC = {}
        Friend cRespSI() As clsResponseSI = {}

        Public Overrides Function ToString() As String
            Dim Units() As String = {"Percent Volume", "Absolute Volume"}
            Dim b As String = ""
            If eBEC.GetUpperBound(0) > -1 Then
                For Each x As enumBEC In eBEC
                    If b <> "" Then b &= ", "
                    b &= sBEC(x)
                Next
                b = " (" & b & " only)"
            End If
            ' Units is indexed by the enum value, so its order must match enumResponseType.
            Return sRespCode & " - " & If(cSiteIndexSpecies Is Nothing, "", cSiteIndexSpecies.sCode) & " - " & Units(eResponseType) & b
        End Function

        Friend Function createResponse(SI As Double, age As Double) As Double
            ' calculate response, interpolate between site index layers.
            Dim cSIlower As clsResponseSI = Nothing
            Dim cSIHigher As clsResponseSI = Nothing

            ' This picks the nearest site index layer at or below SI and the nearest at or above.
            ' An exact match uses the same layer for both.
            For Each c As clsResponseSI In cRespSI
                If c.SiteIndex = SI Then
                    cSIlower = c
                    cSIHigher = c
                    Exit For
                End If
                If c.SiteIndex < SI Then
                    If cSIlower Is Nothing OrElse cSIlower.SiteIndex < c.SiteIndex Then
                        cSIlower = c
                    End If
                End If
                If c.SiteIndex > SI Then
                    If cSIHigher Is Nothing OrElse cSIHigher.SiteIndex > c.SiteIndex Then
                        cSIHigher = c
                    End If
                End If
            Next

            ' An SI outside the loaded layers takes the nearest layer's value with no
            ' extrapolation. At least one layer is required.
            If cSIlower Is Nothing Then cSIlower = cSIHigher
            If cSIHigher Is Nothing Then cSIHigher = cSIlower

            Dim valueLower As Double = cSIlower.getValueAt(age)
            Dim valueHigher As Double = cSIHigher.getValueAt(age)

            ' When both layers give the same value no division is made. This also covers the case
            ' where both are the same layer.
            If valueLower <> valueHigher Then
                ' interpolate 
                Dim percentHigher As Double = (SI - cSIlower.SiteIndex) / (cSIHigher.SiteIndex - cSIlower.SiteIndex)
                ' Layers SI 20 giving 10 and SI 30 giving 16 give 12.4 at SI 24.
                Return valueLower + (valueHigher - valueLower) * percentHigher
            Else
                Return valueLower    ' no interpolation needed. 
            End If

        End Function

    End Class

    Public Class clsResponseSI
        Friend SiteIndex As Double
        Friend cRespAt() As clsResponseAt = {}

        Friend Function getValueAt(Age As Double) As Double

            If Age <= cNoResponseMin.dAge Then Return cNoResponseMin.dValue
            If Age >= cNoResponseMax.dAge Then Return cNoResponseMax.dValue

            Dim cAgeLower As clsResponseAt = cNoResponseMin
            Dim cAgeHigher As clsResponseAt = cNoResponseMax

            ' The lower point is the largest table age below Age and the higher point is the
            ' smallest above it. Both start from the zero-value end points.
            For Each c As clsResponseAt In cRespAt
                If c.dAge = Age Then Return c.dValue
                If c.dAge < Age Then
                    If cAgeLower.dAge < c.dAge Then
                        cAgeLower = c
                    End If
                End If
                If c.dAge > Age Then
                    If cAgeHigher.dAge > c.dAge Then
                        cAgeHigher = c
                    End If
                End If
            Next

            ' The lower and higher ages are always distinct here, because an exact match has
            ' already returned. Between (20, 10) and (40, 20), age 25 gives 0.25 and a value of
            ' 12.5.
            Dim percentHigher As Double = (Age - cAgeLower.dAge) / (cAgeHigher.dAge - cAgeLower.dAge)
            Dim valueAt As Double = cAgeLower.dValue + ((cAgeHigher.dValue - cAgeLower.dValue) * percentHigher)

            Return valueAt
        End Function

    End Class

    Public Class clsResponseAt
        Friend dAge As Double
        Friend dValue As Double

        Public Sub New(Age As Double, Value As Double)
            dAge = Age
            dValue = Value
        End Sub
    End Class

    Friend cHelp_Fert As New clsHelp()
    Friend Function FindFertResp(sRespCode As String, cSiteIndexSpecies As clsSiteSpecies, eRespType As enumResponseType) As clsFertilizationResponse
        If cSiteIndexSpecies Is Nothing Then Return Nothing
        ' An empty code is looked up as MOF.
        If sRespCode = "" Then sRespCode = "MOF"

        For i As Integer = 0 To cFertResp.GetUpperBound(0)
            ' want to reuse an existing fertilization response object

            Dim f As clsFertilizationResponse = cFertResp(i)

            If f.eResponseType <> eRespType Then Continue For
            ' Species is matched by object reference, so the same code from another species list
            ' will not match.
            If f.cSiteIndexSpecies IsNot cSiteIndexSpecies Then Continue For
            If String.Compare(f.sRespCode, sRespCode, True) <> 0 Then Continue For

            ' great - we've got an existing response type defined already
            Return f
        Next

        ' This overload never creates a response, so a missing one stays Nothing.
        Return Nothing
    End Function

    Friend Function FindFertResp(sRespCode As String, sSiteIndexSpeciesCode As String, eRespType As enumResponseType, bMOF As Boolean, itms() As String) As clsFertilizationResponse
        Dim cSiteIndexSpecies As clsSiteSpecies = Nothing
        Dim cNewFertResp As clsFertilizationResponse
        For Each s As clsSiteSpecies In cSiteSpecies
            If String.Compare(s.sCode, sSiteIndexSpeciesCode, True) = 0 Then
                cSiteIndexSpecies = s
                Exit For
            End If
        Next
        ' Loading carries on after the warning, and the response is created with no species.
        If cSiteIndexSpecies Is Nothing Then errProject.Add("Fertilization Response", "Can't find site index species for Fertilization Response",
                                                                 enumErrorType.Warning, Nothing, 0)

        For Each f As clsFertilizationResponse In cFertResp
            If f.eResponseType <> eRespType Then Continue For
            If f.cSiteIndexSpecies IsNot cSiteIndexSpecies Then Continue For
            If String.Compare(f.sRespCode, sRespCode, True) <> 0 Then Continue For

            ' great - we've got an existing response type defined already
            Return f
        Next

        cNewFertResp = New clsFertilizationResponse
        cNewFertResp.sRespCode = sRespCode
        cNewFertResp.cSiteIndexSpecies = cSiteIndexSpecies
        cNewFertResp.eResponseType = eRespType
        cNewFertResp.bMOF = bMOF

        ' Header fields from the fourth onward are BEC zone names. Names that match no zone are
        ' ignored, and these restrictions are read only when the response is first created.
        For i As Integer = 3 To itms.GetUpperBound(0)
            Dim s As String = itms(i).Trim
            For e As Integer = 1 To sBEC.GetUpperBound(0)
                If String.Compare(s, sBEC(e), True) = 0 Then
                    ReDim Preserve cNewFertResp.eBEC(cNewFertResp.eBEC.GetUpperBound(0) + 1)
                    cNewFertResp.eBEC(cNewFertResp.eBEC.GetUpperBound(0)) = CType(e, enumBEC)
                    Exit For
                End If
            Next
        Next

        ' New responses are appended to the module-wide list that LoadFert clears.
        ReDim Preserve cFertResp(cFertResp.GetUpperBound(0) + 1)
        cFertResp(cFertResp.GetUpperBound(0)) = cNewFertResp
        Return cNewFertResp
    End Function

    ''' <summary>
    ''' Load fertilization response file and populate variables cFertResp
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <remarks></remarks>
    Friend Sub LoadFert(filename As String, Optional bMOF As Boolean = False)
        ' Each load replaces all previously loaded responses.
        ReDim cFertResp(-1)
        Dim thisRespAbsVolume As clsResponseSI = Nothing
        Dim thisRespPercentVolume As clsResponseSI = Nothing
        ' Until a # header line appears, age is read from column 0 and percent volume from column
        ' 1, and absolute volume is not read.
        Dim colAge As Integer = 0
        Dim colPercentVolume As Integer = 1
        Dim colAbsoluteVolume As Integer = -1
        If System.IO.File.Exists(filename) Then
            For Each ln As String In System.IO.File.ReadAllLines(filename)
                ln = ln.Trim

                If ln = "" Then Continue For

                If ln.Chars(0) = "'"c Then
                    ' comment line

                ElseIf ln.Chars(0) = "$"c Then
                    ' special command
                    If ln.StartsWith("$TIPSYchm") Then
                        Dim s() As String = ln.Split("="c)
                        If s.GetUpperBound(0) > 0 Then cHelp_Fert.addHelp(enumHelp.TIPSYchm, s(1))
                    End If

                ElseIf ln.Chars(0) = "#"c Then
                    ' get the names of the columns
                    Dim itms() As String = ln.Substring(1).Split(vbTab)
                    ' Each # header resets all columns, so a type whose header is missing is
                    ' skipped until the next # line.
                    colAge = -1
                    colAbsoluteVolume = -1
                    colPercentVolume = -1
                    For i As Integer = 0 To itms.GetUpperBound(0)
                        Dim hdr As String = itms(i)
                        If hdr = "age" Then
                            colAge = i
                        ElseIf hdr = "absvol" OrElse
                               hdr = "abs_vol" Then
                            colAbsoluteVolume = i
                        ElseIf hdr = "pervol" OrElse
                               hdr = "per_vol" Then
                            colPercentVolume = i
                        End If
                    Next

                ElseIf ln.Chars(0) = "["c Then
                    ' get the header 
                    Dim pEnd As Integer = ln.IndexOf("]")
                    If pEnd < 0 Then pEnd = ln.Length
                    ' The expected header is [code, species, site index, BEC...], and fewer than
                    ' three fields skip the line.
                    Dim itms() As String = ln.Substring(1, pEnd - 1).Split(","c)
                    If itms.GetUpperBound(0) >= 2 Then
                        Dim sCode As String = itms(0).Trim
                        Dim SIcode As String = itms(1).Trim

                        ' Each bracket header starts a new site index layer for each active type,
                        ' and the data rows that follow are appended to it.
                        If colAbsoluteVolume <> -1 Then
                            Dim cFR As clsFertilizationResponse = FindFertResp(sCode, SIcode, enumResponseType.AbsoluteVolume, bMOF, itms)
                            thisRespAbsVolume = New clsResponseSI
                            thisRespAbsVolume.SiteIndex = Double.Parse(itms(2).Trim)

                            ReDim Preserve cFR.cRespSI(cFR.cRespSI.GetUpperBound(0) + 1)
                            cFR.cRespSI(cFR.cRespSI.GetUpperBound(0)) = thisRespAbsVolume
                        End If
                        If colPercentVolume <> -1 Then
                            Dim cFR As clsFertilizationResponse = FindFertResp(sCode, SIcode, enumResponseType.PercentVolume, bMOF, itms)
                            thisRespPercentVolume = New clsResponseSI
                            thisRespPercentVolume.SiteIndex = Double.Parse(itms(2).Trim)

                            ReDim Preserve cFR.cRespSI(cFR.cRespSI.GetUpperBound(0) + 1)
                            cFR.cRespSI(cFR.cRespSI.GetUpperBound(0)) = thisRespPercentVolume

                        End If
                    End If

                Else
                    ' just normal data
                    Dim itms() As String = ln.Split(vbTab)
                    If colAge > -1 AndAlso itms.GetUpperBound(0) >= colAge Then
                        Dim age As Double = Double.Parse(itms(colAge))
                        ' Ages outside 0 to 400 are dropped, since getValueAt never reads beyond
                        ' the zero-value end points.
                        If age >= 0 AndAlso age <= 400 Then
                            If colAbsoluteVolume > -1 AndAlso
                                itms.GetUpperBound(0) >= colAbsoluteVolume Then
                                ' Data rows before any bracket header are ignored.
                                If thisRespAbsVolume IsNot Nothing Then
                                    ReDim Preserve thisRespAbsVolume.cRespAt(thisRespAbsVolume.cRespAt.GetUpperBound(0) + 1)
                                    thisRespAbsVolume.cRespAt(thisRespAbsVolume.cRespAt.GetUpperBound(0)) = New clsResponseAt(age, Double.Parse(itms(colAbsoluteVolume)))
                                End If
                            End If

                            If colPercentVolume > -1 AndAlso
                                itms.GetUpperBound(0) >= colPercentVolume Then
                                If thisRespPercentVolume IsNot Nothing Then
                                    ReDim Preserve thisRespPercentVolume.cRespAt(thisRespPercentVolume.cRespAt.GetUpperBound(0) + 1)
                                    thisRespPercentVolume.cRespAt(thisRespPercentVolume.cRespAt.GetUpperBound(0)) = New clsResponseAt(age, Double.Parse(itms(colPercentVolume)))
                                End If
                            End If
                        End If
                    End If
                End If

            Next

            AddMsg("Fertilization Response Loaded: " & filename, eMsgTyp.info)
        Else
            AddMsg("Fertilization Response Not Found: " & filename, eMsgTyp.err)
        End If
    End Sub

    Friend Sub CheckFert(ByRef cFert() As clsFert)
        ' Each enabled treatment claims ten yearly slots from its rounded year on. The array
        ' reaches 409 so a treatment in year 400 can still claim all ten slots.
        Dim HowLong As Integer = 10
        Dim maxAge As Integer = 400
        Dim fert(maxAge + HowLong - 1) As clsFert
        Dim sortedFert() As clsFert

        For Each f As clsFert In cFert
            f.bIssues = False
            ' Flags are cleared on every call, so earlier results never carry over.
            f.bTmp = False
            If f.bEnabled Then
                ' CInt rounds half to even, so years 10.5 and 11.5 both start at slot 12 and
                ' overlap.
                If f.dYear >= 0 And f.dYear <= maxAge Then
                    Dim firstYear As Boolean = True
                    For i As Integer = CInt(f.dYear) To CInt(f.dYear) + HowLong - 1
                        ' A slot held by a treatment already flagged with issues can be taken
                        ' over, so a flagged treatment never blocks another.
                        If fert(i) Is Nothing OrElse fert(i).bIssues Then
                            fert(i) = f
                        Else
                            ' A clash in this treatment's first year flags this treatment, and a
                            ' clash in a later year flags the one already holding the slot. So the
                            ' later-year treatment is flagged whatever the list order. With years
                            ' 10 and 15, year 15 is flagged whether it comes first or second.
                            If firstYear Then
                                f.bIssues = True
                                f.sMessage = "Fertilization overlap"
                            Else
                                fert(i).bIssues = True
                                fert(i).sMessage = "Fertilization overlap"
                            End If
                            Exit For
                        End If
                        firstYear = False
                    Next
                Else
                    f.bIssues = True
                    f.sMessage = "Fertilization out of range"
                End If
            End If

        Next

        ReDim sortedFert(cFert.GetUpperBound(0))
        Dim CurrFert As Integer = -1
        For i As Integer = 0 To fert.GetUpperBound(0)
            If fert(i) IsNot Nothing AndAlso Not fert(i).bTmp AndAlso
               (CurrFert = -1 OrElse sortedFert(CurrFert) IsNot fert(i)) Then
                CurrFert += 1
                sortedFert(CurrFert) = fert(i)
                sortedFert(CurrFert).bTmp = True
            End If
        Next

        For Each f As clsFert In cFert
            If Not f.bTmp Then
                CurrFert += 1
                sortedFert(CurrFert) = f
                sortedFert(CurrFert).bTmp = True
            End If
        Next

        ' The caller's array is replaced, with the same length as before.
        cFert = sortedFert
    End Sub


    ''' <summary>
    ''' Check it there are any overlaps in fertilization events
    ''' </summary>
    ''' <param name="cStnd"></param>
    ''' <remarks></remarks>
    Friend Sub prepareFertilization(cStnd As clsStand)

        ' Overlap flags must be current before treatments are filtered here.
        CheckFert(cStnd.cFertilization)

        Dim fert(400) As clsFert
        Dim CurrFert As Integer = -1
        For Each c As clsFert In cStnd.cFertilization
            If Not c.bEnabled Then Continue For
            If c.bIssues Then Continue For

            Dim iAge As Integer = CInt(c.dYear)

            If iAge < 0 Then Continue For
            If iAge > 400 Then Continue For

            ' Only one treatment is kept per rounded year. The first in list order wins, and later
            ' ones are dropped without a message.
            If fert(iAge) Is Nothing Then
                fert(iAge) = c
                CurrFert += 1
            End If
        Next

        ' With nothing kept, CurrFert is -1 and this gives an empty array.
        ReDim cStnd.cSortedFertilization(CurrFert)
        CurrFert = -1
        ' Walking the years upward gives the sorted array in ascending year order, which
        ' ApplyFert's carried height relies on.
        For c As Integer = 0 To 400
            If fert(c) Is Nothing Then Continue For
            CurrFert += 1
            cStnd.cSortedFertilization(CurrFert) = fert(c)
        Next
    End Sub

    ''' <summary>
    ''' Add fertilization response to the stand
    ''' </summary>
    ''' <param name="SiteData"></param>
    ''' <param name="TASSdensity"></param>
    ''' <param name="cFertilization"></param>
    ''' <remarks>Height of the stand after the end of the fertilized period is calculated. Using this height,
    ''' TASSdensity table is used to find diameter, basal area, and volume per acre of the tree cohort
    ''' representing this stand in the next time period along with the proportion of trees remaining in this age class.
    ''' The resulting basal area and volume per acre values are adjusted using the proportion of trees remaining in the
    ''' age class.
    ''' </remarks>
    Friend Sub ApplyFert(ByRef SiteData(,) As Double, TASSdensity(,) As Double, cFertilization() As clsFert, cS As clsSpecies, cIDX As Integer, iRegenDelay As Integer, isFDC As Boolean)
        ' repeating previous years fertilization response to enable later years in analysis period
        Dim iTASSrow As Integer = 0
        Dim TASSdata() As Double
        ' Height gained from each treatment is carried into the start height of the next one, so
        ' the treatments must come in ascending year order.
        Dim dPrevHtBottom As Double = 0.0

        For i As Integer = 0 To cFertilization.GetUpperBound(0)
            If cFertilization(i) Is Nothing Then Continue For
            If Not cFertilization(i).bEnabled Then Continue For

            With cFertilization(i)
                If Not .bIssues Then
                    iTASSrow = 0

                    Dim fert_age As Double = .dYear
                    Dim AgeTop As Double = .dYear + iRegenDelay + cS.dCalcStockAge        ' add the regeneration delay years
                    Dim StandTopHt As Double = calcHeight(cIDX, cS.dAdjustedSiteIndex, AgeTop, cS.dCalcY2BH, eAgeType.Total, isFDC) + dPrevHtBottom    ' total stand height at fertilization

                    ' get the cohort representing these trees in the next time increment
                    TASSdata = GetDataHt(TASSdensity, StandTopHt, iTASSrow, 1)
                    ' The value before treatment is kept here because the percent-volume branch
                    ' later needs the ten-year change.
                    Dim iRemain As Double = TASSdata(3)
                    ' Area unaffected by fertilization treatment. see page 20 in reference, 
                    '.dCalcAdjustResponse has already been initiated with area of unaffected treatment index, by default 1
                    .dCalcAdjustResponse(i) = 1

                    ' Trees are excluded from the fertilization area if they are less than 40 years old or shorter than 30 meters (total height).
                    ' So the area that qualifies for fertilization response will be adjusted assuming that for the area lesser, response is 0.
                    If Math.Round(TASSdata(18), 0) < 40 Then .dCalcAdjustResponse(i) = 0.75 ' 75% of the fertilizer response
                    ' minimum stand height (traditional TIPSY uses MEAN height, fcl=2)
                    If Math.Round(TASSdata(15), 0) < 30 Then .dCalcAdjustResponse(i) = 0.75 ' 75% of the fertilizer response

                    ' Step 3  Calculate the effect of the portion of the trees qualifying for fertilizer
                    '           response calculated in step 2.
                    ' repeat for 10 years
                    Dim NextAgeTop As Double = .dYear + 10
                    ' This ten-year window should stay equal to the ten years CheckFert reserves
                    ' per treatment. Otherwise treatments judged not to overlap could still act on
                    ' the same years.
                    Dim NextStandTopHt As Double = calcHeight(cIDX, cS.dAdjustedSiteIndex, .dYear + 10 + iRegenDelay + cS.dCalcStockAge, cS.dCalcY2BH, eAgeType.Total, isFDC) + dPrevHtBottom   ' total stand height 10 years after fertilization
                    ' using TASSdensity lookup to identify stand height after first iteration. TVOL after fertilization, then uses the updated 'stand height' for the continued density table movement 
                    TASSdata = GetDataHt(TASSdensity, NextStandTopHt, iTASSrow, 1)
                    Dim iUpd_TopHt As Double = TASSdata(3)

                    Dim iEffective As Double = .dEffectiveness
                    ' -1 means use the project-wide setting, the same value GetValue shows in
                    ' brackets.
                    If iEffective = -1 Then iEffective = cSettingItems(enumSetting.FertResponse).dVal

                    ' The response is looked up at the treatment year, not at the stand age that
                    ' includes the regeneration delay.
                    cS.dFertResponse(i) = cS.cFertResp.createResponse(cS.dAdjustedSiteIndex, .dYear)
                    ' The result is the table response scaled by effectiveness and the
                    ' qualifying-area factor. A factor of 0.75 cuts it by a quarter.
                    cS.dFertAdjResponse(i) = cS.dFertResponse(i) * iEffective * .dCalcAdjustResponse(i)

                    ' STEP 4  Calculate the new diameter, basal area and volume per acre by adding
                    '            the effect of fertilizing the effective portion of the tree cohort to
                    '            the current diameter, basal area, and volume per acre for that
                    '            cohort. For volume, the fertilizer effect is calculated in step 3 as
                    '            the change in volume per acre (Upd_TopHtPpv). Therefore, the
                    '            Upd_TopHtPpv, and the basal area reflecting fertilizer response
                    '            (Upd_TopHtPpa) is calculated by adding the change in volume per
                    '            acre (Upd_TopHtPpv) due to fertilizer response to the
                    '            Upd_TopHtPpv for the current tree cohort.

                    If cS.cFertResp.eResponseType = enumResponseType.AbsoluteVolume Then
                        ' Absolute volume responses are added as they are.
                        iUpd_TopHt += cS.dFertAdjResponse(i)
                    Else
                        ' The percentage is applied to the change in column 3 over the ten years,
                        ' not to the total. From 300 to 360 with a 10 percent response, 6 is
                        ' added.
                        Dim deltaVolumeResponse As Double = TASSdata(3) - iRemain
                        iUpd_TopHt += deltaVolumeResponse * (cS.dFertAdjResponse(i) / 100)   ' dFertAdjResponse is a percentage
                    End If

                    TASSdata = GetDataHt(TASSdensity, iUpd_TopHt, iTASSrow, 3)     '3 = used stand height to find the adjusted TVOL when height is based on df6 and curve parameters (to create stand height analog for stand still in juvenile stage with no TVOL to model from)
                    ' Only the difference from the untreated height ten years on counts as gain,
                    ' and a gain of zero or less changes nothing.
                    Dim growthValue As Double = TASSdata(1) - NextStandTopHt

                    If growthValue > 0 Then
                        For j As Integer = 0 To SiteData.GetUpperBound(0)
                            ' Rows at or before the treatment year keep their untreated values.
                            If SiteData(j, 0) > .dYear Then
                                ' only update data after fertilization (column 0 = age)

                                If SiteData(j, 0) >= NextAgeTop Then
                                    '    TVOL(year) = TVOL(year) + Upd_TopHtPpv
                                    '     BA(year) = BA(year) + Upd_TopHtPpa

                                    ' gain the full response for all years >= next age top 
                                    SiteData(j, 7) += growthValue       'old TIPSY was .dFertAdjResponse * ((iFertAdjResponseAge - iFertAdjResponseAge) / 10  which is 1 until 10 year point.
                                    SiteData(j, 5) += growthValue
                                Else
                                    ' 9,8,7,6,5,4,3,2,1 years after fertilization; applies a portion of the growth value following fertilization
                                    SiteData(j, 7) += growthValue * ((SiteData(j, 0) - .dYear) / 10)       'old TIPSY was .dFertAdjResponse * ((iFertAdjResponseAge - iFertAdjResponseAge) / 10  which is 1 until 10 year point.
                                    ' The gain ramps in linearly over the ten years. With a growth
                                    ' value of 5, a row 3 years after treatment gets 1.5 added to
                                    ' both columns 7 and 5.
                                    SiteData(j, 5) += growthValue * ((SiteData(j, 0) - .dYear) / 10)
                                End If
                            End If
                        Next
                        ' This raises the starting height for the next treatment in the list.
                        dPrevHtBottom += growthValue
                    End If
                End If
            End With
        Next
    End Sub

End Module
