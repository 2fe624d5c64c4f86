' Reads a fixed-layout binary stand-table file into a graph of plain holder classes. LoadTIP reads
' the header fields itself and hands each repeated record to a Load* helper. Each helper takes the
' same BinaryReader, consumes a fixed number of bytes and returns a newly filled object. Nothing
' is length-prefixed or seeked, so the order and width of every read is the file format, and
' changing one read shifts every later field. Loops use fixed bounds rather than the counts stored
' in the file. Region codes below 9 are remapped through lookup tables, and each stand is classed
' as coast or interior.
Imports System.IO

Module modTIP
    Public Class clsOPTION
        Friend name As String
        Friend value As String
    End Class

    ''' <summary>
    ''' Holds num and a fixed five-slot option array; LoadTIPspec_option fills all five slots from
    ''' 402 bytes whatever num says.
    ''' </summary>
    Public Class clsSPEC_OPTION
        Friend num As Int16
        Friend cOption(4) As clsOPTION
    End Class

    Public Class clsFERT_RESPONSE
        Friend increase As Single
        Friend age As Single
    End Class

    Public Class clsSPECIES_FERT_MIXTURE
        Friend fert_type As Int16
        Friend num_fert_response(1) As Int16
        ''' <summary>
        ''' The array is 9 by 2. LoadTIPfertMix fills it with j (0–8) outer and i (0–1) inner, so
        ''' the file stores both responses for step 0, then both for step 1, and so on.
        ''' </summary>
        Friend cFert_Response(8, 1) As clsFERT_RESPONSE
    End Class

    ''' <summary>
    ''' One agent record of 127 bytes as LoadTIPOaf_v32_a4 reads it: a 26-char name, a 2-byte count,
    ''' 4-byte flags, five 16-byte entries and a 15-byte child name.
    ''' </summary>
    Public Class clsOaf_v32_a4
        Friend Name As String '26 chars
        Friend m_num_entries As UShort       ' Number of OafEntries
        Friend m_flags As UInteger             ' // Bitwise flags
        Friend OAFentry(4) As clsOafEntry_v32_a4
        Friend m_child(14) As Char    ' // Child agent name
        ''' <summary>
        ''' Keeps only the two lowest flag bits, so the result is 0 to 3 and higher bits are
        ''' ignored; for m_flags = &amp;H6 the And with &amp;H3 gives 2.
        ''' </summary>
        Friend Function ResponseLevel() As UInteger
            Const kMask As UInteger = &H3
            ResponseLevel = kMask And m_flags
        End Function
    End Class

    ''' <summary>
    ''' Each entry is four singles (16 bytes), read step first, then levels 0, 1 and 2.
    ''' </summary>
    Public Class clsOafEntry_v32_a4
        Friend m_step As Single           ' Years since MasterAge for this step
        Friend m_level(2) As Single    ' The three possible levels of treatment
    End Class

    ''' <summary>
    ''' With a one-byte Regen, LoadTIPspecies consumes 3653 bytes per record. That is 60 bytes of
    ''' scalars, 402 for the option block, 10 for five Int16 flags, 1110 for five 222-byte mixtures
    ''' and 4 for two counts. Then come 2032 for sixteen 127-byte agents, 30 for Identity, and Regen
    ''' and Dly.
    ''' </summary>
    Public Class clsSPECIES_DESC_v32_a4
        Friend SName As String '5 chars
        Friend SCd As String '5 chars
        Friend CurveIndex As Int16
        Friend version As Int16
        Friend comp As Single
        Friend site_index As Single
        Friend gw_selection_age As Single
        Friend gw_rotation_age As Single
        Friend gw_expected_gain As Single
        Friend gw_flag As Int16
        Friend si_age As Single
        Friend si_agetype As Int16
        Friend si_httype As Int16
        Friend Actual_TopHt As Single
        Friend Potential_TopHt As Single
        Friend Stock_Agex As Single
        Friend Stock_Height As Single
        Friend cSpec_Option As clsSPEC_OPTION
        Friend si_status As Int16
        Friend si_override As Int16
        Friend ministry As Int16
        Friend fertcustomdialogflag As Int16
        Friend curr_mix As Int16
        Friend Fert_Mix(4) As clsSPECIES_FERT_MIXTURE
        Friend use_spec_oafs As Int16
        Friend num_spec_oaf_agents As Int16
        ''' <summary>
        ''' Sixteen slots, all filled on load independent of num_spec_oaf_agents.
        ''' </summary>
        Friend cOaf(15) As clsOaf_v32_a4
        Friend Identity As String '30 chars
        Friend Regen As Char 'only used for Future yield, value = V or N
        Friend Dly As Single
    End Class

    Public Class clsFERT_APP_v31a10
        Friend start_age As Single
        Friend end_age As Single
        Friend amount As Single
        Friend mixtype As Int16
        Friend effectiveness As Single
    End Class

    ''' <summary>
    ''' Eight bytes per entry, DLL_index then three Int16 values; LoadTIP reads thirty of these in a
    ''' row.
    ''' </summary>
    Public Class clsSINDEX_Default
        Friend DLL_index As Int16
        Friend index(2) As Int16
    End Class

    Public Class clsGeoParam
        Friend region As Int16
        Friend district As Int16
        Friend bgczone As Int16
        Friend slope As Single
        ''' <summary>
        ''' Starts as None, but LoadTIPgeoParam always replaces it with Coast or Interior.
        ''' </summary>
        Friend CoastInt As modUtiliz.enumCoastInt = modUtiliz.enumCoastInt.None
    End Class

    Public Class clsTIP
        Friend sFilename As String
        ''' <summary>
        ''' These defaults only survive on a clsTIP built directly. LoadTIP overwrites all three
        ''' with the file's header values, and release then decides whether six extra bytes are
        ''' skipped.
        ''' </summary>
        Friend signature As Int16 = 17
        Friend version As Int16 = 3
        Friend release As Int16 = 60
        Friend table_number As Int16
        Friend PCd As String  '11 chars
        Friend PDs As String  '31 chars
        Friend xRegen As Char

        ''' <summary>
        ''' Both species arrays hold eight records and are always read in full, so num_species and
        ''' old_num_species are stored counts, not loop limits for loading.
        ''' </summary>
        Friend species(7) As clsSPECIES_DESC_v32_a4
        Friend old_species(7) As clsSPECIES_DESC_v32_a4
        Friend num_species As Int16
        Friend old_num_species As Int16
        Friend si_reference As Int16
        Friend si_anchor As Int16
        Friend RTp As Int16
        Friend VTp As Int16
        Friend interpolationType As Int16
        Friend Est As Single
        Friend Trt As Single
        Friend xDly As Single
        Friend Op(2) As Single
        Friend RG(2) As Single
        Friend Utl(7) As Char
        Friend OtU As Single
        Friend CTrt As Single
        Friend CTHeight As Single
        Friend CTAge As Single
        Friend CTbyHeight As Int16
        Friend CTatEndTable As Int16
        Friend PreCTLine As Int16
        Friend PrePCTLine As Int16
        Friend area As Single
        Friend ShowEcon As Char
        ''' <summary>
        ''' 8 by 4 singles, read row by row: all four coefficients for row 0 come before row 1.
        ''' </summary>
        Friend SnagCoef(7, 3) As Single
        Friend ThinToSnag As Int16
        Friend cFERT_APP_v31a10(4) As clsFERT_APP_v31a10
        Friend Fert_Status As Int16
        Friend Fert_Default_Flag As Int16
        ''' <summary>
        ''' The second dimension has a single column; LoadTIP fills only column 0 for rows 0 to 7.
        ''' </summary>
        Friend CWDCoef(7, 0) As Single
        Friend RepHead As Int16
        Friend includeStandDesc As Int16

        Friend MAITable As Int16
        Friend MSYTTable As Int16
        Friend viewed_flag As Int16
        ''' <summary>
        ''' LoadTIP skips the 1750 bytes at this position and leaves EconParam unset.
        ''' </summary>
        Friend EconParam As String '1750 chars
        Friend GeogParam As clsGeoParam
        Friend ThinStand As Int16

        Friend num_customcolumns As Int16
        ''' <summary>
        ''' All 1024 slots (2048 bytes) are read whatever num_customcolumns holds.
        ''' </summary>
        Friend customcolumns(1023) As Int16

        Friend site_curves(29) As clsSINDEX_Default

        Friend VDYP_Utl As String '8 chars

        'Version 3.1
        Friend IRB_Utl As String '8 chars
        Friend MSYT_OtU As Int16
        Friend VDYP_OtU As Int16
        Friend IRB_OtU As Int16
        Friend Custom_Utl As String '8 chars
        Friend Custom_OtU As Int16
        Friend age_type As Int16
        Friend AISelected As String '70 chars

        Friend crop_trees(4) As Single
        Friend num_crop_trees_values As Int16
        ''' <summary>
        ''' 3 by 5, read with the first index outer.
        ''' </summary>
        Friend crop_index(2, 4) As Int16
        Friend num_fert_mixtures As Int16
        Friend cFert_Mixtures(4) As String
        Friend num_fert_apps As Int16
        Friend num_oaf_agents As Int16
        ''' <summary>
        ''' Same 127-byte agent layout as the per-species cOaf arrays.
        ''' </summary>
        Friend oaf_agent(15) As clsOaf_v32_a4
        Friend decay As Int16
        Friend waste As Int16
        Friend breakage As Int16
        Friend harv_group_selection As Int16
        Friend stand_summary As Int16
        Friend species_summary As Int16
        Friend stand_breakdown(9) As Int16
        Friend species_breakdown(9) As Int16
        Friend use_customoafs As Int16
        Friend use_dwb As Int16
        Friend vraf As Int16
        Friend vraf_perc As Single
        Friend vraf_edge As Single
        Friend vraf_ht As Single
        Friend sum_flag(1) As Int16
        Friend sum_density(1) As Single
        Friend sum_bhage(1) As Single
        Friend sum_ba(1) As Single
        Friend vraf_calctype As Int16
        Friend vraf_geom_clumpsize As Single
        Friend vraf_geom_clumpshape As Int16
        Friend vraf_regr_disp_size As Single
        Friend vraf_regr_agg_size As Single
        Friend vraf_regr_combo As Single
        Friend vraf_calcba_method As Int16
        Friend vraf_geomvraf_ba_clumpsize As Single
        Friend windthrow As Int16
        Friend windthrow_model As Integer
        Friend windthrow_bearing As Integer
        Friend windthrow_mws As Single
        Friend windthrow_direx As Integer
        Friend windthrow_topex As Integer
        Friend windthrow_elev As Single
        Friend windthrow_cl As Single
        Friend windthrow_al As Single
        Friend windthrow_ccwt As Single

    End Class

    ''' <summary>
    ''' Reads the Int16 count and then all five name/value pairs of 40 bytes each, 402 bytes in
    ''' total. Unused slots keep whatever padding the file holds.
    ''' </summary>
    Friend Function LoadTIPspec_option(ByVal br As BinaryReader) As clsSPEC_OPTION
        Dim c As New clsSPEC_OPTION
        Dim i As Int32

        With c
            .num = br.ReadInt16
            For i = 0 To 4
                .cOption(i) = New clsOPTION
                .cOption(i).name = ReadChars(br, 40)
                .cOption(i).value = ReadChars(br, 40)
            Next
        End With

        LoadTIPspec_option = c
    End Function

    ''' <summary>
    ''' Fields are read strictly in file order. The nested loaders share br, so each leaves the
    ''' stream positioned exactly at the next field.
    ''' </summary>
    Friend Function LoadTIPspecies(ByVal br As BinaryReader) As clsSPECIES_DESC_v32_a4
        Dim c As New clsSPECIES_DESC_v32_a4
        Dim i As Int32

        With c
            .SName = ReadChars(br, 5)
            .SCd = ReadChars(br, 5)
            .CurveIndex = br.ReadInt16
            .version = br.ReadInt16
            .comp = br.ReadSingle
            .site_index = br.ReadSingle
            .gw_selection_age = br.ReadSingle
            .gw_rotation_age = br.ReadSingle
            .gw_expected_gain = br.ReadSingle
            .gw_flag = br.ReadInt16
            .si_age = br.ReadSingle
            .si_agetype = br.ReadInt16
            .si_httype = br.ReadInt16
            .Actual_TopHt = br.ReadSingle
            .Potential_TopHt = br.ReadSingle
            .Stock_Agex = br.ReadSingle
            .Stock_Height = br.ReadSingle
            .cSpec_Option = LoadTIPspec_option(br)
            .si_status = br.ReadInt16
            .si_override = br.ReadInt16
            .ministry = br.ReadInt16
            .fertcustomdialogflag = br.ReadInt16
            .curr_mix = br.ReadInt16
            For i = 0 To 4
                ' Five 222-byte mixtures, each a freshly created object.
                .Fert_Mix(i) = LoadTIPfertMix(br)
            Next
            .use_spec_oafs = br.ReadInt16
            .num_spec_oaf_agents = br.ReadInt16
            For i = 0 To 15
                .cOaf(i) = LoadTIPOaf_v32_a4(br)
            Next
            .Identity = ReadChars(br, 30)
            ' ReadChar decodes through the reader's encoding, which is UTF-8 for the constructor
            ' used in LoadTIP. ReadChars instead maps raw bytes one to one.
            .Regen = br.ReadChar
            .Dly = br.ReadSingle
        End With

        LoadTIPspecies = c
    End Function

    ''' <summary>
    ''' Consumes 127 bytes: 26 + 2 + 4 + 5×16 + 15. All five entries are read regardless of
    ''' m_num_entries, because the record has a fixed width in the file.
    ''' </summary>
    Friend Function LoadTIPOaf_v32_a4(ByVal br As BinaryReader) As clsOaf_v32_a4
        Dim c As New clsOaf_v32_a4
        Dim i As Int32

        c.Name = ReadChars(br, 26)
        c.m_num_entries = br.ReadUInt16
        c.m_flags = br.ReadUInt32
        For i = 0 To 4
            c.OAFentry(i) = New clsOafEntry_v32_a4()
            c.OAFentry(i).m_step = br.ReadSingle
            c.OAFentry(i).m_level(0) = br.ReadSingle
            c.OAFentry(i).m_level(1) = br.ReadSingle
            c.OAFentry(i).m_level(2) = br.ReadSingle
        Next
        ' Notice how I do not check for a terminating null???
        For i = 0 To 14
            ' Convert.ToChar on a Byte gives the char with the same code point, so each of the 15
            ' bytes becomes exactly one char.
            c.m_child(i) = Convert.ToChar(br.ReadByte)
        Next

        LoadTIPOaf_v32_a4 = c
    End Function

    ''' <summary>
    ''' Consumes 8 bytes: DLL_index, then index(0) to index(2).
    ''' </summary>
    Friend Function LoadTIPSINDEX_default(ByVal br As BinaryReader) As clsSINDEX_Default
        Dim c As New clsSINDEX_Default
        Dim i As Int32

        c.DLL_index = br.ReadInt16
        For i = 0 To 2
            c.index(i) = br.ReadInt16
        Next

        LoadTIPSINDEX_default = c
    End Function

    ''' <summary>
    ''' Consumes 10 bytes, then translates region and district when region is below 9, and
    ''' classifies the result as coast or interior.
    ''' </summary>
    Friend Function LoadTIPgeoParam(ByVal br As BinaryReader) As clsGeoParam
        Dim c As New clsGeoParam
        Dim old_region, old_district As Int16

        c.region = br.ReadInt16
        c.district = br.ReadInt16
        c.bgczone = br.ReadInt16
        c.slope = br.ReadSingle

        ' Regions 9 and up are kept as read. For lower ones both tables are indexed by (region,
        ' district), so district must lie in 0–11 or the array access throws
        ' IndexOutOfRangeException.
        If c.region < 9 Then
            old_region = c.region
            old_district = c.district

            ' Rows are indexed by the region being translated (0–8) and columns by district
            ' (0–11). Each cell gives the replacement region, paired with the cell at the same
            ' position in tabI0_VPPDistr.
            Dim tabI0_VPPCode As Int16(,) = {
                {8, 8, 8, 8, 8, -1, -1, -1, -2, -1, -1, -1},
                {8, 8, 8, 8, 8, 8, 8, -1, -2, -1, -1, -1},
                {8, 8, 8, 8, 8, 8, 8, -1, -2, -1, -1, -1},
                {7, 7, 7, 7, 7, 7, 8, 7, -2, -1, -1, -1},
                {7, 7, 7, 7, 7, 7, 6, -1, -2, -1, -1, -1},
                {6, 6, 6, 6, 6, 6, 6, 6, 5, -1, -1, -1},
                {16, 15, 14, 16, 16, 16, 15, 14, -1, -1, -1, -1},
                {12, 13, 14, 13, 14, 12, 13, 14, 11, -1, -1, -1},
                {9, 11, 10, 9, 9, 11, 10, 10, 11, 10, 9, 11}
            }

            ' Gives the replacement district for the same (region, district) cell used in
            ' tabI0_VPPCode.
            Dim tabI0_VPPDistr As Int16(,) = {
                {4, 3, 10, 3, 0, -1, -1, -1, -1, -1, -1, -1},
                {6, 7, 2, 2, 9, 9, 9, -1, -1, -1, -1, -1},
                {1, 1, 11, 5, 11, 8, 5, -1, -1, -1, -1, -1},
                {5, 0, 1, 5, 3, 6, 6, 8, -1, -1, -1, -1},
                {7, 7, 2, 7, 4, 4, 2, -1, -1, -1, -1, -1},
                {0, 1, 5, 3, 5, 3, 4, 6, 7, -1, -1, -1},
                {0, 0, 1, 1, 2, 3, 1, 2, -1, -1, -1, -1},
                {1, 2, 1, 0, 2, 0, 1, 0, 2, -1, -1, -1},
                {2, 0, 1, 0, 0, 0, 0, 0, 0, 0, 1, 1}
            }

            ' Regions 0–5 are translated twice: the pair from the first lookup is looked up again
            ' below. For example, region 0, district 0 gives (8, 4) on the first pass, and cell
            ' (8, 4) then gives region 9, district 0.
            If c.region < 6 Then
                c.region = tabI0_VPPCode(old_region, old_district)
                c.district = tabI0_VPPDistr(old_region, old_district)
                old_region = c.region
                old_district = c.district
            End If

            ' Regions 6–8 get only this single lookup; region 6, district 0 becomes region 16,
            ' district 0. For regions 0–5 this is the second pass, using the pair stored just
            ' above.
            c.region = tabI0_VPPCode(old_region, old_district)
            c.district = tabI0_VPPDistr(old_region, old_district)
        End If

        ' Applies to every record, translated or not: region 15 or more is Coast, and anything
        ' lower is Interior. So the region 9 from the two-pass example is Interior and the region
        ' 16 from the single lookup is Coast.
        If c.region >= 15 Then c.CoastInt = modUtiliz.enumCoastInt.Coast Else c.CoastInt = modUtiliz.enumCoastInt.Interior

        LoadTIPgeoParam = c
    End Function

    ''' <summary>
    ''' Consumes 222 bytes: fert_type, two response counts, then 18 entries of three singles each.
    ''' The counts are stored but do not bound the loops.
    ''' </summary>
    Friend Function LoadTIPfertMix(ByVal br As BinaryReader) As clsSPECIES_FERT_MIXTURE
        Dim c As New clsSPECIES_FERT_MIXTURE
        Dim i As Int32, j As Int32

        c.fert_type = br.ReadInt16

        For i = 0 To 1
            c.num_fert_response(i) = br.ReadInt16
        Next
        For j = 0 To 8
            For i = 0 To 1
                c.cFert_Response(j, i) = New clsFERT_RESPONSE()
                ' The first single of each entry is read only to advance the stream, since
                ' clsFERT_RESPONSE has no field for it.
                br.ReadSingle() 'amount
                c.cFert_Response(j, i).increase = br.ReadSingle
                c.cFert_Response(j, i).age = br.ReadSingle
            Next
        Next

        LoadTIPfertMix = c
    End Function

    ''' <summary>
    ''' Consumes 18 bytes in the order start_age, end_age, amount, mixtype (Int16), effectiveness.
    ''' </summary>
    Friend Function LoadTIPfertApp(ByVal br As BinaryReader) As clsFERT_APP_v31a10
        Dim c As New clsFERT_APP_v31a10

        c.start_age = br.ReadSingle
        c.end_age = br.ReadSingle
        c.amount = br.ReadSingle
        c.mixtype = br.ReadInt16
        c.effectiveness = br.ReadSingle

        LoadTIPfertApp = c
    End Function

    ''' <summary>
    ''' Reads the whole file front to back in one pass, so the sequence of reads below is the file
    ''' layout. If the file ends early, the next numeric read throws EndOfStreamException, and the
    ''' Finally block still closes the reader.
    ''' </summary>
    Friend Function LoadTIP(ByVal filename As String) As clsTIP
        Dim myTIP As New clsTIP
        Dim i, j As Int32

        ' Opened before the Try, so a failure to open throws with nothing to close. Once open,
        ' closing br also closes the underlying FileStream.
        Dim br As New BinaryReader(File.Open(filename, FileMode.Open, FileAccess.Read))
        Try

        ' Keeps the text after the last backslash, so dir\a.tip gives a.tip. With no backslash,
        ' LastIndexOf returns -1 and Substring(0) keeps the whole name.
        myTIP.sFilename = filename.Substring(filename.LastIndexOf("\"c) + 1)
        myTIP.signature = br.ReadInt16
        myTIP.version = br.ReadInt16
        ' The release read here is checked later to decide the skip before the geographic block.
        myTIP.release = br.ReadInt16

        myTIP.table_number = br.ReadInt16
        myTIP.PCd = ReadChars(br, 11)
        myTIP.PDs = ReadChars(br, 31)
        myTIP.xRegen = br.ReadChar
        ' Eight current species records, then eight old ones, each 3653 bytes when Regen is a
        ' single byte, come before the counts that follow.
        For i = 0 To 7
            myTIP.species(i) = LoadTIPspecies(br)
        Next
        For i = 0 To 7
            myTIP.old_species(i) = LoadTIPspecies(br)
        Next
        myTIP.num_species = br.ReadInt16
        myTIP.old_num_species = br.ReadInt16
        myTIP.si_reference = br.ReadInt16
        myTIP.si_anchor = br.ReadInt16
        myTIP.RTp = br.ReadInt16
        myTIP.VTp = br.ReadInt16
        myTIP.interpolationType = br.ReadInt16
        myTIP.Est = br.ReadSingle
        myTIP.Trt = br.ReadSingle
        myTIP.xDly = br.ReadSingle
        For i = 0 To 2
            myTIP.Op(i) = br.ReadSingle
        Next
        For i = 0 To 2
            myTIP.RG(i) = br.ReadSingle
        Next
        ' Each of the eight Utl characters goes through ReadChar and so is decoded by the reader's
        ' encoding.
        For i = 0 To 7
            myTIP.Utl(i) = br.ReadChar
        Next
        myTIP.OtU = br.ReadSingle
        myTIP.CTrt = br.ReadSingle
        myTIP.CTHeight = br.ReadSingle
        myTIP.CTAge = br.ReadSingle
        myTIP.CTbyHeight = br.ReadInt16
        myTIP.CTatEndTable = br.ReadInt16
        myTIP.PreCTLine = br.ReadInt16
        myTIP.PrePCTLine = br.ReadInt16
        myTIP.area = br.ReadSingle
        myTIP.ShowEcon = br.ReadChar
        For i = 0 To 7
            For j = 0 To 3
                myTIP.SnagCoef(i, j) = br.ReadSingle
            Next
        Next
        myTIP.ThinToSnag = br.ReadInt16
        For i = 0 To 4
            myTIP.cFERT_APP_v31a10(i) = LoadTIPfertApp(br)
        Next
        myTIP.Fert_Status = br.ReadInt16
        myTIP.Fert_Default_Flag = br.ReadInt16
        For i = 0 To 7
            myTIP.CWDCoef(i, 0) = br.ReadSingle
        Next
        myTIP.RepHead = br.ReadInt16
        myTIP.includeStandDesc = br.ReadInt16

        myTIP.MAITable = br.ReadInt16
        myTIP.MSYTTable = br.ReadInt16
        myTIP.viewed_flag = br.ReadInt16
        ' Discards the 1750 bytes at EconParam's position.
        br.ReadBytes(1750)
        ' Files with release 59 or higher carry six more bytes here, which are skipped unread;
        ' with release 58 or lower the geographic block follows the 1750 bytes directly.
        If myTIP.release >= 59 Then br.ReadBytes(6)
        myTIP.GeogParam = LoadTIPgeoParam(br)
        myTIP.ThinStand = br.ReadInt16

        myTIP.num_customcolumns = br.ReadInt16
        ' All 1024 Int16 values are read regardless of num_customcolumns.
        For i = 0 To 1023
            myTIP.customcolumns(i) = br.ReadInt16
        Next

        ' Thirty 8-byte entries, 240 bytes in all.
        For i = 0 To 29
            myTIP.site_curves(i) = LoadTIPSINDEX_default(br)
        Next
        myTIP.VDYP_Utl = ReadChars(br, 8)

        'Version 3.1
        myTIP.IRB_Utl = ReadChars(br, 8)
        myTIP.MSYT_OtU = br.ReadInt16
        myTIP.VDYP_OtU = br.ReadInt16
        myTIP.IRB_OtU = br.ReadInt16
        myTIP.Custom_Utl = ReadChars(br, 8)
        myTIP.Custom_OtU = br.ReadInt16
        myTIP.age_type = br.ReadInt16
        myTIP.AISelected = ReadChars(br, 70)

        For i = 0 To 4
            myTIP.crop_trees(i) = br.ReadSingle
        Next
        myTIP.num_crop_trees_values = br.ReadInt16

        ' Filled with i outer, so the file stores row 0's five values, then row 1's, then row 2's.
        For i = 0 To 2
            For j = 0 To 4
                myTIP.crop_index(i, j) = br.ReadInt16
            Next
        Next

        myTIP.num_fert_mixtures = br.ReadInt16
        ' Five fixed 10-byte names, read whatever num_fert_mixtures holds.
        For i = 0 To 4
            myTIP.cFert_Mixtures(i) = ReadChars(br, 10)
        Next

        myTIP.num_fert_apps = br.ReadInt16
        myTIP.num_oaf_agents = br.ReadInt16
        ' Sixteen 127-byte agent records with the same layout as each species' cOaf.
        For i = 0 To 15
            myTIP.oaf_agent(i) = LoadTIPOaf_v32_a4(br)
        Next
        myTIP.decay = br.ReadInt16
        myTIP.waste = br.ReadInt16
        myTIP.breakage = br.ReadInt16
        myTIP.harv_group_selection = br.ReadInt16
        myTIP.stand_summary = br.ReadInt16
        myTIP.species_summary = br.ReadInt16
        For i = 0 To 9
            myTIP.stand_breakdown(i) = br.ReadInt16
        Next
        For i = 0 To 9
            myTIP.species_breakdown(i) = br.ReadInt16
        Next
        myTIP.use_customoafs = br.ReadInt16
        myTIP.use_dwb = br.ReadInt16

        myTIP.vraf = br.ReadInt16
        myTIP.vraf_perc = br.ReadSingle
        myTIP.vraf_edge = br.ReadSingle
        myTIP.vraf_ht = br.ReadSingle

        ' The paired arrays are stored field by field, not index by index: both flags, then both
        ' densities, both sum_bhage values and both sum_ba values.
        myTIP.sum_flag(0) = br.ReadInt16
        myTIP.sum_flag(1) = br.ReadInt16
        myTIP.sum_density(0) = br.ReadSingle
        myTIP.sum_density(1) = br.ReadSingle
        myTIP.sum_bhage(0) = br.ReadSingle
        myTIP.sum_bhage(1) = br.ReadSingle
        myTIP.sum_ba(0) = br.ReadSingle
        myTIP.sum_ba(1) = br.ReadSingle

        myTIP.vraf_calctype = br.ReadInt16
        myTIP.vraf_geom_clumpsize = br.ReadSingle
        myTIP.vraf_geom_clumpshape = br.ReadInt16
        myTIP.vraf_regr_disp_size = br.ReadSingle
        myTIP.vraf_regr_agg_size = br.ReadSingle
        myTIP.vraf_regr_combo = br.ReadSingle
        myTIP.vraf_calcba_method = br.ReadInt16
        myTIP.vraf_geomvraf_ba_clumpsize = br.ReadSingle
        myTIP.windthrow = br.ReadInt16
        ' The windthrow block mixes 4-byte Int32 and 4-byte Single reads. These are the last
        ' fields read, and any bytes after windthrow_ccwt are left unread.
        myTIP.windthrow_model = br.ReadInt32
        myTIP.windthrow_bearing = br.ReadInt32
        myTIP.windthrow_mws = br.ReadSingle
        myTIP.windthrow_direx = br.ReadInt32
        myTIP.windthrow_topex = br.ReadInt32
        myTIP.windthrow_elev = br.ReadSingle
        myTIP.windthrow_cl = br.ReadSingle
        myTIP.windthrow_al = br.ReadSingle
        myTIP.windthrow_ccwt = br.ReadSingle

        Finally
            ' Runs on success and on any exception, so the file handle is released before an error
            ' reaches the caller.
            br.Close()
            br = Nothing
        End Try

        ' Reached only when every read succeeded; on an exception no partly filled clsTIP is
        ' returned.
        LoadTIP = myTIP
    End Function

    ''' <summary>Reads n single-byte characters as they stand, nulls included.</summary>
    Friend Function ReadChars(ByVal br As BinaryReader, ByVal n As Integer) As String
        ' ChrW maps each byte 0–255 to the code point of the same value, so the string has one
        ' char per byte read. Near the end of the stream ReadBytes returns fewer bytes and the
        ' string is just shorter, without an exception.
        Dim b() As Byte = br.ReadBytes(n)
        Return New String(Array.ConvertAll(b, Function(x) ChrW(x)))
    End Function

End Module
