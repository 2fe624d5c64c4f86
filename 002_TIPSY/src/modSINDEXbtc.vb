' Holds the module-wide catalogues of species, site-index curves, growth-intercept curves and
' seedling defaults, and loads them from the species and curve query functions or from
' tab-delimited files. LoadSINDEXspecies must run first: it fills cSiteSpecies and, through
' GetCurveInfo, GetCurve and CheckCurve, the shared cCurves and cGICurves arrays.
' LoadAllSpeciesSIndex or LoadAllSpecies then builds cAllSpecies, whose clsSpecCurve entries look
' species up in cSiteSpecies and curves in cCurves by index. GetSeedlings links seedling records
' to both species lists by code, so it only links what those lists already hold. Option Compare
' Text makes the = and <> string tests here case-insensitive.
Option Compare Text
Module modSINDEXbtc
    Friend AdjustForLowAges As Boolean = True
    ''' <summary>
    ''' The numeric values match the second index of clsAllSpecies.cSpecCurve, where 0 is coast and
    ''' 1 is interior.
    ''' </summary>
    Public Enum eLocation
        Coast = 0
        Interior = 1
    End Enum
    ''' <summary>
    ''' After LoadSINDEXspecies, slot 0 is a shared placeholder with no species or curve, and each
    ''' later slot holds one species' default growth-intercept curve.
    ''' </summary>
    Friend cGICurves(-1) As clsGICurve
    Friend cSeedling(-1) As clsSeedlings
    Friend cHelp_Stockheight As New modHelp.clsHelp
    Friend cDefaultSiteSpecies As clsSiteSpecies = Nothing
    Friend cSiteSpecies(-1) As clsSiteSpecies
    Friend cAllSpecies(-1) As clsAllSpecies
    Friend SpeciesAreSINDEX As Boolean = False

    ''' <summary>
    ''' One row of the full species list, carrying a curve choice for each combination of
    ''' regeneration type and location.
    ''' </summary>
    Public Class clsAllSpecies
        Friend code, name As String
        Friend cSeedling As clsSeedlings = Nothing
        Friend isDesignedFor As Boolean
        Friend isDifferent As Boolean
        Friend bNatPla As Boolean
        Friend bIntCst As Boolean
        ''' <summary>
        ''' Indexed (regeneration, location): the loaders put natural in row 0 and planted in row 1,
        ''' coast in column 0 and interior in column 1.
        ''' </summary>
        Friend cSpecCurve(,) As clsSpecCurve

        Public Sub New()
            isDesignedFor = False
            isDifferent = True
            bNatPla = False
            bIntCst = False
            ReDim cSpecCurve(1, 1)
        End Sub
        Public Overrides Function ToString() As String
            Return code & " - " & name
        End Function
    End Class

    ''' <summary>
    ''' Resolves a "species:SI curve:GI curve" choice into objects, keeping the raw entry in
    ''' textEntered and the resolved choice in textActual.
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
        ''' Builds the choice from a species index rather than text. A species whose natural curve
        ''' is 12 and whose GI curve is 40 gives textActual "code:12:40".
        ''' </summary>
        Public Sub New(idx As Integer, eRgn As eRegen)
            For cnt = 0 To cSiteSpecies.GetUpperBound(0)
                If cSiteSpecies(cnt).idx = idx Then
                    cSpec = cSiteSpecies(cnt)
                    sSpecies = cSpec.sCode
                    Exit For
                End If
            Next
            If eRgn = eRegen.Natural Then
                cCurv = cSpec.cNatCurve
            Else
                cCurv = cSpec.cPlantCurve
            End If
            If Not (cCurv Is Nothing) Then sCurve = cCurv.iCurveIdx.ToString
            If Not (cSpec Is Nothing) Then
                cGI = cSpec.GIcurve.cCurve
                If Not (cGI Is Nothing) Then sGICurve = cGI.iCurveIdx.ToString
            End If
            ' The display string keeps the resolved indexes, but both parts are then blanked so
            ' that, like the text constructor, a blank part means the species default was used.
            textActual = sSpecies & ":" & sCurve & ":" & sGICurve
            sCurve = ""
            sGICurve = ""
        End Sub
        ''' <summary>
        ''' textEntered keeps the input exactly as given, before the default code is substituted.
        ''' </summary>
        Public Sub New(ByVal code As String, defaultcode As String, ByVal eRgn As eRegen, ByVal eLoc As eLocation)
            textEntered = code
            If code = "" Then code = defaultcode
            ' Appending "::" guarantees at least three parts after the split. For example, "AB:5"
            ' becomes "AB:5::", giving "AB", "5", "" and "".
            code = code.Trim & "::"


            Dim sSearch() As String = code.Split(":"c)
            ' Leaving here keeps cSpec as Nothing and textActual empty.
            If sSearch(0) = "" Then
                AddMsg("No Species code: " & code, eMsgTyp.err)
                Exit Sub
            End If
            ' -------------------------------------------------------- get species info
            For cnt = 0 To cSiteSpecies.GetUpperBound(0)
                ' The search is case-insensitive, and the first matching code wins.
                If String.Compare(sSearch(0), cSiteSpecies(cnt).sCode, True) = 0 Then
                    cSpec = cSiteSpecies(cnt)
                    sSpecies = cSpec.sCode
                    Exit For
                End If
            Next
            If cSpec Is Nothing Then
                AddMsg("Species not found: " & sSearch(0), eMsgTyp.err)
                Exit Sub
            End If
            ' ---------------------------------------------------- get SI curve information
            If sSearch(1) = "" OrElse Not IsNumeric(sSearch(1)) Then
                If eRgn = eRegen.Natural Then
                    cCurv = cSpec.cNatCurve
                Else
                    cCurv = cSpec.cPlantCurve
                End If
                sCurve = ""
            Else
                ' Converting through Double lets "5.0" work. Convert.ToInt32 rounds to the nearest
                ' integer, with halves going to the even neighbour, so "5.6" gives 6.
                Dim ii As Integer = Convert.ToInt32(Convert.ToDouble(sSearch(1)))
                ' Any loaded curve index is accepted here, even one owned by another species.
                ' Out-of-range numbers fall back to the default.
                If ii > -1 And ii <= cCurves.GetUpperBound(0) Then
                    cCurv = cCurves(ii)
                    sCurve = ii.ToString
                Else
                    If eRgn = eRegen.Natural Then
                        cCurv = cSpec.cNatCurve
                    Else
                        cCurv = cSpec.cPlantCurve
                    End If
                    sCurve = ""
                End If
            End If
            ' ----------------------------------------------------- get GI curve information
            If sSearch(2) = "" OrElse Not IsNumeric(sSearch(2)) Then
                cGI = cSpec.GIcurve.cCurve
                sGICurve = ""
            Else
                Dim ii As Integer = Convert.ToInt32(Convert.ToDouble(sSearch(2)))
                If ii > -1 And ii <= cCurves.GetUpperBound(0) Then
                    cGI = cCurves(ii)
                ElseIf ii = -1 Then
                    sGICurve = "-1"
                Else
                    cGI = cSpec.GIcurve.cCurve
                    sGICurve = ""
                End If
            End If
            ' Whenever a GI curve is resolved, including the default one, its index is written
            ' into the display string.
            If Not (cGI Is Nothing) Then
                sGICurve = cGI.iCurveIdx.ToString
                ' The warning is only advisory; the chosen curve is kept.
                If Not cGI.siGI Then
                    AddMsg("GI Curve selected to SI curve", eMsgTyp.warn)
                End If
            End If
            ' ---------------------------------------------------------------- Make display string
            textActual = sSpecies & ":" & sCurve & ":" & sGICurve
        End Sub
    End Class

    Public Class clsSeedlings
        Friend code, name As String
        Friend height As Double
        Friend age As Double
    End Class
    ''' <summary>
    ''' idx is the species index used by the query functions, not the position in cSiteSpecies. The
    ''' two differ because LoadSINDEXspecies skips species that have no curves.
    ''' </summary>
    Public Class clsSiteSpecies
        Friend bIsDefault As Boolean = False
        Friend idx As Integer = -1
        Friend sCode As String = "", sName As String = ""
        Friend cSeedling As clsSeedlings = Nothing
        Friend cCurves(-1) As clsCurve
        Friend ConvertToSpeciesIdx(-1) As Integer
        Friend GIcurve As clsGICurve = Nothing
        Friend cNatCurve As clsCurve = Nothing
        Friend cPlantCurve As clsCurve = Nothing
        Friend cDefaultGW As modGW.clsDefaultGW = Nothing
        Friend defaultStockHeightcm As Double = 0
        Public Overrides Function ToString() As String
            ' Square brackets mark the default species in displays.
            If bIsDefault Then
                Return "[" & sCode & " - " & sName & "]"
            Else
                Return sCode & " - " & sName
            End If
        End Function

    End Class
    Public Class clsCurve
        Friend bIsDefault As Boolean = False
        Friend iCurveIdx As Integer
        Friend sCurveName As String = ""
        Friend sNotes As String = ""
        Friend sSource As String = ""
        Friend sInformation As String = ""
        Friend iSpeciesIDX As Integer = -1
        Friend cSiteSpecies As clsSiteSpecies = Nothing
        Friend ht, si, y2bh, siGI As Boolean

        ''' <summary>
        ''' "*" marks a curve that is its species' natural or planted default, and "GI - " marks a
        ''' growth-intercept curve. A default natural GI curve named X that is also flagged
        ''' bIsDefault shows as "[*GI - X]".
        ''' </summary>
        Public Overrides Function ToString() As String

            Dim sGI As String = ""
            If siGI Then sGI = "GI - "
            Dim sTag As String = ""
            If Not (cSiteSpecies Is Nothing) Then
                If cSiteSpecies.cNatCurve Is Me OrElse cSiteSpecies.cPlantCurve Is Me Then
                    sTag &= "*"
                End If
            End If
            If bIsDefault Then
                Return "[" & sTag & sGI & sCurveName & "]"
            Else
                Return sTag & sGI & sCurveName
            End If
        End Function
    End Class
    Public Class clsGICurve
        Friend cSpecies As clsSiteSpecies
        Friend cCurve As clsCurve
        Sub New(ByVal cs As clsSiteSpecies, ByVal cc As clsCurve)
            cSpecies = cs
            cCurve = cc
        End Sub
        Public Overrides Function ToString() As String
            ' Only the placeholder in cGICurves(0) has no species, so it displays as "- none - ".
            If cSpecies Is Nothing Then
                Return "- none - "
            Else
                Return cCurve.sCurveName
            End If
        End Function
    End Class
    ''' <summary>
    ''' Indexed directly by curve index. It grows to the largest index loaded, and any gaps stay
    ''' Nothing.
    ''' </summary>
    Friend cCurves(-1) As clsCurve

    ''' <summary>
    ''' Reloads seedling defaults and relinks every species. When the file is missing, all links are
    ''' cleared because cSeedling has just been emptied.
    ''' </summary>
    Friend Sub GetSeedlings(ByVal filename As String)
        ReDim cSeedling(-1)
        If Not IO.File.Exists(filename) Then
            AddMsg("Could not load Seedling defaults: " & filename, eMsgTyp.err)
        Else
            Dim lines() As String = IO.File.ReadAllLines(filename)
            ' Starting at 1 treats the first line as a header. Lines beginning with an apostrophe
            ' are comments.
            For ln = 1 To lines.GetUpperBound(0)
                Dim templine As String = lines(ln).Trim
                If templine.StartsWith("'") Then Continue For
                Dim thisline() As String = templine.Split(CChar(vbTab))
                ' A line needs at least three tab-separated fields: code, name and height.
                If thisline.GetUpperBound(0) > 1 Then
                    ReDim Preserve cSeedling(cSeedling.GetUpperBound(0) + 1)
                    cSeedling(cSeedling.GetUpperBound(0)) = New clsSeedlings
                    cSeedling(cSeedling.GetUpperBound(0)).code = thisline(0).Trim
                    cSeedling(cSeedling.GetUpperBound(0)).name = thisline(1).Trim
                    cSeedling(cSeedling.GetUpperBound(0)).height = 0
                    ' A failed parse leaves height at 0.
                    Double.TryParse(thisline(2).Trim, cSeedling(cSeedling.GetUpperBound(0)).height)
                    ' A nonzero height is divided by 100, so 35 becomes 0.35, and the age is set
                    ' to 1. A zero height leaves the age at 0.
                    If cSeedling(cSeedling.GetUpperBound(0)).height <> 0 Then
                        cSeedling(cSeedling.GetUpperBound(0)).height /= 100
                        cSeedling(cSeedling.GetUpperBound(0)).age = 1
                    End If
                End If
            Next ln
        End If
        ' Each species takes the first seedling whose code matches case-insensitively, or Nothing
        ' if none matches.
        For cnt = 0 To cSiteSpecies.GetUpperBound(0)
            cSiteSpecies(cnt).cSeedling = Nothing
            For cnt2 = 0 To cSeedling.GetUpperBound(0)
                If String.Compare(cSeedling(cnt2).code, cSiteSpecies(cnt).sCode, True) = 0 Then

                    cSiteSpecies(cnt).cSeedling = cSeedling(cnt2)
                    Exit For
                End If
            Next
        Next
        For cnt = 0 To cAllSpecies.GetUpperBound(0)
            cAllSpecies(cnt).cSeedling = Nothing
            For cnt2 = 0 To cSeedling.GetUpperBound(0)
                If String.Compare(cSeedling(cnt2).code, cAllSpecies(cnt).code, True) = 0 Then

                    cAllSpecies(cnt).cSeedling = cSeedling(cnt2)
                    Exit For
                End If
            Next
        Next
    End Sub
    Friend Sub LoadAllSpecies(ByVal filename As String)
        ReDim cAllSpecies(-1)
        ' A missing file leaves cAllSpecies empty, with no message.
        If Not IO.File.Exists(filename) Then Exit Sub
        Dim lines() As String = IO.File.ReadAllLines(filename)
        ' Unlike GetSeedlings, this reads from the first line and expects no header line.
        For ln = 0 To lines.GetUpperBound(0)
            Dim templine As String = lines(ln).Trim
            If templine.StartsWith("'") Then Continue For
            Dim thisline() As String = templine.Split(CChar(vbTab))
            If thisline.GetUpperBound(0) > 1 Then
                ReDim Preserve cAllSpecies(cAllSpecies.GetUpperBound(0) + 1)
                cAllSpecies(cAllSpecies.GetUpperBound(0)) = New clsAllSpecies
                With cAllSpecies(cAllSpecies.GetUpperBound(0))
                    .code = thisline(0)
                    .name = thisline(1)
                    ' The fields after the name are the natural coast, natural interior, planted
                    ' coast and planted interior entries. Missing trailing fields become blank.
                    Dim temp(3) As String
                    For i = 0 To 3
                        If thisline.GetUpperBound(0) >= 2 + i Then
                            temp(i) = thisline(2 + i)
                        Else
                            temp(i) = ""
                        End If
                    Next
                    .bIntCst = True
                    .bNatPla = True
                    ' A blank natural interior entry means interior reuses the coast choice. A
                    ' blank planted coast entry means planted reuses the natural choice.
                    If temp(1) = "" Then .bIntCst = False
                    If temp(2) = "" Then .bNatPla = False
                    .cSpecCurve(0, 0) = New clsSpecCurve(temp(0), temp(0), eRegen.Natural, eLocation.Coast)
                    .cSpecCurve(0, 1) = New clsSpecCurve(temp(1), temp(0), eRegen.Natural, eLocation.Interior)
                    .cSpecCurve(1, 0) = New clsSpecCurve(temp(2), temp(0), eRegen.Planted, eLocation.Coast)
                    ' A blank planted interior entry defaults to the natural interior entry, or to
                    ' the coast entry when that is blank too.
                    If temp(1) = "" Then temp(1) = temp(0)
                    .cSpecCurve(1, 1) = New clsSpecCurve(temp(3), temp(1), eRegen.Planted, eLocation.Interior)

                End With
            End If
        Next ln
    End Sub
    ''' <summary>
    ''' Builds cAllSpecies from every species the query functions return. It needs cSiteSpecies
    ''' loaded first, because each clsSpecCurve looks its species index up there.
    ''' </summary>
    Friend Sub LoadAllSpeciesSIndex()
        ReDim cAllSpecies(-1)
        Dim idx As Integer = getFirstSpecies()
        Do Until idx = -1
            ' --------------------------------------------- Add species to cAllSpecies
            ReDim Preserve cAllSpecies(cAllSpecies.GetUpperBound(0) + 1)
            cAllSpecies(cAllSpecies.GetUpperBound(0)) = New clsAllSpecies
            With cAllSpecies(cAllSpecies.GetUpperBound(0))
                .code = getSpeciesCode(idx)
                .name = getSpeciesName(idx)
                Dim defSpecies(1) As String
                Dim idxCoast As Integer = idx
                Dim idxInterior As Integer = idx

                ' Species with their own curves map to themselves. Others are remapped, with idxCoast
                ' receiving the coast remap and idxInterior the interior remap.
                If getFirstCurve(idx) <> -1 Then
                    ' This is a designed for species
                    .isDesignedFor = True
                    idxCoast = idx
                    idxInterior = idx
                    defSpecies(0) = .code
                    defSpecies(1) = ""
                Else
                    ' Load from remapping
                    .isDesignedFor = False
                    ' A species without its own curves takes its coast and interior curves from
                    ' the species that SpecRemap names for each location.
                    idxCoast = SpecRemap(.code, modTIPSY.enumCstIntFIZ.Coast)
                    idxInterior = SpecRemap(.code, modTIPSY.enumCstIntFIZ.Interior)
                    defSpecies(0) = getSpeciesCode(idxCoast)
                    defSpecies(1) = getSpeciesCode(idxInterior)
                    ' When both locations map to the same species, the interior entry is left
                    ' blank.
                    If defSpecies(0) = defSpecies(1) Then defSpecies(1) = ""
                End If

                .cSpecCurve(0, 0) = New clsSpecCurve(idxCoast, eRegen.Natural)
                .cSpecCurve(0, 1) = New clsSpecCurve(idxInterior, eRegen.Natural)
                .cSpecCurve(1, 0) = New clsSpecCurve(idxCoast, eRegen.Planted)
                .cSpecCurve(1, 1) = New clsSpecCurve(idxInterior, eRegen.Planted)
                ' Each flag compares resolved choices. bIntCst is set when natural coast and
                ' natural interior differ, and bNatPla when natural and planted differ at either
                ' location.
                .bIntCst = (.cSpecCurve(0, 0).textActual <> .cSpecCurve(0, 1).textActual)
                .bNatPla = .cSpecCurve(0, 0).textActual <> .cSpecCurve(1, 0).textActual Or .cSpecCurve(0, 1).textActual <> .cSpecCurve(1, 1).textActual
                .cSpecCurve(0, 0).textEntered = defSpecies(0)
                .cSpecCurve(0, 1).textEntered = defSpecies(1)
                .cSpecCurve(1, 0).textEntered = ""
                .cSpecCurve(1, 1).textEntered = ""
                ' isDifferent is set when the coastal site species code does not start with this
                ' code. For example, code "AB" resolving to "ABX" gives False, and resolving to
                ' "CD" gives True.
                .isDifferent = Not .cSpecCurve(0, 0).cSpec.sCode.StartsWith(.code)
            End With
            idx = getNextSpecies(idx)
        Loop

        ' Only this loader sets the flag; LoadAllSpecies leaves it unchanged.
        SpeciesAreSINDEX = True
    End Sub
    ''' <summary>
    ''' Rebuilds cSiteSpecies and cGICurves. cCurves is not cleared, so curve objects already
    ''' present are reused.
    ''' </summary>
    Friend Sub LoadSINDEXspecies()
        ' Slot 0 is the shared "none" GI entry that GetCurveInfo gives to species without a
        ' default GI curve.
        ReDim cGICurves(0)
        cGICurves(0) = New clsGICurve(Nothing, Nothing)

        SIndexVersionNumber = getVersionNumber()

        Dim idx As Integer = getFirstSpecies(), cnt As Integer = -1
        Do Until idx = -1
            ' Species with no curves are skipped, so only species with at least one curve enter
            ' cSiteSpecies.
            If getFirstCurve(idx) = -1 Then
                idx = getNextSpecies(idx)
                Continue Do
            End If
            ' --------------------------------------------- Add species to cSiteSpecies
            cnt += 1
            ReDim Preserve cSiteSpecies(cnt)
            cSiteSpecies(cnt) = New clsSiteSpecies
            With cSiteSpecies(cnt)
                .sCode = getSpeciesCode(idx)
                .sName = getSpeciesName(idx)
                .idx = idx
                ' ------------------------------------------- Load Curves
                GetCurveInfo(cnt)
                ' --------------------------------------------- This adds the default SI curves
                Dim pc As Integer = getDefCurveEst(idx, eRegen.Planted)
                ' The default natural and planted curves are found by matching curve indexes among
                ' this species' loaded curves. Where no index matches, the field stays Nothing.
                Dim nc As Integer = getDefCurveEst(idx, eRegen.Natural)
                .cPlantCurve = Nothing
                .cNatCurve = Nothing
                For Each cc In .cCurves
                    If cc.iCurveIdx = pc Then .cPlantCurve = cc
                    If cc.iCurveIdx = nc Then .cNatCurve = cc
                Next
            End With
            idx = getNextSpecies(idx)
        Loop
    End Sub

    ''' <summary>
    ''' Appends every curve of species cnt to its own list and sets its GI curve. cSiteSpecies(cnt)
    ''' must already be assigned, because the new curves and GI entry point back to it.
    ''' </summary>
    Friend Sub GetCurveInfo(ByVal cnt As Integer)
        Dim lcSpec As clsSiteSpecies = cSiteSpecies(cnt)
        Dim defcurve As Integer = getDefCurve(lcSpec.idx)
        Dim defGI As Integer = getDefGICurve(lcSpec.idx)
        Dim ccidx As Integer = getFirstCurve(lcSpec.idx)
        ' Any negative default GI index is normalised to -1, meaning none.
        If defGI < 0 Then defGI = -1
        Do Until ccidx = -1
            Dim i As Integer = lcSpec.cCurves.GetUpperBound(0) + 1
            ReDim Preserve lcSpec.cCurves(i)
            ' GetCurve makes sure the shared object exists before the species list takes a
            ' reference to it, so a species' curves are the same objects held in cCurves.
            GetCurve(ccidx, cnt, isFDC(lcSpec.sCode))
            lcSpec.cCurves(i) = cCurves(ccidx)
            ccidx = getNextCurve(lcSpec.idx, ccidx)
        Loop
        ' Each species with a default GI curve gets its own new clsGICurve appended to cGICurves.
        If defGI <> -1 Then
            ReDim Preserve cGICurves(cGICurves.GetUpperBound(0) + 1)
            cGICurves(cGICurves.GetUpperBound(0)) = New clsGICurve(cSiteSpecies(cnt), cCurves(defGI))
            lcSpec.GIcurve = cGICurves(cGICurves.GetUpperBound(0))
        Else
            lcSpec.GIcurve = cGICurves(0)
        End If
    End Sub
    ''' <summary>
    ''' Creates the shared curve object for index cidx once. The first species to load an index
    ''' becomes its owner in iSpeciesIDX and cSiteSpecies.
    ''' </summary>
    Private Sub GetCurve(ByVal cidx As Integer, ByVal cnt As Integer, ByVal isFDC As Boolean)
        ' ---------------------------------------------------------------------------------------------------------- Load curve
        If cidx > cCurves.GetUpperBound(0) Then
            ' Growing to exactly cidx leaves any skipped indexes as Nothing, which the check below
            ' relies on.
            ReDim Preserve cCurves(cidx)
        End If
        If cCurves(cidx) Is Nothing Then
            cCurves(cidx) = New clsCurve
            With cCurves(cidx)
                .sCurveName = getCurveName(cidx)
                .sNotes = getCurveNotes(cidx)
                .sSource = getCurveSource(cidx)
                .iCurveIdx = cidx
                ' iSpeciesIDX stores the position in cSiteSpecies, not the species index used by
                ' the query functions.
                .iSpeciesIDX = cnt
                .cSiteSpecies = cSiteSpecies(cnt)
                getCurveUse(cidx, .ht, .si, .y2bh, .siGI)
                .sInformation = CheckCurve(cidx, isFDC)
            End With
        End If

    End Sub
    ''' <summary>
    ''' Builds a tab-separated diagnostic row for sInformation. A value of negative infinity from a
    ''' calculation counts as failure: the columns built so far are kept and an error text is
    ''' appended.
    ''' </summary>
    Private Function CheckCurve(ByVal CurveIDX As Integer, ByVal isFDC As Boolean) As String

        Dim checkAge As Double = 25
        ' -------------------------------------------------
        Dim totageY2BH As Double = 25
        Dim sResults As String = ""


        ' ---------------------------------- Calculate y2bh based on calculated age
        Dim y2bh2add As Double = calcY2BH(CurveIDX, totageY2BH)
        If Double.IsNegativeInfinity(y2bh2add) Then
            Return "Couldn't calculate Y2BH"
        End If
        sResults &= y2bh2add.ToString("0.0000") & vbTab

        ' Both the breast-height and the total calculation use checkAge 25 as their third
        ' argument. The later call repeats the total calculation with 1.3 in that argument.
        Dim a1 As Double = calcAge(CurveIDX, totageY2BH, checkAge, y2bh2add, eAgeType.Breast, isFDC)
        If Double.IsNegativeInfinity(a1) Then
            Return sResults & "Error calculating Breast Height Age"
        End If
        sResults &= a1.ToString("0.0000") & vbTab
        Dim a2 As Double = calcAge(CurveIDX, totageY2BH, checkAge, y2bh2add, eAgeType.Total, isFDC)
        If Double.IsNegativeInfinity(a2) Then
            Return sResults & "Error calculating Total Age"
        End If

        sResults &= a2.ToString("0.0000") & vbTab
        Dim a3 As Double = calcAge(CurveIDX, totageY2BH, 1.3, y2bh2add, eAgeType.Total, isFDC)
        If Double.IsNegativeInfinity(a3) Then
            Return sResults & "Error calculating Total Age at 1.0 m"
        End If


        sResults &= a3.ToString("0.0000") & vbTab
        ' The two differences are consistency columns. For example, y2bh 7.5 with a1 20 and a2
        ' 27.5 gives 7.5000 and then 0.0000.
        sResults &= (a2 - a1).ToString("0.0000")
        sResults &= vbTab & (a2 - a1 - y2bh2add).ToString("0.0000")
        ' The last two columns pass a2 back through calcAgeBreastHeight and a1 back through
        ' calcAgeTotal.
        sResults &= vbTab & (calcAgeBreastHeight(CurveIDX, a2, y2bh2add)).ToString("0.0000")
        sResults &= vbTab & (calcAgeTotal(CurveIDX, a1, y2bh2add)).ToString("0.0000")
        Return sResults
    End Function
End Module
