' Prepares a stand for growth calculation and builds, for each included species, the height/age
' table that later lookups read. PrepStand must run first: it clears calculation messages, settles
' the coast/interior class, computes species composition and the conifer, deciduous and
' non-commercial percentages at treatment-unit (TU) and stand level, and applies repression to
' site index. CalcStand then fills a site table over the requested age range for each included
' species, applying site-index curve, genetic worth and OAFs. It picks a volume-curve band by
' adjusted site index, loads interpolated database columns, and stores in columns 11 and 12 the
' database column and fractional offset that match each height. FindDBrowOffset does that
' height-to-column interpolation, while getShape separately copies map geometry into polygon
' objects and derives an area-weighted centroid; with Option Compare Text, plain string
' comparisons here ignore case.
Option Compare Text

Partial Module modStand

    ''' <summary>
    ''' Returns shape object from coordinates
    ''' </summary>
    Friend Function getShape(ByVal cMap As modShape.clsMap, ByVal RowID As Integer) As clsShape
        'returns the shape object from coordinates
        Dim cShape As clsShape = Nothing
        ' Running sums of each polygon's centroid times its area, divided by the total area at the
        ' end to give the shape centroid.
        Dim tsumX As Double = 0
        Dim tsumY As Double = 0
        ' A RowID past the last shape leaves cShape as Nothing, so callers get Nothing rather than
        ' an exception.
        If RowID <= cMap.Shape.GetUpperBound(0) Then
            cShape = New clsShape
            cShape.calcArea = 0
            cShape.MinMax = cMap.Shape(RowID).MinMax
            ReDim cShape.cPolygons(cMap.Shape(RowID).PolygonIDs.GetUpperBound(0))
            For p As Integer = 0 To cMap.Shape(RowID).PolygonIDs.GetUpperBound(0)
                Dim PolyID As Integer = cMap.Shape(RowID).PolygonIDs(p)
                cShape.cPolygons(p) = New clsPolygon
                ReDim cShape.cPolygons(p).cSegment(cMap.Poly(PolyID).SegmentIDs.GetUpperBound(0))
                For s As Integer = 0 To cMap.Poly(PolyID).SegmentIDs.GetUpperBound(0)
                    Dim SegID As Integer = cMap.Poly(PolyID).SegmentIDs(s)
                    cShape.cPolygons(p).cSegment(s) = New clsSegment
                    ' A segment's points are stored contiguously in cMap.Pnt starting at
                    ' FirstPoint, so FirstPoint 100 and NumberPoint 3 copy Pnt(100), Pnt(101) and
                    ' Pnt(102) into slots 0 to 2.
                    ReDim cShape.cPolygons(p).cSegment(s).x(cMap.Seg(SegID).NumberPoint - 1)
                    ReDim cShape.cPolygons(p).cSegment(s).y(cMap.Seg(SegID).NumberPoint - 1)
                    Dim offset = cMap.Seg(SegID).FirstPoint
                    For pt As Integer = 0 To (cMap.Seg(SegID).NumberPoint - 1)
                        cShape.cPolygons(p).cSegment(s).x(pt) = cMap.Pnt(offset + pt).x
                        cShape.cPolygons(p).cSegment(s).y(pt) = cMap.Pnt(offset + pt).y
                    Next
                Next
                ' CalcPolygon is relied on to set the polygon's calcArea and centroid, which the
                ' three lines below read.
                CalcPolygon(cShape.cPolygons(p))
                ' Each polygon area is rounded to an integer before being added, while the
                ' centroid sums below use the unrounded area.
                cShape.calcArea += Convert.ToInt32(cShape.cPolygons(p).calcArea)
                tsumX += cShape.cPolygons(p).CentroidX * cShape.cPolygons(p).calcArea
                tsumY += cShape.cPolygons(p).CentroidY * cShape.cPolygons(p).calcArea
            Next

            ' A zero total area would make the division fail, so the centroid is reported as 0,0
            ' instead.
            If cShape.calcArea <> 0 Then
                ' Example: polygons of area 10 with centroid X 2 and area 30 with centroid X 6
                ' give tsumX 200 over area 40, so CentroidX is 5.
                cShape.CentroidX = Convert.ToInt32(tsumX / cShape.calcArea)
                cShape.CentroidY = Convert.ToInt32(tsumY / cShape.calcArea)
            Else
                cShape.CentroidX = 0
                cShape.CentroidY = 0
            End If


        End If
        Return cShape
    End Function

    ''' <summary>
    ''' Must run before any growth lookup, because CalcStand reads eCalcCstInt, the TU proportions,
    ''' site indices and class percentages set here.
    ''' </summary>
    Friend Sub PrepStand(ByVal cStnd As clsStand, ByVal cRng As modRangeNew.clsRange)

        ' Calculation messages are cleared at stand, TU and species level so warnings from a
        ' previous run do not pile up.
        cStnd.err.ClearCalc()
        For Each ctu As clsTreatmentUnit In cStnd.cTreatmentUnit
            If Not ctu Is Nothing Then
                ctu.err.ClearCalc()
                For Each cSpec As clsSpecies In ctu.cSpecies
                    If Not cSpec Is Nothing Then
                        cSpec.err.ClearCalc()
                    End If
                Next
            End If
        Next
        ' An explicit coast/interior choice on the stand wins: _first means Coast and _default
        ' means Interior, and the location logic is skipped.
        Select Case cStnd.eCstInt
            Case enumCstInt._first
                cStnd.eCalcCstInt = enumCstIntFIZ.Coast
                GoTo SkipDefault
            Case enumCstInt._default
                cStnd.eCalcCstInt = enumCstIntFIZ.Interior
                GoTo SkipDefault
        End Select

        ' Without an explicit choice, the class comes from the stand's location, or, if there is
        ' none, from its BEC zone or the default district.
        Select Case cStnd.eLocation
            Case enumLocation._none
                Dim bDone As Boolean = False
                If cSettingItems(enumSettings.CalculateCstIntfromBEC).bVal Then
                    Select Case cStnd.eBEC
                        Case enumBEC._none
                        ' CDF, CWH and MH zones count as coast; any other set zone counts as
                        ' interior; _none leaves bDone False so the default district decides.
                        Case enumBEC.CDF, enumBEC.CWH, enumBEC.MH
                            cStnd.eCalcCstInt = enumCstIntFIZ.Coast
                            bDone = True
                        Case Else
                            cStnd.eCalcCstInt = enumCstIntFIZ.Interior
                            bDone = True
                    End Select
                End If
                If Not bDone Then
                    Select Case setCoastInterior(CType(cSettingItems(enumSettings.eDefaultDistrict).iVal, enumLocation))
                        Case enumCstInt._first
                            cStnd.eCalcCstInt = enumCstIntFIZ.Coast
                        Case Else
                            cStnd.eCalcCstInt = enumCstIntFIZ.Interior
                    End Select
                End If
            Case Else
                ' A known location takes the coast/interior value of its district.
                cStnd.eCalcCstInt = GetLocationDistrict(cStnd.eLocation, True).eCstInt
        End Select
SkipDefault:
        'calc Species composition in TU

        'calc TU Percent on stand level

        For Each ctu As clsTreatmentUnit In cStnd.cTreatmentUnit
            ' Species composition is refreshed in every TU before TU proportions and percentages
            ' are worked out.
            ctu.CalcSpeciesComposition(False)
        Next
        ' TU proportions are recomputed only when the stand is flagged for it; otherwise the
        ' stored proportions stand.
        If cStnd.bReCalcArea Then cStnd.calcTUporportions()
        ' The stand sums start at zero because the loop below only adds to them.
        cStnd._NoComPercent = 0
        cStnd._ConifPercent = 0
        cStnd._DecidPercent = 0
        'calc the stand level percentage from TU proportions
        'disboundtu check prevents TU that are occupying area but that have no species defined
        'from unbalancing the stand-level SI with an extra TU level portion.
        For Each ctu As clsTreatmentUnit In cStnd.cTreatmentUnit
            If Not ctu.bExcludedTU Then
                ' A TU with zero proportion but at least one species slot is skipped with a
                ' warning, so its species add nothing to the stand percentages.
                If ctu.dCalcProportion100 = 0 AndAlso ctu.cSpecies.GetUpperBound(0) > -1 Then
                    ctu.err.Add("Ignoring TU", "Species information has been entered for the '" & ctu.ToString & "' treatment unit which does not occupy any area!", enumErrorType.Warning, ctu, 0)
                Else
                    ctu.CalcSpeciesSI()
                    ctu._NoComPercent = 0
                    ctu._ConifPercent = 0
                    ctu._DecidPercent = 0
                    For Each Spec As clsSpecies In ctu.cSpecies
                        If Not Spec Is Nothing Then
                            If Not Spec.bExcludeSpecies Then
                                Dim bDecid As Boolean = False
                                Dim bNoncom As Boolean = False
                                ' Class comes from the VRI species when present, else from the
                                ' user TASS species; with neither, the species counts as conifer.
                                If Not Spec.cSpecVRI Is Nothing Then
                                    bDecid = Spec.cSpecVRI.isDeciduous
                                    bNoncom = Spec.cSpecVRI.isNonCommercial
                                ElseIf Not Spec.cUserTASSdb Is Nothing Then
                                    bDecid = Spec.cUserTASSdb.isDeciduous
                                    bNoncom = Spec.cUserTASSdb.isNonCommercial
                                End If
                                ' Non-commercial is checked first, so a species that is both
                                ' non-commercial and deciduous counts only as non-commercial.
                                If bNoncom Then
                                    ctu._NoComPercent += Spec.dCalcProportionFactor100
                                ElseIf bDecid Then
                                    ctu._DecidPercent += Spec.dCalcProportionFactor100
                                Else
                                    ctu._ConifPercent += Spec.dCalcProportionFactor100
                                End If
                            End If
                        End If
                    Next
                    ' The stand values are proportion-weighted sums, not averages: TUs with
                    ' proportions 60 and 40 and conifer percents 80 and 50 give 60*80 + 40*50 =
                    ' 6800.
                    cStnd._NoComPercent += ctu._NoComPercent * ctu.dCalcProportion100
                    cStnd._ConifPercent += ctu._ConifPercent * ctu.dCalcProportion100
                    cStnd._DecidPercent += ctu._DecidPercent * ctu.dCalcProportion100
                End If
            End If
        Next

        ' Second pass, run after every stand sum above is complete, because each species share is
        ' divided by a stand total.
        For Each ctu As clsTreatmentUnit In cStnd.cTreatmentUnit
            Dim tTbaSum As Double = 0
            ' bUsingEqualProportion marks a TU whose proportion was not entered and was shared
            ' equally, so the user is warned.
            If ctu.bUsingEqualProportion Then ctu.err.Add("TU Proportion Missing", "Using equal proportions for TU without proportion specified", enumErrorType.Warning, ctu, 0)
            For Each Spec As clsSpecies In ctu.cSpecies
                ' Every included species adds to tTbaSum, and every included species is divided
                ' by it below.
                If Not Spec Is Nothing AndAlso Not Spec.bExcludeSpecies Then tTbaSum += Spec.dCalcProportionFactor100
            Next
            ' The TASS code and class flags come from the same source: the VRI species'
            ' coast/interior TASS entry when it exists, otherwise the user TASS species.
            For Each Spec As clsSpecies In ctu.cSpecies
                If Not Spec Is Nothing AndAlso Not Spec.bExcludeSpecies Then
                    Spec._ConifPercent = 0
                    Spec._DecidPercent = 0
                    Spec._NoComPercent = 0
                    Dim bIsDeciduous As Boolean = False
                    Dim bIsNoncommercial As Boolean = False
                    Dim tTASScode As String = ""
                    If Not Spec.cSpecVRI Is Nothing AndAlso Not Spec.cSpecVRI.cTASSdb(cStnd.eCalcCstInt) Is Nothing Then
                        tTASScode = Spec.cSpecVRI.cTASSdb(cStnd.eCalcCstInt).sCode
                        bIsDeciduous = Spec.cSpecVRI.isDeciduous
                        bIsNoncommercial = Spec.cSpecVRI.isNonCommercial
                    ElseIf Not Spec.cUserTASSdb Is Nothing Then
                        tTASScode = Spec.cUserTASSdb.sCode
                        bIsDeciduous = Spec.cUserTASSdb.isDeciduous
                        bIsNoncommercial = Spec.cUserTASSdb.isNonCommercial
                    End If
                    ' Each species gets its part of its class stand-wide: its share of the TU
                    ' total times the TU proportion over the stand class sum; factor 40 of a TU
                    ' sum 80, proportion 60 and stand conifer sum 6800 give 40/80*60/6800, about
                    ' 0.0044.
                    If bIsNoncommercial Then
                        Spec._NoComPercent = Spec.dCalcProportionFactor100 / tTbaSum * ctu.dCalcProportion100 / cStnd._NoComPercent
                    ElseIf bIsDeciduous Then
                        Spec._DecidPercent = Spec.dCalcProportionFactor100 / tTbaSum * ctu.dCalcProportion100 / cStnd._DecidPercent
                    Else
                        Spec._ConifPercent = Spec.dCalcProportionFactor100 / tTbaSum * ctu.dCalcProportion100 / cStnd._ConifPercent
                    End If
                    ' Repression is applied per included species using the TASS code resolved
                    ' above.
                    ApplyRepressionToSI(Spec, tTASScode)
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Trims and upper-cases the code, so " fdc " also returns True.
    ''' </summary>
    Friend Function isFDC(ByVal SpeciesCode As String) As Boolean
        If SpeciesCode.Trim.ToUpper = "FDC" Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Walks row 1 of baseData (heights, indexed by column) forward from dbRowID until the target
    ''' no longer exceeds the next column's height; dbRowID is both the start and the result, so
    ''' calls with rising heights resume where the last one stopped.
    ''' </summary>
    Private Sub FindDBrowOffset(ByRef dbRowID As Integer, ByRef dOffset As Double,
                                ByVal dbLastRowID As Integer, ByVal targetHeight As Double,
                                ByRef baseData(,) As Double)
        Do While targetHeight > baseData(1, (dbRowID + 1))
            dbRowID += 1
            ' Reaching the last column ends the search, and the -1 offset below tells the caller
            ' the height lies beyond the table.
            If dbRowID = dbLastRowID Then Exit Do
        Loop
        If dbRowID = dbLastRowID Then
            dOffset = -1
            Exit Sub
        End If
        ' Fraction of the way between the two bracketing columns: heights 2.0 and 3.0 with target
        ' 2.4 give 0.4; a target below the starting column's height gives a negative offset.
        dOffset = (targetHeight - baseData(1, dbRowID)) / (baseData(1, (dbRowID + 1)) - baseData(1, dbRowID))
    End Sub


    ''' <summary>
    ''' For species code dr, each site-index band is recognised by its maxSI of 20, 24, 28 or 32 and
    ''' given the ranges below; other maxSI values are left alone.
    ''' </summary>
    Friend Sub SetDRsiteindex()
        'all site indices end in 0 except for DR
        For Each sDb As clsTASSspecies In cTASSspecies
            ' String.Compare with True ignores case, so "DR" and "dr" both match.
            If String.Compare(sDb.sCode, "dr", True) = 0 Then
                For ncrw As Integer = 0 To sDb.cRegen.GetUpperBound(0)
                    For sicrow As Integer = 0 To sDb.cRegen(ncrw).cSI.GetUpperBound(0)
                        Dim tSI As Integer = sDb.cRegen(ncrw).cSI(sicrow).maxSI
                        ' A second call changes nothing: the new maxSI values 22, 26 and 30 match
                        ' no case, and 32 maps back to 30 to 32.
                        Select Case tSI
                            Case 20
                                sDb.cRegen(ncrw).cSI(sicrow).minSI = 20
                                sDb.cRegen(ncrw).cSI(sicrow).maxSI = 22
                            Case 24
                                sDb.cRegen(ncrw).cSI(sicrow).minSI = 22
                                sDb.cRegen(ncrw).cSI(sicrow).maxSI = 26
                            Case 28
                                sDb.cRegen(ncrw).cSI(sicrow).minSI = 26
                                sDb.cRegen(ncrw).cSI(sicrow).maxSI = 30
                            Case 32
                                sDb.cRegen(ncrw).cSI(sicrow).minSI = 30
                                sDb.cRegen(ncrw).cSI(sicrow).maxSI = 32
                        End Select
                        ' Each TASS file in the band takes the band's new limits so lookups by
                        ' file agree with the band.
                        For Each tf As clsTASSfile In sDb.cRegen(ncrw).cSI(sicrow).cTASSfile
                            tf.minSI = sDb.cRegen(ncrw).cSI(sicrow).minSI
                            tf.maxSI = sDb.cRegen(ncrw).cSI(sicrow).maxSI
                        Next
                    Next
                Next
            End If
        Next
    End Sub

    'this function is used as part of the website processing, make sure any changes do not break the website.
    ''' <summary>
    ''' Calculates the stand
    ''' </summary>
    ''' <param name="cStnd">The stand object</param>
    ''' <param name="curRange">This range object does not need any records</param>
    Friend Function CalcStand(ByRef cStnd As clsStand, ByVal curRange As modRangeNew.clsRange, ByRef iLastValidRow As Integer, ByVal fullrequired As Boolean) As clsSpeciesAgeHtData()
        'This is called with the "base" range, then with the full range

        If fullrequired AndAlso FulltoLoad > 0 Then loadFulldatabase()

        ' Nothing is returned for a missing stand, before any full database load is used.
        If cStnd Is Nothing Then Return Nothing

        ' PrepStand sets the coast/interior class, proportions and site indices that every filter
        ' and lookup below depends on.
        PrepStand(cStnd, curRange)

        ' Starting at -1 makes the count end as the last index; the array has a slot for every
        ' species slot in every TU, and slots for skipped species stay Nothing.
        Dim spCount As Integer = -1
        'count the number of species in this stand
        For Each tu As clsTreatmentUnit In cStnd.cTreatmentUnit
            For Each sp In tu.cSpecies
                spCount += 1
            Next
        Next
        Dim tHdtData(spCount) As clsSpeciesAgeHtData

        ' spCount is reused as the write index, so kept species fill the array from slot 0 in
        ' order.
        spCount = -1
        ' iTUcount counts only TUs passing the filter, while ispCount numbers kept species across
        ' the whole stand; both go into the tmp fields for later lookup.
        Dim iTUcount As Integer = -1
        Dim ispCount As Integer = -1
        ' Index 0 holds the conifer and index 1 the deciduous proportion-weighted sum, counting
        ' only species with a VRI entry and a non-zero site index.
        Dim DeciduousSum(1) As Double
        For Each tu As clsTreatmentUnit In cStnd.cTreatmentUnit
            If Not tu Is Nothing AndAlso Not tu.bExcludedTU AndAlso Not tu.bNoSpeciesComp AndAlso tu.dCalcProportion100 <> 0 Then
                For Each tSp As clsSpecies In tu.cSpecies
                    If Not tSp Is Nothing AndAlso
                        Not tSp.bExcludeSpecies AndAlso
                        Not tSp.cSpecVRI Is Nothing AndAlso
                        tSp.dCalcSiteIndex <> 0 Then

                        If tSp.cSpecVRI.isDeciduous Then
                            DeciduousSum(1) += tu.dCalcProportion100 * tSp.dCalcProportionFactor100
                        Else
                            DeciduousSum(0) += tu.dCalcProportion100 * tSp.dCalcProportionFactor100
                        End If
                    End If
                Next
            End If
        Next

        ' Fertilization is prepared once per stand before the species loop, which later checks
        ' cSortedFertilization.
        prepareFertilization(cStnd)

        ' Starts as the last index of the range and is only ever lowered below, when some species
        ' runs past its database.
        iLastValidRow = curRange.dValues.GetUpperBound(0)

        For Each tu As clsTreatmentUnit In cStnd.cTreatmentUnit
            If Not tu Is Nothing AndAlso
                Not tu.bExcludedTU AndAlso
                Not tu.bNoSpeciesComp AndAlso
                tu.dCalcProportion100 <> 0 Then
                Dim bStockOK As Boolean = False
                ' Start density for the equal-initial-density mode, used for every species of this
                ' TU when a reference age is set.
                Dim BeetleStartSph As Double = 0
                ' In equal-initial-density mode with a reference age, PrepStandInit supplies the
                ' start density, and is called again if it first returns 0.
                If cSettingItems(enumSettings.bUseEqualIntialSpeciesDensityStandInitMode).bVal Then
                    If tu.iRefAge > 0 Then

                        BeetleStartSph = PrepStandInit(tu)
                        If BeetleStartSph = 0 Then BeetleStartSph = PrepStandInit(tu)

                    End If
                End If

                iTUcount += 1
                For Each tSp As clsSpecies In tu.cSpecies
                    ' Only included species with a non-zero site index get a table; with a
                    ' reference age, the TU's initial SPH is zeroed here and rebuilt from each
                    ' species' density further down.
                    If Not tSp Is Nothing AndAlso
                        Not tSp.bExcludeSpecies AndAlso
                        tSp.dCalcSiteIndex <> 0 Then
                        'reset the map so growth prior to the reference age is not included.
                        If tu.iRefAge > 0 Then tu.dCalcInitialSPH = 0

                        ispCount += 1
                        spCount += 1

                        tHdtData(spCount) = New clsSpeciesAgeHtData
                        tHdtData(spCount).cS = tSp
                        tHdtData(spCount).cTU = tu
                        If Not tSp.cSpecVRI Is Nothing Then
                            tHdtData(spCount).isDecid = tSp.cSpecVRI.isDeciduous
                            tHdtData(spCount).isNonCommercial = tSp.cSpecVRI.isNonCommercial
                        ElseIf Not tSp.cUserTASSdb Is Nothing Then
                            tHdtData(spCount).isDecid = tSp.cUserTASSdb.isDeciduous
                            tHdtData(spCount).isNonCommercial = tSp.cUserTASSdb.isNonCommercial
                        End If
                        'These variables are to spread the results of CalcStand data out so the findloc routine works.
                        tHdtData(spCount).tmpTUID = iTUcount
                        ' These ids let later lookups find this species by TU, stand-wide species
                        ' number and class (tmpCDID 0 conifer, 1 deciduous).
                        tHdtData(spCount).tmpSpID = ispCount
                        Dim isDeciduous As Boolean = False
                        If Not tSp.cSpecVRI Is Nothing Then
                            isDeciduous = tSp.cSpecVRI.isDeciduous
                        ElseIf Not tSp.cUserTASSdb Is Nothing Then
                            isDeciduous = tSp.cUserTASSdb.isDeciduous
                        End If
                        If isDeciduous Then
                            tHdtData(spCount).tmpCDID = 1
                        Else
                            tHdtData(spCount).tmpCDID = 0
                        End If

                        ' The site table covers every age in the range with columns up to 12;
                        ' columns 11 and 12 are filled at the end from the database lookup.
                        SetupTable(tHdtData(spCount).siteData, curRange, 12, True, iLastValidRow)

                        ' Site-index curves come from the user's override when set, otherwise from
                        ' the VRI species for the stand's coast/interior class.
                        Dim tSINDEXcrv As modSINDEXbtc.clsSiteSpecies = tSp.cUserSINDEX
                        If tSINDEXcrv Is Nothing Then tSINDEXcrv = tSp.cSpecVRI.cSINDEX(cStnd.eCalcCstInt)
                        If Not tSp.cUserSINDEX Is Nothing Then
                            tSINDEXcrv = tSp.cUserSINDEX
                        End If

                        ' The natural curve is used unless the TU's PNC is _default, which selects
                        ' the plantation curve; a user curve overrides both.
                        Dim tCrv As modSINDEXbtc.clsCurve = tSINDEXcrv.cNatCurve
                        If tu.ePNC = enumPNC._default Then tCrv = tSINDEXcrv.cPlantCurve
                        If tSp.cUserCurve IsNot Nothing Then
                            tCrv = tSp.cUserCurve
                        End If
                        tSp.dCalcStockHeightCM = 0
                        ' Stock height applies only under the _default PNC, where -1 means use the
                        ' curve's default stock height.
                        If tu.ePNC = enumPNC._default Then
                            If tSp.dStockHeightCM = -1 Then
                                tSp.dCalcStockHeightCM = tSINDEXcrv.defaultStockHeightcm
                            Else
                                tSp.dCalcStockHeightCM = tSp.dStockHeightCM
                            End If
                        Else
                            tSp.dCalcStockHeightCM = 0
                        End If
                        ' SINDEX, genetic worth and OAFs are applied to the site table in this
                        ' order before any database lookup reads its heights.
                        ApplySINDEX(tHdtData(spCount).siteData, tSp, tu.iDelay, tCrv, modStand.isFDC(tSINDEXcrv.sCode))
                        ApplyGW(tHdtData(spCount).siteData, tSp)

                        ApplyOAFs(tHdtData(spCount).siteData, tHdtData(spCount).oafsData, tSp, False)

                        Dim cRgn As clsTASSregen = Nothing
                        Dim cTc1 As clsTASSsi = Nothing

                        ' TASS database: the user override first, else the VRI species' entry for
                        ' the coast/interior class; with neither, no volume is produced.
                        Dim tSpec As clsTASSspecies = tSp.cUserTASSdb
                        If tSpec Is Nothing AndAlso Not tSp.cSpecVRI Is Nothing Then tSpec = tSp.cSpecVRI.cTASSdb(cStnd.eCalcCstInt)
                        If Not tSpec Is Nothing Then
                            ' The loop does not stop at a match, so the last regeneration entry
                            ' with the TU's PNC is the one used.
                            For Each rgn As clsTASSregen In tSpec.cRegen
                                If rgn.ePNC = tu.ePNC Then cRgn = rgn
                            Next
                            If Not cRgn Is Nothing Then
                                'we have to find the appropriate volume curve based on the siteindex
                                For Each tTcr As clsTASSsi In cRgn.cSI
                                    ' The first band whose inclusive limits contain the adjusted
                                    ' site index wins; with bands 20-22 and 22-26, a site index of
                                    ' 22 takes whichever is listed first.
                                    If tSp.dAdjustedSiteIndex >= tTcr.minSI And tSp.dAdjustedSiteIndex <= tTcr.maxSI Then
                                        cTc1 = tTcr
                                        Exit For
                                    End If
                                Next
                                'if the siteindex is too low or too high then set the volume curve 
                                'based on the value set by the user override setting
                                If cTc1 Is Nothing Then
                                    ' No band matched, so the bands with the lowest minSI and
                                    ' highest maxSI are found to decide how to handle the
                                    ' out-of-range value.
                                    Dim oTcrMin As clsTASSsi = Nothing
                                    Dim oTcrMax As clsTASSsi = Nothing
                                    For Each tTcr As clsTASSsi In cRgn.cSI
                                        If oTcrMin Is Nothing OrElse oTcrMin.minSI > tTcr.minSI Then oTcrMin = tTcr
                                        If oTcrMax Is Nothing OrElse oTcrMax.maxSI < tTcr.maxSI Then oTcrMax = tTcr
                                    Next
                                    ' A low site index still uses the lowest band when the
                                    ' override setting is positive and the value is at or above
                                    ' it; with bands from 10 and override 8, site index 9 passes
                                    ' unchanged.
                                    If tSp.dAdjustedSiteIndex < oTcrMin.minSI AndAlso
                                        cSettingItems(enumSettings.OverrideMinimumSiteIndex).iVal > 0 AndAlso
                                        tSp.dAdjustedSiteIndex >= cSettingItems(enumSettings.OverrideMinimumSiteIndex).iVal Then
                                        cTc1 = oTcrMin
                                    ElseIf tSp.dAdjustedSiteIndex > oTcrMax.maxSI Then
                                        tSp.err.Add("High Site Index", "Site Index " & tSp.dAdjustedSiteIndex.ToString("0.0") & ", reduced To maximum Site Index Of " & oTcrMax.maxSI.ToString & " For this volume curve ", enumErrorType.Warning, tSp, 0)
                                        cTc1 = oTcrMax
                                        tSp.dAdjustedSiteIndex = oTcrMax.maxSI
                                    ElseIf tSp.dAdjustedSiteIndex < oTcrMin.minSI Then
                                        tSp.err.Add("Low Site Index", "No valid volume curve found For siteindex " & tSp.dAdjustedSiteIndex.ToString("0.0") & " reduce 'OverrideMinimumSiteIndex' to ignore allow processing.", enumErrorType.Warning, tSp, 0)
                                    Else
                                        ' The value lies inside the overall range but between
                                        ' bands, which is reported as an error that hides results.
                                        tSp.err.Add("Volume curve Not found", "No valid volume curve found For siteindex " & tSp.dAdjustedSiteIndex.ToString("0.0"), enumErrorType.ErrorHideResults, tSp, 0)
                                    End If
                                End If
                            End If
                            If cTc1 IsNot Nothing Then
                                Dim initialsph As Double = 0
                                Dim initialstemsHa As Double = 0
                                ' With a reference age, density is estimated from the reference
                                ' stems or taken from the equal-density start; without one, the
                                ' TU's initial SPH is used.
                                If tu.iRefAge > 0 Then
                                    If Not cSettingItems(enumSettings.bUseEqualIntialSpeciesDensityStandInitMode).bVal Then
                                        initialstemsHa = tu.dCalcRefSPH
                                        estimateInitialDensity(tHdtData(spCount).siteData, tu.iRefAge, tu.dRefStemsHa, initialsph, initialstemsHa)
                                    Else
                                        initialstemsHa = BeetleStartSph
                                    End If
                                Else
                                    initialstemsHa = tu.dCalcInitialSPH
                                End If
                                ' With the setting on, fewer than 69 initial stems/ha skips the
                                ' lookup; bStockOK makes the warning appear once per TU.
                                If cSettingItems(enumSettings.bBelowMinStemsInDBerror).bVal AndAlso initialstemsHa < 69 Then
                                    If Not bStockOK Then
                                        tu.err.Add("Low initial stems/ha", "Initial  stems/ha Of " & initialstemsHa.ToString("0") & " below minimum - no volume will be calculated.", enumErrorType.Warning, tu, 0)
                                        bStockOK = True
                                    End If
                                Else
                                    Dim LoOffset As Double
                                    Dim LoRow As Integer
                                    Dim HiRow As Integer
                                    ' Picks the database rows bracketing the initial density and
                                    ' the offset between them, which getData or getDataPCT use for
                                    ' interpolation.
                                    calcLoHiOffset(cTc1, initialstemsHa, initialsph, tSp.dCalcInitialSPH, tSp, LoRow, HiRow, LoOffset)
                                    'set the pct outputs to 0
                                    tSp._PCTheight = 0
                                    tSp._PCTgrossStemsRemoved = 0
                                    tSp._PCTstemsRemoved = 0
                                    tSp._PCTage = 0
                                    ' PCT runs only when requested with a positive target below
                                    ' the species' initial density; otherwise the plain database
                                    ' path below is taken.
                                    If tu.bPCT AndAlso tu.dPCTstemsHa > 0 AndAlso tu.dPCTstemsHa < tSp.dCalcInitialSPH Then
                                        'run the pct model here
                                        loadPCTdatabase()
                                        Dim LoRowP As Integer
                                        Dim HiRowP As Integer
                                        Dim LoOffsetP As Double
                                        calcLoHiOffsetPCT(cTc1, tu.dPCTstemsHa, tSp, LoRow, HiRow, LoRowP, HiRowP, LoOffsetP)
                                        ' PCT rows are interpolated twice, by initial density and
                                        ' by PCT density; the PCT stats and the age at PCT (curve
                                        ' age at PCT height minus stock age plus delay) follow.
                                        tHdtData(spCount).baseData = getDataPCT(cTc1, False, LoRow, HiRow, LoOffset, LoRowP, HiRowP, LoOffsetP)

                                        'set the output variables back onto the siteSpecies object for species outputs.
                                        calcPCTstats(tSp, tHdtData(spCount).baseData)
                                        'set the current age by backing out the stock age, then adding in delay.
                                        tSp._PCTage = calcAge(tCrv.iCurveIdx, tSp.dAdjustedSiteIndex, tSp._PCTheight, tSp.dCalcY2BH, modSINDEX.eAgeType.Total, isFDC(tSINDEXcrv.sCode)) - tSp.dCalcStockAge + tSp._delay

                                        'set all of the actual stand measurement data (this section could be moved to its own routine)
                                        'create a small array with just the current age in it.
                                        Dim dPCTsiteData(0, 0) As Double
                                        ' A one-age range at the PCT age, so the same SINDEX, GW
                                        ' and OAF pipeline yields values at that age only.
                                        Dim tSingleRange As New modRangeNew.clsRange("0")
                                        tSingleRange.dValues(0) = tSp._PCTage
                                        tSingleRange.dMin = tSingleRange.dValues(0)
                                        tSingleRange.dMax = tSingleRange.dValues(0)
                                        SetupTable(dPCTsiteData, tSingleRange, 12, True, 0)

                                        Dim oOafs(0, 0) As Double
                                        ApplySINDEX(dPCTsiteData, tSp, tSp._delay, tCrv, modStand.isFDC(tSINDEXcrv.sCode))
                                        ApplyGW(dPCTsiteData, tSp)
                                        ApplyOAFs(dPCTsiteData, oOafs, tSp, False)
                                        ' Gross stems removed are scaled by every OAF factor of
                                        ' that single row: 500 stems with factors 0.9 and 0.95
                                        ' give 427.5.
                                        tSp._PCTstemsRemoved = tSp._PCTgrossStemsRemoved
                                        For z As Integer = 0 To oOafs.GetUpperBound(1)
                                            tSp._PCTstemsRemoved = tSp._PCTstemsRemoved * oOafs(0, z)
                                        Next
                                        ' Full data is fetched only when fullrequired is set;
                                        ' otherwise it stays Nothing.
                                        tHdtData(spCount).fullData = Nothing
                                        If fullrequired Then
                                            tHdtData(spCount).fullData = getDataPCT(cTc1, True, LoRow, HiRow, LoOffset, LoRowP, HiRowP, LoOffsetP)
                                        End If

                                    Else
                                        tHdtData(spCount).baseData = getData(cTc1, False, LoRow, HiRow, LoOffset)
                                        tHdtData(spCount).fullData = Nothing
                                        If fullrequired Then
                                            tHdtData(spCount).fullData = getData(cTc1, True, LoRow, HiRow, LoOffset)
                                        End If
                                    End If
                                    If tu.iRefAge > 0 Then
                                        ' With a reference age, the TU's initial SPH is rebuilt as
                                        ' the sum of its species' initial densities.
                                        tu.dCalcInitialSPH += tSp.dCalcInitialSPH
                                    End If

                                    ' Fertilization is applied only when the stand has events and
                                    ' a response matching the species' code and curve is found.
                                    If cStnd.cSortedFertilization.Count > 0 Then
                                        tSp.cFertResp = FindFertResp(tSp.sFertRespCode, tSINDEXcrv, tSp.eFertResponseType)
                                        If Not tSp.cFertResp Is Nothing Then
                                            Dim iTerms As Integer = 0
                                            ' The number of terms comes from TU value 6 and stays
                                            ' 0 if it does not parse as an integer.
                                            Integer.TryParse(tu.GetValue(6, "", False), iTerms)
                                            ApplyFert(tHdtData(spCount).siteData, tHdtData(spCount).baseData, cStnd.cSortedFertilization, tSp, tCrv.iCurveIdx, iTerms, isFDC(tSINDEXcrv.sCode))
                                        End If
                                    End If

                                    'find the last valid row in the dataset
                                    Dim siteLoRow As Integer = 0
                                    ' siteHiRow is the last column of the base data, the bound
                                    ' FindDBrowOffset stops at.
                                    Dim siteHiRow As Integer = tHdtData(spCount).baseData.GetUpperBound(1)
                                    Dim dbRowOffset As Double = 0
                                    ' siteLoRow carries over between ages, so each search starts
                                    ' where the previous height ended, which relies on heights
                                    ' rising with age.
                                    For m As Integer = 0 To iLastValidRow 'minimum of either baseData length or cRng.dValues.getupperbound(0)
                                        If Double.IsNaN(tHdtData(spCount).siteData(m, 5)) Then
                                            tHdtData(spCount).siteData(m, 12) = Double.NaN
                                            tHdtData(spCount).siteData(m, 11) = Double.NaN
                                        Else
                                            ' Once siteLoRow reaches the last column, no further
                                            ' search runs and dbRowOffset keeps its last value, so
                                            ' the limit warning is added at most once per species.
                                            If siteLoRow <> siteHiRow Then
                                                'get the rowIDs and offset for the height
                                                FindDBrowOffset(siteLoRow, dbRowOffset,
                                                                siteHiRow, tHdtData(spCount).siteData(m, 5), 'target height
                                                                tHdtData(spCount).baseData)
                                                'test for valid DB row, if invalid (row ID is the same as the hiRow, then return NaN for this height
                                                If siteLoRow = siteHiRow Then
                                                    ' The setting decides past-the-table heights:
                                                    ' StopReporting and ReportBlank keep the -1 offset
                                                    ' (only StopReporting warns), and UseLastRecord uses
                                                    ' offset 0 at the last column.
                                                    Select Case CType(cSettingItems(enumSettings.eUserRequestOutside).iVal, enumUserRequestOutside)
                                                        Case enumUserRequestOutside.StopReporting
                                                            dbRowOffset = -1

                                                            tSp.err.Add("Database Limits Exceeded", "The requested height of " & tHdtData(spCount).siteData(m, 5).ToString("0.0") & "m exceeded the database limits for this species", enumErrorType.Warning, tSp, 0)
                                                        Case enumUserRequestOutside.UseLastRecord
                                                            dbRowOffset = 0

                                                        Case Else '  .ReportBlank
                                                    End Select
                                                End If
                                            End If
                                            ' A -1 offset lowers the shared last valid row to the
                                            ' age before it, e.g. first at m = 15 gives 14; since
                                            ' it only falls, the returned bound is the earliest
                                            ' limit over all species.
                                            If dbRowOffset = -1 AndAlso iLastValidRow > m - 1 Then
                                                iLastValidRow = m - 1
                                            End If
                                            ' Column 12 holds the fractional offset and column 11
                                            ' the database column, or NaN when the height was NaN.
                                            tHdtData(spCount).siteData(m, 12) = dbRowOffset
                                            tHdtData(spCount).siteData(m, 11) = siteLoRow
                                        End If
                                    Next

                                    If tSp.cTU.ePNC = enumPNC._default Then
                                        Dim tGWamt As Double = 0
                                        ' A gain amount of -2 means use the default genetic-worth
                                        ' gain from settings.
                                        If tSp.dGWgainAmt = -2 Then
                                            tGWamt = cSettingItems(enumSettings.GenWorthtGainDefault).dVal
                                        Else
                                            tGWamt = tSp.dGWgainAmt
                                        End If
                                        If tGWamt <> 0 Then
                                            'add two outputs: one for the height at the GW rotation age - average by stand, then one for 
                                            'the percentage change at the GW rotation age.
                                            'this percentage change will then be applied to every y2bh point in the graphic.
                                            tSp.iGW_GWrow = 0
                                            tSp.iGW_PreGWrow = 0

                                            ' Both rows restart at column 0 and are searched in
                                            ' the base data for the rotation-age heights with and
                                            ' without genetic worth, giving the rows and offsets
                                            ' used for the gain.
                                            FindDBrowOffset(tSp.iGW_GWrow, tSp.dGW_GWoffset, siteHiRow,
                                                                tSp.dGW_GWHeightAtRotationAge, tHdtData(spCount).baseData)
                                            FindDBrowOffset(tSp.iGW_PreGWrow, tSp.dGW_PreGWoffset, siteHiRow,
                                                                tSp.dGW_PreGWHeightAtRotationAge, tHdtData(spCount).baseData)
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next
            End If
        Next
        ' Slots for species that were skipped remain Nothing, and iLastValidRow holds the lowest
        ' valid age index found across all species.
        Return tHdtData
    End Function

End Module
