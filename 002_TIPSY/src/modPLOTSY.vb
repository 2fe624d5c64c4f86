' Turns calculated stands into tab-separated text for three companion programs and starts those
' programs. Each To* entry point finds the program's executable once and creates a temp folder
' once. It then writes one file per selected stand through a WriteFile* wrapper and calls
' RestoreWindow, which launches the program unless a matching process is alive; ToRegime instead
' asks the user where to save. Each wrapper picks a free file name and fills a StringBuilder
' through a Write* method, which calls CalcStand first and then calcStandFile for every data
' block. The column tables near the top feed those data blocks, and the module-level path fields
' carry the located program and folder paths from one call to the next.
Option Compare Text

''' <summary>
''' With Option Compare Text in force, '=' and Select Case on strings in this module ignore letter
''' case, so blank-path tests and species-code matches do not depend on case; .NET string methods
''' such as EndsWith and StartsWith are not affected by it.
''' </summary>
Module modPlotsy 'http://stackoverflow.com/questions/3560622/execute-other-program-from-vb-net-code

  ''' <summary>
  ''' Full path of the Plotsy executable, empty until ToPlotsy fills it through FindPlotsy; later
  ''' calls skip the search. It stays empty when the search fails, so the next call searches again.
  ''' </summary>
  Friend pathPlotsyExe As String = ""
  ''' <summary>
  ''' Folder the Plotsy files go to, ending in a backslash once set. ToPlotsy sets it to the system
  ''' temp folder plus 'PLOTSY\' and clears it again if the folder could not be created.
  ''' WriteFilePlotsyStandard and WriteFilePlotsy45 join it directly to the file name.
  ''' </summary>
  Friend pathPlotsyTemp As String = ""

  ''' <summary>
  ''' Full path of the Fansier executable, filled on first use by ToFansier through FindFansier and
  ''' searched for again while it is still empty.
  ''' </summary>
  Friend pathFansierExe As String = ""
  ''' <summary>
  ''' Temp folder for Fansier files, built by ToFansier as the system temp folder plus 'Fansier\'
  ''' and passed to WriteFileFansier as its folder argument.
  ''' </summary>
  Friend pathFansierTemp As String = ""

  ''' <summary>
  ''' Full path of the TIPSY-ZENREMEX executable, filled on first use by ToZENREMEX through
  ''' FindZENREMEX; its file name also gives the process name checked before launching.
  ''' </summary>
  Friend pathZENREMEXExe As String = ""
  ''' <summary>
  ''' Temp folder for ZENREMEX files, built by ToZENREMEX as the system temp folder plus
  ''' 'TIPSY-ZENREMEX\' and read directly by WriteFileZENREMEX.
  ''' </summary>
  Friend pathZENREMEXTemp As String = ""


  'exclude some columns that don't work in Plotsy, and end result similar to 4.5
  'lookup table for column names (built from enumAllColumns)
  Private TIPSY45col As enumAllColumns() = _
   {enumAllColumns.Year, enumAllColumns.BasalArea000, enumAllColumns.BasalArea125, enumAllColumns.BasalArea175, _
   enumAllColumns.CC, enumAllColumns.mean_crown_length, enumAllColumns.MeanDBHg000, enumAllColumns.MeanDBHg125, _
   enumAllColumns.MeanDBHg175, enumAllColumns.Height, _
   enumAllColumns.Logs_Grade_H, enumAllColumns.Logs_Grade_I, enumAllColumns.Logs_Grade_J, enumAllColumns.Logs_Grade_U, _
   enumAllColumns.Logs_Grade_X, enumAllColumns.Logs_Grade_Y, enumAllColumns.Logs_Grade_All, _
   enumAllColumns.Lumber_2_or_Better_2x4, enumAllColumns.Lumber_2_or_Better_2x6, enumAllColumns.Lumber_2_or_Better_2x8, _
   enumAllColumns.Lumber_2_or_Better_2x10, enumAllColumns.Lumber_2_or_Better_All, _
   enumAllColumns.LRF_2_or_Better_All, enumAllColumns.Residual_Chips, _
   enumAllColumns.MAI000, enumAllColumns.MAI125, _
   enumAllColumns.MAI175, enumAllColumns.StemCount000, enumAllColumns.StemCount125, enumAllColumns.StemCount175, _
   enumAllColumns.VolumeGross, enumAllColumns.Volume000, enumAllColumns.Volume125, enumAllColumns.Volume175, _
   enumAllColumns.Biomass_Live_Wood, enumAllColumns.Biomass_Live_Bark, enumAllColumns.Biomass_Live_Foliar, enumAllColumns.Biomass_Live_Branch, enumAllColumns.Biomass_Live_Roots, enumAllColumns.Biomass_Live_Above, enumAllColumns.Biomass_Live_Total, _
   enumAllColumns.Biomass_Dead_Wood, enumAllColumns.Biomass_Dead_Bark, enumAllColumns.Biomass_Dead_Foliar, enumAllColumns.Biomass_Dead_Branch, enumAllColumns.Biomass_Dead_Roots, enumAllColumns.Biomass_Dead_Above, enumAllColumns.Biomass_Dead_Total, _
   enumAllColumns.Carbon_Live_Wood, enumAllColumns.Carbon_Live_Bark, enumAllColumns.Carbon_Live_Foliar, enumAllColumns.Carbon_Live_Branch, enumAllColumns.Carbon_Live_Roots, enumAllColumns.Carbon_Live_Above, enumAllColumns.Carbon_Live_Total, _
   enumAllColumns.Carbon_Dead_Wood, enumAllColumns.Carbon_Dead_Bark, enumAllColumns.Carbon_Dead_Foliar, enumAllColumns.Carbon_Dead_Branch, enumAllColumns.Carbon_Dead_Roots, enumAllColumns.Carbon_Dead_Above, enumAllColumns.Carbon_Dead_Total, _
   enumAllColumns.HeightTassTop, enumAllColumns.HeightTassMean, enumAllColumns.HeightTassPredom, _
   enumAllColumns.Year, enumAllColumns.TotalAge, enumAllColumns.TotalAge, enumAllColumns.StandAge, enumAllColumns.BHAge, _
   enumAllColumns.VPT, enumAllColumns.OAFimpact, _
   enumAllColumns.Juvenille_Volume000, enumAllColumns.Juvenille_Volume125, enumAllColumns.Juvenille_Volume175, _
   enumAllColumns.Juvenille_Percent000, enumAllColumns.Juvenille_Percent125, enumAllColumns.Juvenille_Percent175, enumAllColumns.mean_height_to_crown_base, enumAllColumns.mean_crown_length, enumAllColumns.Crown_Bulk_Density, enumAllColumns.Residual_Chips, enumAllColumns.Residual_Sawdust, enumAllColumns.Residual_Shavings, enumAllColumns.Residual_Trim, enumAllColumns.Residual_Bark, _
   enumAllColumns.Lumber_Graded_SS_2x4, enumAllColumns.Lumber_Graded_SS_2x6, enumAllColumns.Lumber_Graded_SS_2x8, enumAllColumns.Lumber_Graded_SS_2x10, _
   enumAllColumns.Lumber_Graded_1_2x4, enumAllColumns.Lumber_Graded_1_2x6, enumAllColumns.Lumber_Graded_1_2x8, enumAllColumns.Lumber_Graded_1_2x10, _
   enumAllColumns.Lumber_Graded_2_2x4, enumAllColumns.Lumber_Graded_2_2x6, enumAllColumns.Lumber_Graded_2_2x8, enumAllColumns.Lumber_Graded_2_2x10, _
   enumAllColumns.Lumber_Graded_3_2x4, enumAllColumns.Lumber_Graded_3_2x6, enumAllColumns.Lumber_Graded_3_2x8, enumAllColumns.Lumber_Graded_3_2x10, _
   enumAllColumns.Lumber_Graded_4_2x4, enumAllColumns.Lumber_Graded_4_2x6, enumAllColumns.Lumber_Graded_4_2x8, enumAllColumns.Lumber_Graded_4_2x10, _
   enumAllColumns.Lumber_Degraded_SS_2x4, enumAllColumns.Lumber_Degraded_SS_2x6, enumAllColumns.Lumber_Degraded_SS_2x8, enumAllColumns.Lumber_Degraded_SS_2x10, _
   enumAllColumns.Lumber_Degraded_1_2x4, enumAllColumns.Lumber_Degraded_1_2x6, enumAllColumns.Lumber_Degraded_1_2x8, enumAllColumns.Lumber_Degraded_1_2x10, _
   enumAllColumns.Lumber_Degraded_2_2x4, enumAllColumns.Lumber_Degraded_2_2x6, enumAllColumns.Lumber_Degraded_2_2x8, enumAllColumns.Lumber_Degraded_2_2x10, _
   enumAllColumns.Lumber_Degraded_3_2x4, enumAllColumns.Lumber_Degraded_3_2x6, enumAllColumns.Lumber_Degraded_3_2x8, enumAllColumns.Lumber_Degraded_3_2x10, _
   enumAllColumns.Lumber_Degraded_4_2x4, enumAllColumns.Lumber_Degraded_4_2x6, enumAllColumns.Lumber_Degraded_4_2x8, enumAllColumns.Lumber_Degraded_4_2x10, _
   enumAllColumns.Crop250VolUtil125, enumAllColumns.Crop250DBHgMean, _
   enumAllColumns.MeanDBHg125, enumAllColumns.MeanDBHg175, enumAllColumns.StemCount125, enumAllColumns.StemCount175, enumAllColumns.BasalArea125, enumAllColumns.BasalArea175, _
   enumAllColumns.Industrial_Logs_D38L13, enumAllColumns.Industrial_Logs_D38L11, enumAllColumns.Industrial_Logs_D38L8, _
   enumAllColumns.Industrial_Logs_D30L13, enumAllColumns.Industrial_Logs_D30L11, enumAllColumns.Industrial_Logs_D30L8, _
   enumAllColumns.Industrial_Logs_D20L13, enumAllColumns.Industrial_Logs_D20L11, enumAllColumns.Industrial_Logs_D20L8, _
   enumAllColumns.Industrial_Logs_D125L13, enumAllColumns.Industrial_Logs_D125L11, enumAllColumns.Industrial_Logs_D125L8, enumAllColumns.Industrial_Logs_D125L63, enumAllColumns.Industrial_Logs_D125L51, enumAllColumns.Industrial_Logs_D125L5, _
   enumAllColumns.Industrial_Logs_D305, enumAllColumns.Industrial_Logs_D254, enumAllColumns.Industrial_Logs_D203, enumAllColumns.Industrial_Logs_D178, enumAllColumns.Industrial_Logs_D152}
  'zero-based
  Private TIPSY45colnum As Integer() = _
    {0, 1, 3, 4, 10, 11, 12, 14, 15, 21, _
     22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 38, 39, _
     44, 46, 47, 52, 53, _
     56, 57, 81, 82, 83, 84, 85, 86, 87, 88, 89, 90, 91, 92, 93, 94, 95, 96, 97, 98, 99, 100, 101, 102, 103, _
     104, 105, 106, 107, 108, 109, 110, 111, 112, 113, 114, 115, 116, 117, 118, 125, 127, 128, _
     132, 134, 135, 139, 140, _
     141, 142, 143, 144, 145, 146, 147, 148, 149, 150, 151, 152, 153, 154, 155, 156, 157, 158, 159, 160, 161, _
     162, 163, 164, 165, 166, 167, 168, 169, 170, 171, 172, 173, 174, 175, 176, 177, 178, 179, 180, _
     181, 182, 183, 184, 185, 186, 187, 188, 190, 191, 192, 193, 194, _
     195, 196, 197, 198, 199, 200, 201, 202, 203, 204, 205, 206, 207, 208, 209, 210, 211, 212, 213, 214, 215}

  ''' <summary>
  ''' Column list for the STANDARD layout. WriteStandardColumns writes each entry's ToString as the
  ''' *ColName row and passes the whole array to calcStandFile for the *Data rows, so the order here
  ''' is the column order in the output. Every entry uses AutoUtil, and species is All except for
  ''' the three Volume entries for ConiferOnly, DeciduousOnly and NonCommercial. The last argument
  ''' is -1 on every entry except the eight OAF entries, which carry 0 to 7 and so give eight
  ''' separate OAF columns. VPT, mean_crown_length and Residual_Chips each appear twice, and each
  ''' appearance produces its own column.
  ''' </summary>
  Private cSTANDARDcol As clsPlotsyColumn() = { _
   New clsPlotsyColumn(enumAllColumns.Year, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Volume, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Volume, enumColUtil.AutoUtil, enumColSpecies.ConiferOnly, -1), _
   New clsPlotsyColumn(enumAllColumns.Volume, enumColUtil.AutoUtil, enumColSpecies.DeciduousOnly, -1), _
   New clsPlotsyColumn(enumAllColumns.Volume, enumColUtil.AutoUtil, enumColSpecies.NonCommercial, -1), _
   New clsPlotsyColumn(enumAllColumns.SPH, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.VPT, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.MAI, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.DBHg, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.BasalArea, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.BasalArea000, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.BasalArea125, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.BasalArea175, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.CC, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.mean_crown_length, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.MeanDBHg000, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.MeanDBHg125, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.MeanDBHg175, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Height, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Logs_Grade_H, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Logs_Grade_I, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Logs_Grade_J, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Logs_Grade_U, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Logs_Grade_X, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Logs_Grade_Y, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Logs_Grade_All, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_2_or_Better_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_2_or_Better_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_2_or_Better_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_2_or_Better_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_2_or_Better_All, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.LRF_2_or_Better_All, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Residual_Chips, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.MAI000, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.MAI125, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.MAI175, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.StemCount000, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.StemCount125, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.StemCount175, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.VolumeGross, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Volume000, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Volume125, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Volume175, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Live_Wood, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Live_Bark, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Live_Foliar, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Live_Branch, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Live_Roots, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Live_Above, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Live_Total, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Dead_Wood, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Dead_Bark, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Dead_Foliar, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Dead_Branch, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Dead_Roots, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Dead_Above, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Biomass_Dead_Total, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Live_Wood, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Live_Bark, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Live_Foliar, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Live_Branch, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Live_Roots, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Live_Above, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Live_Total, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Dead_Wood, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Dead_Bark, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Dead_Foliar, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Dead_Branch, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Dead_Roots, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Dead_Above, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Carbon_Dead_Total, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.HeightTassTop, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.HeightTassMean, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.HeightTassPredom, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.TotalAge, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.StandAge, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.BHAge, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.VPT, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.OAFimpact, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.OAF, enumColUtil.AutoUtil, enumColSpecies.All, 0), _
   New clsPlotsyColumn(enumAllColumns.OAF, enumColUtil.AutoUtil, enumColSpecies.All, 1), _
   New clsPlotsyColumn(enumAllColumns.OAF, enumColUtil.AutoUtil, enumColSpecies.All, 2), _
   New clsPlotsyColumn(enumAllColumns.OAF, enumColUtil.AutoUtil, enumColSpecies.All, 3), _
   New clsPlotsyColumn(enumAllColumns.OAF, enumColUtil.AutoUtil, enumColSpecies.All, 4), _
   New clsPlotsyColumn(enumAllColumns.OAF, enumColUtil.AutoUtil, enumColSpecies.All, 5), _
   New clsPlotsyColumn(enumAllColumns.OAF, enumColUtil.AutoUtil, enumColSpecies.All, 6), _
   New clsPlotsyColumn(enumAllColumns.OAF, enumColUtil.AutoUtil, enumColSpecies.All, 7), _
   New clsPlotsyColumn(enumAllColumns.Juvenille_Volume000, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Juvenille_Volume125, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Juvenille_Volume175, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Juvenille_Percent000, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Juvenille_Percent125, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Juvenille_Percent175, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.mean_height_to_crown_base, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.mean_crown_length, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Crown_Bulk_Density, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Residual_Chips, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Residual_Sawdust, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Residual_Shavings, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Residual_Trim, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Residual_Bark, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_SS_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_SS_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_SS_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_SS_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_1_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_1_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_1_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_1_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_2_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_2_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_2_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_2_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_3_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_3_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_3_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_3_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_4_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_4_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_4_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Graded_4_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_SS_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_SS_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_SS_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_SS_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_1_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_1_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_1_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_1_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_2_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_2_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_2_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_2_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_3_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_3_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_3_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_3_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_4_2x4, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_4_2x6, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_4_2x8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Lumber_Degraded_4_2x10, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Crop250VolUtil125, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Crop250DBHgMean, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D38L13, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D38L11, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D38L8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D30L13, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D30L11, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D30L8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D20L13, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D20L11, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D20L8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D125L13, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D125L11, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D125L8, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D125L63, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D125L51, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D125L5, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D305, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D254, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D203, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D178, enumColUtil.AutoUtil, enumColSpecies.All, -1), _
   New clsPlotsyColumn(enumAllColumns.Industrial_Logs_D152, enumColUtil.AutoUtil, enumColSpecies.All, -1)}

  ''' <summary>
  ''' Launches FullPath unless a process named by an entry of NameNoExeS is alive. Names are process
  ''' names without '.exe', as GetProcessesByName expects, and several can be given for a program
  ''' that may run under different names. A missing or blank path only produces warning messages,
  ''' and any exception is caught and reported as an error message, so callers never see a failure
  ''' from here.
  ''' </summary>
  Friend Sub RestoreWindow(ByVal NameNoExeS() As String, ByVal FullPath As String)
    'Description: Checks to see if the program is running, if not starts it
    'Calls:
    'Called by: Main Form
    'Other: http://stackoverflow.com/questions/10502273/getprocessesbyname-behavior-for-generating-xperf-report
    '  12.07.24 separate from modLibrary to eliminate any libraries shared by TIPSY and FANSIER
    'Algorithm
    'Check for existance of program
    'If needed start program

    Try
      'do nothing if it's already running (and not in minimized state)
      For Each strProgram As String In NameNoExeS
        ' An empty name is skipped rather than handed to GetProcessesByName.
        If strProgram = "" Then Continue For
        ' GetProcessesByName returns every process with that name; the first one examined decides
        ' the outcome for this name, because both branches leave the inner loop.
        For Each clsProcess As Process In Process.GetProcessesByName(strProgram)
          ' A live match means the program is already running, so nothing is started and the sub
          ' returns at once.
          If Not clsProcess.HasExited Then
            Exit Sub
          Else
            ' A match that has exited is reported, and the search moves on to the next name; if no
            ' name turns up a live process, the program is started below.
            AddMsg("Has Exited:" & FullPath, eMsgTyp.info)
            Exit For
          End If
        Next clsProcess
      Next strProgram

      'start the program
      If Not FullPath = "" Then

        ' The existence check keeps Process.Start from being handed a missing file; in that case
        ' the two messages name the processes looked for and the path tried.
        If IO.File.Exists(FullPath) Then
          ' Process.Start returns once the program is launched; it does not wait for it to finish.
          ' The path is given with the system's separator: a program started under Mono by a path
          ' with backslashes gets the wrong base folder and does not find its own assemblies.
          Diagnostics.Process.Start(FullPath.Replace("\"c, IO.Path.DirectorySeparatorChar))
        Else
          AddMsg("Application not running: " & Join(NameNoExeS, ","), eMsgTyp.warn)
          AddMsg("Can't find application: " & FullPath, eMsgTyp.warn)
        End If

      Else
        ' Reached when the caller passes an empty FullPath; no launch is attempted and only
        ' warnings are added.
        AddMsg("Application not running: " & Join(NameNoExeS, ","), eMsgTyp.warn)
        AddMsg("Path for application is blank", eMsgTyp.warn)
      End If


    Catch ex As Exception
      ' Catches failures from the process queries or from Process.Start, so a launch problem shows
      ' up in the message list instead of stopping the caller.
      AddMsg("RestoreWindow Error: " & ex.Message, eMsgTyp.err)
    End Try

  End Sub

  ''' <summary>
  ''' Sends the selected stands to Plotsy: finds the executable, makes sure the temp folder exists,
  ''' writes one STANDARD-layout .tdt file per non-Nothing entry of cStnd, then starts Plotsy if it
  ''' is not running. The steps must run in this order because WriteFilePlotsyStandard writes into
  ''' pathPlotsyTemp, which is only settled after the folder step. Nothing entries in cStnd are
  ''' skipped, and if every entry is Nothing no program is started.
  ''' </summary>
  Friend Sub ToPlotsy(ByVal lst As enList, ByVal cStnd() As clsStand, ByVal curRange As clsRange)
    'Description:   send selected stands to PLOTSY
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '

    'find Plotsy
    If pathPlotsyExe = "" Then pathPlotsyExe = FindPlotsy("Plotsy.exe")
    ' Still empty means FindPlotsy tried all its places without success, and nothing is written.
    If pathPlotsyExe = "" Then
      AddMsg("Plotsy not found!", eMsgTyp.err)
      Exit Sub
    End If


    'validate Plotsy temp path
    If pathPlotsyTemp = "" Then
      ' Builds the folder as '<temp>\PLOTSY\'. A separator is added only when the temp path lacks
      ' one, so the result always ends in a backslash for later joining.
      pathPlotsyTemp = My.Computer.FileSystem.SpecialDirectories.Temp 'may be to long of path for Plotsy to handle
      If Not pathPlotsyTemp.EndsWith("\") Then pathPlotsyTemp &= "\"
      pathPlotsyTemp &= "PLOTSY\"
      'assure path exists
      If Not IO.Directory.Exists(pathPlotsyTemp) Then
        AddMsg("Creating Plotsy Temp Folder: " & pathPlotsyTemp, eMsgTyp.info)
        My.Computer.FileSystem.CreateDirectory(pathPlotsyTemp)
        ' If creation did not leave the folder in place, the field is cleared so that the next
        ' call builds and tries it again, and no stand is written this time.
        If Not IO.Directory.Exists(pathPlotsyTemp) Then
          pathPlotsyTemp = ""
          Exit Sub
        End If
      End If
    End If

    'process selected stands
    Dim iStandCount As Integer = 0
    ' Each stand gets its own file; existing files are kept because the wrapper picks a name that
    ' is not yet taken.
    For Each cS As clsStand In cStnd
      If Not cS Is Nothing Then
        iStandCount += 1
        WriteFilePlotsyStandard(cS, curRange)
      End If
    Next cS

    ' The count is taken while writing, so this message appears only when every entry was Nothing,
    ' and in that case Plotsy is not launched.
    If iStandCount = 0 Then
      AddMsg("Please select a stand to send to Plotsy", eMsgTyp.err)
      Exit Sub
    End If

    'Run Plotsy
    RestoreWindow(New String() {"plotsy2", "plotsy"}, pathPlotsyExe)

  End Sub

  ''' <summary>
  ''' Saves Fansier regime files in the STANDARD layout to a place the user chooses. With exactly
  ''' one array entry a Save dialog gives the exact file path; with any other count a folder dialog
  ''' gives the folder, and a name is generated for each stand. Either way pathSave is updated to
  ''' the chosen folder, so the next dialog opens there. Cancelling either dialog writes nothing.
  ''' </summary>
  Friend Sub ToRegime(ByVal lst As enList, ByVal cStnd() As clsStand, ByVal curRange As clsRange)
    'Description:   save fansier files 
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '

    Dim sFullPath As String = ""
    ' Set by either dialog branch; checked only after the dialogs are disposed, so both branches
    ' clean up before the sub returns.
    Dim bCancel As Boolean = False

    ' Count is the array length with Nothing entries included, so a one-slot array always gets the
    ' Save dialog even when its slot is Nothing; the default name is then left blank and the write
    ' loop finds no stand.
    If cStnd.Count = 1 Then
      'get file name
      Dim objSave As New Windows.Forms.SaveFileDialog

      With objSave
        .Title = "Save Regime File"
        .DefaultExt = ".rgm"
        ' The default name is the stand's text form, e.g. a stand shown as 'S12' is offered as
        ' 'S12', with '.rgm' added through DefaultExt.
        If cStnd(0) IsNot Nothing Then .FileName = cStnd(0).ToString
        .Filter = "Regime (*.rgm)|*.rgm|All Files (*.*)|*.*"
        .ValidateNames = True
        .InitialDirectory = pathSave

        If .ShowDialog = Windows.Forms.DialogResult.Cancel Then
          bCancel = True
        Else
          sFullPath = .FileName.Trim
          ' Keeps the folder part including its trailing backslash: 'D:\out\S12.rgm' gives
          ' pathSave 'D:\out\'. A path with no backslash gives LastIndexOf -1 and so an empty
          ' pathSave.
          pathSave = sFullPath.Substring(0, sFullPath.LastIndexOf("\"c) + 1)
        End If
        .Dispose()
      End With
    Else
      'get the path for the files to be saved to
      Dim dlgFolder As New FolderBrowserDialog
      With dlgFolder
        ' pathSave is the shared save folder held in modTIPSY; both dialog branches read and
        ' update that same field.
        .SelectedPath = modTIPSY.pathSave
        .ShowNewFolderButton = True
        If .ShowDialog = Windows.Forms.DialogResult.Cancel Then
          bCancel = True
        Else
          pathSave = .SelectedPath
          ' Ensures a trailing backslash because WriteFileFansier joins folder and file name with
          ' no separator of its own.
          If Not pathSave.EndsWith("\") Then pathSave &= "\"
        End If
        .Dispose()
      End With
    End If

    ' Lets pending window messages run, so the closed dialog is cleared from the screen before the
    ' files are written.
    Application.DoEvents()

    If bCancel Then Exit Sub

    'process selected stands
    Dim iStandCount As Integer = 0
    For Each cS As clsStand In cStnd
      If Not cS Is Nothing Then
        iStandCount += 1
        ' sFullPath is empty after the folder dialog, which makes WriteFileFansier generate a free
        ' name in pathSave. After the Save dialog it holds the chosen path, and the file is
        ' written there, replacing any file of that name. True selects the STANDARD layout.
        WriteFileFansier(cS, curRange, pathSave, True, sFullPath)
      End If
    Next cS

    If iStandCount = 0 Then
      AddMsg("No files saved", eMsgTyp.err)
      Exit Sub
    End If

    ' The default button is No (Button2), and answering Yes opens pathSave through the shell. The
    ' count uses the '#,0' format, e.g. 1234 becomes '1,234' under comma grouping.
    Dim strMsg As String = vbCrLf & vbCrLf & "Show folder where files were saved?"
    If MessageBox.Show(iStandCount.ToString("#,0") & " regime files saved to " & pathSave & strMsg, "Saved",
                  MessageBoxButtons.YesNo, MessageBoxIcon.Information, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.Yes Then
      Diagnostics.Process.Start(pathSave)
    End If

  End Sub

  ''' <summary>
  ''' Same sequence as ToPlotsy, but for Fansier. The .rgm files go to '&lt;temp&gt;\Fansier\' in
  ''' the TIPSY45 layout (StandardColumns False), and the running check looks for a process named
  ''' 'fansier'.
  ''' </summary>
  Friend Sub ToFansier(ByVal lst As enList, ByVal cStnd() As clsStand, ByVal curRange As clsRange)
    'Description:   send selected stands to FANSIER
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '

    'find Fansier
    If pathFansierExe = "" Then pathFansierExe = FindFansier("Fansier.exe")
    If pathFansierExe = "" Then
      AddMsg("Fansier not found!", eMsgTyp.err)
      Exit Sub
    End If


    'validate Fansier temp path
    If pathFansierTemp = "" Then
      pathFansierTemp = My.Computer.FileSystem.SpecialDirectories.Temp 'may be to long of path for Fansier to handle
      ' Same folder rule as the Plotsy temp folder, ending in 'Fansier\'.
      If Not pathFansierTemp.EndsWith("\") Then pathFansierTemp &= "\"
      pathFansierTemp &= "Fansier\"
      'assure path exists
      If Not IO.Directory.Exists(pathFansierTemp) Then
        AddMsg("Creating Fansier Temp Folder: " & pathFansierTemp, eMsgTyp.info)
        My.Computer.FileSystem.CreateDirectory(pathFansierTemp)
        If Not IO.Directory.Exists(pathFansierTemp) Then
          pathFansierTemp = ""
          Exit Sub
        End If
      End If
    End If

    'process selected stands
    Dim iStandCount As Integer = 0
    For Each cS As clsStand In cStnd
      If Not cS Is Nothing Then
        iStandCount += 1
        ' No full path is passed, so each stand gets a free name in the temp folder and earlier
        ' files there are kept.
        WriteFileFansier(cS, curRange, pathFansierTemp, False)
      End If
    Next cS

    If iStandCount = 0 Then
      AddMsg("Please select a stand to send to Fansier", eMsgTyp.err)
      Exit Sub
    End If

    'Run Fansier
    RestoreWindow(New String() {"fansier"}, pathFansierExe)

  End Sub

  ''' <summary>
  ''' Same sequence as ToPlotsy, for TIPSY-ZENREMEX: .rgm files built by WriteZENREMEX go to
  ''' '&lt;temp&gt;\TIPSY-ZENREMEX\'. The process checked before launching is named after the
  ''' executable's own file name without extension, so a renamed executable is still matched.
  ''' </summary>
  Friend Sub ToZENREMEX(ByVal lst As enList, ByVal cStnd() As clsStand, ByVal curRange As clsRange)
    'Description:   send selected stands to TIPSY-ZENREMEX
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '

    'find TIPSY-ZENREMEX
    If pathZENREMEXExe = "" Then pathZENREMEXExe = FindZENREMEX("TIPSY-ZENREMEX.exe")
    If pathZENREMEXExe = "" Then
      AddMsg("TIPSY to ZENREMEX not found!", eMsgTyp.err)
      Exit Sub
    End If


    'validate TIPSY-ZENREMEX temp path
    If pathZENREMEXTemp = "" Then
      ' Same folder rule as the Plotsy temp folder, ending in 'TIPSY-ZENREMEX\'.
      pathZENREMEXTemp = My.Computer.FileSystem.SpecialDirectories.Temp 'may be to long of path for TIPSY-ZENREMEX to handle
      If Not pathZENREMEXTemp.EndsWith("\") Then pathZENREMEXTemp &= "\"
      pathZENREMEXTemp &= "TIPSY-ZENREMEX\"
      'assure path exists
      If Not IO.Directory.Exists(pathZENREMEXTemp) Then
        AddMsg("Creating TIPSY to ZENREMEX Temp Folder: " & pathZENREMEXTemp, eMsgTyp.info)
        My.Computer.FileSystem.CreateDirectory(pathZENREMEXTemp)
        If Not IO.Directory.Exists(pathZENREMEXTemp) Then
          pathZENREMEXTemp = ""
          Exit Sub
        End If
      End If
    End If

    'process selected stands
    Dim iStandCount As Integer = 0
    For Each cS As clsStand In cStnd
      If Not cS Is Nothing Then
        iStandCount += 1
        WriteFileZENREMEX(cS, curRange)
      End If
    Next cS

    If iStandCount = 0 Then
      AddMsg("Please select a stand to send to TIPSY to ZENREMEX", eMsgTyp.err)
      Exit Sub
    End If

    'Run TIPSY to ZENREMEX
    RestoreWindow(New String() {IO.Path.GetFileNameWithoutExtension(pathZENREMEXExe)}, pathZENREMEXExe)

  End Sub

  ''' <summary>
  ''' Writes one stand to a new .tdt file in pathPlotsyTemp. The base name is the stand's text; if
  ''' that file exists, '(1)', '(2)' and so on are tried until a free name turns up. With 'S12.tdt'
  ''' and 'S12(1).tdt' present, the file becomes 'S12(2).tdt'. The whole content is built in memory
  ''' by WritePlotsyStandard and written in one call.
  ''' </summary>
  Friend Sub WriteFilePlotsyStandard(ByVal cstand As clsStand, ByVal curRange As clsRange)
    'Description:  write plotsy file
    'Calls:   WritePlotsyStandard
    'Called by: 
    'Other:
    'Algorithm 
    '


    Dim PlotsySuffix As String = ".tdt"
    Dim FileFullpath As String
    Dim FileShortPath As String
    Dim FileCount As Integer

    'save filename to use when called by other forms
    FileShortPath = cstand.ToString
    FileCount = 0
    ' The suffix is always rebuilt from the plain stand text, so numbers replace each other
    ' instead of piling up as 'S12(1)(2)'.
    While IO.File.Exists(pathPlotsyTemp & FileShortPath & PlotsySuffix)
      FileCount += 1
      FileShortPath = cstand.ToString & "(" & FileCount.ToString("0") & ")"
    End While
    FileFullpath = pathPlotsyTemp & FileShortPath & PlotsySuffix

    'create the file
    Dim sb As New Text.StringBuilder
    WritePlotsyStandard(sb, cstand, curRange)

    ' WriteAllText creates or replaces the file; the loop above has already made sure no file of
    ' that name existed.
    IO.File.WriteAllText(FileFullpath, sb.ToString)

  End Sub

  ''' <summary>
  ''' Same naming and writing as WriteFilePlotsyStandard, but the content comes from WritePlotsy45,
  ''' which writes the numbered TIPSY45 column table.
  ''' </summary>
  Friend Sub WriteFilePlotsy45(ByVal cstand As clsStand, ByVal curRange As clsRange)
    'Description:  write plotsy file
    'Calls:   WritePlotsy45
    'Called by: 
    'Other:
    'Algorithm 
    '


    Dim PlotsySuffix As String = ".tdt"
    Dim FileFullpath As String
    Dim FileShortPath As String
    Dim FileCount As Integer

    'save filename to use when called by other forms
    FileShortPath = cstand.ToString

    FileCount = 0
    While IO.File.Exists(pathPlotsyTemp & FileShortPath & PlotsySuffix)
      FileCount += 1
      FileShortPath = cstand.ToString & "(" & FileCount.ToString("0") & ")"
    End While
    FileFullpath = pathPlotsyTemp & FileShortPath & PlotsySuffix

    'create the file
    Dim sb As New Text.StringBuilder
    WritePlotsy45(sb, cstand, curRange)

    IO.File.WriteAllText(FileFullpath, sb.ToString)

  End Sub

  ''' <summary>
  ''' Writes one stand's ZENREMEX content to a new .rgm file in pathZENREMEXTemp, which ToZENREMEX
  ''' sets before calling.
  ''' </summary>
  Friend Sub WriteFileZENREMEX(ByVal cstand As clsStand, ByVal curRange As clsRange)
    'Description:  write ZENREMEX file
    'Calls:   WriteZENREMEX
    'Called by: 
    'Other:
    'Algorithm 
    '


    Dim suffix As String = ".rgm"
    Dim FileFullpath As String
    Dim FileShortPath As String
    Dim FileCount As Integer

    'save filename to use when called by other forms
    FileShortPath = cstand.ToString
    FileCount = 0
    ' Uses the same naming rule as the Plotsy files, with .rgm in pathZENREMEXTemp.
    While IO.File.Exists(pathZENREMEXTemp & FileShortPath & suffix)
      FileCount += 1
      FileShortPath = cstand.ToString & "(" & FileCount.ToString("0") & ")"
    End While
    FileFullpath = pathZENREMEXTemp & FileShortPath & suffix

    'create the file
    Dim sb As New Text.StringBuilder
    WriteZENREMEX(sb, cstand, curRange)

    IO.File.WriteAllText(FileFullpath, sb.ToString)

  End Sub

  ''' <summary>
  ''' Writes one stand's Fansier content. When fullPath is given, it is the exact target and
  ''' replaces any file there, and pth is not used for the name. Otherwise a free name is built in
  ''' pth with the same '(n)' rule as the Plotsy files, so pth must end in a separator.
  ''' StandardColumns is passed on to WriteFansier to choose between the STANDARD and TIPSY45
  ''' layouts.
  ''' </summary>
  Friend Sub WriteFileFansier(ByVal cstand As clsStand, ByVal curRange As clsRange, ByVal pth As String, ByVal StandardColumns As Boolean, Optional ByVal fullPath As String = "")
    'Description:  write Fansier file
    'Calls:   WriteFansier
    'Called by: 
    'Other:
    'Algorithm 
    '


    Dim suffix As String = ".rgm"
    Dim FileFullpath As String
    Dim FileShortPath As String
    Dim FileCount As Integer

    'save filename to use when called by other forms
    FileShortPath = cstand.ToString
    FileCount = 0
    If fullPath = "" Then
      While IO.File.Exists(pth & FileShortPath & suffix)
        FileCount += 1
        FileShortPath = cstand.ToString & "(" & FileCount.ToString("0") & ")"
      End While
      FileFullpath = pth & FileShortPath & suffix

    End If

    'create the file
    Dim sb As New Text.StringBuilder
    WriteFansier(sb, cstand, curRange, StandardColumns)

    ' FileFullpath is only assigned in the generated-name branch, and only that branch reads it.
    If fullPath = "" Then
      IO.File.WriteAllText(FileFullpath, sb.ToString)
    Else
      IO.File.WriteAllText(fullPath, sb.ToString)
    End If

  End Sub

  ''' <summary>
  ''' Maps a species code to the code used in Fansier product titles and data headers. The code is
  ''' trimmed and upper-cased first, e.g. ' fd ' becomes 'FD'. Empty codes return empty, and
  ''' non-commercial codes come back unchanged. Deciduous codes map by their first letter, and
  ''' generic conifer codes take a suffix chosen by eCstInt. Other codes come back as given, except
  ''' that unlisted codes starting with L or P become LW or PLI.
  ''' </summary>
  Friend Function FansierProductSpecies(ByVal cVRI As clsSpeciesVRI, ByVal eCstInt As enumCstIntFIZ) As String
    'TIPSY species codes to Fansier codes
    'Be sure to update also frmMain.FANSIERspeciesProduct when changes 
    Select Case cVRI.sCode.Trim.ToUpper
      ' Handled first because the later Chars(0) lookups would fail on an empty string.
      Case "" : Return ""
      Case Else
        ' Non-commercial is checked before deciduous, so a species flagged as both keeps its own
        ' code.
        If cVRI.isNonCommercial Then Return cVRI.sCode.Trim.ToUpper
        If cVRI.isDeciduous Then
          ' The first letter decides: 'DR' gives DR, 'EP' gives EP, and any code starting with A
          ' gives AT. Any other deciduous code, e.g. 'MB', falls to the eCstInt test and becomes
          ' DR when eCstInt is 0 and AT otherwise.
          Select Case cVRI.sCode.Trim.ToUpper.Chars(0)
            Case "D"c : Return "DR"
            Case "E"c : Return "EP"
            Case "A"c : Return "AT"
            Case Else
              If eCstInt = 0 Then
                Return "DR"
              Else
                Return "AT"
              End If
          End Select
        End If
        ' Listed codes with no Return fall out of this Select to the final Return and are returned
        ' as they are.
        Select Case cVRI.sCode.Trim.ToUpper
          Case "FDC" 'product is FDC for FDC
          Case "FDI" 'product is FDI for FDI
          Case "HWC" 'product is HWC for HWC
          Case "HWI" 'product is HWI for HWI
          Case "CWC" 'product is CWC for CWC
          Case "CWI" 'product is CWI for CWI
          ' Generic codes take a suffix chosen by eCstInt: 'F' or 'FD' becomes FDC when it is 0
          ' and FDI otherwise. H and HW map the same way to HWC or HWI, and C, CW and CY to CWC or
          ' CWI.
          Case "FD", "F"
            If eCstInt = 0 Then Return "FDC" Else Return "FDI"
          Case "HW", "H"
            If eCstInt = 0 Then Return "HWC" Else Return "HWI"
          Case "CW", "C", "CY"
            If eCstInt = 0 Then Return "CWC" Else Return "CWI"
          Case "PLI" 'product is PLI for PLI
          Case "PW" 'product is PW for PW
          Case "PY" 'product is PY for PY
          Case "SS" 'product is SS for SS
          Case "SW" 'product is SW for SW
          Case "SE" 'product is SE for SE
          Case "BA" 'product is BA for BA
          Case "BL" 'product is BL for BL
          Case "LW" 'product is LW for LW
          Case "HM" 'product is HM for HM
          Case Else
            ' An unlisted code starting with L becomes LW and one starting with P becomes PLI,
            ' e.g. 'LA' gives LW. Any other unlisted code, such as 'XY', is returned unchanged by
            ' the line after this Select.
            Select Case cVRI.sCode.Trim.ToUpper.Chars(0)
              Case "L"c : Return "LW"
              Case "P"c : Return "PLI"
              Case Else
            End Select
        End Select
        Return cVRI.sCode.Trim.ToUpper
    End Select
  End Function

  ''' <summary>
  ''' Removes one pair of enclosing square brackets after trimming, e.g. ' [12] ' returns '12' and
  ''' '[]' returns ''. Only the outer pair is removed, so '[[3]]' returns '[3]'. Text without both
  ''' brackets is returned trimmed but otherwise unchanged. The writers apply it to values read
  ''' through GetValue.
  ''' </summary>
  Friend Function rembrac(ByVal sValue As String) As String
    sValue = sValue.Trim
    If sValue.StartsWith("[") AndAlso sValue.EndsWith("]") Then
      Return sValue.Substring(1, sValue.Length - 2)
    Else
      Return sValue
    End If
  End Function

  ''' <summary>
  ''' Writes the same sections as WriteFansier up to *FansierData, but with no *VELVERO block,
  ''' activities, MerchLimit or product sections. The area is taken from dCalcAreaHa.
  ''' </summary>
  Friend Sub WriteZENREMEX(ByVal sb As System.Text.StringBuilder, ByVal cS As clsStand, ByVal curRange As clsRange)
    'Description:   write TIPSY-ZENREMEX file contents
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '-split into: 1) run header 2) header with stand ID(s), and 3) data
    '

    'file contents
    Dim bForGraphing As Boolean = True
    ' iGraphYearsPastFinalAge starts at -1 and is passed to CalcStand, then to every calcStandFile
    ' call as its last-valid-row argument. bForGraphing True is passed to CalcStand as well.
    Dim iGraphYearsPastFinalAge As Integer = -1
    Dim aSpeciesAgeHt() As clsSpeciesAgeHtData
    ' CalcStand must run before any data row is written: its result array sets the per-species
    ' columns below and is handed to calcStandFile.
    aSpeciesAgeHt = CalcStand(cS, curRange, iGraphYearsPastFinalAge, bForGraphing)

    ' Each section starts with a '*Name' line followed by tab-separated key and value lines, and
    ' sections are separated by blank lines.
    sb.AppendLine("*AppType")
    sb.AppendLine("TIPSY45")

    sb.AppendLine()
    sb.AppendLine("*View")
    sb.AppendLine("Title" & vbTab & cS.ToString)
    sb.AppendLine("Name" & vbTab & "Custom")
    sb.AppendLine("XAxisColID" & vbTab & "0") 'year, calendar

    sb.AppendLine()
    sb.AppendLine("*Run")
    ' FileName is written only when the stand has a source; a stand without one gets no FileName
    ' line.
    If Not cS.cSource Is Nothing Then sb.AppendLine("FileName" & vbTab & cS.cSource.shortFilename)

    sb.AppendLine("ProjectTitle" & vbTab & cS.ToString)

    'species components and factors (but not site index)
    If cS.cLargestTU Is Nothing Then
      'may need some error message here
    Else
      ' Species lines come only from the largest treatment unit; species index i yields keys
      ' 'Species:i-Code', 'Species:i-SindexCode' and so on. Regen and RegenDly belong to that
      ' unit, so they repeat unchanged on every species. Without a largest unit the whole block is
      ' left out.
      For iSp As Integer = 0 To cS.cLargestTU.cSpecies.GetUpperBound(0)
        With cS.cLargestTU.cSpecies(iSp)
          Dim sKey As String = "Species:" & iSp.ToString("0")
          sb.AppendLine(sKey & "-Code" & vbTab & .sSpeciesCode)
          ' This writer reads cSpecVRI directly, while the Plotsy writers switch to the user curve
          ' when cSpecVRI is Nothing. The entry of sSINDEX is picked by the stand's eCalcCstInt.
          sb.AppendLine(sKey & "-SindexCode" & vbTab & .cSpecVRI.sSINDEX(cS.eCalcCstInt))
          ' The proportion factor is multiplied by 100 and rounded to a whole number, e.g. a
          ' factor of 0.6 is written as '60'.
          sb.AppendLine(sKey & "-comp" & vbTab & (.dCalcProportionFactor100 * 100).ToString("0"))
          sb.AppendLine(sKey & "-site_index" & vbTab & .dAdjustedSiteIndex.ToString)
          sb.AppendLine(sKey & "-Stock_Height" & vbTab & rembrac(.GetValue(enumStandSpecies.StockHeightCM, "", True)))
          sb.AppendLine(sKey & "-Identity" & vbTab & .cSpecVRI.sName)
          sb.AppendLine(sKey & "-Regen" & vbTab & sPNC(cS.cLargestTU.ePNC))
          sb.AppendLine(sKey & "-RegenDly" & vbTab & rembrac(cS.cLargestTU.GetValue(enumStandTreatmentUnit.iDelay, "0", False)))

        End With
      Next iSp
    End If

    'Reporting Range
    sb.AppendLine("Report" & vbTab & "AGE_BASED")
    ' A start of exactly 0 is written as the literal '0'. Any other start, and the end and
    ' increment, use Double.ToString, which follows the current culture.
    If curRange.dMin = 0 Then
      sb.AppendLine("Report-Start" & vbTab & "0")
    Else
      sb.AppendLine("Report-Start" & vbTab & curRange.dMin.ToString)
    End If
    sb.AppendLine("Report-End" & vbTab & curRange.dMax.ToString)
    sb.AppendLine("Report-Increment" & vbTab & curRange.dInc.ToString)

    sb.AppendLine("Geography-region" & vbTab & cS.GetValue(eFieldStand.iGeoRegion, "", False, ""))
    sb.AppendLine("Geography-district" & vbTab & cS.GetValue(eFieldStand.iadmin, "", False, ""))
    sb.AppendLine("Geography-bgczone" & vbTab & cS.GetValue(eFieldStand.iBecZone, "", False, ""))
    sb.AppendLine("Geography-slope" & vbTab & cS.GetValue(eFieldStand.iSlope, "0", True, ""))

    sb.AppendLine()
    sb.AppendLine("*Header")
    ' CreateStandDescription supplies the whole *Header body as one string.
    sb.AppendLine(CreateStandDescription(cS))
    sb.AppendLine()

    sb.AppendLine("*FansierVars")
    ' GYModel lists a fixed model label, then the full path of this program's executable built
    ' from the application folder and assembly name, then the assembly name.
    sb.AppendLine("GYModel" & vbTab & "BatchTIPSY Composer" & vbTab & My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe" & vbTab & My.Application.Info.AssemblyName)

    sb.AppendLine("RegionCode" & vbTab & cS.GetValue(eFieldStand.iGeoRegion, "", False, ""))
    sb.AppendLine("DistrictCode" & vbTab & cS.GetValue(eFieldStand.iadmin, "", False, ""))
    sb.AppendLine("BEC" & vbTab & cS.GetValue(eFieldStand.iBecZone, "", False, ""))
    sb.AppendLine("Slope" & vbTab & cS.GetValue(eFieldStand.iSlope, "0", False, ""))
    ' A zero or negative calculated area is replaced by 1.0 with a warning, so the Area written
    ' here is always positive.
    If cS.dCalcAreaHa <= 0 Then
      AddMsg("Stand '" & cS.ToString & "' had no area, defaulting to 1.0 ha", eMsgTyp.warn)
      sb.AppendLine("Area" & vbTab & "1.0")
    Else
      sb.AppendLine("Area" & vbTab & cS.dCalcAreaHa.ToString)
    End If
    ' Established and Age are written only when a year is set. Age is the current calendar year
    ' minus iYearEstablished, e.g. a stand established 25 years ago gets 'Age 25'.
    If cS.iYearEstablished <> 0 Then
      sb.AppendLine("Established" & vbTab & cS.GetValue(eFieldStand.iYearEstablished, "", False, ""))
      sb.AppendLine("Age" & vbTab & (Now.Year - cS.iYearEstablished).ToString("0"))
    End If
    sb.AppendLine()

    ' The ten fixed columns line up with the ten labels written below (#Link, Age, Ht, gVol, mVol,
    ' gStems, mStems, gVPT, mVPT, LRF). Year is listed twice, so both #Link and Age are filled
    ' from the year column.
    Dim acolFANSIER() As enumAllColumns = _
      {enumAllColumns.Year, enumAllColumns.Year, enumAllColumns.Height, enumAllColumns.VolumeGross, enumAllColumns.Volume125, _
       enumAllColumns.StemCount000, enumAllColumns.StemCount125, enumAllColumns.VPT000, enumAllColumns.VPT125, _
       enumAllColumns.LRF_2_or_Better_All}
    ' iHdr0 is 10, the index of the first species column. The array grows by one slot per species
    ' entry: with three entries (upper bound 2) it becomes 13 long, indices 10 to 12. With an
    ' empty array (upper bound -1) it stays at 10.
    Dim iHdr0 As Integer = acolFANSIER.GetUpperBound(0) + 1
    ReDim Preserve acolFANSIER(iHdr0 + aSpeciesAgeHt.GetUpperBound(0))

    'one volume column for each species
    Dim sSpeciesTitles As String = ""
    Dim iCol As Integer = iHdr0
    For Each cst As clsSpeciesAgeHtData In aSpeciesAgeHt
      Dim sSpec As String = FansierProductSpecies(cst.cS.cSpecVRI, cst.cTU.cStand.eCalcCstInt)
      sSpeciesTitles = sSpeciesTitles & vbTab & sSpec
      ' Each species column id packs the unit and species index as 25 + 10000*(tmpTUID+1) +
      ' 1000*(tmpSpID+1). For unit 0 and species 1 that is 25 + 10000 + 2000 = 12025. The value is
      ' cast to enumAllColumns whether or not it names a member.
      acolFANSIER(iCol) = CType(25 + 10000 * (1 + cst.tmpTUID) + 1000 * (1 + cst.tmpSpID), enumAllColumns)
      iCol += 1
    Next

    'write the file contents, headers based on species hierarchy
    sb.AppendLine("*FansierData")
    ' Species titles are appended in the same order as the column ids, so label i always sits over
    ' column i.
    sb.AppendLine("#Link" & vbTab & "Age" & vbTab & "Ht" & vbTab & "gVol" & vbTab & "mVol" & vbTab & "gStems" & vbTab & "mStems" & vbTab & "gVPT" & vbTab & "mVPT" & vbTab & "LRF" & sSpeciesTitles)
    ' '0' is passed here where the Plotsy column tables pass '--'.
    calcStandFile(cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt, acolFANSIER, sb, "0")
    sb.AppendLine()

  End Sub

  ''' <summary>
  ''' Writes the *VELVERO block as two lines. The first holds every non-empty raw value of the
  ''' stand, then of each treatment unit and its species. The second holds the field number of each
  ''' value in the same order. Values each carry a trailing tab, while field numbers are
  ''' tab-separated with none at the end. Stand fields use their own index, unit fields add
  ''' modStand.eFieldTU(iTU), and species fields add both eFieldTU(iTU) and eFieldSpecies(iSp).
  ''' </summary>
  Friend Sub WriteVELVERO(ByVal sb As System.Text.StringBuilder, ByVal cStnd As clsStand)
    'Description:   write the raw input values of the stand, its treatment units and species
    'Calls: 
    'Called by: WriteFansier
    'Other:
    'Algorithm
    '-first line holds the values, second line their field numbers
    '

    sb.AppendLine("*VELVERO")

    Dim iLast As Integer = -1
    ' The buffer covers indices 0 to 1000; entry k holds the field number of the k-th value
    ' written.
    Dim aFieldIdx(1000) As Integer

    For iFld As Integer = 0 To cStnd.sRawValues.GetUpperBound(0)
      ' Nothing and empty values are left out of both lines, so the second line is what ties each
      ' written value back to its field.
      If cStnd.sRawValues(iFld) IsNot Nothing AndAlso cStnd.sRawValues(iFld) <> "" Then
        sb.Append(cStnd.sRawValues(iFld) & vbTab)
        iLast += 1
        aFieldIdx(iLast) = iFld
      End If
    Next iFld

    For iTU As Integer = 0 To cStnd.cTreatmentUnit.GetUpperBound(0)
      For iFld As Integer = 0 To cStnd.cTreatmentUnit(iTU).sRawValues.GetUpperBound(0)
        If cStnd.cTreatmentUnit(iTU).sRawValues(iFld) IsNot Nothing AndAlso cStnd.cTreatmentUnit(iTU).sRawValues(iFld) <> "" Then
          sb.Append(cStnd.cTreatmentUnit(iTU).sRawValues(iFld) & vbTab)
          iLast += 1
          ' Example: the value at position 2 of unit 1 is recorded as eFieldTU(1) + 2.
          aFieldIdx(iLast) = modStand.eFieldTU(iTU) + iFld
        End If
      Next iFld
      For iSp As Integer = 0 To cStnd.cTreatmentUnit(iTU).cSpecies.GetUpperBound(0)
        For iFld As Integer = 0 To cStnd.cTreatmentUnit(iTU).cSpecies(iSp).sRawValues.GetUpperBound(0)
          If cStnd.cTreatmentUnit(iTU).cSpecies(iSp).sRawValues(iFld) IsNot Nothing AndAlso cStnd.cTreatmentUnit(iTU).cSpecies(iSp).sRawValues(iFld) <> "" Then
            sb.Append(cStnd.cTreatmentUnit(iTU).cSpecies(iSp).sRawValues(iFld) & vbTab)
            iLast += 1
            aFieldIdx(iLast) = modStand.eFieldTU(iTU) + modStand.eFieldSpecies(iSp) + iFld
          End If
        Next iFld
      Next iSp
    Next iTU
    sb.AppendLine()

    ' Shrinks the buffer to exactly the values written, e.g. three values leave indices 0 to 2,
    ' which the loop below prints.
    ReDim Preserve aFieldIdx(iLast)
    sb.Append(aFieldIdx(0))
    For iIdx As Integer = 1 To iLast
      sb.Append(ControlChars.Tab)
      sb.Append(aFieldIdx(iIdx))
    Next iIdx
    sb.AppendLine()
    sb.AppendLine()

  End Sub

  ''' <summary>
  ''' Builds the full Fansier content: *AppType (STANDARD or TIPSY45 by StandardColumns), *View,
  ''' *VELVERO, *Run with species and report range, *Header, *FansierVars, *Activities and
  ''' *FansierData. A series of *Product blocks follows, and the column table in the chosen layout
  ''' comes last. Every data block is written by calcStandFile from the single CalcStand result
  ''' computed at the start. Per-species product blocks add an offset of 1000*(tmpSpID+1) +
  ''' 10000*(tmpTUID+1) to base column ids.
  ''' </summary>
  Friend Sub WriteFansier(ByVal sb As System.Text.StringBuilder, ByVal cS As clsStand, ByVal curRange As clsRange, ByVal StandardColumns As Boolean)
    'Description:   write Fansier file contents
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '-split into: 1) VELVERO header 2) header with stand ID(s), activities and 3) data
    '

    'file contents
    Dim bForGraphing As Boolean = True
    Dim iGraphYearsPastFinalAge As Integer = -1
    Dim aSpeciesAgeHt() As clsSpeciesAgeHtData
    aSpeciesAgeHt = CalcStand(cS, curRange, iGraphYearsPastFinalAge, bForGraphing)

    sb.AppendLine("*AppType")
    If StandardColumns Then
      sb.AppendLine("STANDARD")
    Else
      sb.AppendLine("TIPSY45")
    End If

    sb.AppendLine()
    sb.AppendLine("*View")
    sb.AppendLine("Title" & vbTab & cS.ToString)
    sb.AppendLine("Name" & vbTab & "Custom")
    sb.AppendLine("XAxisColID" & vbTab & "0") 'year, calendar

    sb.AppendLine()
    ' VELVERO follows *View, and WriteVELVERO ends with its own blank line, so no separator is
    ' added before *Run.
    WriteVELVERO(sb, cS)

    sb.AppendLine("*Run")
    If Not cS.cSource Is Nothing Then sb.AppendLine("FileName" & vbTab & cS.cSource.shortFilename)

    sb.AppendLine("ProjectTitle" & vbTab & cS.ToString)

    'species components and factors (but not site index)
    If cS.cLargestTU Is Nothing Then
      'may need some error message here
    Else
      For iSp As Integer = 0 To cS.cLargestTU.cSpecies.GetUpperBound(0)
        With cS.cLargestTU.cSpecies(iSp)
          Dim sKey As String = "Species:" & iSp.ToString("0")
          sb.AppendLine(sKey & "-Code" & vbTab & .sSpeciesCode)
          sb.AppendLine(sKey & "-SindexCode" & vbTab & .cSpecVRI.sSINDEX(cS.eCalcCstInt))
          sb.AppendLine(sKey & "-comp" & vbTab & (.dCalcProportionFactor100 * 100).ToString("0"))
          sb.AppendLine(sKey & "-site_index" & vbTab & .dAdjustedSiteIndex.ToString)
          sb.AppendLine(sKey & "-Stock_Height" & vbTab & rembrac(.GetValue(enumStandSpecies.StockHeightCM, "", True)))
          sb.AppendLine(sKey & "-Identity" & vbTab & .cSpecVRI.sName)
          sb.AppendLine(sKey & "-Regen" & vbTab & sPNC(cS.cLargestTU.ePNC))
          sb.AppendLine(sKey & "-RegenDly" & vbTab & rembrac(cS.cLargestTU.GetValue(enumStandTreatmentUnit.iDelay, "0", False)))

        End With
      Next iSp
    End If

    'Reporting Range
    sb.AppendLine("Report" & vbTab & "AGE_BASED")
    If curRange.dMin = 0 Then
      sb.AppendLine("Report-Start" & vbTab & "0")
    Else
      sb.AppendLine("Report-Start" & vbTab & curRange.dMin.ToString)
    End If
    sb.AppendLine("Report-End" & vbTab & curRange.dMax.ToString)
    sb.AppendLine("Report-Increment" & vbTab & curRange.dInc.ToString)

    sb.AppendLine("Geography-region" & vbTab & cS.GetValue(eFieldStand.iGeoRegion, "", True, ""))
    sb.AppendLine("Geography-district" & vbTab & cS.GetValue(eFieldStand.iadmin, "", True, ""))
    sb.AppendLine("Geography-bgczone" & vbTab & cS.GetValue(eFieldStand.iBecZone, "", True, ""))
    sb.AppendLine("Geography-slope" & vbTab & cS.GetValue(eFieldStand.iSlope, "0", True, ""))

    sb.AppendLine()
    sb.AppendLine("*Header")
    sb.AppendLine(CreateStandDescription(cS))
    sb.AppendLine()

    sb.AppendLine("*FansierVars")
    sb.AppendLine("GYModel" & vbTab & "BatchTIPSY Composer" & vbTab & My.Application.Info.DirectoryPath & "\" & My.Application.Info.AssemblyName & ".exe" & vbTab & My.Application.Info.AssemblyName)

    sb.AppendLine("RegionCode" & vbTab & cS.GetValue(eFieldStand.iGeoRegion, "", True, ""))
    sb.AppendLine("DistrictCode" & vbTab & cS.GetValue(eFieldStand.iadmin, "", True, ""))
    sb.AppendLine("BEC" & vbTab & cS.GetValue(eFieldStand.iBecZone, "", True, ""))
    sb.AppendLine("Slope" & vbTab & cS.GetValue(eFieldStand.iSlope, "0", False, ""))
    ' Area is the stand's area field as trimmed text. The line is left out when that text is
    ' empty, unlike WriteZENREMEX, which always writes the calculated area.
    Dim sArea As String = cS.GetValue(eFieldStand.iArea, "0.0", False, "").Trim
    If sArea <> "" Then
      sb.AppendLine("Area" & vbTab & sArea)
    End If
    If cS.iYearEstablished <> 0 Then
      sb.AppendLine("Established" & vbTab & cS.GetValue(eFieldStand.iYearEstablished, "", False, ""))
      sb.AppendLine("Age" & vbTab & (Now.Year - cS.iYearEstablished).ToString("0"))
    End If
    sb.AppendLine("MerchLimit" & vbTab & "-auto-")
    sb.AppendLine()

    'activities
    sb.AppendLine("*Activities")
    ' Each activity row is Name, an empty ID, Used (YES, NO, HIDE or N/A), Year, the Bio. value,
    ' and optional settings such as 'SPH=...'.
    sb.AppendLine("#Name" & vbTab & "ID" & vbTab & "Used" & vbTab & "Year" & vbTab & "Bio." & vbTab & "Vars")

    'planting
    Dim iPlant As Integer = 0
    ' One PLANT row per unit that exists, is not excluded and has ePNC _default, numbered from 1.
    ' The year is the unit's delay with brackets removed, and SPH is the calculated initial
    ' density rounded to whole stems.
    For Each cTU As clsTreatmentUnit In cS.cTreatmentUnit
      If cTU IsNot Nothing AndAlso Not cTU.bExcludedTU AndAlso cTU.ePNC = enumPNC._default Then
        iPlant += 1
        Dim sYear As String = rembrac(cTU.GetValue(enumStandTreatmentUnit.iDelay, "0", False))
        sb.AppendLine("PLANT" & iPlant.ToString("0") & vbTab & vbTab & "YES" & vbTab & sYear & vbTab & "1" & vbTab & "SPH=" & cTU.dCalcInitialSPH.ToString("0"))
      End If
    Next cTU
    ' Pads with HIDE rows up to PLANT3: one planted unit gives PLANT1 YES with PLANT2 and PLANT3
    ' as HIDE. With three or more planted units the loop does not run and no HIDE row is written.
    For iHide As Integer = iPlant + 1 To 3
      sb.AppendLine("PLANT" & iHide.ToString & vbTab & vbTab & "HIDE" & vbTab & "0" & vbTab & "1")
    Next iHide

    'tree improvement and spacing
    Dim iTreeImp As Integer = 0
    For Each cTU As clsTreatmentUnit In cS.cTreatmentUnit
      If cTU IsNot Nothing AndAlso Not cTU.bExcludedTU Then
        If cTU.ePNC = enumPNC._default Then
          For Each cSp As clsSpecies In cTU.cSpecies
            If cSp IsNot Nothing AndAlso Not cSp.bExcludeSpecies Then
              ' Gain is read as text, and a blank value is skipped. Otherwise it is parsed after
              ' removing brackets, and Double.Parse throws on text that is not a number in the
              ' current culture.
              Dim sGain As String = cSp.GetValue(enumStandSpecies.GWgain, "", True)
              If sGain <> "" AndAlso Double.Parse(rembrac(sGain)) > 0 Then
                ' One TreeImp row per species with positive gain, so a unit with two improved
                ' species gives two rows carrying the same year and SPH.
                iTreeImp += 1
                sb.AppendLine("TreeImp" & iTreeImp.ToString("0") & vbTab & vbTab & "YES" & vbTab & rembrac(cTU.GetValue(enumStandTreatmentUnit.iDelay, "", False)) & vbTab & "1" & vbTab & "SPH=" & cTU.GetValue(enumStandTreatmentUnit.StemsHaTotal, "", False))
              End If
            End If
          Next cSp
        End If

        ' PCT is YES only when PCT is on and the target density is above zero and below the
        ' initial density; otherwise a NO row is written. This check runs for every included unit,
        ' planted or not, so the block holds one PCT row per included unit.
        If cTU.bPCT AndAlso cTU.dPCTstemsHa > 0 AndAlso cTU.dPCTstemsHa < cTU.dCalcInitialSPH Then
          Dim dAge As Double = 0
          Dim dHeight As Double = 0
          Dim dRemoved As Double = 0
          For Each cSp As clsSpecies In cTU.cSpecies
            ' Age, height and removed stems are weighted by each species'
            ' dCalcProportionFactorSUM, e.g. factors 0.6 and 0.4 with PCT ages 10 and 15 give
            ' 0.6*10 + 0.4*15 = 12.0.
            dAge += cSp._PCTage * cSp.dCalcProportionFactorSUM
            dHeight += cSp._PCTheight * cSp.dCalcProportionFactorSUM
            dRemoved += cSp._PCTstemsRemoved * cSp.dCalcProportionFactorSUM
          Next cSp
          ' The weighted age fills the Year field, and all three values are written with one
          ' decimal.
          sb.AppendLine("PCT" & vbTab & vbTab & "YES" & vbTab & dAge.ToString("0.0") & vbTab & "1" & vbTab & "Height=" & dHeight.ToString("0.0") & vbTab & "TreesRemoved=" & dRemoved.ToString("0.0"))
        Else
          sb.AppendLine("PCT" & vbTab & vbTab & "NO" & vbTab & "0" & vbTab & "1")
        End If
      End If
    Next cTU
    ' With no improved species a single TreeImp1 NO row is written, and Max(iTreeImp,1) then
    ' starts the HIDE rows at 2, so the block always reaches TreeImp3. With two rows written, only
    ' TreeImp3 is HIDE.
    If iTreeImp = 0 Then sb.AppendLine("TreeImp1" & vbTab & vbTab & "NO" & vbTab & "0" & vbTab & "1")
    For iHide As Integer = Math.Max(iTreeImp, 1) + 1 To 3
      sb.AppendLine("TreeImp" & iHide.ToString & vbTab & vbTab & "HIDE" & vbTab & "0" & vbTab & "1")
    Next iHide

    'fertilization
    Dim iFert As Integer = 0
    ' Each enabled fertilization entry becomes a FERTn YES row with its year, and HIDE rows pad
    ' the block to FERT5, e.g. two enabled entries add FERT3 to FERT5 as HIDE.
    For Each cF As clsFert In cS.cFertilization
      If cF IsNot Nothing AndAlso cF.bEnabled Then
        iFert += 1
        sb.AppendLine("FERT" & iFert.ToString("0") & vbTab & vbTab & "YES" & vbTab & cF.dYear.ToString & vbTab & "1")
      End If
    Next cF
    For iHide As Integer = iFert + 1 To 5
      sb.AppendLine("FERT" & iHide.ToString & vbTab & vbTab & "HIDE" & vbTab & "0" & vbTab & "1")
    Next iHide
    ' CT and PRUNE are always written with the same fixed values.
    sb.AppendLine("CT" & vbTab & vbTab & "NO" & vbTab & "0" & vbTab & "1")
    sb.AppendLine("PRUNE" & vbTab & vbTab & "N/A" & vbTab & "0" & vbTab & "0")
    sb.AppendLine()

    Dim acolFANSIER() As enumAllColumns = _
      {enumAllColumns.Year, enumAllColumns.Year, enumAllColumns.Height, enumAllColumns.VolumeGross, enumAllColumns.Volume125, _
       enumAllColumns.StemCount000, enumAllColumns.StemCount125, enumAllColumns.VPT000, enumAllColumns.VPT125, _
       enumAllColumns.LRF_2_or_Better_All}
    Dim iHdr0 As Integer = acolFANSIER.GetUpperBound(0) + 1
    ReDim Preserve acolFANSIER(iHdr0 + aSpeciesAgeHt.GetUpperBound(0))

    'one volume column for each species
    Dim sSpeciesTitles As String = ""
    Dim iCol As Integer = iHdr0
    For Each cst As clsSpeciesAgeHtData In aSpeciesAgeHt
      ' Nothing entries get neither a title nor a column id; both are added together, so titles
      ' and ids stay aligned.
      If cst IsNot Nothing Then
        Dim sSpec As String = FansierProductSpecies(cst.cS.cSpecVRI, cst.cTU.cStand.eCalcCstInt)
        sSpeciesTitles = sSpeciesTitles & vbTab & sSpec
        ' Uses the same id rule as WriteZENREMEX. The array was sized for every entry, so a Nothing
        ' entry skipped here leaves its trailing slot at 0.
        acolFANSIER(iCol) = CType(25 + 10000 * (1 + cst.tmpTUID) + 1000 * (1 + cst.tmpSpID), enumAllColumns)
        iCol += 1
      End If
    Next

    'write the Fansier file contents, headers based on species hierarchy
    sb.AppendLine("*FansierData")
    sb.AppendLine("#Link" & vbTab & "Age" & vbTab & "Ht" & vbTab & "gVol" & vbTab & "mVol" & vbTab & "gStems" & vbTab & "mStems" & vbTab & "gVPT" & vbTab & "mVPT" & vbTab & "LRF" & sSpeciesTitles)
    calcStandFile(cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt, acolFANSIER, sb, "0")
    sb.AppendLine()


    ' Log sections are written here when eCalcCstInt is 0, and at the later check, after the
    ' lumber sections, when it equals enumCstIntFIZ.Interior. Each call writes one Logs block per
    ' species entry.
    If cS.eCalcCstInt = 0 Then
      'FansierProductsLogs
      FansierProductsLogs(sb, cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt)
    End If
    'For each species create a product section 
    For Each cst As clsSpeciesAgeHtData In aSpeciesAgeHt
      ' The 'All Grades' sections cover each commercial conifer entry: a residue block, then five
      ' lumber blocks at offsets 140, 144, 148, 152 and 156, four consecutive ids each. Example:
      ' unit 0, species 1 has offset 12000, so LumberSS uses ids 12140 to 12143.
      If cst Is Nothing Then Continue For
      If cst.isDecid Then Continue For
      If cst.isNonCommercial Then Continue For
      Dim FAMspec As String = FansierProductSpecies(cst.cS.cSpecVRI, cst.cTU.cStand.eCalcCstInt)
      ' Same packing as the data column ids without the base 25: unit 0, species 0 gives 1000 +
      ' 10000 = 11000.
      Dim iTU_SPec_ID As Integer = (cst.tmpSpID + 1) * 1000 + (cst.tmpTUID + 1) * 10000 'TU an sp id offset
      FansierProductsResidue("All Grades", sb, cS, curRange, FAMspec, iGraphYearsPastFinalAge, aSpeciesAgeHt, iTU_SPec_ID)
      FansierProductsLumber("All Grades", "LumberSS", iTU_SPec_ID + 140, sb, cS, curRange, FAMspec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)
      FansierProductsLumber("All Grades", "Lumber#1", iTU_SPec_ID + 144, sb, cS, curRange, FAMspec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)
      FansierProductsLumber("All Grades", "Lumber#2", iTU_SPec_ID + 148, sb, cS, curRange, FAMspec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)
      FansierProductsLumber("All Grades", "Lumber#3", iTU_SPec_ID + 152, sb, cS, curRange, FAMspec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)
      FansierProductsLumber("All Grades", "Lumber#4", iTU_SPec_ID + 156, sb, cS, curRange, FAMspec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)
    Next

    ' The '#2 & Better' sections include deciduous species, and their lumber block at offset 51 is
    ' labelled 1x4 to 1x10 instead of 2x4 to 2x10.
    For Each cst As clsSpeciesAgeHtData In aSpeciesAgeHt
      If cst Is Nothing Then Continue For
      If cst.isNonCommercial Then Continue For
      Dim Spec As String = FansierProductSpecies(cst.cS.cSpecVRI, cst.cTU.cStand.eCalcCstInt)
      Dim iTU_SPec_ID As Integer = (cst.tmpSpID + 1) * 1000 + (cst.tmpTUID + 1) * 10000 'TU an sp id offset
      FansierProductsResidue("#2 & Better", sb, cS, curRange, Spec, iGraphYearsPastFinalAge, aSpeciesAgeHt, iTU_SPec_ID)
      FansierProductsLumber("#2 & Better", "Lumber", iTU_SPec_ID + 51, sb, cS, curRange, Spec, iGraphYearsPastFinalAge, aSpeciesAgeHt, cst.isDecid) 'adjustment with these other numbers
    Next

    ' 'All Grades (JW Adj.)' repeats the first grade set for commercial conifers, with offsets 160
    ' to 176 and again four ids per grade.
    For Each cst As clsSpeciesAgeHtData In aSpeciesAgeHt
      If cst Is Nothing Then Continue For
      If cst.isDecid Then Continue For
      If cst.isNonCommercial Then Continue For
      Dim Spec As String = FansierProductSpecies(cst.cS.cSpecVRI, cst.cTU.cStand.eCalcCstInt)
      Dim iTU_SPec_ID As Integer = (cst.tmpSpID + 1) * 1000 + (cst.tmpTUID + 1) * 10000 'TU an sp id offset
      FansierProductsResidue("All Grades (JW Adj.)", sb, cS, curRange, Spec, iGraphYearsPastFinalAge, aSpeciesAgeHt, iTU_SPec_ID)
      FansierProductsLumber("All Grades (JW Adj.)", "LumberSS", iTU_SPec_ID + 160, sb, cS, curRange, Spec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)
      FansierProductsLumber("All Grades (JW Adj.)", "Lumber#1", iTU_SPec_ID + 164, sb, cS, curRange, Spec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)
      FansierProductsLumber("All Grades (JW Adj.)", "Lumber#2", iTU_SPec_ID + 168, sb, cS, curRange, Spec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)
      FansierProductsLumber("All Grades (JW Adj.)", "Lumber#3", iTU_SPec_ID + 172, sb, cS, curRange, Spec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)
      FansierProductsLumber("All Grades (JW Adj.)", "Lumber#4", iTU_SPec_ID + 176, sb, cS, curRange, Spec, iGraphYearsPastFinalAge, aSpeciesAgeHt, False)

    Next
    If cS.eCalcCstInt = enumCstIntFIZ.Interior Then
      'FansierProductsLogs
      FansierProductsLogs(sb, cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt)
    End If


    ' Industrial log blocks are written for every non-Nothing entry, deciduous and non-commercial
    ' included. The 20 ids are the Industrial_Logs members plus the species offset, in the same
    ' order as the Link, Age and unit rows below.
    For Each cst As clsSpeciesAgeHtData In aSpeciesAgeHt
      If cst Is Nothing Then Continue For
      Dim Spec As String = FansierProductSpecies(cst.cS.cSpecVRI, cst.cTU.cStand.eCalcCstInt)
      Dim iTU_SPec_ID As Integer = (cst.tmpSpID + 1) * 1000 + (cst.tmpTUID + 1) * 10000 'TU an sp id offset
      Dim lIndustrialLogs() As enumAllColumns =
        {enumAllColumns.Year,
         (enumAllColumns.Industrial_Logs_D38L13 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D38L11 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D38L8 + iTU_SPec_ID),
         (enumAllColumns.Industrial_Logs_D30L13 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D30L11 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D30L8 + iTU_SPec_ID),
         (enumAllColumns.Industrial_Logs_D20L13 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D20L11 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D20L8 + iTU_SPec_ID),
         (enumAllColumns.Industrial_Logs_D125L13 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D125L11 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D125L8 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D125L63 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D125L51 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D125L5 + iTU_SPec_ID),
         (enumAllColumns.Industrial_Logs_D305 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D254 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D203 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D178 + iTU_SPec_ID), (enumAllColumns.Industrial_Logs_D152 + iTU_SPec_ID)}

      sb.AppendLine("*Product")
      sb.AppendLine("Industrial Logs" & vbTab & Spec)
      sb.AppendLine("Link" & vbTab & "Sawlog/Peeler" & vbTab & "Sawlog/Peeler" & vbTab & "Sawlog/Peeler" & vbTab & "Large Gang" & vbTab & "Large Gang" & vbTab & "Large Gang" &
                    vbTab & "Small Gang" & vbTab & "Small Gang" & vbTab & "Small Gang" &
                    vbTab & "Chip'n'Saw" & vbTab & "Chip'n'Saw" & vbTab & "Chip'n'Saw" & vbTab & "Chip'n'Saw" & vbTab & "Chip'n'Saw" &
                    vbTab & "Pulp" & vbTab & "Sawlog/Peeler" & vbTab & "Sawlog/Peeler" & vbTab & "Sawlog/Peeler" & vbTab & "Pulp" & vbTab & "Pulp")
      ' The labels D38L8, D30L8 and D20L8 each carry a trailing non-breaking space (U+00A0), which
      ' becomes part of the label text.
      sb.AppendLine("Age" & vbTab & "D38L13" & vbTab & "D38L11" & vbTab & "D38L8" & ChrW(&HA0) & vbTab & "D30L13" & vbTab & "D30L11" & vbTab & "D30L8" & ChrW(&HA0) & vbTab & "D20L13" & vbTab & "D20L11" & vbTab & "D20L8" & ChrW(&HA0) & vbTab &
                    "D125L13" & vbTab & "D125L11" & vbTab & "D125L8" & vbTab & "D125L63" & vbTab & "D125L51" & vbTab & "D125L5" & vbTab &
                    "D305" & vbTab & "D254" & vbTab & "D203" & vbTab & "D178" & vbTab & "D152")
      sb.AppendLine("yrs" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" &
                    vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³")
      calcStandFile(cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt, lIndustrialLogs, sb, "0")
    Next
    ' Biomass and CO2e are stand-level blocks: their ids carry no species offset, and each is
    ' written once with the code 'All'.
    Dim lBiomass() As enumAllColumns =
      {enumAllColumns.Year,
       enumAllColumns.Biomass_Live_Wood, enumAllColumns.Biomass_Live_Bark, enumAllColumns.Biomass_Live_Foliar, enumAllColumns.Biomass_Live_Branch, enumAllColumns.Biomass_Live_Roots}
    sb.AppendLine("*Product")
    sb.AppendLine("Biomass" & vbTab & "All")
    sb.AppendLine("Link" & vbTab & "Biomass" & vbTab & "Biomass" & vbTab & "Biomass" & vbTab & "Biomass" & vbTab & "Biomass")
    sb.AppendLine("Age" & vbTab & "Wood" & vbTab & "Bark" & vbTab & "Foliage" & vbTab & "Branch" & vbTab & "Roots")
    sb.AppendLine("yrs" & vbTab & "tonne" & vbTab & "tonne" & vbTab & "tonne" & vbTab & "tonne" & vbTab & "tonne")
    calcStandFile(cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt, lBiomass, sb, "0")
    Dim lCO2e() As enumAllColumns =
      {enumAllColumns.Year,
       enumAllColumns.CO2e_Live_Wood, enumAllColumns.CO2e_Live_Bark, enumAllColumns.CO2e_Live_Foliar, enumAllColumns.CO2e_Live_Branch, enumAllColumns.CO2e_Live_Roots}
    sb.AppendLine("*Product")
    sb.AppendLine("CO2e" & vbTab & "All")
    sb.AppendLine("Link" & vbTab & "CO2e" & vbTab & "CO2e" & vbTab & "CO2e" & vbTab & "CO2e" & vbTab & "CO2e")
    sb.AppendLine("Age" & vbTab & "Wood" & vbTab & "Bark" & vbTab & "Foliage" & vbTab & "Branch" & vbTab & "Roots")
    sb.AppendLine("yrs" & vbTab & "tonne" & vbTab & "tonne" & vbTab & "tonne" & vbTab & "tonne" & vbTab & "tonne")
    calcStandFile(cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt, lCO2e, sb, "0")


    ' The content ends with the column table chosen by the same flag that set *AppType at the top,
    ' so the two always match.
    If StandardColumns Then
      WriteStandardColumns(sb, cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt)
    Else
      WriteTIPSY45Columns(sb, cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt)
    End If
  End Sub

  ''' <summary>
  ''' Writes one residue *Product block: a Year column and five residue columns (chips, sawdust,
  ''' shavings, trim, bark), each shifted by the offset v. The title is 'Lumber &amp; Mill
  ''' Residues|', then the grade-set name and the species code; units are ODT/ha. ilastvalidrow and
  ''' cSpAgHt go straight to calcStandFile.
  ''' </summary>
  Private Sub FansierProductsResidue(sName As String, ByVal sb As Text.StringBuilder, ByVal cS As clsStand, ByVal curRange As clsRange, ByVal code As String, ilastvalidrow As Integer, ByVal cSpAgHt() As modStand.clsSpeciesAgeHtData, v As Integer)
    'Description: residue report for fansier tipsy 
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '
    Dim lresidue() As enumAllColumns =
      {enumAllColumns.Year,
         (enumAllColumns.Residual_Chips + v), (enumAllColumns.Residual_Sawdust + v), (enumAllColumns.Residual_Shavings + v), (enumAllColumns.Residual_Trim + v), (enumAllColumns.Residual_Bark + v)}
    sb.AppendLine("*Product")
    sb.AppendLine("Lumber & Mill Residues|" & sName & vbTab & code)
    sb.AppendLine("Link" & vbTab & "Mill Residues" & vbTab & "Mill Residues" & vbTab & "Mill Residues" & vbTab & "Mill Residues" & vbTab & "Mill Residues")
    sb.AppendLine("Age" & vbTab & "Chips" & vbTab & "Sawdust" & vbTab & "Shavings" & vbTab & "Trims" & vbTab & "Bark")
    sb.AppendLine("yrs" & vbTab & "ODT/ha" & vbTab & "ODT/ha" & vbTab & "ODT/ha" & vbTab & "ODT/ha" & vbTab & "ODT/ha")
    calcStandFile(cS, curRange, ilastvalidrow, cSpAgHt, lresidue, sb, "0")

  End Sub
  ''' <summary>
  ''' Writes one lumber *Product block: a Year column and the four consecutive ids v to v+3, with
  ''' sProd as the Link label of each. The size labels are 1x4 to 1x10 when bisDecid is True and 2x4
  ''' to 2x10 otherwise; the ids are the same either way. Example: v = 12051 gives columns 12051 to
  ''' 12054.
  ''' </summary>
  Private Sub FansierProductsLumber(sName As String, ByVal sProd As String, ByVal v As Integer, ByVal sb As Text.StringBuilder, ByVal cS As clsStand, ByVal curRange As clsRange, ByVal code As String, ByVal ilastvalidrow As Integer, ByVal cSpAgHt() As modStand.clsSpeciesAgeHtData, bisDecid As Boolean)
    'Description: fansier lumber products for tipsy 
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '
    Dim llumber() As enumAllColumns =
      {enumAllColumns.Year,
         CType(v, enumAllColumns), CType(v + 1, enumAllColumns), CType(v + 2, enumAllColumns), CType(v + 3, enumAllColumns)}
    sb.AppendLine("*Product")
    sb.AppendLine("Lumber & Mill Residues|" & sName & vbTab & code)
    sb.AppendLine("Link" & vbTab & sProd & vbTab & sProd & vbTab & sProd & vbTab & sProd)

    If bisDecid Then
      sb.AppendLine("Age" & vbTab & "1x4" & vbTab & "1x6" & vbTab & "1x8" & vbTab & "1x10")
    Else
      sb.AppendLine("Age" & vbTab & "2x4" & vbTab & "2x6" & vbTab & "2x8" & vbTab & "2x10")
    End If
    sb.AppendLine("yrs" & vbTab & "Mbf" & vbTab & "Mbf" & vbTab & "Mbf" & vbTab & "Mbf")
    calcStandFile(cS, curRange, ilastvalidrow, cSpAgHt, llumber, sb, "0")

  End Sub

  ''' <summary>
  ''' Writes one Logs *Product block per non-Nothing species entry, with eight grade columns (D, F,
  ''' H, I, J, U, X, Y) in m³. Each column is the Logs_Grade member plus the entry's offset.
  ''' </summary>
  Private Sub FansierProductsLogs(ByVal sb As Text.StringBuilder, ByVal cS As clsStand, ByVal curRange As clsRange, ByVal ilastvalidrow As Integer, ByVal cSpAgHt() As modStand.clsSpeciesAgeHtData)

    For Each cst As clsSpeciesAgeHtData In cSpAgHt
      If cst Is Nothing Then Continue For
      Dim Spec As String = FansierProductSpecies(cst.cS.cSpecVRI, cst.cTU.cStand.eCalcCstInt)
      Dim iTU_SPec_ID As Integer = (cst.tmpSpID + 1) * 1000 + (cst.tmpTUID + 1) * 10000 'TU an sp id offset
      Dim lLogs() As enumAllColumns =
          {enumAllColumns.Year,
           (enumAllColumns.Logs_Grade_D + iTU_SPec_ID), (enumAllColumns.Logs_Grade_F + iTU_SPec_ID), (enumAllColumns.Logs_Grade_H + iTU_SPec_ID), (enumAllColumns.Logs_Grade_I + iTU_SPec_ID),
           (enumAllColumns.Logs_Grade_J + iTU_SPec_ID), (enumAllColumns.Logs_Grade_U + iTU_SPec_ID), (enumAllColumns.Logs_Grade_X + iTU_SPec_ID), (enumAllColumns.Logs_Grade_Y + iTU_SPec_ID)}
      sb.AppendLine("*Product")
      sb.AppendLine("Logs" & vbTab & Spec)
      sb.AppendLine("Link" & vbTab & "Logs" & vbTab & "Logs" & vbTab & "Logs" & vbTab & "Logs" & vbTab & "Logs" & vbTab & "Logs" & vbTab & "Logs" & vbTab & "Logs")
      sb.AppendLine("Age" & vbTab & "D" & vbTab & "F" & vbTab & "H" & vbTab & "I" & vbTab & "J" & vbTab & "U" & vbTab & "X" & vbTab & "Y")
      sb.AppendLine("yrs" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³" & vbTab & "m³")
      calcStandFile(cS, curRange, ilastvalidrow, cSpAgHt, lLogs, sb, "0")

    Next
  End Sub

  ''' <summary>
  ''' Builds Plotsy content with AppType TIPSY45: *View, *Run with species lines and report range,
  ''' *Header, and then the numbered column table from WriteTIPSY45Columns. It accepts species with
  ''' no cSpecVRI and writes user-curve details for them.
  ''' </summary>
  Friend Sub WritePlotsy45(ByVal sb As System.Text.StringBuilder, ByVal cS As clsStand, ByVal curRange As clsRange)
    'Description:   write Plotsy file contents with TIPSY 4.5 columns
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '-split into: 1) run header 2) header with stand ID(s), and 3) data
    '

    'file contents
    Dim bForGraphing As Boolean = True
    Dim iGraphYearsPastFinalAge As Integer = -1
    Dim aSpeciesAgeHt() As clsSpeciesAgeHtData
    aSpeciesAgeHt = CalcStand(cS, curRange, iGraphYearsPastFinalAge, bForGraphing)

    sb.AppendLine("*AppType")
    sb.AppendLine("TIPSY45")

    sb.AppendLine()
    sb.AppendLine("*View")
    sb.AppendLine("Title" & vbTab & cS.ToString)
    sb.AppendLine("Name" & vbTab & "Custom")
    sb.AppendLine("XAxisColID" & vbTab & "0") 'year, calendar

    sb.AppendLine()
    sb.AppendLine("*Run")
    If Not cS.cSource Is Nothing Then sb.AppendLine("FileName" & vbTab & cS.cSource.shortFilename)

    sb.AppendLine("ProjectTitle" & vbTab & cS.ToString)

    'species components and factors (but not site index)
    If cS.cLargestTU Is Nothing Then
      'may need some error message here
    Else
      For iSp As Integer = 0 To cS.cLargestTU.cSpecies.GetUpperBound(0)
        With cS.cLargestTU.cSpecies(iSp)
          ' The Plotsy writers put a tab between 'Species:' and the index, so the Code line holds
          ' three fields: 'Species:', '0-Code' and the code. The Fansier and ZENREMEX writers join them
          ' as 'Species:0-Code'.
          Dim sKey As String = "Species:" & vbTab & iSp.ToString("0")
          sb.AppendLine(sKey & "-Code" & vbTab & .sSpeciesCode)

          'User defined curves we need to get from curve list
          If .cSpecVRI Is Nothing Then
            ' With no VRI species, SindexCode is the user curve's index and Identity is its name.
            sb.AppendLine(sKey & "-SindexCode" & vbTab & .cUserCurve.iCurveIdx.ToString)
          Else
            sb.AppendLine(sKey & "-SindexCode" & vbTab & .cSpecVRI.sSINDEX(cS.eCalcCstInt))
          End If

          sb.AppendLine(sKey & "-comp" & vbTab & (.dCalcProportionFactor100 * 100).ToString("0"))
          sb.AppendLine(sKey & "-site_index" & vbTab & .dAdjustedSiteIndex.ToString)

          sb.AppendLine(sKey & "-Stock_Height" & vbTab & rembrac(.GetValue(enumStandSpecies.StockHeightCM, "", True)))
          'User defined curves 
          If .cSpecVRI Is Nothing Then
            sb.AppendLine(sKey & "-Identity" & vbTab & .cUserCurve.sCurveName)
          Else
            sb.AppendLine(sKey & "-Identity" & vbTab & .cSpecVRI.sName)
          End If
          sb.AppendLine(sKey & "-Regen" & vbTab & sPNC(cS.cLargestTU.ePNC))
          sb.AppendLine(sKey & "-RegenDly" & vbTab & rembrac(cS.cLargestTU.GetValue(enumStandTreatmentUnit.iDelay, "0", False)))

        End With
      Next iSp
    End If

    'Reporting Range
    sb.AppendLine("Report" & vbTab & "AGE_BASED")
    If curRange.dMin = 0 Then
      sb.AppendLine("Report-Start" & vbTab & "0")
    Else
      sb.AppendLine("Report-Start" & vbTab & curRange.dMin.ToString)
    End If
    sb.AppendLine("Report-End" & vbTab & curRange.dMax.ToString)
    sb.AppendLine("Report-Increment" & vbTab & curRange.dInc.ToString)

    sb.AppendLine("Geography-region" & vbTab & cS.GetValue(eFieldStand.iGeoRegion, "", True, ""))
    sb.AppendLine("Geography-district" & vbTab & cS.GetValue(eFieldStand.iadmin, "", True, ""))
    sb.AppendLine("Geography-bgczone" & vbTab & cS.GetValue(eFieldStand.iBecZone, "", True, ""))
    sb.AppendLine("Geography-slope" & vbTab & cS.GetValue(eFieldStand.iSlope, "0", True, ""))

    sb.AppendLine()
    sb.AppendLine("*Header")
    ' No blank line follows the header here because WriteTIPSY45Columns starts with one.
    sb.AppendLine(CreateStandDescription(cS))

    'write the columns
    WriteTIPSY45Columns(sb, cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt)

  End Sub

  ''' <summary>
  ''' Same as WritePlotsy45 except for AppType STANDARD, a blank line after the header, and the
  ''' named column table from WriteStandardColumns.
  ''' </summary>
  Friend Sub WritePlotsyStandard(ByVal sb As System.Text.StringBuilder, ByVal cS As clsStand, ByVal curRange As clsRange)
    'Description:   write Plotsy file contents with standard columns
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm
    '-split into: 1) run header 2) header with stand ID(s), and 3) data
    '

    'file contents
    Dim bForGraphing As Boolean = True
    Dim iGraphYearsPastFinalAge As Integer = -1
    Dim aSpeciesAgeHt() As clsSpeciesAgeHtData
    aSpeciesAgeHt = CalcStand(cS, curRange, iGraphYearsPastFinalAge, bForGraphing)

    sb.AppendLine("*AppType")
    sb.AppendLine("STANDARD")

    sb.AppendLine()
    sb.AppendLine("*View")
    sb.AppendLine("Title" & vbTab & cS.ToString)
    sb.AppendLine("Name" & vbTab & "Custom")
    ' The x axis is named by the text 'Year' here, where the TIPSY45 and Fansier writers give the
    ' number '0'.
    sb.AppendLine("XAxisColID" & vbTab & "Year") 'year, calendar

    sb.AppendLine()
    sb.AppendLine("*Run")
    If Not cS.cSource Is Nothing Then sb.AppendLine("FileName" & vbTab & cS.cSource.shortFilename)

    sb.AppendLine("ProjectTitle" & vbTab & cS.ToString)

    'species components and factors (but not site index)
    If cS.cLargestTU Is Nothing Then
      'may need some error message here
    Else
      For iSp As Integer = 0 To cS.cLargestTU.cSpecies.GetUpperBound(0)
        With cS.cLargestTU.cSpecies(iSp)
          Dim sKey As String = "Species:" & vbTab & iSp.ToString("0")
          sb.AppendLine(sKey & "-Code" & vbTab & .sSpeciesCode)

          'User defined curves we need to get from curve list
          If .cSpecVRI Is Nothing Then
            sb.AppendLine(sKey & "-SindexCode" & vbTab & .cUserCurve.iCurveIdx.ToString)
          Else
            sb.AppendLine(sKey & "-SindexCode" & vbTab & .cSpecVRI.sSINDEX(cS.eCalcCstInt))
          End If

          sb.AppendLine(sKey & "-comp" & vbTab & (.dCalcProportionFactor100 * 100).ToString("0"))
          sb.AppendLine(sKey & "-site_index" & vbTab & .dAdjustedSiteIndex.ToString)

          sb.AppendLine(sKey & "-Stock_Height" & vbTab & rembrac(.GetValue(enumStandSpecies.StockHeightCM, "", True)))
          'User defined curves 
          If .cSpecVRI Is Nothing Then
            sb.AppendLine(sKey & "-Identity" & vbTab & .cUserCurve.sCurveName)
          Else
            sb.AppendLine(sKey & "-Identity" & vbTab & .cSpecVRI.sName)
          End If
          sb.AppendLine(sKey & "-Regen" & vbTab & sPNC(cS.cLargestTU.ePNC))
          sb.AppendLine(sKey & "-RegenDly" & vbTab & rembrac(cS.cLargestTU.GetValue(enumStandTreatmentUnit.iDelay, "0", False)))

        End With
      Next iSp
    End If

    'Reporting Range
    sb.AppendLine("Report" & vbTab & "AGE_BASED")
    If curRange.dMin = 0 Then
      sb.AppendLine("Report-Start" & vbTab & "0")
    Else
      sb.AppendLine("Report-Start" & vbTab & curRange.dMin.ToString)
    End If
    sb.AppendLine("Report-End" & vbTab & curRange.dMax.ToString)
    sb.AppendLine("Report-Increment" & vbTab & curRange.dInc.ToString)

    sb.AppendLine("Geography-region" & vbTab & cS.GetValue(eFieldStand.iGeoRegion, "", True, ""))
    sb.AppendLine("Geography-district" & vbTab & cS.GetValue(eFieldStand.iadmin, "", True, ""))
    sb.AppendLine("Geography-bgczone" & vbTab & cS.GetValue(eFieldStand.iBecZone, "", True, ""))
    sb.AppendLine("Geography-slope" & vbTab & cS.GetValue(eFieldStand.iSlope, "0", True, ""))

    sb.AppendLine()
    sb.AppendLine("*Header")
    sb.AppendLine(CreateStandDescription(cS))
    sb.AppendLine()

    'write the columns
    WriteStandardColumns(sb, cS, curRange, iGraphYearsPastFinalAge, aSpeciesAgeHt)

  End Sub

  ''' <summary>
  ''' Writes the TIPSY45 column table: a *ColID line of the numbers in TIPSY45colnum, tab-separated
  ''' with no trailing tab, then a blank line. The *Data rows follow from calcStandFile over
  ''' TIPSY45col. The first array supplies only the ID line and the second only the row values.
  ''' </summary>
  Private Sub WriteTIPSY45Columns(ByVal sb As System.Text.StringBuilder, ByVal cS As clsStand, ByVal curRange As clsRange, ByVal iLastValidRow As Integer, aSpeciesAgeHt() As clsSpeciesAgeHtData)
    sb.AppendLine()
    sb.AppendLine("*ColID")
    For iCol As Integer = 0 To TIPSY45colnum.GetUpperBound(0)
      ' The '0' format writes plain integers with no grouping, e.g. 132.
      sb.Append(TIPSY45colnum(iCol).ToString("0"))
      If iCol = TIPSY45colnum.GetUpperBound(0) Then
        sb.AppendLine()
      Else
        sb.Append(vbTab)
      End If
    Next
    sb.AppendLine()

    'write the Plotsy file contents, headers based on species hierarchy
    sb.AppendLine("*Data")
    ' '--' is passed where the Fansier data blocks pass '0'.
    calcStandFile(cS, curRange, iLastValidRow, aSpeciesAgeHt, TIPSY45col, sb, "--")
  End Sub

  ''' <summary>
  ''' Writes the STANDARD column table: a *ColName line holding each cSTANDARDcol entry's ToString,
  ''' tab-separated, then a blank line. The *Data rows follow from calcStandFile over the same
  ''' array, so names and values come from one list.
  ''' </summary>
  Private Sub WriteStandardColumns(ByVal sb As System.Text.StringBuilder, ByVal cS As clsStand, ByVal curRange As clsRange, ByVal iLastValidRow As Integer, aSpeciesAgeHt() As clsSpeciesAgeHtData)
    sb.AppendLine("*ColName")
    For iCol As Integer = 0 To cSTANDARDcol.GetUpperBound(0)
      sb.Append(cSTANDARDcol(iCol).ToString)
      If iCol = cSTANDARDcol.GetUpperBound(0) Then
        sb.AppendLine()
      Else
        sb.Append(vbTab)

      End If
    Next
    sb.AppendLine()

    'write the Plotsy file contents, headers based on species hierarchy
    sb.AppendLine("*Data")
    calcStandFile(cS, curRange, iLastValidRow, aSpeciesAgeHt, cSTANDARDcol, sb, "--")
  End Sub

  ''' <summary>
  ''' Looks for the Plotsy executable in four places and returns the first that exists, or an empty
  ''' string. The places are a Plotsy2 folder beside the application folder, the application folder
  ''' itself, a Plotsy2 folder under the getTIPSYrootPath result, and a 'TIPSY 4.6\Plotsy2' folder
  ''' built from the start of the temp path. ToPlotsy keeps the result in pathPlotsyExe.
  ''' </summary>
  Private Function FindPlotsy(ByVal filename As String) As String
    'Description: finds the path to Plotsy if it resides in a parallel folder to TIPSY
    'Calls:
    'Called by: 
    'Other:
    'Algorithm 
    '
    Dim pathFull As String = ""

    'app rooted at ......\TIPSY 4.6\version 4.3.0.0\Composer\

    'look for a parallel version of PLOTSY 2
    pathFull = My.Application.Info.DirectoryPath
    ' GetDirectoryName of the application folder gives its parent, so an application in
    ' 'D:\Apps\TIPSY\Composer' leads to 'D:\Apps\TIPSY\Plotsy2\Plotsy.exe'.
    pathFull = IO.Path.GetDirectoryName(pathFull) & "\Plotsy2\" & filename
    If IO.File.Exists(pathFull) Then
      Return pathFull
    End If
    'look for it in the same folder
    pathFull = My.Application.Info.DirectoryPath & "\" & filename
    If IO.File.Exists(pathFull) Then
      Return pathFull
    End If

    'look for it in the main TIPSY root folder
    pathFull = getTIPSYrootPath()
    ' An empty root skips this place. A non-empty root is joined directly to 'Plotsy2\', so it is
    ' used as a folder path ending in a separator.
    If Not pathFull = "" Then
      pathFull &= "Plotsy2\" & filename
      If IO.File.Exists(pathFull) Then
        Return pathFull
      End If
    End If

    'look for a copy of TIPSY 4.6
    Dim aPath() As String = (My.Computer.FileSystem.SpecialDirectories.Temp & "\\\").Split("\"c)
    ' Takes the drive and the next two folders of the temp path and looks in a 'TIPSY 4.6' folder
    ' there. The appended separators give a temp path with fewer than three parts (Linux "/tmp")
    ' empty ones, so the search goes on to "not found".
    pathFull = aPath(0) & "\" & aPath(1) & "\" & aPath(2) & "\TIPSY 4.6\Plotsy2\" & filename
    If IO.File.Exists(pathFull) Then
      Return pathFull
    End If

    'not found in any of the places we looked
    Return ""


  End Function

  ''' <summary>
  ''' Same four-place search as FindPlotsy, using 'Fansier' folders and a last place under 'TIPSY
  ''' 4.5' instead of 'TIPSY 4.6'.
  ''' </summary>
  Private Function FindFansier(ByVal filename As String) As String
    'Description: finds the path to Fansier if it resides in a parallel folder to TIPSY
    'Calls:
    'Called by: 
    'Other:
    'Algorithm 
    '
    Dim pathFull As String = ""

    'app rooted at ......\TIPSY 4.6\version 4.3.0.0\Composer\

    'look for a parallel version of Fansier
    pathFull = My.Application.Info.DirectoryPath
    pathFull = IO.Path.GetDirectoryName(pathFull) & "\Fansier\" & filename
    If IO.File.Exists(pathFull) Then
      Return pathFull
    End If
    'look for it in the same folder
    pathFull = My.Application.Info.DirectoryPath & "\" & filename
    If IO.File.Exists(pathFull) Then
      Return pathFull
    End If

    'look for it in the main TIPSY root folder
    pathFull = getTIPSYrootPath()
    If Not pathFull = "" Then
      pathFull &= "Fansier\" & filename
      If IO.File.Exists(pathFull) Then
        Return pathFull
      End If
    End If

    'look for a copy of TIPSY 4.5
    Dim aPath() As String = (My.Computer.FileSystem.SpecialDirectories.Temp & "\\\").Split("\"c)
    pathFull = aPath(0) & "\" & aPath(1) & "\" & aPath(2) & "\TIPSY 4.5\Fansier\" & filename
    If IO.File.Exists(pathFull) Then
      Return pathFull
    End If

    'not found in any of the places we looked
    Return ""


  End Function

  ''' <summary>
  ''' Returns the full path of the TIPSY-ZENREMEX executable, or an empty string when none of the
  ''' four places has it; ToZENREMEX keeps the result in pathZENREMEXExe.
  ''' </summary>
  Private Function FindZENREMEX(ByVal filename As String) As String
    'Description: finds the path to TIPSY-ZENREMEX if it resides in a parallel folder to TIPSY
    'Calls:
    'Called by: 
    'Other:
    'Algorithm 
    '
    Dim pathFull As String = ""

    'app rooted at ......\TIPSY 4.6\version 4.3.0.0\Composer\

    'look for a parallel version of TIPSY-ZENREMEX
    pathFull = My.Application.Info.DirectoryPath
    ' Uses the same search order as FindPlotsy, with ZENREMEX folders and a 'TIPSY 4.5' folder last.
    pathFull = IO.Path.GetDirectoryName(pathFull) & "\ZENREMEX\" & filename
    If IO.File.Exists(pathFull) Then
      Return pathFull
    End If
    'look for it in the same folder
    pathFull = My.Application.Info.DirectoryPath & "\" & filename
    If IO.File.Exists(pathFull) Then
      Return pathFull
    End If

    'look for it in the main TIPSY root folder
    pathFull = getTIPSYrootPath()
    If Not pathFull = "" Then
      pathFull &= "ZENREMEX\" & filename
      If IO.File.Exists(pathFull) Then
        Return pathFull
      End If
    End If

    'look for a copy of TIPSY 4.5
    Dim aPath() As String = (My.Computer.FileSystem.SpecialDirectories.Temp & "\\\").Split("\"c)
    pathFull = aPath(0) & "\" & aPath(1) & "\" & aPath(2) & "\TIPSY 4.5\ZENREMEX\" & filename
    If IO.File.Exists(pathFull) Then
      Return pathFull
    End If

    'not found in any of the places we looked
    Return ""


  End Function

  ''' <summary>
  ''' Assembles in cF_template the text of a Plotsy graph template for the report cR. It holds a
  ''' *Graph block of fixed settings with the report's name, then a *Series block with one 'Series'
  ''' line per report column.
  ''' </summary>
  Friend Sub createGraphTemplate(ByRef cR As clsOutputReport)
    'Description:  creates text of a Plotsy template for importing to Custom reports
    'Calls: 
    'Called by: 
    'Other:
    'Algorithm 
    '

    Dim cF_template As New System.Text.StringBuilder
    cF_template.AppendLine("*Graph")
    cF_template.AppendLine("AppType" & vbTab & "TIPSY45")
    cF_template.AppendLine("GraphType" & vbTab & "1")
    cF_template.AppendLine("Prompt" & vbTab & "0")
    cF_template.AppendLine("Name" & vbTab & cR.sReportName)

    cF_template.AppendLine("Background" & vbTab & "Background")

    cF_template.AppendLine("Frame" & vbTab & "Axis" & vbTab & "Axis")
    cF_template.AppendLine("TitleFont" & vbTab & "Text" & vbTab & "Title")
    cF_template.AppendLine("TitleSize" & vbTab & "500")
    ' Bracketed names such as [Y1Axis] and [DataSource] are written literally as placeholders in
    ' the template text.
    cF_template.AppendLine("Title" & vbTab & "[Y1Axis] [Y2Axis] vs [XAxis]|[DataSource]")
    cF_template.AppendLine("Legend" & vbTab & "Text" & vbTab & "Legend")
    cF_template.AppendLine("LegendTitle" & vbTab & "Text" & vbTab & "LegendTitle")

    cF_template.AppendLine("XAxisColumn" & vbTab & "0" & vbTab & "Age Disturbance (TIPSY)")
    cF_template.AppendLine("YAxisColumn" & vbTab & "0")
    cF_template.AppendLine("ThemeColumn" & vbTab & "-1")
    cF_template.AppendLine()


    cF_template.AppendLine("*Series")
    ' Only the units and the second header change from line to line. The other eleven fields are
    ' fixed, including the literal '[ColName]' placeholder and two empty fields.
    For Each col As clsOutputColumn In cR.cColumns

      cF_template.Append("Series")
      cF_template.Append(vbTab & "[ColName]")
      cF_template.Append(vbTab & "5")
      cF_template.Append(vbTab & col.sUnits)
      cF_template.Append(vbTab & col.sColHeader2)
      cF_template.Append(vbTab & "0")

      cF_template.Append(vbTab & "")
      cF_template.Append(vbTab & "")
      cF_template.Append(vbTab & "Line3")
      cF_template.Append(vbTab & "Line1")
      cF_template.Append(vbTab & "7")
      cF_template.Append(vbTab & "Line3")
      cF_template.Append(vbTab & "Black")
      cF_template.Append(vbTab & "30")
      cF_template.AppendLine()
    Next col
  End Sub

End Module
