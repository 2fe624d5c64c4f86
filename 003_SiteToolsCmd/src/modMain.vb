Option Compare Text
Option Explicit On
Module modMain

    Const AppName As String = "SiteToolsCmd"

    Const eRgn As modSINDEX.eRegen = modSINDEX.eRegen.Natural
    Const eAgeType As modSINDEX.eAgeType = modSINDEX.eAgeType.Total

    Enum eLocation
        Coast
        Interior
        Both
    End Enum


    Enum eMsgTyp
        info
        warn
        err
    End Enum

    ''' <summary>
    ''' Appends the text and a trailing space to err, whatever MsgTyp is. Text added while a row is
    ''' being processed is written into that row's error cell.
    ''' </summary>
    Sub AddMsg(ByVal MsgText As String, MsgTyp As eMsgTyp)
        err &= MsgText & " "
    End Sub
    ''' <summary>
    ''' Error text for the row being processed, shared by all three processors. A non-empty value
    ''' both suppresses later calculations in the row and triggers the ",ERROR," cells.
    ''' </summary>
    Dim err As String = ""

    Enum eMode
        none
        CONV
        LIDAR
        AGE
    End Enum

    Friend CommonSpecies() As String

    Friend Const tab As Char = ControlChars.Tab
    Friend Const nl As String = ControlChars.NewLine

    Sub Main()
        Dim sFileInput As String = ""
        Dim sFileOutput As String = ""
        Dim sMode As String = ""

        Dim mode As eMode = eMode.none

        ' Exactly three arguments are accepted, in the order mode, input path, output path.
        If My.Application.CommandLineArgs.Count = 3 Then
            sMode = My.Application.CommandLineArgs(0)
            sFileInput = My.Application.CommandLineArgs(1)
            sFileOutput = My.Application.CommandLineArgs(2)
        Else
            ShowUsage()
            Console.WriteLine()
            Console.WriteLine("ERROR: " & My.Application.CommandLineArgs.Count.ToString("0") & " command line arguments, expecting 3")
            ' ReadKey keeps the console open so the message can be read before exit; input from a script has no key to wait for.
            If Not Console.IsInputRedirected Then Console.ReadKey()
            End
        End If
        ' The mode is trimmed and upper-cased, so "lidar " selects LIDAR.
        Select Case sMode.Trim.ToUpper
            Case "AGE" : mode = eMode.AGE
            Case "LIDAR" : mode = eMode.LIDAR
            Case "CONV" : mode = eMode.CONV
            Case Else
                ShowUsage()
                Console.WriteLine("ERROR: The first argument must be either LIDAR, CONV, or AGE, didn't recognize: " & sMode)
                If Not Console.IsInputRedirected Then Console.ReadKey()
                Exit Sub
        End Select

        'Make sure input file exists
        If IO.File.Exists(sFileInput) = False Then
            Console.WriteLine("Input file not found: " & sFileInput)
            If Not Console.IsInputRedirected Then Console.ReadKey()
            Exit Sub
        End If
        ' An existing output file is never overwritten; the run stops before any work is done.
        If IO.File.Exists(sFileOutput) = True Then
            Console.WriteLine("Ouput file already exists: " & sFileOutput)
            If Not Console.IsInputRedirected Then Console.ReadKey()
            Exit Sub
        End If
        ' The species table is filled once, before dispatch, because every processor scans
        ' cAllSpecies for each row.
        modSINDEXspecies.GetSpecies()
        modSINDEXspecies.LoadAllSpeciesSIndex()
        Console.WriteLine("Species Loaded: " & modSINDEXspecies.cAllSpecies.GetLength(0).ToString)
        Select Case mode
            Case eMode.CONV : ProcessFileCONV(sFileInput, sFileOutput)
            Case eMode.LIDAR : ProcessFileLIDAR(sFileInput, sFileOutput)
            Case eMode.AGE : ProcessFileAGE(sFileInput, sFileOutput)
        End Select
    End Sub

    Private Sub ProcessFileLIDAR(ByVal sFileInput As String, ByVal sFileOutput As String)
        Dim sLines() As String = IO.File.ReadAllLines(sFileInput)
        Dim sFlds() As String
        Dim sSp As String
        Dim eLoc As eLocation
        Dim pSp As modSINDEXspecies.clsAllSpecies
        Dim age, ht, htNew, SI, tAgeNew As Double

        Console.WriteLine("file contains: " & sLines.GetLength(0).ToString)
        sLines(0) &= ",SI"
        sLines(0) &= ",AgeNew"
        sLines(0) &= ",Err"
        sLines(0) &= ",ErrMsg"

        ' eLoc is declared outside the loop, so each row starts with the location left by the
        ' previous row. Only the first row starts from Coast.
        eLoc = eLocation.Coast

        For i As Integer = 1 To sLines.GetUpperBound(0)
            sFlds = SplitCSV(sLines(i))
            ' A row needs at least six fields (indices 0 to 5). Shorter rows, including blank
            ' lines, are copied out unchanged.
            If sFlds.GetUpperBound(0) >= 5 Then

                ' A failed TryParse leaves the value at 0 and records the bad text in err. The row
                ' continues, so other problems are also listed.
                If Not Double.TryParse(sFlds(3), age) Then err &= "Age=" & sFlds(3)
                If Not Double.TryParse(sFlds(4), ht) Then err &= "Ht=" & sFlds(4)
                If Not Double.TryParse(sFlds(5), htNew) Then err &= "HtNew=" & sFlds(5)

                ' Field 1 selects the curve set. Abbreviations are matched after trimming and
                ' lower-casing, so "CST" and "Coastal" both give Coast.
                Select Case sFlds(1).Trim.ToLower
                    Case "c", "cs", "cst", "coast", "coastal" : eLoc = eLocation.Coast
                    Case "i", "int", "interior" : eLoc = eLocation.Interior
                    Case Else : err &= "IntCst=" & sFlds(1)
                End Select

                pSp = Nothing
                sSp = sFlds(2).Trim
                ' Linear search for the first species whose code equals field 2, ignoring case.
                ' pSp stays Nothing if no code matches.
                For x As Integer = 0 To modSINDEXspecies.cAllSpecies.GetUpperBound(0)
                    If String.Compare(modSINDEXspecies.cAllSpecies(x).code, sSp, True) = 0 Then
                        pSp = modSINDEXspecies.cAllSpecies(x)
                        Exit For
                    End If
                Next
                If pSp Is Nothing Then
                    err &= "SP=" & sSp
                End If

                ' NegativeInfinity marks "not calculated", so Output leaves those cells empty.
                SI = Double.NegativeInfinity
                tAgeNew = Double.NegativeInfinity
                Dim tY2BH As Double
                If pSp IsNot Nothing Then
                    ' Site index comes from the row's total age and height on the curve for the
                    ' chosen species and location. The new age is then solved for HtNew on the
                    ' same curve, using that site index and its years to breast height.
                    SI = modSINDEX.calcSite(pSp.cSpecCurve(0, eLoc).cCurv.cidx, ht, age, modSINDEX.eAgeType.Total, modSINDEX.eEstimate.Iterate)
                    tY2BH = modSINDEX.calcY2BH(pSp.cSpecCurve(0, eLoc).cCurv.cidx, SI)
                    ' SI is still written for a row with errors, but the new age is only projected
                    ' when nothing at all went wrong.
                    If err = "" Then
                        tAgeNew = modSINDEX.calcAge(pSp.cSpecCurve(0, eLoc).cCurv.cidx, SI, htNew, tY2BH, modSINDEX.eAgeType.Total, False, False)
                    End If
                End If

                sLines(i) &= "," & Output(SI, "0.00")
                sLines(i) &= "," & Output(tAgeNew, "0.00")
                If err <> "" Then sLines(i) &= ",ERROR," & err
            End If
            err = ""
        Next
        IO.File.WriteAllLines(sFileOutput, sLines)


        Exit Sub

    End Sub
    Private Sub ProcessFileCONV(ByVal sFileInput As String, ByVal sFileOutput As String)
        Dim sLines() As String = IO.File.ReadAllLines(sFileInput)
        Dim sFlds() As String
        Dim sSp As String
        Dim eLoc As eLocation
        Dim pSp1, pSp2 As modSINDEXspecies.clsAllSpecies
        Dim Age1, Age2, Ht1, Ht2, SI1, SI2, y2bh2 As Double

        Console.WriteLine("file contains: " & sLines.GetLength(0).ToString)
        ' Adds header names for SI1, SI2, HT2, Err and ErrMsg, in the order the row cells are
        ' appended.
        sLines(0) &= ",SI1"
        sLines(0) &= ",SI2"
        sLines(0) &= ",HT2"
        sLines(0) &= ",Err"
        sLines(0) &= ",ErrMsg"

        eLoc = eLocation.Coast

        For i As Integer = 1 To sLines.GetUpperBound(0)
            sFlds = SplitCSV(sLines(i))
            ' Needs seven fields: 1 location, 2 first species, 3 its age, 4 its height, 5 second
            ' species, 6 its age. For example "F1,c,PL,50,20,SX,60" passes with upper bound 6.
            If sFlds.GetUpperBound(0) >= 6 Then

                If Not Double.TryParse(sFlds(3), Age1) Then err &= "Age1=" & sFlds(3)
                If Not Double.TryParse(sFlds(6), Age2) Then err &= "Age2=" & sFlds(6)
                If Not Double.TryParse(sFlds(4), Ht1) Then err &= "Ht1=" & sFlds(4)
                ' Captured before the location and species checks, so it records only whether the
                ' three numbers parsed. The fallback below depends on that.
                Dim bParsed As Boolean = (err = "")

                Select Case sFlds(1).Trim.ToLower
                    Case "c", "cs", "cst", "coast", "coastal" : eLoc = eLocation.Coast
                    Case "i", "int", "interior" : eLoc = eLocation.Interior
                    Case Else : err &= "IntCst=" & sFlds(1)
                End Select

                pSp1 = Nothing
                sSp = sFlds(2).Trim
                For x As Integer = 0 To modSINDEXspecies.cAllSpecies.GetUpperBound(0)
                    If String.Compare(modSINDEXspecies.cAllSpecies(x).code, sSp, True) = 0 Then
                        pSp1 = modSINDEXspecies.cAllSpecies(x)
                        Exit For
                    End If
                Next
                If pSp1 Is Nothing Then
                    err &= "SP1=" & sSp
                End If

                pSp2 = Nothing
                sSp = sFlds(5).Trim
                For x As Integer = 0 To modSINDEXspecies.cAllSpecies.GetUpperBound(0)
                    If String.Compare(modSINDEXspecies.cAllSpecies(x).code, sSp, True) = 0 Then
                        pSp2 = modSINDEXspecies.cAllSpecies(x)
                        Exit For
                    End If
                Next
                If pSp2 Is Nothing Then
                    err &= "SP2=" & sSp
                End If

                SI1 = Double.NegativeInfinity
                SI2 = Double.NegativeInfinity
                Ht2 = Double.NegativeInfinity

                If pSp1 IsNot Nothing Then SI1 = modSINDEX.calcSite(pSp1.cSpecCurve(0, eLoc).cCurv.cidx, Ht1, Age1, modSINDEX.eAgeType.Total, modSINDEX.eEstimate.Iterate)

                ' err is still empty here only if both species were found. Both lookups have then
                ' succeeded before their curve indices are read.
                If err = "" Then SI2 = modSINDEX.calcConvertSite(pSp1.cSpecCurve(0, eLoc).cSpec.idx, SI1, pSp2.cSpecCurve(0, eLoc).cSpec.idx)

                ' The normal path projects the second species' height at Age2 from the converted
                ' site index.
                If err = "" Then
                    y2bh2 = modSINDEX.calcY2BH(pSp2.cSpecCurve(0, eLoc).cCurv.cidx, SI2)
                    Ht2 = modSINDEX.calcHeight(pSp2.cSpecCurve(0, eLoc).cCurv.cidx, SI2, Age2, y2bh2, modSINDEX.eAgeType.Total)
                ElseIf pSp1 IsNot Nothing AndAlso pSp2 IsNot Nothing AndAlso bParsed Then
                    y2bh2 = modSINDEX.calcY2BH(pSp2.cSpecCurve(0, eLoc).cCurv.cidx, SI1)
                    Ht2 = modSINDEX.calcHeight(pSp2.cSpecCurve(0, eLoc).cCurv.cidx, SI1, Age2, y2bh2, modSINDEX.eAgeType.Total)
                    err &= "No conversion Using SI1"

                End If

                sLines(i) &= "," & Output(SI1, "0.00")
                sLines(i) &= "," & Output(SI2, "0.00")
                sLines(i) &= "," & Output(Ht2, "0.00")
                If err <> "" Then sLines(i) &= ",ERROR," & err
            End If
            err = ""
        Next
        IO.File.WriteAllLines(sFileOutput, sLines)
        Exit Sub

    End Sub
    Private Sub ProcessFileAGE(ByVal sFileInput As String, ByVal sFileOutput As String)
        Dim sLines() As String = IO.File.ReadAllLines(sFileInput)
        Dim sFlds() As String
        Dim sSp As String
        Dim eLoc As eLocation
        Dim pSp1, pSp2 As modSINDEXspecies.clsAllSpecies
        Dim Age1, Age2, Ht1, Ht2, SI1, SI2, y2bh1, y2bh2 As Double

        Console.WriteLine("file contains: " & sLines.GetLength(0).ToString)
        sLines(0) &= ",SI1"
        sLines(0) &= ",SI2"
        ' AGE adds six result columns plus Err and ErrMsg. The last two result columns are the
        ' breast-height ages plus years to breast height.
        sLines(0) &= ",Y2BH1"
        sLines(0) &= ",Y2BH2"
        sLines(0) &= ",PROJ_TOTAGE_1"
        sLines(0) &= ",PROJ_TOTAGE_2"
        sLines(0) &= ",Err"
        sLines(0) &= ",ErrMsg"

        ' Location is fixed at Interior for this mode and is never read from the file.
        eLoc = eLocation.Interior

        For i As Integer = 1 To sLines.GetUpperBound(0)
            sFlds = SplitCSV(sLines(i))
            ' Needs at least 41 fields. Species, breast-height age and height for layer 1 are at
            ' 21, 33 and 39, and for layer 2 at 23, 34 and 40.
            If sFlds.GetUpperBound(0) >= 40 Then
                Ht1 = Double.NegativeInfinity
                If Not Double.TryParse(sFlds(33), Age1) Then err &= "Age1=" & sFlds(33)
                If Not Double.TryParse(sFlds(39), Ht1) Then err &= "Ht1=" & sFlds(39)

                pSp1 = Nothing
                SI1 = Double.NegativeInfinity
                y2bh1 = Double.NegativeInfinity
                sSp = sFlds(21).Trim
                For x As Integer = 0 To modSINDEXspecies.cAllSpecies.GetUpperBound(0)
                    If String.Compare(modSINDEXspecies.cAllSpecies(x).code, sSp, True) = 0 Then
                        pSp1 = modSINDEXspecies.cAllSpecies(x)
                        Exit For
                    End If
                Next
                If pSp1 Is Nothing Then
                    err &= "SP1=" & sSp
                Else
                    ' Site index is solved from breast-height age, unlike the total age used by
                    ' the other modes.
                    SI1 = modSINDEX.calcSite(pSp1.cSpecCurve(0, eLoc).cCurv.cidx, Ht1, Age1, modSINDEX.eAgeType.Breast,
                                         modSINDEX.eEstimate.Iterate)
                    y2bh1 = modSINDEX.calcY2BH(pSp1.cSpecCurve(0, eLoc).cCurv.cidx, SI1)
                End If

                Ht2 = Double.NegativeInfinity
                pSp2 = Nothing
                SI2 = Double.NegativeInfinity
                y2bh2 = Double.NegativeInfinity

                ' Layer 2 is optional. If either its age or height fails to parse, no error is
                ' recorded and its cells stay empty. AndAlso skips parsing the height when the age
                ' fails.
                If Double.TryParse(sFlds(34), Age2) AndAlso Double.TryParse(sFlds(40), Ht2) Then

                    sSp = sFlds(23).Trim
                    For x As Integer = 0 To modSINDEXspecies.cAllSpecies.GetUpperBound(0)
                        If String.Compare(modSINDEXspecies.cAllSpecies(x).code, sSp, True) = 0 Then
                            pSp2 = modSINDEXspecies.cAllSpecies(x)
                            Exit For
                        End If
                    Next
                    If pSp2 Is Nothing Then
                        err &= "SP2=" & sSp
                    Else
                        SI2 = modSINDEX.calcSite(pSp2.cSpecCurve(0, eLoc).cCurv.cidx, Ht2, Age2, modSINDEX.eAgeType.Breast,
                                             modSINDEX.eEstimate.Iterate)
                        y2bh2 = modSINDEX.calcY2BH(pSp2.cSpecCurve(0, eLoc).cCurv.cidx, SI2)
                    End If
                End If

                sLines(i) &= "," & Output(SI1, "0.00")
                sLines(i) &= "," & Output(SI2, "0.00")
                sLines(i) &= "," & Output(y2bh1, "0.00")
                sLines(i) &= "," & Output(y2bh2, "0.00")
                ' If no years to breast height were computed, the sum stays NegativeInfinity and
                ' the cell is left blank. For example, y2bh1 = 7.5 and Age1 = 40 give 47.50.
                sLines(i) &= "," & Output(y2bh1 + Age1, "0.00")
                sLines(i) &= "," & Output(y2bh2 + Age2, "0.00")

                If err <> "" Then sLines(i) &= ",ERROR," & err
            End If
            err = ""
        Next
        IO.File.WriteAllLines(sFileOutput, sLines)
        Exit Sub

    End Sub
    Friend Function SplitCSV(lin As String) As String()
        Dim withIn As Boolean = False
        ' The array holds at most 101 fields (0 to 100) and is trimmed to the real count at the
        ' end.
        Dim out(100) As String, cnt As Integer = -1
        Dim ptr As Integer = 0, len As Integer = 0

        ' A double quote toggles withIn, so commas inside quotes do not split. len counts
        ' characters since ptr including the delimiter, hence len - 1. For example, in "a,b" the
        ' comma at i=1 gives Substring(0,1) = "a" and moves ptr to 2.
        For i As Integer = 0 To lin.Length - 1
            len += 1
            If lin.Chars(i) = """"c Then
                withIn = Not withIn
            ElseIf lin.Chars(i) = ","c AndAlso withIn = False Then
                cnt += 1
                ' Fields are trimmed and every double quote is removed, so escaped quotes inside a
                ' field are dropped as well.
                out(cnt) = lin.Substring(ptr, len - 1).Trim.Replace("""", "")
                len = 0
                ptr = i + 1
            End If
        Next

        ' The text after the last comma is always emitted as a field. A trailing comma yields an
        ' empty last field, and an empty line yields one empty field.
        cnt += 1
        len += 1
        out(cnt) = lin.Substring(ptr, len - 1).Trim.Replace("""", "")

        ReDim Preserve out(cnt)
        Return out
    End Function

    ''' <summary>
    ''' NaN is shown as "n/c" and NegativeInfinity as an empty cell. Other values are formatted with
    ''' the current culture.
    ''' </summary>
    Private Function Output(ByVal num As Double, ByVal fmt As String) As String
        If Double.IsNaN(num) Then
            Return "n/c"
        ElseIf Double.IsNegativeInfinity(num) Then
            Return ""
        Else
            Return num.ToString(fmt)
        End If
    End Function

    Private Sub ShowUsage()
        Console.WriteLine("Site Tools Cmd (64 bit mode) USAGE:")
        ' Prints the modSINDEX library path with the usage text.
        Console.WriteLine("   SINDEX: " & modSINDEX.Sindex_Dll)
        Console.WriteLine()

        Console.WriteLine("SiteToolsCmd {mode} {input file} {output file}")
        Console.WriteLine()
        Console.WriteLine("where MODE is either CONV, LIDAR, or AGE:")
        Console.WriteLine()

        Console.WriteLine("CONV (Species conversion)")
        Console.WriteLine("   (Used for estimating new stand SiteIndex and Height based on")
        Console.WriteLine("   second species after pine beetle or fire has killed first species.)")
        Console.WriteLine("   - reads: FeatureID, CstInt, Species1, Age1, Height1, Species2, Age2")
        Console.WriteLine("   - calculates: SiteIndex1, SiteIndex2, Height2")
        Console.WriteLine()

        Console.WriteLine("LIDAR")
        Console.WriteLine("   (Used to re-evaluates the age of the stand, based on height from LIDAR)")
        Console.WriteLine("   - reads: FeatureID, CstInt, Species, Age, Height, HeightNew")
        Console.WriteLine("   - calculates: SiteIndex, AgeNew")
        Console.WriteLine()

        Console.WriteLine("AGE")
        Console.WriteLine("   (Change Breast Height Age from to Total Age)")
        Console.WriteLine("   - reads: BHAge1,BHAge2,Ht1,Ht2")
        Console.WriteLine("   - calculates: SI1,SI2,Y2BH1,Y2BH2,TotAge1,TotAge2")
        Console.WriteLine()
    End Sub

End Module
