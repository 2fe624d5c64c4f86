Option Strict Off
Option Explicit On

Friend Module modStandInit


    ''' <summary>
    ''' Also sets each species' dCalcStemsHa and dStandInitializationProportion and the unit's
    ''' dCalcRefSPH. When the requested density exceeds every table, it overwrites
    ''' dCalcProportionFactor100, adds a warning and returns the highest usable table density.
    ''' Otherwise it sets dCalcInitialSPH and recalculates the composition.
    ''' </summary>
    Friend Function PrepStandInit(ByVal cTU As clsTreatmentUnit) As Double

        'Loop through the species and use the cached TASS density tables to find
        'the initial stems density of the treatment unit.
        'return the sph result

        Dim dLastAvail(cTU.cSpecies.GetUpperBound(0)) As Double 'density per species at the reference age
        Dim dLastAvailVol(cTU.cSpecies.GetUpperBound(0)) As Double 'volume per species at the reference age
        ' res(i, j) holds, for species i and density column j of iDensityStems, the interpolated
        ' row 12 value of the matching TASS run times that species' reference-age volume. A 0
        ' means no run, no matching site band, or no VRI record.
        Dim res(cTU.cSpecies.GetUpperBound(0), iDensityStems.GetUpperBound(0)) As Double

        ' Two age points, 0 and the reference age.
        Dim tRange As New clsRange("temp")
        ReDim tRange.dValues(1)
        tRange.dValues(0) = 0
        tRange.dValues(1) = cTU.iRefAge
        tRange.dMin = 0
        tRange.dMax = cTU.iRefAge

        'Loop through each species and cache their 
        For i = 0 To cTU.cSpecies.GetUpperBound(0)
            Dim c As clsSpecies = cTU.cSpecies(i)

            If Not c.cSpecVRI Is Nothing Then

                Dim d(,) As Double = New Double(-1, -1) {}
                Dim o(,) As Double = New Double(-1, -1) {}

                SetupTable(d, tRange, 12, True, -1)

                'Create the user defined or VRI defined curve that we will be using

                Dim s As clsSiteSpecies = c.cUserSINDEX

                If s Is Nothing Then
                    s = c.cSpecVRI.cSINDEX(cTU.cStand.eCalcCstInt)
                End If

                'If there is a user defined lookup it always overrides all other curves
                If Not c.cUserSINDEX Is Nothing Then s = c.cUserSINDEX

                ' Curve precedence: natural by default, plantation when PNC is _default, and the
                ' user curve over both.
                Dim crv As clsCurve
                crv = s.cNatCurve

                If cTU.ePNC = enumPNC._default Then
                    crv = s.cPlantCurve
                End If

                'A user defined curve overrides the natural and plantation curves
                If Not c.cUserCurve Is Nothing Then crv = c.cUserCurve

                'initialize height and user or default SI
                c.dCalcStockHeightCM = 0
                ' Only _default units get a stock height; -1 means the curve's default.
                If cTU.ePNC = enumPNC._default Then
                    If c.dStockHeightCM = -1 Then 'Use default
                        c.dCalcStockHeightCM = s.defaultStockHeightcm
                    Else
                        c.dCalcStockHeightCM = c.dStockHeightCM
                    End If
                Else
                    c.dCalcStockHeightCM = 0
                End If

                'Apply the forward and/or backwards projection
                ApplySINDEX(d, c, cTU.iDelay, crv, isFDC(s.sCode))

                ApplyGW(d, c)

                ApplyOAFs(d, o, c, True)
                ' These reads come after ApplySINDEX, ApplyGW and ApplyOAFs, so both reference
                ' values include all three.
                dLastAvail(i) = d(1, 5)
                dLastAvailVol(i) = d(1, 10)

                'Holds the site index regen object
                Dim cSIRegen As clsTASSregen = Nothing

                'Holds the site index
                Dim cSI As clsTASSsi = Nothing

                'Find tassregen
                Dim ss As modDatabase.clsTASSspecies = c.cUserTASSdb

                If ss Is Nothing AndAlso c.cSpecVRI IsNot Nothing Then
                    ss = c.cSpecVRI.cTASSdb(cTU.cStand.eCalcCstInt)
                End If

                'look for a TASSRegen based on the PNC specified by the TU
                For Each sregn As modDatabase.clsTASSregen In ss.cRegen
                    If sregn.ePNC = cTU.ePNC Then
                        cSIRegen = sregn
                    End If
                Next

                'If we found a tassregen
                If Not cSIRegen Is Nothing Then
                    'Find the TASSsi based on site index BETWEEN min=max
                    For Each cTmpSI As clsTASSsi In cSIRegen.cSI
                        ' Bounds are inclusive, so an index on a shared boundary goes to the first
                        ' band listed.
                        If c.dAdjustedSiteIndex >= cTmpSI.minSI And c.dAdjustedSiteIndex <= cTmpSI.maxSI Then
                            cSI = cTmpSI
                            Exit For
                        End If
                    Next
                End If


                If cSI Is Nothing AndAlso Not cSIRegen Is Nothing Then
                    'No volumes were available for this site index.
                    'First check if the problem is because the SI is above MAX or below MIN
                    Dim maxSI As modDatabase.clsTASSsi = Nothing
                    Dim minSI As modDatabase.clsTASSsi = Nothing

                    For Each cTmpSI As clsTASSsi In cSIRegen.cSI
                        If minSI Is Nothing OrElse minSI.minSI > cTmpSI.minSI Then
                            minSI = cTmpSI
                        End If

                        If maxSI Is Nothing OrElse maxSI.maxSI < cTmpSI.maxSI Then
                            maxSI = cTmpSI
                        End If
                    Next
                    'New TIPSY5 changes - Ignore sites below min SI if below settiings override min SI.
                    If ((c.dAdjustedSiteIndex < minSI.minSI) AndAlso (cSettingItems(enumSettings.OverrideMinimumSiteIndex).iVal > 0) AndAlso
                       (c.dAdjustedSiteIndex >= cSettingItems(enumSettings.OverrideMinimumSiteIndex).iVal)) Then
                        ' An index below the lowest band but at or above setting 39 (when that
                        ' setting is positive) uses the lowest band with no warning. Example: with
                        ' a lowest minSI of 10 and a setting of 8, an index of 9 uses that band
                        ' and an index of 7 gets the low warning.
                        cSI = minSI
                    ElseIf c.dAdjustedSiteIndex > maxSI.maxSI Then
                        ' The clamped dAdjustedSiteIndex shows in GetValue as a bracketed site
                        ' index.
                        c.err.Add("High Site Index", "Site Index " & c.dAdjustedSiteIndex.ToString("0.0") & ", reduced To maximum Site Index Of " & maxSI.maxSI.ToString & " For this volume curve ", enumErrorType.Warning, c, 0)
                        cSI = maxSI
                        c.dAdjustedSiteIndex = maxSI.maxSI
                    ElseIf c.dAdjustedSiteIndex < minSI.minSI Then
                        ' For a low index with no override, only a warning is added; cSI stays
                        ' Nothing and this species' res row stays 0.
                        c.err.Add("Low Site Index", "No valid volume curve found For siteindex " & c.dAdjustedSiteIndex.ToString("0.0") & " reduce 'OverrideMinimumSiteIndex' to ignore allow processing.", enumErrorType.Warning, c, 0)
                    Else
                        ' Reached when the index is inside the overall range but in a gap between
                        ' bands.
                        c.err.Add("Volume curve Not found", "No valid volume curve found For siteindex " & c.dAdjustedSiteIndex.ToString("0.0"), enumErrorType.ErrorHideResults, c, 0)

                    End If

                End If

                If Not cSI Is Nothing Then
                    'allow multiple density stems to be checked, EP ie 2225sph at age 2
                    For j = cSI.minStemsID To cSI.maxStemsID
                        If Not (cSI.cTASSrun(j) Is Nothing) Then
                            Dim t As clsTASSrun = cSI.cTASSrun(j)

                            'If the value is at or past the last base data value then use its net total
                            'otherwise interpolate in the base data
                            If dLastAvail(i) >= t.baseData(1, t.baseData.GetUpperBound(1)) Then
                                res(i, j) = t.baseData(12, t.baseData.GetUpperBound(1))
                            Else
                                'else Find + interpolation the density range
                                For k = 1 To t.baseData.GetUpperBound(1)
                                    If dLastAvail(i) < t.baseData(1, k) Then
                                        ' only if it's bigger than the last value,
                                        ' and less than the next value can we interpolate
                                        Dim m As Double = (dLastAvail(i) - t.baseData(1, k - 1)) / (t.baseData(1, k) - t.baseData(1, k - 1))
                                        res(i, j) = t.baseData(12, k - 1) + m * (t.baseData(12, k) - t.baseData(12, k - 1))
                                        Exit For
                                    End If
                                Next

                            End If

                            res(i, j) *= dLastAvailVol(i)

                        End If
                    Next
                End If
            End If
        Next

        'Calculate the composition of species based on the TU-SPH

        Dim dTUsph As Double = 0

        For i = 0 To cTU.cSpecies.GetUpperBound(0)
            Dim cS As clsSpecies = cTU.cSpecies(i)

            'which is it? direct SPH, or relative proportion?
            'If proportion = -1 then the user input %, we have to convert it to a proportion of TU
            If cS.dProportionStemsHa = -1 Then
                cTU.cSpecies(i).dCalcStemsHa = (cTU.cSpecies(i).dCalcProportionFactor100 * cTU.dCalcRefSPH)
            Else
                cTU.cSpecies(i).dCalcStemsHa = cS.dProportionStemsHa
            End If


            dTUsph = dTUsph + cTU.cSpecies(i).dCalcStemsHa
        Next

        cTU.dCalcRefSPH = dTUsph

        'Loop and find the first max density range that brackets the TU sph
        Dim indexStemsRange As Integer = -1
        ' Scans density columns upward, where val is the sum of each species' stems over its
        ' capacity. The first column k with 0 < val < 1 brackets the target between k - 1 and k. A
        ' zero res gives a Double Infinity, which fails the test; species with no stems are skipped.
        For k = 1 To iDensityStems.GetUpperBound(0)
            Dim val As Double = 0

            'Total up all species against their max at iDensityStems(indexStemsRange)
            For i = 0 To cTU.cSpecies.GetUpperBound(0)
                Dim c As clsSpecies = cTU.cSpecies(i)
                If c.dCalcStemsHa = 0 Then Continue For

                'Get the max stems which is non-zero
                Dim indexStemsMaxNotZero = k
                ' Falls back to the nearest lower nonzero column, stopping at column 0.
                While res(i, indexStemsMaxNotZero) = 0 AndAlso indexStemsMaxNotZero > 0
                    indexStemsMaxNotZero -= 1
                End While
                val += c.dCalcStemsHa / res(i, indexStemsMaxNotZero)
            Next

            If val > 0 AndAlso val < 1 Then
                indexStemsRange = k - 1
                Exit For
            End If
        Next

        ' Example: stems of 3000 and 1000 against capacities of 2000 each give ratios of 1.5 and
        ' 0.5. Dividing by their total of 2.0 gives proportions of 0.75 and 0.25 and a reported
        ' maximum of 2000 × 0.75 + 2000 × 0.25 = 2000.
        If indexStemsRange = -1 Then
            '-----
            'The total sph is so high that it never fell below 1.0 so just set the initialization
            'to predefined (max) values
            Dim indexStemsRangeMax = iDensityStems.GetUpperBound(0)

            'Get the max stems which is non-zero
            While indexStemsRangeMax > 0
                Dim nonZero = False
                For i = 0 To cTU.cSpecies.GetUpperBound(0)
                    If res(i, indexStemsRangeMax) > 0 Then
                        nonZero = True
                        Exit For
                    End If
                Next
                If nonZero = True Then Exit While
                indexStemsRangeMax -= 1
            End While

            'Total up all species against their max at iDensityStems(indexStemsRange)
            Dim maximum_val As Double = 0.0
            For i = 0 To cTU.cSpecies.GetUpperBound(0)
                Dim c As clsSpecies = cTU.cSpecies(i)

                'Get the max stems which is non-zero
                Dim indexStemsMaxNotZero = indexStemsRangeMax
                While res(i, indexStemsMaxNotZero) = 0 AndAlso indexStemsMaxNotZero > 0
                    indexStemsMaxNotZero -= 1
                End While

                If res(i, indexStemsMaxNotZero) = 0 Then
                    c.dStandInitializationProportion = 0
                    Continue For
                End If
                c.dStandInitializationProportion = c.dCalcStemsHa / res(i, indexStemsMaxNotZero)
                maximum_val += c.dCalcStemsHa / res(i, indexStemsMaxNotZero)
            Next

            Dim sum_proportions = 0.0
            For j = 0 To cTU.cSpecies.GetUpperBound(0)
                Dim c As clsSpecies = cTU.cSpecies(j)
                ' dStandInitializationProportion still holds the raw ratio from the previous loop,
                ' so the two loops must stay in this order.
                If maximum_val > 0 Then c.dStandInitializationProportion /= maximum_val

                c.dCalcProportionFactor100 = c.dStandInitializationProportion

                Dim indexStemsMaxNotZero = indexStemsRangeMax
                While res(j, indexStemsMaxNotZero) = 0 AndAlso indexStemsMaxNotZero > 0
                    indexStemsMaxNotZero -= 1
                End While

                sum_proportions += (res(j, indexStemsMaxNotZero) * c.dCalcProportionFactor100)
            Next

            'Add warning
            cTU.err.Add("Stand Initialization Density",
                "The request density of " & cTU.dCalcRefSPH.ToString("#,0.0") & " is greater than the maximum density " & (sum_proportions).ToString("#,0.0") & " available at age " & cTU.iRefAge.ToString(),
                enumErrorType.Warning, cTU, 0)

            ' This early return leaves dCalcInitialSPH unchanged and skips CalcSpeciesComposition.
            Return iDensityStems(indexStemsRangeMax)
        End If

        'Binary search the stems density in the range where the species total is closest to 1.0
        'Best proportions found
        Dim res2(cTU.cSpecies.GetUpperBound(0)) As Double

        'The result stems density
        Dim cResStems As Integer = 0

        'number to be adjusted by scanning up and down by
        Dim iDelta As Integer = 128

        'the difference in sph between the 2 adjacent stems densities
        Dim delta_density As Double = iDensityStems(indexStemsRange + 1) - iDensityStems(indexStemsRange)
        Dim stem_density_value As Double = iDensityStems(indexStemsRange)

        'offset from the lower stems density of the range
        Dim n As Integer = 0

        'best distance from 1.0 found so far
        Dim currentProportion As Double = 1000

        'All statistics require the percentage to be set
        Dim bStatNeedsPercentToBeSet As Boolean = False

        ' In the lowest range the search starts one step (128) above the lower density.
        If indexStemsRange = 0 Then n = iDelta

        'Proportions of the current step
        Dim resTmp(cTU.cSpecies.GetUpperBound(0)) As Double

        While Math.Abs(iDelta) >= 1

            Dim cTotalProportionDensity As Double = 0

            For j = 0 To cTU.cSpecies.GetUpperBound(0)
                Dim c As clsSpecies = cTU.cSpecies(j)

                If c.dCalcStemsHa = 0 Then Continue For

                ' res is interpolated linearly across the range: offset 0 gives the lower column
                ' and the full width gives the upper. Example: 0.8 and 1.2 over a width of 600, at
                ' offset 150, give 0.9.
                Dim current_proportion = res(j, indexStemsRange) + (res(j, indexStemsRange + 1) - res(j, indexStemsRange)) * (n / delta_density)

                Dim curr_density_index As Integer = indexStemsRange
                While current_proportion = 0 AndAlso curr_density_index > 0
                    curr_density_index -= 1
                    current_proportion = res(j, curr_density_index)
                End While

                If current_proportion = 0 Then
                    'In the case of PW,SX mostly, use the upper end of the range to get a value other than 0
                    Dim new_density_index = indexStemsRange + 1
                    While res(j, new_density_index) = 0
                        new_density_index -= 1
                    End While
                    resTmp(j) = c.dCalcStemsHa / res(j, new_density_index)
                Else
                    resTmp(j) = c.dCalcStemsHa / current_proportion
                End If

                cTotalProportionDensity += resTmp(j)
            Next

            ' A strict less-than keeps the earliest step among equal distances from 1.
            If Math.Abs(1 - cTotalProportionDensity) < currentProportion Then
                currentProportion = Math.Abs(1 - cTotalProportionDensity)
                cResStems = CInt(stem_density_value) + n

                For j = 0 To cTU.cSpecies.GetUpperBound(0)
                    res2(j) = resTmp(j)
                Next
            End If

            ' A total above 1 moves the search up and a total below 1 moves it down. Steps keep
            ' full size until the first reversal, then halve on every pass. Integer \ truncates
            ' toward zero, so a step of ±1 halves to 0 and ends the loop.
            If cTotalProportionDensity = 1 Then
                Exit While
            ElseIf cTotalProportionDensity > 1 Then
                If iDelta > 0 Then
                    If bStatNeedsPercentToBeSet Then iDelta = iDelta \ 2
                Else
                    iDelta = -(iDelta \ 2)
                    bStatNeedsPercentToBeSet = True
                End If
            Else
                If iDelta < 0 Then
                    If bStatNeedsPercentToBeSet Then iDelta = iDelta \ 2
                Else
                    iDelta = -(iDelta \ 2)
                    bStatNeedsPercentToBeSet = True
                End If
            End If

            n += iDelta

            ' n is capped at the range width and the search turns back with half the step.
            If n > (iDensityStems(indexStemsRange + 1) - iDensityStems(indexStemsRange)) Then
                n = Convert.ToInt32(iDensityStems(indexStemsRange + 1) - iDensityStems(indexStemsRange))
                iDelta = -(iDelta \ 2)
                bStatNeedsPercentToBeSet = True
            End If
        End While

        '---------------------------
        'Set the stems density and store the proportions of the species
        cTU.dCalcInitialSPH = cResStems
        For j = 0 To cTU.cSpecies.GetUpperBound(0)
            cTU.cSpecies(j).dStandInitializationProportion = res2(j)
        Next

        cTU.CalcSpeciesComposition(True)

        Return cResStems

    End Function

End Module
