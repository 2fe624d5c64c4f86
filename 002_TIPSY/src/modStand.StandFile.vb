' Builds tab-separated stand output tables by summing, for each requested output column, the
' values of every species record weighted by its proportion, and prepares the per-row site values
' those sums read from. The matrix overload of calcStandFile drives the work, FillColumn2 handles
' ratio columns, and FillColumn1 reads site, OAF, base or full data and then applies differencing,
' OAF factors, MAI and age pro-rating. The id-array overload either wraps plain ids for the matrix
' overload or, for per-species ids, runs it once per column and joins the results. ApplySINDEX
' fills the siteData ages, heights and factors that FillColumn1 later reads, and
' estimateInitialDensity interpolates a height and a density at a reference age.
Partial Module modStand

    ''' <summary>
    ''' Rows follow curRange.dValues and columns follow cPC. Each non-none column is filled once per
    ''' species record into scratch array dTmp, then added into dOutputArray after weighting by that
    ''' record's proportion, so a cell is the weighted sum over every record that had a value there.
    ''' </summary>
    Friend Sub calcStandFile(ByRef cStnd As clsStand,
                               ByVal curRange As modRangeNew.clsRange,
                               ByVal iLastValidRow As Integer,
                               ByVal cSpAgHt() As clsSpeciesAgeHtData,
                               ByVal cPC() As modOutput.clsPlotsyColumn,
                               ByRef sb As System.Text.StringBuilder,
                               ByVal sNullValue As String)
        ' Without a builder there is nowhere to write, so nothing is computed.
        If sb Is Nothing Then Exit Sub

        'Store columns, with the proration already applied
        Dim dOutputArray(,) As Double = New Double(curRange.dValues.GetUpperBound(0), cPC.GetUpperBound(0) + 1) {}
        Dim dTmp(,) As Double = New Double(curRange.dValues.GetUpperBound(0), cPC.GetUpperBound(0) + 1) {}

        ' NaN marks a cell that no record has touched yet, which lets the accumulation below tell
        ' a first contribution from a running total and prints sNullValue for cells nothing
        ' filled.
        For r As Integer = 0 To curRange.dValues.GetUpperBound(0)
            For c As Integer = 0 To cPC.GetUpperBound(0) + 1
                dOutputArray(r, c) = Double.NaN
                dTmp(r, c) = Double.NaN
            Next
        Next

        ' One column descriptor is reused for every output column, and its four fields are
        ' overwritten for each j before any fill.
        Dim cOC As New modOutput.clsOutputColumn

        For j As Integer = 0 To cPC.GetUpperBound(0)
            ' Columns set to none are never filled, so every row of them prints sNullValue.
            If cPC(j).eAllColumn <> modDatabase.enumAllColumns.none Then

                cOC.eAllColumn = cPC(j).eAllColumn
                cOC.eUtil = cPC(j).eUtil
                cOC.eSpec = cPC(j).eSpec
                cOC.iOAFid = cPC(j).iOAFid

                For i As Integer = 0 To cSpAgHt.GetUpperBound(0)
                    If cSpAgHt(i) IsNot Nothing Then
                        Dim bSpecDeciduous As Boolean = False
                        Dim bSpecNonCommercial As Boolean = False

                        ' VRI species data takes priority over the user TASS record; with neither
                        ' present, both flags stay False and the record counts as a commercial
                        ' conifer for the filter below.
                        If cSpAgHt(i).cS.cSpecVRI IsNot Nothing Then
                            bSpecDeciduous = cSpAgHt(i).cS.cSpecVRI.isDeciduous
                            bSpecNonCommercial = cSpAgHt(i).cS.cSpecVRI.isNonCommercial
                        ElseIf cSpAgHt(i).cS.cUserTASSdb IsNot Nothing Then
                            bSpecDeciduous = cSpAgHt(i).cS.cUserTASSdb.isDeciduous
                            bSpecNonCommercial = cSpAgHt(i).cS.cUserTASSdb.isNonCommercial
                        End If

                        ' The fills only write rows they have data for, so column j is cleared
                        ' first; otherwise the previous record's values would be added again for
                        ' this record.
                        For iRows As Integer = 0 To curRange.dValues.GetUpperBound(0)
                            dTmp(iRows, j) = Double.NaN
                        Next
                        FillColumn2(dTmp, j, cOC, cSpAgHt(i), curRange, iLastValidRow)
                        ' Example: a species factor of 0.6 and a treatment unit proportion of 0.5
                        ' give dProp 0.3, so a filled value of 200 adds 60 to the cell.
                        Dim dProp As Double = cSpAgHt(i).cS.dCalcProportionFactor100 * cSpAgHt(i).cTU.dCalcProportion100

                        ' Excluded species get a weight of 0 rather than being skipped, so a
                        ' finite value from them still turns an untouched NaN cell into 0.
                        ' ConiferOnly drops deciduous and non-commercial species, DeciduousOnly
                        ' keeps only commercial deciduous ones, NonCommercial keeps only
                        ' non-commercial ones, and All keeps everything.
                        Select Case cOC.eSpec
                            Case modDatabase.enumColSpecies.ConiferOnly
                                If bSpecDeciduous = True Then dProp = 0
                                If bSpecNonCommercial = True Then dProp = 0
                            Case modDatabase.enumColSpecies.DeciduousOnly
                                If bSpecDeciduous = False Then dProp = 0
                                If bSpecNonCommercial = True Then dProp = 0
                            Case modDatabase.enumColSpecies.NonCommercial
                                If bSpecNonCommercial = False Then dProp = 0
                            Case modDatabase.enumColSpecies.All
                        End Select

                        If cAllColumns(cOC.eAllColumn).bProportionalToArea = True Then
                            For iRows As Integer = 0 To curRange.dValues.GetUpperBound(0)
                                ' A NaN from this record is skipped, so a species without data for
                                ' a row leaves other species' totals intact.
                                If Double.IsNaN(dTmp(iRows, j)) = False Then
                                    If Double.IsNaN(dOutputArray(iRows, j)) Then
                                        dOutputArray(iRows, j) = dTmp(iRows, j) * dProp
                                    Else
                                        dOutputArray(iRows, j) += dTmp(iRows, j) * dProp
                                    End If
                                End If
                            Next
                        Else
                            For iRows As Integer = 0 To curRange.dValues.GetUpperBound(0)
                                If Double.IsNaN(dTmp(iRows, j)) = False Then
                                    If Double.IsNaN(dOutputArray(iRows, j)) Then
                                        dOutputArray(iRows, j) = dTmp(iRows, j) * dProp
                                    Else
                                        dOutputArray(iRows, j) += dTmp(iRows, j) * dProp
                                    End If
                                End If
                            Next

                        End If


                    End If
                Next
            End If
        Next

        ' One output line per row of curRange, tab-separated. Append(Double) formats with the
        ' current culture's default number format.
        For r As Integer = 0 To curRange.dValues.GetUpperBound(0)
            For c As Integer = 0 To cPC.GetUpperBound(0)
                If Double.IsNaN(dOutputArray(r, c)) = False Then
                    sb.Append(dOutputArray(r, c))
                Else
                    sb.Append(sNullValue)
                End If
                ' The last column ends the line, so no row has a trailing tab.
                If c = cPC.GetUpperBound(0) Then
                    sb.AppendLine()
                Else
                    sb.Append(Chr(9))
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' The same for plain columns: each one is read with automatic utilization, all species and no
    ''' OAF. An id of 1000 or more is one species' copy of column id Mod 1000, as modPLOTSY builds
    ''' it: column + 1000 * (species + 1) + 10000 * (treatment unit + 1). That column is summed over
    ''' that species alone, so such files are computed column by column and joined.
    ''' </summary>
    Friend Sub calcStandFile(ByRef cStnd As clsStand,
                               ByVal curRange As modRangeNew.clsRange,
                               ByVal iLastValidRow As Integer,
                               ByVal cSpAgHt() As clsSpeciesAgeHtData,
                               ByVal eAC() As modDatabase.enumAllColumns,
                               ByRef sb As System.Text.StringBuilder,
                               ByVal sNullValue As String)
        ' Any id of 1000 or more switches to column-by-column mode. Example: 23045 selects
        ' treatment unit 23045 \ 10000 - 1 = 1, species (3045 \ 1000) - 1 = 2, and column 23045
        ' Mod 1000 = 45.
        If Array.Exists(eAC, Function(e) e >= 1000) Then
            Dim aCols(eAC.GetUpperBound(0))() As String
            For c As Integer = 0 To eAC.GetUpperBound(0)
                Dim id As Integer = eAC(c)
                ' Plain ids in this mode still sum over the full species array.
                Dim cSp() As clsSpeciesAgeHtData = cSpAgHt
                If id >= 1000 Then
                    ' If no record matches both ids, cSp is empty and the whole column prints
                    ' sNullValue.
                    cSp = Array.FindAll(cSpAgHt, Function(x) x IsNot Nothing AndAlso x.tmpTUID = id \ 10000 - 1 AndAlso x.tmpSpID = (id Mod 10000) \ 1000 - 1)
                    id = id Mod 1000
                End If
                Dim sbCol As New System.Text.StringBuilder
                ' The single id passed down is below 1000, so this call takes the plain path and
                ' does not recurse again.
                calcStandFile(cStnd, curRange, iLastValidRow, cSp, {CType(id, modDatabase.enumAllColumns)}, sbCol, sNullValue)
                ' The column text ends with a line break, so Split yields one piece per row plus a
                ' trailing empty piece that the join below never reads.
                aCols(c) = sbCol.ToString.Split({Environment.NewLine}, StringSplitOptions.None)
            Next
            ' Row r of the result joins row r of every single-column piece with tabs, in the order
            ' of eAC.
            For r As Integer = 0 To curRange.dValues.GetUpperBound(0)
                sb.AppendLine(String.Join(Chr(9), Array.ConvertAll(aCols, Function(col) col(r))))
            Next
            ' Returning here keeps the plain path below from writing the same rows a second time.
            Exit Sub
        End If
        ' Each id is wrapped in a column descriptor so the matrix overload can be reused
        ' unchanged.
        Dim cPC(eAC.GetUpperBound(0)) As modOutput.clsPlotsyColumn
        For i As Integer = 0 To eAC.GetUpperBound(0)
            cPC(i) = New modOutput.clsPlotsyColumn(eAC(i))
        Next
        calcStandFile(cStnd, curRange, iLastValidRow, cSpAgHt, cPC, sb, sNullValue)
    End Sub

    ''' <summary>
    ''' Ratio columns are built from two component columns, each fully processed by FillColumn1
    ''' first, including its differencing, OAF and MAI steps. Every other column goes straight to
    ''' FillColumn1.
    ''' </summary>
    Friend Sub FillColumn2(ByVal data(,) As Double,
                         ByVal colID As Integer,
                         ByVal cOC As modOutput.clsOutputColumn,
                         ByVal cSpAgHt As clsSpeciesAgeHtData,
                         ByVal curRange As modRangeNew.clsRange,
                         ByVal iLastValidRow As Integer)

        Dim eAllColTmp As modDatabase.enumColOperation

        eAllColTmp = cAllColumns(cOC.eAllColumn).eCalcOperation
        Select Case eAllColTmp
            Case modDatabase.enumColOperation.A_Divide_B
                ' This array starts at 0, not NaN, so a row the component fills never write gets a
                ' denominator of 0 and ends up NaN.
                Dim dTmp(,) As Double = New Double(iLastValidRow, 1) {}
                Dim cOCTmp As New modOutput.clsOutputColumn
                Dim cOCTmp2 As New modOutput.clsOutputColumn

                cOCTmp.eAllColumn = cAllColumns(cOC.eAllColumn).eCalcColA
                cOCTmp2.eAllColumn = cAllColumns(cOC.eAllColumn).eCalcColB
                FillColumn1(dTmp, 0, cOCTmp, cSpAgHt, curRange, iLastValidRow)
                FillColumn1(dTmp, 1, cOCTmp2, cSpAgHt, curRange, iLastValidRow)
                For rowIdx As Integer = 0 To iLastValidRow
                    ' If either component is NaN the row is left as the caller set it. A zero
                    ' denominator gives NaN instead of an infinity. Example: 12 and 4 give 3.
                    If Double.IsNaN(dTmp(rowIdx, 0)) = False AndAlso Double.IsNaN(dTmp(rowIdx, 1)) = False Then
                        If dTmp(rowIdx, 1) = 0 Then
                            data(rowIdx, colID) = Double.NaN
                        Else
                            data(rowIdx, colID) = dTmp(rowIdx, 0) / dTmp(rowIdx, 1)
                        End If
                    End If
                Next
            Case Else
                FillColumn1(data, colID, cOC, cSpAgHt, curRange, iLastValidRow)
        End Select

    End Sub

    ''' <summary>
    ''' Writes one column of data for one species record across rows 0 to iLastValidRow. It reads
    ''' the source values, interpolates between yearly entries, turns cumulative series into per-row
    ''' steps, applies OAF factors, and then divides for MAI or age pro-rating.
    ''' </summary>
    Friend Sub FillColumn1(ByVal data(,) As Double,
                         ByVal colID As Integer,
                         ByVal cOC As modOutput.clsOutputColumn,
                         ByVal cSpAgHt As clsSpeciesAgeHtData,
                         ByVal curRange As modRangeNew.clsRange,
                         Optional ByVal iLastValidRow As Integer = -1)

        ' eAllColID may be replaced by a utilization-specific or crown cover column below. Every
        ' later step keys on the replaced id, while cOC.eAllColumn keeps the requested one.
        Dim eAllColID As modDatabase.enumAllColumns = cOC.eAllColumn
        Dim eAllColumnUtilized As modDatabase.enumAllColumns = cOC.eAllColumn
        Dim bUtilsDifferent As Boolean = False
        Dim eAllColTmp As modDatabase.enumColOperation

        ' The optional -1 means every row of curRange.
        If iLastValidRow = -1 Then
            iLastValidRow = curRange.dValues.GetUpperBound(0)
        End If

        ' The range of the numeric id picks the source: 0 to 10 copy siteData, OAF reads oafsData,
        ' 12 to 20 pick a utilization variant of a base column, 21 to 48 read baseData, 49 to 268
        ' read fullData. Any other id writes nothing here.
        Select Case CInt(eAllColID)
            Case 0 To 10 'Site Values
                For r As Integer = 0 To iLastValidRow
                    data(r, colID) = cSpAgHt.siteData(r, cOC.eAllColumn)
                Next
            Case modDatabase.enumAllColumns.OAF
                For r As Integer = 0 To iLastValidRow
                    ' An out-of-range OAF id writes nothing, so those rows keep the caller's
                    ' value.
                    If cOC.iOAFid > -1 AndAlso cOC.iOAFid <= cOAFs.GetUpperBound(0) Then
                        data(r, colID) = cSpAgHt.oafsData(r, cOC.iOAFid)
                    End If
                Next
            Case 12 To 20
                If cSpAgHt.baseData IsNot Nothing Then
                    If eAllColID = modDatabase.enumAllColumns.CC Then
                        eAllColID = modDatabase.enumAllColumns.CrownCover
                    Else
                        eAllColID = cAllColumns(cOC.eAllColumn).eColUtil(1)
                        Select Case cOC.eUtil
                            Case modDatabase.enumColUtil.AutoUtil
                                Dim Utiliz() As modUtiliz.enumUtiliz
                                ' These are four default entries used when no species data
                                ' supplies utilization. Entries 0 and 1 choose the main column for
                                ' coast and interior, and entries 2 and 3 choose the column used
                                ' past the old growth year.
                                Utiliz = {modUtiliz.enumUtiliz.Utiliz125, modUtiliz.enumUtiliz.Utiliz125, modUtiliz.enumUtiliz.Utiliz125, modUtiliz.enumUtiliz.Utiliz125}
                                Dim cSpecVRI As modVRI.clsSpeciesVRI = cSpAgHt.cS.cSpecVRI
                                If cSpecVRI Is Nothing Then
                                    If cSpAgHt.cS.cUserTASSdb IsNot Nothing Then
                                        Dim sErrMsg As String = ""
                                        ' The error text is not read afterwards. A successful
                                        ' result simply replaces the defaults.
                                        Utiliz = modUtiliz.CalcUtilization(cSpAgHt.cS.cUserTASSdb.isDeciduous, cSpAgHt.cS.cUserTASSdb.sCode, modUtiliz.curUtilizationGroup, sErrMsg)
                                    End If
                                Else
                                    Utiliz = cSpecVRI.eTmpUtiliz
                                End If
                                Dim iBaseCalcType As Integer = 0
                                ' Interior stands use the odd-indexed entries. Example: with
                                ' entries 125, 125, 125, 175 an interior stand reads eColUtil(1)
                                ' first and switches to eColUtil(2) later, so bUtilsDifferent is
                                ' True.
                                If cSpAgHt.cS.cTU.cStand.eCalcCstInt = modTIPSY.enumCstIntFIZ.Interior Then
                                    iBaseCalcType += 1
                                End If
                                Select Case Utiliz(iBaseCalcType)
                                    Case modUtiliz.enumUtiliz.Utiliz175
                                        eAllColID = cAllColumns(cOC.eAllColumn).eColUtil(2)
                                    Case Else
                                        eAllColID = cAllColumns(cOC.eAllColumn).eColUtil(1)
                                End Select
                                Select Case Utiliz(iBaseCalcType + 2)
                                    Case modUtiliz.enumUtiliz.Utiliz175
                                        eAllColumnUtilized = cAllColumns(cOC.eAllColumn).eColUtil(2)
                                    Case Else
                                        eAllColumnUtilized = cAllColumns(cOC.eAllColumn).eColUtil(1)
                                End Select
                                bUtilsDifferent = eAllColumnUtilized <> eAllColID
                            ' A fixed utilization ignores species data: 125 selects variant 1, 175
                            ' variant 2 and Total000 variant 0.
                            Case modDatabase.enumColUtil.Util125
                                eAllColID = cAllColumns(cOC.eAllColumn).eColUtil(1)
                            Case modDatabase.enumColUtil.Util175
                                eAllColID = cAllColumns(cOC.eAllColumn).eColUtil(2)
                            Case modDatabase.enumColUtil.Total000
                                eAllColID = cAllColumns(cOC.eAllColumn).eColUtil(0)
                        End Select
                    End If

                    Dim Multiplier As Double = 1

                    ' Base columns start at all-column id 21, so subtracting 21 gives the baseData
                    ' row index.
                    Dim iEqn As modDatabase.enumBaseColumns = eAllColID - 21
                    Dim bRestartTaper As Boolean = False

                    For r As Integer = 0 To iLastValidRow
                        ' Rows whose dbRowID is NaN have no projection year and keep the caller's
                        ' value.
                        If Double.IsNaN(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID)) = False Then
                            ' Once a row's year in siteData column 0 passes the old growth year,
                            ' the equation switches to the utilized column for that row and every
                            ' later row, because bRestartTaper latches.
                            If bUtilsDifferent AndAlso bRestartTaper = False AndAlso cSpAgHt.siteData(r, 0) > curUtilizationGroup.OldGrowthYear Then
                                bRestartTaper = True
                                iEqn = eAllColumnUtilized - 21
                            End If
                            ' dbRowID is the year index into the data arrays and dbOffset is the
                            ' fraction toward the next year. An offset of -1 writes -1 as a
                            ' marker.
                            Dim iStartYr As Integer = Convert.ToInt32(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID))
                            Dim dPercAfterStart As Double = cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbOffset)
                            If dPercAfterStart = -1 Then
                                data(r, colID) = -1
                            Else
                                data(r, colID) = cSpAgHt.baseData(iEqn, iStartYr) * Multiplier
                                ' Linear interpolation: 100 at year 10 and 120 at year 11 with
                                ' offset 0.25 give 100 + 20 * 0.25 = 105. A positive offset reads
                                ' the next year, so that year's column must exist.
                                If dPercAfterStart > 0 Then
                                    If Double.IsNaN(data(r, colID)) Then
                                        data(r, colID) = (cSpAgHt.baseData(iEqn, iStartYr + 1) - cSpAgHt.baseData(iEqn, iStartYr)) * dPercAfterStart * Multiplier
                                    Else
                                        data(r, colID) += (cSpAgHt.baseData(iEqn, iStartYr + 1) - cSpAgHt.baseData(iEqn, iStartYr)) * dPercAfterStart * Multiplier
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Case 21 To 48
                ' Direct base columns use the same year lookup and interpolation as above, with no
                ' utilization switch.
                Dim eBaseCol As modDatabase.enumBaseColumns = cOC.eAllColumn - 21
                If cSpAgHt.baseData IsNot Nothing Then
                    For r As Integer = 0 To iLastValidRow
                        If Double.IsNaN(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID)) = False Then
                            Dim iStartYr As Integer = Convert.ToInt32(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID))
                            Dim dPercAfterStart As Double = cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbOffset)
                            If dPercAfterStart = -1 Then
                                data(r, colID) = -1
                            Else
                                data(r, colID) = cSpAgHt.baseData(eBaseCol, iStartYr)
                                If dPercAfterStart > 0 Then
                                    If Double.IsNaN(data(r, colID)) Then
                                        data(r, colID) = (cSpAgHt.baseData(eBaseCol, iStartYr + 1) - cSpAgHt.baseData(eBaseCol, iStartYr)) * dPercAfterStart
                                    Else
                                        data(r, colID) += (cSpAgHt.baseData(eBaseCol, iStartYr + 1) - cSpAgHt.baseData(eBaseCol, iStartYr)) * dPercAfterStart
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Case 49 To 268
                ' Full data is used only when it exists and has at least one year column.
                If cSpAgHt.fullData IsNot Nothing AndAlso cSpAgHt.fullData.GetUpperBound(1) <> -1 Then
                    Dim eFullCol As modDatabase.enumFullColumns = cOC.eAllColumn - 49
                    For r As Integer = 0 To iLastValidRow
                        If Double.IsNaN(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID)) = False Then
                            Dim iStartYr As Integer = Convert.ToInt32(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID))
                            Dim dPercAfterStart As Double = cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbOffset)
                            If dPercAfterStart = -1 Then
                                data(r, colID) = -1
                            Else
                                data(r, colID) = cSpAgHt.fullData(eFullCol, iStartYr)
                                If dPercAfterStart > 0 Then
                                    If Double.IsNaN(data(r, colID)) Then
                                        data(r, colID) = (cSpAgHt.fullData(eFullCol, iStartYr + 1) - cSpAgHt.fullData(eFullCol, iStartYr)) * dPercAfterStart
                                    Else
                                        data(r, colID) += (cSpAgHt.fullData(eFullCol, iStartYr + 1) - cSpAgHt.fullData(eFullCol, iStartYr)) * dPercAfterStart
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            Case Else 'Should be a calculated column
        End Select

        ' Cumulative series (ids 60 to 78, 133 to 137, 232 to 236 and four dead carbon or biomass
        ' columns) become per-row steps, and so does mean mortality height. The loop walks
        ' backwards so each row subtracts its predecessor's unchanged value. Example: 5, 8, 12
        ' become 5, 3, 4, and row 0 is kept.
        Dim bCumulative As Boolean = False
        Dim bMeanIncrement As Boolean = False
        Select Case eAllColID
            Case 232 To 236, 133 To 137
                bCumulative = True
            Case modDatabase.enumAllColumns.Carbon_Dead_Total, modDatabase.enumAllColumns.Carbon_Dead_Above
                bCumulative = True
            Case modDatabase.enumAllColumns.Biomass_Dead_Total, modDatabase.enumAllColumns.Biomass_Dead_Above
                bCumulative = True
            Case modDatabase.enumAllColumns.Mortality_Height_Mean
                bMeanIncrement = True
            Case 60 To 78
                bCumulative = True
        End Select
        If bMeanIncrement = True Then
            For r As Integer = iLastValidRow To 1 Step -1
                data(r, colID) -= data(r - 1, colID)
            Next
        ElseIf bCumulative Then
            For r As Integer = iLastValidRow To 1 Step -1
                data(r, colID) -= data(r - 1, colID)
            Next
        End If

        ' Mean mortality height or DBHg is divided by the per-row increment in mortality stems.
        ' That increment is interpolated and differenced the same way. Example: 30 over 10 stems
        ' gives 3.
        If eAllColID = modDatabase.enumAllColumns.Mortality_Height_Mean OrElse eAllColID = modDatabase.enumAllColumns.Mortality_DBHg_Mean Then
            If cSpAgHt.fullData IsNot Nothing AndAlso cSpAgHt.fullData.GetUpperBound(1) <> -1 Then
                Dim eTmpColID As modDatabase.enumFullColumns = modDatabase.enumFullColumns.Mortality_Stems
                Dim dStems(iLastValidRow) As Double
                For r As Integer = 0 To iLastValidRow
                    If Double.IsNaN(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID)) = False Then
                        Dim iStartYr As Integer = Convert.ToInt32(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID))
                        Dim dPercAfterStart As Double = cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbOffset)
                        dStems(r) = cSpAgHt.fullData(eTmpColID, iStartYr)
                        If dPercAfterStart > 0 Then
                            dStems(r) += (cSpAgHt.fullData(eTmpColID, iStartYr + 1) - cSpAgHt.fullData(eTmpColID, iStartYr)) * dPercAfterStart
                        End If
                    End If
                Next
                For r As Integer = iLastValidRow To 1 Step -1
                    dStems(r) -= dStems(r - 1)
                Next
                For r As Integer = 0 To iLastValidRow
                    data(r, colID) /= dStems(r)
                Next
            End If
        End If

        ' Gross volume is scaled by OAF column 0. Other columns use their OAF rule: ReduceMove
        ' scales by Vol_Gen, ReduceOnly scales by EarlyOAF, and any other rule leaves values
        ' unchanged. ApplySINDEX starts both factors at 1.
        If eAllColID = modDatabase.enumAllColumns.VolumeGross Then
            For r As Integer = 0 To iLastValidRow
                If Double.IsNaN(data(r, colID)) = False Then
                    data(r, colID) *= cSpAgHt.oafsData(r, 0)
                End If
            Next
        Else
            Select Case cAllColumns(eAllColID).eOAFApply
                Case modDatabase.enumOAFApply.ReduceMove
                    For r As Integer = 0 To iLastValidRow
                        If Double.IsNaN(data(r, colID)) = False Then
                            data(r, colID) *= cSpAgHt.siteData(r, modDatabase.enumSiteColumns.Vol_Gen)
                        End If
                    Next
                Case modDatabase.enumOAFApply.ReduceOnly
                    For r As Integer = 0 To iLastValidRow
                        If Double.IsNaN(data(r, colID)) = False Then
                            data(r, colID) *= cSpAgHt.siteData(r, modDatabase.enumSiteColumns.EarlyOAF)
                        End If
                    Next
            End Select
        End If

        ' MAI divides by the row's age from curRange and leaves rows with age 0 or less as totals.
        ' Example: 300 at age 60 gives 5.
        eAllColTmp = cAllColumns(eAllColID).eCalcOperation
        Select Case eAllColTmp
            Case modDatabase.enumColOperation.MAI
                For r As Integer = 0 To iLastValidRow
                    If Double.IsNaN(data(r, colID)) = False AndAlso curRange.dValues(r) > 0 Then
                        data(r, colID) /= curRange.dValues(r)
                    End If
                Next
        End Select

        ' This reads the same operation as MAI above, so a column gets either MAI or pro-rating,
        ' never both.
        eAllColTmp = cAllColumns(eAllColID).eCalcOperation
        Select Case eAllColTmp
            Case modDatabase.enumColOperation.ProRate125, modDatabase.enumColOperation.ProRate250
                If cSpAgHt.baseData IsNot Nothing Then
                    Dim eBaseCol As modDatabase.enumBaseColumns
                    ' The divisor age comes from base column eCalcColA and is interpolated per row
                    ' like the values.
                    eBaseCol = cAllColumns(eAllColID).eCalcColA - 21

                    Dim dTAge(curRange.dValues.GetUpperBound(0)) As Double
                    For r As Integer = 0 To iLastValidRow
                        dTAge(r) = Double.NaN
                        If Double.IsNaN(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID)) = False Then
                            Dim iStartYr As Integer = Convert.ToInt32(cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbRowID))
                            Dim dPercAfterStart As Double = cSpAgHt.siteData(r, modDatabase.enumSiteColumns.dbOffset)
                            dTAge(r) = cSpAgHt.baseData(eBaseCol, iStartYr)

                            If dPercAfterStart > 0 Then
                                dTAge(r) += (cSpAgHt.baseData(eBaseCol, iStartYr + 1) - cSpAgHt.baseData(eBaseCol, iStartYr)) * dPercAfterStart
                            End If
                        End If

                    Next
                    For r As Integer = 0 To iLastValidRow
                        If Double.IsNaN(dTAge(r)) = False AndAlso Double.IsNaN(data(r, colID)) = False Then
                            If dTAge(r) > 0 Then
                                ' ProRate250 caps the divisor at 250: a value of 500 at age 300
                                ' gives 2, while ProRate125 gives 500 / 300. Any age of 0 or less
                                ' sets the value to 0.
                                If dTAge(r) > 250 AndAlso cAllColumns(eAllColID).eCalcOperation = modDatabase.enumColOperation.ProRate250 Then
                                    data(r, colID) /= 250
                                Else
                                    data(r, colID) /= dTAge(r)
                                End If
                            Else
                                data(r, colID) = 0
                            End If
                        End If
                    Next
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Reads ages from column 0 of data and finds the first row whose age reaches refAge. It then
    ''' interpolates the height (column 5) and columns 8 and 9 linearly between that row and the one
    ''' before. If refAge is not positive or no row reaches it, the height stays 0 and the density
    ''' stays refSPH.
    ''' </summary>
    Friend Sub estimateInitialDensity(ByVal data(,) As Double,
                                    ByVal refAge As Integer,
                                    ByVal refSPH As Double,
                                    ByRef calcReferenceHeight As Double,
                                    ByRef ReferenceDensityUnOAFed As Double)
        calcReferenceHeight = 0
        ReferenceDensityUnOAFed = refSPH
        If refAge > 0 Then
            For r As Integer = 0 To data.GetUpperBound(0)
                If refAge <= data(r, 0) Then
                    ' Example: ages 10 and 20 with refAge 15 give a multiplier of 0.5, and heights
                    ' 4 and 6 then give 5.
                    Dim dTmpMultiplier As Double = (refAge - data(r - 1, 0)) / (data(r, 0) - data(r - 1, 0))
                    calcReferenceHeight = data(r - 1, 5) + dTmpMultiplier * (data(r, 5) - data(r - 1, 5))
                    ' The break only happens under an attached debugger and changes no result.
                    If calcReferenceHeight = -1 AndAlso System.Diagnostics.Debugger.IsAttached Then
                        System.Diagnostics.Debugger.Break()
                    End If
                    Dim TSPH As Double = data(r - 1, 8) + dTmpMultiplier * (data(r, 8) - data(r - 1, 8))
                    Dim fBasalArea As Double = data(r - 1, 9) + dTmpMultiplier * (data(r, 9) - data(r - 1, 9))
                    ' The reference density is refSPH divided by the product of the two
                    ' interpolated values.
                    ReferenceDensityUnOAFed = refSPH / (fBasalArea * TSPH)
                    Exit For
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Fills the ages, dominant heights and factor columns of siteData for one species from its
    ''' site index curve, after setting the species' stock age and delay. A missing curve, an
    ''' uncomputable site index or an uncomputable Y2BH only logs a warning on cS.err and leaves
    ''' siteData untouched.
    ''' </summary>
    Friend Sub ApplySINDEX(ByVal siteData(,) As Double,
                         ByRef cS As clsSpecies,
                         ByVal TUDelay As Double,
                         ByVal curSINDEXCurve As modSINDEXbtc.clsCurve,
                         ByVal isFDC As Boolean)

        Dim bNoSiteAdjust As Boolean

        If curSINDEXCurve Is Nothing Then
            cS.err.Add("No Site Index", "Curve Not found!", modTIPSY.enumErrorType.Warning, cS, 0)
        Else
            ' When input and adjusted site index are equal, the actual dominant height below
            ' reuses the computed one instead of calling calcHeight twice.
            bNoSiteAdjust = cS.dInputSiteIndex = cS.dAdjustedSiteIndex


            If cS.dAdjustedSiteIndex = -1 Then
                cS.err.Add("No Site Index", "Site Index couldn't be calculated!", modTIPSY.enumErrorType.Warning, cS, 0)
            Else
                cS.dCalcY2BH = calcY2BH(curSINDEXCurve.iCurveIdx, cS.dAdjustedSiteIndex)
                If Double.IsNegativeInfinity(cS.dCalcY2BH) = True Then
                    cS.err.Add("Y2BH not calculated", "Y2BH not calculated", modTIPSY.enumErrorType.Warning, cS, 0)
                Else
                    Dim dLastAge As Double = cS.dCalcY2BH

                    If cS.cTU.ePNC = modTIPSY.enumPNC._default Then
                        If cS.dCalcStockHeightCM > 0 Then
                            ' Stock height is held in centimetres and the curve takes metres, so
                            ' 150 cm becomes 1.5 m. dLastAge then becomes Y2BH + 1 minus the stock
                            ' age.
                            cS.dCalcStockAge = calcAge(curSINDEXCurve.iCurveIdx, cS.dAdjustedSiteIndex, cS.dCalcStockHeightCM / 100, cS.dCalcY2BH, modSINDEX.eAgeType.Total, isFDC)
                            dLastAge = dLastAge + 1 - cS.dCalcStockAge
                        Else
                            cS.dCalcStockAge = 0
                        End If
                    Else
                        cS.dCalcStockAge = 0
                    End If

                    ' A delay of -1 means unset and falls back to the inventory setting for the
                    ' stand's PNC. Any delay, explicit or default, is then clamped to the minimum
                    ' and maximum settings. Example: limits 1 and 5 turn 8 into 5.
                    cS._delay = TUDelay
                    If cS._delay = -1 Then
                        Select Case cS.cTU.ePNC
                            Case modTIPSY.enumPNC._default
                                cS._delay = cSettingItems(modSettings.enumSettings.inventoryDefault).iVal
                            Case Else
                                cS._delay = cSettingItems(modSettings.enumSettings.inventoryNoControl).iVal
                        End Select
                    End If
                    If cS._delay < cSettingItems(modSettings.enumSettings.minimumDelay).iVal Then
                        cS._delay = cSettingItems(modSettings.enumSettings.minimumDelay).iVal
                    End If
                    If cS._delay > cSettingItems(modSettings.enumSettings.maximumDelay).iVal Then
                        cS._delay = cSettingItems(modSettings.enumSettings.maximumDelay).iVal
                    End If

                    If cS.cTU.ePNC = modTIPSY.enumPNC._default Then
                        Dim dGWgainAmount As Double = 0
                        ' A gain of -2 means the amount comes from the groundWater setting. A
                        ' rotation age of -1 falls back to the curve species' default, or 0 when
                        ' it has none.
                        If cS.dGWgainAmt = -2 Then
                            dGWgainAmount = cSettingItems(modSettings.enumSettings.groundWater).dVal
                        Else
                            dGWgainAmount = cS.dGWgainAmt
                        End If
                        If dGWgainAmount <> 0 Then
                            Dim dRotationAge As Double = cS.dGWrotationAge
                            If cS.dGWrotationAge = -1 Then
                                If curSINDEXCurve.cSiteSpecies.cDefaultGW Is Nothing Then
                                    dRotationAge = 0
                                Else
                                    dRotationAge = curSINDEXCurve.cSiteSpecies.cDefaultGW.dGWrotationAge
                                End If
                            End If
                            Dim dBHAge1 As Double = 1
                            ' Example: rotation age 60 and stock age 2 give an age of 61 for the
                            ' height computed with dCalcSiteIndex.
                            Dim dBHAge2 As Double = dRotationAge - dBHAge1 + cS.dCalcStockAge
                            cS.dGW_PreGWHeightAtRotationAge = calcHeight(curSINDEXCurve.iCurveIdx, cS.dCalcSiteIndex, dBHAge2, cS.dCalcY2BH, modSINDEX.eAgeType.Total, isFDC)
                        End If
                    End If


                    For r As Integer = 0 To siteData.GetUpperBound(0)
                        ' Years in siteData column 0 before the delay blank the age and height
                        ' columns from Total_Age to Corr_Fact_Ht5Sph with NaN.
                        If siteData(r, 0) < cS._delay Then
                            For c As Integer = modDatabase.enumSiteColumns.Total_Age To modDatabase.enumSiteColumns.Corr_Fact_Ht5Sph
                                siteData(r, c) = Double.NaN
                            Next
                        Else
                            ' Example: year 10, delay 2 and stock age 3 give Proj_Age 8, Total_Age
                            ' 9 and a curve age of 11.
                            siteData(r, modDatabase.enumSiteColumns.Proj_Age) = siteData(r, 0) - cS._delay
                            If cS.dCalcStockAge > 0 Then
                                siteData(r, modDatabase.enumSiteColumns.Total_Age) = siteData(r, modDatabase.enumSiteColumns.Proj_Age) + 1
                            Else
                                siteData(r, modDatabase.enumSiteColumns.Total_Age) = siteData(r, modDatabase.enumSiteColumns.Proj_Age)
                            End If
                            Dim dAge As Double = cS.dCalcStockAge + siteData(r, modDatabase.enumSiteColumns.Proj_Age)
                            ' Age_Lt counts years past dLastAge and never goes below 0.
                            If siteData(r, modDatabase.enumSiteColumns.Total_Age) > dLastAge Then
                                siteData(r, modDatabase.enumSiteColumns.Age_Lt) = siteData(r, modDatabase.enumSiteColumns.Total_Age) - dLastAge
                            Else    'Correction to Abies Bug
                                siteData(r, modDatabase.enumSiteColumns.Age_Lt) = 0
                            End If
                            siteData(r, modDatabase.enumSiteColumns.Ht_Dom) = calcHeight(curSINDEXCurve.iCurveIdx, cS.dCalcSiteIndex, dAge, cS.dCalcY2BH, modSINDEX.eAgeType.Total, isFDC)
                            If bNoSiteAdjust = True Then
                                siteData(r, modDatabase.enumSiteColumns.Ht_Dom_Act) = siteData(r, modDatabase.enumSiteColumns.Ht_Dom)
                            Else
                                siteData(r, modDatabase.enumSiteColumns.Ht_Dom_Act) = calcHeight(curSINDEXCurve.iCurveIdx, cS.dAdjustedSiteIndex, dAge, cS.dCalcY2BH, modSINDEX.eAgeType.Total, isFDC)
                            End If
                            siteData(r, modDatabase.enumSiteColumns.BA_Act) = 0
                        End If
                        ' These factors reset to 1 on every row, including rows before the delay.
                        ' FillColumn1 multiplies by Vol_Gen and EarlyOAF, so a factor of 1 leaves
                        ' values unchanged.
                        siteData(r, modDatabase.enumSiteColumns.Vol_Mer) = 1
                        siteData(r, modDatabase.enumSiteColumns.EarlyOAF) = 1
                        siteData(r, modDatabase.enumSiteColumns.Vol_Gen) = 1
                    Next
                End If
            End If
        End If

    End Sub

End Module
