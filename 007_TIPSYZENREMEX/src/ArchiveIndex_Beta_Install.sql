-- ArchiveIndex_Beta_Install: the read-only defaults that 007 (modCBMSIT) and 005 (ZENREMEXDefaultsLookup,
-- the project writers) read when a project is made. The build turns this text into the SQLite file
-- ArchiveIndex_Beta_Install.mdb beside the exe (the Jet engine is stood in for by SQLite, see stubs/OleDb).
-- Plainest working form: British Columbia's five spatial units (SPUID 38-42, the ones TIPSY's regions and
-- districts map to), the species of modProgram's SpecCBMname, and one set of parameters per forest type.

CREATE TABLE tblAdminBoundaryDefault (AdminBoundaryID INTEGER PRIMARY KEY, AdminBoundaryName TEXT, SoftwoodTopProportion DOUBLE, SoftwoodStumpProportion DOUBLE, HardwoodTopProportion DOUBLE, HardwoodStumpProportion DOUBLE);
INSERT INTO tblAdminBoundaryDefault VALUES (1, 'Alberta', 0.01, 0.0065, 0.01, 0.0065);
INSERT INTO tblAdminBoundaryDefault VALUES (2, 'British Columbia', 0.01, 0.0065, 0.01, 0.0065);

CREATE TABLE tblEcoBoundaryDefault (EcoBoundaryID INTEGER PRIMARY KEY, EcoBoundaryName TEXT, AverageAge DOUBLE, SoftwoodFoliageFallRate DOUBLE, HardwoodFoliageFallRate DOUBLE, StemAnnualTurnOverRate DOUBLE, SoftwoodBranchTurnOverRate DOUBLE, HardwoodBranchTurnOverRate DOUBLE, AverageDOM DOUBLE, DecayMult DOUBLE, SoftwoodStemSnagToDOM DOUBLE, HardwoodStemSnagToDOM DOUBLE, SoftwoodBranchSnagToDOM DOUBLE, HardwoodBranchSnagToDOM DOUBLE);
INSERT INTO tblEcoBoundaryDefault VALUES (4, 'Taiga Plains', 125, 0.1, 0.95, 0.0067, 0.04, 0.04, 0, 1, 0.032, 0.032, 0.1, 0.1);
INSERT INTO tblEcoBoundaryDefault VALUES (9, 'Boreal Plains', 100, 0.1, 0.95, 0.0067, 0.04, 0.04, 0, 1, 0.032, 0.032, 0.1, 0.1);
INSERT INTO tblEcoBoundaryDefault VALUES (12, 'Boreal Cordillera', 125, 0.1, 0.95, 0.0067, 0.04, 0.04, 0, 1, 0.032, 0.032, 0.1, 0.1);
INSERT INTO tblEcoBoundaryDefault VALUES (13, 'Pacific Maritime', 250, 0.1, 0.95, 0.0067, 0.04, 0.04, 0, 1, 0.032, 0.032, 0.1, 0.1);
INSERT INTO tblEcoBoundaryDefault VALUES (14, 'Montane Cordillera', 150, 0.1, 0.95, 0.0067, 0.04, 0.04, 0, 1, 0.032, 0.032, 0.1, 0.1);

CREATE TABLE tblSPUDefault (SPUID INTEGER PRIMARY KEY, AdminBoundaryID INTEGER, EcoBoundaryID INTEGER);
INSERT INTO tblSPUDefault VALUES (30, 1, 9);
INSERT INTO tblSPUDefault VALUES (38, 2, 4);
INSERT INTO tblSPUDefault VALUES (39, 2, 9);
INSERT INTO tblSPUDefault VALUES (40, 2, 12);
INSERT INTO tblSPUDefault VALUES (41, 2, 13);
INSERT INTO tblSPUDefault VALUES (42, 2, 14);

