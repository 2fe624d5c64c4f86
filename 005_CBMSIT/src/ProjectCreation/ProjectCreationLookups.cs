using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using CBMSIT.UserData;
using CBMSIT.Mapping;


namespace CBMSIT.ProjectCreation  {
    public class ZENREMEXDefaultsLookup {
        private CBMSIT.Controllers.CBMDBObject ArchiveIndex;

        private DataTable tblSPUDefault;
        /// <summary>
        /// a table of SPUID to the top and stump proportions for softwood and hardwood
        /// </summary>
        private DataTable tblSPUTopStumpsDefault;
        /// <summary>
        /// [NAFD only]
        /// a lookup of DefaultDisturbance type ID through an Eco Boundary and SPU (provides all DMIDS)
        /// </summary>
        public DataTable tblDMAssociationDefault;
        /// <summary>
        /// [NFD only]
        /// a lookup of DefaultDisturbance Type ID through SPU ID (provides all DMIDS)
        /// </summary>
        public DataTable tblDMAssociationSPUDefault;
        /// <summary>
        /// a lookup of DM ID through all the table rows, containing all the different incore enabled options of DM
        /// </summary>
        private DataTable tblDM;
        /// <summary>
        /// all rows of the tables sharing the same DMID as the incore-enabled one in tblDM will be found in this table
        /// </summary>
        private DataTable tblDMValuesLookup;
        /// <summary>
        /// the comparable defaults to the legacy after-affor. AfforDefault. Contains: { minYearsSinceDist, maxYearsSinceDist }
        /// </summary>
        public DataTable tblSVLAttributesDefaultAfforestation;
        /// <summary>
        /// A table containing all climate effects defaults for SIT to look up, after receiving the AdminBoundaryID and EcoBoundaryID.
        /// </summary>
        public DataTable tblClimateEffectsDefault;
        /// <summary>
        /// a table containing all supported climate defaults. Besides 'Run' and 'Phase' it contains the VariableName, VariableDescription and DefaultValue columns.
        /// </summary>
        public DataTable tblClimateDefault;
        public DataTable tblBioTotalStemwoodSpeciesTypeDefault;
        public DataTable tblBioTotalStemwoodGenusDefault;
        public DataTable tblBioTotalStemwoodForestTypeDefault;
        public DataTable tblBiomassToCarbonDefault;
        public DataTable tblDOMParametersDefault;
        public DataTable tblPeatDefault;
        public DataTable tblGrowthMultiplierDefault;

        public DataTable tblBiomassToHeightParameterDefault;

        public Dictionary<SITDisturbanceCriteriaTypes, ProjectDisturbanceCriteriaTypes> SITtoProjectDBCriteriaTypeIDLookup = new Dictionary<SITDisturbanceCriteriaTypes, ProjectDisturbanceCriteriaTypes>();

