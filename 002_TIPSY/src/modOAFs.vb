' Reads adjustment tables from a sectioned text file into clsOAF objects in the shared cOAFs
' array, turns each table into piecewise-linear curves, and multiplies them into rows of site
' data. LoadOAFs must run first, collecting each section's settings, filters and raw tab-separated
' rows; calcOAFs then parses those rows into positions, per-level values and slopes with the help
' of UpdateSlopes. ApplyOAF evaluates one curve for every site row, clamps the result and scales
' growth columns, while filterOAF decides whether an OAF matches a stand's attributes. Option
' Compare Text makes every = and Select Case string comparison here case-insensitive.
Option Compare Text

Module modOAFs
    Public Enum enumOAFtype
        volume
        mortality
    End Enum
    ''' <summary>
    ''' Selects which site-data column ApplyOAF reads as the curve's x value: Year, Total_Age or
    ''' Height.
    ''' </summary>
    Public Enum enumOAFapplyAt
        Year
        StandAge
        Height
    End Enum
    Public Enum enumOAFcalculation
        factor
        reduction
    End Enum
    ''' <summary>
    ''' Chooses the slope used past the last table position: flat keeps the last value, slope
    ''' continues the final segment's gradient, as set in UpdateSlopes.
    ''' </summary>
    Public Enum enumExtrapolate
        flat
        slope
    End Enum
    Friend Const tab As Char = ControlChars.Tab
    Friend Const nl As String = ControlChars.NewLine
    ''' <summary>
    ''' Shared list of loaded OAFs, starting empty; LoadOAFs appends to it and calcOAFs walks all of
    ''' it, so loading a file twice keeps both copies.
    ''' </summary>
    Friend cOAFs(-1) As clsOAF
    Public Class clsOAF
        ''' <summary>
        ''' When True, filterOAF rejects this OAF for every stand; LoadOAFs sets it False for each
        ''' new section.
        ''' </summary>
        Friend bExclude As Boolean = False
        Friend ilevel As Integer = 0

        ''' <summary>
        ''' Display text, e.g. code "X1" and name "Rot" give "X1 - Rot".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return sCode & " - " & sName
        End Function
        Friend sCode As String = ""
        Friend sName As String = ""
        ''' <summary>
        ''' Names from the levels setting; their count fixes how many value columns calcOAFs reads
        ''' per row, and no names means one level.
        ''' </summary>
        Friend sLevelName(-1) As String
        Friend eOAFType As enumOAFtype = enumOAFtype.mortality
        Friend eApplyAt As enumOAFapplyAt = enumOAFapplyAt.Year
        Friend eCalculation As enumOAFcalculation = enumOAFcalculation.factor
        Friend eExtrapolate As enumExtrapolate = enumExtrapolate.flat
        Friend dDivisor As Double = 1.0R
        Friend sField As String = ""
        Friend eStandField As enumStandFields = enumStandFields.none

        Friend cHelp As New clsHelp

        ''' <summary>
        ''' Raw table rows of the section, joined with newlines by LoadOAFs and parsed later by
        ''' calcOAFs.
        ''' </summary>
        Friend input As String = ""
        ''' <summary>
        ''' Curve points: dPos holds the x positions, dValues(level, point) the factor at each, and
        ''' dSlopes(level, point) the gradient from that point to the next, with the last slot used
        ''' beyond the table.
        ''' </summary>
        Friend dPos(-1) As Double
        Friend dValues(-1, -1) As Double
        Friend dSlopes(-1, -1) As Double
        ''' <summary>
        ''' hasF marks a table with "f" cells whose value is supplied at apply time; lastF is the
        ''' value currently written into those cells, and bF(level, point) flags which cells they
        ''' are.
        ''' </summary>
        Friend lastF As Double = 0.0R
        Friend hasF As Boolean = False
        Friend bF(-1, -1) As Boolean

        ' Filters
        Friend sFilterSpecies(-1) As String
        ''' <summary>
        ''' Stand filters; an empty array places no restriction on that attribute, as filterOAF
        ''' checks.
        ''' </summary>
        Friend sFilterVolumeCurve(-1) As String
        Friend sFilterHeightCurve(-1) As String
        Friend sFilterBEC(-1) As String
        Friend eFilterPNC(-1) As enumPNC
        Friend eFilterCstInt(-1) As enumCstInt

        ' Temp
        Friend tmpStatus As String
    End Class
    Public Class clsOAFsummary
        Private dYearAgeHt(2) As Double
        Private dOAF() As Double
    End Class

    ''' <summary>
    ''' Returns True only when the OAF is not excluded and every non-empty filter list contains the
    ''' stand's value; an empty list accepts any value. String filters compare ignoring case, so
    ''' "fd" matches "Fd", while the enum filters need the exact member.
    ''' </summary>
    Friend Function filterOAF(cOAF As clsOAF, ePNC As enumPNC, eCstInt As enumCstInt, sBEC As String, sSpecies As String,
        sVolumeCurve As String, sHeightCurve As String) As Boolean

        filterOAF = False
        If cOAF.bExclude Then Return False

        If cOAF.eFilterCstInt.GetUpperBound(0) > -1 Then
            Dim bFound As Boolean = False
            For Each eValue In cOAF.eFilterCstInt
                If eValue = eCstInt Then
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then Return False
        End If
        If cOAF.eFilterPNC.GetUpperBound(0) > -1 Then
            Dim bFound As Boolean = False
            For i As Integer = 0 To cOAF.eFilterPNC.GetUpperBound(0)
                If cOAF.eFilterPNC(i) = ePNC Then
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then Return False
        End If
        If cOAF.sFilterBEC.GetUpperBound(0) > -1 Then
            Dim bFound As Boolean = False
            For i As Integer = 0 To cOAF.sFilterBEC.GetUpperBound(0)
                If String.Compare(sBEC, cOAF.sFilterBEC(i), True) = 0 Then
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then Return False
        End If
        If cOAF.sFilterSpecies.GetUpperBound(0) > -1 Then
            Dim bFound As Boolean = False
            For i As Integer = 0 To cOAF.sFilterSpecies.GetUpperBound(0)
                If String.Compare(sSpecies, cOAF.sFilterSpecies(i), True) = 0 Then
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then Return False
        End If
        If cOAF.sFilterHeightCurve.GetUpperBound(0) > -1 Then
            Dim bFound As Boolean = False
            For i As Integer = 0 To cOAF.sFilterHeightCurve.GetUpperBound(0)
                If String.Compare(sHeightCurve, cOAF.sFilterHeightCurve(i), True) = 0 Then
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then Return False
        End If
        If cOAF.sFilterVolumeCurve.GetUpperBound(0) > -1 Then
            Dim bFound As Boolean = False
            For i As Integer = 0 To cOAF.sFilterVolumeCurve.GetUpperBound(0)
                If String.Compare(sVolumeCurve, cOAF.sFilterVolumeCurve(i), True) = 0 Then
                    bFound = True
                    Exit For
                End If
            Next
            If Not bFound Then Return False
        End If

        'sFilterSpecies,sFilterVolumeCurve,sFilterHeightCurve,sFilterBEC,eFilterPNC,eFilterCstInt
        Return True
    End Function

    ''' <summary>
    ''' Evaluates the curve at each site row's x value, stores the clamped factor in oafsData(row,
    ''' OAFid) and multiplies it into the site columns; level picks the row of dValues, and calcOAFs
    ''' must have filled dPos, dValues and dSlopes first.
    ''' </summary>
    Friend Sub ApplyOAF(ByRef siteData(,) As Double, ByRef oafsData(,) As Double, cOAF As clsOAF, OAFid As Integer, f As Double, Optional level As Integer = 0)
        ' 0 Year, 1 Period, 2 TotalAge, 3 AgeYTBH, 4 Height, 5 DBH, 6 gw, 7 gh, 8 greenup, 9 mortality, 10 volume
        Dim iIDX As Integer = 0
        ' Case Else covers only values outside the three enum members; the site data is then left
        ' untouched.
        Select Case cOAF.eApplyAt
            Case enumOAFapplyAt.Year
                iIDX = enumSiteColumns.Year
            Case enumOAFapplyAt.StandAge
                iIDX = enumSiteColumns.Total_Age
            Case enumOAFapplyAt.Height
                iIDX = enumSiteColumns.Height
            Case Else
                Exit Sub
        End Select
        ' Writes the caller's f into every flagged cell on all levels and rebuilds slopes only
        ' when f changed, so repeated calls with the same f reuse the curves. For example, f = 0.7
        ' turns a flagged point holding 1.0 into 0.7.
        If cOAF.hasF And cOAF.lastF <> f Then
            For i As Integer = 0 To cOAF.dValues.GetUpperBound(1)
                For j As Integer = 0 To cOAF.dValues.GetUpperBound(0)
                    If cOAF.bF(j, i) Then
                        cOAF.dValues(j, i) = f
                    End If
                Next
            Next
            UpdateSlopes(cOAF)
            cOAF.lastF = f
        End If

        ' pos is the left end of the current segment and only moves forward across rows, so rows
        ' are expected in ascending order of the chosen column.
        Dim pos As Integer = 0
        Dim x As Double
        Dim y As Double

        For i As Integer = 0 To siteData.GetUpperBound(0)
            x = siteData(i, iIDX)
            ' Advances until x lies at or before the segment's right end, or stops at the last
            ' point, so x beyond the table uses the last point and its slope.
            While pos < cOAF.dPos.GetUpperBound(0)
                If x <= cOAF.dPos(pos + 1) Then Exit While
                pos += 1
            End While
            ' Linear interpolation. With dPos {0, 20, 40}, values {1.0, 0.9, 0.8} and flat
            ' extrapolation, x = 30 lands on pos 1 giving 0.9 - 0.005 * 10 = 0.85; x = 60 lands on
            ' pos 2 giving 0.8, or 0.7 with slope extrapolation. An x below dPos(0) extrapolates
            ' backward along the first segment.
            y = cOAF.dValues(level, pos) + cOAF.dSlopes(level, pos) * (x - cOAF.dPos(pos))
            ' 20151202: tipsy will saturate at 150%
            If y > 1.5 Then y = 1.5
            ' Negative factors are floored at zero so the multiplied columns never change sign.
            If y < 0.0R Then y = 0.0R
            oafsData(i, OAFid) = y

            ' Mortality OAFs scale columns 9 and 10, the others scale 8 and 10, per the column
            ' list above.
            If cOAF.eOAFType = enumOAFtype.mortality Then
                siteData(i, 9) *= y
                siteData(i, 10) *= y
            Else
                siteData(i, 8) *= y
                siteData(i, 10) *= y

            End If
        Next

    End Sub

    ''' <summary>
    ''' Parses the OAF file, appending one clsOAF per bracketed header. A header must come before
    ''' any setting or table line, because cOAF is Nothing until the first one; a missing file only
    ''' logs an error message.
    ''' </summary>
    Friend Sub LoadOAFs(filename As String)
        Dim iMaxColumn As Integer = 0
        Dim cOAF As clsOAF = Nothing
        If IO.File.Exists(filename) Then
            For Each tmp In IO.File.ReadAllLines(filename)
                ' Lines are trimmed first, so indented comments and headers are still recognised.
                Dim line As String = tmp.Trim
                If line = "" Then Continue For
                If line.Chars(0) = "'"c Then Continue For
                If line.Chars(0) = "["c Then
                    cOAF = New clsOAF
                    ReDim Preserve cOAFs(cOAFs.GetUpperBound(0) + 1)
                    cOAFs(cOAFs.GetUpperBound(0)) = cOAF
                    ' A header "[X1, Root, rot]" gives code "X1" and name "Root, rot": everything
                    ' after the first comma is rejoined with ", ".
                    Dim tmp1 As String() =
                     line.Replace("[", "").Replace("]", "").Trim.Split(","c)
                    cOAF.sCode = tmp1(0).Trim
                    cOAF.sName = ""
                    If tmp1.GetUpperBound(0) > 0 Then
                        For i As Integer = 1 To tmp1.GetUpperBound(0)
                            If cOAF.sName <> "" Then
                                cOAF.sName &= ", "
                            End If
                            cOAF.sName &= tmp1(i).Trim
                        Next
                    End If

                    cOAF.bExclude = False
                    iMaxColumn = 0
                End If
                ' Any line containing = is a setting; only lines without = but with a tab become
                ' table rows.
                If line.Contains("=") Then
                    Dim idx As Integer = line.IndexOf("="c)
                    Dim name As String = line.Substring(0, idx).Trim
                    Dim value As String = line.Substring(idx + 1).Trim
                    Dim values As String() = value.Split({","c}, StringSplitOptions.RemoveEmptyEntries)


                    Select Case name
                        Case "Field"
                            cOAF.sField = value.Trim
                            ' Matched case-insensitively; any unrecognised field name maps to
                            ' none.
                            Select Case cOAF.sField
                                Case "oaf1"
                                    cOAF.eStandField = enumStandFields.OAF1
                                Case "oaf2"
                                    cOAF.eStandField = enumStandFields.OAF2
                                Case "arm"
                                    cOAF.eStandField = enumStandFields.OAFarm
                                Case "dsc"
                                    cOAF.eStandField = enumStandFields.OAFdsc
                                Case "dsg"
                                    cOAF.eStandField = enumStandFields.OAFdsg
                                Case Else
                                    cOAF.eStandField = enumStandFields.none
                            End Select
                        Case "TIPSYchm"
                            cOAF.cHelp.addHelp(enumHelp.TIPSYchm, value)
                        Case "Extrapolate"
                            ' Unrecognised values here and in the next three settings leave the
                            ' earlier or default choice in place.
                            Select Case value
                                Case "flat"
                                    cOAF.eExtrapolate = enumExtrapolate.flat
                                Case "slope"
                                    cOAF.eExtrapolate = enumExtrapolate.slope
                            End Select
                        Case "ApplyAt"
                            Select Case value
                                Case "Y", "YR", "Year"
                                    cOAF.eApplyAt = enumOAFapplyAt.Year
                                Case "A", "Age"
                                    cOAF.eApplyAt = enumOAFapplyAt.StandAge
                                Case "H", "Ht", "Height"
                                    cOAF.eApplyAt = enumOAFapplyAt.Height
                            End Select
                        Case "Type"
                            Select Case value
                                Case "M", "Mort", "Mortality"
                                    cOAF.eOAFType = enumOAFtype.mortality
                                Case "V", "Vol", "Volume"
                                    cOAF.eOAFType = enumOAFtype.volume
                            End Select
                        Case "Calculation"
                            Select Case value
                                Case "R", "Reduction"
                                    cOAF.eCalculation = enumOAFcalculation.reduction
                                Case "F", "Factor"
                                    cOAF.eCalculation = enumOAFcalculation.factor
                            End Select
                        Case "Divisor"
                            cOAF.dDivisor = 1.0R
                            Double.TryParse(value, cOAF.dDivisor)
                        Case "levels"
                            ' Replaces any earlier levels list; calcOAFs sizes dValues from this
                            ' count.
                            ReDim cOAF.sLevelName(values.GetUpperBound(0))
                            For i As Integer = 0 To values.GetUpperBound(0)
                                cOAF.sLevelName(i) = values(i)
                            Next
                        Case "Species"
                            cOAF.sFilterSpecies = values
                        Case "VolumeCurve"
                            cOAF.sFilterVolumeCurve = values
                        Case "HeightCurve"
                            cOAF.sFilterHeightCurve = values
                        Case "BEC"
                            cOAF.sFilterBEC = values
                        Case "CoastInterior"
                            ' Entries accumulate across repeated CoastInterior lines and unknown
                            ' codes are skipped; coast maps to _first and interior to _default.
                            For Each c In values
                                Select Case c
                                    Case "C", "Cst", "Coast"
                                        ReDim Preserve cOAF.eFilterCstInt(cOAF.eFilterCstInt.GetUpperBound(0) + 1)
                                        cOAF.eFilterCstInt(cOAF.eFilterCstInt.GetUpperBound(0)) = enumCstInt._first
                                    Case "I", "Int", "Interior"
                                        ReDim Preserve cOAF.eFilterCstInt(cOAF.eFilterCstInt.GetUpperBound(0) + 1)
                                        cOAF.eFilterCstInt(cOAF.eFilterCstInt.GetUpperBound(0)) = enumCstInt._default
                                End Select
                            Next
                        Case "PNC"
                            ' Planted maps to _default, natural and clumped to their own members;
                            ' entries accumulate across lines and unknown codes are skipped.
                            For Each c In values
                                Select Case c
                                    Case "P", "Planted"
                                        ReDim Preserve cOAF.eFilterPNC(cOAF.eFilterPNC.GetUpperBound(0) + 1)
                                        cOAF.eFilterPNC(cOAF.eFilterPNC.GetUpperBound(0)) = enumPNC._default
                                    Case "N", "Natural"
                                        ReDim Preserve cOAF.eFilterPNC(cOAF.eFilterPNC.GetUpperBound(0) + 1)
                                        cOAF.eFilterPNC(cOAF.eFilterPNC.GetUpperBound(0)) = enumPNC.Natural
                                    Case "C", "Clumped"
                                        ReDim Preserve cOAF.eFilterPNC(cOAF.eFilterPNC.GetUpperBound(0) + 1)
                                        cOAF.eFilterPNC(cOAF.eFilterPNC.GetUpperBound(0)) = enumPNC.Clumped
                                End Select
                            Next
                        Case Else
                            ' An unknown key shows its name in a message box, and loading
                            ' continues with the next line.
                            MessageBox.Show(name)
                    End Select
                ElseIf line.Contains(vbTab) Then
                    Dim tmp1 As String() = line.Split({ControlChars.Tab}, StringSplitOptions.None)
                    If tmp1.GetUpperBound(0) > iMaxColumn Then iMaxColumn = tmp1.GetUpperBound(0)
                    ' Rows are kept as raw text; numbers are parsed only in calcOAFs.
                    cOAF.input &= line & nl
                End If
            Next
            AddMsg("OAFs Loaded: " & filename, eMsgTyp.info)
        Else
            AddMsg("OAFS not found: " & filename, eMsgTyp.err)
        End If

    End Sub

    ''' <summary>
    ''' Turns each OAF's raw rows into curve arrays. The first column of a row is the position and
    ''' columns 1 to levels + 1 are the per-level values; a shorter row repeats the last value read
    ''' in it for later levels, so a row with position 10 and one value 0.9 gives 0.9 on all three
    ''' of three levels.
    ''' </summary>
    Friend Sub calcOAFs()
        For Each cOAF In cOAFs
            Dim imaxLevel As Integer = cOAF.sLevelName.GetUpperBound(0)
            If imaxLevel = -1 Then imaxLevel = 0
            ' Working arrays hold at most 101 points, indices 0 to 100, counting any inserted
            ' origin; they are trimmed to the real count afterwards.
            ReDim cOAF.dPos(100)
            ReDim cOAF.dValues(imaxLevel, 100)
            ReDim cOAF.bF(imaxLevel, 100)

            Dim iPos As Integer = -1
            For Each line In cOAF.input.Split({nl}, StringSplitOptions.RemoveEmptyEntries)
                Dim tmp As String() = line.Split(ControlChars.Tab)
                Dim pos As Double = 0.0R
                ' An unparsable position becomes 0.
                Double.TryParse(tmp(0), pos)
                ' If the first row is not at position 0, an origin at 0 with factor 1.0 on every
                ' level is inserted so the curve starts unadjusted; a first row at 10 thus yields
                ' points 0 and 10.
                If iPos = -1 AndAlso pos <> 0.0R Then
                    iPos = 0
                    cOAF.dPos(iPos) = 0.0R
                    For i As Integer = 0 To imaxLevel
                        cOAF.dValues(i, iPos) = 1.0R
                    Next
                End If
                iPos += 1
                cOAF.dPos(iPos) = pos
                Dim val As Double = 0.0R
                Dim bF As Boolean = False
                For i As Integer = 0 To imaxLevel
                    If tmp.GetUpperBound(0) > i Then
                        ' Under Option Compare Text "F" also counts; the cell is flagged and holds
                        ' 1.0 until ApplyOAF supplies another f.
                        If tmp(i + 1) = "f" Then
                            bF = True
                            val = 1.0R
                            cOAF.hasF = True
                            cOAF.lastF = 1.0R
                        Else
                            bF = False
                            Double.TryParse(tmp(i + 1), val)
                        End If
                    End If
                    cOAF.dValues(i, iPos) = val
                    cOAF.bF(i, iPos) = bF
                Next
            Next
            ' Shrinks the arrays to the used count; with no rows iPos stays -1 and they become
            ' empty.
            ReDim Preserve cOAF.dPos(iPos)
            ReDim Preserve cOAF.dValues(imaxLevel, iPos)
            ReDim Preserve cOAF.bF(imaxLevel, iPos)

            ReDim cOAF.dSlopes(imaxLevel, iPos)

            ' "f" cells hold 1.0 here, the lastF set above, so their slopes are built for it too.
            ' ApplyOAF rebuilds them when it receives an f different from lastF.
            UpdateSlopes(cOAF)
        Next
    End Sub

    ''' <summary>
    ''' Fills dSlopes(level, pos) with the gradient from point pos to pos + 1; a segment whose
    ''' position does not increase keeps its slope unchanged, zero after the ReDim in calcOAFs. The
    ''' last slot holds the slope used past the table. For example, points 0 and 20 with values 1.0
    ''' and 0.8 give -0.01, and the last slot gets -0.01 with slope extrapolation or 0 with flat.
    ''' </summary>
    Private Sub UpdateSlopes(cOAF As clsOAF)
        ' dValues(level, pos)
        ' dValues(level, pos + 1)
        For pos As Integer = 0 To cOAF.dSlopes.GetUpperBound(1) - 1
            Dim deltaPos As Double = cOAF.dPos(pos + 1) - cOAF.dPos(pos)
            If deltaPos > 0.0R Then
                For level As Integer = 0 To cOAF.dSlopes.GetUpperBound(0)
                    Dim deltaValue As Double = cOAF.dValues(level, pos + 1) - cOAF.dValues(level, pos)
                    cOAF.dSlopes(level, pos) = deltaValue / deltaPos
                Next
            End If
        Next
        ' With a single point there is no segment to copy, and its slope stays zero, so the curve
        ' is flat.
        If cOAF.dSlopes.GetUpperBound(1) > 0 Then
            If cOAF.eExtrapolate = enumExtrapolate.slope Then
                For level As Integer = 0 To cOAF.dSlopes.GetUpperBound(0)
                    cOAF.dSlopes(level, cOAF.dSlopes.GetUpperBound(1)) = cOAF.dSlopes(level, cOAF.dSlopes.GetUpperBound(1) - 1)
                Next
            Else
                For level As Integer = 0 To cOAF.dSlopes.GetUpperBound(0)
                    cOAF.dSlopes(level, cOAF.dSlopes.GetUpperBound(1)) = 0.0R
                Next
            End If
        End If
    End Sub

End Module
