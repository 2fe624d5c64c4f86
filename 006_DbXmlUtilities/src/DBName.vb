''' <summary>
''' Collects the shared names used for database and XML work: localized disturbance category labels,
''' numeric disturbance type codes, physical table names, and archive index table names. Every
''' member is a Shared ReadOnly field, so callers read values straight from the class without
''' creating an instance. The resource lookups run as part of the class's shared initialization
''' rather than at compile time. Because these are ReadOnly fields and not Const, changing a value
''' here does not require recompiling code that reads it, but the fields cannot be used where a
''' compile-time constant is required.
''' </summary>
Public Class DBName
    ''' <summary>
    ''' Category labels are read from string resources when DBName is first used, so they hold
    ''' display text in the current UI language and should not be stored as stable keys. A missing
    ''' resource affects every member, because all of them are set up together.
    ''' </summary>
    Public Shared ReadOnly ALL As String = StringUtilities.GetStringResource("DisturbanceCategoryAll")
    Public Shared ReadOnly MANAGEMENT As String = StringUtilities.GetStringResource("DisturbanceCategoryManagement")
    Public Shared ReadOnly NATURAL_DISTURBANCE As String = StringUtilities.GetStringResource("DisturbanceCategoryNaturalDisturbance")
    Public Shared ReadOnly LAND_USE_CHANGE As String = StringUtilities.GetStringResource("DisturbanceCategoryLandUseChange")
    ''' <summary>
    ''' Unlike the four category labels above, this one looks up the resource key "Other", without
    ''' the DisturbanceCategory prefix, so it shows whatever text that key holds.
    ''' </summary>
    Public Shared ReadOnly OTHER As String = StringUtilities.GetStringResource("Other")

