/*
 * Holds the state and fixed texts that every project writer shares: thirteen fields describing one
 * write, a helper that pairs inventory records with growth curves, and the names and messages
 * written to the project tables and the log. A writer built from another through the copying
 * constructor takes over that writer's field values, so all writers of one project work from the
 * same dataset, user data, mapping, lookups and log. GetGCIDByInventoryID reads the classifier
 * lookups that earlier writers have filled, so it is only useful once the growth curves and the
 * inventory have been written.
 */
using System;
using System.Collections.Generic;
using System.Data;
using CBMSIT.Controllers;
using CBMSIT.Mapping;
using CBMSIT.UserData;

namespace CBMSIT.ProjectCreation.Writers
{
    /// <summary>
    /// The base of the project writers: the state of one project write, which each writer
    /// shares with the writer that created it, and the texts the writers put into the project
    /// database and the log.
    /// </summary>
    public abstract class AbstractWriter
    {
        #region State shared by the writers of one project

        protected ProjectCreationStatus Status;
        protected Log Log;
        /// <summary>
        /// The project's tables, indexed by ZENREMEXProjectTables; GetGCIDByInventoryID reads the
        /// tblGC rows from here in add-data mode.
        /// </summary>
        protected ZENREMEXProjectDataSet ProjectDataset;
        protected string ProjectName;
        protected string projectpath;
        /// <summary>
        /// When true, GetGCIDByInventoryID also offers the project's existing growth curves as
        /// matches; ZENREMEXProjectWriter sets it to false.
        /// </summary>
        protected bool AddDataMode;
        protected UserDataSet userdata;
        protected MappingOptions mapping;
        protected DefaultRows defaultRowMapping;
        protected ZENREMEXDefaultsLookup lookup;
        protected CBMDBObject archiveIndex;
        /// <summary>
        /// GetGCIDByInventoryID reads three of its lookups: GCIDByClassifier for the curves written
        /// so far, ClassifierSetNamesByID to name a project curve's classifier set, and
        /// InventoryIDsByClassifier for the inventory records grouped by classifier set.
        /// </summary>
        protected ProjectCreationLookups projectCreationLookups;
        protected ClassifierIndexing classifierIndexing;

        #endregion

        /// <summary>
        /// Leaves every shared field null or false, so a writer made this way has no project state
        /// until its own code assigns the fields.
        /// </summary>
        protected AbstractWriter()
        {
        }

        /// <summary>
        /// Takes the parent's value of each of the thirteen shared fields at the moment of the
        /// call; a field the parent assigns afterwards is not seen by the child. A field added to
        /// the region above needs its own line here, or writers made this way see it as null or
        /// false.
        /// </summary>
        protected AbstractWriter(AbstractWriter parent)
        {
            this.Status = parent.Status;
            this.Log = parent.Log;
            this.ProjectDataset = parent.ProjectDataset;
            this.ProjectName = parent.ProjectName;
            this.projectpath = parent.projectpath;
            this.AddDataMode = parent.AddDataMode;
            this.userdata = parent.userdata;
            this.mapping = parent.mapping;
            this.defaultRowMapping = parent.defaultRowMapping;
            this.lookup = parent.lookup;
            this.archiveIndex = parent.archiveIndex;
            this.projectCreationLookups = parent.projectCreationLookups;
            this.classifierIndexing = parent.classifierIndexing;
        }

        /// <summary>
        /// The growth curve of each inventory record written so far: the inventory's classifier set
        /// is matched against the classifier sets of the written growth curves (in add-data mode also
        /// the project's own), the most specific (fewest wildcards) first.
        /// </summary>
        protected Dictionary<int, int> GetGCIDByInventoryID()
        {
            // Works on a copy so that adding the project's curves below leaves the shared
            // GCIDByClassifier unchanged for the other writers.
            Dictionary<string, int> gcidByClassifier = new Dictionary<string, int>(projectCreationLookups.GCIDByClassifier);
            if (AddDataMode)
            {
                // The filter leaves out rows whose GCID is zero, negative or null.
                foreach (DataRow gc in ProjectDataset[ZENREMEXProjectTables.tblGC].Select("GCID > 0"))
                {
                    // The row's classifier set ID is turned into its name so that project curves
                    // are keyed the same way as the curves of this import.
                    string classifierSet = projectCreationLookups.ClassifierSetNamesByID[Convert.ToInt32(gc["ClassifierSetID"])];
                    // A classifier set already held by a curve of this import keeps that curve: if
                    // the import maps set S to 3 and project row GCID 7 also has set S, S stays 3.
                    if (!gcidByClassifier.ContainsKey(classifierSet))
                    {
                        gcidByClassifier.Add(classifierSet, Convert.ToInt32(gc["GCID"]));
                    }
                }
            }
            // The tree holds every candidate classifier set, and each inventory classifier set is
            // looked up in it once.
            ClassifierTree gcTree = new ClassifierTree();
            foreach (string classifierSet in gcidByClassifier.Keys)
            {
                gcTree.Add(classifierSet);
            }

            Dictionary<int, int> gcidByInventoryID = new Dictionary<int, int>();
            foreach (KeyValuePair<string, List<int>> pair in projectCreationLookups.InventoryIDsByClassifier)
            {
                // A null match means no candidate fits this inventory set; its records get no
                // entry, so callers find those IDs missing from the result rather than mapped to
                // any default.
                string match = gcTree.GetBestMatch(pair.Key);
                if (match == null)
                {
                    continue;
                }
                foreach (int inventoryID in pair.Value)
                {
                    // The lookup by match only works when the match is one of the sets added to
                    // the tree. The indexer overwrites, so an inventory ID listed under two sets
                    // ends with the later set's curve. Example: pair S with IDs [10, 11], best
                    // match T, and T mapped to 3 give {10: 3, 11: 3}.
                    gcidByInventoryID[inventoryID] = gcidByClassifier[match];
                }
            }
            return gcidByInventoryID;
        }