-- Read in this order by 007: a regime's historic disturbance starts at entry 1 (wildfire, the stand's
-- origin) and its most recent one at entry 4 (clearcut). DistTypeID 1 is wildfire throughout 005. No key, so the
-- rows come back in the order written here.
CREATE TABLE tblDisturbanceTypeDefault (DistTypeID INTEGER, DistTypeName TEXT, Description TEXT, IsStandReplacing BOOLEAN, IsMultiYear BOOLEAN, MultiYearCount INTEGER);
INSERT INTO tblDisturbanceTypeDefault VALUES (7, 'Deforestation', 'Forest cleared for another land use', 1, 0, 0);
INSERT INTO tblDisturbanceTypeDefault VALUES (1, 'Wildfire', 'Stand-replacing fire', 1, 0, 0);
INSERT INTO tblDisturbanceTypeDefault VALUES (2, 'Insect defoliation', 'Defoliation by insects over several years', 0, 1, 5);
INSERT INTO tblDisturbanceTypeDefault VALUES (3, 'Commercial thinning', 'Partial harvest of merchantable stems', 0, 0, 0);
INSERT INTO tblDisturbanceTypeDefault VALUES (4, 'Clearcut harvesting', 'Clearcut with merchantable stems removed', 1, 0, 0);

-- The distinct species names of modProgram's SpecCBMname. ForestTypeID 1 softwood, 3 hardwood.
CREATE TABLE tblSpeciesTypeDefault (SpeciesTypeID INTEGER PRIMARY KEY, SpeciesTypeName TEXT, ForestTypeID INTEGER, GenusID INTEGER, CanFI_Code INTEGER, CoarseRootTurnProp DOUBLE, FineRootTurnPropIntercept DOUBLE, FineRootTurnPropSlope DOUBLE, HwoodDecayMultiplier DOUBLE, SlopeRootToTotal DOUBLE, InterceptRootToTotal DOUBLE, BranchesToBranchSnag DOUBLE);
INSERT INTO tblSpeciesTypeDefault VALUES (1, 'Douglas-fir and Rocky Mountain Douglas-fir', 1, 1, 1, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (2, 'Lodgepole pine', 1, 2, 2, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (3, 'Western hemlock', 1, 3, 3, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (4, 'Sitka spruce', 1, 4, 4, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (5, 'Western redcedar', 1, 5, 5, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (6, 'White spruce', 1, 4, 6, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (7, 'Red alder', 3, 6, 7, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (8, 'Trembling aspen', 3, 7, 8, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (9, 'Alaska paper birch', 3, 8, 9, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (10, 'Western white pine', 1, 2, 10, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (11, 'Ponderosa pine', 1, 2, 11, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (12, 'Western larch', 1, 9, 12, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (13, 'Amabilis fir', 1, 10, 13, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (14, 'Mountain hemlock', 1, 3, 14, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (15, 'Engelmann spruce', 1, 4, 15, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);
INSERT INTO tblSpeciesTypeDefault VALUES (16, 'Subalpine fir (or alpine fir)', 1, 10, 16, 0.02, 0.072, 0.354, 1, 0.222, 0, 0.25);

-- Non-forest types a species may be mapped onto (none of TIPSY's species is).
CREATE TABLE tblAfforestationPreTypeDefault (PreTypeID INTEGER PRIMARY KEY, Name TEXT, Description TEXT);
INSERT INTO tblAfforestationPreTypeDefault VALUES (1, 'Grassland', 'Grassland before afforestation');
INSERT INTO tblAfforestationPreTypeDefault VALUES (2, 'Cropland', 'Cropland before afforestation');

-- Disturbance matrices: each moves the proportion of a source pool (DMRow) to a sink pool (DMColumn).
CREATE TABLE tblDM (DMID INTEGER PRIMARY KEY, Name TEXT, Description TEXT, DMStructureID INTEGER);
INSERT INTO tblDM VALUES (1, 'Fire matrix', 'Stand-replacing fire', 1);
INSERT INTO tblDM VALUES (2, 'Clearcut matrix', 'Clearcut, merchantable stems to products', 1);
INSERT INTO tblDM VALUES (3, 'Partial matrix', 'Partial disturbance', 1);
INSERT INTO tblDM VALUES (4, 'Deforestation matrix', 'All biomass removed', 1);
CREATE TABLE tblDMValuesLookup (DMID INTEGER, DMRow INTEGER, DMColumn INTEGER, Proportion DOUBLE);
INSERT INTO tblDMValuesLookup VALUES (1, 1, 1, 0.8);
INSERT INTO tblDMValuesLookup VALUES (1, 1, 2, 0.2);
INSERT INTO tblDMValuesLookup VALUES (2, 1, 3, 0.85);
INSERT INTO tblDMValuesLookup VALUES (2, 1, 2, 0.15);
INSERT INTO tblDMValuesLookup VALUES (3, 1, 1, 0.7);
INSERT INTO tblDMValuesLookup VALUES (3, 1, 3, 0.3);
INSERT INTO tblDMValuesLookup VALUES (4, 1, 3, 1.0);
-- wildfire (DistTypeID 1) is associated by spatial unit, the other types by eco boundary
CREATE TABLE tblDMAssociationSPUDefault (DefaultDisturbanceTypeID INTEGER, SPUID INTEGER, AnnualOrder INTEGER, DMID INTEGER, Name TEXT, Description TEXT);
INSERT INTO tblDMAssociationSPUDefault VALUES (1, 38, 1, 1, 'Wildfire', 'Fire matrix');
INSERT INTO tblDMAssociationSPUDefault VALUES (1, 39, 1, 1, 'Wildfire', 'Fire matrix');
INSERT INTO tblDMAssociationSPUDefault VALUES (1, 40, 1, 1, 'Wildfire', 'Fire matrix');
INSERT INTO tblDMAssociationSPUDefault VALUES (1, 41, 1, 1, 'Wildfire', 'Fire matrix');
INSERT INTO tblDMAssociationSPUDefault VALUES (1, 42, 1, 1, 'Wildfire', 'Fire matrix');
CREATE TABLE tblDMAssociationDefault (DefaultDisturbanceTypeID INTEGER, DefaultEcoBoundaryID INTEGER, AnnualOrder INTEGER, DMID INTEGER, Name TEXT, Description TEXT);
INSERT INTO tblDMAssociationDefault VALUES (4, 4, 1, 2, 'Clearcut harvesting', 'Clearcut matrix');
INSERT INTO tblDMAssociationDefault VALUES (4, 9, 1, 2, 'Clearcut harvesting', 'Clearcut matrix');
INSERT INTO tblDMAssociationDefault VALUES (4, 12, 1, 2, 'Clearcut harvesting', 'Clearcut matrix');
INSERT INTO tblDMAssociationDefault VALUES (4, 13, 1, 2, 'Clearcut harvesting', 'Clearcut matrix');
INSERT INTO tblDMAssociationDefault VALUES (4, 14, 1, 2, 'Clearcut harvesting', 'Clearcut matrix');
INSERT INTO tblDMAssociationDefault VALUES (2, 4, 1, 3, 'Insect defoliation', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (2, 9, 1, 3, 'Insect defoliation', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (2, 12, 1, 3, 'Insect defoliation', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (2, 13, 1, 3, 'Insect defoliation', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (2, 14, 1, 3, 'Insect defoliation', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (3, 4, 1, 3, 'Commercial thinning', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (3, 9, 1, 3, 'Commercial thinning', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (3, 12, 1, 3, 'Commercial thinning', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (3, 13, 1, 3, 'Commercial thinning', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (3, 14, 1, 3, 'Commercial thinning', 'Partial matrix');
INSERT INTO tblDMAssociationDefault VALUES (7, 4, 1, 4, 'Deforestation', 'Deforestation matrix');
INSERT INTO tblDMAssociationDefault VALUES (7, 9, 1, 4, 'Deforestation', 'Deforestation matrix');
INSERT INTO tblDMAssociationDefault VALUES (7, 12, 1, 4, 'Deforestation', 'Deforestation matrix');
INSERT INTO tblDMAssociationDefault VALUES (7, 13, 1, 4, 'Deforestation', 'Deforestation matrix');
INSERT INTO tblDMAssociationDefault VALUES (7, 14, 1, 4, 'Deforestation', 'Deforestation matrix');

-- Growth after a disturbance: one multiplier a year for the first years after insect defoliation.
CREATE TABLE tblGrowthMultiplierDefault (DefaultEcoBoundaryID INTEGER, DefaultDisturbanceTypeID INTEGER, DefaultSpeciesTypeID INTEGER, AnnualOrder INTEGER, GrowthMultiplier DOUBLE);
INSERT INTO tblGrowthMultiplierDefault VALUES (14, 2, 1, 1, 0.8);
INSERT INTO tblGrowthMultiplierDefault VALUES (14, 2, 1, 2, 0.9);

-- Afforestation starting pools by eco boundary, admin boundary and pre-type (non-forest stands only).
CREATE TABLE tblSVLAttributesDefaultAfforestation (EcoBoundaryID INTEGER, AdminBoundaryID INTEGER, PreTypeID INTEGER, SW_FoliageBiomassCarbon DOUBLE, SW_MerchantableBiomassCarbon DOUBLE, SW_SubMerchantableBiomassCarbon DOUBLE, SW_OtherBiomassCarbon DOUBLE, SW_CoarseRootBiomassCarbon DOUBLE, SW_FineRootBiomassCarbon DOUBLE, HW_FoliageBiomassCarbon DOUBLE, HW_MerchantableBiomassCarbon DOUBLE, HW_SubMerchantableBiomassCarbon DOUBLE, HW_OtherBiomassCarbon DOUBLE, HW_CoarseRootBiomassCarbon DOUBLE, HW_FineRootBiomassCarbon DOUBLE, VFSoilPoolC_AG DOUBLE, VFSoilPoolC_BG DOUBLE, FSoilPoolC_AG DOUBLE, FSoilPoolC_BG DOUBLE, MSoilPoolC DOUBLE, SSoilPoolC_AG DOUBLE, SSoilPoolC_BG DOUBLE, StemSnagPoolC_SW DOUBLE, BranchSnagPoolC_SW DOUBLE, StemSnagPoolC_HW DOUBLE, BranchSnagPoolC_HW DOUBLE, BlackCPool DOUBLE, PSoilPoolC DOUBLE);
INSERT INTO tblSVLAttributesDefaultAfforestation VALUES (14, 2, 1, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0, 0.5, 10, 0.5, 5, 2, 1, 40, 0, 0, 0, 0, 0, 0);

-- Climate: mean annual temperature and precipitation by spatial unit, and their effects.
CREATE TABLE tblClimateDefault (DefaultSPUID INTEGER, Year INTEGER, MeanAnnualTemp DOUBLE, MeanAnnualPrecip DOUBLE);
INSERT INTO tblClimateDefault VALUES (38, 1980, -2.6, 450);
INSERT INTO tblClimateDefault VALUES (39, 1980, 0.3, 470);
INSERT INTO tblClimateDefault VALUES (40, 1980, -1.5, 500);
INSERT INTO tblClimateDefault VALUES (41, 1980, 6.8, 2200);
INSERT INTO tblClimateDefault VALUES (42, 1980, 3.2, 700);
CREATE TABLE tblClimateEffectsDefault (TempOnFireSlope DOUBLE, TempOnFireIntercept DOUBLE, TempOnInsectsSlope DOUBLE, TempOnInsectsIntercept DOUBLE, PrecipOnFireSlope DOUBLE, PrecipOnFireIntercept DOUBLE, PrecipOnInsectsSlope DOUBLE, PrecipOnInsectsIntercept DOUBLE, GrowthSlope DOUBLE, GrowthIntercept DOUBLE);
INSERT INTO tblClimateEffectsDefault VALUES (0, 1, 0, 1, 0, 1, 0, 1, 0, 1);

-- Volume to biomass parameters, looked up by species type, then genus, then forest type.
CREATE TABLE tblBioTotalStemwoodSpeciesTypeDefault (DefaultSPUID INTEGER, DefaultSpeciesTypeID INTEGER, A DOUBLE, B DOUBLE, a_nonmerch DOUBLE, b_nonmerch DOUBLE, k_nonmerch DOUBLE, cap_nonmerch DOUBLE, a_sap DOUBLE, b_sap DOUBLE, k_sap DOUBLE, cap_sap DOUBLE, a1 DOUBLE, a2 DOUBLE, a3 DOUBLE, b1 DOUBLE, b2 DOUBLE, b3 DOUBLE, c1 DOUBLE, c2 DOUBLE, c3 DOUBLE, min_volume DOUBLE, max_volume DOUBLE, low_stemwood_prop DOUBLE, high_stemwood_prop DOUBLE, low_stembark_prop DOUBLE, high_stembark_prop DOUBLE, low_branches_prop DOUBLE, high_branches_prop DOUBLE, low_foliage_prop DOUBLE, high_foliage_prop DOUBLE);
CREATE TABLE tblBioTotalStemwoodGenusDefault (DefaultSPUID INTEGER, DefaultGenusID INTEGER, A DOUBLE, B DOUBLE, a_nonmerch DOUBLE, b_nonmerch DOUBLE, k_nonmerch DOUBLE, cap_nonmerch DOUBLE, a_sap DOUBLE, b_sap DOUBLE, k_sap DOUBLE, cap_sap DOUBLE, a1 DOUBLE, a2 DOUBLE, a3 DOUBLE, b1 DOUBLE, b2 DOUBLE, b3 DOUBLE, c1 DOUBLE, c2 DOUBLE, c3 DOUBLE, min_volume DOUBLE, max_volume DOUBLE, low_stemwood_prop DOUBLE, high_stemwood_prop DOUBLE, low_stembark_prop DOUBLE, high_stembark_prop DOUBLE, low_branches_prop DOUBLE, high_branches_prop DOUBLE, low_foliage_prop DOUBLE, high_foliage_prop DOUBLE);
CREATE TABLE tblBioTotalStemwoodForestTypeDefault (DefaultSPUID INTEGER, DefaultForestTypeID INTEGER, A DOUBLE, B DOUBLE, a_nonmerch DOUBLE, b_nonmerch DOUBLE, k_nonmerch DOUBLE, cap_nonmerch DOUBLE, a_sap DOUBLE, b_sap DOUBLE, k_sap DOUBLE, cap_sap DOUBLE, a1 DOUBLE, a2 DOUBLE, a3 DOUBLE, b1 DOUBLE, b2 DOUBLE, b3 DOUBLE, c1 DOUBLE, c2 DOUBLE, c3 DOUBLE, min_volume DOUBLE, max_volume DOUBLE, low_stemwood_prop DOUBLE, high_stemwood_prop DOUBLE, low_stembark_prop DOUBLE, high_stembark_prop DOUBLE, low_branches_prop DOUBLE, high_branches_prop DOUBLE, low_foliage_prop DOUBLE, high_foliage_prop DOUBLE);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (38, 1, 0.6, 0.95, 1.5, -0.15, 1.2, 2.0, 1.3, -0.1, 1.1, 2.0, -1.6, -0.002, -0.4, -2.1, -0.001, 0.3, -1.8, -0.002, -0.4, 10, 500, 0.6, 0.8, 0.1, 0.12, 0.08, 0.2, 0.05, 0.15);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (38, 3, 0.5, 0.97, 1.4, -0.12, 1.1, 2.0, 1.2, -0.1, 1.0, 2.0, -1.5, -0.002, -0.4, -2.0, -0.001, 0.3, -2.2, -0.002, -0.4, 10, 400, 0.65, 0.8, 0.12, 0.14, 0.06, 0.18, 0.02, 0.08);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (39, 1, 0.6, 0.95, 1.5, -0.15, 1.2, 2.0, 1.3, -0.1, 1.1, 2.0, -1.6, -0.002, -0.4, -2.1, -0.001, 0.3, -1.8, -0.002, -0.4, 10, 500, 0.6, 0.8, 0.1, 0.12, 0.08, 0.2, 0.05, 0.15);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (39, 3, 0.5, 0.97, 1.4, -0.12, 1.1, 2.0, 1.2, -0.1, 1.0, 2.0, -1.5, -0.002, -0.4, -2.0, -0.001, 0.3, -2.2, -0.002, -0.4, 10, 400, 0.65, 0.8, 0.12, 0.14, 0.06, 0.18, 0.02, 0.08);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (40, 1, 0.6, 0.95, 1.5, -0.15, 1.2, 2.0, 1.3, -0.1, 1.1, 2.0, -1.6, -0.002, -0.4, -2.1, -0.001, 0.3, -1.8, -0.002, -0.4, 10, 500, 0.6, 0.8, 0.1, 0.12, 0.08, 0.2, 0.05, 0.15);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (40, 3, 0.5, 0.97, 1.4, -0.12, 1.1, 2.0, 1.2, -0.1, 1.0, 2.0, -1.5, -0.002, -0.4, -2.0, -0.001, 0.3, -2.2, -0.002, -0.4, 10, 400, 0.65, 0.8, 0.12, 0.14, 0.06, 0.18, 0.02, 0.08);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (41, 1, 0.7, 0.93, 1.6, -0.16, 1.3, 2.0, 1.4, -0.1, 1.2, 2.0, -1.7, -0.002, -0.4, -2.2, -0.001, 0.3, -1.9, -0.002, -0.4, 10, 900, 0.6, 0.8, 0.1, 0.12, 0.08, 0.2, 0.05, 0.15);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (41, 3, 0.5, 0.97, 1.4, -0.12, 1.1, 2.0, 1.2, -0.1, 1.0, 2.0, -1.5, -0.002, -0.4, -2.0, -0.001, 0.3, -2.2, -0.002, -0.4, 10, 400, 0.65, 0.8, 0.12, 0.14, 0.06, 0.18, 0.02, 0.08);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (42, 1, 0.6, 0.95, 1.5, -0.15, 1.2, 2.0, 1.3, -0.1, 1.1, 2.0, -1.6, -0.002, -0.4, -2.1, -0.001, 0.3, -1.8, -0.002, -0.4, 10, 600, 0.6, 0.8, 0.1, 0.12, 0.08, 0.2, 0.05, 0.15);
INSERT INTO tblBioTotalStemwoodForestTypeDefault VALUES (42, 3, 0.5, 0.97, 1.4, -0.12, 1.1, 2.0, 1.2, -0.1, 1.0, 2.0, -1.5, -0.002, -0.4, -2.0, -0.001, 0.3, -2.2, -0.002, -0.4, 10, 400, 0.65, 0.8, 0.12, 0.14, 0.06, 0.18, 0.02, 0.08);

-- Biomass to carbon: the carbon fraction of dry biomass, softwood and hardwood.
CREATE TABLE tblBiomassToCarbonDefault (BiomassID INTEGER, Softwood BOOLEAN, Multiplier DOUBLE);
INSERT INTO tblBiomassToCarbonDefault VALUES (1, 1, 0.5);
INSERT INTO tblBiomassToCarbonDefault VALUES (1, 0, 0.5);

-- Dead organic matter pools: decay parameters by soil pool, and the peat pool.
CREATE TABLE tblDOMParametersDefault (SoilPoolID INTEGER, OrganicMatterDecayRate DOUBLE, ReferenceTemp DOUBLE, Q10 DOUBLE, MaxDecayRate_soft DOUBLE, MaxDecayRate_hard DOUBLE, PropToAtmosphere DOUBLE);
INSERT INTO tblDOMParametersDefault VALUES (1, 0.355, 10, 2.65, 1, 1, 0.815);
INSERT INTO tblDOMParametersDefault VALUES (2, 0.5, 10, 2, 1, 1, 0.83);
INSERT INTO tblDOMParametersDefault VALUES (3, 0.1435, 10, 2, 1, 1, 0.83);
INSERT INTO tblDOMParametersDefault VALUES (4, 0.0374, 10, 2, 1, 1, 1);
CREATE TABLE tblPeatDefault (SoilPoolID INTEGER, AnnualCarbonAddition DOUBLE, AnnualCarbonLossRate DOUBLE);
INSERT INTO tblPeatDefault VALUES (1, 0, 0);
