/*
 * Turns the user's inventory records into project rows and lookups, numbering inventories from 1.
 * Each plain inventory becomes one tblInventory row; age-class inventories are expanded into their
 * sub-inventories. Plain inventories are indexed by ID and by classifier set, and also as
 * non-forest where the mapping marks them. Initialized inventories take two passes over the same
 * list. The first pass writes tblInventory rows. The ID counter is then rewound, and the second
 * pass writes their carbon pool values to tblSVLAttributes and tblSVLBySpeciesType under the same
 * IDs, using a growth curve ID per inventory that is read between the passes.
 */
using CBMSIT.UserData;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using System.Windows.Forms;

using CBMSIT.Controllers;
using CBMSIT.Views;


namespace CBMSIT.ProjectCreation.Writers
{
    public class InventoryWriter : AbstractWriter
    {
        public InventoryWriter(AbstractWriter parent) : base(parent) { }

        public void WriteInventory(bool AppendMode)
        {
            Status.AppendStatus(GeneratingInventoryStatusString);

            // The counter is reset here rather than continued, so a run always numbers inventories
            // 1, 2, 3 in the order written below, in append mode too.
            projectCreationLookups.InventoryID =  1;
            
            // Plain inventories take priority; initialized inventory is used only when there are
            // none, and with neither nothing is written and the counter stays at 1.
            if (userdata.Inventories != null)
            {
                foreach (Inventory i in userdata.Inventories)
                {
                    // An age-class inventory is not written itself; each of its sub-inventories
                    // gets its own ID and row.
                    if (i.UsingAgeClass)
                    {
                        foreach (Inventory subI in i.AgeClassInventory)
                        {
                            WriteInventory(subI, AppendMode);
                        }
                    }
                    else
                    {
                        WriteInventory(i, AppendMode);
                    }
                }
            }
            else if (userdata.InitializedInventory != null)
            {
                // Remembers the first ID so the second pass can replay the same sequence.
                int tempInventoryID = projectCreationLookups.InventoryID;

                foreach (InitializedInventory inventory in userdata.InitializedInventory)
                {
                    WriteInitializedInventory(inventory, AppendMode);
                }

                // Rewinding makes the second pass give IDs 1, 2, 3 again to the same three
                // inventories in the same order, so each SVOID matches its InventoryID.
                projectCreationLookups.InventoryID = tempInventoryID;

                //create a gcid by inventoryID lookup
                Dictionary<int, int> GCIDByInventoryID = GetGCIDByInventoryID();

                // Every initialized inventory receives this same value as StandInitID in its
                // attributes row.
                int StandInitID = 1;

                foreach (InitializedInventory inventory in userdata.InitializedInventory)
                {
                    AddInitializedInventoryValues(inventory, GCIDByInventoryID, StandInitID);
                }
            }

        }

        /*
        This function adds an inventory row to the tblInventory table
        */
        private void WriteInitializedInventory(InitializedInventory inventory , bool AppendMode)
        {
            // Append mode throws on the first initialized inventory, before any row or lookup for
            // it is written.
            if (AppendMode == true)
            {
                throw new ProjectCreationException("You may not append initialized inventory to an existing project.");
            }

            int ClassifierSetID = projectCreationLookups.GetClassifierSetID(classifierIndexing.GetClassifierSetName(inventory.ClassifierValues));

            string ClassifierSetName = classifierIndexing.GetClassifierSetName(inventory.ClassifierValues);

            int SPUID = projectCreationLookups.GetSPUID(inventory.ClassifierValues);

            DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblInventory].NewRow();
            newRow["InventoryID"] = projectCreationLookups.InventoryID;
            newRow["SPUID"] = SPUID;
            newRow["ClassifierSetID"] = ClassifierSetID;
            newRow["Age"] = inventory.Age;
            newRow["Area"] = inventory.Area;
            newRow["PolygonID"] = inventory.SpatialReference;
            // Initialized inventories are written with Delay 0 and take their land class from the
            // first Kyoto flag.
            newRow["Delay"] = 0;
            newRow["LandClass"] = inventory.KyotoFlags[0];

