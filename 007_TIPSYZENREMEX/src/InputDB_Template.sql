-- InputDB_Template: the empty ZENREMEX project database that CreateDB copies to ImportedFromTIPSY.mdb
-- and 005's project writers fill. The build turns this text into the SQLite file InputDB_Template.mdb
-- beside the exe (the Jet engine is stood in for by SQLite, see stubs/OleDb).
-- Tables and columns are those the writers read and write; the rows are those a new project starts with.

CREATE TABLE tblUNFCCCLandClass (UNFCCCLandClassID INTEGER PRIMARY KEY, Name TEXT);
INSERT INTO tblUNFCCCLandClass VALUES (0, 'Forest Land remaining Forest Land');
INSERT INTO tblUNFCCCLandClass VALUES (1, 'Cropland converted to Forest Land');
INSERT INTO tblUNFCCCLandClass VALUES (2, 'Grassland converted to Forest Land');
INSERT INTO tblUNFCCCLandClass VALUES (3, 'Wetlands converted to Forest Land');
INSERT INTO tblUNFCCCLandClass VALUES (4, 'Settlements converted to Forest Land');
INSERT INTO tblUNFCCCLandClass VALUES (5, 'Other Land converted to Forest Land');

-- Age classes and classifiers
CREATE TABLE tblAgeClass (AgeClassID INTEGER PRIMARY KEY, AgeClassNo INTEGER, AgeClassSize INTEGER, Description TEXT, StartingAge INTEGER, EndingAge INTEGER);
CREATE TABLE tblAgeClassLookup (AgeClassID INTEGER, Age INTEGER);
CREATE TABLE tblClassifiers (ClassifierID INTEGER PRIMARY KEY, Name TEXT, RepdOrderSVOs INTEGER, RepdOrderDist INTEGER, RepdOrderInd INTEGER);
CREATE TABLE tblClassifierValues (ClassifierID INTEGER, ClassifierValueID INTEGER, Name TEXT, Description TEXT, PRIMARY KEY (ClassifierID, ClassifierValueID));
CREATE TABLE tblClassifierAggregate (AggregateID INTEGER, ClassifierID INTEGER, Name TEXT);
CREATE TABLE tblClassifierAggregateLookup (AggregateID INTEGER, ClassifierID INTEGER, ClassifierValueID INTEGER);
CREATE TABLE tblClassifierSets (ClassifierSetID INTEGER PRIMARY KEY, Name TEXT, HasGrowthCurve BOOLEAN);
CREATE TABLE tblClassifierSetValues (ClassifierSetID INTEGER, ClassifierID INTEGER, ClassifierValueID INTEGER);
-- the wildcard classifier set, matched by every classifier value
INSERT INTO tblClassifierSets VALUES (-1, '?', 0);

