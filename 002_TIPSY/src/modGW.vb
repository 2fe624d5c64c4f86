' Applies a GW height gain to one species' yield rows, and loads per-species default gains and
' ages from a tab-separated file. LoadGW fills cDefaultGW and links each site species in
' modSINDEXbtc to its matching entry. ApplyGW reads that link through the species' site-index
' record whenever the gain or ages are given as -1. ApplyGW rescales one column of dataAll in
' place and writes the rotation-age height and an estimated site index back to the species.
Option Compare Text
Option Strict On
Module modGW

    ''' <summary>
    ''' These are the intercept and slope of 1.02 + 0.308·ln(selection age / age), the factor that
    ''' scales the gain with age.
    ''' </summary>
    Private Const GW_Coef1 As Double = 1.02
    Private Const GW_Coef2 As Double = 0.308

    Friend cHelp_GW As New modHelp.clsHelp
    Friend cDefaultGW() As clsDefaultGW = {}
    Friend sSource_GW As String = ""
    Friend sFilename_GW As String = ""

    Friend Sub ApplyGW(ByRef dataAll(,) As Double, ByRef cS As modStand.clsSpecies)

        ' Both results are zeroed first, so a species that gets no gain keeps no earlier result.
        cS.dGW_GWHeightAtRotationAge = 0
        cS.dGW_EstSiteIndex = 0

        ' Only the default PNC case gets a gain; any other case leaves the zeroed results and
        ' dataAll unchanged.
        If cS.cTU.ePNC = modTIPSY.enumPNC._default Then
            Dim GWgain As Double = 0
            ' A value of -2 takes the global GWdefault setting, while -1 is resolved below from
            ' the loaded species default.
            If cS.dGWgainAmt = -2 Then
                GWgain = modSettings.cSettingItems(modSettings.enumSettings.GWdefault).dVal
            Else
                GWgain = cS.dGWgainAmt
            End If
            If GWgain <> 0 Then
                Dim cS_SIbtc As modSINDEXbtc.clsSiteSpecies = cS.cUserSINDEX
                If cS.cSpecVRI IsNot Nothing AndAlso cS_SIbtc Is Nothing Then
                    cS_SIbtc = cS.cSpecVRI.cSINDEX(cS.cTU.cStand.eCalcCstInt)
                End If
                ' Without a site-index record the gain drops to 0 here, before the -1 lookup below
                ' would dereference the record.
                If cS_SIbtc Is Nothing Then GWgain = 0
                If GWgain = -1 Then
                    If cS_SIbtc.cDefaultGW Is Nothing Then
                        GWgain = 0
                    Else
                        GWgain = cS_SIbtc.cDefaultGW.dGWgain
                    End If
                End If
                If GWgain <> 0 Then
                    Dim GW_SelectionAge As Double = cS.dGWselectionAge
                    ' The ages share the -1 sentinel, which means the species' loaded default or,
                    ' when there is none, the global setting.
                    If GW_SelectionAge = -1 Then
                        If cS_SIbtc.cDefaultGW Is Nothing Then
                            GW_SelectionAge = modSettings.cSettingItems(modSettings.enumSettings.GWselectage).iVal
                        Else
                            GW_SelectionAge = cS_SIbtc.cDefaultGW.dGWselectionAge
                        End If
                    End If
                    Dim GW_RotationAge As Double = cS.dGWrotationAge
                    If GW_RotationAge = -1 Then
                        If cS_SIbtc.cDefaultGW Is Nothing Then
                            GW_RotationAge = modSettings.cSettingItems(modSettings.enumSettings.GWrotationage).iVal
                        Else
                            GW_RotationAge = cS_SIbtc.cDefaultGW.dGWrotationAge
                        End If
                    End If

                    If GWgain > 0 Then

                        'calculate relative gain over preGW ageheight at GW Rotation Age
                        Dim Divisor As Double = GW_Coef1 + GW_Coef2 * Math.Log(GW_SelectionAge / GW_RotationAge)
                        ' Half the stated gain is applied. Dividend repeats Divisor's ratio, so
                        ' GWbasegain equals specgain: a 10% gain makes the rotation-age height
                        ' 1.05 times the pre-GW height.
                        Dim specgain As Double = GWgain / 2
                        Dim Dividend As Double = GW_Coef1 + GW_Coef2 * Math.Log(GW_SelectionAge / GW_RotationAge)
                        Dim GWbasegain As Double = specgain * (Dividend / Divisor)
                        cS.dGW_GWHeightAtRotationAge = cS.dGW_PreGWHeightAtRotationAge * (1 + GWbasegain / 100)

                        Dim d_time As Double = cS.dCalcStockAge
                        ' The site index is solved for the gained height at rotation age plus
                        ' stock age, taken as a total age.
                        cS.dGW_EstSiteIndex = modSINDEX.calcSite(cS_SIbtc.cPlantCurve.iCurveIdx, cS.dGW_GWHeightAtRotationAge, GW_RotationAge + d_time, modSINDEX.eAgeType.Total, modSINDEX.eEstimate.Iterate)
                        ' Column 3 gives the row's age and column 5 is scaled; rows that are NaN,
                        ' zero or negative in either are skipped. With selection age 12 and
                        ' rotation age 60, Divisor ≈ 0.524. At age 30 the dividend ≈ 0.738, so a
                        ' 10% gain becomes about 7.04%, which is also written to column 6. At age
                        ' 60 it is 5%.
                        For i = 0 To dataAll.GetUpperBound(0)
                            If Not Double.IsNaN(dataAll(i, 3)) Then
                                If dataAll(i, 5) > 0 And dataAll(i, 3) > 0 Then
                                    Dim dPreGWDividend As Double = GW_Coef1 + GW_Coef2 * Math.Log(GW_SelectionAge / dataAll(i, 3))
                                    Dim dPreGWGain As Double = specgain * (dPreGWDividend / Divisor)
                                    dataAll(i, 5) = dataAll(i, 5) * (1 + dPreGWGain / 100)
                                    dataAll(i, 6) = dPreGWGain
                                End If
                            End If
                        Next

                    End If

                End If

            End If

        End If


    End Sub

    ''' <summary>
    ''' Clears the loaded defaults and source text so a reload replaces them, while help entries
    ''' keep being appended to cHelp_GW. Blank lines and lines starting with ' or # are skipped, and
    ''' ! lines build the source text. Other lines need four tab columns: code, gain, selection age
    ''' and rotation age.
    ''' </summary>
    Friend Sub LoadGW(filename As String)

        sFilename_GW = filename
        cDefaultGW = {}
        sSource_GW = ""

        If IO.File.Exists(filename) Then
            Dim fileLines() As String = IO.File.ReadAllLines(filename)
            For i = 0 To fileLines.GetUpperBound(0)
                Dim s As String = fileLines(i).Trim
                If s <> "" AndAlso s(0) <> "'"c Then
                    If s(0) = "!"c Then
                        If sSource_GW <> "" Then sSource_GW += vbCrLf
                        sSource_GW += s.Substring(1)
                    ElseIf s(0) = "$"c Then
                        ' Only the text between the first and second = is registered as the help
                        ' value.
                        If s.StartsWith("$TIPSYchm") Then
                            Dim chmStr() As String = s.Split("="c)
                            If chmStr.GetUpperBound(0) > 0 Then
                                cHelp_GW.addHelp(modHelp.enumHelp.TIPSYchm, chmStr(1))
                            End If
                        End If
                    ElseIf s(0) <> "#"c Then
                        Dim t() As String = s.Split(CChar(vbTab))
                        If t.GetUpperBound(0) >= 3 Then
                            Dim GW As New clsDefaultGW
                            GW.sCode = t(0).Trim
                            ' TryParse writes 0 on failure, so an unparsable column replaces the
                            ' class default of 12 or 60 with 0.
                            Double.TryParse(t(1).Trim, GW.dGWgain)
                            Double.TryParse(t(2).Trim, GW.dGWselectionAge)
                            Double.TryParse(t(3).Trim, GW.dGWrotationAge)
                            ReDim Preserve cDefaultGW(cDefaultGW.GetUpperBound(0) + 1)
                            cDefaultGW(cDefaultGW.GetUpperBound(0)) = GW
                        End If
                    End If
                End If
            Next


            ' Each site species gets the first default whose code matches ignoring case, or
            ' Nothing; this relinking happens only when the file exists.
            For i = 0 To modSINDEXbtc.cSiteSpecies.GetUpperBound(0)
                modSINDEXbtc.cSiteSpecies(i).cDefaultGW = Nothing
                For j = 0 To cDefaultGW.GetUpperBound(0)
                    If String.Compare(modSINDEXbtc.cSiteSpecies(i).sCode, cDefaultGW(j).sCode, True) = 0 Then
                        modSINDEXbtc.cSiteSpecies(i).cDefaultGW = cDefaultGW(j)
                        Exit For
                    End If
                Next
            Next

            modMsg.AddMsg("GW Loaded: " & filename, modMsg.eMsgTyp.info)
        Else
            modMsg.AddMsg("GW Not Found: " & filename, modMsg.eMsgTyp.err)
        End If

    End Sub

    Public Class clsDefaultGW
        Friend sCode As String = ""
        Friend dGWgain As Double = 0
        Friend dGWselectionAge As Double = 12
        Friend dGWrotationAge As Double = 60

        Public Overrides Function ToString() As String
            ' For example, code AB with gain 10 and ages 12 and 60 gives "AB 10% 12 60", with each
            ' value rounded to a whole number.
            Return sCode & " " & dGWgain.ToString("0") & "% " & dGWselectionAge.ToString("0") & " " & dGWrotationAge.ToString("0")
        End Function


    End Class


End Module