        public bool CanFireEnabled
        {
            get;
            private set;
        }
        public ZENREMEXDefaultsLookup(CBMSIT.Controllers.CBMDBObject ArchiveIndex) {
            this.ArchiveIndex = ArchiveIndex;
            CanFireEnabled = ArchiveIndex.TableExists("tblBiomassToHeightParameterDefault");

            tblSPUDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblSPUDefault");
            tblSPUTopStumpsDefault = ArchiveIndex.GetDataTable("SELECT tblSPUDefault.SPUID, tblAdminBoundaryDefault.SoftwoodTopProportion, tblAdminBoundaryDefault.SoftwoodStumpProportion, tblAdminBoundaryDefault.HardwoodTopProportion, tblAdminBoundaryDefault.HardwoodStumpProportion FROM tblAdminBoundaryDefault INNER JOIN tblSPUDefault ON tblAdminBoundaryDefault.AdminBoundaryID = tblSPUDefault.AdminBoundaryID ORDER BY tblSPUDefault.SPUID");
            tblDMAssociationDefault = ArchiveIndex.GetDataTable("Select * FROM tblDMAssociationDefault");
            tblDMAssociationSPUDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblDMAssociationSPUDefault");
            tblDM = ArchiveIndex.GetDataTable("Select * FROM tblDM");
            tblDMValuesLookup = ArchiveIndex.GetDataTable("Select * FROM tblDMValuesLookup");
            tblSVLAttributesDefaultAfforestation = ArchiveIndex.GetDataTable("SELECT * FROM tblSVLAttributesDefaultAfforestation");
            tblClimateEffectsDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblClimateEffectsDefault");
            tblClimateDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblClimateDefault");
            tblBioTotalStemwoodSpeciesTypeDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblBioTotalStemwoodSpeciesTypeDefault");
            tblBioTotalStemwoodGenusDefault = ArchiveIndex.GetDataTable( "SELECT * FROM tblBioTotalStemwoodGenusDefault");
            tblBioTotalStemwoodForestTypeDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblBioTotalStemwoodForestTypeDefault");
            tblBiomassToCarbonDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblBiomassToCarbonDefault");
            tblPeatDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblPeatDefault");
            tblGrowthMultiplierDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblGrowthMultiplierDefault");

            tblDOMParametersDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblDOMParametersDefault");

            if (CanFireEnabled)
            {
                tblBiomassToHeightParameterDefault = ArchiveIndex.GetDataTable("SELECT * FROM tblBiomassToHeightParameterDefault");
            }


            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.HWMaxAge, ProjectDisturbanceCriteriaTypes.HWMaxAge);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.HWMinAge, ProjectDisturbanceCriteriaTypes.HWMinAge);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.LastDistTypeID, ProjectDisturbanceCriteriaTypes.MinLastDisturbanceType);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxHWMerchBiomassC, ProjectDisturbanceCriteriaTypes.MaxHardwoodMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxHWMerchStemSnagC, ProjectDisturbanceCriteriaTypes.MaxHWStemSnagPlusMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxHWStemSnagC, ProjectDisturbanceCriteriaTypes.MaxHWStemSnag);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxSWMerchBiomassC, ProjectDisturbanceCriteriaTypes.MaxSoftwoodMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxSWMerchStemSnagC, ProjectDisturbanceCriteriaTypes.MaxSWStemSnagPlusMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxSWStemSnagC, ProjectDisturbanceCriteriaTypes.MaxSWStemSnag);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxTotalStemSnagC, ProjectDisturbanceCriteriaTypes.MaxTotalStemSnag);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxTotalStemSnagMerchC, ProjectDisturbanceCriteriaTypes.MaxTotalStemSnagPlusMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxTotBiomassC, ProjectDisturbanceCriteriaTypes.MaxTotalBiomassC);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MaxYearsSinceDist, ProjectDisturbanceCriteriaTypes.MaxTimeSinceLastDisturbance);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinHWMerchBiomassC, ProjectDisturbanceCriteriaTypes.MinHardwoodMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinHWMerchStemSnagC, ProjectDisturbanceCriteriaTypes.MinHWStemSnagPlusMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinHWStemSnagC, ProjectDisturbanceCriteriaTypes.MinHWStemSnag);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinSWMerchBiomassC, ProjectDisturbanceCriteriaTypes.MinSoftwoodMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinSWMerchStemSnagC, ProjectDisturbanceCriteriaTypes.MinSWStemSnagPlusMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinSWStemSnagC, ProjectDisturbanceCriteriaTypes.MinSWStemSnag);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinTotalStemSnagC, ProjectDisturbanceCriteriaTypes.MinTotalStemSnag);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinTotalStemSnagMerchC, ProjectDisturbanceCriteriaTypes.MinTotalStemSnagPlusMerch);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinTotBiomassC, ProjectDisturbanceCriteriaTypes.MinTotalBiomassC);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.MinYearsSinceDist, ProjectDisturbanceCriteriaTypes.MinTimeSinceLastDisturbance);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.SWMaxAge, ProjectDisturbanceCriteriaTypes.SWMaxAge);
            SITtoProjectDBCriteriaTypeIDLookup.Add(SITDisturbanceCriteriaTypes.SWMinAge, ProjectDisturbanceCriteriaTypes.SWMinAge);

        }
        public int GetDefaultSPUID(int DefaultEcoBoundaryID, int DefaultAdminBoundaryID)
        {
            DataRow[] rows = tblSPUDefault.Select("AdminBoundaryID = " + DefaultAdminBoundaryID + " AND EcoBoundaryID = " + DefaultEcoBoundaryID);
            if (rows.Length == 1)
            {
                return Convert.ToInt32(rows[0]["SPUID"]);
            }
            else
            {
                return -1;
            }
        }
        public int GetDefaultEcoBoundary(int DefaultSPUID)
        {
            DataRow SPUrow = tblSPUDefault.Select("SPUID = " + DefaultSPUID)[0];
            return Convert.ToInt32(SPUrow["EcoBoundaryID"]);
        }
        public float GetDefaultSWTopProportion(int DefaultSPUID)
        {
            DataRow[] rows = tblSPUTopStumpsDefault.Select("SPUID = " + DefaultSPUID);
            if (rows.Length == 1)
            {
                return Convert.ToSingle(rows[0]["SoftwoodTopProportion"]);
            }
            return -1;
        }
        public float GetDefaultSWStumpProportion(int DefaultSPUID)
        {
            DataRow[] rows = tblSPUTopStumpsDefault.Select("SPUID = " + DefaultSPUID);
            if (rows.Length == 1)
            {
                return Convert.ToSingle(rows[0]["SoftwoodStumpProportion"]);
            }
            return -1;
        }
        public float GetDefaultHWTopProportion(int DefaultSPUID)
        {
            DataRow[] rows = tblSPUTopStumpsDefault.Select("SPUID = " + DefaultSPUID);
            if (rows.Length == 1)
            {
                return Convert.ToSingle(rows[0]["HardwoodTopProportion"]);
            }
            return -1;
        }
        public float GetDefaultHWStumpProportion(int DefaultSPUID)
        {
            DataRow[] rows = tblSPUTopStumpsDefault.Select("SPUID = " + DefaultSPUID);
            if (rows.Length == 1)
            {
                return Convert.ToSingle(rows[0]["HardwoodStumpProportion"]);
            }
            return -1;
        }
        public List<int> GetDMIDs(int DefaultSPUID, int DefaultDisturbanceTypeID)
        {
            List<int> DMIDs = new List<int>();
            DataRow[] AssociationRows;
            if (DefaultDisturbanceTypeID != 1)
            {

                AssociationRows = tblDMAssociationDefault.Select("DefaultDisturbanceTypeID = " + DefaultDisturbanceTypeID
                                                                + " AND DefaultEcoBoundaryID = " + GetDefaultEcoBoundary(DefaultSPUID));
                foreach (DataRow row in AssociationRows)
                {
                    DMIDs.Add(Convert.ToInt32(row["DMID"]));
                }
            }
            else
            {

                AssociationRows = tblDMAssociationSPUDefault.Select("DefaultDisturbanceTypeID = " + DefaultDisturbanceTypeID + " AND SPUID = " + DefaultSPUID);
                foreach (DataRow row in AssociationRows)
                {
                    DMIDs.Add(Convert.ToInt32(row["DMID"]));
                }

            }
            return DMIDs;
        }
        /// <summary>
        /// given a DMID, returns the row in tblDM matching that ID.
        /// </summary>
        /// <param name="DMID"></param>
        /// <returns></returns>
        public DataRow GettblDMRow(int DMID)
        {
            return tblDM.Select("DMID = " + DMID)[0];
        }
        /// <summary>
        /// given a DMID, returns the matching rows in tblDMValuesLookup
        /// </summary>
        /// <param name="DMID"></param>
        /// <returns></returns>
        public DataRow[] GettblDMValuesLookupRows(int DMID)
        {
            return tblDMValuesLookup.Select("DMID = " + DMID);
        }
    }
    
    public class ProjectCreationLookups {
        private Log Log;

        public int WildFireDisturbanceTypeID = 1;


        // - global identifiers
        public int RunBiomassConversionScenarioID;
        public int RunBiomassTurnoverScenarioID;
        public int RunClimateScenarioID;
        public int RunDisturbanceScenarioID;
        public int RunDMScenarioID;
        public int RunDOMTurnoverScenarioID;
        public int RunEligibilityRuleScenarioID;
        public int RunGrowthScenarioID;
        public int RunGrowthMultiplierScenarioID;
        public int RunDisturbanceMultiplierScenarioID;
        public int StandInitNonForestAssumptionID;
        public int StandInitGCAssumptionID;
        public int StandInitDistAssumptionID;
        public int RunID;
        public int InventoryID;
        public int[] AgeClassEndingAges;
        public int ALLGCGroupID;
        public int maxGCID;
        public int maxDistGroupID;
        public int StandInitID;
        public int ClassifierSetID;

        // - user data references
        private UserDataSet userdata;
        private CBMSIT.Mapping.MappingOptions mapping;
        private CBMSIT.Mapping.DefaultRows defaultRowMapping;

        /// <summary>
        /// a map of source/destination transition rule keys onto the corresponding unique transition rule keys
        /// </summary>
        public LookupTable<TransitionRule, List<TransitionRule>> TransitionSourceDestinationsCollection;

        /// <summary>
        /// Mapping from ClassifierSet name to its ClassifierSetID.
        /// </summary>
        public LookupTable<string, int> ClassifierSetIDsByName;
        /// <summary>
        /// A lookup map of classifier set ids and the names given to them when they were written to tblClassifierSetClassifierValue
        /// </summary>
        public LookupTable<int, string> ClassifierSetNamesByID; //Mapping -> Lookup by ID.
        /// <summary>
        /// since classifier value ids are not unique, this creates a map from classifier id, to a map of classifier value name (Key) to ClassifierValueID (Value).
        /// </summary>
        public LookupTable<int, LookupTable<string, int>> ClassifierValueIDsByName;
        /// <summary>
        /// Dictionary of SPUClassifierValue objects by the Classifier value name, enabling lookup of the SPUClassifierValue based on a classifier value description
        /// </summary>
        public LookupTable<string, ClassifierValue> SPUClassifierValueLookup;

        /// <summary>
        /// Lookup of Admin boundary CLassifier value by classifier value name
        /// </summary>
        public LookupTable<string, ClassifierValue> AdminBoundaryClassifierValueLookup;

        /// <summary>
        /// Lookup of Eco boundary Classifier value by classifier value name.
        /// </summary>
        public LookupTable<string, ClassifierValue> EcoBoundaryClassifierLookup;

        public LookupTable<string, ClassifierValue> SpeciesClassifierLookup; //Lookup of species classifier values by classifier value name
        public LookupTable<string, ClassifierValue> NonForestClassifierLookup; //Lookup of non forest inventory by classifier value name
        public LookupTable<string, string> UserDistTypeIDToDefaultDistTypeNameLookup; //Lookup a user's defined disturbance type id by the default disturbance type name
        public LookupTable<string, int> UserDistTypeNameToDistTypeIDLookup; //Lookup a default disturbance type ID by the users defined disturbance name.
        public LookupTable<int, int> UserDistTypeIDtoDefaultDistTypeIDLookup;
        //associates a transition rule with a unique id after it has been written to the project database.
        public LookupTable<TransitionRule, int> OptionIDsByTransitionRule;

        /// <summary>
        /// Lookup to find a user inventory row by its ID, given the ID that was written to tblInventory
        /// </summary>
        public LookupTable<int, Inventory> InventoryToInventoryIDLookup;

        public LookupTable<string, int> SPUGroupTRScenarioIDbySPUGroupAndDistTypeID;
        /// <summary>
        /// Lookup of disturbance type group IDs by a key composed of the spu group id and the disturbance type group id.
        /// </summary>
        public LookupTable<string, int> DisturbanceGroupScenarioBySPUGroupAndDistTypeID;

        /// <summary>
        /// a lookup of classifier values to a species type id.Specifically, this allows a 
        /// classifier value name to be mapped to default species type / type id.
        /// </summary>
        public LookupTable<string, int> SpeciesTypeIDByClassifierName;

        /// <summary>
        /// a lookup of all the inventory ids that were assigned a given classifier set
        /// </summary>
        public LookupTable<string, List<int>> InventoryIDsByClassifier;
        public SortedDictionary<string, int>  GCIDByClassifier;
        public LookupTable<int, Inventory> NonForestInventory;
        /// <summary>
        /// LookupTable connecting a classifier value key to a list of transition rules.
        /// </summary>
        public LookupTable<string, List<TransitionRule>> TransitionRulesByClassifierKeyAndDistType;
        public ClassifierTree TransitionRuleLookupTree = new ClassifierTree();
        /// <summary>
        /// a lookup of the ids of the project's ecoboundaries through the eco classifier's value name string.
        /// </summary>
        public LookupTable<string, int> EcoClassifierToEcoBoundaryIDLookup;
        /// <summary>
        /// links project ecoboundary id to the ecoboundary id of the default it is matching. These ecoboundaries are written as members of the BIOGEOGRAPHICZONE area type,
        /// to distinguish them from admin boundaries.
        /// </summary>
        public LookupTable<int, int> ProjectToDefaultEcoBoundaryIDLookup;

        /// <summary>
        /// A list of default eco boundary ids for each actual user spatial unit defined in SIT. An eco boundary may be present more than once in this list.
        /// </summary>
        public List<int> DefaultEcoBoundaryIDs = new List<int>();
        /// <summary>
        /// A list of default spu ids that for each actual user spatial unit defined in SIT.
        /// </summary>
        public List<int> DefaultSPUIDs = new List<int>();
        /// <summary>
        /// lookup from the project spu id to the default spu id, default eco and admin id's.
        /// </summary>
        public LookupTable<int, List<int>> UserSPUIDToDefaultSPUDataLookup;

        /// <summary>
        /// Keys in this hashset include a key containing admin and eco ids and names that the 
        /// project spatial units are using, like "1-Canada". If it is a dummy pair (see
        /// ZENREMEXSpatialUnit.CreateDummyEcoAndAdmin for more information), it is not included.
        /// </summary>
        public HashSet<string> UsedAdminEcoPairs = new HashSet<string>();

        //mutually exclusive to the above (session level only)
        /// <summary>
        /// a lookup of spu group id's to an admin-eco key.
        /// </summary>
        public LookupTable<string, int> SpuGroupIDByAdminEco;

        /// <summary>
        /// the lookup of the name of a classifier value of the classifier with an enum index matching the enum index of the Admin classifier selected in SIT.
        /// </summary>
        public LookupTable<string, int> AdminClassifierToAdminBoundaryIDLookup;
        /// <summary>
        /// SPU group to SPUID lookup, for report output.
        /// </summary>
        public LookupTable<int, List<int>> SPUGroupToSPUIDLookup;
        /// <summary>
        /// lookup providing spu group id, given a classifier set string of { CLASSIFIER,VALUE,CLASSIFIER,VALUE,... }
        /// </summary>
        public LookupTable<string, int> SPUGroupIDByClassifierSet;
        /// <summary>
        /// lookup providing spuid for a classifier set - deterministic version of SpuGroupIDByAdminEco.
        /// </summary>
        public LookupTable<string, int> SPUIDBySPUClassifierLookup;

        /// <summary>
        /// SPUID lookup given a synthetic key containing a compound string of the admin classifier value and the eco classifier vlaue or SPU classifier value.
        /// </summary>
        public LookupTable<string, int> SPUIDBySpatialClassifiersLookup;
        public LookupTable<int, HashSet<int>> DefaultSPUIDsBySPUGroupID;
        public LookupTable<int, HashSet<int>> DefaultEcoBoundaryIDsBySPUGroupID;

        public List<DataRow> AddedGCRows = new List<DataRow>();
        public List<DataRow> AddedSPUGroupClimateScenarioRows = new List<DataRow>();
        public List<DataRow> AddedDisturbanceGroupScenarioRows = new List<DataRow>();
        public List<DataRow> AddedSPUGroupDMScenarioRows = new List<DataRow>();
        public List<DataRow> AddedSPUGroupGrowthScenarioRows = new List<DataRow>();

        public List<DataRow> AddedEcoBoundaryRows = new List<DataRow>();
        public ProjectCreationLookups(CBMSIT.Mapping.MappingOptions mapping, UserDataSet userdata,
            CBMSIT.Mapping.DefaultRows defaultRowMapping, Log Log) {

            this.Log = Log;
            this.mapping = mapping;
            // UpdateUserValues: the user's spatial unit classifier values are mapped onto default SPUs by name,
            // which the writers handle as a joined admin-eco classifier.
            if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.UpdateUserValues) {
                mapping.SpatialUnitOptions.ClassifierMode = SpatialUnitClassifierMode.JoinedAdminEcoClassifier;
            }
            this.userdata = userdata;
            this.defaultRowMapping = defaultRowMapping;

            GCIDByClassifier = new SortedDictionary<string, int>(new ClassifierSetComparer(GCClassifierSetComparison));

            TransitionSourceDestinationsCollection = new LookupTable<TransitionRule, List<TransitionRule>>("the lookup of unique transition rule keys to their corresponding source desitination pairs",
                new TransitionRule.EqualityComparer(), this.Log);
            ClassifierSetIDsByName = new LookupTable<string, int>("the lookup of classifier sets written to tblClassifierSets with ClassifierSetID as the value, and the name as the key", Log);
            ClassifierSetNamesByID = new LookupTable<int, string>("the lookup of classifier set names by classifier set ID", Log);
            ClassifierValueIDsByName = new LookupTable<int, LookupTable<string, int>>("the lookup of classifier id's to a lookup of classifier value name to classifier value id pairs", Log);
            ClassifierValueIDsByName = new LookupTable<int, LookupTable<string, int>>("the lookup of classifier id's to a lookup of classifier value name to classifier value id pairs", Log);
            SPUClassifierValueLookup = new LookupTable<string, ClassifierValue>("the lookup of SPU ClassifierValues objects to classifier value names", Log);
            AdminBoundaryClassifierValueLookup = new LookupTable<string, ClassifierValue>("The lookup of Admin boundary ClassifierValue objects to classifier value names", Log);
            EcoBoundaryClassifierLookup = new LookupTable<string, ClassifierValue>("The lookup of Ecoboundary ClassifierValue objects to classifier value names", Log);
            SpeciesClassifierLookup = new LookupTable<string, ClassifierValue>("The lookup of Species ClassifierValue objects to classifier value names", Log);
            NonForestClassifierLookup = new LookupTable<string, ClassifierValue>("The lookup of Non Forest ClassifierValues objects to classifier value names", Log);
            UserDistTypeIDToDefaultDistTypeNameLookup = new LookupTable<string, string>("the lookup of default disturbance type names (value) to user defined disturbance type ID from SIT (key)", Log);
            UserDistTypeNameToDistTypeIDLookup = new LookupTable<string, int>("the lookup of default disturbance type IDs (value) to user defined disturbance type NAME from SIT (key)", Log);
            UserDistTypeIDtoDefaultDistTypeIDLookup = new LookupTable<int, int>("The lookup of tblDisturbanceType disturbance type id (key) mapped to a Default disturbance type (value).", Log);
            OptionIDsByTransitionRule = new LookupTable<TransitionRule, int>("the lookup of transition rule (key) mapped to its option id (value) after it was inserted to the project db",
                new TransitionRule.EqualityComparer(), Log);
            InventoryToInventoryIDLookup = new LookupTable<int, Inventory>("the lookup of tblInventory inventory id (key) mapped to the matching user inventory object (value)", Log);
            SPUGroupTRScenarioIDbySPUGroupAndDistTypeID = new LookupTable<string, int>("the lookup of SPUGroupTRScenario id by a combined spu group id and disturbance type id key.", Log);
            DisturbanceGroupScenarioBySPUGroupAndDistTypeID = new LookupTable<string, int>("the lookup of disturbance group scenario (value) mapped to a SPUGroup/DistTypeID key", Log);
            SpeciesTypeIDByClassifierName = new LookupTable<string, int>("the lookup of species type id matching a classifier value key", Log);

            InventoryIDsByClassifier = new LookupTable<string, List<int>>("the lookup of the inventory records (Value: List of ints) that match a given classifier set (Key). ", Log);
            NonForestInventory = new LookupTable<int, Inventory>("the lookup of inventory objects that are non forest, the key is the inventory id", Log);
            TransitionRulesByClassifierKeyAndDistType = new LookupTable<string, List<TransitionRule>>("The lookup of transition rules (value) that match a given classifier value key", Log);
            EcoClassifierToEcoBoundaryIDLookup = new LookupTable<string, int>("the lookup of ecoboundary id by ecoboundary classifier", Log);
            
            ProjectToDefaultEcoBoundaryIDLookup = new LookupTable<int, int>("The lookup of default ecoboundary ids (value) by project eco boundary id", Log);
            UserSPUIDToDefaultSPUDataLookup = new LookupTable<int, List<int>>("a lookup of the project spu ids to an list of default values: { DefaultSPUID, DefaultAdminID, DefaultEcoID } ",Log);
            SpuGroupIDByAdminEco = new LookupTable<string, int>("A lookup of SPUGroupID (value) for each non-wildcard,non-aggregate admin/eco pair (key).", Log);
            SPUGroupToSPUIDLookup = new LookupTable<int, List<int>>("the lookup of the list of project SPUIDs (value) for each SPUGroup (key). ", Log);
            SPUGroupIDByClassifierSet = new LookupTable<string, int>("the lookup of SPUGroupID (value) for ClassifierSetID (key)", Log);
            SPUIDBySPUClassifierLookup = new LookupTable<string, int>("The lookup of SPUID (value) by ClassifierSet (key)", Log);
            AdminClassifierToAdminBoundaryIDLookup = new LookupTable<string, int>("The lookup of admin boundary classifier value (key) to admin boundary id (value)", Log);
            SPUIDBySpatialClassifiersLookup = new LookupTable<string,int>("The lookup of admin-eco classifier value combinations or spu classifier value (key) to SPUID (value)",Log);
            
            DefaultSPUIDsBySPUGroupID = new LookupTable<int, HashSet<int>>("The lookup of the list of DefaultSPUID (value) that are members of a SPUGroup (key)", Log);
            DefaultEcoBoundaryIDsBySPUGroupID = new LookupTable<int, HashSet<int>>("The lookup of the list of DefaultEcoBoundaryID (value) that are members of a SPUGroup (key)", Log);
        }

        public static int GCClassifierSetComparison(string LeftSet, string RightSet) {
            //the policy for sorting the structure of GCIDsByClassifier is to sort 
            //GC's that use wild card values to be at the bottom of the list
            //and thus be the last that are looked at in a tree search.
            string[] LeftClassifierValuePairs = LeftSet.Split(',');
            string[] RightClassifierValuePairs = RightSet.Split(',');
            int leftWeight = 0;
            int rightWeight = 0;

                 
            for (int i = 0; i < LeftClassifierValuePairs.Length; i++) {
                if (LeftClassifierValuePairs[i] != "?") { //If the first classifier value pair is not a wild card
                    leftWeight++;
                }
                if (RightClassifierValuePairs[i] != "?") { //If the second classifier value pair is not a wild card.
                    rightWeight++;
                }
            }
            if (rightWeight != leftWeight) {
                return rightWeight.CompareTo(leftWeight);
            }
            for (int i = 0; i < LeftClassifierValuePairs.Length; i++) {
                if (LeftClassifierValuePairs[i] == "?" && RightClassifierValuePairs[i] != "?") {
                    return 1;
                }
                else if (RightClassifierValuePairs[i] == "?" && LeftClassifierValuePairs[i] != "?") {
                    return -1;
                }
            }
            int result = LeftSet.CompareTo(RightSet);
            return result;
        }


        public string GetAdminEcoKey(string EcoBoundaryName, string AdminBoundaryName) {
            return EcoBoundaryName + "," + AdminBoundaryName;
        }


        /// <summary>
        /// Returns the SPU ID for the given classifier set.
        /// </summary>
        /// <param name="ClassifierSet">The comma separated classifier set to 'lookup'.</param>
        /// <returns>The SPU ID.</returns>
        public int GetSPUID(string ClassifierSet) {
            string[] classifierIDs = ClassifierSet.Split(',');

            switch (mapping.SpatialUnitOptions.ClassifierMode) {
                case SpatialUnitClassifierMode.JoinedAdminEcoClassifier:
                    string SpatialClassifierValue = classifierIDs[mapping.SpatialUnitOptions.SPUClassifier.Index];
                    if (SPUIDBySpatialClassifiersLookup.ContainsKey(SpatialClassifierValue)) {
                        return SPUIDBySpatialClassifiersLookup[SpatialClassifierValue];
                    }
                    else {
                        throw new ProjectCreationException("There is no inventory with SPU Classifier value " + SpatialClassifierValue);
                    }
                    
                case SpatialUnitClassifierMode.SeperateAdminEcoClassifiers:
                    string AdminClassifierValue = classifierIDs[mapping.SpatialUnitOptions.AdminClassifier.Index];
                    string EcoClassifierValue = classifierIDs[mapping.SpatialUnitOptions.EcoClassifier.Index];
                    string AdminBoundaryName = AdminBoundaryClassifierValueLookup[AdminClassifierValue].Description;
                    string EcoBoundaryName = EcoBoundaryClassifierLookup[EcoClassifierValue].Description;
                    string AdminBoundaryID = AdminClassifierToAdminBoundaryIDLookup[AdminBoundaryName].ToString();
                    string EcoBoundaryID = EcoClassifierToEcoBoundaryIDLookup[EcoBoundaryName].ToString();
                    string key = GetAdminEcoKey(EcoBoundaryID, AdminBoundaryID);
                    if (SPUIDBySpatialClassifiersLookup.ContainsKey(key)) {
                        return SPUIDBySpatialClassifiersLookup[key];
                    }
                    else {
                        throw new ProjectCreationException("There is no inventory with EcoBoundary \"" + EcoClassifierValue + ", " 
                            + EcoBoundaryName + "\" and AdminBoundary \"" + AdminClassifierValue + ", " 
                            + AdminBoundaryName + "\"");
                    }
                    
                case SpatialUnitClassifierMode.SingleDefaultSpatialUnit:
                    DataRow defaultsUsedRow = defaultRowMapping.DefaultSPUsByName[mapping.SpatialUnitOptions.SingleDefaultSpatialUnit];
                    string singledefaultkey = GetAdminEcoKey(defaultsUsedRow["EcoBoundaryName"].ToString(), defaultsUsedRow["AdminBoundaryName"].ToString());
                    return SPUIDBySpatialClassifiersLookup[singledefaultkey];
                default:
                    throw new Exception("Invalid classifier mode");
            }
            
        }
        /// <summary>
        /// formulates the SPU key used by this class to return an SPU ID
        /// </summary>
        /// <param name="ClassifierValues"></param>
        /// <returns></returns>
        public int GetSPUID(Dictionary<int, string> ClassifierValues) {
            string key, ecoboundary, adminboundary;
            DataRow defaultsUsedRow;
            switch (mapping.SpatialUnitOptions.ClassifierMode) {
                case SpatialUnitClassifierMode.JoinedAdminEcoClassifier:
                    int spuclassifierid = userdata.Classifiers.IndexOf(mapping.SpatialUnitOptions.SPUClassifier);
                    key = ClassifierValues[mapping.SpatialUnitOptions.SPUClassifier.ID];
                    return SPUIDBySpatialClassifiersLookup[key];

                    
                case SpatialUnitClassifierMode.SeperateAdminEcoClassifiers:
                    //we compose a key of the admin + eco boundaries of the user's choice
                    int adminclassifierid = mapping.SpatialUnitOptions.AdminClassifier.ID;
                    int ecoclassifierid = mapping.SpatialUnitOptions.EcoClassifier.ID;
                    adminboundary = AdminClassifierToAdminBoundaryIDLookup[AdminBoundaryClassifierValueLookup[ClassifierValues[adminclassifierid]].Description].ToString();
                    ecoboundary = EcoClassifierToEcoBoundaryIDLookup[EcoBoundaryClassifierLookup[ClassifierValues[ecoclassifierid]].Description].ToString();
                    key = GetAdminEcoKey(ecoboundary, adminboundary);
                    return SPUIDBySpatialClassifiersLookup[key];
                    
                case SpatialUnitClassifierMode.SingleDefaultSpatialUnit:
                    defaultsUsedRow = defaultRowMapping.DefaultSPUsByName[mapping.SpatialUnitOptions.SingleDefaultSpatialUnit];
                    key = GetAdminEcoKey(defaultsUsedRow["EcoBoundaryName"].ToString(), defaultsUsedRow["AdminBoundaryName"].ToString());
                    return SPUIDBySpatialClassifiersLookup[key];
                default:
                    throw new Exception("Invalid classifier mode");
            }
            
        }

        public string GetSPUGroupDistTypeKey(int SPUGroupID, int DistTypeID) {
            return SPUGroupID + "," + DistTypeID;
        }

        public int GetDistTypeFromSPUGroupDistTypeKey(string Key) {
            return Convert.ToInt32(Key.Split(',')[1]);
        }
        public int GetSPUGroupIDFromSPUGroupDistTypeKey(string Key) {
            return Convert.ToInt32(Key.Split(',')[0]);
        }

        /// <summary>
        /// Returns the ClassifierSetID written for the given ClassifierSet.
        /// </summary>
        /// <param name="ClassifierSet"></param>
        /// <returns></returns>
        public int GetClassifierSetID(string ClassifierSet) {
            return ClassifierSetIDsByName[ClassifierSet];
        }
    }
}
