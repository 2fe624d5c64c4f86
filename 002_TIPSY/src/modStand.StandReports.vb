Option Compare Text

Partial Module modStand

    ''' <summary>
    ''' Turns CalcStand's species results into each report's tables: the stand, each treatment unit,
    ''' conifer and deciduous, and each species. Columns are filled as calcStandFile fills them, and
    ''' the rows are the range's report items up to iLastValidRow.
    ''' </summary>
    Friend Sub calcStandReports(ByRef cStnd As clsStand,
                                ByVal curRange As modRangeNew.clsRange,
                                ByVal iLastValidRow As Integer,
                                ByVal cSpAgHt() As clsSpeciesAgeHtData,
                                ByVal cReports() As clsReport)
        ' With no reports there is nothing to fill; a missing species array instead still yields a
        ' stand table and an empty conifer/deciduous list.
        If cReports Is Nothing Then Exit Sub
        If cSpAgHt Is Nothing Then cSpAgHt = {}
        For Each rpt As clsReport In cReports
            If rpt Is Nothing OrElse rpt.cOutputReport Is Nothing Then Continue For
            Dim cCols() As modOutput.clsOutputColumn = rpt.cOutputReport.cColumns

            rpt.dataStand = New clsData
            ' The stand table takes every species, each weighted by its own share times its
            ' treatment unit's share.
            rpt.dataStand.data = calcReportTable(cSpAgHt, curRange, iLastValidRow, cCols, Function(x) True, True)

            Dim lTU As New List(Of clsData)
            Dim lSp As New List(Of clsData)
            For Each sa As clsSpeciesAgeHtData In cSpAgHt
                If sa Is Nothing Then Continue For
                ' A treatment unit's table is built only when the first species carrying its
                ' tmpTUID is met, so the unit's cTU comes from that species.
                If Not lTU.Exists(Function(d) d.tmpTUID = sa.tmpTUID) Then
                    Dim dTU As New clsData With {.cTU = sa.cTU, .tmpTUID = sa.tmpTUID}
                    Dim iTU As Integer = sa.tmpTUID
                    ' Unit tables pass bStandWeight False, so species within the unit are weighted
                    ' only by their own share.
                    dTU.data = calcReportTable(cSpAgHt, curRange, iLastValidRow, cCols, Function(x) x.tmpTUID = iTU, False)
                    lTU.Add(dTU)
                End If
                Dim dSp As New clsData With {.cS = sa.cS, .cTU = sa.cTU, .tmpSpID = sa.tmpSpID, .tmpTUID = sa.tmpTUID, .tmpCDID = sa.tmpCDID}
                Dim cur As clsSpeciesAgeHtData = sa
                ' Matching by reference gives each array entry its own table, even when two
                ' entries describe the same species. For a mean column a lone species with a
                ' nonzero share gets back its own value, since its sum is divided by its share.
                dSp.data = calcReportTable(cSpAgHt, curRange, iLastValidRow, cCols, Function(x) x Is cur, False)
                lSp.Add(dSp)
            Next
            rpt.dataTU = lTU.ToArray
            rpt.dataSpecies = lSp.ToArray

            Dim lCD As New List(Of clsData)
            ' Only tmpCDID values 0 and 1 are grouped, and a group gets a table only when at least
            ' one species carries that ID.
            For iCD As Integer = 0 To 1
                Dim cd As Integer = iCD
                If Array.Exists(cSpAgHt, Function(x) x IsNot Nothing AndAlso x.tmpCDID = cd) Then
                    Dim dCD As New clsData With {.tmpCDID = cd}
                    dCD.data = calcReportTable(cSpAgHt, curRange, iLastValidRow, cCols, Function(x) x.tmpCDID = cd, True)
                    lCD.Add(dCD)
                End If
            Next
            rpt.dataConDec = lCD.ToArray
        Next
    End Sub

    ''' <summary>
    ''' Fills the graph's data for every range row up to iLastValidRow: column 0 is the year, and
    ''' column x + 1 holds graph column x for the whole stand.
    ''' </summary>
    Friend Sub calcStandGraph(ByRef cStnd As clsStand,
                              ByVal curRange As modRangeNew.clsRange,
                              ByVal iLastValidRow As Integer,
                              ByVal cSpAgHt() As clsSpeciesAgeHtData,
                              ByVal cGraph As clsGraph)
        If cGraph Is Nothing Then Exit Sub
        If cSpAgHt Is Nothing Then cSpAgHt = {}
        ' A negative or too-large last row is widened to the range's last row, so the graph then
        ' covers the whole range.
        If iLastValidRow < 0 OrElse iLastValidRow > curRange.dValues.GetUpperBound(0) Then iLastValidRow = curRange.dValues.GetUpperBound(0)
        Dim cols() As modOutput.clsOutputColumn = cGraph.cGraphColumn
        Dim dCols(,) As Double = calcStandColumns(cSpAgHt, curRange, iLastValidRow, cols, Function(x) True, True)
        ' One more column than the graph has, because column 0 is the range value. Three graph
        ' columns give four data columns.
        Dim data(iLastValidRow, cols.GetUpperBound(0) + 1) As Double
        For r As Integer = 0 To iLastValidRow
            data(r, 0) = curRange.dValues(r)
            For c As Integer = 0 To cols.GetUpperBound(0)
                data(r, c + 1) = dCols(r, c)
            Next
        Next
        cGraph.data = data
    End Sub

    ''' <summary>
    ''' The report rows (the range's report items up to iLastValidRow) of calcStandColumns; a
    ''' column with no master column keeps the range value that SetupTableRep gives it.
    ''' </summary>
    Private Function calcReportTable(cSpAgHt() As clsSpeciesAgeHtData, curRange As modRangeNew.clsRange, iLastValidRow As Integer,
                                     cCols() As modOutput.clsOutputColumn, bUse As Func(Of clsSpeciesAgeHtData, Boolean), bStandWeight As Boolean) As Double(,)
        Dim data(,) As Double = Nothing
        SetupTableRep(data, curRange, cCols, iLastValidRow)
        Dim dCols(,) As Double = calcStandColumns(cSpAgHt, curRange, iLastValidRow, cCols, bUse, bStandWeight)
        ' Starting at -1 lets the first kept report item land in row 0, so kept items are packed
        ' with no gaps.
        Dim row As Integer = -1
        For idx As Integer = 0 To curRange.cReportItem.GetUpperBound(0)
            Dim r As Integer = curRange.cReportItem(idx).iIndex
            ' Report items past the last valid row are skipped. With item indexes 0, 5 and 10 and
            ' iLastValidRow 7, table rows 0 and 1 come from range rows 0 and 5.
            If r <= iLastValidRow Then
                row += 1
                For c As Integer = 0 To cCols.GetUpperBound(0)
                    If cCols(c).eAllColumn <> modDatabase.enumAllColumns.none Then data(row, c) = dCols(r, c)
                Next
            End If
        Next
        Return data
    End Function

    ''' <summary>
    ''' Each column for every range row, over the species bUse picks. As in calcStandFile, each
    ''' species is weighted by its share (with bStandWeight, times its treatment unit's share).
    ''' Columns proportional to area are summed; the others are the weighted mean of the species.
    ''' </summary>
    Private Function calcStandColumns(cSpAgHt() As clsSpeciesAgeHtData, curRange As modRangeNew.clsRange, iLastValidRow As Integer,
                                      cCols() As modOutput.clsOutputColumn, bUse As Func(Of clsSpeciesAgeHtData, Boolean), bStandWeight As Boolean) As Double(,)
        ' nRows is the range's upper bound, not its count, so arrays sized with it hold every
        ' range row.
        Dim nRows As Integer = curRange.dValues.GetUpperBound(0)
        Dim dOut(nRows, cCols.GetUpperBound(0)) As Double
        Dim dWeight(nRows) As Double
        For r As Integer = 0 To nRows
            For c As Integer = 0 To cCols.GetUpperBound(0)
                ' NaN marks rows that no chosen species reaches, so those cells stay NaN rather
                ' than 0.
                dOut(r, c) = Double.NaN
            Next
        Next
        If iLastValidRow < 0 Then Return dOut
        For c As Integer = 0 To cCols.GetUpperBound(0)
            If cCols(c).eAllColumn = modDatabase.enumAllColumns.none Then Continue For
            ' Weights are per column, so they are cleared before each column's species pass.
            Array.Clear(dWeight, 0, dWeight.Length)
            For Each sa As clsSpeciesAgeHtData In cSpAgHt
                If sa Is Nothing OrElse Not bUse(sa) Then Continue For
                Dim dTmp(nRows, 0) As Double
                For r As Integer = 0 To nRows
                    ' Rows that FillColumn2 leaves as NaN are skipped in the sum below and add no
                    ' weight.
                    dTmp(r, 0) = Double.NaN
                Next
                FillColumn2(dTmp, 0, cCols(c), sa, curRange, iLastValidRow)
                Dim dProp As Double = sa.cS.dCalcProportionFactor100
                If bStandWeight Then dProp *= sa.cTU.dCalcProportion100
                Select Case cCols(c).eSpec
                    Case modDatabase.enumColSpecies.ConiferOnly
                        ' A species that fails the column's conifer, deciduous or non-commercial
                        ' rule gets zero weight. Its values still turn a NaN cell into 0, but they
                        ' add nothing.
                        If sa.isDecid OrElse sa.isNonCommercial Then dProp = 0
                    Case modDatabase.enumColSpecies.DeciduousOnly
                        If Not sa.isDecid OrElse sa.isNonCommercial Then dProp = 0
                    Case modDatabase.enumColSpecies.NonCommercial
                        If Not sa.isNonCommercial Then dProp = 0
                End Select
                For r As Integer = 0 To iLastValidRow
                    If Not Double.IsNaN(dTmp(r, 0)) Then
                        ' The first species with a value for a row replaces the NaN with 0 before
                        ' adding.
                        If Double.IsNaN(dOut(r, c)) Then dOut(r, c) = 0
                        dOut(r, c) += dTmp(r, 0) * dProp
                        dWeight(r) += dProp
                    End If
                Next
            Next
            ' For mean columns, values 20 and 30 with weights 60 and 40 sum to 2400 and divide to
            ' 24. Area-proportional columns keep the 2400.
            If Not cAllColumns(cCols(c).eAllColumn).bProportionalToArea Then
                For r As Integer = 0 To iLastValidRow
                    ' With zero total weight the sum is left undivided, which avoids a division by
                    ' zero.
                    If dWeight(r) > 0 Then dOut(r, c) /= dWeight(r)
                Next
            End If
        Next
        Return dOut
    End Function

End Module