#Region "Constant Definitions"
    '//disturbance names
    Public Shared ReadOnly CBMDIST_UNKNOWN As Short = 0
    ''' <summary>
    ''' Disturbance type codes are Short values numbered from 0 (unknown) to 11 with no gaps. Code
    ''' that stores or compares disturbance types by number depends on these exact values, so
    ''' existing codes must keep their numbers and new types should take unused ones.
    ''' </summary>
    Public Shared ReadOnly CBMDIST_WILD_FIRE As Short = 1
    Public Shared ReadOnly CBMDIST_INSECT_DIST As Short = 2
    Public Shared ReadOnly CBMDIST_CLEARCUT_SLASH_BURN As Short = 3
    Public Shared ReadOnly CBMDIST_CLEARCUT_HARVEST As Short = 4
    Public Shared ReadOnly CBMDIST_SALVAGE_LOOGING_AFTER_FIRE As Short = 5
    Public Shared ReadOnly CBMDIST_SALVAGE_LOOGING_AFTER_INSECT As Short = 6
    Public Shared ReadOnly CBMDIST_DEFORESATION As Short = 7
    Public Shared ReadOnly CBMDIST_AFFORESTATION As Short = 8
    Public Shared ReadOnly CBMDIST_REHABILITATION As Short = 9
    Public Shared ReadOnly CBMDIST_PARTIAL_CUTTING As Short = 10
    ''' <summary>
    ''' Natural succession has the highest code, 11, so an array indexed directly by these codes
    ''' needs 12 elements, indices 0 through 11, with index 0 holding the unknown type.
    ''' </summary>
    Public Shared ReadOnly CBMDIST_NATURAL_SUCCESSION As Short = 11

    '//Table names
    Public Shared ReadOnly TBL_ADM_BOUNDRIES As String = "tblAdminBoundary"
    ''' <summary>
    ''' Each value is a physical table name and is used exactly as written. The constant names do
    ''' not always match the table wording; for example, TBL_GROWTH_CURVES resolves to "tblGC" and
    ''' TBL_RUN_INPUT resolves to "tblRunTable". To trace how a table is used, search for the string
    ''' value as well as the constant.
    ''' </summary>
    Public Shared ReadOnly TBL_AGE_CLASSES As String = "tblAgeClass"
    Public Shared ReadOnly TBL_BIO_TO_CARBON As String = "tblBiomassToCarbon"
    Public Shared ReadOnly TBL_BIO_TO_CARBON_DEFAULT As String = "tblBiomassToCarbonDefault"
    Public Shared ReadOnly TBL_BIO_TO_STEMWOOD As String = "tblBioTotalStemwood"
    Public Shared ReadOnly TBL_BIO_COMPONENT As String = "tblBiomassComponent"
    ''' <summary>
    ''' These three default stemwood tables are keyed at the forest type, genus and species type
    ''' levels. The constant without a level in its name, TBL_BIO_TO_STEMWOOD_DEFAULT, is the
    ''' species type one.
    ''' </summary>
    Public Shared ReadOnly TBL_BIO_TO_STEMWOOD_FTDEFAULT As String = "tblBioTotalStemwoodForestTypeDefault"
    Public Shared ReadOnly TBL_BIO_TO_STEMWOOD_GUDEFAULT As String = "tblBioTotalStemwoodGenusDefault"
    Public Shared ReadOnly TBL_BIO_TO_STEMWOOD_DEFAULT As String = "tblBioTotalStemwoodSpeciesTypeDefault"
    Public Shared ReadOnly TBL_CLASSIFIERS As String = "tblClassifiers"
    Public Shared ReadOnly TBL_CLIMATE As String = "tblClimate"
    Public Shared ReadOnly TBL_CLIMATE_EFFECTS As String = "tblClimateEffects"
    Public Shared ReadOnly TBL_DIST_TYPE As String = "tblDisturbanceType"
    Public Shared ReadOnly TBL_DIST_TYPE_DEFAULT As String = "tblDisturbanceTypeDefault"
    Public Shared ReadOnly TBL_DIST_GROUP_SCENARIO As String = "tblDisturbanceGroupScenario"
    Public Shared ReadOnly TBL_DM As String = "tblDM"
    Public Shared ReadOnly TBL_DOM_PARAS As String = "tblDOMParameters"
    Public Shared ReadOnly TBL_DOM_PARAS_DEFAULT As String = "tblDOMParametersDefault"
    Public Shared ReadOnly TBL_DM_ASSOCIATION As String = "tblDMAssociation"
    Public Shared ReadOnly TBL_ECO_BOUNDRIES As String = "tblEcoBoundary"
    Public Shared ReadOnly TBL_ECO_BOUNDARIES_DEFAULT As String = "tblEcoBoundaryDefault"
    ''' <summary>
    ''' Despite its name, this constant points at the default forest type table. No constant in this
    ''' class names a non-default forest type table.
    ''' </summary>
    Public Shared ReadOnly TBL_FOREST_TYPE As String = "tblForestTypeDefault"
    Public Shared ReadOnly TBL_GROWTH_CURVES As String = "tblGC"
    Public Shared ReadOnly TBL_GENUS_DEFAULT As String = "tblGenusTypeDefault"
    Public Shared ReadOnly TBL_PEART As String = "tblPeat"
    Public Shared ReadOnly TBL_RUN_GROWTH_SCENARIO As String = "tblRunGrowthScenario"
    Public Shared ReadOnly TBL_RUN_CLIMATE_SCENARIO As String = "tblRunClimateScenario"
    Public Shared ReadOnly TBL_RUN_CLIMATE_SCENARIO_LOOKUP As String = "tblRunClimateScenarioLookup"
    Public Shared ReadOnly TBL_RUN_BIO_CONV_SCENARIO As String = "tblRunBiomassConversionScenario"
    Public Shared ReadOnly TBL_RUN_BIO_TURN_SCENARIO As String = "tblRunBiomassTurnoverScenario"
    Public Shared ReadOnly TBL_RUN_BIO_TURN_SCENARIO_LOOKUP As String = "tblRunBiomassTurnoverScenarioLookup"
    Public Shared ReadOnly TBL_RUN_DOM_TURN_SCENARIO As String = "tblRunDOMTurnoverScenario"
    Public Shared ReadOnly TBL_RUN_DOM_TURN_SCENARIO_LOOKUP As String = "tblRunDOMTurnoverScenarioLookup"
    Public Shared ReadOnly TBL_RUN_DIST_SCENARIO_LOOKUP As String = "tblRunDisturbanceScenarioLookup"
    Public Shared ReadOnly TBL_RUN_DM_SCENARIO As String = "tblRunDmScenario"
    Public Shared ReadOnly TBL_RUN_DM_LOOKUP As String = "tblRunDMScenarioLookup"
    ''' <summary>
    ''' The disturbance scenario table and its lookup, declared earlier as
    ''' TBL_RUN_DIST_SCENARIO_LOOKUP, share the "tblRunDisturbanceScenario" stem in their table
    ''' names.
    ''' </summary>
    Public Shared ReadOnly TBL_RUN_DIST_MAN_SCENARIO As String = "tblRunDisturbanceScenario"
    Public Shared ReadOnly TBL_RUN_INPUT As String = "tblRunTable"
    ''' <summary>
    ''' The constant name has a RUN prefix, but the table name itself does not start with "tblRun".
    ''' </summary>
    Public Shared ReadOnly TBL_RUN_SPU_GROUP_GROWTH_SCENARIO As String = "tblSPUGroupGrowthScenario"
    Public Shared ReadOnly TBL_SIMULATION_INPUT As String = "tblSimulation"
    Public Shared ReadOnly TBL_SOIL_POOLS As String = "tblSoilPools"
    Public Shared ReadOnly TBL_SPU_GRP As String = "tblSPUGroup"
    Public Shared ReadOnly TBL_SPU_GRP_LOOKUP As String = "tblSPUGroupLookup"
    Public Shared ReadOnly TBL_SPU_GRP_CLIMATE_SCENARIO As String = "tblSPUGroupClimateScenario"
    Public Shared ReadOnly TBL_SPU_GRP_DM_SCENARIO As String = "tblSPUGroupDMScenario"
    Public Shared ReadOnly TBL_SPU_GROUP_TR_SCENARIO As String = "tblSPUGroupTRScenario"
    Public Shared ReadOnly TBL_SPUS As String = "tblSPU"
    Public Shared ReadOnly TBL_SPECIES_TYPES As String = "tblSpeciesType"
    Public Shared ReadOnly TBL_SPECIES_TYPES_DEFAULT As String = "tblSpeciesTypeDefault"
    Public Shared ReadOnly TBL_STAND_INPUT As String = "tblStandInitialization"
    Public Shared ReadOnly TBL_STAND_INPUT_DIST_LOOKUP As String = "tblStandInitDisturbanceLookup"
    Public Shared ReadOnly TBL_INPUT_DBS_ARC As String = "tblInputDB"
    '//Archive Index Tables
    Public Shared ReadOnly TBL_PERM_ARCHIVE As String = "tblPermArchive"
    ''' <summary>
    ''' The archive index tables follow, and they sit alongside the input tables in this class.
    ''' </summary>
    Public Shared ReadOnly TBL_RUN_ARC As String = "tblZENREMEXRun"
    ''' <summary>
    ''' This resolves to the same string as TBL_SIMULATION_INPUT, and TBL_STAND_INIT_ARC on the next
    ''' line resolves to the same string as TBL_STAND_INPUT. A string comparison cannot tell which
    ''' of the two constants a table name came from, and renaming one of these tables means changing
    ''' both constants.
    ''' </summary>
    Public Shared ReadOnly TBL_SIMULATION_ARC As String = "tblSimulation"
    Public Shared ReadOnly TBL_STAND_INIT_ARC As String = "tblStandInitialization"
    Public Shared ReadOnly TBL_RULE_VER_ARC As String = "tblRulesVersion"
    Public Shared ReadOnly TBL_MAKELIST_VER As String = "tblMakelistVersion"
    Public Shared ReadOnly TBL_ZENREMEX_VER As String = "tblZENREMEXVersion"
#End Region

End Class