-- Spatial units
CREATE TABLE tblAdminBoundary (AdminBoundaryID INTEGER PRIMARY KEY, AdminBoundaryName TEXT, DefaultAdminBoundaryID INTEGER);
CREATE TABLE tblEcoBoundary (EcoBoundaryID INTEGER PRIMARY KEY, EcoBoundaryName TEXT, DefaultEcoBoundaryID INTEGER);
CREATE TABLE tblSPU (SPUID INTEGER PRIMARY KEY, AdminBoundaryID INTEGER, EcoBoundaryID INTEGER, MapSheetID INTEGER, SPUOnOffSwitch BOOLEAN, DefaultSPUID INTEGER);
CREATE TABLE tblSPUGroup (SPUGroupID INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE tblSPUGroupLookup (SPUGroupID INTEGER, SPUID INTEGER);

-- Disturbance types, species, matrices
CREATE TABLE tblDisturbanceType (DistTypeID INTEGER PRIMARY KEY, DistTypeName TEXT, OnOffSwitch BOOLEAN, Description TEXT, IsStandReplacing BOOLEAN, IsMultiYear BOOLEAN, MultiYearCount INTEGER, IsMonteCarlo BOOLEAN, DefaultDistTypeID INTEGER);
CREATE TABLE tblSpeciesType (SpeciesTypeID INTEGER PRIMARY KEY, SpeciesTypeName TEXT, ForestTypeID INTEGER, GenusID INTEGER, CanFI_Code INTEGER, DefaultSpeciesTypeID INTEGER);
CREATE TABLE tblDM (DMID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, DMStructureID INTEGER);
CREATE TABLE tblDMValuesLookup (DMID INTEGER, DMRow INTEGER, DMColumn INTEGER, Proportion DOUBLE);
CREATE TABLE tblDMAssociation (DMID INTEGER, DistTypeID INTEGER, SPUGroupDMScenarioID INTEGER, AnnualOrder INTEGER, Name TEXT, Description TEXT);

-- Run scenarios: ID, Name, Description in this order (ScenarioTableWriter writes them by position)
CREATE TABLE tblRunBiomassConversionScenario (RunBiomassConversionScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblRunBiomassTurnoverScenario (RunBiomassTurnoverScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblRunClimateScenario (RunClimateScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblRunDisturbanceScenario (RunDisturbanceScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblRunDMScenario (RunDMScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblRunDOMTurnoverScenario (RunDOMTurnoverScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblRunEligibilityRuleScenario (RunEligibilityRuleScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblRunGrowthScenario (RunGrowthScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblRunGrowthMultScenario (RunGrowthMultiplierScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblRunDistMultScenario (RunDisturbanceMultiplierScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblStandInitNonForestScenario (StandInitNonForestAssumptionID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblStandInitHistoricGCScenario (StandInitGCAssumptionID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
CREATE TABLE tblStandInitDistScenario (StandInitDistAssumptionID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);

-- Scenario lookups
CREATE TABLE tblRunBiomassTurnoverScenarioLookup (RunBiomassTurnoverScenarioID INTEGER, SpeciesID INTEGER, CoarseRootTurnProp DOUBLE, FineRootTurnPropIntercept DOUBLE, FineRootTurnPropSlope DOUBLE, HwoodDecayMultiplier DOUBLE, SlopeRootToTotal DOUBLE, InterceptRootToTotal DOUBLE, BranchesToBranchSnag DOUBLE);
CREATE TABLE tblRunClimateScenarioLookup (RunClimateScenarioID INTEGER, SPUGroupClimateScenarioID INTEGER, SPUID INTEGER);
CREATE TABLE tblRunDisturbanceScenarioLookup (RunDisturbanceScenarioID INTEGER, DistTypeID INTEGER, SPUID INTEGER, DisturbanceGroupScenarioID INTEGER);
CREATE TABLE tblRunDMScenarioLookup (RunDMScenarioID INTEGER, SPUGroupDMScenarioID INTEGER, DistTypeID INTEGER, SPUID INTEGER);
CREATE TABLE tblRunDOMTurnoverScenarioLookup (RunDOMTurnoverScenarioID INTEGER, EcoBoundaryID INTEGER, AverageAge DOUBLE, SoftwoodFoliageFallRate DOUBLE, HardwoodFoliageFallRate DOUBLE, StemAnnualTurnOverRate DOUBLE, SoftwoodBranchTurnOverRate DOUBLE, HardwoodBranchTurnOverRate DOUBLE, AverageDOM DOUBLE, DecayMult DOUBLE, SoftwoodStemSnagToDOM DOUBLE, HardwoodStemSnagToDOM DOUBLE, SoftwoodBranchSnagToDOM DOUBLE, HardwoodBranchSnagToDOM DOUBLE);
CREATE TABLE tblRunGrowthScenarioLookup (RunGrowthScenarioID INTEGER, SPUGroupGrowthScenarioID INTEGER, SPUID INTEGER);
CREATE TABLE tblRunGrowthMultScenarioLookup (RunGrowthMultiplierScenarioID INTEGER, GCGroupID INTEGER, bioMaxMult DOUBLE, growthMult DOUBLE);
CREATE TABLE tblRunDistMultScenarioLookup (RunDisturbanceMultiplierScenarioID INTEGER, DisturbanceGroupScenarioID INTEGER, Multiplier DOUBLE);
CREATE TABLE tblRunGrowthTopStumpProportion (RunGrowthScenarioID INTEGER, SPUGroupGrowthScenarioID INTEGER, SPUID INTEGER, SoftwoodTopProportion DOUBLE, SoftwoodStumpProportion DOUBLE, HardwoodTopProportion DOUBLE, HardwoodStumpProportion DOUBLE);

-- SPU group scenarios
CREATE TABLE tblSPUGroupClimateScenario (SPUGroupClimateScenarioID INTEGER PRIMARY KEY, SPUGroupID INTEGER, Name TEXT, Description TEXT);
CREATE TABLE tblSPUGroupDMScenario (SPUGroupDMScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, SPUGroupID INTEGER, DistTypeID INTEGER);
CREATE TABLE tblSPUGroupGrowthScenario (SPUGroupGrowthScenarioID INTEGER PRIMARY KEY, SPUGroupID INTEGER, Name TEXT, Description TEXT);
CREATE TABLE tblSPUGroupTRScenario (SPUGroupTRScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, SPUGroupID INTEGER, DistTypeID INTEGER);
CREATE TABLE tblSPUGroupTRScenarioLookup (SPUGroupTRScenarioID INTEGER, ClassifierSetID INTEGER, OptionID INTEGER, BeginSWAge INTEGER, EndSWAge INTEGER, BeginHWAge INTEGER, EndHWAge INTEGER);
CREATE TABLE tblDisturbanceGroupScenario (DisturbanceGroupScenarioID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, SPUGroupID INTEGER, DistTypeID INTEGER, SPUGroupTRScenarioID INTEGER, IsMonteCarlo BOOLEAN, TimeStepSize INTEGER, SimulationStartYear INTEGER, DisturbanceGenerationStartYear INTEGER);
CREATE TABLE tblGCAssociation (SPUGroupGrowthScenarioID INTEGER, ClassifierSetID INTEGER, GCID INTEGER);

-- Growth curves
CREATE TABLE tblGC (GCID INTEGER PRIMARY KEY, Name TEXT, MaxAge INTEGER, Managed BOOLEAN, ClassifierSetID INTEGER, DefaultSPUGroup INTEGER);
-- the empty growth curve that every new project holds
INSERT INTO tblGC VALUES (-1, 'Empty growth curve', 0, 0, -1, -1);
CREATE TABLE tblGCSpecies (GCSpeciesID INTEGER PRIMARY KEY, GCID INTEGER, SpeciesTypeID INTEGER, SpeciesComposition DOUBLE, MerchantabilityID INTEGER, GCType INTEGER);
CREATE TABLE tblYieldLookup (GCSpeciesID INTEGER, Age INTEGER, Volume DOUBLE);
CREATE TABLE tblGCGroup (GCGroupID INTEGER PRIMARY KEY, GCGroupName TEXT);
CREATE TABLE tblGCGroupLookup (GCGroupID INTEGER, GCID INTEGER);
CREATE TABLE tblGrowthMultiplier (DisturbanceGroupScenarioID INTEGER, SpeciesTypeID INTEGER, AnnualOrder INTEGER, GrowthMultiplier DOUBLE);

-- Inventory
CREATE TABLE tblInventory (InventoryID INTEGER PRIMARY KEY, ClassifierSetID INTEGER, Age INTEGER, Area DOUBLE, Delay INTEGER, SPUID INTEGER, LandClass INTEGER, PolygonID INTEGER);
CREATE TABLE tblSVLAttributes (SVOID INTEGER, StandInitID INTEGER, ClassifierSetID INTEGER, SPUID INTEGER, SVOArea DOUBLE, YearsSinceLastDist INTEGER, YearsSinceLUC INTEGER, CreationDisturbance INTEGER, UNFCCForestType INTEGER, UNFCCProjectType INTEGER, UNFCCCYear INTEGER, isKF33 BOOLEAN, isKF34 BOOLEAN, projectID INTEGER, TotalSoilPoolCarbon DOUBLE, VFSoilPoolC_AG DOUBLE, VFSoilPoolC_BG DOUBLE, FSoilPoolC_AG DOUBLE, FSoilPoolC_BG DOUBLE, MSoilPoolC DOUBLE, SSoilPoolC_AG DOUBLE, SSoilPoolC_BG DOUBLE, StemSnagPoolC_SW DOUBLE, BranchSnagPoolC_SW DOUBLE, StemSnagPoolC_HW DOUBLE, BranchSnagPoolC_HW DOUBLE, BlackCPool DOUBLE, PSoilPoolC DOUBLE);
CREATE TABLE tblSVLBySpeciesType (SVOID INTEGER, StandInitID INTEGER, SpeciesTypeID INTEGER, GCID INTEGER, Age INTEGER, YearsInState INTEGER, MaturityTypeID INTEGER, MgmtTypeID INTEGER, TotalBiomassCarbon DOUBLE, MerchantableBiomassCarbon DOUBLE, FoliageBiomassCarbon DOUBLE, SubMerchantableBiomassCarbon DOUBLE, OtherBiomassCarbon DOUBLE, CoarseRootBiomassCarbon DOUBLE, FineRootBiomassCarbon DOUBLE);

-- Transition rules and disturbance events
CREATE TABLE tblTransitionRuleOptions (OptionID INTEGER PRIMARY KEY, Description TEXT, BeginSWAge INTEGER, EndSWAge INTEGER, BeginHWAge INTEGER, EndHWAge INTEGER);
CREATE TABLE tblTransitionRuleOptionsLookup (OptionID INTEGER, OptionNumber INTEGER, ClassifierSetID INTEGER, ManagementTypeID INTEGER, ResetAge INTEGER, RegenDelay INTEGER, Proportion DOUBLE);
CREATE TABLE tblDisturbanceEventCriteria (CriteriaID INTEGER PRIMARY KEY, Description TEXT);
CREATE TABLE tblDisturbanceEventCriteriaLookup (CriteriaID INTEGER, CriteriaTypeID INTEGER, CRValue DOUBLE);
CREATE TABLE tblDisturbanceEvents (DisturbanceEventID INTEGER PRIMARY KEY, DisturbanceGroupScenarioID INTEGER, SVOID INTEGER, TimeStepStart INTEGER, TimeStepFinish INTEGER, Efficiency DOUBLE, SortingCondition INTEGER, DistFormat INTEGER, DistArea DOUBLE, MerchCarbonToDisturb DOUBLE, PropOfRecordToDisturb DOUBLE, ClassifierSetID INTEGER, CriteriaID INTEGER, OptionID INTEGER, OverrideStaticTR BOOLEAN);

-- Stand initialization
CREATE TABLE tblStandInitialization (StandInitID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, StabilizeMaxPasses INTEGER, RunGrowthScenarioID INTEGER, RunClimateScenarioID INTEGER, RunBiomassConversionScenarioID INTEGER, RunBiomassTurnoverScenarioID INTEGER, RunDOMTurnoverScenarioID INTEGER, RunDMScenarioID INTEGER, RunGrowthMultiplierScenarioID INTEGER, StandInitGCAssumptionID INTEGER, StandInitDistAssumptionID INTEGER, StandInitNonForestAssumptionID INTEGER);
CREATE TABLE tblStandInitDistScenarioLookup (StandInitDistAssumptionID INTEGER, InventoryGroupID INTEGER, HistoricDistTypeID INTEGER, LastPassDistTypeID INTEGER);
CREATE TABLE tblStandInitHistoricGCLookup (StandInitGCAssumptionID INTEGER, InventoryGroupID INTEGER, HistoricGCID INTEGER, LastPassGCID INTEGER);
CREATE TABLE tblStandInitNonForestLookup (StandInitNonForestAssumptionID INTEGER, InventoryGroupID INTEGER, IsMappedPreType BOOLEAN, YearsNonForest INTEGER, HistoricalForestClassifierSetID INTEGER, SW_FoliageBiomassCarbon DOUBLE, SW_MerchantableBiomassCarbon DOUBLE, SW_SubMerchantableBiomassCarbon DOUBLE, SW_OtherBiomassCarbon DOUBLE, SW_CoarseRootBiomassCarbon DOUBLE, SW_FineRootBiomassCarbon DOUBLE, HW_FoliageBiomassCarbon DOUBLE, HW_MerchantableBiomassCarbon DOUBLE, HW_SubMerchantableBiomassCarbon DOUBLE, HW_OtherBiomassCarbon DOUBLE, HW_CoarseRootBiomassCarbon DOUBLE, HW_FineRootBiomassCarbon DOUBLE, VFSoilPoolC_AG DOUBLE, VFSoilPoolC_BG DOUBLE, FSoilPoolC_AG DOUBLE, FSoilPoolC_BG DOUBLE, MSoilPoolC DOUBLE, SSoilPoolC_AG DOUBLE, SSoilPoolC_BG DOUBLE, StemSnagPoolC_SW DOUBLE, BranchSnagPoolC_SW DOUBLE, StemSnagPoolC_HW DOUBLE, BranchSnagPoolC_HW DOUBLE, BlackCPool DOUBLE, PSoilPoolC DOUBLE, UNFCCForestType INTEGER, isKF33 BOOLEAN, UNFCCCYear INTEGER, isKF34 BOOLEAN, UNFCCProjectType INTEGER, projectID INTEGER, CreationDisturbance INTEGER, YearsSinceLastDist INTEGER, YearsSinceLUC INTEGER);
CREATE TABLE tblInventoryGroup (InventoryGroupID INTEGER PRIMARY KEY, Name TEXT);
CREATE TABLE tblInventoryGroupLookup (InventoryGroupID INTEGER, InventoryID INTEGER);

-- Run, simulation and parameters copied from the defaults
CREATE TABLE tblRunTable (RunID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, RunBiomassConversionScenarioID INTEGER, RunBiomassTurnoverScenarioID INTEGER, RunClimateScenarioID INTEGER, RunDisturbanceScenarioID INTEGER, RunDMScenarioID INTEGER, RunDOMTurnoverScenarioID INTEGER, RunGrowthScenarioID INTEGER, RunGrowthMultiplierScenarioID INTEGER, RunDisturbanceMultiplierScenarioID INTEGER);
CREATE TABLE tblRunTableDetails (RunID INTEGER, RunLength INTEGER, SVOMerging BOOLEAN, BiasedSVOMerging BOOLEAN, NegativeDiffMerging BOOLEAN, MaxNumMergeCandidates INTEGER, SVOMergingAttributeAssumptionID INTEGER, SVOMergingToleranceAssumptionID INTEGER, PreDistInsertion BOOLEAN, DeleteZeroAreaSVOs BOOLEAN, ZeroAreaSVOOption INTEGER, SmallAreaSVOCriteria DOUBLE);
CREATE TABLE tblSimulation (SimulationID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, RunID INTEGER, StandInitID INTEGER, NumberOfYearsInTimestep INTEGER, RulesVersionID INTEGER, ResultsDBName TEXT, ResultsDBPath TEXT);
CREATE TABLE tblClimate (SPUGroupClimateScenarioID INTEGER, TimeStep INTEGER, MeanAnnualTemp DOUBLE, MeanAnnualPrecip DOUBLE);
CREATE TABLE tblClimateEffects (SPUGroupClimateScenarioID INTEGER, TempOnFireSlope DOUBLE, TempOnFireIntercept DOUBLE, TempOnInsectsSlope DOUBLE, TempOnInsectsIntercept DOUBLE, PrecipOnFireSlope DOUBLE, PrecipOnFireIntercept DOUBLE, PrecipOnInsectsSlope DOUBLE, PrecipOnInsectsIntercept DOUBLE, GrowthSlope DOUBLE, GrowthIntercept DOUBLE);
CREATE TABLE tblBioTotalStemwood (RunBiomassConversionScenarioID INTEGER, SPUID INTEGER, SpeciesTypeID INTEGER, A DOUBLE, B DOUBLE, a_nonmerch DOUBLE, b_nonmerch DOUBLE, k_nonmerch DOUBLE, cap_nonmerch DOUBLE, a_sap DOUBLE, b_sap DOUBLE, k_sap DOUBLE, cap_sap DOUBLE, a1 DOUBLE, a2 DOUBLE, a3 DOUBLE, b1 DOUBLE, b2 DOUBLE, b3 DOUBLE, c1 DOUBLE, c2 DOUBLE, c3 DOUBLE, min_volume DOUBLE, max_volume DOUBLE, low_stemwood_prop DOUBLE, high_stemwood_prop DOUBLE, low_stembark_prop DOUBLE, high_stembark_prop DOUBLE, low_branches_prop DOUBLE, high_branches_prop DOUBLE, low_foliage_prop DOUBLE, high_foliage_prop DOUBLE);
CREATE TABLE tblBiomassToCarbon (RunBiomassConversionScenarioID INTEGER, BiomassID INTEGER, Softwood BOOLEAN, Multiplier DOUBLE);
CREATE TABLE tblDOMParameters (SoilPoolID INTEGER, RunDOMTurnoverScenarioID INTEGER, OrganicMatterDecayRate DOUBLE, ReferenceTemp DOUBLE, Q10 DOUBLE, MaxDecayRate_soft DOUBLE, MaxDecayRate_hard DOUBLE, PropToAtmosphere DOUBLE);
CREATE TABLE tblPeat (SoilPoolID INTEGER, RunDOMTurnoverScenarioID INTEGER, AnnualCarbonAddition DOUBLE, AnnualCarbonLossRate DOUBLE);