            ProjectDataset[ZENREMEXProjectTables.tblInventory].Rows.Add(newRow);

            // Several inventories can share a classifier set, so the set name maps to a growing
            // list of IDs, e.g. two inventories with the same set give [1, 2].
            if (projectCreationLookups.InventoryIDsByClassifier.ContainsKey(ClassifierSetName))
            {
                projectCreationLookups.InventoryIDsByClassifier[ClassifierSetName].Add(projectCreationLookups.InventoryID);
            }
            else
            {
                projectCreationLookups.InventoryIDsByClassifier.Add(ClassifierSetName, new List<int>() { projectCreationLookups.InventoryID });
            }

            // Advancing after the row keeps IDs consecutive and in the same order the second pass
            // replays.
            projectCreationLookups.InventoryID++;
        }

        /*
        Adds the carbon pool values of an initialized inventory record
        to tblSVLAttributes and tblSVLBySpeciesType
        */
        private void AddInitializedInventoryValues(InitializedInventory inventory, Dictionary<int, int> GCIDByInventoryID, int StandInitID)
        {
             // Must run with the counter rewound to the value the first pass gave this inventory,
             // because every row here is keyed by projectCreationLookups.InventoryID and the GCID
             // lookup is indexed by it.
             int ClassifierSetID = projectCreationLookups.GetClassifierSetID(classifierIndexing.GetClassifierSetName(inventory.ClassifierValues));

            string ClassifierSetName = classifierIndexing.GetClassifierSetName(inventory.ClassifierValues);

            int SPUID = projectCreationLookups.GetSPUID(inventory.ClassifierValues);

            #region fill the attributes table
            DataRow SVLAttributesRow = ProjectDataset[ZENREMEXProjectTables.tblSVLAttributes].NewRow();

            //Set inventory ID and SPUID in the SVLAttributes table
            SVLAttributesRow["SVOID"] = projectCreationLookups.InventoryID;
            SVLAttributesRow["StandInitID"] = StandInitID;
            SVLAttributesRow["SPUID"] = SPUID;

            // Set other attributes from the Inventory rows
            SVLAttributesRow["SVOArea"] = inventory.Area;
            SVLAttributesRow["CreationDisturbance"] = projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[inventory.CreationDisturbance];
            SVLAttributesRow["YearsSinceLastDist"] = inventory.Age;
            SVLAttributesRow["YearsSinceLUC"] = inventory.YearsSinceLUC;
            // Total soil pool carbon is the sum of the thirteen pool values stored one by one
            // below, e.g. pools of 10 and 5 with all others 0 give 15.
            SVLAttributesRow["TotalSoilPoolCarbon"] = inventory.VFSoilPoolC_AG +
                inventory.VFSoilPoolC_BG +
                inventory.FSoilPoolC_AG +
                inventory.FSoilPoolC_BG +
                inventory.MSoilPoolC +
                inventory.SSoilPoolC_AG +
                inventory.SSoilPoolC_BG +
                inventory.StemSnagPoolC_SW +
                inventory.BranchSnagPoolC_SW +
                inventory.StemSnagPoolC_HW +
                inventory.BranchSnagPoolC_HW +
                inventory.BlackCPool +
                inventory.PSoilPoolC;

            SVLAttributesRow["VFSoilPoolC_AG"] = inventory.VFSoilPoolC_AG;
            SVLAttributesRow["VFSoilPoolC_BG"] = inventory.VFSoilPoolC_BG;
            SVLAttributesRow["FSoilPoolC_AG"] = inventory.FSoilPoolC_AG;
            SVLAttributesRow["FSoilPoolC_BG"] = inventory.FSoilPoolC_BG;
            SVLAttributesRow["MSoilPoolC"] = inventory.MSoilPoolC;
            SVLAttributesRow["SSoilPoolC_AG"] = inventory.SSoilPoolC_AG;
            SVLAttributesRow["SSoilPoolC_BG"] = inventory.SSoilPoolC_BG;
            SVLAttributesRow["StemSnagPoolC_SW"] = inventory.StemSnagPoolC_SW;
            SVLAttributesRow["BranchSnagPoolC_SW"] = inventory.BranchSnagPoolC_SW;
            SVLAttributesRow["StemSnagPoolC_HW"] = inventory.StemSnagPoolC_HW;
            SVLAttributesRow["BranchSnagPoolC_HW"] = inventory.BranchSnagPoolC_HW;
            SVLAttributesRow["BlackCPool"] = inventory.BlackCPool;
            SVLAttributesRow["PSoilPoolC"] = inventory.PSoilPoolC;
            SVLAttributesRow["ClassifierSetID"] = ClassifierSetID;

            // The Kyoto flags need at least six entries: entries 0, 2, 4 and 5 are copied as
            // numbers, and entries 1 and 3 become booleans that are true only when positive, e.g.
            // {3, 1, 0, 0, 7, 9} gives isKF33 true and isKF34 false.
            SVLAttributesRow["UNFCCForestType"] = inventory.KyotoFlags[0];
            SVLAttributesRow["isKF33"] = (inventory.KyotoFlags[1] > 0) ? true : false;
            SVLAttributesRow["UNFCCCYear"] = inventory.KyotoFlags[2];
            SVLAttributesRow["isKF34"] = (inventory.KyotoFlags[3] > 0) ? true : false;
            SVLAttributesRow["UNFCCProjectType"] = inventory.KyotoFlags[4];
            SVLAttributesRow["projectID"] = inventory.KyotoFlags[5];

            ProjectDataset[ZENREMEXProjectTables.tblSVLAttributes].Rows.Add(SVLAttributesRow);
            #endregion

            #region fill the by-specieis-type table (softwoods)
            // The softwood total is the sum of the six softwood biomass components and is stored
            // as TotalBiomassCarbon.
            float total_softwood_biomass = inventory.SWMerchantableBiomassCarbon + 
                                        inventory.SWFoliageBiomassCarbon + 
                                        inventory.SWSubMerchantableBiomassCarbon + 
                                        inventory.SWOtherBiomassCarbon + 
                                        inventory.SWCoarseRootBiomassCarbon + 
                                        inventory.SWFineRootBiomassCarbon;

            DataRow SVLBySpeciesTypeRowSW = ProjectDataset[ZENREMEXProjectTables.tblSVLBySpeciesType].NewRow();

            //Set attributes
            SVLBySpeciesTypeRowSW["SVOID"] = projectCreationLookups.InventoryID;
            // Species type 1 holds the softwood values and type 2 the hardwood values, so each
            // initialized inventory adds exactly two rows.
            SVLBySpeciesTypeRowSW["SpeciesTypeID"] = 1;
            // The attributes row takes the StandInitID argument, but the species rows take
            // StandInitID from the shared lookups.
            SVLBySpeciesTypeRowSW["StandInitID"] = projectCreationLookups.StandInitID;
            // Throws if the GCID lookup has no entry for this inventory ID.
            SVLBySpeciesTypeRowSW["GCID"] = GCIDByInventoryID[projectCreationLookups.InventoryID];
            SVLBySpeciesTypeRowSW["MgmtTypeID"] = inventory.ManagementTypeID;
            // When the total is exactly 0, maturity type falls back to 1 and years in state to 0,
            // e.g. six softwood values of 0 give MaturityTypeID 1 and YearsInState 0.
            SVLBySpeciesTypeRowSW["MaturityTypeID"] = (total_softwood_biomass == 0) ? 1 : inventory.MaturityTypeID;
            SVLBySpeciesTypeRowSW["YearsInState"] = (total_softwood_biomass == 0) ? 0 : inventory.YearsInState;
            SVLBySpeciesTypeRowSW["Age"] = inventory.Age;
            SVLBySpeciesTypeRowSW["TotalBiomassCarbon"] = total_softwood_biomass;
            SVLBySpeciesTypeRowSW["MerchantableBiomassCarbon"] = inventory.SWMerchantableBiomassCarbon;
            SVLBySpeciesTypeRowSW["FoliageBiomassCarbon"] = inventory.SWFoliageBiomassCarbon;
            SVLBySpeciesTypeRowSW["SubMerchantableBiomassCarbon"] = inventory.SWSubMerchantableBiomassCarbon;
            SVLBySpeciesTypeRowSW["OtherBiomassCarbon"] = inventory.SWOtherBiomassCarbon;
            SVLBySpeciesTypeRowSW["CoarseRootBiomassCarbon"] = inventory.SWCoarseRootBiomassCarbon;
            SVLBySpeciesTypeRowSW["FineRootBiomassCarbon"] = inventory.SWFineRootBiomassCarbon;

            ProjectDataset[ZENREMEXProjectTables.tblSVLBySpeciesType].Rows.Add(SVLBySpeciesTypeRowSW);
            #endregion

            #region fill the by-specieis-type table (hardwoods)
            float total_hardwood_biomass = inventory.HWMerchantableBiomassCarbon +
                                        inventory.HWFoliageBiomassCarbon +
                                        inventory.HWSubMerchantableBiomassCarbon +
                                        inventory.HWOtherBiomassCarbon +
                                        inventory.HWCoarseRootBiomassCarbon +
                                        inventory.HWFineRootBiomassCarbon;

            DataRow SVLBySpeciesTypeRowHW = ProjectDataset[ZENREMEXProjectTables.tblSVLBySpeciesType].NewRow();

            //Set attributes
            SVLBySpeciesTypeRowHW["SVOID"] = projectCreationLookups.InventoryID;
            SVLBySpeciesTypeRowHW["SpeciesTypeID"] = 2;
            SVLBySpeciesTypeRowHW["StandInitID"] = projectCreationLookups.StandInitID;
            SVLBySpeciesTypeRowHW["GCID"] = GCIDByInventoryID[projectCreationLookups.InventoryID];
            SVLBySpeciesTypeRowHW["MgmtTypeID"] = inventory.ManagementTypeID;
            // Uses the same zero-biomass fallback, judged on the hardwood total alone, so one
            // species row can take the fallback while the other keeps the inventory's values.
            SVLBySpeciesTypeRowHW["MaturityTypeID"] = (total_hardwood_biomass == 0) ? 1 : inventory.MaturityTypeID;
            SVLBySpeciesTypeRowHW["YearsInState"] = (total_hardwood_biomass == 0) ? 0 : inventory.YearsInState;
            SVLBySpeciesTypeRowHW["Age"] = inventory.Age;
            SVLBySpeciesTypeRowHW["TotalBiomassCarbon"] = total_hardwood_biomass;
            SVLBySpeciesTypeRowHW["MerchantableBiomassCarbon"] = inventory.HWMerchantableBiomassCarbon;
            SVLBySpeciesTypeRowHW["FoliageBiomassCarbon"] = inventory.HWFoliageBiomassCarbon;
            SVLBySpeciesTypeRowHW["SubMerchantableBiomassCarbon"] = inventory.HWSubMerchantableBiomassCarbon;
            SVLBySpeciesTypeRowHW["OtherBiomassCarbon"] = inventory.HWOtherBiomassCarbon;
            SVLBySpeciesTypeRowHW["CoarseRootBiomassCarbon"] = inventory.HWCoarseRootBiomassCarbon;
            SVLBySpeciesTypeRowHW["FineRootBiomassCarbon"] = inventory.HWFineRootBiomassCarbon;

            ProjectDataset[ZENREMEXProjectTables.tblSVLBySpeciesType].Rows.Add(SVLBySpeciesTypeRowHW);
            #endregion

            // Advances so the next inventory in the second pass lines up with the ID it received
            // in the first.
            projectCreationLookups.InventoryID++;
        }

