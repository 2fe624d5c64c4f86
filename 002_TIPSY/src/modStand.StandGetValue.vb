Option Compare Text

Partial Module modStand

    Partial Class clsStand

        '
        ' Following values "Friend" level.
        '

        '
        ' The following settings are declared as Friend but we attempt access them/set them through the interface.
        ' If Null  - then these can be nullified by the interface and will revert to the default value determined
        '            in the options form.
        ' 

        '
        ' Developed in subroutine - calcTUporportions  - this should be saved in the clsStand class
        ' in order to improving processing speed - partly because if it remains in memory and is
        ' up-to-date - then it won't matter what tree type is currently selected but instead we
        ' will be using the stored SiteIndex referring to the largest TU.
        '

        ''' <summary>
        ''' Fills dCalcAreaHa, dCalcProportion100 and dCalcProportionSUM for every valid TU and sets
        ''' the stand's dCalcAreaHa, then picks cLargestTU. Excluded TUs are skipped in every
        ''' branch. dCalcProportion100 is a TU's share of the gross area. dCalcProportionSUM is the
        ''' share used for species totals, and it ends as 0 for TUs without species composition when
        ''' more than one TU is valid. bReCalcArea is cleared at the end; while it is set, GetValue
        ''' calls this again for the area column.
        ''' </summary>
        Friend Sub calcTUporportions()

            '
            ' Calculate the area of each TU based on the TU proportion data.
            ' Called whenever TU data changed or opened or StandArea function returns an area
            ' For the most part, if proportions are being used - then the calculated area of the stand remains
            ' what has been supplied by the analyst, however - when the analyst supplies TU proportions that exceed
            ' 1, we adjust the stand total area in order to try and accomodate the user's desire to have nominal proportions.
            '
            ' this number stays the same for each run - so we don't need to worry about it changing
            ' during a run and somehow recursively calculating the number of TUs - accidentally adding TUs.

            Dim dTotalAreaTUs As Double = 0R
            Dim dTotalProportions As Double = 0R
            Dim iNumberWithArea As Integer = 0          ' count of number of valid TUs that have an area.
            Dim iNumberWithProportion As Integer = 0   ' count of number of valid TUs that have a proportion
            Dim iNumberWithAreaAndProportion As Integer = 0 ' count of number of valid TUs that have a Proportion but no Area
            Dim iNumberValidTUs As Integer = 0         ' count of number of valid TUs
            Dim oFirst As clsTreatmentUnit = Nothing   ' first TU found


            '
            ' Keep a count of number which have areas in order to evenly distribute remaining
            ' amount amongst those TUs with area. Also need to keep track of whether there is
            ' any areas defined (dAreaHa > -1) or not in order to determine whether we do this
            ' even distribution algorithm or whether to use the Proportions that the forester gave.
            '
            For Each oTU As clsTreatmentUnit In cTreatmentUnit
                If oTU IsNot Nothing Then oTU.bUsingEqualProportion = False
                If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                    If oFirst Is Nothing Then ' keep track of first TU for situations when there is only 1 TU.
                        oFirst = oTU
                    End If
                    iNumberValidTUs += 1
                    ' -1 marks a missing area or proportion. Only values above -1 are counted, so
                    ' an entered 0 counts as present.
                    If oTU.dAreaHa > -1 Then
                        iNumberWithArea += 1
                        dTotalAreaTUs += oTU.dAreaHa
                    End If
                    If oTU.dProportionPercent > -1 Then
                        iNumberWithProportion += 1
                        ' Proportions are entered as percents but summed as fractions, so 30% and
                        ' 50% give 0.8.
                        dTotalProportions += oTU.dProportionPercent / 100.0          ' save as proportion which matches up with calcProportion100 below.
                    End If
                    If oTU.dAreaHa = -1 And oTU.dProportionPercent > -1 Then
                        iNumberWithAreaAndProportion += 1
                    End If
                End If
            Next

            ' Branch order matters, because each later test assumes the earlier ones failed. So in
            ' the final Else at least one valid TU lacks an area and at least one lacks a
            ' proportion, which keeps the divisors used there above zero.
            If iNumberValidTUs = 0 Then

                ' just use the stand area since we don't have TUs to use.
                dCalcAreaHa = dAreaHa

            ElseIf iNumberValidTUs = 1 Then

                ' only one TU so just use the stand area.
                oFirst.dCalcProportion100 = 1                                                ' need to set to 1 since we use this to calculate proportionSUM
                oFirst.dCalcProportionSUM = 1
                ' With one TU it takes the whole stand. When the stand has no area the TU's own
                ' area is used for both, and both are -1 when neither is known.
                If dAreaHa = -1 Then
                    If oFirst.dAreaHa = -1 Then
                        oFirst.dCalcAreaHa = -1
                        dCalcAreaHa = -1
                    Else
                        oFirst.dCalcAreaHa = oFirst.dAreaHa
                        dCalcAreaHa = oFirst.dAreaHa
                    End If
                Else
                    oFirst.dCalcAreaHa = dAreaHa
                    dCalcAreaHa = dAreaHa
                End If

            ElseIf iNumberWithArea = iNumberValidTUs Then

                ' area entry for each TU
                ' by definition, there must be a stand Area since the TU has an area and the TUs are always a subset of the stand.
                ' scale each area so the sum of the area is equal to the Stand's Area
                ' scale each area proportion so that it adds to 1
                dCalcAreaHa = dTotalAreaTUs
                ' The stand's calculated area is the TU total, not the entered stand area. For
                ' example, TU areas 3 and 7 give 10 ha and proportions 0.3 and 0.7. GetValue shows
                ' the area in brackets when this differs from dAreaHa.
                For Each oTU As clsTreatmentUnit In cTreatmentUnit
                    If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                        oTU.dCalcAreaHa = oTU.dAreaHa                                        ' For those with area - then don't scale.
                        oTU.dCalcProportion100 = oTU.dCalcAreaHa / dTotalAreaTUs             ' since all have area - convert to proportions i.e. based on area only.
                        If Not oTU.bNoSpeciesComp Then
                            oTU.dCalcProportionSUM = oTU.dCalcAreaHa / dTotalAreaTUs
                        End If
                    End If
                Next

            ElseIf iNumberWithProportion = iNumberValidTUs Then
                ' proportion entry for each TU and no Areas.

                If dAreaHa = -1 Then

                    ' area entry for stand is missing.
                    ' don't use the proportions.
                    ' return 100% for those TUs with 100% proportion.
                    ' return no proportion for those TUs with the sum of all proportions individually less than 100%.
                    ' don't scale - since there is no total to scale.
                    dCalcAreaHa = -1
                    For Each oTU As clsTreatmentUnit In cTreatmentUnit ' can't use proportions since we don't have area at TU level - and we don't have a stand area either.
                        If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                            If Not oTU.bNoSpeciesComp Then
                                ' The numerator is a percent but the divisor is a fraction, so
                                ' entries of 20% and 60% give 25 and 75 here. Only their ratio
                                ' matters, because the normalisation at the end of this routine
                                ' divides by their sum and gives 0.25 and 0.75.
                                oTU.dCalcProportionSUM = oTU.dProportionPercent / dTotalProportions      ' Need to use dTotalProportions for doing total sum,
                            End If
                            oTU.dCalcProportion100 = oTU.dProportionPercent / 100.0 ' but use the individual proportion for the calcProportion100 value since that is what is used for the gross area
                            oTU.dCalcAreaHa = -1                                     ' Area unknown - since Stand area is unknown.
                        End If
                    Next

                Else

                    ' area entry for stand exists and there are no areas defined for any TU.
                    ' there is the potential that either then sum of the proportion > 100% or sum of proportions < 100%

                    ' there are 4 possible situations.

                    ' - sum of individual proportions < 100 %
                    '       if a TU does not have a proportion, then we use what remains between 100% and the % used by those 
                    '       TUs that have proportions.
                    ' - sum of individual proportions > 100%
                    '      we scale down all of the proportions to a total of 100%.
                    '      if a TU did not have a proportion then we use 1/n of the largest proportion - where n is the number of undefined TUs.
                    ' - sum of any areas with the proportions is greater than area
                    '      we make that TU the stand area.
                    ' - sum of any areas with the proportions is less than area
                    '      determine the % area of the stand not used, we subtract this from the stand area.
                    '      allocate remaining area to the TUs that don't have an area specified.

                    dCalcAreaHa = dAreaHa
                    For Each oTU As clsTreatmentUnit In cTreatmentUnit
                        If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                            If Not oTU.bNoSpeciesComp Then
                                oTU.dCalcProportionSUM = oTU.dProportionPercent / dTotalProportions              ' Need to use dTotalProportions for doing total sum,
                            End If
                            oTU.dCalcProportion100 = oTU.dProportionPercent / 100.0                  ' but use the individual proportion for the calcProportion100 value.
                            oTU.dCalcAreaHa = dAreaHa * (oTU.dProportionPercent / 100.0) / dTotalProportions ' calculate the new area.
                        End If
                    Next

                    ' Result - there is now an area assigned to every TU, based on the proportions and a total area

                End If

            ElseIf dAreaHa <> -1 AndAlso iNumberWithArea + 1 = iNumberValidTUs AndAlso dAreaHa > dTotalAreaTUs Then

                ' area entry for stand has been supplied AND 
                ' area entry for all but the last TU has been supplied

                ' the TUs have areas but not all TUs
                ' the sum of the TUs with area is less than the Stand area
                ' and
                ' since there are no proportions for those TUs with areas, and the sums depend on total area - then:
                '    proportions for those TUs without as will be calculated based on the remaining balance.

                ' we use the stand's area as the stand dCalcAreaHa = dAreaHa - NOT TotalAreaTUs since we will be filling in TUs

                dCalcAreaHa = dAreaHa ' since we are filling in TUs
                ' Only reached when the stand area exceeds the TU total, so the balance is
                ' positive. For example, a 10 ha stand with TU areas 3 and 4 gives the remaining
                ' TU 3 ha, and proportions of 0.3, 0.4 and 0.3.
                For Each oTU As clsTreatmentUnit In cTreatmentUnit
                    If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then

                        ' those with area - don't scale - leave as is
                        ' those without area, set the area to the balance - where balance = dAreaHa - dTotalAreaTUs
                        ' the last TU that is processed will be the one that has the area set to the balance.

                        If oTU.dAreaHa <> -1 Then
                            oTU.dCalcAreaHa = oTU.dAreaHa                                            ' For those with area - then use original area
                        Else
                            oTU.dCalcAreaHa = dAreaHa - dTotalAreaTUs                                ' If area missing, and proportions are configured such that all sums add up to 100% 
                        End If                                                                       '   then the balance will be assigned to the remaining TUs without area.
                        oTU.dCalcProportion100 = oTU.dCalcAreaHa / dAreaHa                      ' determine all proportions based on area
                        If Not oTU.bNoSpeciesComp Then
                            oTU.dCalcProportionSUM = oTU.dCalcAreaHa / dAreaHa
                        End If
                    End If
                Next

            ElseIf iNumberWithProportion + 1 = iNumberValidTUs AndAlso dTotalProportions <= 1R Then
                '
                ' This is where in one of the TUs the proportion is skipped.
                ' -----------------------------------------------------------
                ' we don't have area entries for each TU
                ' but we have some proportions.
                ' there is one TU where the proportion is missing.
                '
                ' there are the following situations:
                ' sum of all of the proportions entered < = 1 --- don't need to worry about situation where sum > 1
                '
                ' If there is a stand area than:
                '      the stand area = from the total area of the stand
                '      for each TU with a proportion and no area, assign an area based on the proportion
                '      for the missing TU (the one without a proportion), the proportion is calculated based on the 
                '          balance - where we subtract the sum of the proportions for all other TUs from 1
                '      For the missing TU (the one without a proportion), the area of the TU is set to the proportion 
                '          for the TU times the stand area

                If dAreaHa = -1 Then
                    dCalcAreaHa = -1                                                        '   - we don't fill in area.
                    For Each oTU As clsTreatmentUnit In cTreatmentUnit
                        If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                            '     - for those TUs with proportions specified - leave as is and just update data structure with scaled values.
                            '     - calculate the proportion of the missing TU
                            '     - don't calculate the area (since there isn't any!).
                            If oTU.dProportionPercent = -1 Then                                 ' for TU that is missing proportion, assign the balance to this one.
                                ' The branch test keeps the entered total at or below 1, so the
                                ' balance is never negative. For example, 30% and 50% leave 0.2
                                ' for this TU.
                                oTU.dCalcProportion100 = 1 - dTotalProportions                 ' balance is 100% less the total of all the proportions used.
                            Else
                                oTU.dCalcProportion100 = oTU.dProportionPercent / 100.0
                            End If
                            If Not oTU.bNoSpeciesComp Then
                                oTU.dCalcProportionSUM = oTU.dCalcProportion100
                            End If
                            oTU.dCalcAreaHa = -1
                        End If
                    Next
                Else
                    dCalcAreaHa = dAreaHa
                    For Each oTU As clsTreatmentUnit In cTreatmentUnit
                        If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                            '     - for those TUs with proportions specified - leave as is and just update data structure with scaled values.
                            '     - calculate the proportion of the missing TU
                            '     - calculate the area for the missing TU based on the proportion just calculated

                            If oTU.dProportionPercent = -1 Then                                 ' for TU that is missing proportion, assign the balance to this one.
                                oTU.dCalcProportion100 = 1 - dTotalProportions                 ' balance is 100% less the total of all the proportions used.
                            Else
                                oTU.dCalcProportion100 = oTU.dProportionPercent / 100.0
                            End If
                            If Not oTU.bNoSpeciesComp Then
                                oTU.dCalcProportionSUM = oTU.dCalcProportion100
                            End If
                            ' For example, a 10 ha stand and a proportion of 0.2 give 2 ha.
                            oTU.dCalcAreaHa = dAreaHa * oTU.dCalcProportion100                  ' calculate the new area.
                        End If
                    Next
                End If

            Else
                '
                ' Fill in the gaps for all of those that don't have complete information.
                ' ------------------------------------------------------------------------
                ' we don't have area entries for every TU
                ' but we could be missing some areas and proportions.
                '
                ' where sum of the area entered for all areas + sum of area calculated based on proportions is less than the total area
                '          then assign remaining area to the TUs based on proportions.
                ' where sum of the area entered for all areas is greater than the total area
                '          then assign the TUs based on their proportions.
                ' where there are no proportions
                '          then assign equal areas to the TUs without area (split the remaining area between these).

                If dAreaHa = -1 Then
                    '
                    ' No stand Area entered and there are not area TUs supplied for all the TUs.
                    dCalcAreaHa = -1
                    ' Below 1, the shortfall is shared evenly by the TUs without a proportion: 4
                    ' TUs with 30% and 20% entered give the other two 0.25 each. At or above 1,
                    ' every TU gets 1/n and the entered proportions are ignored.
                    If dTotalProportions < 1 Then
                        ' as we split up the remaining, assume that area is in terms of proportions.
                        Dim dRemainingProportion As Double = (1R - dTotalProportions) / (iNumberValidTUs - iNumberWithProportion) ' figure out proportion for each TU without a specified proportion

                        For Each oTU As clsTreatmentUnit In cTreatmentUnit
                            If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                                If oTU.dProportionPercent = -1 Then                                 ' for TU that is missing proportion, assign the balance to this one.
                                    oTU.dCalcProportion100 = dRemainingProportion                   ' Balance is spread amongst TUs with unknown proportion.
                                    ' bUsingEqualProportion marks TUs whose share was filled in
                                    ' rather than entered. It is reset to False for every TU at
                                    ' the start of this routine.
                                    oTU.bUsingEqualProportion = True
                                Else
                                    oTU.dCalcProportion100 = oTU.dProportionPercent / 100.0
                                End If
                                If Not oTU.bNoSpeciesComp Then
                                    oTU.dCalcProportionSUM = oTU.dCalcProportion100
                                End If
                                oTU.dCalcAreaHa = -1
                            End If
                        Next

                    Else
                        ' give all the TUs an equal area - since there are no proportions.
                        Dim dEquiProportion As Double = 1R / iNumberValidTUs

                        For Each oTU As clsTreatmentUnit In cTreatmentUnit

                            If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                                oTU.dCalcProportion100 = dEquiProportion
                                oTU.bUsingEqualProportion = True
                                If Not oTU.bNoSpeciesComp Then
                                    oTU.dCalcProportionSUM = oTU.dCalcProportion100
                                End If
                                oTU.dCalcAreaHa = -1
                            End If

                        Next
                    End If

                Else
                    ' Some area entered and some or no proportions supplied
                    '========================================================

                    '
                    ' Fill in the Areas that are missing.
                    ' The sum of the areas includes those with proportions and those without proportions.
                    ' sum of entries that have proportions only    +
                    ' sum of entries that have an area and a proportion + 
                    ' sum of entries that have area but no proportions
                    '

                    dCalcAreaHa = dAreaHa

                    If dTotalAreaTUs < dAreaHa Then       ' figure out area for those without areas
                        ' as we split up the remaining, assume that area is in terms of proportions.
                        Dim dRemainingArea As Double = (dAreaHa - dTotalAreaTUs) / (iNumberValidTUs - iNumberWithArea) ' figure out area for each TU without a specified Area

                        For Each oTU As clsTreatmentUnit In cTreatmentUnit
                            If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                                If oTU.dAreaHa = -1 Then                                 ' for TU that is missing Area, assign the balance to this one.
                                    oTU.dCalcAreaHa = dRemainingArea
                                Else
                                    oTU.dCalcAreaHa = oTU.dAreaHa
                                End If
                                oTU.bUsingEqualProportion = True
                                oTU.dCalcProportion100 = oTU.dCalcAreaHa / dAreaHa
                                If Not oTU.bNoSpeciesComp Then
                                    oTU.dCalcProportionSUM = oTU.dCalcProportion100
                                End If
                            End If
                        Next
                    Else
                        ' give all the TUs an equal area - since there are no proportions.
                        Dim dAreaEachTU As Double = dAreaHa / iNumberValidTUs
                        ' Each TU gets an equal share whatever was entered. For example, 12 ha
                        ' over 3 TUs gives 4 ha and a proportion of 1/3 each.
                        For Each oTU As clsTreatmentUnit In cTreatmentUnit
                            If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                                oTU.dCalcAreaHa = dAreaEachTU
                                oTU.bUsingEqualProportion = True
                                oTU.dCalcProportion100 = oTU.dCalcAreaHa / dAreaHa
                                If Not oTU.bNoSpeciesComp Then
                                    oTU.dCalcProportionSUM = oTU.dCalcProportion100
                                End If
                            End If
                        Next

                    End If
                End If

            End If   ' if condition on if areas have been entered.

            ' now set the CalcProportion100, dCalcAreaHa, dCalcProportionSUM properties for all TUs.
            '==================================================================================================================

            ' identify largest CalcPercentTU
            ' =================================================
            cLargestTU = Nothing
            For Each oTU As clsTreatmentUnit In cTreatmentUnit
                If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU Then
                    ' The strict comparison keeps the first TU among equal largest proportions.
                    ' cLargestTU stays Nothing when no TU is valid.
                    If cLargestTU Is Nothing OrElse cLargestTU.dCalcProportion100 < oTU.dCalcProportion100 Then
                        cLargestTU = oTU
                    End If
                End If
            Next

            '
            ' Scale up the Proportions for all TUs
            ' i.e. if larger where totalling the sum of all proportions is less than 100%, then make them equal to 100%.
            ' Example: if numbers where entered in terms of some weighted factor such that values are such as 2, 6, 2 instead of 0.2, 0.6 and 0.2
            ' =============================================================================================================================
            ' however, if the sum is less than 100% then we don't scale them as either these values represent actual proportions, weights or
            ' we are going to use some substitute for the missing values.
            '

            If iNumberValidTUs > 1 Then
                Dim dTotalPerCentProportionSUMs As Double = 0.0
                For Each oTU As clsTreatmentUnit In cTreatmentUnit
                    If oTU IsNot Nothing AndAlso Not oTU.bExcludedTU AndAlso Not oTU.bNoSpeciesComp Then
                        dTotalPerCentProportionSUMs += oTU.dCalcProportionSUM
                    End If
                Next
                For Each oTU As clsTreatmentUnit In cTreatmentUnit
                    If oTU Is Nothing OrElse oTU.bExcludedTU Then
                        ' not part of the stand's totals
                    ElseIf oTU.bNoSpeciesComp Then
                        oTU.dCalcProportionSUM = 0R
                    Else
                        ' Divides by the total over TUs that have species composition, so
                        ' afterwards their dCalcProportionSUM values add to 1. Weights such as 2,
                        ' 6 and 2 become 0.2, 0.6 and 0.2. Any scale left in these values by the
                        ' branches above cancels out here, because only their ratios survive.
                        oTU.dCalcProportionSUM /= dTotalPerCentProportionSUMs
                    End If
                Next
            End If

            ' indicate that we don't need to re-calculated the dAreaHa - just to keep track of whether CalcTUporprtions has been called.
            bReCalcArea = False

        End Sub

        ''' <summary>
        ''' Picks the first available identifier in this order: polygon (with the mapsheet as prefix
        ''' when present), feature id, opening id, line number, source filename, then a placeholder
        ''' for a new stand. Under Option Compare Text the "Experimental" test ignores case.
        ''' </summary>
        Public Overrides Function ToString() As String
            '
            ' returns a descriptor for the stand based on the data available
            ' we don't use the stand name as it is always the first part of
            ' the shape file version of the full label - so we should end
            ' up with a cleaner name than the full name (watch out for labels
            ' that include the opening id followed by the prov_fid
            '
            If Polygon <> 0 Then
                If sMapsheet <> "" Then
                    ToString = sMapsheet & " " & Polygon.ToString
                Else
                    ToString = Polygon.ToString
                End If
            ElseIf sFeatureID <> "" AndAlso sFeatureID <> "Experimental" Then   ' Experimental feature ids are not used as a descriptor.
                ToString = sFeatureID
            ElseIf sOpeningID <> "" Then
                ToString = sOpeningID
            ElseIf LineID <> -1 Then
                ToString = "Line #" & LineID.ToString
            ElseIf cSource IsNot Nothing Then
                ToString = cSource.shortFilename
            Else
                ToString = " + New STAND"
            End If
        End Function

        ''' <summary>
        ''' Field ids are banded. From 1000 up they address TUs, 1000 per TU: 1000-1999 is the first
        ''' TU, 2000-2999 the second, and eFieldTU(i) is subtracted to get the TU's own field id.
        ''' From 500 to 999 they address fertilizations, 10 per entry, so 510-519 is the second. The
        ''' &gt;= 1000 test must come first because those ids also pass &gt;= 500. Ids past dArea
        ''' return "". Ids between shp_Label_ht and dArea are computed and formatted through
        ''' GetValue. The rest return the text as it was read.
        ''' </summary>
        Friend Function GetValueRaw(ByVal id As Integer, Optional ByVal fmt As String = Nothing) As String
            '
            ' here if the string has been turned into floating point data and changed ... then
            ' it is still the case that all you can do here is return back the raw string data
            '
            If id >= 1000 Then
                Dim i As Integer = (id \ 1000) - 1
                ' Only the upper bound is tested, since ids here are at least 1000 and i is
                ' therefore at least 0.
                If i > cTreatmentUnit.GetUpperBound(0) OrElse cTreatmentUnit(i) Is Nothing Then
                    GetValueRaw = ""
                Else
                    GetValueRaw = cTreatmentUnit(i).GetValueRaw(id - eFieldTU(i))
                End If
            ElseIf id >= 500 Then
                Dim i As Integer = (id - 500) \ 10
                If i > cFertilization.GetUpperBound(0) OrElse cFertilization(i) Is Nothing Then
                    GetValueRaw = ""
                Else
                    GetValueRaw = cFertilization(i).GetValueRaw(id - eFieldFert(i))
                End If
            ElseIf id > eFieldStand.dArea Then
                GetValueRaw = ""
            ElseIf id > eFieldStand.shp_Label_ht Then
                GetValueRaw = GetValue(id, fmt, False)
            Else
                Select Case id
                    ' Filename and row number are taken from cSource and LineID rather than from
                    ' sRawValues.
                    Case eFieldStand.sFilename, eFieldStand.iRowNumber
                        GetValueRaw = GetValue(id, "", False)
                    Case Else
                        GetValueRaw = sRawValues(id)
                End Select
            End If
        End Function

        ''' <summary>
        ''' Select Case takes the first matching Case, so the banded tests (&gt;= 1000, &gt;= 500,
        ''' &gt;= BCparms) must stay ahead of the single ids. Every id from BCparms up to the
        ''' fertilization band is named "OAF". Numbers in names start from 1: id 2003 gives "TU2 - "
        ''' followed by the TU name for its field offset.
        ''' </summary>
        Public Shared Function GetName(ByVal ID As Integer) As String
            '
            ' called to get localized name for the configuration column name for a given pre-defined choice.
            '
            Select Case ID
                Case Is >= 1000
                    Dim i As Integer = (ID \ 1000) - 1
                    GetName = "TU" & (i + 1).ToString & " - " & clsTreatmentUnit.GetName(ID - eFieldTU(i))
                Case Is >= 500
                    Dim i As Integer = (ID - 500) \ 10
                    GetName = "Fert. " & (i + 1).ToString & " - " & cFertFields(ID - eFieldFert(i)).sTitle

                Case Is >= eFieldStand.BCparms
                    GetName = "OAF"
                Case eFieldStand.Name
                    GetName = "Name"
                Case eFieldStand.Mapsheet
                    GetName = "Mapsheet"
                Case eFieldStand.Polygon
                    GetName = "Polygon"
                Case eFieldStand.sFeatureID
                    GetName = "FeatureID"
                Case eFieldStand.sOpeningID
                    GetName = "OpeningID"
                Case eFieldStand.sFilename
                    GetName = "Filename"
                Case eFieldStand.iRowNumber
                    GetName = "RowNumber"
                Case eFieldStand.sDistrictCode
                    GetName = "DistrictCode"
                Case eFieldStand.sRegionCode
                    GetName = "RegionCode"
                Case eFieldStand.Slope
                    GetName = "Slope"
                Case eFieldStand.CstInt
                    GetName = "CstInt"
                Case eFieldStand.sBEC
                    GetName = "BEC"
                Case eFieldStand.sBECsubzone
                    GetName = "BECsubzone"
                Case eFieldStand.sBECvariant
                    GetName = "BECvariant"
                Case eFieldStand.sBECphase
                    GetName = "BECphase"
                Case eFieldStand.iAge
                    GetName = "Age"
                Case eFieldStand.YearEstablished
                    GetName = "YearEstablished"
                Case eFieldStand.ProjectedYear
                    GetName = "ProjectedYear"
                Case eFieldStand.dAreaHa
                    GetName = "AreaHa"
                Case eFieldStand.sSiteClass
                    GetName = "SiteClass"

                Case eFieldStand.SiteIndex
                    GetName = "calcSiteIndex"
                Case eFieldStand.dConifPercent
                    GetName = "ConiferPercent"
                Case eFieldStand.dDecidPercent
                    GetName = "DeciduousPercent"
                Case eFieldStand.dNoComPercent
                    GetName = "NonCommercialPercent"

                Case eFieldStand.calcCstInt
                    GetName = "calcCstInt"
                Case eFieldStand.dOAF1
                    GetName = "OAF1"
                Case eFieldStand.dOAF2
                    GetName = "OAF2"
                Case eFieldStand.sOAFarm
                    GetName = "OAFarm"

                Case eFieldStand.dOAFdsc
                    GetName = "OAFdsc"
                Case eFieldStand.dOAFdsg
                    GetName = "OAFdsg"

                Case eFieldStand.sLocation
                    GetName = "Location"
                ' 22 site productivity columns, from PSI_actT1 to PSI_actT1 + 21, each named from
                ' sProvSiteProdCodes at the same offset.
                Case eFieldStand.PSI_actT1 To eFieldStand.PSI_actT1 + 21
                    GetName = "ProvSiteIndex - " & sProvSiteProdCodes(ID - eFieldStand.PSI_actT1)
                Case eFieldStand.shp_FullLabel
                    GetName = "Shape_Full_Label"
                Case eFieldStand.shp_Label_x
                    GetName = "Shape_Label_x"
                Case eFieldStand.shp_Label_y
                    GetName = "Shape_Label_y"
                Case eFieldStand.shp_Label_wd
                    GetName = "Shape_Label_wd"
                Case eFieldStand.shp_Label_ht
                    GetName = "Shape_Label_ht"

                Case eFieldStand.dCentroidX
                    GetName = "Shape_Centroid_X"
                Case eFieldStand.dCentroidY
                    GetName = "Shape_Centroid_Y"
                Case eFieldStand.dArea
                    GetName = "Shape_Area"


                ' Unknown ids still get a distinct name containing the number.
                Case Else
                    GetName = "??? - " & ID.ToString
            End Select
        End Function

        ''' <summary>
        ''' Values in brackets come from the defaults in the user settings rather than from the
        ''' stand, and hideBrackets drops the brackets. For the area, brackets mark a calculated
        ''' area that differs from the entered one. fmt is a numeric format string, except that
        ''' "desc" selects the description for CstInt, BEC and calcCstInt; under Option Compare Text
        ''' that test ignores case.
        ''' </summary>
        Friend Function GetValue(ByVal ID As Integer, Optional ByVal fmt As String = "", Optional ByVal hideBrackets As Boolean = False, Optional ByVal insertUnits As String = "") As String
            '
            ' called to get the value of a given column by the configuration screen.
            '
            Dim sLeftBracket As String = ""
            Dim sRightBracket As String = ""
            If Not hideBrackets Then
                sLeftBracket = "["
                sRightBracket = "]"
            End If
            Select Case ID
                Case Is >= 1000
                    Dim i As Integer = (ID \ 1000) - 1
                    If i > cTreatmentUnit.GetUpperBound(0) OrElse cTreatmentUnit(i) Is Nothing Then
                        GetValue = ""
                    Else
                        GetValue = cTreatmentUnit(i).GetValue(ID - eFieldTU(i), fmt, False)
                    End If
                Case Is >= 500
                    Dim i As Integer = (ID - 500) \ 10
                    If i > cFertilization.GetUpperBound(0) OrElse cFertilization(i) Is Nothing Then
                        GetValue = ""
                    Else
                        GetValue = cFertilization(i).GetValue(ID - eFieldFert(i), fmt)
                    End If

                Case Is >= eFieldStand.BCparms
                    GetValue = ""

                Case eFieldStand.Name
                    GetValue = ToString()
                Case eFieldStand.Mapsheet
                    GetValue = sMapsheet
                Case eFieldStand.Polygon
                    ' The "#" format writes 0 as an empty string, so a Polygon of 0 is output
                    ' blank.
                    GetValue = Polygon.ToString("#")                    ' force it to save as a number
                Case eFieldStand.sFeatureID
                    GetValue = sFeatureID
                Case eFieldStand.sOpeningID
                    GetValue = sOpeningID
                Case eFieldStand.sFilename
                    If cSource Is Nothing Then
                        GetValue = ""
                    Else
                        GetValue = cSource.shortFilename
                    End If
                Case eFieldStand.iRowNumber
                    If LineID = -1 Then
                        GetValue = ""                                                            ' not yet entered.
                    Else
                        ' For example, 12345 is written as 12,345.
                        GetValue = LineID.ToString("#,0")
                    End If

                Case eFieldStand.sDistrictCode
                    ' notset falls back to the default location index in the user settings, shown
                    ' in brackets.
                    If eLocation = enumLocation.notset Then
                        GetValue = sLeftBracket & LocationDistrictCode(cSettingItems(eUserSettings.iDefLocation).iVal) & sRightBracket
                    Else
                        GetValue = LocationDistrictCode(eLocation)
                    End If
                Case eFieldStand.sRegionCode
                    If eLocation = enumLocation.notset Then
                        GetValue = sLeftBracket & LocationRegionCode(cSettingItems(eUserSettings.iDefLocation).iVal) & sRightBracket
                    Else
                        GetValue = LocationRegionCode(eLocation)
                    End If
                Case eFieldStand.Slope
                    If dSlope = -1 Then
                        ' The default slope is always written with format "0", not with fmt.
                        GetValue = sLeftBracket & cSettingItems(eUserSettings.iSlope).iVal.ToString("0") & sRightBracket
                    Else
                        GetValue = dSlope.ToString(fmt)
                    End If
                Case eFieldStand.CstInt
                    If fmt = "desc" Then
                        GetValue = sCstIntDesc(eCstInt)
                    Else
                        GetValue = sCstInt(eCstInt)
                    End If
                Case eFieldStand.sBEC
                    ' An _err zone writes an empty cell rather than a code.
                    If eBEC = enumBEC._err Then
                        GetValue = ""
                    ElseIf fmt = "desc" Then
                        GetValue = sBECname(eBEC)
                    Else
                        GetValue = sBEC(eBEC)
                    End If
                Case eFieldStand.sBECsubzone
                    GetValue = sBECsubzone
                Case eFieldStand.sBECvariant
                    GetValue = sBECvariant
                Case eFieldStand.sBECphase
                    GetValue = sBECphase

                Case eFieldStand.iAge
                    ' Age is measured to the projection year in the settings, not to
                    ' iYearProjected, and -1 there means the current year. For example,
                    ' established 1990 with projection year 2020 gives 30, while a stored -25
                    ' gives 25 directly.
                    Dim iPYear As Integer = cSettingItems(eUserSettings.iProjYear).iVal
                    If iPYear = -1 Then iPYear = Now.Year
                    If iYearEstablished = 0 Then                                           ' not entered
                        GetValue = ""
                    ElseIf iYearEstablished < 0 Then                                       ' given as an age 
                        GetValue = (-iYearEstablished).ToString("0")                          ' so the age of the stand on the iyearProjected.
                    ElseIf iYearEstablished <= 1500 Or iYearEstablished > 2300 Then          ' given a year not as valid value
                        GetValue = ""
                    Else
                        GetValue = (iPYear - iYearEstablished).ToString("0")               ' given as a year - so convert to the age
                    End If

                Case eFieldStand.YearEstablished
                    If iYearEstablished < 0 Then                                           ' given as an age
                        ' For example, a stored age of -25 with projection year 2020 gives 1995. A
                        ' stored 0 falls into the invalid range below and returns empty.
                        Dim iPYear As Integer = cSettingItems(eUserSettings.iProjYear).iVal
                        If iPYear = -1 Then iPYear = Now.Year
                        GetValue = (iPYear + iYearEstablished).ToString("0") ' so convert to a given year (based on iYearProjected
                    ElseIf iYearEstablished <= 1500 Or iYearEstablished > 2300 Then        ' given a year but not as valid value
                        GetValue = ""
                    Else
                        GetValue = iYearEstablished.ToString(fmt)                          ' year is given.
                    End If
                Case eFieldStand.ProjectedYear
                    If iYearProjected <= 1500 Or iYearProjected > 2300 Then                ' given a year but not as valid value
                        GetValue = ""
                    Else
                        GetValue = iYearProjected.ToString(fmt)
                    End If

                Case eFieldStand.dAreaHa                                        ' return value associated with the data.
                    ' The area column first recalculates the TU proportions when the stand area
                    ' has changed, so the shown value and cLargestTU are current.
                    If bReCalcArea Then
                        calcTUporportions()                                     ' if area changes then need to recalculate the proportions of each TU based on the total.
                    End If
                    If dCalcAreaHa = -1 Then                                    ' if not area given.
                        GetValue = ""
                    ElseIf dAreaHa = dCalcAreaHa Then
                        GetValue = dCalcAreaHa.ToString(fmt) & insertUnits
                    Else
                        GetValue = sLeftBracket & dCalcAreaHa.ToString(fmt) & insertUnits & sRightBracket
                    End If
                Case eFieldStand.sSiteClass
                    GetValue = cSiteClass(eSiteClass).sCode
                Case eFieldStand.SiteIndex
                    ' The reference species is picked lazily on the largest TU, which
                    ' calcTUporportions sets.
                    If cLargestTU IsNot Nothing AndAlso cLargestTU.cReferenceSpecies Is Nothing Then                                                 ' select the reference species based on of the largest TU
                        cLargestTU.setReferenceSpecies()
                    End If
                    If cLargestTU Is Nothing OrElse cLargestTU.cReferenceSpecies Is Nothing Then
                        GetValue = ""
                    Else
                        GetValue = cLargestTU.cReferenceSpecies.dCalcSiteIndex.ToString(fmt)
                    End If
                Case eFieldStand.dConifPercent
                    GetValue = _ConifPercent.ToString(fmt)
                Case eFieldStand.dDecidPercent
                    GetValue = _DecidPercent.ToString(fmt)
                Case eFieldStand.dNoComPercent
                    GetValue = _NoComPercent.ToString(fmt)

                Case eFieldStand.calcCstInt
                    If fmt = "desc" Then
                        GetValue = sCstIntFIZ(eCalcCstInt)
                    Else
                        GetValue = cCstIntFIZ(eCalcCstInt)
                    End If
                Case eFieldStand.dOAF1
                    ' -1 means the default from the settings is shown, in brackets. The same holds
                    ' for OAF2, OAFdsc and OAFdsg below.
                    If dOAF1 = -1 Then
                        GetValue = sLeftBracket & cSettingItems(eUserSettings.dOAF1).dVal.ToString(fmt) & sRightBracket
                    Else
                        GetValue = dOAF1.ToString(fmt)
                    End If
                Case eFieldStand.dOAF2
                    If dOAF2 = -1 Then
                        GetValue = sLeftBracket & cSettingItems(eUserSettings.dOAF2).dVal.ToString(fmt) & sRightBracket
                    Else
                        GetValue = dOAF2.ToString(fmt)
                    End If
                Case eFieldStand.sOAFarm
                    If eOAFarm = enumLowMedHigh.notset Then
                        GetValue = sLeftBracket & sLMH(cSettingItems(eUserSettings.iOAFarm).iVal) & sRightBracket
                    Else
                        GetValue = sLMH(eOAFarm)
                    End If
                Case eFieldStand.dOAFdsc
                    If dOAFdsc = -1 Then
                        GetValue = sLeftBracket & cSettingItems(eUserSettings.dOAFdsc).dVal.ToString(fmt) & sRightBracket
                    Else
                        GetValue = dOAFdsc.ToString(fmt)
                    End If
                Case eFieldStand.dOAFdsg
                    If dOAFdsg = -1 Then
                        GetValue = sLeftBracket & cSettingItems(eUserSettings.dOAFdsg).dVal.ToString(fmt) & sRightBracket
                    Else
                        GetValue = dOAFdsg.ToString(fmt)
                    End If

                Case eFieldStand.PSI_actT1 To eFieldStand.PSI_actT1 + 21
                    ' ID - PSI_actT1 runs from 0 to 21 and indexes dSiteProductivity.
                    GetValue = dSiteProductivity(ID - eFieldStand.PSI_actT1).ToString(fmt)
                Case eFieldStand.shp_FullLabel
                    GetValue = shp_FullLabel
                Case eFieldStand.shp_Label_x
                    GetValue = shp_Label_x.ToString(fmt)
                Case eFieldStand.shp_Label_y
                    GetValue = shp_Label_y.ToString(fmt)
                Case eFieldStand.shp_Label_wd
                    GetValue = shp_Label_wd.ToString(fmt)
                Case eFieldStand.shp_Label_ht
                    GetValue = shp_Label_ht.ToString(fmt)

                Case eFieldStand.dCentroidX
                    ' Centroid values are divided by 100 and the area by 10000 before formatting,
                    ' so a calcArea of 25000 gives 2.5.
                    GetValue = (cShape.CentroidX / 100.0).ToString(fmt)
                Case eFieldStand.dCentroidY
                    GetValue = (cShape.CentroidY / 100.0).ToString(fmt)
                Case eFieldStand.dArea
                    GetValue = (cShape.calcArea / 10000.0).ToString(fmt)

                Case Else
                    GetValue = ""
            End Select
        End Function

    End Class

End Module
