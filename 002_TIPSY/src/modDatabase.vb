Option Compare Text

''' <summary>
''' Option Compare Text makes every = and Select Case on strings in this module case-insensitive.
''' </summary>
Module modDatabase

    'A constant used to Flag the loading of the full database program
    Friend Const LoadFull As Boolean = True
    ''' <summary>
    ''' PCTtoload and FulltoLoad count files deferred by LoadDatabase in quick mode. The pending
    ''' load routines reset them to 0.
    ''' </summary>
    Friend Const LoadPCT As Boolean = True
    Friend Const LoadCT As Boolean = False
    Friend PCTtoload As Integer = 0
    Friend FulltoLoad As Integer = 0

    '''''Constant Arrays for all files
    Private dExtend() As Double = {0, 0, 37, 27, 33, 39, 39}
    ''' <summary>
    ''' dExtend and this array are both indexed by enumExtend. A dExtend value is the height that a
    ''' run's last row is extended to, and 0 means no extension.
    ''' </summary>
    Friend sExtend() As String = {"Dr", "At", "Pli", "Dr20", "Dr24", "Dr28", "Dr32"}

    ''' <summary>
    ''' These three arrays are parallel and indexed by density ID; index 0 is a slot below the
    ''' lowest table. Each stem count is 10,000 / spacing², rounded, e.g. 3 gives 1111 and 12 gives
    ''' 69.
    ''' </summary>
    Private dDensitySpacing() As Double = {0, 12, 10, 8, 6, 5.5, 5, 4.5, 4, 3.5, 3, 2.5, 2, 1.5, 1, 0.5, 0.2}
    Friend iDensityStems() As Double = {0, 69, 100, 156, 278, 331, 400, 494, 625, 816, 1111, 1600, 2500, 4444, 10000, 40000, 250000}
    Private sDensityCode() As String = {"", "y0", "x0", "80", "60", "55", "50", "45", "40", "35", "30", "25", "20", "15", "10", "5", "2"}
    ''' <summary>
    ''' The PCT and Full Database files have different column IDs and names and units.
    ''' We create one universal column ID for the program and then translate that into the
    ''' correct column at time of loading.  We flag columns that have to be interpolated
    ''' differently as calculated columns.
    ''' </summary>
    ''' <remarks>
    ''' There are three different options for utilization.
    ''' Also stock height is adjusted in all these calculations
    '''  Base - +0 utilization limit, Volume, Basal Area, DBHg and StemCount are from the trees over SH
    '''  125 - +12.5 utilization limit, Volume, Basal Area, DBHg and StemCount are from the trees over SH
    '''  175 - +17.5 utilization limit, Volume, Basal Area, DBHg and StemCount are from the trees over SH
    '''  </remarks>
    Public Enum enumBaseColumns
        none = -1
        ''' <summary>
        ''' Member order is the tab-separated field order of a .tab data row, because fields are
        ''' stored by position. It must also keep the same order and count as the Base block of
        ''' enumAllColumns, since IndexBaseToAll maps them by a fixed offset.
        ''' </summary>
        YearTASS_Base = 0
        HeightSindex_Base = 1
        VolumeGross = 2
        Volume000 = 3
        Volume125 = 4
        Volume175 = 5
        BasalArea000 = 6
        BasalArea125 = 7
        BasalArea175 = 8
        MeanDBHg000 = 9
        MeanDBHg125 = 10
        MeanDBHg175 = 11
        StemCount000 = 12
        StemCount125 = 13
        StemCount175 = 14
        CrownCover = 15
        Crop250VolUtil125 = 16
        Crop250DBHgMean = 17
        Crop250LiveCrown = 18
        HeightTassTop = 19
        HeightTassMean = 20
        HeightTassPredom = 21
        MAI000 = 22
        MAI125 = 23
        MAI175 = 24
        VPT000 = 25
        VPT125 = 26
        VPT175 = 27

        ''' <summary>
        ''' last must equal the first bound of baseData, and length is last + 1.
        ''' </summary>
        last = 27
        length = 28
    End Enum

    Public Enum enumExtend
        none = -1
        Dr = 0
        At = 1
        Pli = 2
        Dr20 = 3
        Dr24 = 4
        Dr28 = 5
        Dr32 = 6
        last = 6
    End Enum
    Public Enum enumCT
        none = 0
        CT1 = 1
        CT2 = 2
        CT3 = 3
    End Enum


    Public Enum enumFullColumns
        none = -1

        'Full Part A
        YearTASS_Full = 0
        ''' <summary>
        ''' Member order is the field order of a .taf data row. Columns the file does not supply
        ''' stay 0 until CalculateDBcolumns fills them. This block must match the Full block of
        ''' enumAllColumns one to one, from 49 to 268.
        ''' </summary>
        HeightSindex_Full = 1

        'Full PartB
        Lumber_2_or_Better_2x4 = 2
        Lumber_2_or_Better_2x6 = 3
        Lumber_2_or_Better_2x8 = 4
        Lumber_2_or_Better_2x10 = 5
        Residual_Chips = 6
        Residual_Sawdust = 7
        Residual_Shavings = 8
        Residual_Trim = 9
        Residual_Bark = 10
        Mortality_Stems = 11
        Mortality_DBHg_Mean = 12
        Mortality_Height_Mean = 13
        Mortality_Basal_Area = 14
        Mortality_Volume_Total = 15
        Mortality_Stems_Size_Class_5 = 16
        Mortality_Stems_Size_Class_15 = 17
        Mortality_Stems_Size_Class_25 = 18
        Mortality_Stems_Size_Class_35 = 19
        Mortality_Stems_Size_Class_45 = 20
        Mortality_Stems_Size_Class_55 = 21
        Mortality_Stems_Size_Class_65 = 22
        Mortality_Volume_Size_Class_5 = 23
        Mortality_Volume_Size_Class_15 = 24
        Mortality_Volume_Size_Class_25 = 25
        Mortality_Volume_Size_Class_35 = 26
        Mortality_Volume_Size_Class_45 = 27
        Mortality_Volume_Size_Class_55 = 28
        Mortality_Volume_Size_Class_65 = 29
        Stems_Diameter_Class_0 = 30
        Stems_Diameter_Class_5 = 31
        Stems_Diameter_Class_10 = 32
        Stems_Diameter_Class_15 = 33
        Stems_Diameter_Class_20 = 34
        Stems_Diameter_Class_25 = 35
        Stems_Diameter_Class_30 = 36
        Stems_Diameter_Class_35 = 37
        Stems_Diameter_Class_40 = 38
        Stems_Diameter_Class_45 = 39
        Stems_Diameter_Class_50 = 40
        Stems_Diameter_Class_55 = 41
        Stems_Diameter_Class_60 = 42
        Stems_Diameter_Class_65 = 43
        Stems_Diameter_Class_70 = 44
        Stems_Diameter_Class_75 = 45
        Stems_Diameter_Class_80 = 46
        Stems_Diameter_Class_85 = 47
        Stems_Diameter_Class_90 = 48
        Volume_Diameter_Class_0 = 49
        Volume_Diameter_Class_5 = 50
        Volume_Diameter_Class_10 = 51
        Volume_Diameter_Class_15 = 52
        Volume_Diameter_Class_20 = 53
        Volume_Diameter_Class_25 = 54
        Volume_Diameter_Class_30 = 55
        Volume_Diameter_Class_35 = 56
        Volume_Diameter_Class_40 = 57
        Volume_Diameter_Class_45 = 58
        Volume_Diameter_Class_50 = 59
        Volume_Diameter_Class_55 = 60
        Volume_Diameter_Class_60 = 61
        Volume_Diameter_Class_65 = 62
        Volume_Diameter_Class_70 = 63
        Volume_Diameter_Class_75 = 64
        Volume_Diameter_Class_80 = 65
        Volume_Diameter_Class_85 = 66
        Volume_Diameter_Class_90 = 67
        Logs_Grade_D = 68
        Logs_Grade_F = 69
        Logs_Grade_H = 70
        Logs_Grade_I = 71
        Logs_Grade_J = 72
        Logs_Grade_U = 73
        Logs_Grade_X = 74
        Logs_Grade_Y = 75
        Juvenille_Volume000 = 76
        Juvenille_Volume125 = 77
        Juvenille_Volume175 = 78

        'Full part C
        Biomass_Live_Wood = 79
        Biomass_Live_Bark = 80
        Biomass_Live_Foliar = 81
        Biomass_Live_Branch = 82
        Biomass_Live_Roots = 83
        Biomass_Dead_Wood = 84
        Biomass_Dead_Bark = 85
        Biomass_Dead_Foliar = 86
        Biomass_Dead_Branch = 87
        Biomass_Dead_Roots = 88
        mean_height_to_crown_base = 89
        mean_crown_length = 90
        Lumber_Graded_SS_2x4 = 91
        Lumber_Graded_SS_2x6 = 92
        Lumber_Graded_SS_2x8 = 93
        Lumber_Graded_SS_2x10 = 94
        Lumber_Graded_1_2x4 = 95
        Lumber_Graded_1_2x6 = 96
        Lumber_Graded_1_2x8 = 97
        Lumber_Graded_1_2x10 = 98
        Lumber_Graded_2_2x4 = 99
        Lumber_Graded_2_2x6 = 100
        Lumber_Graded_2_2x8 = 101
        Lumber_Graded_2_2x10 = 102
        Lumber_Graded_3_2x4 = 103
        Lumber_Graded_3_2x6 = 104
        Lumber_Graded_3_2x8 = 105
        Lumber_Graded_3_2x10 = 106
        Lumber_Graded_4_2x4 = 107
        Lumber_Graded_4_2x6 = 108
        Lumber_Graded_4_2x8 = 109
        Lumber_Graded_4_2x10 = 110
        Lumber_Degraded_SS_2x4 = 111
        Lumber_Degraded_SS_2x6 = 112
        Lumber_Degraded_SS_2x8 = 113
        Lumber_Degraded_SS_2x10 = 114
        Lumber_Degraded_1_2x4 = 115
        Lumber_Degraded_1_2x6 = 116
        Lumber_Degraded_1_2x8 = 117
        Lumber_Degraded_1_2x10 = 118
        Lumber_Degraded_2_2x4 = 119
        Lumber_Degraded_2_2x6 = 120
        Lumber_Degraded_2_2x8 = 121
        Lumber_Degraded_2_2x10 = 122
        Lumber_Degraded_3_2x4 = 123
        Lumber_Degraded_3_2x6 = 124
        Lumber_Degraded_3_2x8 = 125
        Lumber_Degraded_3_2x10 = 126
        Lumber_Degraded_4_2x4 = 127
        Lumber_Degraded_4_2x6 = 128
        Lumber_Degraded_4_2x8 = 129
        Lumber_Degraded_4_2x10 = 130
        Industrial_Logs_D38L13 = 131
        Industrial_Logs_D38L11 = 132
        Industrial_Logs_D38L8 = 133
        Industrial_Logs_D30L13 = 134
        Industrial_Logs_D30L11 = 135
        Industrial_Logs_D30L8 = 136
        Industrial_Logs_D20L13 = 137
        Industrial_Logs_D20L11 = 138
        Industrial_Logs_D20L8 = 139
        Industrial_Logs_D125L13 = 140
        Industrial_Logs_D125L11 = 141
        Industrial_Logs_D125L8 = 142
        Industrial_Logs_D125L63 = 143
        Industrial_Logs_D125L51 = 144
        Industrial_Logs_D125L5 = 145
        Industrial_Logs_D305 = 146
        Industrial_Logs_D254 = 147
        Industrial_Logs_D203 = 148
        Industrial_Logs_D178 = 149
        Industrial_Logs_D152 = 150
        VPT_Diameter_Class_0 = 151
        VPT_Diameter_Class_5 = 152
        VPT_Diameter_Class_10 = 153
        VPT_Diameter_Class_15 = 154
        VPT_Diameter_Class_20 = 155
        VPT_Diameter_Class_25 = 156
        VPT_Diameter_Class_30 = 157
        VPT_Diameter_Class_35 = 158
        VPT_Diameter_Class_40 = 159
        VPT_Diameter_Class_45 = 160
        VPT_Diameter_Class_50 = 161
        VPT_Diameter_Class_55 = 162
        VPT_Diameter_Class_60 = 163
        VPT_Diameter_Class_65 = 164
        VPT_Diameter_Class_70 = 165
        VPT_Diameter_Class_75 = 166
        VPT_Diameter_Class_80 = 167
        VPT_Diameter_Class_85 = 168
        VPT_Diameter_Class_90 = 169
        Biomass_Live_Total = 170
        Biomass_Live_Above = 171
        Biomass_Dead_Total = 172
        Biomass_Dead_Above = 173
        Carbon_Live_Total = 174
        Carbon_Live_Above = 175
        Carbon_Dead_Total = 176
        Carbon_Dead_Above = 177
        Carbon_Live_Wood = 178
        Carbon_Live_Bark = 179
        Carbon_Live_Foliar = 180
        Carbon_Live_Branch = 181
        Carbon_Live_Roots = 182
        Carbon_Dead_Wood = 183
        Carbon_Dead_Bark = 184
        Carbon_Dead_Foliar = 185
        Carbon_Dead_Branch = 186
        Carbon_Dead_Roots = 187
        CO2e_Live_Total = 188
        CO2e_Live_Above = 189
        CO2e_Dead_Total = 190
        CO2e_Dead_Above = 191
        CO2e_Live_Wood = 192
        CO2e_Live_Bark = 193
        CO2e_Live_Foliar = 194
        CO2e_Live_Branch = 195
        CO2e_Live_Roots = 196
        CO2e_Dead_Wood = 197
        CO2e_Dead_Bark = 198
        CO2e_Dead_Foliar = 199
        CO2e_Dead_Branch = 200
        CO2e_Dead_Roots = 201
        Logs_Grade_All = 202
        Lumber_2_or_Better_All = 203
        Lumber_Graded_All = 204
        Lumber_Degraded_All = 205
        LRF_2_or_Better_All = 206
        LRF_Graded_All = 207
        LRF_Degraded_All = 208
        Mortality_VPT_Size_Class_5 = 209
        Mortality_VPT_Size_Class_15 = 210
        Mortality_VPT_Size_Class_25 = 211
        Mortality_VPT_Size_Class_35 = 212
        Mortality_VPT_Size_Class_45 = 213
        Mortality_VPT_Size_Class_55 = 214
        Mortality_VPT_Size_Class_65 = 215

        Juvenille_Percent000 = 216 'This is a place holder and is not real data
        Juvenille_Percent125 = 217
        Juvenille_Percent175 = 218
        Crown_Bulk_Density = 219

        last = 219
        length = 220
    End Enum

    ''' <summary>
    ''' The special columns are select from Full to allow for the switching of Conifer and Deciduous
    ''' We need to add tese columns into a list of columns from the DB as they are calculated A+B etc
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum enumCalcColumns
        none = -1
        Year = 0
        TotalAge = 1
        BHAge = 2
        StandAge = 3
        HeightSindex = 4
        Height = 5
        GWgain = 6
        FertGain = 7
        OAFremoval = 8
        OAFmortality = 9
        OAFimpact = 10

        OAF = 11    'Summ (removal, mort, impact)
        Volume = 12 'Volume+Juven000 (Juv000 = Juv175 = Juv125)
        BasalArea = 13
        DBHg = 14
        SPH = 15
        MAI = 16
        VPT = 17
        CC = 18 'Crown Cover
        Juvenille_Volume = 19 'Juvenille vol (000)
        Juvenille_Percent = 20
        last = 20
        length = 21
    End Enum
    Public Enum enumSiteColumns
        none = -1
        Year = 0
        Total_Age = 1
        BH_Age = 2
        Stand_Age = 3
        HeightSindex = 4
        Height = 5
        GWgain = 6
        FertGain = 7
        OAFremoval = 8
        OAFmortality = 9
        OAFimpact = 10
        dbRowID = 11
        dbOffset = 12
        last = 12
        'older names of the columns above
        Proj_Age = Stand_Age
        Age_Lt = BH_Age
        Ht_Dom = HeightSindex
        Ht_Dom_Act = Height
        Corr_Fact_Ht5Sph = Height
        Vol_Gen = OAFimpact
        Vol_Mer = OAFmortality
        EarlyOAF = OAFremoval
        BA_Act = FertGain
    End Enum
    Public Enum enumColUtil
        AutoUtil = 0
        Total000 = 1
        Util125 = 2
        Util175 = 3
    End Enum
    Public Enum enumColSpecies
        All = 0
        ConiferOnly = 1
        DeciduousOnly = 2
        NonCommercial = 3
    End Enum
    Public Enum enumOAFApply
        none = 0
        ReduceOnly = 1
        ReduceMove = 2
    End Enum

    Public Enum enumPCT
        none = 0
        PCT = 1
    End Enum
    Public Enum enumColOperation
        none = 0 'No operation
        Sum_A_to_B = 1 'A+B+C etc for ranges of columns such as sum(D2W3 thru D2W5)
        A_Divide_B = 2 'A/B for Volume (base to full convert)
        Biomass_To_Carbon = 3
        Biomass_To_CO2e = 4
        CrownBulkDensity = 5
        MAI = 6
        Delta = 7
        ProRate = 8
        ProRate250 = 9
        ProRate125 = ProRate
    End Enum

    ''' <summary>
    ''' USE AllColumn for strings and addressing entries on interface.
    ''' This is a combined enumeration for interpolating the database into the graph
    ''' or tabular data
    ''' </summary>
    Public Enum enumAllColumns
        none = -1 'Add nothing to the database grid
        'The values Year to HeightSindex are copied from the selected curve - and not from the database.
        Year = 0
        TotalAge = 1
        BHAge = 2
        StandAge = 3
        HeightSindex = 4

        ' IMPORTANT The other columns are interpolated from data!!!!!!!!!
        Height = 5
        GWgain = 6
        FertGain = 7
        OAFremoval = 8
        OAFmortality = 9
        OAFimpact = 10
        OAF = 11 'Summ (removal, mort, impact)
        Volume = 12 'Volume+Juven000 (Juv000 = Juv175 = Juv125)
        BasalArea = 13
        DBHg = 14
        SPH = 15
        MAI = 16
        VPT = 17
        CC = 18 'Crown Cover
        Juvenille_Volume = 19 'Juvenille vol (000)
        Juvenille_Percent = 20 'Can be calculated from Volume and Juvenille volume

        'Base columns (Full columns are below)
        YearTASS_Base = 21 'Initial TASS year for Base (NOT Full)
        ''' <summary>
        ''' The Base block starts at 21 (YearTASS_Base). IndexBaseToAll and CalculateDBcolumns add
        ''' or subtract 21 to move between this enum and baseData columns, so inserting a member
        ''' anywhere before the Full block shifts every mapping.
        ''' </summary>
        HeightSindex_Base = 22
        VolumeGross = 23
        Volume000 = 24
        Volume125 = 25
        Volume175 = 26
        BasalArea000 = 27
        BasalArea125 = 28
        BasalArea175 = 29
        MeanDBHg000 = 30
        MeanDBHg125 = 31
        MeanDBHg175 = 32
        StemCount000 = 33
        StemCount125 = 34
        StemCount175 = 35
        CrownCover = 36
        Crop250VolUtil125 = 37
        Crop250DBHgMean = 38
        Crop250LiveCrown = 39
        HeightTassTop = 40
        HeightTassMean = 41
        HeightTassPredom = 42
        MAI000 = 43
        MAI125 = 44
        MAI175 = 45
        VPT000 = 46
        VPT125 = 47
        VPT175 = 48

        'Full columns
        YearTASS_Full = 49
        ''' <summary>
        ''' The Full block starts at 49 (YearTASS_Full) and must stay 220 members long, e.g.
        ''' Crown_Bulk_Density 219 + 49 = 268.
        ''' </summary>
        HeightSindex_Full = 50
        Lumber_2_or_Better_2x4 = 51
        Lumber_2_or_Better_2x6 = 52
        Lumber_2_or_Better_2x8 = 53
        Lumber_2_or_Better_2x10 = 54
        Residual_Chips = 55
        Residual_Sawdust = 56
        Residual_Shavings = 57
        Residual_Trim = 58
        Residual_Bark = 59
        Mortality_Stems = 60
        Mortality_DBHg_Mean = 61
        Mortality_Height_Mean = 62
        Mortality_Basal_Area = 63
        Mortality_Volume_Total = 64
        Mortality_Stems_Size_Class_5 = 65
        Mortality_Stems_Size_Class_15 = 66
        Mortality_Stems_Size_Class_25 = 67
        Mortality_Stems_Size_Class_35 = 68
        Mortality_Stems_Size_Class_45 = 69
        Mortality_Stems_Size_Class_55 = 70
        Mortality_Stems_Size_Class_65 = 71
        Mortality_Volume_Size_Class_5 = 72
        Mortality_Volume_Size_Class_15 = 73
        Mortality_Volume_Size_Class_25 = 74
        Mortality_Volume_Size_Class_35 = 75
        Mortality_Volume_Size_Class_45 = 76
        Mortality_Volume_Size_Class_55 = 77
        Mortality_Volume_Size_Class_65 = 78
        Stems_Diameter_Class_0 = 79
        Stems_Diameter_Class_5 = 80
        Stems_Diameter_Class_10 = 81
        Stems_Diameter_Class_15 = 82
        Stems_Diameter_Class_20 = 83
        Stems_Diameter_Class_25 = 84
        Stems_Diameter_Class_30 = 85
        Stems_Diameter_Class_35 = 86
        Stems_Diameter_Class_40 = 87
        Stems_Diameter_Class_45 = 88
        Stems_Diameter_Class_50 = 89
        Stems_Diameter_Class_55 = 90
        Stems_Diameter_Class_60 = 91
        Stems_Diameter_Class_65 = 92
        Stems_Diameter_Class_70 = 93
        Stems_Diameter_Class_75 = 94
        Stems_Diameter_Class_80 = 95
        Stems_Diameter_Class_85 = 96
        Stems_Diameter_Class_90 = 97
        Volume_Diameter_Class_0 = 98
        Volume_Diameter_Class_5 = 99
        Volume_Diameter_Class_10 = 100
        Volume_Diameter_Class_15 = 101
        Volume_Diameter_Class_20 = 102
        Volume_Diameter_Class_25 = 103
        Volume_Diameter_Class_30 = 104
        Volume_Diameter_Class_35 = 105
        Volume_Diameter_Class_40 = 106
        Volume_Diameter_Class_45 = 107
        Volume_Diameter_Class_50 = 108
        Volume_Diameter_Class_55 = 109
        Volume_Diameter_Class_60 = 110
        Volume_Diameter_Class_65 = 111
        Volume_Diameter_Class_70 = 112
        Volume_Diameter_Class_75 = 113
        Volume_Diameter_Class_80 = 114
        Volume_Diameter_Class_85 = 115
        Volume_Diameter_Class_90 = 116
        Logs_Grade_D = 117
        Logs_Grade_F = 118
        Logs_Grade_H = 119
        Logs_Grade_I = 120
        Logs_Grade_J = 121
        Logs_Grade_U = 122
        Logs_Grade_X = 123
        Logs_Grade_Y = 124
        Juvenille_Volume000 = 125
        Juvenille_Volume125 = 126
        Juvenille_Volume175 = 127
        Biomass_Live_Wood = 128
        Biomass_Live_Bark = 129
        Biomass_Live_Foliar = 130
        Biomass_Live_Branch = 131
        Biomass_Live_Roots = 132
        Biomass_Dead_Wood = 133
        Biomass_Dead_Bark = 134
        Biomass_Dead_Foliar = 135
        Biomass_Dead_Branch = 136
        Biomass_Dead_Roots = 137
        mean_height_to_crown_base = 138
        mean_crown_length = 139
        Lumber_Graded_SS_2x4 = 140
        Lumber_Graded_SS_2x6 = 141
        Lumber_Graded_SS_2x8 = 142
        Lumber_Graded_SS_2x10 = 143
        Lumber_Graded_1_2x4 = 144
        Lumber_Graded_1_2x6 = 145
        Lumber_Graded_1_2x8 = 146
        Lumber_Graded_1_2x10 = 147
        Lumber_Graded_2_2x4 = 148
        Lumber_Graded_2_2x6 = 149
        Lumber_Graded_2_2x8 = 150
        Lumber_Graded_2_2x10 = 151
        Lumber_Graded_3_2x4 = 152
        Lumber_Graded_3_2x6 = 153
        Lumber_Graded_3_2x8 = 154
        Lumber_Graded_3_2x10 = 155
        Lumber_Graded_4_2x4 = 156
        Lumber_Graded_4_2x6 = 157
        Lumber_Graded_4_2x8 = 158
        Lumber_Graded_4_2x10 = 159
        Lumber_Degraded_SS_2x4 = 160
        Lumber_Degraded_SS_2x6 = 161
        Lumber_Degraded_SS_2x8 = 162
        Lumber_Degraded_SS_2x10 = 163
        Lumber_Degraded_1_2x4 = 164
        Lumber_Degraded_1_2x6 = 165
        Lumber_Degraded_1_2x8 = 166
        Lumber_Degraded_1_2x10 = 167
        Lumber_Degraded_2_2x4 = 168
        Lumber_Degraded_2_2x6 = 169
        Lumber_Degraded_2_2x8 = 170
        Lumber_Degraded_2_2x10 = 171
        Lumber_Degraded_3_2x4 = 172
        Lumber_Degraded_3_2x6 = 173
        Lumber_Degraded_3_2x8 = 174
        Lumber_Degraded_3_2x10 = 175
        Lumber_Degraded_4_2x4 = 176
        Lumber_Degraded_4_2x6 = 177
        Lumber_Degraded_4_2x8 = 178
        Lumber_Degraded_4_2x10 = 179
        Industrial_Logs_D38L13 = 180
        Industrial_Logs_D38L11 = 181
        Industrial_Logs_D38L8 = 182
        Industrial_Logs_D30L13 = 183
        Industrial_Logs_D30L11 = 184
        Industrial_Logs_D30L8 = 185
        Industrial_Logs_D20L13 = 186
        Industrial_Logs_D20L11 = 187
        Industrial_Logs_D20L8 = 188
        Industrial_Logs_D125L13 = 189
        Industrial_Logs_D125L11 = 190
        Industrial_Logs_D125L8 = 191
        Industrial_Logs_D125L63 = 192
        Industrial_Logs_D125L51 = 193
        Industrial_Logs_D125L5 = 194
        Industrial_Logs_D305 = 195
        Industrial_Logs_D254 = 196
        Industrial_Logs_D203 = 197
        Industrial_Logs_D178 = 198
        Industrial_Logs_D152 = 199
        VPT_Diameter_Class_0 = 200
        VPT_Diameter_Class_5 = 201
        VPT_Diameter_Class_10 = 202
        VPT_Diameter_Class_15 = 203
        VPT_Diameter_Class_20 = 204
        VPT_Diameter_Class_25 = 205
        VPT_Diameter_Class_30 = 206
        VPT_Diameter_Class_35 = 207
        VPT_Diameter_Class_40 = 208
        VPT_Diameter_Class_45 = 209
        VPT_Diameter_Class_50 = 210
        VPT_Diameter_Class_55 = 211
        VPT_Diameter_Class_60 = 212
        VPT_Diameter_Class_65 = 213
        VPT_Diameter_Class_70 = 214
        VPT_Diameter_Class_75 = 215
        VPT_Diameter_Class_80 = 216
        VPT_Diameter_Class_85 = 217
        VPT_Diameter_Class_90 = 218
        Biomass_Live_Total = 219
        Biomass_Live_Above = 220
        Biomass_Dead_Total = 221
        Biomass_Dead_Above = 222
        Carbon_Live_Total = 223
        Carbon_Live_Above = 224
        Carbon_Dead_Total = 225
        Carbon_Dead_Above = 226
        Carbon_Live_Wood = 227
        Carbon_Live_Bark = 228
        Carbon_Live_Foliar = 229
        Carbon_Live_Branch = 230
        Carbon_Live_Roots = 231
        Carbon_Dead_Wood = 232
        Carbon_Dead_Bark = 233
        Carbon_Dead_Foliar = 234
        Carbon_Dead_Branch = 235
        Carbon_Dead_Roots = 236
        CO2e_Live_Total = 237
        CO2e_Live_Above = 238
        CO2e_Dead_Total = 239
        CO2e_Dead_Above = 240
        CO2e_Live_Wood = 241
        CO2e_Live_Bark = 242
        CO2e_Live_Foliar = 243
        CO2e_Live_Branch = 244
        CO2e_Live_Roots = 245
        CO2e_Dead_Wood = 246
        CO2e_Dead_Bark = 247
        CO2e_Dead_Foliar = 248
        CO2e_Dead_Branch = 249
        CO2e_Dead_Roots = 250
        Logs_Grade_All = 251
        Lumber_2_or_Better_All = 252
        Lumber_Graded_All = 253
        Lumber_Degraded_All = 254
        LRF_2_or_Better_All = 255
        LRF_Graded_All = 256
        LRF_Degraded_All = 257
        Mortality_VPT_Size_Class_5 = 258
        Mortality_VPT_Size_Class_15 = 259
        Mortality_VPT_Size_Class_25 = 260
        Mortality_VPT_Size_Class_35 = 261
        Mortality_VPT_Size_Class_45 = 262
        Mortality_VPT_Size_Class_55 = 263
        Mortality_VPT_Size_Class_65 = 264
        Juvenille_Percent000 = 265
        Juvenille_Percent125 = 266
        Juvenille_Percent175 = 267
        Crown_Bulk_Density = 268
        last = 268
        length = 269

        ''' <summary>
        ''' Section markers are multiples of 1000 so they never collide with column values, which
        ''' end at 268.
        ''' </summary>
        SECTION_Species1 = 1000
        SECTION_Species2 = 2000
        SECTION_Species3 = 3000
        SECTION_Species4 = 4000
        SECTION_Species5 = 5000
        SECTION_Species6 = 6000
        SECTION_Species7 = 7000
        SECTION_Species8 = 8000
        SECTION_TreatmentUnit1 = 10000
        SECTION_TreatmentUnit2 = 20000
        SECTION_TreatmentUnit3 = 30000
        SECTION_TreatmentUnit4 = 40000
        SECTION_TreatmentUnit5 = 50000
    End Enum
    ''' <summary>
    ''' Each column in the DB can be one of these
    ''' </summary>
    ''' <remarks>
    ''' The columns have special characteristics.
    ''' Calculated columns are also adjusted to Utilization. The user selects the Utilization that they want.
    ''' 
    ''' Base columns are for all PCT and CT.
    ''' Full columns are for only PCT.
    ''' </remarks>
    Public Enum enumColumnType
        ''' <summary>
        ''' The values are implicit, starting at 0 for none.
        ''' </summary>
        none = 0 'Not allowed to show in data
        calc 'Calculate this column (no direct data source)
        Base 'Obtainable from the Base table data
        BaseCalc 'It is obtainable from the full data by a calculation of columns
        Full 'Obtainable only from the full table data
        FullCalc 'Obtainable only from the full table data via a calculation
        Choose 'Generally a base and a full column that the user picks the default, or on the graph they pick which one they want
    End Enum
    Public Enum enumDBFileType
        none
        base
        full
    End Enum
    Public Enum enumFileSection
        none
        header
        run
    End Enum
    Public Enum enumImperial
        ''' <summary>
        ''' Member names are parsed from text by getImperial, so renaming one breaks the column
        ''' definitions that use it.
        ''' </summary>
        none
        CENTIMETREF
        METREF
        METRE2F
        METRE3F
        HECTAREF
        KILOMETREF
        TONNEF
        METRE2HAF
        METRE3HAF
        NUMHECTAREF
        TONNEHAF
        PERMETRE3F
        KGMETRE3F
    End Enum

    ''' <summary>
    ''' A class that describes a column in all the databases that we have
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsAllColumn
        ''' <summary>
        ''' eCalcColA and eCalcColB hold enumAllColumns values even for base or full operations.
        ''' CalculateDBcolumns converts them to native columns.
        ''' </summary>
        Friend eID As enumAllColumns = enumAllColumns.none
        Friend cGroup As clsAllGroup = Nothing
        Friend sName As String = ""
        Friend eColType As enumColumnType = enumColumnType.Base
        Friend bProportionalToArea As Boolean = False
        Friend eOAFApply As enumOAFApply = enumOAFApply.none
        Friend bChooseUtilization As Boolean = False 'Flagged True when the column type is Choose
        Friend bChooseConifDecid As Boolean = False 'Flagged True when the data is species dependant
        Friend bChooseOAF As Boolean = False 'Flagged True when the data has a OAF that applies
        Friend eCalcOperation As enumColOperation = enumColOperation.none
        Friend eCalcColA As enumAllColumns = enumAllColumns.none
        Friend eCalcColB As enumAllColumns = enumAllColumns.none
        Friend eColUtil() As enumAllColumns = {}
        Friend sHeader1 As String = ""
        Friend sHeader2 As String = ""
        Friend sFormat As String = ""
        Friend sUnits As String = ""
        Friend sUnitsImperial As String = ""
        Friend eImperialConversion As enumImperial = enumImperial.none
        ''' <summary>
        ''' Example: "Volume | 12.5+ (m³)". The bar and the units are left out when sHeader2 or
        ''' sUnits is blank.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim outstr As String
            Dim sUnitsFormated As String = ""
            If sUnits.Trim <> "" Then sUnitsFormated = " (" & sUnits.Trim & ")"

            If sHeader2.Trim <> "" Then
                outstr = sHeader1.Trim & " | " & sHeader2.Trim & sUnitsFormated
            Else
                outstr = sHeader1.Trim & sUnitsFormated
            End If
            Return outstr
        End Function
    End Class
    Public Class clsAllGroup
        Friend sName As String = ""
        Friend bHidden As Boolean = False
        Friend cAllCols() As clsAllColumn = {}
        Friend tmpColList As String = "" 'A temporary variable filled as we walk through basic columns creating the group
        Public Overrides Function ToString() As String
            Return sName & " (" & cAllCols.Length.ToString & ")"
        End Function
    End Class

    Public Class clsTASSspecies
        Friend bIsDefault As Boolean = False
        Friend isDeciduous As Boolean = False
        Friend isNonCommercial As Boolean = False
        Friend sCode As String = ""
        Friend cRegen() As clsTASSregen = {}
        Friend iLow As Integer = -1
        Friend iHigh As Integer = -1

        ''' <summary>
        ''' -1 means unset. Both bounds stay -1 when there are no regen or SI entries.
        ''' </summary>
        Private Sub calcLowHigh()
            iLow = -1
            iHigh = -1
            For Each csr As clsTASSregen In cRegen
                For Each csi As clsTASSsi In csr.cSI
                    If iLow = -1 OrElse iLow > csi.minSI Then iLow = csi.minSI
                    If iHigh = -1 OrElse iHigh < csi.maxSI Then iHigh = csi.maxSI
                Next
            Next
        End Sub

        Public Overrides Function ToString() As String
            If bIsDefault = True Then
                Return "[" & sCode & "]"
            Else
                Return sCode
            End If
        End Function
    End Class
    Public Class clsTASSregen
        Friend cParentSpecies As clsTASSspecies = Nothing
        Friend ePNC As enumPNC = enumPNC._none
        Friend cSI() As clsTASSsi = {}
    End Class
    Public Class clsTASSfile
        Friend bLoaded As Boolean = False
        Friend eFileType As enumDBFileType = enumDBFileType.none
        Friend iPCTht As Integer = 0
        Friend iCTht As Integer = 0
        Friend sTitle As String = ""
        Friend sFileName As String = ""
        Friend sSpeciesName As String = ""
        Friend sSource As String = ""
        Friend sCode As String = ""
        Friend minSI As Integer = 0 'Lowest site index
        Friend maxSI As Integer = 0 'Highest site index also available as tipsyminSI
        Friend ePNC As enumPNC = enumPNC._none 'Not from data
        'See page 269 of user manual, TASS database changes in 2020....
        Friend dStockHeight As Double = 0.2 'Not from data
        Friend dYrsToStockHeight As Double = 0 'Not from data
        '# comma-separated values for site index, stem numbers and utilizations requested using this run. This line is only added to output file if the tree species is selected for “Calculate Site Index” in vol1.dat or if data doesn’t exist for requested stem numbers or utilization and these values come from TIPSY Standard species only.
        Friend sSINDEXspecies As String = ""
        'For special Douglas Fir. All others should close. (# Douglas Fir site index curve used in MOFR volumes. This line is only added to output file for Douglas Fir (0) and if “Douglas Fir Site Index Curve 0/1 = 1” in vol1.dat)
        Friend sSINDEXcurve As String = ""
        Friend sTASSsiteindex As Integer = 0 'Top height at 50 years old
    End Class
    Public Class clsTASSsi
        Friend cTASSfile() As clsTASSfile = {}
        Friend cParentRegen As clsTASSregen = Nothing
        Friend minSI As Integer = 0 'Lowest site index
        Friend maxSI As Integer = 0 'Highest site index also available as tipsyminSI parent talk to grand parent for others
        ''' <summary>
        ''' There are seven slots, one per enumExtend value 0 to 6. Each holds the highest extension
        ''' height applied to any run of this SI.
        ''' </summary>
        Friend dExtended(6) As Double 'this 0-based index of when each code extends by this much
        Friend cTASSsi As clsTASSsi = Nothing
        Friend cTASSrun() As clsTASSrun = {}
        Friend maxStemsID As Integer = -1
        Friend minStemsID As Integer = -1
        Public Overrides Function ToString() As String
            Dim outstr As String = cParentRegen.cParentSpecies.sCode.Trim & "  "
            ' ePNC is used as a character index into " PNC", so its value must be 0 to 3.
            outstr &= " PNC".Substring(cParentRegen.ePNC, 1) & "  "
            outstr &= minSI.ToString("0")
            If minSI <> maxSI Then outstr &= "-" & maxSI.ToString("0")
            Return outstr

        End Function
    End Class
    ''' <summary>
    ''' A single TASS run, but with PCT runs associated withi it.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class clsTASSrun
        ''' <summary>
        ''' This is replaced by the RUN line text when the run is loaded.
        ''' </summary>
        Friend runname As String = "[RUN,1600,896,0]"
        Friend bBaseCalculated As Boolean = False
        Friend bFullCalculated As Boolean = False
        ''' <summary>
        ''' Tables are laid out as (column, row) because ReDim Preserve can only resize the last
        ''' dimension. Rows can be grown and trimmed while loading; columns cannot. An upper bound
        ''' of -1 means no rows until a RUN line is read.
        ''' </summary>
        Friend baseData(27, -1) As Double
        ''' <summary>
        ''' 219 must equal enumFullColumns.last, and 27 above must equal enumBaseColumns.last.
        ''' Loading and the column calculations index these arrays by those enums.
        ''' </summary>
        Friend fullData(219, -1) As Double
        'PCT run
        Friend PCTstems As Integer = 0
        'Data at specific density spacing
        Friend PCTruns() As clsTASSrun = {}
    End Class

    Friend cTASSspecies() As clsTASSspecies = {}

    Friend sBaseColumns() As String = {"Year TASS", "Height (SI)", "Gross", "Total", "Utilization 12.5", "Utilization 17.5", "Basal Area", "BasalArea 12.5", "BasalArea 17.5", "Mean DBHg", "Mean DBHg 12.5", "Mean DBHg 17.5", "Stem Count", "Stem Count 12.5", "Stem Count 17.5", "Crown Cover", "VolUtil125", "DBHg Mean", "Live Crown", "HeightTassTop", "HeightTassMean", "HeightTassPredom"}
    Friend sBaseUnits() As String = {"yrs", "m", "m³", "m³", "m³", "m³", "m²", "m²", "m²", "cm", "cm", "cm", "#", "#", "#", "%", "m³", "cm", "%", "m", "m", "m"}
    'These are the column names for the utilization (see eColUtil)
    Friend sColUtilName() As String = {"Automatic", "0.0+", "12.5+", "17.5+"}
    Friend sColUtilTitle() As String = {"", "0.0+", "12.5+", "17.5+"}
    'These are the column names for the species (see eColSpecies)
    Friend sColSpeciesName() As String = {"All", "Conifer", "Deciduous", "Non Com."}
    Friend sColSpeciesTitle() As String = {"", "Conifer", "Deciduous", "Non Com."}

    Friend sFileType() As String = {"none", "Base", "Full"} 'Matches enumDBFileType

    ''' <summary>
    ''' We start with a simple index in iDensityStems to convert number of stems to density ID or offset from desnity ID.
    ''' </summary>
    ''' <param name="InitalStemsHa">Number of initial stems requested in the project</param>
    ''' <param name="TableID">Starting density ID to load into TIPSY</param>
    ''' <param name="Offset">Offset to apply to the highest point value of the density ID vs the lower ID's same point</param>
    ''' <remarks>There are some things at the first or last that we should be aware of:
    ''' user wants a density below the first to interpolate to a point which will occur at the current height.
    ''' user wants a density ABOVE the last which must be to just reduce density at the current height.</remarks>
    Friend Sub GetInitialDensity(curTASSsi As clsTASSsi, InitalStemsHa As Double, ByRef TableID As Integer, ByRef Offset As Double, ByRef cs As clsSpecies)
        TableID = -1
        Offset = 0
        ' Below the lowest table (69/ha): with UnexpectedVal set, only a warning is added and
        ' TableID stays -1. Otherwise TableID 0 plus a fraction is used, e.g. 50 / 69 ≈ 0.72.
        If InitalStemsHa < iDensityStems(1) Then
            If cSettingItems(enumSettings.UnexpectedVal).bVal = True Then 'use requested density then
                If Not cs Is Nothing Then cs.err.Add("Stems below min SPH", "Initial stems must be at least " & iDensityStems(1).ToString() & "/ha", enumErrorType.Warning, cs, 0)
            Else
                TableID = 0
                Offset = InitalStemsHa / iDensityStems(1)
            End If
        Else
            ' iDensityStems must be ascending for this search. An exact match gives offset 0.
            ' Otherwise the fraction of the way to the next density is used, e.g. 1300 gives
            ' TableID 10 (1111) and (1300 - 1111) / (1600 - 1111) ≈ 0.387.
            For DensityIdx = 1 To curTASSsi.maxStemsID
                If InitalStemsHa = iDensityStems(DensityIdx) Then
                    TableID = DensityIdx
                    Exit For
                ElseIf InitalStemsHa < iDensityStems(DensityIdx + 1) Then
                    TableID = DensityIdx
                    Offset = (InitalStemsHa - iDensityStems(DensityIdx)) / (iDensityStems(DensityIdx + 1) - iDensityStems(DensityIdx))
                    Exit For
                End If
            Next
            ' No bracket was found, so the request is above the highest table. With
            ' UnexpectedValMax set, TableID stays -1 with an error that hides results. Otherwise
            ' the highest table is used with offset 0.
            If TableID = -1 Then 'Use the max stems and then reduce it to the requested number of stems
                If cSettingItems(enumSettings.UnexpectedValMax).bVal = True Then 'use requested density then
                    If Not cs Is Nothing Then
                        cs.err.Add("Reduced Stems/ha", "Initial stems of " & InitalStemsHa.ToString("#,0") & " requested, using max available of " & iDensityStems(curTASSsi.maxStemsID).ToString("#,0"), enumErrorType.ErrorHideResults, cs, 0)
                    End If
                Else
                    If Not cs Is Nothing Then
                        cs.err.Add("Reduced Stems/ha", "Initial stems of " & InitalStemsHa.ToString("#,0") & " requested, using max available of " & iDensityStems(curTASSsi.maxStemsID).ToString("#,0"), enumErrorType.Warning, cs, 0)
                    End If
                    TableID = curTASSsi.maxStemsID
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' When delay is triggered we have to calculate the High and Low stems/ha by a lookup using Height
    ''' </summary>
    ''' <param name="InitialStemsHa"></param>
    ''' <param name="CurrentHeight"></param>
    ''' <param name="TableID"></param>
    ''' <param name="Offset"></param>
    ''' <param name="calcInitDensity"></param>
    ''' <remarks></remarks>
    Private Sub GetCurrentDensity(curTASSsi As clsTASSsi, InitialStemsHa As Double, CurrentHeight As Double, ByRef TableID As Integer, ByRef Offset As Double, ByRef calcInitDensity As Double, cS As clsSpecies)
        Dim stemsHa(curTASSsi.maxStemsID) As Double
        Dim ida As Integer = -1
        Dim offa As Double = 0
        Dim procRun As clsTASSrun = Nothing
        For i As Integer = curTASSsi.minStemsID To curTASSsi.maxStemsID
            If Not curTASSsi.cTASSrun(i) Is Nothing Then
                With curTASSsi.cTASSrun(i)
                    procRun = curTASSsi.cTASSrun(i)
                    ' The row and offset found for the first run are reused for the following
                    ' runs, so the runs are taken to share the same height rows. A fresh search
                    ' happens only when the saved row is at or past the end of the current run.
                    If ida >= .baseData.GetUpperBound(1) Then ida = -1
                    If ida = -1 Then ' find correct height
                        For hti As Integer = 0 To .baseData.GetUpperBound(1)
                            If CurrentHeight < .baseData(1, hti) Then
                                ' For the row pair straddling the height, offa is the fraction of
                                ' the way to the upper row. For example, heights 10 m and 12 m
                                ' with 10.5 m requested give 0.25.
                                ida = hti - 1
                                'calc the offset so I don't have to do this again
                                offa = (CurrentHeight - .baseData(1, hti - 1)) / (.baseData(1, hti) - .baseData(1, hti - 1))
                                Exit For
                            End If
                        Next
                    End If
                    If ida = -1 Then
                        ' Height is exceeding high point in table.
                        If Not cS Is Nothing Then
                            cS.err.Add("Height exceeds limit", "Requested height " & CurrentHeight.ToString("0.0") & "m, using max height in table = " & procRun.baseData(1, procRun.baseData.GetUpperBound(1)).ToString, enumErrorType.Warning, cS, 0)
                        Else
                            AddProcessingError(eProcessingErrors.HeightUnavailable, "Requested height " & CurrentHeight.ToString("0.0") & "m, using max height in table = " & procRun.baseData(1, procRun.baseData.GetUpperBound(1)).ToString)
                        End If
                        ' The height is above the table, so the last segment is used with offset
                        ' 1. That returns the stem count of the final row.
                        ida = .baseData.GetUpperBound(1) - 1
                        offa = 1
                    End If
                    If ida <> -1 Then
                        ' Column 12 is StemCount000. stemsHa(i) is the stem count each density
                        ' table has reached at the current height.
                        stemsHa(i) = .baseData(12, ida) + (.baseData(12, ida + 1) - .baseData(12, ida)) * offa
                    End If
                End With
            End If
        Next
        If procRun Is Nothing Then
            If Not cS Is Nothing Then cS.err.Add("No Table found", "Tables not found for this species", enumErrorType.Warning, cS, 0)
        End If

        Dim maxDensityID As Integer = -1
        TableID = -1
        Offset = 0
        calcInitDensity = 0
        ' stemsHa(1) is the lowest-density table at this height. A request below it is treated as
        ' a fraction of that table, e.g. 30 against 60 gives Offset 0.5 and calcInitDensity 69 ×
        ' 0.5 = 34.5.
        If InitialStemsHa < stemsHa(1) Then
            If cSettingItems(enumSettings.UnexpectedVal).bVal = True Then 'use requested density then
                If Not cS Is Nothing Then
                    cS.err.Add("Below minimum stems/ha", "Initial stems must be at least " & stemsHa(1).ToString() & "/ha", enumErrorType.Warning, cS, 0)
                End If
            Else 'Min stems should reflect the current stems
                TableID = 0
                Offset = InitialStemsHa / stemsHa(1)
                calcInitDensity = iDensityStems(1) * Offset
            End If
        Else
            For i As Integer = curTASSsi.minStemsID + 1 To curTASSsi.maxStemsID
                ' A zero marks a density with no table, and it is skipped. maxDensityID ends as
                ' the highest density that has a table.
                If stemsHa(i) <> 0 Then
                    maxDensityID = i
                    If InitialStemsHa < stemsHa(i) Then
                        TableID = i - 1
                        Offset = (InitialStemsHa - stemsHa(i - 1)) / (stemsHa(i) - stemsHa(i - 1))
                        ' This maps current stems back to an equivalent initial density. For
                        ' example, with 900 stems in the 1111 table, 1400 in the 1600 table and
                        ' 1100 requested, Offset is 0.4 and calcInitDensity is 1111 + 489 × 0.4 =
                        ' 1306.6.
                        calcInitDensity = iDensityStems(i - 1) + (iDensityStems(i) - iDensityStems(i - 1)) * Offset
                        Exit Sub
                    ElseIf InitialStemsHa = stemsHa(i) Then
                        calcInitDensity = iDensityStems(i)
                        TableID = i
                        Exit Sub
                    End If
                End If
            Next
            ' Above the highest table: with UnexpectedValMax set, TableID stays -1 and only a
            ' warning is added. Otherwise the request is clamped to the highest table with offset
            ' 0.
            If cSettingItems(enumSettings.UnexpectedValMax).bVal = True Then 'use requested density then
                If Not cS Is Nothing Then
                    cS.err.Add("Exceeds 250,000 stems/ha", "Current stems cannot exceed 250,000/ha", enumErrorType.Warning, cS, 0)
                End If
            Else
                If Not cS Is Nothing Then
                    cS.err.Add("Exceeds max stems/ha", _
                               "Requested density of " & InitialStemsHa.ToString("#,0") & " stems/ha using max available of " & stemsHa(maxDensityID).ToString("#,0") & _
                                " at height " & CurrentHeight.ToString("0.00") & "m in table " & iDensityStems(maxDensityID).ToString("#,0") & " stems/ha", enumErrorType.Warning, cS, 0)
                End If
                TableID = maxDensityID
                calcInitDensity = iDensityStems(maxDensityID)
            End If
        End If

    End Sub
    Friend Sub calcLoHiOffsetPCT(curTASSsi As clsTASSsi, ThinToDensity As Double, cS As clsSpecies, hiid As Integer, loid As Integer, ByRef hiid2 As Integer, ByRef loid2 As Integer, ByRef dOffsetHi2 As Double)
        If curTASSsi Is Nothing Then Exit Sub
        loid2 = -1
        Dim dThinDensLo As Double = 0
        hiid2 = -1
        ' With no PCT table above the target, the unthinned stand at its initial stems/ha is the
        ' upper bound. With none below, 0 stems is the lower bound.
        Dim dThinDensHi As Double = cS.dCalcInitialSPH
        For PCTidx As Integer = 0 To curTASSsi.cTASSrun(hiid).PCTruns.GetUpperBound(0)
            If Not curTASSsi.cTASSrun(hiid).PCTruns(PCTidx) Is Nothing AndAlso Not curTASSsi.cTASSrun(loid).PCTruns(PCTidx) Is Nothing Then
                ' hiid2 is the first PCT table with stems above the target and loid2 the last one
                ' below it. A PCT table exactly equal to the target is neither. Only slots filled
                ' in both the hi and lo runs count.
                If hiid2 = -1 AndAlso curTASSsi.cTASSrun(hiid).PCTruns(PCTidx).PCTstems > ThinToDensity Then
                    hiid2 = PCTidx
                    dThinDensHi = curTASSsi.cTASSrun(hiid).PCTruns(PCTidx).PCTstems
                End If
                If curTASSsi.cTASSrun(hiid).PCTruns(PCTidx).PCTstems < ThinToDensity Then
                    loid2 = PCTidx
                    dThinDensLo = curTASSsi.cTASSrun(hiid).PCTruns(PCTidx).PCTstems
                End If
            End If
        Next
        ' Example: PCT tables of 1111 and 1600 with a target of 1300 give (1300 - 1111) / (1600 -
        ' 1111) ≈ 0.387.
        dOffsetHi2 = (ThinToDensity - dThinDensLo) / (dThinDensHi - dThinDensLo)
    End Sub
    ''' <summary>
    ''' From the specified SI and Stems/ha return the data table for the given stems/ha
    ''' </summary>
    ''' <param name="curTASSsi"></param>
    ''' <param name="StemsHa"></param>
    ''' <remarks></remarks>
    Friend Sub calcLoHiOffset(curTASSsi As clsTASSsi, StemsHa As Double, Height As Double, ByRef calcInitDensity As Double, cS As clsSpecies, ByRef hiid As Integer, ByRef loid As Integer, ByRef dOffsetHi As Double)
        If curTASSsi Is Nothing Then Exit Sub
        '  For a Standard Wildland Locale, the table at the greatest 
        '  density will still have some stand to thin. Such a stand is 
        '  considered to have the TASS density of 300 trees/ha in 
        '  the example PLUS the density of the stand to thin, in this 
        '  example 10,000 trees/ha. If the needed density reduction to 
        '  BC is 1,500 trees/ha, then the stand is thinned once from 
        '  10,000 to 8,500 trees/ha. 

        '  For a Standard Wildland Locale with a density of 300 or 
        '  fewer trees/ha, interpolation using the logarithms of both 
        '  density and yield is performed to obtain yields at the needed 
        '  density and possible thinning from 300 to the needed density 
        '  is performed. Such a locale is considered to have a density of 
        '  1/2, 1/3, 1/4, or 1/6 of the TASS density depending on which 
        '  is first reached when iterating down from the TASS density. 

        '  Interpolation of the logarithms bases on densities and yields 
        '  associated with the two TASS locales for which the desired 
        '  density falls between. If the locale is greater than 4 m 
        '  tall (12 ft), use height for yield and interpolate arithmetically 
        '  on the densities.

        loid = curTASSsi.minStemsID
        dOffsetHi = 0
        ' A height of 0 means a lookup by initial density. Otherwise the density is found from the
        ' stem counts at that height, and StemsHa is replaced by the equivalent initial density
        ' for the rest of this routine.
        If Height = 0 Then
            calcInitDensity = StemsHa
            GetInitialDensity(curTASSsi, StemsHa, loid, dOffsetHi, cS)
        Else
            Call GetCurrentDensity(curTASSsi, StemsHa, Height, loid, dOffsetHi, calcInitDensity, cS)
            StemsHa = calcInitDensity
        End If
        ' When loid is -1 or out of range, hiid and dOffsetHi are left as they are.
        If loid > curTASSsi.maxStemsID Then loid = -1
        If loid <> -1 Then
            ' An exact density with a table needs no interpolation, so hi and lo are the same
            ' table.
            If dOffsetHi = 0 And Not curTASSsi.cTASSrun(loid) Is Nothing Then
                hiid = loid 'This is exactly a good tree
            Else
                Dim SpacingCopy As Boolean = False
                hiid = loid
                If hiid = curTASSsi.maxStemsID Then
                    If Not cS Is Nothing Then
                        cS.err.Add("Reduced Stems/ha", "Initial stems of " & StemsHa.ToString("#,0") & " requested, using max available of " & iDensityStems(curTASSsi.maxStemsID).ToString("#,0"), enumErrorType.Warning, cS, 0)
                    End If
                Else
                    hiid += 1
                    ' Density slots without a table are skipped upward. Past the highest table
                    ' both ids are clamped to the maximum.
                    While curTASSsi.cTASSrun(hiid) Is Nothing
                        hiid += 1
                        SpacingCopy = True 'For thinning a spacing table to another spacing table when at the same SI.
                        If hiid > curTASSsi.maxStemsID Then
                            If Not cS Is Nothing Then
                                cS.err.Add("Reduced Stems/ha", "Initial stems of " & StemsHa.ToString("#,0") & " requested, using max available of " & iDensityStems(curTASSsi.maxStemsID).ToString("#,0"), enumErrorType.Warning, cS, 0)
                            End If
                            hiid = curTASSsi.maxStemsID
                            loid = curTASSsi.maxStemsID
                            Exit Sub
                        End If
                    End While
                    ' Density slots without a table are skipped downward to the nearest lower one.
                    While loid > curTASSsi.minStemsID AndAlso curTASSsi.cTASSrun(loid) Is Nothing
                        'find a lower one and interpolation from that one
                        loid -= 1
                        SpacingCopy = True 'For thinning a spacing table to another spacing table when at the same SI.
                        If loid = -1 Then
                            Exit While
                        End If
                    End While
                    If SpacingCopy Then
                        ' The offset is recomputed against the densities actually bracketed. For
                        ' example, with 1600 missing, 1300 between 1111 and 2500 gives 189 / 1389
                        ' ≈ 0.136.
                        dOffsetHi = (StemsHa - iDensityStems(loid)) / (iDensityStems(hiid) - iDensityStems(loid))
                    End If
                End If
            End If
        End If
    End Sub

    Friend Sub calcPCTstats(cS As clsSpecies, data(,) As Double)
        Dim lastHt As Integer = 0
        For i As Integer = 1 To data.GetUpperBound(1)
            ' The first row where height does not rise (within 0.00002 m) marks the thinning. The
            ' drop in column 12 stems between the two rows is recorded as stems removed. If there
            ' is no such row, the fields are left unchanged.
            If data(1, i) - data(1, lastHt) < 0.00002 Then 'Find the last point at 0
                cS._PCTgrossStemsRemoved = data(12, lastHt) - data(12, i)
                cS._PCTheight = data(1, i)
                Exit For
            Else
                lastHt = i
            End If
        Next
    End Sub

    Friend Function getDataPCT(curTASSsi As clsTASSsi, full As Boolean, hiid As Integer, loid As Integer, dOffsetHi As Double, hiid2 As Integer, loid2 As Integer, dOffsetHi2 As Double) As Double(,)
        'Have the data from the raw areas so now interpolate it
        Dim Data(,) As Double = Nothing 'data for SI and Stems/ha
        Dim PCTdata(,) As Double = Nothing

        If full Then
            If loid = hiid Then
                ' With one density table, the stored arrays are used directly. Otherwise they are
                ' blended across density with dOffsetHi before the PCT blend.
                If loid2 <> -1 Then PCTdata = curTASSsi.cTASSrun(loid).PCTruns(loid2).fullData
                If hiid2 = -1 Then
                    Data = curTASSsi.cTASSrun(loid).fullData
                Else
                    Data = curTASSsi.cTASSrun(loid).PCTruns(hiid2).fullData
                End If
            ElseIf loid = 0 Then
                ' A loid of 0 means below the lowest density table, so only the hi table is used,
                ' scaled by dOffsetHi.
                If loid2 <> -1 Then PCTdata = interpolate(curTASSsi.cTASSrun(hiid).PCTruns(loid2).fullData, Nothing, dOffsetHi)
                If hiid2 = -1 Then
                    Data = interpolate(curTASSsi.cTASSrun(hiid).fullData, Nothing, dOffsetHi)
                Else
                    Data = interpolate(curTASSsi.cTASSrun(hiid).PCTruns(hiid2).fullData, Nothing, dOffsetHi)
                End If
            Else
                If loid2 <> -1 Then PCTdata = interpolate(curTASSsi.cTASSrun(hiid).PCTruns(loid2).fullData, curTASSsi.cTASSrun(loid).PCTruns(loid2).fullData, dOffsetHi)
                If hiid2 = -1 Then
                    Data = interpolate(curTASSsi.cTASSrun(hiid).fullData, curTASSsi.cTASSrun(loid).fullData, dOffsetHi)
                Else
                    Data = interpolate(curTASSsi.cTASSrun(hiid).PCTruns(hiid2).fullData, curTASSsi.cTASSrun(loid).PCTruns(hiid2).fullData, dOffsetHi)
                End If
            End If
        Else 'BASE
            If loid = hiid Then
                If loid2 <> -1 Then PCTdata = curTASSsi.cTASSrun(loid).PCTruns(loid2).baseData
                If hiid2 = -1 Then
                    Data = curTASSsi.cTASSrun(loid).baseData
                Else
                    Data = curTASSsi.cTASSrun(loid).PCTruns(hiid2).baseData
                End If
            ElseIf loid = 0 Then
                If loid2 <> -1 Then PCTdata = interpolate(curTASSsi.cTASSrun(hiid).PCTruns(loid2).baseData, Nothing, dOffsetHi)
                If hiid2 = -1 Then
                    Data = interpolate(curTASSsi.cTASSrun(hiid).baseData, Nothing, dOffsetHi)
                Else
                    Data = interpolate(curTASSsi.cTASSrun(hiid).PCTruns(hiid2).baseData, Nothing, dOffsetHi)
                End If
            Else
                If loid2 <> -1 Then PCTdata = interpolate(curTASSsi.cTASSrun(hiid).PCTruns(loid2).baseData, curTASSsi.cTASSrun(loid).PCTruns(loid2).baseData, dOffsetHi)
                If hiid2 = -1 Then
                    Data = interpolate(curTASSsi.cTASSrun(hiid).baseData, curTASSsi.cTASSrun(loid).baseData, dOffsetHi)
                Else
                    Data = interpolate(curTASSsi.cTASSrun(hiid).PCTruns(hiid2).baseData, curTASSsi.cTASSrun(loid).PCTruns(hiid2).baseData, dOffsetHi)
                End If
            End If
        End If


        'Now we have to interpolate it with the 2nd PCT table
        Dim retData As Double(,)
        ' The second stage blends across the two PCT densities, with dOffsetHi2 as the weight of
        ' Data, the upper table.
        If loid2 = hiid2 Then
            ' Here no PCT table brackets the target, so retData is a copy of the unthinned data,
            ' and the calculations below do not write into the loaded table.
            retData = CType(Data.Clone(), Double(,))
        ElseIf loid2 = 0 Then
            retData = interpolate(Data, Nothing, dOffsetHi2)
        Else
            retData = interpolate(Data, PCTdata, dOffsetHi2)
        End If

        'So now we have the data computed, but this is interpolated data and requires processing the individual columns
        'that are calculated.

        If full Then
            ' Ratio and product columns are recomputed from the interpolated inputs, because
            ' interpolating a ratio is not the ratio of the interpolated values. Nested PCT runs
            ' are not processed at load time, so this is also their only calculation pass.
            For colID As enumFullColumns = 0 To enumFullColumns.last
                Dim colEnum As enumAllColumns = IndexFullToAll(colID)
                If cAllColumns(colEnum).eCalcOperation = 0 Then
                    'Nothing to do
                Else
                    Call CalculateDBcolumns(retData, colID, colEnum, enumDBFileType.full, retData.GetUpperBound(1), retData)
                End If
            Next
        Else
            For colID As enumBaseColumns = 0 To enumBaseColumns.last
                Dim colEnum As enumAllColumns = IndexBaseToAll(colID)
                If cAllColumns(colEnum).eCalcOperation = 0 Then
                    'Nothing to do
                Else
                    Call CalculateDBcolumns(retData, colID, colEnum, enumDBFileType.base, retData.GetUpperBound(1), retData)
                End If

            Next
        End If

        Return retData
    End Function

    ''' <summary>
    ''' When loid equals hiid the stored array itself is returned, not a copy, so callers that
    ''' change it change the loaded table.
    ''' </summary>
    Friend Function getData(curTASSsi As clsTASSsi, full As Boolean, hiid As Integer, loid As Integer, dOffsetHi As Double) As Double(,)
        'Have the data from the raw areas so now interpolate it
        Dim Data(,) As Double = Nothing
        If full Then
            If loid = hiid Then
                Data = curTASSsi.cTASSrun(loid).fullData
            ElseIf loid = 0 Then
                ' A loid of 0 means below the lowest table, so the hi table is scaled by dOffsetHi
                ' on its own.
                Data = interpolate(curTASSsi.cTASSrun(hiid).fullData, Nothing, dOffsetHi)
            Else
                Data = interpolate(curTASSsi.cTASSrun(hiid).fullData, curTASSsi.cTASSrun(loid).fullData, dOffsetHi)
            End If
        Else 'BASE
            If loid = hiid Then
                Data = curTASSsi.cTASSrun(loid).baseData
            ElseIf loid = 0 Then
                Data = interpolate(curTASSsi.cTASSrun(hiid).baseData, Nothing, dOffsetHi)
            Else
                Data = interpolate(curTASSsi.cTASSrun(hiid).baseData, curTASSsi.cTASSrun(loid).baseData, dOffsetHi)
            End If
        End If
        Return Data
    End Function
    Friend Function interpolate(hi As Double(,), lo As Double(,), dOffsetHi As Double) As Double(,)
        Dim retVal(hi.GetUpperBound(0), hi.GetUpperBound(1)) As Double
        Dim dOffsetLo As Double = 1 - dOffsetHi
        ' No lower table means the density is below the lowest table. Year and height (columns 0
        ' and 1) are kept, and every other column is scaled by dOffsetHi, e.g. 0.72 gives 72 % of
        ' the lowest table's volume.
        If lo Is Nothing Then
            'just copy the high data
            For x As Integer = 0 To hi.GetUpperBound(1)
                For i As Integer = 0 To 1
                    retVal(i, x) = hi(i, x)
                Next
                For i As Integer = 2 To hi.GetUpperBound(0)
                    retVal(i, x) = hi(i, x) * dOffsetHi
                Next
            Next
        Else
            Dim ageDiff As Boolean = False
            ' A different column or row count, or any row with differing years, sends both tables
            ' through FixDifferentAges. Any rows already blended here are then discarded.
            If lo.GetUpperBound(0) <> hi.GetUpperBound(0) OrElse lo.GetUpperBound(1) <> hi.GetUpperBound(1) Then
                ageDiff = True
            Else
                'interpolating based on matching age (column 0)
                For i As Integer = 0 To lo.GetUpperBound(1)
                    If lo(0, i) <> hi(0, i) Then
                        ageDiff = True
                        Exit For
                    Else
                        For j As Integer = 0 To lo.GetUpperBound(0)
                            ' This is a row-by-row blend, e.g. lo 100, hi 200 and dOffsetHi 0.3
                            ' give 100 × 0.7 + 200 × 0.3 = 130.
                            retVal(j, i) = lo(j, i) * dOffsetLo + hi(j, i) * dOffsetHi
                        Next
                    End If
                Next
            End If
            If ageDiff Then
                'Interpolating based on different age/year expansions.
                retVal = FixDifferentAges(lo, hi, dOffsetLo, dOffsetHi)
            End If
        End If
        Return retVal
    End Function
    ''' <summary>
    ''' Merges two tables whose year columns differ. Column 0 must be ascending in both. The result
    ''' has one row per distinct year, and each side is linearly interpolated in year where it lacks
    ''' that row.
    ''' </summary>
    Friend Function FixDifferentAges(lo(,) As Double, hi(,) As Double, dOffsetLo As Double, dOffsetHi As Double) As Double(,)
        'Fix different ages
        Dim xlo As Integer = 0
        Dim xHi As Integer = 0
        Dim dataSIze As Integer = lo.GetUpperBound(1) + hi.GetUpperBound(1)
        Dim loID(dataSIze) As Integer
        Dim hiID(dataSIze) As Integer
        Dim retVal(lo.GetUpperBound(0), dataSIze) As Double
        Dim row As Integer = -1
        ' This is a sorted merge on year. loID and hiID record, for each output row, the row of
        ' each table at or just after that year.
        While xlo <= lo.GetUpperBound(1) OrElse xHi <= hi.GetUpperBound(1)
            If xlo > lo.GetUpperBound(1) Then
                row += 1
                retVal(0, row) = hi(0, xHi)
                loID(row) = xlo
                hiID(row) = xHi
                xHi += 1
            ElseIf xHi > hi.GetUpperBound(1) Then
                row += 1
                retVal(0, row) = lo(0, xlo)
                loID(row) = xlo
                hiID(row) = xHi
                xlo += 1
            ElseIf lo(0, xlo) = hi(0, xHi) Then
                row += 1
                retVal(0, row) = lo(0, xlo)
                loID(row) = xlo
                hiID(row) = xHi
                xlo += 1
                xHi += 1
            ElseIf lo(0, xlo) < hi(0, xHi) Then
                row += 1
                retVal(0, row) = lo(0, xlo)
                loID(row) = xlo
                hiID(row) = xHi
                xlo += 1
            Else
                row += 1
                retVal(0, row) = hi(0, xHi)
                loID(row) = xlo
                hiID(row) = xHi
                xHi += 1
            End If
        End While
        ' Trailing rows whose index is past the end of one table are dropped, so the output covers
        ' only years both tables reach.
        While loID(row) > lo.GetUpperBound(1) OrElse hiID(row) > hi.GetUpperBound(1)
            row -= 1
        End While

        ReDim Preserve retVal(lo.GetUpperBound(0), row)
        Dim tmpData(lo.GetUpperBound(0)) As Double
        For x As Integer = 0 To retVal.GetUpperBound(1)
            ' The year exists in both tables, so values blend directly with the density weights.
            If retVal(0, x) = hi(0, hiID(x)) Then
                If retVal(0, x) = lo(0, loID(x)) Then
                    For i As Integer = 1 To retVal.GetUpperBound(0)
                        retVal(i, x) = hi(i, hiID(x)) * dOffsetHi + lo(i, loID(x)) * dOffsetLo
                    Next
                Else
                    'Interpolate between two lo points
                    Dim dOffL1 As Double = (retVal(0, x) - lo(0, loID(x) - 1)) / (lo(0, loID(x)) - lo(0, loID(x) - 1))
                    ' The year exists only in hi. lo is interpolated between its rows loID-1 and
                    ' loID: for lo years 10 and 20 at year 15, dOffL1 = 0.5 and lo contributes its
                    ' midpoint.
                    Dim dOffL2 As Double = 1 - dOffL1
                    For i As Integer = 1 To retVal.GetUpperBound(0)
                        tmpData(i) = lo(i, loID(x) - 1) * dOffL2 + lo(i, loID(x)) * dOffL1
                        retVal(i, x) = tmpData(i) * dOffsetLo + hi(i, hiID(x)) * dOffsetHi
                    Next
                End If  'hi and lo are == 
            Else
                'Interpolate between two hi points
                Dim dOffH1 As Double = (retVal(0, x) - hi(0, hiID(x) - 1)) / (hi(0, hiID(x)) - hi(0, hiID(x) - 1))
                ' The year exists only in lo, so hi is interpolated between its neighbouring rows
                ' in the same way.
                Dim dOffH2 As Double = 1 - dOffH1
                For i As Integer = 1 To retVal.GetUpperBound(0)
                    tmpData(i) = hi(i, hiID(x) - 1) * dOffH2 + hi(i, hiID(x)) * dOffH1
                    retVal(i, x) = tmpData(i) * dOffsetHi + lo(i, loID(x)) * dOffsetLo
                Next
            End If
        Next

        Return retVal
    End Function
    ''' <summary>
    ''' Return the row the matches the specified height. Interpolates if
    ''' needed.
    ''' </summary>
    ''' <param name="data">data for interpolation</param>
    ''' <param name="ht">Height that we look for</param>
    ''' <param name="lastrow">Returns the row that we wjet the last ht</param>
    ''' <param name="htcol">A one element column of data (it has a height that we need to match.</param>
    ''' <returns>Returns a row of data interpolated for the given height.</returns>
    ''' <remarks></remarks>
    Friend Function GetDataHt(ByRef data(,) As Double, ht As Double, ByRef lastrow As Integer, Optional htcol As Integer = 1) As Double()
        Dim retVal(data.GetUpperBound(0)) As Double

        'interpolate the data
        Dim row1 As Integer = lastrow
        Dim row2 As Integer = lastrow + 1
        Dim offset As Double = 0 'From row1 to row2 being 0 to 1
        ' The search starts at lastrow and returns it updated, so successive calls must ask for
        ' non-decreasing heights to scan the table once.
        For row As Integer = lastrow To data.GetUpperBound(1)
            ' An exact match returns that row. A height past the last row returns the last row,
            ' without extrapolating.
            If data(htcol, row) = ht Then
                row1 = row
                offset = 0
                Exit For
            ElseIf row + 1 > data.GetUpperBound(1) Then
                'at max row and it's lower
                row1 = row
                offset = 0
                Exit For
            ElseIf ht < data(htcol, row + 1) Then
                'row - the one here
                row1 = row
                row2 = row + 1
                ' Example: heights 10 and 12 with ht 10.5 give offset 0.25, so the result is 75 %
                ' of row1 plus 25 % of row2.
                offset = (ht - data(htcol, row1)) / (data(htcol, row2) - data(htcol, row1))
                Exit For
            End If
        Next
        lastrow = row1
        ' A negative offset means ht is below the starting row's height, and an all-zero row is
        ' returned.
        If offset < 0 Then
            For c As Integer = 0 To data.GetUpperBound(0)
                retVal(c) = 0
            Next
        ElseIf offset = 0 Then
            For c As Integer = 0 To data.GetUpperBound(0)
                retVal(c) = data(c, row1)
            Next
        Else 'Interpolate the output
            Dim Doffset2 As Double = 1 - offset
            For c As Integer = 0 To data.GetUpperBound(0)
                retVal(c) = data(c, row1) * Doffset2 + data(c, row2) * offset
            Next
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' This has the same search and interpolation as GetDataHt, on the column given by VolColID.
    ''' That column must be non-decreasing from lastrow on.
    ''' </summary>
    Friend Function GetDataVol(ByRef data(,) As Double, Vol As Double, ByRef lastrow As Integer, Optional VolColID As Integer = 1) As Double()
        Dim retVal(data.GetUpperBound(0)) As Double

        'interpolate the data
        Dim row1 As Integer = lastrow
        Dim row2 As Integer = lastrow + 1
        Dim offset As Double = 0 'From row1 to row2 being 0 to 1
        For row As Integer = lastrow To data.GetUpperBound(1)
            If data(VolColID, row) = Vol Then
                row1 = row
                offset = 0
                Exit For
            ElseIf row + 1 > data.GetUpperBound(1) Then
                'at max row and it's lower
                row1 = row
                offset = 0
                Exit For
            ElseIf Vol < data(VolColID, row + 1) Then
                'row - the one here
                row1 = row
                row2 = row + 1
                offset = (Vol - data(VolColID, row1)) / (data(VolColID, row2) - data(VolColID, row1))
                Exit For
            End If
        Next
        lastrow = row1
        If offset < 0 Then
            For c As Integer = 0 To data.GetUpperBound(0)
                retVal(c) = 0
            Next
        ElseIf offset = 0 Then
            For c As Integer = 0 To data.GetUpperBound(0)
                retVal(c) = data(c, row1)
            Next
        Else 'Interpolate the output
            Dim Doffset2 As Double = 1 - offset
            For c As Integer = 0 To data.GetUpperBound(0)
                retVal(c) = data(c, row1) * Doffset2 + data(c, row2) * offset
            Next
        End If
        Return retVal
    End Function

    Friend Function ConvertToImperial(dVal As Double, eImperial As enumImperial) As Double
        Select Case eImperial
            Case enumImperial.none : Return dVal
            ' Conversion factors: 0.3937 in/cm, 3.28 ft/m, 10.764 ft²/m², 35.32 ft³/m³ and 2.471
            ' acres/ha.
            Case enumImperial.CENTIMETREF : Return dVal * 0.3937
            Case enumImperial.METREF : Return dVal * 3.28
            Case enumImperial.METRE2F : Return dVal * 10.764
            Case enumImperial.METRE3F : Return dVal * 35.32
            Case enumImperial.HECTAREF : Return dVal * 2.471
            Case enumImperial.KILOMETREF : Return dVal * 0.6
            Case enumImperial.TONNEF : Return dVal * 1.1025
            ' Per-hectare values become per-acre by dividing by 2.471, e.g. 100 m³/ha × 35.32 /
            ' 2.471 ≈ 1429 ft³/acre.
            Case enumImperial.METRE2HAF : Return dVal * 10.764 / 2.471
            Case enumImperial.METRE3HAF : Return dVal * 35.32 / 2.471
            Case enumImperial.NUMHECTAREF : Return dVal / 2.471
            Case enumImperial.TONNEHAF : Return dVal * 1.1025 / 2.471
            Case enumImperial.PERMETRE3F : Return dVal / 35.32
            ' kg/m³ to lb/ft³.
            Case enumImperial.KGMETRE3F : Return dVal * 0.06243
        End Select
        ' An enum value not listed here returns 0, not the input.
        Return 0
    End Function

    Friend Function getBaseColumn(word As String) As enumBaseColumns
        'Can only happen from loading the base of the full file in to memory and then
        'translating the column enumeration into a table column ID.
        Dim enumVal As enumBaseColumns = enumBaseColumns.none
        ' Matching is on the member name, ignoring case. A numeric string also parses, as that
        ' member value. Anything else logs a message and returns none (-1).
        If [Enum].TryParse(word, True, enumVal) Then
            Return enumVal
        Else
            AddMsg("Get Base Column, enum not found:" & word, eMsgTyp.err)
            Return enumBaseColumns.none
        End If
    End Function

    Friend Function getFullColumn(word As String) As enumFullColumns
        'Can only happen from loading the base of the full file in to memory and then
        'translating the column enumeration into a table column ID.
        Dim enumVal As enumFullColumns = enumFullColumns.none
        If [Enum].TryParse(word, True, enumVal) Then
            Return enumVal
        Else
            AddMsg("Get Full Column, enum not found:" & word, eMsgTyp.err)
            Return enumFullColumns.none
        End If
    End Function
    Friend Function getImperial(word As String) As enumImperial
        Dim enumVal As enumImperial = enumImperial.none
        If [Enum].TryParse(word, True, enumVal) Then
            Return enumVal
        Else
            AddMsg("Get Imperial Conversion, enum not found:" & word, eMsgTyp.err)
            Return enumImperial.none
        End If
    End Function

    ''' <summary>
    ''' Only an exact match counts. Any stem count not in iDensityStems returns -1.
    ''' </summary>
    Friend Function GetDensityIdx(NunStems As Integer) As Integer
        For i As Integer = 0 To iDensityStems.GetUpperBound(0)
            If iDensityStems(i) = NunStems Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Update this routine to only look for SI and PNC
    ''' </summary>
    ''' <param name="Code"></param>
    ''' <param name="PNC"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetSpecRegnSI(Code As String, PNC As enumPNC, minSI As Integer, maxSI As Integer) As clsTASSsi
        Dim parSpec As clsTASSspecies = Nothing
        Dim parRegen As clsTASSregen = Nothing
        For Each cSpec As clsTASSspecies In cTASSspecies
            If String.Compare(cSpec.sCode, Code, True) = 0 Then
                parSpec = cSpec
                For Each cR As clsTASSregen In parSpec.cRegen
                    If cR.ePNC = PNC Then
                        parRegen = cR
                        For Each cSI As clsTASSsi In parRegen.cSI
                            ' A species, regen or SI that does not match is created and appended.
                            ' A different min or max pair always makes a separate SI entry.
                            If cSI.minSI = minSI And cSI.maxSI = maxSI Then
                                Return cSI
                            End If
                        Next
                    End If
                Next
            End If
        Next
        'If it doesn't exist then create it
        If parSpec Is Nothing Then
            'create new parent species
            parSpec = New clsTASSspecies
            parSpec.sCode = Code
            ' Option Compare Text makes this = and the Select Case below case-insensitive.
            parSpec.isNonCommercial = (Code = "nc")
            Select Case Code
                Case "at", "dr" : parSpec.isDeciduous = True
                Case Else : parSpec.isDeciduous = False
            End Select
            ' ReDim Preserve on an empty {} array (upper bound -1) gives one element.
            ReDim Preserve cTASSspecies(cTASSspecies.GetUpperBound(0) + 1)
            cTASSspecies(cTASSspecies.GetUpperBound(0)) = parSpec
        End If
        If parRegen Is Nothing Then
            parRegen = New clsTASSregen
            parRegen.cParentSpecies = parSpec
            parRegen.ePNC = PNC
            ReDim Preserve parSpec.cRegen(parSpec.cRegen.GetUpperBound(0) + 1)
            parSpec.cRegen(parSpec.cRegen.GetUpperBound(0)) = parRegen
        End If
        'Create a new SI
        Dim tmpSI As New clsTASSsi
        tmpSI.cParentRegen = parRegen
        tmpSI.minSI = minSI
        tmpSI.maxSI = maxSI
        ReDim Preserve parRegen.cSI(parRegen.cSI.GetUpperBound(0) + 1)
        parRegen.cSI(parRegen.cSI.GetUpperBound(0)) = tmpSI
        Return tmpSI

    End Function
    ''' <summary>
    ''' This ends one run. It may add one extension row, then trims the row dimension to the rows
    ''' actually read. It is called at each new RUN line and at end of file. It does nothing before
    ''' the first run.
    ''' </summary>
    Private Sub ResizeandFix(cSI As clsTASSsi, cRun As clsTASSrun, eFileType As enumDBFileType, curRow As Integer, cF As clsTASSfile)
        If Not cRun Is Nothing Then
            'Extend this file if needed for tipsy.exe point
            'Extend is based upon the 0-based point value at dExtend(x) for each type of extension 
            'See https://www.for.gov.bc.ca/hts/external/!publish/tipsy%20common/TIPSY_4.1a_User_Guide.pdf page 739
            Dim eType As enumExtend = enumExtend.none
            Select Case cSI.cParentRegen.cParentSpecies.sCode.Trim
                Case "at" : eType = enumExtend.At
                Case "dr"
                    ' For dr the extension depends on the file's SiteTo value from the header. Any
                    ' value other than those listed uses the Dr entry.
                    Select Case cF.maxSI
                        Case 20 : eType = enumExtend.Dr20
                        Case 24 : eType = enumExtend.Dr24
                        Case 28 : eType = enumExtend.Dr28
                        Case 32 : eType = enumExtend.Dr32
                        Case Else : eType = enumExtend.Dr
                    End Select
                Case "pli" : eType = enumExtend.Pli
            End Select
            ' Codes with a dExtend of 0 (Dr and At) are never extended.
            If eType <> enumExtend.none AndAlso dExtend(eType) > 0 Then
                Dim lastRow As Integer = curRow
                If cSI.dExtended(eType) < dExtend(eType) Then
                    cSI.dExtended(eType) = dExtend(eType)
                End If
                Select Case eFileType
                    Case enumDBFileType.base
                        ' When the last row's height (column 1) is below the extension height, a
                        ' copy of that row is appended with the extension height and year 999. The
                        ' row capacity of 51 set at the RUN line must leave room for it.
                        If cRun.baseData(1, lastRow) < dExtend(eType) Then
                            curRow += 1
                            For i As Integer = 0 To enumBaseColumns.last
                                cRun.baseData(i, curRow) = cRun.baseData(i, lastRow)
                            Next
                            cRun.baseData(1, curRow) = dExtend(eType)
                            cRun.baseData(0, curRow) = 999
                        End If
                    Case enumDBFileType.full
                        If cRun.fullData(1, lastRow) < dExtend(eType) Then
                            curRow += 1
                            For i As Integer = 0 To enumFullColumns.last
                                cRun.fullData(i, curRow) = cRun.fullData(i, lastRow)
                            Next
                            cRun.fullData(1, curRow) = dExtend(eType)
                            cRun.fullData(0, curRow) = 999
                        End If
                End Select

            End If
            'cleanup the data lines
            Select Case eFileType
                Case enumDBFileType.base
                    ' The row count becomes curRow + 1. This works because rows are the last
                    ' dimension.
                    ReDim Preserve cRun.baseData(enumBaseColumns.last, curRow)
                Case enumDBFileType.full
                    ReDim Preserve cRun.fullData(enumFullColumns.last, curRow)
            End Select
        End If

    End Sub

    ''' <summary>
    ''' Read the existing dB in memory and insert into the table all missing spacing tables. Note missing spacing tables exist where ther is no database
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub InsertMissingTables()
        ' Fills one missing density between two loaded ones by linear interpolation in stems/ha.
        ' Only gaps between the lowest and highest loaded tables of an SI are considered.
        Dim ccsc As clsTASSsi
        For [iS] As Integer = 0 To cTASSspecies.GetUpperBound(0)
            Dim cS As clsTASSspecies = cTASSspecies([iS])
            For iR As Integer = 0 To cS.cRegen.GetUpperBound(0)
                Dim cR As clsTASSregen = cS.cRegen(iR)
                For iSI As Integer = 0 To cR.cSI.GetUpperBound(0)
                    ccsc = cR.cSI(iSI)
                    Dim minSTID As Integer = -1
                    Dim maxSTID As Integer = -1
                    For cST As Integer = 0 To ccsc.cTASSrun.GetUpperBound(0)
                        If Not ccsc.cTASSrun(cST) Is Nothing Then
                            minSTID = cST
                            Exit For
                        End If
                    Next
                    For cST As Integer = ccsc.cTASSrun.GetUpperBound(0) To 0 Step -1
                        If Not ccsc.cTASSrun(cST) Is Nothing Then
                            maxSTID = cST
                            Exit For
                        End If
                    Next
                    For cST As Integer = minSTID + 1 To maxSTID - 1
                        If ccsc.cTASSrun(cST) Is Nothing Then
                            'these are the two curves that we need to interpolate
                            Dim cRun_A As clsTASSrun = ccsc.cTASSrun(cST - 1)
                            Dim cRun_B As clsTASSrun = ccsc.cTASSrun(cST + 1)
                            ' Both neighbours are needed. A gap of two or more densities is only
                            ' reported.
                            If cRun_A Is Nothing OrElse cRun_B Is Nothing Then
                                AddMsg("ERROR MORE THAN 1 TASS RUN IS MISSING", eMsgTyp.err)
                            Else 'Create the RUN with interpolated data
                                'Calculate the DensityOffset
                                Dim dFraction As Double = (iDensityStems(cST) - iDensityStems(cST - 1)) / (iDensityStems(cST + 1) - iDensityStems(cST - 1))
                                ' Example: 1111 missing between 816 and 1600 gives (1111 - 816) /
                                ' (1600 - 816) ≈ 0.376 of the way from A to B.
                                Dim cRun_C As New clsTASSrun
                                ' The neighbours' derived columns are already calculated and are
                                ' interpolated with the rest, so the new run is marked calculated.
                                ' Otherwise ProRate would be applied a second time.
                                cRun_C.bBaseCalculated = True
                                ReDim cRun_C.baseData(cRun_B.baseData.GetUpperBound(0), cRun_B.baseData.GetUpperBound(1))
                                For xCol As Integer = 0 To cRun_B.baseData.GetUpperBound(0)
                                    For y As Integer = 0 To cRun_B.baseData.GetUpperBound(1)
                                        ' Cells are matched by row index, not by year, so A and B
                                        ' must have the same shape and year rows. The loop uses
                                        ' B's bounds.
                                        cRun_C.baseData(xCol, y) = cRun_A.baseData(xCol, y) + (cRun_B.baseData(xCol, y) - cRun_A.baseData(xCol, y)) * dFraction
                                    Next
                                Next
                                cRun_C.bFullCalculated = True
                                ReDim cRun_C.fullData(cRun_B.fullData.GetUpperBound(0), cRun_B.fullData.GetUpperBound(1))
                                For xCol As Integer = 0 To cRun_B.fullData.GetUpperBound(0)
                                    For y As Integer = 0 To cRun_B.fullData.GetUpperBound(1)
                                        cRun_C.fullData(xCol, y) = cRun_A.fullData(xCol, y) + (cRun_B.fullData(xCol, y) - cRun_A.fullData(xCol, y)) * dFraction
                                    Next
                                Next
                                cRun_C.runname = "RUN," & iDensityStems(cST).ToString() & ",0,0 - VELVERO Interpolated"
                                ccsc.cTASSrun(cST) = cRun_C
                                AddMsg("Interpolating missing TASS run: " & cS.sCode & " " & sPNC(cR.ePNC) & " " & iDensityStems(cST).ToString(), eMsgTyp.info)
                            End If
                        End If
                    Next
                Next
            Next
        Next

    End Sub

    ''' <summary>
    ''' .tab files fill baseData and .taf files fill fullData. Both go into the same clsTASSrun
    ''' objects of the SI named by the file.
    ''' </summary>
    Friend Sub LoadDatabase(filename As String, Optional quick As Boolean = False)
        If IO.File.Exists(filename) = False Then
            errProject.Add("Database File missing", "Load Database - File not found: " & filename, enumErrorType.ErrorHideResults, Nothing, 0)
            Exit Sub
        End If
        Dim cFile As New clsTASSfile
        Dim sFileName As String = IO.Path.GetFileNameWithoutExtension(filename)
        Dim sExtension As String = IO.Path.GetExtension(filename)
        cFile.eFileType = enumDBFileType.none
        Select Case sExtension.Trim.ToLower
            Case ".tab" : cFile.eFileType = enumDBFileType.base
            Case ".taf" : cFile.eFileType = enumDBFileType.full
            Case Else
        End Select
        If cFile.eFileType = enumDBFileType.none Then
            errProject.Add("Database File Type", "Load Database - Can't read this file type: " & filename, enumErrorType.ErrorHideResults, Nothing, 0)
            Exit Sub
        End If
        'Changed format in 2020
        If sFileName.Length >= 10 Then
            ' The file name is read by fixed position. Characters 0 to 2 are the species code, 3
            ' to 4 minSI, 5 to 6 maxSI, 7 the PNC character, 8 to 9 the PCT height, and 10 to 11
            ' the CT height when the name has 12 or more characters. A failed parse leaves 0.
            Dim specCode As String = sFileName.Substring(0, 3).Trim
            Dim ePNC As enumPNC = getPNC(sFileName.Substring(7, 1))
            Dim minSI As Integer = 0
            Dim maxSI As Integer = 0
            Integer.TryParse(sFileName.Substring(3, 2), minSI)
            Integer.TryParse(sFileName.Substring(5, 2), maxSI)
            Integer.TryParse(sFileName.Substring(8, 2), cFile.iPCTht)
            If sFileName.Length > 11 Then
                Integer.TryParse(sFileName.Substring(10, 2), cFile.iCTht)
            End If
            Dim cSI As clsTASSsi = GetSpecRegnSI(specCode, ePNC, minSI, maxSI)
            ReDim Preserve cSI.cTASSfile(cSI.cTASSfile.GetUpperBound(0) + 1)
            cSI.cTASSfile(cSI.cTASSfile.GetUpperBound(0)) = cFile
            cFile.sFileName = filename
            cFile.bLoaded = False
            'Create the run table now so we can fill it with run data in any order we want.
            If cSI.cTASSrun.GetUpperBound(0) = -1 Then 'if not initialized
                ' This creates one slot per density ID (17 slots), so runs from any file can be
                ' placed in any order.
                ReDim cSI.cTASSrun(iDensityStems.GetUpperBound(0))
            End If
            ' Despite the name, True means the file is only registered now and left for a later
            ' pass. Only quick mode defers, and it defers PCT, full and CT files.
            Dim bLoadNow As Boolean = False
            If quick Then
                If cFile.iPCTht > 0 Then
                    PCTtoload += 1
                    bLoadNow = True
                ElseIf cFile.eFileType = enumDBFileType.full Then
                    FulltoLoad += 1
                    bLoadNow = True
                End If
                If cFile.iCTht > 0 Then bLoadNow = True 'Special Low=High runs that don't have SI or SPH as varibles.
            End If
            If bLoadNow = False Then
                loadDatabaseFile(cSI, cFile)
            End If
        Else
            errProject.Add("Database File Name", "Load Database - Invalid file name: " & filename, enumErrorType.ErrorHideResults, Nothing, 0)
        End If
    End Sub
    Friend Sub loadFulldatabase()
        If FulltoLoad > 0 Then
            frmTIPSY.tooProgress.Visible = True
            ' Value must not exceed Maximum, so FulltoLoad has to count exactly the files this
            ' loop loads.
            frmTIPSY.tooProgress.Maximum = FulltoLoad
            AddMsg("Loading " & FulltoLoad.ToString & " Full database files.", eMsgTyp.info)
            Dim loadedCount As Integer = 0
            For Each cS As modDatabase.clsTASSspecies In modDatabase.cTASSspecies
                For Each cR As modDatabase.clsTASSregen In cS.cRegen
                    For Each cSI As modDatabase.clsTASSsi In cR.cSI
                        For Each cF As modDatabase.clsTASSfile In cSI.cTASSfile
                            If cF.bLoaded = False AndAlso cF.iPCTht = 0 AndAlso cF.eFileType = enumDBFileType.full Then
                                loadedCount += 1
                                frmTIPSY.tooProgress.Value = loadedCount
                                loadDatabaseFile(cSI, cF)
                            End If
                        Next
                    Next
                Next
            Next
            frmTIPSY.tooProgress.Visible = False
            frmTIPSY.tooProgress.Value = 0
            AddMsg(loadedCount.ToString & " Full database files loaded", eMsgTyp.info)
            ' The counter is cleared so later calls do nothing until LoadDatabase queues more
            ' files.
            FulltoLoad = 0
            Call AfterLoadDatabase()
        End If
    End Sub
    Friend Sub loadPCTdatabase()
        ' Pending full files are loaded, with their own AfterLoadDatabase, before the PCT files.
        Call loadFulldatabase()
        If PCTtoload > 0 Then
            frmTIPSY.tooProgress.Visible = True
            frmTIPSY.tooProgress.Maximum = PCTtoload
            AddMsg("Loading " & PCTtoload.ToString & " PCT database files.", eMsgTyp.info)
            Dim loadedCount As Integer = 0
            For Each cS As modDatabase.clsTASSspecies In modDatabase.cTASSspecies
                For Each cR As modDatabase.clsTASSregen In cS.cRegen
                    For Each cSI As modDatabase.clsTASSsi In cR.cSI
                        For Each cF As modDatabase.clsTASSfile In cSI.cTASSfile
                            If cF.iPCTht > 0 AndAlso cF.bLoaded = False Then
                                loadedCount += 1
                                frmTIPSY.tooProgress.Value = loadedCount
                                loadDatabaseFile(cSI, cF)
                            End If
                        Next
                    Next
                Next
            Next
            frmTIPSY.tooProgress.Visible = False
            frmTIPSY.tooProgress.Value = 0
            AddMsg(loadedCount.ToString & " PCT database files loaded", eMsgTyp.info)
            PCTtoload = 0
            Call AfterLoadDatabase()
        End If

    End Sub

    Friend Sub AfterLoadDatabase()
        Call SetDRsiteindex() 'This sets the TASS SI against the site index function curve

        ' This runs again after every deferred pass. Slots filled earlier are no longer Nothing,
        ' so they are not rebuilt.
        Call InsertMissingTables()

        'Update the about to display how much the database loaded.
        Call frmTIPSY.UpdateAbout()

        Call modVRI.LinkVRItoSINDEX()

        Call modVRI.LinkVRItoTASS()

    End Sub

    Private Sub loadDatabaseFile(cSI As clsTASSsi, cF As clsTASSfile)
        Dim cRun As clsTASSrun = Nothing 'The current run
        Dim section As enumFileSection = enumFileSection.none
        Dim curRow As Integer = -1
        Dim lines() As String = IO.File.ReadAllLines(cF.sFileName)
        ' This is set only after the read succeeds. A file whose read throws stays unloaded and is
        ' picked up by the next pending pass.
        cF.bLoaded = True
        For x As Integer = 0 To lines.GetUpperBound(0)
            Dim line As String = lines(x)
            If line = "" Then
                'skip it
            ElseIf line.StartsWith("'") Then
                'skip it VBS and Basic equals a comment
            ElseIf line.StartsWith("[") Then
                ' The first and last characters are dropped, so a header must be exactly "[...]"
                ' with nothing after the closing bracket.
                line = line.Substring(1, line.Length - 2)
                Dim pts() As String = line.Split(",")
                Dim sname As String = pts(0).Trim.ToUpper
                If sname = "TASS SPECIES" Then
                    section = enumFileSection.header
                ElseIf sname = "RUN" Then
                    ' The previous run is closed before cRun is switched to the new one.
                    Call ResizeandFix(cSI, cRun, cF.eFileType, curRow, cF)
                    section = enumFileSection.run
                    Dim tmpST As Integer = 0
                    Dim tmpPCT As Integer = 0
                    Dim tmpCT As Integer = 0
                    Integer.TryParse(pts(1), tmpST)
                    Integer.TryParse(pts(2), tmpPCT)
                    Integer.TryParse(pts(3), tmpCT)
                    ' RUN stem counts must be one of iDensityStems exactly. Otherwise the index is
                    ' -1.
                    Dim idSt As Integer = GetDensityIdx(tmpST)
                    ' A run already created by the other file type, or by an earlier file, is
                    ' reused. This is how base and full data for the same run share one object.
                    If cSI.cTASSrun(idSt) Is Nothing Then
                        cSI.cTASSrun(idSt) = New clsTASSrun
                        cSI.cTASSrun(idSt).runname = line
                        If cSI.minStemsID = -1 OrElse cSI.minStemsID > idSt Then
                            cSI.minStemsID = idSt
                        End If
                        If cSI.maxStemsID = -1 OrElse cSI.maxStemsID < idSt Then
                            cSI.maxStemsID = idSt
                        End If
                    End If
                    cRun = cSI.cTASSrun(idSt)
                    curRow = -1
                    Dim idPC As Integer = -1
                    ' A non-zero second RUN value is a PCT run. It is stored under the unthinned
                    ' run, indexed by the density ID of its stems.
                    If tmpPCT <> 0 Then
                        If cSI.cTASSrun(idSt).PCTruns.GetUpperBound(0) = -1 Then
                            ReDim cSI.cTASSrun(idSt).PCTruns(iDensityStems.GetUpperBound(0))
                        End If
                        idPC = GetDensityIdx(tmpPCT)
                        If cSI.cTASSrun(idSt).PCTruns(idPC) Is Nothing Then
                            cSI.cTASSrun(idSt).PCTruns(idPC) = New clsTASSrun
                            cSI.cTASSrun(idSt).PCTruns(idPC).runname = line
                            cSI.cTASSrun(idSt).PCTruns(idPC).PCTstems = tmpPCT
                        End If
                        cRun = cSI.cTASSrun(idSt).PCTruns(idPC)
                    End If

                    'Create the data array for this run 
                    Select Case cF.eFileType
                        ' Each RUN line allocates 51 rows (0 to 50), replacing any rows already
                        ' held in this file type's array for that run.
                        Case enumDBFileType.base : ReDim cRun.baseData(enumBaseColumns.last, 50)
                        Case enumDBFileType.full : ReDim cRun.fullData(enumFullColumns.last, 50)
                    End Select

                End If
            Else
                Select Case section
                    Case enumFileSection.none
                        'Nothing to read in this section
                    Case enumFileSection.header
                        If line.Contains("=") Then
                            Dim words() As String = line.Split("=")
                            Dim sname As String = words(0).Trim
                            ' The header's File value replaces the path stored by LoadDatabase.
                            If sname = "File" Then
                                cF.sFileName = words(1).Trim
                            ElseIf sname = "DatabaseTitle" Then
                                cF.sTitle = words(1).Trim
                                If sDatabaseTitle = "" Then
                                    sDatabaseTitle = words(1).Trim
                                End If
                                ' The title from this one file always replaces the first title
                                ' kept.
                                If cF.sFileName.EndsWith("dr 2020N00.tab") Then
                                    sDatabaseTitle = words(1).Trim 'To make this one the title that survives.
                                End If
                            ElseIf sname = "SpeciesName" Then
                                cF.sSpeciesName = words(1).Trim
                            ElseIf sname = "Source" Then
                                cF.sSource = words(1).Trim
                            ElseIf sname = "Code" Then
                                cF.sCode = words(1).Trim
                            ElseIf sname = "SiteFrom" Then
                                Integer.TryParse(words(1), cF.minSI)
                            ElseIf sname = "SiteTo" Then
                                Integer.TryParse(words(1), cF.maxSI)
                            ElseIf sname = "PNC" Then
                                cF.ePNC = getPNC(words(1))
                            ElseIf sname = "StockHt" Then
                                Double.TryParse(words(1), cF.dStockHeight)
                            ElseIf sname = "StockAge" Then
                                Double.TryParse(words(1), cF.dYrsToStockHeight)
                            ElseIf sname = "TASSsiteIndex" Then
                                Integer.TryParse(words(1), cF.sTASSsiteindex)
                            ElseIf sname = "TASSsiteSpecies" Then
                                cF.sSINDEXspecies = words(1).Trim
                            ElseIf sname = "TASSsiteCurve" Then
                                cF.sSINDEXcurve = words(1).Trim
                            End If
                        End If
                        'data if not a head or a section is of type:
                    Case enumFileSection.run
                        Dim DataPts() As String = line.Split(vbTab)
                        ' Rows with fewer than 7 tab-separated fields are ignored. Fields beyond
                        ' the last enum column are dropped.
                        If DataPts.GetUpperBound(0) > 5 Then
                            curRow += 1
                            Select Case cF.eFileType
                                Case enumDBFileType.base
                                    For i As Integer = 0 To Math.Min(enumBaseColumns.last, DataPts.GetUpperBound(0))
                                        ' A field that fails to parse is stored as 0.
                                        Double.TryParse(DataPts(i), cRun.baseData(i, curRow))
                                    Next
                                Case enumDBFileType.full
                                    For i As Integer = 0 To Math.Min(enumFullColumns.last, DataPts.GetUpperBound(0))
                                        Double.TryParse(DataPts(i), cRun.fullData(i, curRow))
                                    Next

                            End Select

                        End If
                End Select
            End If

        Next
        Call ResizeandFix(cSI, cRun, cF.eFileType, curRow, cF)

        'Now fill in the calculated numbers that we need.
        If Not cSI Is Nothing Then
            ' This covers every top-level run of the SI, including those from earlier files. The
            ' flags skip runs already calculated. Nested PCT runs are not visited here.
            For Each cRun In cSI.cTASSrun
                If Not cRun Is Nothing Then
                    Select Case cF.eFileType
                        Case enumDBFileType.base
                            If cRun.bBaseCalculated = False Then
                                cRun.bBaseCalculated = True
                                For colID As enumBaseColumns = 0 To enumBaseColumns.last
                                    Dim colEnum As enumAllColumns = IndexBaseToAll(colID)
                                    If cAllColumns(colEnum).eCalcOperation = 0 Then
                                        'Nothing to do
                                    Else
                                        Call CalculateDBcolumns(cRun.baseData, colID, colEnum, enumDBFileType.base, cRun.baseData.GetUpperBound(1), cRun.baseData)
                                    End If

                                Next
                            End If
                        Case enumDBFileType.full
                            If cRun.bFullCalculated = False Then
                                cRun.bFullCalculated = True
                                For colID As enumFullColumns = 0 To enumFullColumns.last
                                    Dim colEnum As enumAllColumns = IndexFullToAll(colID)
                                    If cAllColumns(colEnum).eCalcOperation = 0 Then
                                        'Nothing to do
                                    Else
                                        Call CalculateDBcolumns(cRun.fullData, colID, colEnum, enumDBFileType.full, cRun.baseData.GetUpperBound(1), cRun.baseData)
                                    End If
                                Next
                            End If
                    End Select

                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Populates the data columns with a colID. It is based upon columns added to the end of the real database columns.
    ''' </summary>
    ''' <param name="data"></param>
    ''' <param name="colID">A unique column ID</param>
    ''' <param name="eAC"></param>
    ''' <remarks>
    ''' Some of these columns are calculated.
    ''' </remarks>
    Private Sub CalculateDBcolumns(ByRef data(,) As Double, colID As Integer, eAC As enumAllColumns, eFileType As enumDBFileType, NumRows As Integer, ByRef baseData(,) As Double)
        'translate the column ID from full/base to all columns which numbers them all and makes it easier to talk about them in manaing functions
        Dim ffColID As Integer = -1
        Select Case eFileType 'We translate from the conglomerated enumeration value to the native column ID
            ' eCalcColA is an enumAllColumns value. Subtracting the start of this file's section
            ' gives the native column, e.g. Biomass_Live_Wood 128 - 49 = 79 in fullData.
            Case enumDBFileType.full : ffColID = cAllColumns(eAC).eCalcColA - enumAllColumns.YearTASS_Full
            Case enumDBFileType.base : ffColID = cAllColumns(eAC).eCalcColA - enumAllColumns.YearTASS_Base
        End Select

        Dim colB As Integer = -1
        Dim baseColCcalc As Integer = -1
        If eFileType = enumDBFileType.full Then
            If cAllColumns(eAC).eCalcColB <> enumAllColumns.none Then
                colB = cAllColumns(eAC).eCalcColB - enumAllColumns.YearTASS_Full
                ' A negative result means column B lies in the Base section, before YearTASS_Full.
                ' For example StemCount000 gives 33 - 49 = -16, and 33 - 21 = 12 is its baseData
                ' column.
                If colB < 0 Then
                    'Here we know we are in the full columns and the B column was calculated based upon Base columns. We translate the conglomerated enumeration value to base column ID
                    baseColCcalc = cAllColumns(eAC).eCalcColB - enumAllColumns.YearTASS_Base
                End If
            End If
        ElseIf eFileType = enumDBFileType.base Then
            If cAllColumns(eAC).eCalcColB <> enumAllColumns.none Then
                colB = cAllColumns(eAC).eCalcColB - enumAllColumns.YearTASS_Base
            End If
        End If

        ' Operations work in place on one table. Columns A and B are native indexes into the same
        ' array, except where B was moved to baseData above.
        Select Case cAllColumns(eAC).eCalcOperation
            Case enumColOperation.ProRate 'Adjust Column A by affecting the column by the percentage in Column B
                If ffColID <> -1 Then
                    For x As Integer = 0 To NumRows
                        If data(ffColID, x) > 0 Then
                            ' The stored value is replaced by its product with column A, e.g. 0.5
                            ' × 1111 = 555.5. Running this twice on the same array multiplies
                            ' twice, so it must run once per array; the bBaseCalculated and
                            ' bFullCalculated flags exist for that.
                            data(colID, x) *= data(ffColID, x)
                        End If
                    Next
                End If
            Case enumColOperation.ProRate250 'Adjust Column A by affecting the column by the percentage in Column B
                If ffColID <> -1 Then
                    For x As Integer = 0 To NumRows
                        If data(ffColID, x) > 0 Then
                            ' Column A is capped at 250 before multiplying, e.g. A = 1111 gives a
                            ' factor of 250 and A = 200 gives 200. Rows where A is zero or
                            ' negative keep their raw value.
                            If data(ffColID, x) > 250 Then
                                data(colID, x) *= 250
                            Else
                                data(colID, x) *= data(ffColID, x)
                            End If
                        End If
                    Next
                End If
            Case enumColOperation.A_Divide_B
                If ffColID <> -1 Then
                    If colB > -1 Then
                        For x As Integer = 0 To NumRows
                            If data(colB, x) > 0 Then
                                ' Example: 300 / 1200 = 0.25. When B is zero or negative the row
                                ' becomes NaN rather than raising a division error, so readers of
                                ' this column must expect NaN.
                                data(colID, x) = data(ffColID, x) / data(colB, x)
                            Else
                                data(colID, x) = Double.NaN
                            End If
                        Next
                    ElseIf baseColCcalc > -1 Then 'Using the base table for column B
                        For x As Integer = 0 To NumRows
                            If baseData(baseColCcalc, x) > 0 Then
                                data(colID, x) = data(ffColID, x) / baseData(baseColCcalc, x)
                            Else
                                data(colID, x) = Double.NaN
                            End If
                        Next
                    End If
                End If
            Case enumColOperation.Biomass_To_Carbon
                If ffColID <> -1 Then
                    For x As Integer = 0 To NumRows
                        ' Carbon is taken as half of biomass, e.g. 80 becomes 40.
                        data(colID, x) = data(ffColID, x) / 2
                    Next
                End If
            Case enumColOperation.Biomass_To_CO2e
                If ffColID <> -1 Then
                    ' 44/12 is the CO2-to-carbon molar mass ratio, and /2 is the same half-biomass
                    ' carbon share, so the factor is about 1.833. For example 80 biomass gives
                    ' about 146.7 CO2e.
                    Dim MultCO2e As Double = 44 / 12 / 2
                    For x As Integer = 0 To NumRows
                        data(colID, x) = data(ffColID, x) * MultCO2e
                    Next
                End If
            Case enumColOperation.CrownBulkDensity
                If ffColID <> -1 AndAlso colB <> -1 Then
                    For x As Integer = 0 To NumRows
                        If data(colB, x) > 0 Then
                            ' Example: A = 20 and B = 8 give 20 / 10 / 8 = 0.25. Rows with B of
                            ' zero or less become 0, not NaN.
                            data(colID, x) = data(ffColID, x) / 10 / data(colB, x)
                        Else
                            data(colID, x) = 0
                        End If
                    Next
                End If
            Case enumColOperation.Sum_A_to_B
                If ffColID <> -1 AndAlso colB <> -1 Then
                    For x As Integer = 0 To NumRows
                        data(colID, x) = 0
                        ' The sum is inclusive and runs over native column order. The summed
                        ' columns must therefore stay adjacent in the enum, with A before B; if B
                        ' is less than A the result is 0.
                        For c As Integer = ffColID To colB
                            data(colID, x) += data(c, x)
                        Next
                    Next
                End If
            Case enumColOperation.MAI
                If ffColID <> -1 Then
                    For x As Integer = 0 To NumRows
                        data(colID, x) = data(ffColID, x)
                    Next
                End If
            Case enumColOperation.Delta
                If ffColID <> -1 Then
                    For x As Integer = 0 To NumRows
                        data(colID, x) = data(ffColID, x)
                    Next
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Example: HeightSindex_Base 1 - 0 + 21 = 22.
    ''' </summary>
    Private Function IndexBaseToAll(eBase As enumBaseColumns) As enumAllColumns
        Return eBase - enumBaseColumns.YearTASS_Base + enumAllColumns.YearTASS_Base
    End Function
    ''' <summary>
    ''' Example: Crown_Bulk_Density 219 - 0 + 49 = 268.
    ''' </summary>
    Private Function IndexFullToAll(eFull As enumFullColumns) As enumAllColumns
        Return eFull - enumFullColumns.YearTASS_Full + enumAllColumns.YearTASS_Full
    End Function
End Module
