Option Compare Text
Module modRepression
    ' In TIPSYBar, the equation table for the Coast and FDC was named, txplitmp... Coast yield tables
    Const iMinRepressionDensity As Integer = 13825
    ' From TIPSY774 HS2_ME.BAS (FM1_124_CALCSI) (see call to ReduceIfCoastPliRepressed)
    ' Si reduction is based on the greater of the BC reduction and reduction based on initial hd
    ' Units of m using imperial units to calculate.
    Friend Sub ApplyRepressionToSI(cS As modStand.clsSpecies, SpeciesCode As String)
        ' Reset first so a stand that fails any check below keeps its unadjusted site index and no
        ' repression flag.
        cS.bCalcRepression = False : cS.dAdjustedSiteIndex = cS.dCalcSiteIndex
        If (cS.dCalcProportionFactor100 <> 1) Then Exit Sub
        If (cS.cTU.ePNC <> modTIPSY.enumPNC.Natural) Then Exit Sub
        If SpeciesCode.Trim.ToLower <> "pli" Then Exit Sub
        If cS.dCalcStemsHa <= iMinRepressionDensity Then Exit Sub ' no reduction.
        Dim RedBasedOnHD As Double = CalcRelativeSI(cS.dCalcStemsHa)
        cS.bCalcRepression = True
        ' Rounds half up to two decimals, e.g. SI 20 at 40000 stems/ha gives 19.16.
        cS.dAdjustedSiteIndex = Math.Floor(cS.dCalcSiteIndex * RedBasedOnHD * 100 + 0.5) / 100
    End Sub
    Private Function CalcRelativeSI(ByVal density As Double) As Double
        ' Density based SI reduction from 126 of TIPSY778 [Entry: 'FM1_124_CALCSI.BAS']
        Dim tLnStem As Double = 100 / Math.Sqrt(density)
        ' 0.8505 is 100/Sqrt(13825), so the curve only applies above the density threshold and
        ' reaches about 1.0 there. At 40000 stems/ha, tLnStem = 0.5 and the factor is about 0.958.
        If (tLnStem < 0.8505) Then
            CalcRelativeSI = 0.7522 + 0.5827 * tLnStem - 0.3425 * tLnStem * tLnStem
        Else
            CalcRelativeSI = 1
        End If
    End Function

End Module