        /*
        This function adds an inventory row to the tblInventory table
        */
        private void WriteInventory(Inventory inventory, bool AppendMode)
        {

            int ClassifierSetID = projectCreationLookups.GetClassifierSetID(classifierIndexing.GetClassifierSetName(inventory.ClassifierValues));

            string ClassifierSetName = classifierIndexing.GetClassifierSetName(inventory.ClassifierValues);

            int SPUID = projectCreationLookups.GetSPUID(inventory.ClassifierValues);

            // In append mode no tblInventory row is added, but the lookups below are still filled
            // and the counter still advances, so IDs follow the same sequence in both modes.
            if (AppendMode == false)
            {
                DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblInventory].NewRow();
                newRow["InventoryID"] = projectCreationLookups.InventoryID;
                newRow["SPUID"] = SPUID;
                newRow["ClassifierSetID"] = ClassifierSetID;
                newRow["Age"] = inventory.Age;
                newRow["Area"] = inventory.Area;
                newRow["PolygonID"] = inventory.SpatialReference;
                newRow["Delay"] = inventory.Delay;
                newRow["LandClass"] = inventory.UNFCCCLandClass;

                ProjectDataset[ZENREMEXProjectTables.tblInventory].Rows.Add(newRow);
            }

            // The ID-to-inventory lookup is keyed by the new ID, and each ID is added once because
            // the counter only grows.
            projectCreationLookups.InventoryToInventoryIDLookup.Add(projectCreationLookups.InventoryID, inventory);