        /// <summary>Column names of the project and archive index tables.</summary>
        protected static class DataCols
        {
            /// <summary>
            /// Each value is the column name itself, so a column renamed in the database needs the
            /// value changed here while the constant's name can stay.
            /// </summary>
            public const string AnnualOrder = "AnnualOrder";
            public const string B1 = "B1";
            public const string B2 = "B2";
            public const string DMID = "DMID";
            public const string DefaultSPUID = "DefaultSPUID";
            public const string Description = "Description";
            public const string DistTypeID = "DistTypeID";
            public const string Name = "Name";
            public const string SPUGroupDMScenarioID = "SPUGroupDMScenarioID";
            public const string SPUGroupID = "SPUGroupID";
            public const string SPUID = "SPUID";
        }

        #region Status messages

        /// <summary>
        /// Takes one format argument; the other status texts below are shown as they stand.
        /// </summary>
        protected readonly string StartingProjectAppend = "Appending the user data to the project {0}";
        protected readonly string GeneratingAgeClassesStatusString = "Generating age classes";
        protected readonly string GeneratingBiomassParametersStatusString = "Generating biomass parameters";
        protected readonly string GeneratingClassifiersStatusString = "Generating classifiers";
        protected readonly string GeneratingClimateScenarioStatusString = "Generating climate scenarios";
        protected readonly string GeneratingDisturbanceEventsStatusString = "Generating disturbance events";
        protected readonly string GeneratingDisturbanceGroupScenarioStatusString = "Generating disturbance group scenarios";
        protected readonly string GeneratingDisturbanceMatricesStatusString = "Generating disturbance matrices";
        protected readonly string GeneratingDisturbanceMatrixScenarioStatusString = "Generating disturbance matrix scenarios";
        protected readonly string GeneratingDisturbanceTypesStatusString = "Generating disturbance types";
        protected readonly string GeneratingDomAndPeatParametersStatusString = "Generating DOM and peat parameters";
        protected readonly string GeneratingEligibilityStatusString = "Generating eligibility scenarios";
        protected readonly string GeneratingGrowthMultipliersStatusString = "Generating growth multipliers";
        protected readonly string GeneratingInventoryStatusString = "Generating inventory";
        protected readonly string GeneratingRunTablesStatusString = "Generating run tables";
        protected readonly string GeneratingSPUGroupGrowthStatusString = "Generating SPU group growth scenarios";
        protected readonly string GeneratingScenarioLookupsStatusString = "Generating scenario lookups";
        protected readonly string GeneratingScenariosStatusString = "Generating scenarios";
        protected readonly string GeneratingSimulationStatusString = "Generating simulation";
        protected readonly string GeneratingSlowAGToBGStatusString = "Generating slow above ground to below ground transfer rates";
        protected readonly string GeneratingSpatialUnitsStatusString = "Generating spatial units";
        protected readonly string GeneratingSpeciesTypesStatusString = "Generating species types";
        protected readonly string GeneratingStandInitializationStatusString = "Generating stand initialization";
        protected readonly string GeneratingTransitionRulesStatusString = "Generating transition rules";
        protected readonly string GeneratingYieldStatusString = "Generating growth curves";
        protected readonly string GenerationgSPUGroupTransitionRulesStatusString = "Generating SPU group transition rule scenarios";
        protected readonly string GCAssociationTaskLabel = "Associating growth curves with the inventory";

        #endregion

        #region Names written to the project database

