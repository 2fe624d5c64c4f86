' Builds in-memory lists of species, growth curves and seedling defaults. The data comes from the
' site index library calls (getFirstSpecies, getNextCurve and the like) and from tab-delimited
' text files, and the lists are then cross-linked. GetSpecies has to run first, because it fills
' cSiteSpecies and, through GetCurveInfo and GetCurve, fills cCurves and cGICurves. Both
' clsSpecCurve constructors, and so both species-list loaders, look species and curves up in those
' arrays. GetSeedlings attaches seedlings by code to whatever cSiteSpecies and cAllSpecies hold at
' call time. Option Compare Text makes the plain = and <> string tests here case-insensitive.
Option Compare Text
Module modSINDEXspecies
    ''' <summary>
    ''' GetSpecies puts a placeholder with no species and no curve in slot 0, and species without a
    ''' GI curve point at that shared entry.
    ''' </summary>
    Friend cGICurves() As clsGICurve = {}
    Friend cSeedling() As clsSeedlings = {}
    Friend cSiteSpecies() As clsSiteSpecies = {} 'list of species for this site
    Friend cAllSpecies() As clsAllSpecies = {}
    Friend SpeciesAreSINDEX As Boolean = False
    ''' <summary>
    ''' Indexed directly by the library's curve index rather than by load order, so slots for
    ''' indices never fetched stay Nothing.
    ''' </summary>
    Friend cCurves() As clsCurve = {} 'list of curves
    ''' <summary>
    ''' Rebuilds cSeedling from the file, then relinks every site species and every all-species
    ''' entry to its seedling by code, clearing old links first. A missing file only logs an error,
    ''' so the relink then sets every link to Nothing.
    ''' </summary>
    Friend Sub GetSeedlings(filename As String)
        Dim i As Integer

        'load seedling defaults from text file 
        ReDim cSeedling(-1)
        If Not System.IO.File.Exists(filename) Then
            AddMsg("Could not load Seedling defaults: " & filename, eMsgTyp.err)
        Else
            'load the file - Tab delim file with Species code, Name, Height (cm)
            'lines starting with ' are skipped
            Dim txt() As String = System.IO.File.ReadAllLines(filename)
            ' Starts at 1, so the file's first line is always skipped as a header, whatever it
            ' contains.
            For i = 1 To txt.GetUpperBound(0)
                Dim ln As String = txt(i).Trim
                If Not ln.StartsWith("'") Then
                    Dim strs As String() = ln.Split(vbTab)
                    ' Needs at least three tab-separated fields (upper bound 2 or more); shorter
                    ' lines add nothing.
                    If strs.GetUpperBound(0) > 1 Then
                        'ignore if no height is given
                        ReDim Preserve cSeedling(cSeedling.GetUpperBound(0) + 1)
                        cSeedling(cSeedling.GetUpperBound(0)) = New clsSeedlings
                        cSeedling(cSeedling.GetUpperBound(0)).code = strs(0).Trim
                        cSeedling(cSeedling.GetUpperBound(0)).name = strs(1).Trim
                        cSeedling(cSeedling.GetUpperBound(0)).height = 0
                        ' A height that fails to parse is set to 0 by TryParse, so the entry is
                        ' kept but has height 0 and age 0.
                        Double.TryParse(strs(2).Trim, cSeedling(cSeedling.GetUpperBound(0)).height)
                        If cSeedling(cSeedling.GetUpperBound(0)).height <> 0 Then
                            ' Heights are stored in metres with an assumed age of 1, e.g. 30 cm
                            ' becomes 0.3 m.
                            cSeedling(cSeedling.GetUpperBound(0)).height /= 100 'convert to M
                            cSeedling(cSeedling.GetUpperBound(0)).age = 1
                        End If
                    End If
                End If
            Next
        End If
        'Create a link between this list and the cSiteSpecies list
        For i = 0 To cSiteSpecies.GetUpperBound(0)
            ' Cleared first so a species missing from the new file loses any link from an earlier
            ' load.
            cSiteSpecies(i).cSeedling = Nothing
            For j = 0 To cSeedling.GetUpperBound(0)
                ' If the file repeats a code, the first matching seedling wins because of the Exit
                ' For.
                If String.Compare(cSeedling(j).code, cSiteSpecies(i).code, True) = 0 Then
                    cSiteSpecies(i).cSeedling = cSeedling(j)
                    Exit For
                End If
            Next
        Next
        'Create a link between this list and the cAllSpecies list
        For i = 0 To cAllSpecies.GetUpperBound(0)
            cAllSpecies(i).cSeedling = Nothing
            For j = 0 To cSeedling.GetUpperBound(0)
                If String.Compare(cSeedling(j).code, cAllSpecies(i).code, True) = 0 Then
                    cAllSpecies(i).cSeedling = cSeedling(j)
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds cAllSpecies from a tab file of code, name and up to four curve specs (natural
    ''' coast, natural interior, planted coast, planted interior), each parsed by the string
    ''' clsSpecCurve constructor. A missing file leaves the list empty without a message.
    ''' </summary>
    Friend Sub LoadAllSpecies(filename As String)
        ReDim cAllSpecies(-1)
        If System.IO.File.Exists(filename) Then
            Dim txt() As String = System.IO.File.ReadAllLines(filename)
            For i = 0 To txt.GetUpperBound(0)
                Dim ln As String = txt(i).Trim
                If Not ln.StartsWith("'") Then
                    Dim strs As String() = ln.Split(vbTab)
                    ' At least three fields are required, so a species with no curve column at all
                    ' is dropped.
                    If strs.GetUpperBound(0) > 1 Then
                        ReDim Preserve cAllSpecies(cAllSpecies.GetUpperBound(0) + 1)
                        cAllSpecies(cAllSpecies.GetUpperBound(0)) = New clsAllSpecies
                        With cAllSpecies(cAllSpecies.GetUpperBound(0))
                            .code = strs(0)
                            .name = strs(1)
                            'strs array may not have item if not curr in 2013 SIndex model. (i.e Lay)
                            Dim sc(3) As String
                            For j As Integer = 0 To 3
                                ' Absent trailing columns become empty strings, which later mean
                                ' use the fallback spec.
                                If strs.GetUpperBound(0) >= 2 + j Then sc(j) = strs(2 + j) Else sc(j) = ""
                            Next

                            ' bIntCst ends False when the natural interior column is blank, and
                            ' bNatPla ends False when the planted coast column is blank.
                            .bIntCst = True
                            .bNatPla = True
                            'check if Int is the same as coastal
                            If sc(1) = "" Then
                                .bIntCst = False
                            End If
                            'check if Planted is the same as nat
                            If sc(2) = "" Then
                                .bNatPla = False
                            End If
                            ' Each blank spec falls back to a default: natural interior and
                            ' planted coast fall back to natural coast.
                            .cSpecCurve(0, 0) = New clsSpecCurve(sc(0), sc(0), eRegen.Natural, eLocation.Coast)
                            .cSpecCurve(0, 1) = New clsSpecCurve(sc(1), sc(0), eRegen.Natural, eLocation.Interior)
                            .cSpecCurve(1, 0) = New clsSpecCurve(sc(2), sc(0), eRegen.Planted, eLocation.Coast)
                            ' Planted interior falls back to natural interior, or to natural coast
                            ' when that column is blank too.
                            If sc(1) = "" Then sc(1) = sc(0)
                            .cSpecCurve(1, 1) = New clsSpecCurve(sc(3), sc(1), eRegen.Planted, eLocation.Interior)
                        End With
                    End If
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Rebuilds cAllSpecies by walking every library species rather than reading a file, and marks
    ''' the list as library-built.
    ''' </summary>
    Friend Sub LoadAllSpeciesSIndex()
        'rebuild the cAllSpecies from SIndex
        ReDim cAllSpecies(-1)
        CommonSpecies = {"acb", "act", "At", "Ba", "Bg", "Bl", "Bp", "Cw", "Cy", "Dr", "Ep", "Fd", "Hm", "Hw", "Lw", "Pa", "Pf", "Pj", "Pl", "Pw", "Py", "Se", "Ss", "Sw"}
        'step through all species
        Dim sp As Integer = getFirstSpecies()
        Do While sp <> -1
            ReDim Preserve cAllSpecies(cAllSpecies.GetUpperBound(0) + 1)
            cAllSpecies(cAllSpecies.GetUpperBound(0)) = New clsAllSpecies
            With cAllSpecies(cAllSpecies.GetUpperBound(0))
                .code = getSpeciesCode(sp)
                .name = getSpeciesName(sp)
                .isCommon = False
                ' The lookup is case-insensitive, so "Acb" and "acb" both count as common.
                For i As Integer = 0 To CommonSpecies.GetUpperBound(0)
                    If String.Compare(CommonSpecies(i), .code, True) = 0 Then
                        .isCommon = True
                        Exit For
                    End If
                Next

                Dim Use(1) As String
                Dim c As Integer = sp
                Dim z As Integer = sp
                ' A species that has its own curves is used for both zones. Otherwise SpecRemap
                ' supplies a substitute species index for coast and one for interior.
                If getFirstCurve(sp) <> -1 Then
                    .isDesignedFor = True
                    c = sp
                    z = sp
                    Use(0) = .code
                    Use(1) = ""
                Else
                    .isDesignedFor = False
                    c = SpecRemap(.code, enumCstIntFIZ.Coast)
                    z = SpecRemap(.code, enumCstIntFIZ.Interior)
                    Use(0) = getSpeciesCode(c)
                    Use(1) = getSpeciesCode(z)
                    ' The interior entered text is blanked when the interior substitute matches
                    ' the coast one, so it shows only when the zones differ.
                    If Use(0) = Use(1) Then Use(1) = ""
                End If
                .cSpecCurve(0, 0) = New clsSpecCurve(c, eRegen.Natural)
                .cSpecCurve(0, 1) = New clsSpecCurve(z, eRegen.Natural)
                .cSpecCurve(1, 0) = New clsSpecCurve(c, eRegen.Planted)
                .cSpecCurve(1, 1) = New clsSpecCurve(z, eRegen.Planted)
                ' The flags compare the resolved defaults: bIntCst is set when coast and interior
                ' natural texts differ, and bNatPla when planted differs from natural in either
                ' zone.
                .bIntCst = (.cSpecCurve(0, 0).textActual <> .cSpecCurve(0, 1).textActual)
                .bNatPla = (.cSpecCurve(0, 0).textActual <> .cSpecCurve(1, 0).textActual) Or (.cSpecCurve(0, 1).textActual <> .cSpecCurve(1, 1).textActual)
                ' Entered text is set only after the flags are computed, and only for the natural
                ' entries; planted entries always start blank.
                .cSpecCurve(0, 0).textEntered = Use(0)
                .cSpecCurve(0, 1).textEntered = Use(1)
                .cSpecCurve(1, 0).textEntered = ""
                .cSpecCurve(1, 1).textEntered = ""
                ' Compares the resolved coast species code with this code using a case-sensitive
                ' prefix test, e.g. "Fd" against "Fd" gives False and "Sx" against "Sw" gives
                ' True.
                .isDifferent = Not (.cSpecCurve(0, 0).cSpec.code.StartsWith(.code))
            End With
            sp = getNextSpecies(sp)
        Loop
        SpeciesAreSINDEX = True
    End Sub
    ''' <summary>
    ''' Resets cGICurves to just its placeholder, then adds a cSiteSpecies entry only for each
    ''' library species with at least one curve. cCurves is not cleared, so loaded curve objects
    ''' persist across calls.
    ''' </summary>
    Friend Sub GetSpecies()
        ReDim cGICurves(0)
        cGICurves(0) = New clsGICurve(Nothing, Nothing)

        SIndexVersionNumber = getVersionNumber()
        Dim s As Integer = getFirstSpecies()
        Dim cnt As Integer = -1
        ReDim cSiteSpecies(cnt)
        Do While s <> -1
            If getFirstCurve(s) <> -1 Then
                'get SI curves
                cnt = cnt + 1
                ReDim Preserve cSiteSpecies(cnt)
                cSiteSpecies(cnt) = New clsSiteSpecies
                With cSiteSpecies(cnt)
                    .code = getSpeciesCode(s)
                    .name = getSpeciesName(s)
                    .idx = s
                    ' The default planted and natural curve indices are stored here and later used
                    ' by clsSpecCurve when no curve is given.
                    .PlanCurveID = getDefCurveEst(s, eRegen.Planted)
                    .NatCurveID = getDefCurveEst(s, eRegen.Natural)
                    GetCurveInfo(cnt)
                End With
            End If
            s = getNextSpecies(s)
        Loop
    End Sub
    ''' <summary>
    ''' Records every curve index for species cnt, loads each curve object once, and gives the
    ''' species either its own clsGICurve or the shared placeholder in slot 0.
    ''' </summary>
    Friend Sub GetCurveInfo(cnt As Integer)
        Dim k As Integer
        Dim c As Integer
        With cSiteSpecies(cnt)
            k = getDefCurve(.idx)
            c = getDefGICurve(.idx)
            Dim i As Integer = getFirstCurve(.idx)
            ' Any negative default GI index is normalised to -1, meaning no GI curve.
            If c < 0 Then c = -1

            Do While i <> -1
                'get curve information
                Dim n = .Curves.GetUpperBound(0) + 1
                ReDim Preserve .Curves(n)
                .Curves(n) = i
                ' Loads the curve into cCurves only if that slot is still empty, so curves shared
                ' by several species are built once.
                GetCurve(i, cnt)
                i = getNextCurve(.idx, i)
            Loop
            ' Each species with a GI curve gets its own clsGICurve, bound to that species, even
            ' when several species share the same curve.
            If c <> -1 Then
                ReDim Preserve cGICurves(cGICurves.GetUpperBound(0) + 1)
                cGICurves(cGICurves.GetUpperBound(0)) = New clsGICurve(cSiteSpecies(cnt), cCurves(c))
                .GIcurve = cGICurves(cGICurves.GetUpperBound(0))
            Else
                .GIcurve = cGICurves(0)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Creates the cCurves entry for index cidx on first sight only. SISpecIDX therefore records
    ''' the first species that reached the curve.
    ''' </summary>
    Private Sub GetCurve(cidx As Integer, cnt As Integer)
        ' ReDim Preserve grows the array to exactly cidx; any new slots in between stay Nothing
        ' until their curve is fetched.
        If cidx > cCurves.GetUpperBound(0) Then ReDim Preserve cCurves(cidx)
        If cCurves(cidx) Is Nothing Then
            cCurves(cidx) = New clsCurve
            With cCurves(cidx)
                .CurveName = getCurveName(cidx)
                .Notes = getCurveNotes(cidx)
                .Source = getCurveSource(cidx)
                .cidx = cidx
                .SISpecIDX = cnt
                ' The four use flags are passed to getCurveUse for the library to report which
                ' calculations the curve supports.
                getCurveUse(cidx, .ht, .si, .y2bh, .siGI)
                .information = CheckCurve(cidx)
            End With
        End If
    End Sub
    ''' <summary>
    ''' Runs a fixed test on a curve, with the age and height arguments both 25, and returns the
    ''' results as tab-separated text. The columns are Y2BH, breast-height age, total age, total age
    ''' with height 1.3, their difference, the residual after subtracting Y2BH, and the two age
    ''' conversions. Calculation failures show up as negative infinity, and the first one ends the
    ''' text with an error message after the columns already built.
    ''' </summary>
    Private Function CheckCurve(CurveIDX As Integer) As String
        Dim bh As Double = 25
        Dim tot As Double = 25
        Dim txt As String = ""
        ''calc Y2BH
        Dim Y2BH As Double = calcY2BH(CurveIDX, tot)
        If Double.IsNegativeInfinity(Y2BH) Then
            Return "Couldn't calculate Y2BH"
        Else
            txt = txt & Y2BH.ToString("0.0000") & vbTab
            '''Calc age breast height
            Dim sgt = calcAge(CurveIDX, tot, bh, Y2BH, eAgeType.Breast, False, False)
            If Double.IsNegativeInfinity(sgt) Then
                Return txt & "Error calculating Breast Height Age"
            Else
                txt = txt & sgt.ToString("0.0000") & vbTab
                ''calc age total
                Dim stot = calcAge(CurveIDX, tot, bh, Y2BH, eAgeType.Total, False, False)
                If Double.IsNegativeInfinity(stot) Then
                    Return txt & "Error calculating Total Age"
                Else
                    txt = txt & stot.ToString("0.0000") & vbTab
                    ' Same call as the total age above, with only the height argument changed from
                    ' 25 to 1.3.
                    Dim stotm1 = calcAge(CurveIDX, tot, 1.3, Y2BH, eAgeType.Total, False, False)
                    If Double.IsNegativeInfinity(stotm1) Then
                        Return txt & "Error calculating Total Age at 1.0 m"
                    Else

                        txt = txt & stotm1.ToString("0.0000") & vbTab
                        '''calc diff tot - bh
                        txt = txt & (stot - sgt).ToString("0.0000")
                        '''calc stot-bh-y2bh
                        txt = txt & vbTab & (stot - sgt - Y2BH).ToString("0.0000")
                        ''test calcAgeBreastHeight
                        txt = txt & vbTab & calcAgeBreastHeight(CurveIDX, stot, Y2BH).ToString("0.0000")
                        ''test calcageTotal
                        txt = txt & vbTab & calcAgeTotal(CurveIDX, sgt, Y2BH).ToString("0.0000")
                        Return txt
                    End If
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' One object per library curve index, shared by every species that lists the curve.
    ''' </summary>
    Public Class clsCurve
        Friend cidx As Integer
        Friend CurveName As String = ""
        Friend Notes As String = ""
        Friend Source As String = ""
        Friend information As String = "" 'info for this curve

        Friend SISpecIDX As Integer = -1 'species index this curve is assigned to (the first one encountered)

        Friend ht As Boolean = False 'curve can be used for height
        Friend si As Boolean = False 'curve can be used for Site index
        Friend y2bh As Boolean = False 'curve can be used for Height at bh calculations
        Friend siGI As Boolean = False 'curve can be used for Site index with GI

        Public Overrides Function ToString() As String
            Return CurveName
        End Function
    End Class

    ''' <summary>
    ''' Binds a GI curve to the one species it applies to. An instance with no species is the "none"
    ''' placeholder.
    ''' </summary>
    Public Class clsGICurve
        Friend cSpecies As clsSiteSpecies 'curve only applies to this species
        Friend cCurve As clsCurve 'the curve
        Public Sub New(cs As clsSiteSpecies, cc As clsCurve)
            cSpecies = cs
            cCurve = cc
        End Sub
        Public Overrides Function ToString() As String
            If cSpecies Is Nothing Then
                Return "- none - "
            Else
                Return cCurve.CurveName
            End If
        End Function
    End Class
    Public Class clsAllSpecies
        Friend code As String
        Friend name As String
        Friend cSeedling As clsSeedlings = Nothing
        Friend isDesignedFor As Boolean = False
        Friend isDifferent As Boolean = True
        Friend isCommon As Boolean = False
        Friend bNatPla As Boolean = False
        Friend bIntCst As Boolean = False
        ''' <summary>
        ''' The first index is regeneration and the second is zone, as the loaders fill it: (0,0)
        ''' natural coast, (0,1) natural interior, (1,0) planted coast, (1,1) planted interior.
        ''' </summary>
        Friend cSpecCurve(1, 1) As clsSpecCurve 'Spec index curve CrstlPlaNat,IntFiz

        Public Overrides Function ToString() As String
            Return code & " - " & name
        End Function

    End Class
    ''' <summary>
    ''' Resolves a species, growth curve and GI curve, and keeps them as textActual in the form
    ''' species:curve:gi.
    ''' </summary>
    Public Class clsSpecCurve
        Friend textEntered As String = ""
        Friend textActual As String = ""
        Friend sSpecies As String = ""
        Friend cSpec As clsSiteSpecies = Nothing
        Friend sCurve As String = ""
        Friend cCurv As clsCurve = Nothing
        Friend sGICurve As String = ""
        Friend cGI As clsCurve = Nothing

        ''' <summary>
        ''' Builds the default resolution for a library species index. The species, its default
        ''' curve for the regeneration and its GI curve become textActual, e.g. "Fd:12:40". sCurve
        ''' and sGICurve are then cleared so they hold no explicit choice.
        ''' </summary>
        Public Sub New(idx As Integer, eRgn As eRegen)
            For i As Integer = 0 To cSiteSpecies.GetUpperBound(0)
                If cSiteSpecies(i).idx = idx Then
                    cSpec = cSiteSpecies(i)
                    sSpecies = cSpec.code
                    Exit For
                End If
            Next
            If eRgn = eRegen.Natural Then
                cCurv = cCurves(cSpec.NatCurveID)
            Else
                cCurv = cCurves(cSpec.PlanCurveID)
            End If
            sCurve = cCurv.cidx.ToString
            If cSpec IsNot Nothing Then
                cGI = cSpec.GIcurve.cCurve
                If cGI IsNot Nothing Then sGICurve = cGI.cidx.ToString
            End If
            textActual = sSpecies & ":" & sCurve & ":" & sGICurve
            sCurve = ""
            sGICurve = ""
        End Sub

        ''' <summary>
        ''' Parses text of the form species:curve:gi, where blank or non-numeric parts fall back to
        ''' the species defaults. Errors are logged and leave textActual empty.
        ''' </summary>
        Public Sub New(code As String, defaultcode As String, eRgn As eRegen, eLoc As eLocation)
            textEntered = code
            ' textEntered keeps the original, possibly blank, text; the fallback code is used only
            ' for resolving.
            If code = "" Then code = defaultcode
            ' Appending "::" guarantees at least three parts, e.g. "Fd" becomes {"Fd","",""} and
            ' "Fd:5" becomes {"Fd","5","",""}.
            code = code.Trim & "::"
            Dim s() As String = code.Split(":")
            If s(0) = "" Then
                AddMsg("No Species code: " & code, eMsgTyp.err)
                Exit Sub
            End If
            For i As Integer = 0 To cSiteSpecies.GetUpperBound(0)
                If String.Compare(s(0), cSiteSpecies(i).code, True) = 0 Then
                    cSpec = cSiteSpecies(i)
                    sSpecies = cSpec.code
                    Exit For
                End If
            Next
            If cSpec Is Nothing Then
                AddMsg("Species not found: " & s(0), eMsgTyp.err)
                Exit Sub
            End If
            ' With no usable curve number, the default curve for the regeneration is used and
            ' sCurve stays blank, so textActual marks it as a default.
            If s(1) = "" OrElse Not IsNumeric(s(1)) Then
                If eRgn = eRegen.Natural Then
                    cCurv = cCurves(cSpec.NatCurveID)
                Else
                    cCurv = cCurves(cSpec.PlanCurveID)
                End If
                sCurve = ""
            Else
                ' Convert.ToInt32 rounds to even, so "5.5" gives 6. Out-of-range numbers leave
                ' cCurv as Nothing with a blank curve part.
                Dim q As Integer = Convert.ToInt32(Convert.ToDouble(s(1)))
                If q > -1 And q <= cCurves.GetUpperBound(0) Then
                    cCurv = cCurves(q)
                    sCurve = q.ToString
                Else
                    sCurve = ""
                End If
            End If
            If s(2) = "" OrElse Not IsNumeric(s(2)) Then
                cGI = cSpec.GIcurve.cCurve
                sGICurve = ""
            Else
                Dim q As Integer = Convert.ToInt32(Convert.ToDouble(s(2)))
                If q > -1 And q <= cCurves.GetUpperBound(0) Then
                    cGI = cCurves(q)
                ElseIf q = -1 Then
                    sGICurve = "-1"
                Else
                    sGICurve = ""
                End If
            End If
            ' Once a GI curve is resolved, its index is always written, even for the species
            ' default, so textActual spells it out.
            If cGI IsNot Nothing Then
                sGICurve = cGI.cidx.ToString
                ' Warns when the chosen GI curve lacks the siGI use flag, but keeps it.
                If Not cGI.siGI Then AddMsg("GI Curve selected to SI curve", eMsgTyp.warn)
            End If


            textActual = sSpecies & ":" & sCurve & ":" & sGICurve
        End Sub


    End Class
    ''' <summary>
    ''' Seedling defaults read by GetSeedlings, with height already converted from cm.
    ''' </summary>
    Public Class clsSeedlings
        Friend code As String
        Friend name As String
        Friend height As Double 'in m
        Friend age As Double 'assumed age
    End Class
    ''' <summary>
    ''' Holds a library species that has curves; idx is its library species index, which the index
    ''' constructor of clsSpecCurve matches on.
    ''' </summary>
    Public Class clsSiteSpecies
        Friend code As String
        Friend name As String
        Friend cSeedling As clsSeedlings = Nothing
        ''' <summary>
        ''' Filled by GetCurveInfo in library order, with indices into cCurves.
        ''' </summary>
        Friend Curves() As Integer = {} 'list of curves
        Friend Scanned As Boolean = False 'previous versions used scanned stands to determine SI, SIGI, Current version =False
        Friend ConvertToSpeciesIdx() As Integer = {} 'for scenario mode -  convert this species to its associate
        Friend GIcurve As clsGICurve = Nothing 'Group one curve - where applies to only this species
        Friend idx As Integer
        Friend NatCurveID As Integer
        Friend PlanCurveID As Integer
        Friend lastUseDefault As Boolean = True
        Friend lastUseDefaultGI As Boolean = True
        Friend lastCurve As clsCurve = Nothing
        Friend lastGICurve As clsGICurve = Nothing

        Public Overrides Function ToString() As String
            Return code & " - " & name
        End Function
    End Class
End Module