            // Collect non-forest inventory rows for later processing.
            if (mapping.NonForestOptions.HasClassifier)
            {
                // With a dedicated non-forest classifier, the inventory's value for it is found by
                // classifier ID and mapped to its description, then to a non-forest type; any type
                // other than frmCBMSIT.ForestOnly marks the inventory as non-forest.
                UserData.Classifier nonForestClassifier = mapping.NonForestOptions.NonForestClassifier;
                string classifierValueName = projectCreationLookups.NonForestClassifierLookup[inventory.ClassifierValues[nonForestClassifier.ID]].Description;
                string nonForestType = mapping.NonForestOptions.NonForestTypeMapping[classifierValueName];
                if (nonForestType != frmCBMSIT.ForestOnly)
                {
                    projectCreationLookups.NonForestInventory.Add(projectCreationLookups.InventoryID, inventory);
                }
            }
            else if (mapping.SpeciesOptions.SpeciesANDNonForestClassifier)
            {
                // Otherwise, when the species classifier also carries non-forest types, the
                // species value maps through its description to a species type name, and the
                // inventory counts as non-forest only if that name is a default non-forest type;
                // with neither option set, no inventory is collected.
                UserData.Classifier speciesClassifier = mapping.SpeciesOptions.SpeciesClassifier;
                string classifierValueName = inventory.ClassifierValues[speciesClassifier.ID];
                ClassifierValue classifierValue = projectCreationLookups.SpeciesClassifierLookup[classifierValueName];
                string speciesTypeName = mapping.SpeciesOptions.SpeciesTypeMappings[classifierValue.Description];
                if (defaultRowMapping.DefaultNonForestTypeRowsByName.ContainsKey(speciesTypeName))
                {
                    projectCreationLookups.NonForestInventory.Add(projectCreationLookups.InventoryID, inventory);
                }
            }


            // Uses the same classifier-set indexing as for initialized inventories.
            if (projectCreationLookups.InventoryIDsByClassifier.ContainsKey(ClassifierSetName))
            {
                projectCreationLookups.InventoryIDsByClassifier[ClassifierSetName].Add(projectCreationLookups.InventoryID);
            }
            else
            {
                projectCreationLookups.InventoryIDsByClassifier.Add(ClassifierSetName, new List<int>() { projectCreationLookups.InventoryID });
            }

            projectCreationLookups.InventoryID++;
        }
    }
}