        /// <summary>
        /// The first four are fixed names; the texts down to HistoricDistTypeScenario and
        /// SPUGroupClimateScenarioName take one format argument, tblSPUGroupTRScenarioName takes
        /// three, and the rest take two.
        /// </summary>
        protected readonly string AllGrowthCurvesGroupName = "All Growth Curves";
        protected readonly string NonForestSpeciesType = "Not stocked";
        protected readonly string WildFireDistTypeName = "Wildfire";
        protected readonly string WildFireDistTypeDescription = "Wildfire";
        protected readonly string RunBiomassConversionScenario = "{0} Biomass Conversion Scenario";
        protected readonly string RunBiomassTurnoverAssumption = "{0} Biomass Turnover Assumption";
        protected readonly string RunClimateScenario = "{0} Climate Scenario";
        protected readonly string RunDisturbanceScenario = "{0} Disturbance Scenario";
        protected readonly string RunDMScenario = "{0} Disturbance Matrix Scenario";
        protected readonly string RunDOMTurnoverAssumption = "{0} DOM Turnover Assumption";
        protected readonly string RunEligibilityRuleScenario = "{0} Eligibility Rule Scenario";
        protected readonly string RunGrowthScenario = "{0} Growth Scenario";
        protected readonly string RunGrowthMultiplierScenario = "{0} Growth Multiplier Scenario";
        protected readonly string RunDisturbanceMultiplierScenario = "{0} Disturbance Multiplier Scenario";
        protected readonly string NonForestDomScenario = "{0} Non-Forest DOM Scenario";
        protected readonly string HistoricGrowthCurvesScenario = "{0} Historic Growth Curves Scenario";
        protected readonly string HistoricDistTypeScenario = "{0} Historic Disturbance Types Scenario";
        protected readonly string StandInitScenario = "{0} Stand Initialization {1}";
        protected readonly string SPUGroupClimateScenarioName = "SPU Group Climate Scenario {0}";
        protected readonly string SPUGroupGrowthScenarioName = "SPU Group {0} Growth Scenario {1}";
        protected readonly string tblDisturbanceGroupScenarioRowName = "Disturbance type {0}, SPU group {1}";
        protected readonly string tblDisturbanceGroupScenarioRowDescription = "Disturbance group scenario of disturbance type {0} in SPU group {1}";
        protected readonly string tblRunTableName = "{0} Run {1}";
        protected readonly string tblSimulationName = "{0} Simulation {1}";
        protected readonly string tblSPUGroupDMScenarioName = "Disturbance type {0}, SPU group {1}";
        protected readonly string tblSPUGroupDMScenarioDescription = "Disturbance matrix scenario of disturbance type {0} in SPU group {1}";
        protected readonly string tblSPUGroupTRScenarioName = "SPU group {0}, disturbance type {1}, transition rule scenario {2}";
        protected readonly string tblSPUGroupTRScenarioDescription = "Transition rule scenario of SPU group {0} for disturbance type {1}";

        #endregion

        #region Error messages

        /// <summary>
        /// InconsitistentClassifiers and NonUsedSPUClassifiers take no arguments,
        /// MissingBiomassConversionParameters four, MissingGCAssociationsCount,
        /// MissingYieldCurveClassifierValue, TransitionRuleProportionSumError and
        /// nonExistantDefaultSPU two, the rest one; string.Format throws FormatException when given
        /// fewer arguments than a text's highest index plus one.
        /// </summary>
        protected readonly string DuplicatePKTblGrowthMultiplier = "tblGrowthMultiplier already holds the key ({0}); the row was not added again.";
        protected readonly string InconsitistentClassifiers = "The classifiers of the user data do not match the classifiers of the project database.";
        protected readonly string MissingBiomassConversionParameters = "No biomass conversion parameters were found for default SPU {0}, species type {1}, genus {2} and forest type {3}.";
        protected readonly string MissingGCAssociationFound = "No growth curve matches the inventory classifier set {0}.";
        protected readonly string MissingGCAssociationsCount = "{0} inventory classifier sets have no matching growth curve. See the log for the list: {1}";
        protected readonly string MissingYieldCurveClassifierValue = "The growth curve species value {0} is not a value of the species classifier {1}.";
        protected readonly string NonUsedSPUClassifiers = "Every value of the spatial unit classifier must be used in the inventory.";
        protected readonly string TransitionRuleProportionSumError = "The transition rule percentages of {0} add up to {1}, not 100.";
        protected readonly string missingAdminEcoCombination = "The admin and eco boundary combination {0} is not a default spatial unit; it was skipped.";
        protected readonly string nonExistantDefaultSPU = "There is no default spatial unit for admin boundary {0} and eco boundary {1}.";

        #endregion
    }
}
