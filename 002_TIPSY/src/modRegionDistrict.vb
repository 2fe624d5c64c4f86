' Maps region and district codes and names to enumLocation values, which pack a location as region
' ID times 100 plus a district number. District number 99 stands for the region itself, and the
' values 0, 1 and 2 stand for not set, Interior and Coast. Region IDs 6 to 16 index sRegionCode
' and sRegionName at ID minus 6 and sDistrictName by row, while only IDs 9 to 16 have code lists,
' held in curDistrictCodes at ID minus 9. CreateDistricts builds one clsLocation per entry into
' curLocations and the index arrays, and GetLocationDistrict returns those objects, so
' CreateDistricts must run first. Name lookups also accept older district names, which
' updateRegDistID translates to current IDs.
Option Compare Text
Module modRegionDistrict
    ''' <summary>
    ''' The index is region ID minus 6. The first three entries are the older regions with IDs 6 to
    ''' 8, and SetLocationRegion searches only from index 3 on.
    ''' </summary>
    Friend sRegionCode() As String = {"RCO", "RNI", "RSI", "RCB", "RTO", "RKB", "RNO", "ROM", "RSK", "RSC", "RWC"}
    ''' <summary>
    ''' The "!" marks the three older regions. SetLocationRegionName matches them only after putting
    ''' "!" in front of the searched name.
    ''' </summary>
    Friend sRegionName() As String = {"!Coast", "!Northern Interior", "!Southern Interior", "Cariboo", "Thompson-Okanagan",
                                      "Kootenay-Boundary", "Northeast", "Omineca", "Skeena", "South Coast", "West Coast"}
    ''' <summary>
    ''' The row number is the region ID. Rows 9 to 16 hold current district names in the order of
    ''' their code lists, rows 6 to 8 hold the district names of the older regions, and rows 0 to 5
    ''' hold older names that have no enumLocation values. Empty strings pad every row to 12
    ''' columns.
    ''' </summary>
    Friend sDistrictName(,) As String = {{"Chilcotin", "Horsefly", "Quesnel", "Williams Lake", "100 Mile House", "", "", "", "", "", "", ""},
                                         {"Clearwater", "Kamloops", "Lillooet", "Merritt", "Penticton", "Salmon Arm", "Vernon", "", "", "", "", ""},
                                         {"Arrow", "Boundary", "Cranbrook", "Golden", "Invermere", "Kootenay Lake", "Revelstoke", "", "", "", "", ""},
                                         {"Dawson Creek", "Fort Nelson", "Fort St. James", "Fort St. John", "Mackenzie", "Prince George", "Robson Valley", "Vanderhoof", "", "", "", ""},
                                         {"Bulkley", "Cassiar", "Kalum", "Kispiox", "Lakes", "Morice", "North Coast", "", "", "", "", ""},
                                         {"Campbell River", "Chilliwack", "Duncan", "Mid Coast", "Port Alberni", "Port McNeill", "Queen Charlotte Islands", "Squamish", "Sunshine Coast", "", "", ""},
                                         {"Campbell River", "Chilliwack", "North Coast", "North Island - Central Coast", "Haida Gwaii", "South Island", "Squamish", "Sunshine Coast", "", "", "", ""},
                                         {"Fort Nelson", "Fort St. James", "Kalum", "Mackenzie", "Nadina", "Peace", "Prince George", "Skeena Stikine", "Vanderhoof", "", "", ""},
                                         {"100 Mile House", "Arrow Boundary", "Cascades", "Central Cariboo", "Chilcotin", "Columbia", "Headwaters", "Kamloops", "Kootenay Lake", "Okanagan Shuswap", "Quesnel", "Rocky Mountain"},
                                         {"Cariboo-Chilcotin", "Quesnel", "100 Mile House", "", "", "", "", "", "", "", "", ""},
                                         {"Thompson Rivers", "Cascades", "Okanagan Shuswap", "", "", "", "", "", "", "", "", ""},
                                         {"Selkirk", "Rocky Mountain", "", "", "", "", "", "", "", "", "", ""},
                                         {"Peace", "Fort Nelson", "", "", "", "", "", "", "", "", "", ""},
                                         {"Mackenzie", "Prince George", "Stuart Nechako", "", "", "", "", "", "", "", "", ""},
                                         {"Skeena Stikine", "Coast Mountains", "Nadina", "", "", "", "", "", "", "", "", ""},
                                         {"Chilliwack", "Sea to Sky", "Sunshine Coast", "", "", "", "", "", "", "", "", ""},
                                         {"Campbell River", "North Island - Central Coast", "Haida Gwaii", "South Island", "", "", "", "", "", "", "", ""}}
    ''' <summary>
    ''' Code lookups in this module search only curDistrictCodes, so these lists for the older
    ''' regions (IDs 6 to 8) are never matched by them.
    ''' </summary>
    Friend sDistrictRCO() As String = {"DCR", "DCK", "DNC", "DNI", "DQC", "DSI", "DSQ", "DSC"}
    Friend sDistrictRNI() As String = {"DFN", "DJA", "DKM", "DMK", "DND", "DPC", "DPG", "DSS", "DVA"}
    Friend sDistrictRSI() As String = {"DMH", "DAB", "DCS", "DCC", "DCH", "DCO", "DHW", "DKA", "DKL", "DOS", "DQU", "DRM"}
    Friend sDistrictRCB() As String = {"DCC", "DQU", "DMH"}
    Friend sDistrictRTO() As String = {"DKA", "DCS", "DOS"}
    Friend sDistrictRKB() As String = {"DSE", "DRM"}
    Friend sDistrictRNO() As String = {"DPC", "DFN"}
    Friend sDistrictROM() As String = {"DMK", "DPG", "DSN"}
    Friend sDistrictRSK() As String = {"DSS", "DKM", "DND"}
    Friend sDistrictRSC() As String = {"DCK", "DSQ", "DSC"}
    Friend sDistrictRWC() As String = {"DCR", "DNI", "DQC", "DSI"}
    ''' <summary>
    ''' The first index is region ID minus 9 and the second is the district number. For example, DSN
    ''' is third in sDistrictROM, so it is district 2 of region 13, enum value 1302.
    ''' </summary>
    Friend curDistrictCodes()() As String = {sDistrictRCB, sDistrictRTO, sDistrictRKB, sDistrictRNO, sDistrictROM, sDistrictRSK, sDistrictRSC, sDistrictRWC}
    Friend curLocations As clsLocation()
    Friend cIndexCstInt() As clsLocation = {}
    Friend cIndexDistrict(,) As clsLocation = New clsLocation(-1, -1) {}
    Friend cIndexRegion() As clsLocation = {}
    ''' <summary>
    ''' Builds the ordered list. Slot 0 is an empty not-set entry, followed by INTERIOR and each
    ''' interior region (IDs 9 to 14) with its districts. COAST comes before region 15, followed by
    ''' regions 15 and 16 with their districts, 34 entries in all. The index arrays hold the same
    ''' objects as curLocations.
    ''' </summary>
    Friend Sub CreateDistricts()
        ReDim curLocations(100)
        ' Sized for 8 current regions of at most 4 districts each; sDistrictRWC is the longest
        ' list.
        ReDim cIndexDistrict(7, 3)
        ReDim cIndexCstInt(1)
        ReDim cIndexRegion(7)
        Dim index As Integer = 0
        curLocations(index) = New clsLocation(enumCstIntFIZ.Interior)
        ' Built as an Interior location and then blanked, so its eCstInt stays Interior while its
        ' names are empty and eLocation is not_set.
        curLocations(index).sDistName = ""
        curLocations(index).sLongName = ""
        curLocations(index).eLocation = enumLocation.not_set
        index += 1
        curLocations(index) = New clsLocation(enumCstIntFIZ.Interior)
        cIndexCstInt(1) = curLocations(index)
        For r As Integer = 0 To curDistrictCodes.GetUpperBound(0)
            ' r 6 is region 15, the first coast region in this order, so the COAST entry is placed
            ' just before it.
            If r = 6 Then
                index += 1
                curLocations(index) = New clsLocation(enumCstIntFIZ.Coast)
                cIndexCstInt(0) = curLocations(index)
            End If
            index += 1
            ' District number 99 makes a region entry.
            curLocations(index) = New clsLocation(r + 9, 99)
            cIndexRegion(r) = curLocations(index)
            For d As Integer = 0 To curDistrictCodes(r).GetUpperBound(0)
                index += 1
                curLocations(index) = New clsLocation(r + 9, d)
                cIndexDistrict(r, d) = curLocations(index)
            Next
        Next
        ReDim Preserve curLocations(index)
    End Sub
    ''' <summary>
    ''' Each value is region ID * 100 plus the district number, with 99 for the region itself.
    ''' Members prefixed x belong to the older regions 6 to 8, and their district numbers follow
    ''' sDistrictName rows 6 to 8.
    ''' </summary>
    Public Enum enumLocation
        not_set = 0
        ''' <summary>
        ''' _none and notset are other names for not_set.
        ''' </summary>
        _none = not_set
        notset = not_set
        Interior = 1
        Coast = 2
        xRCO_Coast = 6 * 100 + 99
        xDCR = 6 * 100 + 0
        xDCK = 6 * 100 + 1
        xDNC = 6 * 100 + 2
        xDNI = 6 * 100 + 3
        xDQC = 6 * 100 + 4
        xDSI = 6 * 100 + 5
        xDSQ = 6 * 100 + 6
        xDSC = 6 * 100 + 7
        xRNI_NorthernInterior = 7 * 100 + 99
        xDFN = 7 * 100 + 0
        xDJA = 7 * 100 + 1
        xDKM = 7 * 100 + 2
        xDMK = 7 * 100 + 3
        xDND = 7 * 100 + 4
        xDPC = 7 * 100 + 5
        xDPG = 7 * 100 + 6
        xDSS = 7 * 100 + 7
        xDVA = 7 * 100 + 8
        xRSI_SouthernInterior = 8 * 100 + 99
        xDMH = 8 * 100 + 0
        xDAB = 8 * 100 + 1
        xDCS = 8 * 100 + 2
        xDCC = 8 * 100 + 3
        xDCH = 8 * 100 + 4
        xDCO = 8 * 100 + 5
        xDHW = 8 * 100 + 6
        xDKA = 8 * 100 + 7
        xDKL = 8 * 100 + 8
        xDOS = 8 * 100 + 9
        xDQU = 8 * 100 + 10
        xDRM = 8 * 100 + 11
        RCB_Cariboo = 9 * 100 + 99
        DCC = 9 * 100 + 0
        DQU = 9 * 100 + 1
        DMH = 9 * 100 + 2
        RTO_ThompsonOkanagan = 10 * 100 + 99
        DKA = 10 * 100 + 0
        DCS = 10 * 100 + 1
        DOS = 10 * 100 + 2
        RKB_KootenayBoundary = 11 * 100 + 99
        DSE = 11 * 100 + 0
        DRM = 11 * 100 + 1
        RNO_Northeast = 12 * 100 + 99
        DPC = 12 * 100 + 0
        DFN = 12 * 100 + 1
        ROM_Omineca = 13 * 100 + 99
        DMK = 13 * 100 + 0
        DPG = 13 * 100 + 1
        DSN = 13 * 100 + 2
        RSK_Skeena = 14 * 100 + 99
        DSS = 14 * 100 + 0
        DKM = 14 * 100 + 1
        DND = 14 * 100 + 2
        RSC_SouthCoast = 15 * 100 + 99
        DCK = 15 * 100 + 0
        DSQ = 15 * 100 + 1
        DSC = 15 * 100 + 2
        RWC_WestCoast = 16 * 100 + 99
        DCR = 16 * 100 + 0
        DNI = 16 * 100 + 1
        DQC = 16 * 100 + 2
        DSI = 16 * 100 + 3
    End Enum
    ''' <summary>
    ''' The values are the region IDs used as the hundreds part of enumLocation.
    ''' </summary>
    Public Enum enumRegion
        xRCO = 6
        xRNI = 7
        xRSI = 8
        RCB_Cariboo = 9
        ROM_Omineca = 13
        RSK_Skeena = 14
        RSC_SouthCoast = 15
        RWC_WestCoast = 16
    End Enum
    ''' <summary>
    ''' Integer division drops the district part: DKA (1000) gives ID 10 and sRegionCode(4), "RTO".
    ''' Values below 600, including Coast, Interior and not_set, give an empty string.
    ''' </summary>
    Public Function LocationRegionCode(eDist As enumLocation) As String
        Dim iRegion As Integer = CInt(eDist) \ 100
        Select Case iRegion
            Case 6 To 16
                Return sRegionCode(iRegion - 6)
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Only current regions have codes: DSN (1302) gives curDistrictCodes(4)(2), "DSN". A region
    ''' value carries district 99, which is beyond every list, so it gives an empty string, as do
    ''' the older x values.
    ''' </summary>
    Public Function LocationDistrictCode(eDist As enumLocation) As String
        Dim iRegion As Integer = CInt(eDist) \ 100
        Dim iDistrict As Integer = CInt(eDist) Mod 100
        Select Case iRegion
            Case 9 To 16
                If iDistrict <= curDistrictCodes(iRegion - 9).GetUpperBound(0) Then
                    Return curDistrictCodes(iRegion - 9)(iDistrict)
                End If
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Coast and Interior are checked first because their values, 2 and 1, have region 0. After
    ''' that, regions 6, 15 and 16 return _first like Coast, and every other value, including
    ''' not_set, returns _default.
    ''' </summary>
    Public Function setCoastInterior(eDist As enumLocation) As enumCstInt
        If eDist = enumLocation.Coast Then
            Return enumCstInt._first
        ElseIf eDist = enumLocation.Interior Then
            Return enumCstInt._default
        End If
        Dim iRegion As Integer = CInt(eDist) \ 100
        Select Case iRegion
            Case 6, 15, 16
                Return enumCstInt._first
            Case Else ' 7, 8, 9 To 14
                Return enumCstInt._default
        End Select
    End Function
    ''' <summary>
    ''' Older region names come back with their "!" prefix.
    ''' </summary>
    Public Function LocationRegionName(eDist As enumLocation) As String
        Dim iRegion As Integer = CInt(eDist) \ 100
        Select Case iRegion
            Case 6 To 16
                Return sRegionName(iRegion - 6)
        End Select
        Return ""
    End Function
    ''' <summary>
    ''' Expects a district value, with no range check. A region value's column 99 lies beyond the 12
    ''' columns and raises IndexOutOfRangeException.
    ''' </summary>
    Public Function LocationDistrictName(eDist As enumLocation) As String
        Dim iRegion As Integer = CInt(eDist) \ 100
        Dim iDistrict As Integer = CInt(eDist) Mod 100
        Return sDistrictName(iRegion, iDistrict)
    End Function
    ''' <summary>
    ''' Searches current district codes only, ignoring case, and returns the first match: "dpg" is
    ''' found at r 4, d 1 and gives 1301. An unknown code gives not_set.
    ''' </summary>
    Public Function SetLocationDistrict(distCode As String) As enumLocation
        For r As Integer = 0 To curDistrictCodes.GetUpperBound(0)
            For d As Integer = 0 To curDistrictCodes(r).GetUpperBound(0)
                If String.Compare(curDistrictCodes(r)(d), distCode, True) = 0 Then
                    Return CType(((r + 9) * 100) + d, enumLocation)
                End If
            Next
        Next
        Return enumLocation.not_set
    End Function
    Public Function SetLocationDistrictName(distName As String) As enumLocation
        For r As Integer = 0 To curDistrictCodes.GetUpperBound(0)
            For d As Integer = 0 To curDistrictCodes(r).GetUpperBound(0)
                ' Names are matched case-sensitively, since String.Compare with ignoreCase False
                ' is not affected by Option Compare Text.
                If String.Compare(sDistrictName(r + 9, d), distName, False) = 0 Then
                    Return CType(((r + 9) * 100) + d, enumLocation)
                End If
            Next
        Next
        Dim reg As Integer = 0
        ' Next come rows 0-9 of older names. The empty padding ends each row, so an empty name
        ' never matches.
        Do While reg <= 9
            ' Row 9 is a current row that was already searched above, and updateRegDistID leaves
            ' its IDs unchanged.
            For dist As Integer = 0 To sDistrictName.GetUpperBound(1)
                If sDistrictName(reg, dist) = "" Then Exit For
                If String.Compare(sDistrictName(reg, dist), distName, False) = 0 Then
                    ' reg and dist are passed ByRef, so after the call they hold the current
                    ' region ID and district number that the Return encodes.
                    updateRegDistID(reg, dist)
                    Return CType((reg * 100) + dist, enumLocation)
                End If
            Next
            reg += 1
        Loop
        Return enumLocation.not_set
    End Function
    ''' <summary>
    ''' Follows regionMap and districtMap, indexed by the current row and column, one hop at a time
    ''' until the region ID is 9 or more. An older name may therefore pass through an older region
    ''' first. Example: "Chilcotin" at (0, 0) goes to (8, 4), where row 8 also holds "Chilcotin",
    ''' and then to (9, 0), "Cariboo-Chilcotin", so the caller returns 900. The -1 entries sit in
    ''' padding columns, which the caller never passes because it stops at empty names.
    ''' </summary>
    Private Sub updateRegDistID(ByRef r As Integer, ByRef d As Integer)
        Dim regionMap(,) As Integer = {{8, 8, 8, 8, 8, -1, -1, -1, -1, -1, -1, -1},
                                       {8, 8, 8, 8, 8, 8, 8, -1, -1, -1, -1, -1},
                                       {8, 8, 8, 8, 8, 8, 8, -1, -1, -1, -1, -1},
                                       {7, 7, 7, 7, 7, 7, 8, 7, -1, -1, -1, -1},
                                       {7, 7, 7, 7, 7, 7, 6, -1, -1, -1, -1, -1},
                                       {6, 6, 6, 6, 6, 6, 6, 6, 6, -1, -1, -1},
                                       {16, 15, 14, 16, 16, 16, 15, 15, -1, -1, -1, -1},
                                       {12, 13, 14, 13, 14, 12, 13, 14, 13, -1, -1, -1},
                                       {9, 11, 10, 9, 9, 11, 10, 10, 11, 10, 9, 11}}
        Dim districtMap(,) As Integer = {{4, 3, 10, 3, 0, -1, -1, -1, -1, -1, -1, -1},
                                         {6, 7, 2, 2, 9, 9, 9, -1, -1, -1, -1, -1},
                                         {1, 1, 11, 5, 11, 8, 5, -1, -1, -1, -1, -1},
                                         {5, 0, 1, 5, 3, 6, 6, 8, -1, -1, -1, -1},
                                         {7, 7, 2, 7, 4, 4, 2, -1, -1, -1, -1, -1},
                                         {0, 1, 5, 3, 5, 3, 4, 6, 7, -1, -1, -1},
                                         {0, 0, 1, 1, 2, 3, 1, 2, -1, -1, -1, -1},
                                         {1, 2, 1, 0, 2, 0, 1, 0, 2, -1, -1, -1},
                                         {2, 0, 1, 0, 0, 0, 0, 0, 0, 0, 1, 1}}
        ' Each hop reads both maps at the row saved in cur, because r is overwritten before d is
        ' looked up.
        Do While r < 9
            Dim cur As Integer = r
            r = regionMap(cur, d)
            d = districtMap(cur, d)
        Loop
    End Sub
    ''' <summary>
    ''' Current regions (indices 3 to 10) are tried first, ignoring case. The older three match only
    ''' with "!" put in front, so "coast" finds "!Coast" and gives 699.
    ''' </summary>
    Public Function SetLocationRegionName(regionName As String) As enumLocation
        For r As Integer = 3 To sRegionName.GetUpperBound(0)
            If String.Compare(sRegionName(r), regionName, True) = 0 Then
                Return CType(((r + 6) * 100) + 99, enumLocation)
            End If
        Next
        For r As Integer = 0 To 2
            If String.Compare(sRegionName(r), "!" & regionName, True) = 0 Then
                Return CType(((r + 6) * 100) + 99, enumLocation)
            End If
        Next
        Return enumLocation.not_set
    End Function
    ''' <summary>
    ''' Only current region codes are accepted, so RCO, RNI and RSI give not_set. Example: "rsk" is
    ''' at index 8 and gives 1499.
    ''' </summary>
    Public Function SetLocationRegion(regionCode As String) As enumLocation
        For RegionID As Integer = 3 To sRegionCode.GetUpperBound(0)
            If String.Compare(sRegionCode(RegionID), regionCode, True) = 0 Then
                Return CType(((RegionID + 6) * 100) + 99, enumLocation)
            End If
        Next
        Return enumLocation.not_set
    End Function
    ''' <summary>
    ''' Only the first non-blank character counts, after upper-casing. A to C give Coast, D to Z
    ''' give Interior, and anything else, such as a digit, gives not_set. Example: " b2" gives
    ''' Coast.
    ''' </summary>
    Public Function SetLocationFIZ(sFIZ As String) As enumLocation
        If Trim(sFIZ) = "" Then Return enumLocation.not_set
        Dim c As Char = sFIZ.Trim.ToUpper()(0)
        If c >= "A"c AndAlso c <= "C"c Then
            Return enumLocation.Coast
        ElseIf c >= "D"c AndAlso c <= "Z"c Then
            Return enumLocation.Interior
        End If
        Return enumLocation.not_set
    End Function
    ''' <summary>
    ''' Packs the IDs without checking them.
    ''' </summary>
    Friend Function GetLocationDistrict(RegionID As Integer, DistrictID As Integer) As enumLocation
        Return CType((RegionID * 100) + DistrictID, enumLocation)
    End Function
    ''' <summary>
    ''' Represents one entry of the location list. eLocation is its packed value, sDistName the
    ''' padded display name, sLongName the unpadded "region / district" form, and eCstInt its coast
    ''' or interior group.
    ''' </summary>
    Public Class clsLocation
        Friend eLocation As enumLocation = enumLocation.not_set
        Friend sDistName As String = "", sDistCode As String = "", sRegCode As String = "", sRegName As String = ""
        Friend sLongName As String = ""
        Friend eCstInt As enumCstIntFIZ = enumCstIntFIZ.Coast
        ''' <summary>
        ''' A district entry prints its padded name followed by its code, such as "
        ''' Thompson Rivers (DKA)". The group and not-set entries have no code, so they print the
        ''' name alone.
        ''' </summary>
        Public Overrides Function ToString() As String
            If sDistCode = "" Then
                Return sDistName
            Else
                Return sDistName & " (" & sDistCode & ")"
            End If
        End Function
        ''' <summary>
        ''' Names the group entry from sCstIntFIZ in upper case. Any group value other than Coast or
        ''' Interior gets eLocation not_set.
        ''' </summary>
        Sub New(eCstIntFIZ As enumCstIntFIZ)
            eCstInt = eCstIntFIZ
            sDistName = sCstIntFIZ(eCstIntFIZ).ToUpper
            sLongName = sDistName
            If eCstIntFIZ = enumCstIntFIZ.Coast Then
                eLocation = enumLocation.Coast
            ElseIf eCstIntFIZ = enumCstIntFIZ.Interior Then
                eLocation = enumLocation.Interior
            Else
                eLocation = enumLocation.not_set
            End If
        End Sub
        ''' <summary>
        ''' For a region entry (DistrictID 99), RegionID must be from 6 to 16. For a district,
        ''' RegionID must be from 9 to 16 and DistrictID must lie inside that region's code list.
        ''' Region names get 5 leading spaces and district names get 10.
        ''' </summary>
        Sub New(RegionID As Integer, DistrictID As Integer)
            sRegName = sRegionName(RegionID - 6)
            sRegCode = sRegionCode(RegionID - 6)
            If DistrictID = 99 Then
                sDistName = "     " & sRegionName(RegionID - 6)
                sDistCode = sRegionCode(RegionID - 6)
                sLongName = sRegionName(RegionID - 6)
            Else
                sDistName = "          " & sDistrictName(RegionID, DistrictID)
                sDistCode = curDistrictCodes(RegionID - 9)(DistrictID)
                sLongName = sRegName & " / " & sDistrictName(RegionID, DistrictID)
            End If
            eLocation = CType((RegionID * 100) + DistrictID, enumLocation)
            ' Only regions 15 and 16 are coast here.
            If RegionID > 14 Then ' WC, SC
                eCstInt = enumCstIntFIZ.Coast
            Else ' SK, OM, NE, KB, TO, CB
                eCstInt = enumCstIntFIZ.Interior
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Returns the shared object built by CreateDistricts, which must have run first. With
    ''' ApplyDefault set, not_set is first replaced by the default district setting. Coast, Interior
    ''' and not_set have their own entries. Any other value must belong to a current region (IDs 9
    ''' to 16), since the arrays are indexed at ID minus 9: 1301 gives cIndexDistrict(4, 1), and
    ''' 1499 gives cIndexRegion(5).
    ''' </summary>
    Friend Function GetLocationDistrict(eDist As enumLocation, ApplyDefault As Boolean) As clsLocation
        If eDist = enumLocation.not_set Then
            If ApplyDefault Then
                eDist = cSettingItems(enumSettings.eDefaultDistrict).iVal
            End If
        End If
        Select Case eDist
            Case enumLocation.not_set
                Return curLocations(0)
            Case enumLocation.Coast
                Return cIndexCstInt(0)
            Case enumLocation.Interior
                Return cIndexCstInt(1)
        End Select
        Dim region As Integer = CInt(eDist) \ 100
        Dim district As Integer = CInt(eDist) Mod 100
        If district = 99 Then
            Return cIndexRegion(region - 9)
        Else
            Return cIndexDistrict(region - 9, district)
        End If
    End Function
End Module
