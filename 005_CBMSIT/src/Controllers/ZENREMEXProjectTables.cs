/*
 * Names the project database tables as enum members, which ProjectDataset takes as keys to reach a
 * table, as DisturbanceEventWriter does for tblDisturbanceEvents and tblFWIParameterSets.
 */
namespace CBMSIT.Controllers
{
    /// <summary>
    /// Members carry implicit values starting at 0 in declaration order, so inserting or moving a
    /// member changes the numeric value of every member after it, while appending at the end keeps
    /// existing values.
    /// </summary>
    public enum ZENREMEXProjectTables
    {
      /// <summary>
      /// tblDisturbanceEventCriteria gets one row per distinct eligibility key written by
      /// DisturbanceEventWriter, filling its CriteriaID and Description columns.
      /// </summary>
      tblAdminBoundary,  tblAfforestationPreType,  tblAgeClass,  tblBioTotalStemwood,  tblClassifierSetValues,  tblClimate,  tblDisturbanceEventCriteria,
        tblDisturbanceType,  tblDMAssociation,  tblDOMParameters,  tblGCAssociation,  tblGrowthMultiplier,  tblInventory,  tblRandomSeed,  tblRunBiomassTurnoverScenario,
        tblRunBiomassTurnoverScenarioLookup,  tblRunDOMTurnoverScenario,  tblRunTableDetails,  tblSlowAGtoBGTransferRate,  tblSPUGroupERScenario,  tblSPUGroupERScenarioLookup,  tblSVOMergingAttributeAssumption,  tblAgeClassLookup,
        tblBiomassComponent,  tblBiomassToCarbon,  tblClassifierAggregate,  tblClassifierAggregateLookup,  tblClassifiers,  tblClassifierSets,  tblClassifiersOnOff,  tblClassifierValues,
        /// <summary>
        /// tblDisturbanceEventCriteriaLookup holds one row per set criterion of a key (CriteriaID,
        /// CriteriaTypeID, CRValue), and tblDisturbanceEvents holds one row per user disturbance
        /// event.
        /// </summary>
        tblClimateEffects, tblDisturbanceEventCriteriaLookup,  tblDisturbanceEventCriteriaType,  tblDisturbanceEvents,  tblDisturbanceGroupScenario,  tblDisturbanceTypeAggregate,  tblDisturbanceTypeAggregateLookup,  tblDM,  tblDMStructure,  tblDMValuesLookup,  tblEcoBoundary,
        tblGC,  tblGCGroup,  tblGCGroupLookup,  tblGCSpecies,  tblInventoryGroup,  tblInventoryGroupLookup,  tblManagementType,  tblMaturityType,  tblMerchantability,  tblPeat,  tblRunBiomassConversionScenario,
        tblRunClimateScenario,  tblRunClimateScenarioLookup,  tblRunDistMultScenario,  tblRunDistMultScenarioLookup,  tblRunDisturbanceScenario,  tblRunDisturbanceScenarioLookup,  tblRunDMScenario,  tblRunDMScenarioLookup,
        tblRunDOMTurnoverScenarioLookup,  tblRunEligibilityRuleScenario,  tblRunEligibilityRuleScenarioLookup,  tblRunGrowthScenario,  tblRunGrowthScenarioLookup, tblRunGrowthTopStumpProportion,
        tblRunGrowthMultScenario,tblRunGrowthMultScenarioLookup,  tblRunTable,  tblSimulation,  tblSinkName,  tblSoilPools,  tblSourceName,  tblSpeciesType,  tblSPU,  tblSPUGroup,
        tblSPUGroupClimateScenario,  tblSPUGroupDMScenario,  tblSPUGroupGrowthScenario,  tblSPUGroupLookup,  tblSPUGroupTRScenario,  tblSPUGroupTRScenarioLookup,  tblStandInitDistScenario,  tblStandInitDistScenarioLookup,
        tblStandInitHistoricGCLookup,  tblStandInitHistoricGCScenario,  tblStandInitialization,  tblStandInitNonForestLookup,  tblStandInitNonForestScenario,  tblSVLAttributes,  tblSVLBySpeciesType,  tblSVOMergingAttributeLookup,
        tblSVOMergingCategories,  tblSVOMergingFields,  tblSVOMergingSubCategories,  tblSVOMergingToleranceAssumption,  tblSVOMergingToleranceLookup,  tblTransitionRuleOptions,  tblTransitionRuleOptionsLookup,  tblTRBaseCase,
        /// <summary>
        /// tblFWIParameterSets receives rows of fire indices (FFMC, DMC, DC and others) whose
        /// FWIParameterSetID is referenced from disturbance event rows; its maximum ID is read only
        /// when CanFire support is enabled.
        /// </summary>
        tblUNFCCCLandClass,  tblVersion,  tblYieldLookup,  tblBiomassToHeightParameters,  tblFWIParameterSets
    }
}
