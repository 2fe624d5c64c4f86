' Validates one imported row of TSR stand data and adds each problem it finds to the stand's error
' list instead of stopping. A first pass walks the import template's processed columns and sorts
' their text by variable ID into per-layer, per-species arrays and a site index table. Every later
' check reads only those arrays. The checks cover planted percent, each layer's species codes,
' site indexes, densities and genetic worth, and finally the natural layer's reference age and
' stems.
Option Strict On
Option Explicit On
Option Compare Text

Module modTSR

    ''' <summary>
    ''' swords holds the row's fields in the same order as curImport.cTemplate.cColumns, so column
    ''' idx reads swords(idx). Every error goes to cStnd.err as TSRerror, and the caller gets no
    ''' status back.
    ''' </summary>
    Friend Sub TSRprecheck(ByVal swords() As String, ByVal cStnd As modStand.clsStand)

        Dim sPlanted(1, 5) As String 'first index is the planted/natural layer, second index is the TSR species 1 to 6
        Dim sPct(1, 5) As String
        Dim sGeneticWorth(1, 5) As String
        Dim sAge(1) As String
        Dim sSpha(1) As String
        ' There are twenty-two slots, one for each variable ID from 26 to 47 (slot = ID minus 26),
        ' and they hold site index text. GeteSI gives the slot for a species code.
        Dim siSIsourceV2input(21) As String
        Dim SImin As Double = 10.0
        Dim SImax As Double = 60.0
        Dim GeneticWorthMin As Double
        ' This stays NaN when the planted percent is blank or not numeric, and in that case every
        ' species and backgrow check below is skipped.
        Dim vri_planted As Double = Double.NaN
        Dim TSRsp6 As Integer

        ' A setting of 0 keeps the default minimum of 10. Any other value replaces it, so a
        ' setting of 5 accepts site indexes from 5 to 60.
        If Not cSettingItems(enumSettings.OverrideMinimumSiteIndex).iVal = 0 Then
            SImin = cSettingItems(enumSettings.OverrideMinimumSiteIndex).iVal  'include displaying settings SImin
        End If
        GeneticWorthMin = cSettingItems(enumSettings.GenWorthtGainMin).iVal  'include displaying settings min GeneticWorth
        Dim GeneticWorthMax As Double = cSettingItems(enumSettings.GenWorthtGainMax).iVal

        'prep the string db
        For idx = 0 To curImport.cTemplate.cColumns.GetUpperBound(0)
            With curImport.cTemplate.cColumns(idx)
                If .bProcess AndAlso Not .cVarItem Is Nothing Then
                    Select Case .cVarItem.iEnumID
                        Case 1 'TSR_planted
                            If swords(idx) = "" Then
                                cStnd.err.Add("planted percent NULL", "planted percent NULL", enumErrorType.TSRerror, cStnd, 0)
                            Else
                                If Double.TryParse(swords(idx), vri_planted) Then
                                    If vri_planted < 0 Or vri_planted > 100 Then
                                        cStnd.err.Add("planted percent out of range", "The planted percent is set to '" & swords(idx) & "', it must be in the range of 0 to 100.", enumErrorType.TSRerror, cStnd, 0)
                                    End If
                                Else
                                    cStnd.err.Add("planted percent must be numeric", "The planted percent is set to '" & swords(idx) & "', it must be in the range of 0 to 100.", enumErrorType.TSRerror, cStnd, 0)
                                End If
                            End If
                        Case 0   'TSR_species_code_x
                            ' iTUid and iSPid are 1-based, so layer 1, species 3 lands in
                            ' sPlanted(0, 2).
                            sPlanted(.cVarItem.iTUid - 1, .cVarItem.iSPid - 1) = swords(idx)
                        Case 2 'TSR_species_pct_x
                            sPct(.cVarItem.iTUid - 1, .cVarItem.iSPid - 1) = swords(idx)
                        Case 7 'TSR_genetic_worth
                            sGeneticWorth(.cVarItem.iTUid - 1, .cVarItem.iSPid - 1) = swords(idx)
                        Case 26 To 47
                            siSIsourceV2input(.cVarItem.iEnumID - 26) = swords(idx)
                        Case 9 'TSR_CC_age
                            sAge(.cVarItem.iTUid - 1) = swords(idx)
                        Case 10 ' TSR_CC_spha
                            sSpha(.cVarItem.iTUid - 1) = swords(idx)
                    End Select
                End If
            End With
        Next

        'species check
        Dim sTU(1) As String
        sTU(0) = "Planted"
        sTU(1) = "Natural"

        If Not Double.IsNaN(vri_planted) Then
            For TU As Integer = 0 To 1 'stratum
                ' A layer that makes up none of the stand is not checked: 0% planted skips the
                ' planted layer and 100% planted skips the natural one. Any value in between
                ' checks both layers.
                If TU = 0 AndAlso vri_planted = 0 Then Continue For
                If TU = 1 AndAlso vri_planted = 100 Then Continue For

                Dim numSp As Integer = 0
                'check species
                For TSRsp6 = 0 To 5
                    Dim speciesNothing As Boolean = sPlanted(TU, TSRsp6) Is Nothing OrElse sPlanted(TU, TSRsp6) = ""
                    ' Density counts as missing when it is blank, or when it is numeric text that
                    ' CInt turns into 0.
                    Dim spaNothing As Boolean = sPct(TU, TSRsp6) Is Nothing OrElse sPct(TU, TSRsp6) = "" _
                    OrElse (IsNumeric(sPct(TU, TSRsp6)) AndAlso CInt(sPct(TU, TSRsp6)) = 0)

                    Dim sispKeep As Integer = -1
                    If Not speciesNothing Then
                        Dim ss As clsSpeciesVRI = GetSpeciesVRI(sPlanted(TU, TSRsp6))
                        ' A result of -1 means the code has no site index slot. That is reported
                        ' below only when the species code itself is recognised.
                        sispKeep = CInt(GeteSI(sPlanted(TU, TSRsp6)))
                        Dim SI As Double = Double.NaN

                        If ss Is Nothing Then
                            cStnd.err.Add("Unrecognized Species Code", "The " & sTU(TU) & " species #" & (TSRsp6 + 1).ToString("0") & " code '" & sPlanted(TU, TSRsp6) & "' doesn't link to a Species!", enumErrorType.TSRerror, cStnd, 0)

                        Else
                            ' numSp counts only codes that resolve to a species, so a layer whose
                            ' codes are all unrecognised also gets the no species error.
                            numSp += 1
                            If sispKeep = -1 Then
                                cStnd.err.Add("No Provincial Site Productivity", "The " & sTU(TU) & " species #" & (TSRsp6 + 1).ToString("0") & " code '" & sPlanted(TU, TSRsp6) & "' doesn't link to a Provincial Site Productivity site index!", enumErrorType.TSRerror, cStnd, 0)
                            ElseIf Double.TryParse(siSIsourceV2input(sispKeep), SI) Then
                                ' Both limits are inclusive: with the defaults, 10 and 60 pass and
                                ' 60.5 fails.
                                If SI < SImin OrElse SI > SImax Then
                                    cStnd.err.Add("Site index out of range", "The site index for species '" & sPlanted(TU, TSRsp6) & "' is set to '" & siSIsourceV2input(sispKeep) & "', it must be a value between " & SImin.ToString("0") & " and " & SImax.ToString("0") & ".", enumErrorType.TSRerror, cStnd, 0)
                                End If
                            Else
                                cStnd.err.Add("Site index invalid", "The site index for species '" & sPlanted(TU, TSRsp6) & "' is set to '" & siSIsourceV2input(sispKeep) & "', it must be a value between " & SImin.ToString("0") & " and " & SImax.ToString("0") & ".", enumErrorType.TSRerror, cStnd, 0)
                            End If

                        End If
                    End If

                    ' A code and a density must come together. A slot with both blank is simply
                    ' unused.
                    If Not speciesNothing And spaNothing Then
                        'If they put in a species they should put in some trees, and vise versa
                        cStnd.err.Add(sTU(TU) & " species density missing", sTU(TU) & " density missing for species #" & (TSRsp6 + 1).ToString("0") & " ('" & sPlanted(TU, TSRsp6) & "')", enumErrorType.TSRerror, cStnd, 0)
                    ElseIf speciesNothing And Not spaNothing Then
                        cStnd.err.Add(sTU(TU) & " species code missing", sTU(TU) & " species code missing for species #" & (TSRsp6 + 1).ToString("0"), enumErrorType.TSRerror, cStnd, 0)
                    End If

                    If Not sGeneticWorth(TU, TSRsp6) Is Nothing OrElse Not sGeneticWorth(TU, TSRsp6) = "" Then
                        Dim GW As Double = Double.NaN
                        ' Only the lower limit from settings is checked here. Text that does not
                        ' parse produces no error.
                        If Double.TryParse(sGeneticWorth(TU, TSRsp6), GW) Then
                            'contains a valid number
                            If GW < GeneticWorthMin Then
                                cStnd.err.Add("Genetic Worth out of range", "The genetic worth for species '" & sPlanted(TU, TSRsp6) & "' is set to '" & sGeneticWorth(TU, TSRsp6) & "', it must be a value greater than " & GeneticWorthMin.ToString("0") & ".", enumErrorType.TSRerror, cStnd, 0)
                            End If
                        End If
                    End If
                Next

                If numSp = 0 Then
                    cStnd.err.Add(sTU(TU) & " has no Species", sTU(TU) & " was specified but no species have been entered.", enumErrorType.TSRerror, cStnd, 0)
                End If
            Next

            Dim Age As Double = 0
            Dim sph As Double = 0

            ' Only the natural layer's (index 1) reference values are read. Blank or unparseable
            ' text leaves the value at 0, because TryParse writes 0 on failure, so stems of "abc"
            ' act as none given.
            If Not sSpha(1) = "" Then Double.TryParse(sSpha(1), sph)
            If Not sAge(1) = "" Then Double.TryParse(sAge(1), Age)

            ' In a fully planted stand, any positive natural reference value is an error.
            ' Otherwise stems and age must be both positive or both zero; for example, 800 stems
            ' with a blank age raises the missing age error.
            If vri_planted = 100 Then
                If (sph > 0) OrElse (Age > 0) Then
                    cStnd.err.Add("backgrow - error planted percent 100%", "The stand is 100% planted, error 'Natural' reference stems of '" & sSpha(1) & "' at an age of '" & sAge(1) & "' was specified.", enumErrorType.TSRerror, cStnd, 0)
                    Exit Sub
                End If

            Else
                If (sph > 0) AndAlso (Age = 0) Then
                    cStnd.err.Add("backgrow - error NULL vri_ref_age", "A reference stems of '" & sSpha(1) & "' is set but the age of '" & sAge(1) & "' imports as 0.", enumErrorType.TSRerror, cStnd, 0)
                End If
                If (sph = 0) AndAlso (Age > 0) Then
                    cStnd.err.Add("backgrow - error NULL vri_ref_sph", "A reference age of '" & sAge(1) & "' is set but the stems/ha are set to '" & sSpha(1) & "' which imports as 0.", enumErrorType.TSRerror, cStnd, 0)
                End If
            End If
        End If

    End Sub

End Module
