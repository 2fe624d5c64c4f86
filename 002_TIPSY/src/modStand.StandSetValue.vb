' Stores one stand's input fields and derives species site indices for its treatment units.
' clsStand.SetValue takes a numeric field ID and a text value. IDs of 1000 and up go to a
' treatment unit, 500 to 999 go to a fertilization entry, and IDs below 100 set the stand's own
' fields; it returns True when a stored value changes. AddValues and addBTCrow read values back
' through GetValueRaw, either to compare with a row or to build tab-separated rows.
' clsTreatmentUnit holds a unit's species, and CalcSpeciesSI picks a reference species, computes
' its site index first, then derives the other species from it or from stand fields. Stand fields
' set through SetValue, such as site productivity, site class and location, feed that calculation,
' so they must be set before it runs.
Option Compare Text

Imports System.Text

Partial Friend Module modStand

    Partial Public Class clsStand


        ''' <summary>
        ''' Routes a field ID to its owner and applies the value. The result is True only when the
        ''' field's parsed value changes. Several stand fields change state and still fall through
        ''' to the final Return False: fields 15 and 16 (years) and 48 to 52 (label).
        ''' </summary>
        Friend Function SetValue(ByVal ID As Integer, ByVal sValue As String) As Boolean 'returns TRUE is there is an actual change . for updating the VELVERO file. etc

            ' IDs are grouped in blocks of 1000 per treatment unit, so the thousands digit picks
            ' the unit.
            If ID >= 1000 Then 'treatment units
                ' For example, ID 1005 gives unit 0 and ID 2003 gives unit 1.
                Dim tu As Integer = ID \ 1000 - 1
                ' When the setting does not allow multiple units, any unit after the first is
                ' ignored and counts as no change.
                If Not cSettingItems(enumSettings.AllowMultipleTreatmentUnits).bVal AndAlso tu > 0 Then Return False

                ' A unit index past the array's end, or an empty slot, is created on demand before
                ' the value is passed to it.
                If tu > Me.cTreatmentUnit.GetUpperBound(0) OrElse Me.cTreatmentUnit(tu) Is Nothing Then
                    createTU(tu)
                End If
                ' Subtracting eFieldTU(tu) turns the global ID into the unit's own field number.
                Return Me.cTreatmentUnit(tu).SetValue(ID - eFieldTU(tu), sValue)

            ElseIf ID >= 500 Then 'fertilisation

                ' Fertilization entries take ten IDs each. For example, ID 523 gives (523 - 500) \
                ' 10 = entry 2.
                Dim i As Integer = (ID - 500) \ 10

                ' ReDim Preserve grows the array to fit the new index and keeps existing entries.
                ' Slots that were skipped stay Nothing.
                If i > Me.cFertilization.GetUpperBound(0) Then ReDim Preserve Me.cFertilization(i)
                ' A new entry gets a back-reference to this stand before it receives its first
                ' value.
                If Me.cFertilization(i) Is Nothing Then Me.cFertilization(i) = New clsFert : Me.cFertilization(i).cStand = Me
                Return Me.cFertilization(i).SetValue(ID - eFieldFert(i), sValue)

            ElseIf ID >= 100 Then 'species comp
                ' Species composition IDs 100 to 499 are not handled here and never report a
                ' change.
                Return False

            Else
                ' A Nothing value is left as Nothing, and the raw comparison below treats two
                ' Nothings as equal.
                If sValue IsNot Nothing Then
                    sValue = sValue.Trim()
                End If
                ' Only IDs 0 to 52 keep a raw copy. The others, 53 to 99, skip the raw check and
                ' go straight to the Select.
                If ID <= 52 Then
                    ' String.Compare with ignoreCase False is case-sensitive whatever Option
                    ' Compare says. So "abc" after "ABC" counts as a change, while an identical
                    ' raw string exits before any parsing.
                    If String.Compare(Me.sRawValues(ID), sValue, False) = 0 Then Return False
                    Me.sRawValues(ID) = sValue
                    ' The raw copy and iBTCchanges are updated before parsing. They change even
                    ' when the parsed value turns out equal and the case below returns False.
                    iBTCchanges += 1
                End If

                Select Case ID
                    ' Field 0 is kept in raw form only.
                    Case 0 : Return False
                    Case 1
                        If String.Compare(Me.sMapsheet, sValue, False) = 0 Then Return False
                        Me.sMapsheet = sValue
                        Return True

                    Case 2
                        ' Parsed with toLong over the whole Long range. The stored Polygon changes
                        ' only when the parsed number differs.
                        Dim l As Long = toLong(sValue, Long.MinValue, Long.MaxValue, 0, 0)
                        If Me.Polygon = l Then Return False
                        Me.Polygon = l
                        Return True

                    Case 3 'added jan 2016
                        If String.Compare(Me.sFeatureID, sValue, False) = 0 Then Return False
                        Me.sFeatureID = sValue
                        Return True

                    Case 4 'added jan 2016
                        If String.Compare(Me.sOpeningID, sValue, False) = 0 Then Return False
                        Me.sOpeningID = sValue
                        Return True

                    Case 5, 6
                        Return False

                    Case 25 'TIPSY internal code only - old style LOC region/district
                        ' Convert.ToInt32 raises FormatException on non-numeric text instead of
                        ' returning False. A Nothing value converts to 0.
                        Dim e As modRegionDistrict.enumLocation = Convert.ToInt32(sValue)
                        If e = eLocation Then Return False
                        eLocation = e
                        ' The location fixes the coast/interior class. Only the _first and
                        ' _default results remap eCalcCstInt; any other class leaves eCalcCstInt
                        ' as it was. CalcSiteIndex later uses eCalcCstInt to pick each species'
                        ' SINDEX entry.
                        eCstInt = modRegionDistrict.setCoastInterior(e)
                        If eCstInt = modTIPSY.enumCstInt._first Then eCalcCstInt = modTIPSY.enumCstIntFIZ.Coast
                        If eCstInt = modTIPSY.enumCstInt._default Then eCalcCstInt = modTIPSY.enumCstIntFIZ.Interior
                        Return True


                    Case 7
                        Dim e As modRegionDistrict.enumLocation = SetLocationDistrict(sValue)
                        If e = eLocation Then Return False
                        eLocation = e
                        eCstInt = modRegionDistrict.setCoastInterior(e)
                        If eCstInt = modTIPSY.enumCstInt._first Then eCalcCstInt = modTIPSY.enumCstIntFIZ.Coast
                        If eCstInt = modTIPSY.enumCstInt._default Then eCalcCstInt = modTIPSY.enumCstIntFIZ.Interior

                        Return True
                    Case 8
                        ' Once eLocation is 100 or more, region input is ignored and reports no
                        ' change. Field 10 applies the same rule to FIZ input.
                        If eLocation >= 100 Then Return False
                        Dim e As modRegionDistrict.enumLocation = SetLocationRegion(sValue)
                        If e = eLocation Then Return False
                        eLocation = e
                        eCstInt = modRegionDistrict.setCoastInterior(e)
                        If eCstInt = modTIPSY.enumCstInt._first Then eCalcCstInt = modTIPSY.enumCstIntFIZ.Coast
                        If eCstInt = modTIPSY.enumCstInt._default Then eCalcCstInt = modTIPSY.enumCstIntFIZ.Interior

                        Return True

                    Case 9
                        Dim d As Double = toDouble(sValue, 0, 999, -1, -1)
                        If Me.dSlope = d Then Return False
                        Me.dSlope = d
                        Return True

                    Case 10
                        If eLocation >= 100 Then Return False
                        Dim e As modRegionDistrict.enumLocation = SetLocationFIZ(sValue)
                        If e = eLocation Then Return False
                        eLocation = e
                        eCstInt = modRegionDistrict.setCoastInterior(e)
                        If eCstInt = modTIPSY.enumCstInt._first Then eCalcCstInt = modTIPSY.enumCstIntFIZ.Coast
                        If eCstInt = modTIPSY.enumCstInt._default Then eCalcCstInt = modTIPSY.enumCstIntFIZ.Interior


                        Return True

                    Case 11
                        Dim e As enumBEC = GetBEC(sValue)
                        If e = eBEC Then Return False
                        eBEC = e
                        Return True

                    Case 12
                        If String.Compare(Me.sBECsubzone, sValue, False) = 0 Then Return False
                        Me.sBECsubzone = sValue
                        Return True

                    Case 13
                        If String.Compare(Me.sBECvariant, sValue, False) = 0 Then Return False
                        Me.sBECvariant = sValue
                        Return True

                    Case 14
                        If String.Compare(Me.sBECphase, sValue, False) = 0 Then Return False
                        Me.sBECphase = sValue
                        Return True

                    Case 17

                        ' The age is parsed with toInteger over the bounds 1 to 999, then turned
                        ' into an established year. With a projected year of 2020, an age of 40
                        ' gives 1980.
                        Dim i As Integer = toInteger(sValue, 1, 999, 0, 0)
                        ' When the projected year is 0 (unknown), the age is stored negated and
                        ' field 15 resolves it later. A projected year outside 1901 to 2299 leaves
                        ' the established year unchanged.
                        If iYearProjected = 0 Then
                            iYearEstablished = -i
                        ElseIf iYearProjected > 1900 And iYearProjected < 2300 Then
                            iYearEstablished = iYearProjected - i
                        End If
                        ' The age is kept in the raw values as an established year (field 16), not
                        ' as an age, so the VELVERO file writes the year. While the projected year is
                        ' unknown, the raw year is negative, e.g. "-40".
                        sRawValues(17) = ""
                        ' Clearing raw field 17 means that entering the same age again does not
                        ' match the raw copy, so it is processed again.
                        sRawValues(16) = iYearEstablished.ToString("0")
                        Return True

                    Case 15
                        If sValue Is Nothing Then sValue = ""
                        ' Only the first four characters are read, so a date such as "2020-05-01"
                        ' yields 2020.
                        If sValue.Length > 4 Then sValue = sValue.Substring(0, 4)
                        Dim i As Integer = toInteger(sValue, 0, 9999, 0, 0)
                        ' Years outside 1501 to 2299 reset the projected year to 0, which field 17
                        ' treats as unknown.
                        If i > 1500 And i < 2300 Then
                            iYearProjected = i
                            ' Resolves an age entered before the projected year. A stored -40 with
                            ' projected year 2020 becomes 1980, and raw field 16 is rewritten to
                            ' match.
                            If iYearEstablished < 0 Then iYearEstablished += iYearProjected : sRawValues(16) = iYearEstablished.ToString("0")
                        Else
                            iYearProjected = 0
                        End If

                    Case 16
                        If sValue Is Nothing Then sValue = ""
                        ' Same four-character cut and year range as field 15. Out-of-range input
                        ' sets the established year to 0.
                        If sValue.Length > 4 Then sValue = sValue.Substring(0, 4)
                        Dim i As Integer = toInteger(sValue, 0, 9999, 0, 0)
                        If i > 1500 And i < 2300 Then
                            iYearEstablished = i
                        Else
                            iYearEstablished = 0
                        End If

                    Case 18
                        Dim d As Double = toDouble(sValue, 0, Double.MaxValue, 0, -1)
                        If Me.dAreaHa = d Then Return False
                        ' The calculated area starts equal to the entered area.
                        Me.dAreaHa = d : Me.dCalcAreaHa = Me.dAreaHa
                        Return True

                    Case 19
                        Dim e As enumSiteClass = toSetSiteClass(sValue)
                        If e = eSiteClass Then Return False
                        eSiteClass = e
                        Return True

                    Case 20
                        ' Both OAF values are parsed with toOAF, bounded by the OAFmin and OAFmax
                        ' settings.
                        Dim d As Double = toOAF(sValue, cSettingItems(enumSettings.OAFmin).dVal, cSettingItems(enumSettings.OAFmax).dVal)
                        If dOAF1 = d Then Return False
                        dOAF1 = d
                        Return True

                    Case 21
                        Dim d As Double = toOAF(sValue, cSettingItems(enumSettings.OAFmin).dVal, cSettingItems(enumSettings.OAFmax).dVal)
                        If dOAF2 = d Then Return False
                        dOAF2 = d
                        Return True
#Disable Warning BC42016 ' Conversion from 'Char' to 'String' is not allowed.
                    Case 22
                        Dim e As enumLowMedHigh = enumLowMedHigh.notset
                        If sValue Is Nothing Then
                            e = enumLowMedHigh.none
                        Else
                            ' Appending a space before taking the first character makes empty or
                            ' blank input read as " ", which means none. "high" reads as 'H', and
                            ' any other leading letter leaves notset.
                            Select Case (sValue.Trim().ToUpper & " ")(0)
                                Case " "c : e = enumLowMedHigh.none
                                Case "L"c : e = enumLowMedHigh.low
                                Case "M"c : e = enumLowMedHigh.medium
                                Case "H"c : e = enumLowMedHigh.high
                            End Select
                        End If
                        If eOAFarm = e Then Return False
                        eOAFarm = e
                        Return True
                    Case 23
                        ' The two fields below are parsed with toOAF, bounded by 0 and 1.
                        Dim d As Double = toOAF(sValue, 0, 1)
                        If dOAFdsc = d Then Return False
                        dOAFdsc = d
                        Return True
                    Case 24
                        Dim d As Double = toOAF(sValue, 0, 1)
                        If dOAFdsg = d Then Return False
                        dOAFdsg = d
                        Return True

                    Case 26 To 47
#Disable Warning BC42016 ' Conversion from 'String' to 'Double' is not allowed.
                        ' IDs 26 to 47 fill site productivity slots 0 to 21. For example, ID 30
                        ' writes slot 4.
                        Dim d As Double = toDouble(sValue, 0, 99, 0, 0)
#Enable Warning BC42016 ' Conversion from 'String' to 'Double' is not allowed.
                        If d = Me.dSiteProductivity(ID - 26) Then Return False
                        ' Setting any slot marks the stand as having site productivity.
                        ' CalcSiteIndex checks this flag before it reads the slots.
                        Me.dSiteProductivity(ID - 26) = d : Me.bSiteProductivity = True
                        Return True

                    ' Label text and geometry are stored without change detection, so these fields
                    ' always fall through to Return False. Fields 49 to 52 use Convert.ToInt32 and
                    ' raise on non-numeric text.
                    Case 48 : Me.shp_FullLabel = sValue
                    Case 49 : Me.shp_Label_x = Convert.ToInt32(sValue)
                    Case 50 : Me.shp_Label_y = Convert.ToInt32(sValue)
                    Case 51 : Me.shp_Label_wd = Convert.ToInt32(sValue)
                    Case 52 : Me.shp_Label_ht = Convert.ToInt32(sValue)

                    ' IDs 54 to 59 are accepted and do nothing. Like unlisted IDs, they return
                    ' False.
                    Case 54, 55, 56, 57, 58, 59
                End Select
            End If

            Return False
        End Function

        ''' <summary>
        ''' warning this only documents the changes.. does not set the values
        ''' </summary>
        ''' <param name="vals"></param>
        ''' <param name="hdrs"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend Function AddValues(ByRef vals() As String, hdrs() As enTable.clsTableColumn) As Integer
            ' Counts the columns whose current stand value differs from vals. The comparison
            ' ignores case, so "abc" against "ABC" is not counted. Each differing entry is
            ' overwritten with the stand's value, and vals needs at least as many entries as hdrs.
            Dim changeCount As Integer = 0
            For i As Integer = 0 To hdrs.GetUpperBound(0)
                Dim s As String = GetValueRaw(hdrs(i).tmpViewID, hdrs(i).sFormat)
                If String.Compare(s, vals(i), True) = 0 Then Continue For
                changeCount += 1
                vals(i) = s
            Next
            Return changeCount
        End Function

        ''' <summary>
        ''' Adds a new VELVERO row from stand values - note this will not include the Treatment Unit links only stand data, used to modify for treatment ID adjustments in VELVERO Tables.
        ''' </summary>
        ''' <param name="sb"></param>
        ''' <param name="ID"></param>
        ''' <remarks></remarks>
        Friend Sub addBTCrow(ByVal sb As StringBuilder, ByVal ID() As Integer) '2015.03
            'clean up the numbers, no formatting except for integers, sometimes as text :-S
            sb.Append(Me.GetValueRaw(ID(0), Nothing))

            ' The first column is written before the loop so that tabs go only between columns. ID
            ' must hold at least one entry, and values are written without formatting.
            For i As Integer = 1 To ID.GetUpperBound(0)
                sb.Append(ControlChars.Tab)
                sb.Append(Me.GetValueRaw(ID(i), Nothing))
            Next
            sb.AppendLine()
        End Sub

    End Class

    ''' <summary>
    ''' Treatment Unit Summary.  Reponsible for updating tu based values into tableGrid, calculating species site index, and treatment unit proortions... responding to changes, etc.
    ''' </summary>
    ''' <remarks></remarks>
    Partial Public Class clsTreatmentUnit 'basic stand detail
        'only thing still raw is root open and the additional info (i think that is it?)
        Friend sRawValues(10) As String
        ''' <summary>
        ''' make it so the TU is not included in any processing but still remains in the VELVERO file, handled by modVELVEROFile.bTest
        ''' </summary>
        ''' <remarks></remarks>
        Friend bExcludedTU As Boolean = False

        ''' <summary>
        ''' if the sum of the species comp is less than 100%
        ''' </summary>
        ''' <remarks></remarks>
        Friend bNoSpeciesComp As Boolean = False

        ''' <summary>
        ''' The two calculated proportions below are filled outside this class.
        ''' </summary>
        Friend dCalcProportion100 As Double = 0 'not direct from CSV - calc (outer TU only) 
        Friend dCalcProportionSUM As Double = 0 'not direct from CSV - calc (outer TU only) 
        Friend bUsingEqualProportion As Boolean = False
        ''' <summary>
        ''' The unit's own error list. CalcSpeciesSI adds unit-level errors here, and CalcSiteIndex
        ''' adds per-species errors to each species' list.
        ''' </summary>
        Friend err As New clsErrors

        Friend cStand As clsStand = Nothing
        Friend sName As String = ""
        ''' <summary>
        ''' -1 and the other -1 defaults mark values that have not been entered.
        ''' </summary>
        Friend dProportionPercent As Double = -1
        Friend dAreaHa As Double = -1
        Friend dCalcAreaHa As Double = 0 '(gets calculated in CALC area by multiple area by %proportion

        Friend ePNC As enumPNC = enumPNC._none
        Friend dRefStemsHa As Double = -1
        Friend dCalcRefSPH As Double = 0 'calculated from refStems&Proportion
        Friend dCalcInitialSPH As Double = 0 'calculated from refStems&Proportion based on the TU area (not the stand area)
        Friend iRefAge As Integer = 0
        Friend bReCalcSiteIndex As Boolean = True
        Friend dSiteIndex As Double = -1 'changes to zero matters - so init val matters. -1 is nothing entered, 0=needs calc, >0 calc from here 
        Friend iReferenceSpeciesID As Integer = -1
        Friend iDelay As Integer = -1 'thiers raw (for now?) enumDelay???!!!
        Friend bPCT As Boolean
        Friend dPCTstemsHa As Double = 0
        Friend dPCTheight As Double = 0 '2021.06 change to AGE & height pairs

        Friend cReferenceSpecies As clsSpecies = Nothing


        'each species has sSpecies, dPrecentComp, dSiteIndex
        Friend cSpecies() As clsSpecies = New clsSpecies() {}
        ''' <summary>
        ''' Counts the species whose site index came from a direct source: age/height, user site
        ''' index or site productivity. CalcSpeciesSI recounts it on each run.
        ''' </summary>
        Friend amtSiteIndex As Integer = 0
        ''' <summary>
        ''' Starts True so that the first pass through the calculation runs.
        ''' </summary>
        Friend bReCalcSpeciesComp As Boolean = True
        Friend _ConifPercent As Double = 0
        Friend _DecidPercent As Double = 0
        Friend _NoComPercent As Double = 0 '2016.02.01

        Friend eWarnings As enumWarningMessages = enumWarningMessages.none

        Public Sub New()
            MyBase.New()
        End Sub
        ''' <summary>
        ''' MemberwiseClone copies every field shallowly, so cStand, err and cReferenceSpecies still
        ''' point at the original's objects. err is shared because field initializers do not run on
        ''' a clone.
        ''' </summary>
        Public Function DeepCopy() As clsTreatmentUnit
            Dim other As clsTreatmentUnit = DirectCast(Me.MemberwiseClone, clsTreatmentUnit)

            other.sName = String.Copy(Me.sName)

            ' The raw values get a fresh array so that edits to the copy do not reach the
            ' original.
            other.sRawValues = New String(Me.sRawValues.GetUpperBound(0)) {}
            For i As Integer = 0 To Me.sRawValues.GetUpperBound(0)
                If Me.sRawValues(i) IsNot Nothing Then other.sRawValues(i) = String.Copy(Me.sRawValues(i))
            Next

            ' Each species is copied and its cTU re-pointed at the copy. The copy's
            ' cReferenceSpecies still refers to the original's species until setReferenceSpecies
            ' runs on the copy.
            other.cSpecies = New clsSpecies(Me.cSpecies.GetUpperBound(0)) {}
            For i As Integer = 0 To Me.cSpecies.GetUpperBound(0)
                other.cSpecies(i) = Me.cSpecies(i).DeepCopy
                other.cSpecies(i).cTU = other
            Next

            Return other
        End Function
        ''' <summary>
        ''' An unnamed unit is labelled by its PNC description. A "#n " prefix is added when the PNC
        ''' is _none or is shared with other units, where n is the unit's 1-based slot in the stand.
        ''' </summary>
        Public Overrides Function ToString() As String
            If sName <> "" Then Return sName

            Dim tuIdx As Integer = 0
            Dim tuTotal As Integer = 0
            ' One counter for each enumPNC value, indexed by the enum's integer value. It uses
            ' slots 0 to 3.
            Dim count(3) As Integer
            For i As Integer = 0 To cStand.cTreatmentUnit.GetUpperBound(0)
                If cStand.cTreatmentUnit(i) Is Nothing Then Continue For
                tuTotal += 1
                count(cStand.cTreatmentUnit(i).ePNC) += 1
                If cStand.cTreatmentUnit(i) Is Me Then tuIdx = i + 1
            Next
            ' For example, with two units of the same PNC, the second is shown as "#2 " and its
            ' description. A lone unit of that PNC shows only the description.
            If ePNC = enumPNC._none OrElse count(ePNC) <> 1 Then
                Return "#" & tuIdx.ToString("0") & " " & sPNCdesc(ePNC)
            Else
                Return sPNCdesc(ePNC)
            End If
        End Function

        Friend Sub ClearWarnings()
            eWarnings = enumWarningMessages.none
        End Sub
        Friend Sub SetWarning(ByVal eWarn As enumWarningMessages)
            ' eWarnings is a bit set. A warning whose bits are already all present is not added
            ' again, so repeated calls do not change the value.
            If (eWarnings And eWarn) <> eWarn Then eWarnings += eWarn
        End Sub


        ''' <summary>
        ''' Chooses the unit's reference species, which CalcSpeciesSI computes first so the other
        ''' species can be derived from it.
        ''' </summary>
        Friend Sub setReferenceSpecies()
            ' IDs outside -1 to 8 match no case and leave cReferenceSpecies as it was before the
            ' call.
            Select Case iReferenceSpeciesID
                Case -1     'unknown/unset
                    cReferenceSpecies = Nothing

                Case 0      'User Selected from VRI
                    cReferenceSpecies = cStand.cUserSpecifiedReferenceSpecies

                ' IDs 1 to 8 are 1-based positions in cSpecies. A position past the list's end
                ' falls back to the search below.
                Case 1 To 8
                    If iReferenceSpeciesID - 1 <= cSpecies.GetUpperBound(0) Then
                        cReferenceSpecies = cSpecies(iReferenceSpeciesID - 1)
                    Else
                        cReferenceSpecies = Nothing
                    End If
            End Select

            ' Fallback picks the species with the largest dCalcProportionFactor100 among those
            ' with an input site index or a full age/height pair, and on a tie the earlier species
            ' wins. isCalcReferenceSpecies on other species is cleared only on this path.
            ' When the unit has a site index of its own (dSiteIndex), every species qualifies.
            If cReferenceSpecies Is Nothing Then
                For Each s As clsSpecies In cSpecies
                    If s Is Nothing Then Continue For
                    s.isCalcReferenceSpecies = False
                    If (cReferenceSpecies Is Nothing OrElse cReferenceSpecies.dCalcProportionFactor100 < s.dCalcProportionFactor100) AndAlso (s.dInputSiteIndex > 0 OrElse dSiteIndex > 0 OrElse (s.dInputSiteTotalAge > -1 AndAlso s.dInputSiteHeight > -1)) Then 'changes the ref species to the one with most production. (Largest %Comp)
                        If cReferenceSpecies Is Nothing OrElse cReferenceSpecies.dCalcProportionFactor100 < s.dCalcProportionFactor100 Then cReferenceSpecies = s
                    End If
                Next
            End If
            ' The chosen species is flagged whichever path selected it.
            If cReferenceSpecies IsNot Nothing Then
                cReferenceSpecies.isCalcReferenceSpecies = True
            End If

        End Sub

        ''' <summary>
        ''' Sets cSpec.dCalcSiteIndex and eCalcSImode from the first source that gives a positive
        ''' value, in fixed priority: age/height, user site index, stand site productivity,
        ''' conversion from cRefSpecies, copy from cRefSpecies, stand site class, then Poor site
        ''' class. With eSImode _none every source is tried in that order. Any other eSImode limits
        ''' the search to that one source. If nothing succeeds, a No Site Index error is added.
        ''' </summary>
        Friend Sub CalcSiteIndex(ByVal cSpec As clsSpecies, ByVal cRefSpecies As clsSpecies)

            'Prep Site Index
            If cSpec IsNot Nothing Then

                ' Reset first, so any early exit leaves the species with no site index.
                cSpec.dCalcSiteIndex = 0
                ' A species needs either a VRI species or both a user SINDEX and a user TASSdb.
                ' Otherwise it returns silently with 0 and no error.
                If cSpec.cSpecVRI Is Nothing AndAlso (cSpec.cUserSINDEX Is Nothing Or cSpec.cUserTASSdb Is Nothing) Then
                    Exit Sub
                End If
                Dim cSINDEX As clsSiteSpecies = cSpec.cUserSINDEX
                ' A user SINDEX takes priority over the VRI one, which is chosen by the stand's
                ' coast/interior class.
                If cSINDEX Is Nothing Then cSINDEX = cSpec.cSpecVRI.cSINDEX(cStand.eCalcCstInt)
                If cSpec.eSImode = enumSImode._none OrElse cSpec.eSImode = enumSImode.calcAgeHeight Then
                    ' Both inputs must be entered and the total age must be 30 or more. Younger
                    ' pairs move on to the later sources.
                    If cSpec.dInputSiteTotalAge <> -1 AndAlso cSpec.dInputSiteHeight <> -1 AndAlso cSpec.dInputSiteTotalAge >= 30 Then
                        Dim dCalcSI As Double = 0

                        ' A PNC of _default uses the plantation curve, and every other PNC uses
                        ' the natural curve.
                        If ePNC = enumPNC._default Then 'aka eNatural - enumNatural - for now only
                            dCalcSI = calcSite(cSINDEX.cPlantCurve.iCurveIdx, cSpec.dInputSiteHeight, cSpec.dInputSiteTotalAge, eAgeType.Total, eEstimate.Iterate)
                        Else
                            dCalcSI = calcSite(cSINDEX.cNatCurve.iCurveIdx, cSpec.dInputSiteHeight, cSpec.dInputSiteTotalAge, eAgeType.Total, eEstimate.Iterate)
                        End If
                        ' calcSite signals failure with negative infinity. Mapping it to 0 lets
                        ' the positive test below reject it, and the search carries on.
                        If Double.IsNegativeInfinity(dCalcSI) Then dCalcSI = 0
                        If dCalcSI > 0 Then cSpec.dCalcSiteIndex = dCalcSI : cSpec.eCalcSImode = enumSImode.calcAgeHeight : Exit Sub
                    End If
                End If

                ' A user site index only counts when it is above 0.
                If cSpec.eSImode = enumSImode._none OrElse cSpec.eSImode = enumSImode.userSpecifiedSiteIndex Then
                    If cSpec.dInputSiteIndex <> -1 AndAlso cSpec.dInputSiteIndex > 0 Then cSpec.dCalcSiteIndex = cSpec.dInputSiteIndex : cSpec.eCalcSImode = enumSImode.userSpecifiedSiteIndex : Exit Sub
                    ' The unit's own site index (SetValue field 4) is its reference species' site index.
                    If cSpec Is cReferenceSpecies AndAlso dSiteIndex > 0 Then cSpec.dCalcSiteIndex = dSiteIndex : cSpec.eCalcSImode = enumSImode.userSpecifiedSiteIndex : Exit Sub
                End If

                ' A missing mapping or a zero slot adds an error, but the search still goes on to
                ' the reference-species and site-class sources.
                If cSpec.eSImode = enumSImode._none OrElse cSpec.eSImode = enumSImode.userStandSiteProductivity Then 'now add from SINDEX and site productivity...
                    If cStand.bSiteProductivity Then
                        Dim d As Double = 0
                        Dim p As enumInputSI = GeteSI(cSpec.sSpeciesCode)
                        ' GeteSI returns -1 for species codes with no site productivity slot.
                        If p = -1 Then 'verify site index SITE through a translation...
                            cSpec.err.Add("No Provincial Site Productivity", "This species code '" & cSpec.sSpeciesCode & "' doesn't link to a Provincial Site Productivity site index!", enumErrorType.ErrorHideResults, cSpec, 0)
                        Else
                            d = cStand.dSiteProductivity(p)
                            If d > 0 Then cSpec.dCalcSiteIndex = d : cSpec.eCalcSImode = enumSImode.userStandSiteProductivity : Exit Sub
                            cSpec.err.Add("Species Missing Provincial Site Productivity", "This species Is missing a Provincial Site Productivity site index!", enumErrorType.ErrorHideResults, cSpec, 0)
                        End If
                    ElseIf cSpec.eSImode = enumSImode.userStandSiteProductivity Then
                        ' Reported only when productivity was explicitly requested; under _none,
                        ' the lack of stand productivity passes silently.
                        cSpec.err.Add("No Provincial Site Productivity", "Provincial Site Productivity was requested but none are avaialbe for this stand!", enumErrorType.ErrorHideResults, cSpec, 0)
                    End If
                End If


                ' Conversion only uses a reference species whose own index came from a direct
                ' source, so indices derived from site class or from another species are never
                ' chained. Called for the reference species itself, cRefSpecies is Nothing and
                ' this step is skipped.
                If cSpec.eSImode = enumSImode._none OrElse cSpec.eSImode = enumSImode.calcConversionFromReferenceSpecies Then
                    If cRefSpecies IsNot Nothing AndAlso cSpec IsNot cRefSpecies Then
                        Select Case cRefSpecies.eCalcSImode
                            Case enumSImode.calcAgeHeight, enumSImode.userSpecifiedSiteIndex, enumSImode.userStandSiteProductivity
                                If cRefSpecies.dCalcSiteIndex > 0 AndAlso cRefSpecies.cSpecVRI IsNot Nothing AndAlso cSpec.cSpecVRI IsNot Nothing Then
                                    Dim dNewSI As Double = 0
                                    dNewSI = calcConvertSite(cRefSpecies.cSpecVRI.cSINDEX(cStand.eCalcCstInt).idx, cRefSpecies.dCalcSiteIndex, cSpec.cSpecVRI.cSINDEX(cStand.eCalcCstInt).idx)
                                    ' With no conversion available, the reference index is copied
                                    ' as is. The warning appears only when conversion was
                                    ' explicitly requested. A result of 0 or less that is not
                                    ' infinity falls through to the next sources.
                                    If Double.IsNegativeInfinity(dNewSI) Then
                                        If cSpec.eSImode = enumSImode.calcConversionFromReferenceSpecies Then cSpec.err.Add("No SINDEX Conversion", "No SINDEX conversion available for this species, site index set from reference species!", enumErrorType.Warning, cSpec, 0)
                                        cSpec.dCalcSiteIndex = cRefSpecies.dCalcSiteIndex
                                        cSpec.eCalcSImode = enumSImode.calcSetFromReferenceSpecies
                                        Exit Sub
                                    ElseIf dNewSI > 0 Then
                                        cSpec.dCalcSiteIndex = dNewSI : cSpec.eCalcSImode = enumSImode.calcConversionFromReferenceSpecies : Exit Sub
                                    End If
                                End If
                        End Select
                    End If
                End If

                ' A plain copy of the reference species' index, under the same direct-source rule
                ' as the conversion.
                If cSpec.eSImode = enumSImode._none OrElse cSpec.eSImode = enumSImode.calcSetFromReferenceSpecies Then
                    If cRefSpecies IsNot Nothing AndAlso cSpec IsNot cRefSpecies Then
                        Select Case cRefSpecies.eCalcSImode
                            Case enumSImode.calcAgeHeight, enumSImode.userSpecifiedSiteIndex, enumSImode.userStandSiteProductivity
                                If cRefSpecies.dCalcSiteIndex > 0 Then cSpec.dCalcSiteIndex = cRefSpecies.dCalcSiteIndex : cSpec.eCalcSImode = enumSImode.calcSetFromReferenceSpecies : Exit Sub
                        End Select
                    End If
                End If


                ' Uses the stand's site class when one is set. The VRI SINDEX entry takes priority
                ' over the user one.
                If cSpec.eSImode = enumSImode._none OrElse cSpec.eSImode = enumSImode.calcStandSiteClass Then
                    If cStand.eSiteClass <> enumSiteClass._none Then
                        Dim d As Double = 0
                        If cSpec.cSpecVRI IsNot Nothing Then
                            d = calcSiteClassToSiteIndex(cSpec.cSpecVRI.cSINDEX(cStand.eCalcCstInt).idx, cStand.eSiteClass, cStand.eCalcCstInt)
                        ElseIf cSpec.cUserSINDEX IsNot Nothing Then
                            d = calcSiteClassToSiteIndex(cSpec.cUserSINDEX.idx, cStand.eSiteClass, cStand.eCalcCstInt)
                        End If
                        If d > 0 Then
                            cSpec.dCalcSiteIndex = d
                            ' eCalcSImode is not reset at the top, so this warning appears only
                            ' while the species has no computed mode from an earlier run.
                            If cSpec.eCalcSImode = enumSImode._none Then cSpec.err.Add("Site Index from Site Class", "SI Not entered, calculated from stands Site class", enumErrorType.Warning, cSpec, 0)
                            cSpec.eCalcSImode = enumSImode.calcStandSiteClass
                            Exit Sub
                        End If
                    End If
                End If

                ' A last resort that assumes a Poor site class, so a species with a SINDEX entry
                ' normally ends with some site index.
                If cSpec.eSImode = enumSImode._none OrElse cSpec.eSImode = enumSImode.calcPoorSiteClass Then
                    Dim d As Double = 0
                    If cSpec.cSpecVRI IsNot Nothing Then
                        d = calcSiteClassToSiteIndex(cSpec.cSpecVRI.cSINDEX(cStand.eCalcCstInt).idx, enumSiteClass.Poor, cStand.eCalcCstInt)
                    ElseIf cSpec.cUserSINDEX IsNot Nothing Then
                        d = calcSiteClassToSiteIndex(cSpec.cUserSINDEX.idx, enumSiteClass.Poor, cStand.eCalcCstInt)
                    End If
                    If d > 0 Then
                        cSpec.dCalcSiteIndex = d
                        If cSpec.eCalcSImode = enumSImode._none Then cSpec.err.Add("Site Index for 'Poor' Site Class", "SI not entered, calculated from POOR Site class", enumErrorType.Warning, cSpec, 0)
                        cSpec.eCalcSImode = enumSImode.calcPoorSiteClass
                        Exit Sub
                    End If
                End If


                ' Reached only when every allowed source gave no positive value.
                cSpec.err.Add("No Site Index", "Site Index couldn't be calculated", enumErrorType.ErrorHideResults, cSpec, 0)

            End If
        End Sub

        ''' <summary>
        ''' Recalculates the site index of every species in the unit and counts how many came from a
        ''' direct source.
        ''' </summary>
        Friend Sub CalcSpeciesSI()

            ' An empty species array has upper bound -1. In that case the unit gets an error, and
            ' bReCalcSiteIndex is left unchanged.
            If cSpecies.GetUpperBound(0) = -1 Then
                cReferenceSpecies = Nothing
                err.Add("No Species", "The treatment unit '" & sName & "' doesn't contain any Species", enumErrorType.ErrorHideResults, Me, 0)
                Exit Sub
            End If

            setReferenceSpecies()

            amtSiteIndex = 0

            ' The reference species is computed before the others because the conversion and copy
            ' steps read its eCalcSImode and dCalcSiteIndex.
            If cReferenceSpecies IsNot Nothing Then
                CalcSiteIndex(cReferenceSpecies, Nothing)
            End If
            For Each s As clsSpecies In cSpecies : If s Is Nothing Then Continue For
                ' The reference species was already computed above, so it is skipped here but
                ' still counted below. With no reference species, every species is computed
                ' without one.
                If s IsNot cReferenceSpecies Then CalcSiteIndex(s, cReferenceSpecies)
                ' Only direct sources count. Indices converted, copied or taken from site class do
                ' not.
                Select Case s.eCalcSImode
                    Case enumSImode.calcAgeHeight, enumSImode.userSpecifiedSiteIndex, enumSImode.userStandSiteProductivity
                        If s.dCalcSiteIndex > 0 Then amtSiteIndex += 1
                End Select
            Next s

            ' Stand site productivity counts as a direct source for the whole unit, so the error
            ' is raised only when that is absent and no species has a direct index.
            If cStand.bSiteProductivity = False AndAlso amtSiteIndex < 1 Then err.Add("No direct Site Index", "The treatment unit '" & sName & "' doesn't contain either; an Age/Height pair, a User Site Index, or a Provincial Productivity Site Index", enumErrorType.ErrorHideResults, Me, 0)
            ' Cleared only after a full pass.
            bReCalcSiteIndex = False

        End Sub

    End Class
End Module
