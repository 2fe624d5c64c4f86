/*
 * Fills the project dataset's run-level scenario lookup tables by expanding SPU-group-level
 * scenario rows into one row per SPU, and by copying default parameters per species and per eco
 * boundary. It has two entry points. AppendScenarioLookups works only from the row collections
 * recorded on projectCreationLookups and checks for rows that already exist. WriteScenarioLookups
 * walks whole dataset tables and mostly adds rows without checking. Both read inherited state
 * (userdata, mapping, defaultRowMapping, projectCreationLookups, ProjectDataset). That state must
 * already be filled in: every SPUGroupID met must be a key of SPUGroupToSPUIDLookup, and every
 * species value name must be a key of SpeciesTypeIDByClassifierName.
 */
using System;
using System.Collections.Generic;
using System.Data;
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
    public class ScenarioLookupsWriter : AbstractWriter
    {
        public ScenarioLookupsWriter(AbstractWriter parent)
            : base(parent)
        {
        }
        /// <summary>
        /// Adds lookup rows only for the inputs listed in projectCreationLookups' Added*
        /// collections. Biomass turnover and DOM turnover rows are skipped when a matching row is
        /// already in the table. Disturbance and DM rows are deduplicated by a scenario, DistTypeID
        /// and SPU key. Growth, growth-multiplier and disturbance-multiplier rows are added with no
        /// check.
        /// </summary>
        public void AppendScenarioLookups()
        {
            Status.AppendStatus(GeneratingScenarioLookupsStatusString);

            // first add the species to the BiomassTurnoverScenarios
            foreach (CBMSIT.UserData.ClassifierValue cv in userdata.Classifiers[mapping.SpeciesOptions.SpeciesClassifier.Index].ClassifierValues)
            {
                // The species type is found through the value's Description, while the SpeciesID
                // below is found through its Name, so both keys must be mapped.
                string speciesType = mapping.SpeciesOptions.SpeciesTypeMappings[cv.Description];

                // Here a non-forest type is kept and remapped to the shared NonForestSpeciesType
                // entry, so it takes that entry's parameters; WriteScenarioLookups instead skips
                // such species entirely.
                if (defaultRowMapping.DefaultNonForestTypeRowsByName.ContainsKey(speciesType))
                {
                    speciesType = NonForestSpeciesType;
                }
                {
                    // This brace block only limits variable scope; it runs for every species
                    // value.
                    int SpeciesID = projectCreationLookups.SpeciesTypeIDByClassifierName[cv.Name];

                    DataRow speciesTypeRow = defaultRowMapping.DefaultSpeciesTypeRowsByName[speciesType];

                    // A row added earlier in this loop is visible to Select once Rows.Add has run,
                    // so two values mapping to the same SpeciesID produce only one row. The filter
                    // is a concatenated expression over two integer IDs.
                    if (ProjectDataset[ZENREMEXProjectTables.tblRunBiomassTurnoverScenarioLookup].Select("RunBiomassTurnoverScenarioID = " + projectCreationLookups.RunBiomassTurnoverScenarioID.ToString() + " AND SpeciesID = " + SpeciesID.ToString()).Length == 0)
                    {
                        DataRow row = ProjectDataset[ZENREMEXProjectTables.tblRunBiomassTurnoverScenarioLookup].NewRow();
                        row["RunBiomassTurnoverScenarioID"] = projectCreationLookups.RunBiomassTurnoverScenarioID;
                        row["SpeciesID"] = SpeciesID;
                        row["CoarseRootTurnProp"] = speciesTypeRow["CoarseRootTurnProp"];
                        row["FineRootTurnPropIntercept"] = speciesTypeRow["FineRootTurnPropIntercept"];
                        row["FineRootTurnPropSlope"] = speciesTypeRow["FineRootTurnPropSlope"];
                        row["HwoodDecayMultiplier"] = speciesTypeRow["HwoodDecayMultiplier"];
                        row["SlopeRootToTotal"] = speciesTypeRow["SlopeRootToTotal"];
                        row["InterceptRootToTotal"] = speciesTypeRow["InterceptRootToTotal"];
                        row["BranchesToBranchSnag"] = speciesTypeRow["BranchesToBranchSnag"];
                        ProjectDataset[ZENREMEXProjectTables.tblRunBiomassTurnoverScenarioLookup].Rows.Add(row);
                    }
                }
            }

            // now that everything has been added, break the relationship
            // these rows are added multiple times b/c of the underlying loop structure
            // however there is a unique constraint on the db table for these rows, so we can use the hashset to discard duplicates
            HashSet<string> containment = new HashSet<string>();
            // The containment set starts empty, so it filters only keys produced within this loop
            // and does not compare against rows already in tblRunDisturbanceScenarioLookup.
            foreach (DataRow row in projectCreationLookups.AddedDisturbanceGroupScenarioRows)
            {
                List<int> spuIDs = projectCreationLookups.SPUGroupToSPUIDLookup[Convert.ToInt32(row["SPUGroupID"])];
                foreach (int spuID in spuIDs)
                {
                    // Example: RunDisturbanceScenarioID 1, DistTypeID 2 and an SPU group mapping
                    // to SPUs [3, 4] give the keys "1, 2, 3" and "1, 2, 4". A later row whose
                    // group also holds SPU 3 with DistTypeID 2 is skipped.
                    string s = projectCreationLookups.RunDisturbanceScenarioID + ", " + row["DistTypeID"] + ", " + spuID;
                    if (!containment.Contains(s))
                    {
                        containment.Add(s);
                        DataRow new_row = ProjectDataset[ZENREMEXProjectTables.tblRunDisturbanceScenarioLookup].NewRow();
                        new_row["RunDisturbanceScenarioID"] = projectCreationLookups.RunDisturbanceScenarioID;
                        new_row["DistTypeID"] = row["DistTypeID"];
                        new_row["SPUID"] = spuID;
                        // When keys collide, the DisturbanceGroupScenarioID of the first row seen
                        // is the one written.
                        new_row["DisturbanceGroupScenarioID"] = row["DisturbanceGroupScenarioID"];
                        ProjectDataset[ZENREMEXProjectTables.tblRunDisturbanceScenarioLookup].Rows.Add(new_row);
                    }
                }
            }
            //this loop will also add rows to the RunDMScenarioLookup table
            HashSet<string> addedRowsSet = new HashSet<string>();
            // Unlike the disturbance pass, this set is seeded from every existing DM lookup row.
            // Each seeded key uses that row's own RunDMScenarioID, so only rows under the current
            // RunDMScenarioID can block a new one.
            foreach (DataRow row in ProjectDataset[ZENREMEXProjectTables.tblRunDMScenarioLookup].Rows)
            {
                string s = row["RunDMScenarioID"] + ", " + row["DistTypeID"] + ", " + row["SPUID"];
                addedRowsSet.Add(s);
            }
            foreach (DataRow row in projectCreationLookups.AddedSPUGroupDMScenarioRows)
            {
                List<int> spuIDs = projectCreationLookups.SPUGroupToSPUIDLookup[Convert.ToInt32(row["SPUGroupID"])];
                foreach (int spuID in spuIDs)
                {
                    // The key leaves out SPUGroupDMScenarioID, so two group scenarios that cover
                    // the same DistTypeID and SPU yield one row, holding the first one's ID.
                    string s = projectCreationLookups.RunDMScenarioID + ", " + row["DistTypeID"] + ", " + spuID;
                    if (!addedRowsSet.Contains(s))
                    {
                        addedRowsSet.Add(s);
                        DataRow new_row = ProjectDataset[ZENREMEXProjectTables.tblRunDMScenarioLookup].NewRow();
                        new_row["RunDMScenarioID"] = projectCreationLookups.RunDMScenarioID;
                        new_row["SPUGroupDMScenarioID"] = row["SPUGroupDMScenarioID"];
                        new_row["DistTypeID"] = row["DistTypeID"];
                        new_row["SPUID"] = spuID;
                        ProjectDataset[ZENREMEXProjectTables.tblRunDMScenarioLookup].Rows.Add(new_row);
                    }
                }
            }

            // One DOM turnover row is added per newly added eco boundary, with every rate copied
            // from the default eco boundary it was built from.
            foreach (DataRow row in projectCreationLookups.AddedEcoBoundaryRows)
            {
                // The default row is found by the boundary's DefaultEcoBoundaryID, while the new
                // row is keyed by its project EcoBoundaryID.
                DataRow defaultEcoBoundaryRow = defaultRowMapping.DefaultEcoBoundaryRowsByDefaultEcoBoundaryID[Convert.ToInt32(row["DefaultEcoBoundaryID"])];
                // A row is skipped if this RunDOMTurnoverScenarioID already has an entry for the
                // EcoBoundaryID.
                if (ProjectDataset[ZENREMEXProjectTables.tblRunDOMTurnoverScenarioLookup].Select("RunDOMTurnoverScenarioID = " + projectCreationLookups.RunDOMTurnoverScenarioID.ToString() + " AND EcoBoundaryID =" + row["EcoBoundaryID"]).Length == 0)
                {
                    DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblRunDOMTurnoverScenarioLookup].NewRow();
                    newRow["RunDOMTurnoverScenarioID"] = projectCreationLookups.RunDOMTurnoverScenarioID;
                    newRow["EcoBoundaryID"] = row["EcoBoundaryID"];
                    newRow["AverageAge"] = defaultEcoBoundaryRow["AverageAge"];
                    newRow["SoftwoodFoliageFallRate"] = defaultEcoBoundaryRow["SoftwoodFoliageFallRate"];
                    newRow["HardwoodFoliageFallRate"] = defaultEcoBoundaryRow["HardwoodFoliageFallRate"];
                    newRow["StemAnnualTurnOverRate"] = defaultEcoBoundaryRow["StemAnnualTurnOverRate"];
                    newRow["SoftwoodBranchTurnOverRate"] = defaultEcoBoundaryRow["SoftwoodBranchTurnOverRate"];
                    newRow["HardwoodBranchTurnOverRate"] = defaultEcoBoundaryRow["HardwoodBranchTurnOverRate"];
                    newRow["AverageDOM"] = defaultEcoBoundaryRow["AverageDOM"];
                    newRow["DecayMult"] = defaultEcoBoundaryRow["DecayMult"];
                    newRow["SoftwoodStemSnagToDOM"] = defaultEcoBoundaryRow["SoftwoodStemSnagToDOM"];
                    newRow["HardwoodStemSnagToDOM"] = defaultEcoBoundaryRow["HardwoodStemSnagToDOM"];
                    newRow["SoftwoodBranchSnagToDOM"] = defaultEcoBoundaryRow["SoftwoodBranchSnagToDOM"];
                    newRow["HardwoodBranchSnagToDOM"] = defaultEcoBoundaryRow["HardwoodBranchSnagToDOM"];
                    ProjectDataset[ZENREMEXProjectTables.tblRunDOMTurnoverScenarioLookup].Rows.Add(newRow);
                }
            }

            //this statement adds rows to the growth multiplier table for every classifier set
            DataRow growthMultRow = ProjectDataset[ZENREMEXProjectTables.tblRunGrowthMultScenarioLookup].NewRow();
            // A single row covering ALLGCGroupID is added on every call with no existence check;
            // both multipliers are 1.
            growthMultRow["RunGrowthMultiplierScenarioID"] = projectCreationLookups.RunGrowthMultiplierScenarioID;
            growthMultRow["GCGroupID"] = projectCreationLookups.ALLGCGroupID;
            growthMultRow["bioMaxMult"] = 1;
            growthMultRow["growthMult"] = 1;
            ProjectDataset[ZENREMEXProjectTables.tblRunGrowthMultScenarioLookup].Rows.Add(growthMultRow);

            // Every SPU of each added group gets a row under
            // projectCreationLookups.RunGrowthScenarioID. There is no deduplication, so SPUs
            // shared between groups get one row per group.
            foreach (DataRow row in projectCreationLookups.AddedSPUGroupGrowthScenarioRows)
            {
                List<int> spuIDs = projectCreationLookups.SPUGroupToSPUIDLookup[Convert.ToInt32(row["SPUGroupID"])];
                foreach (int spuID in spuIDs)
                {
                    DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblRunGrowthScenarioLookup].NewRow();
                    newRow["RunGrowthScenarioID"] = projectCreationLookups.RunGrowthScenarioID;
                    newRow["SPUGroupGrowthScenarioID"] = row["SPUGroupGrowthScenarioID"];
                    newRow["SPUID"] = spuID;
                    ProjectDataset[ZENREMEXProjectTables.tblRunGrowthScenarioLookup].Rows.Add(newRow);
                }
            }

            // One multiplier row of 1 is added per dictionary entry; a DisturbanceGroupScenarioID
            // stored under several keys gets one row for each key.
            foreach (KeyValuePair<string, int> kvp in projectCreationLookups.DisturbanceGroupScenarioBySPUGroupAndDistTypeID)
            {
                DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblRunDistMultScenarioLookup].NewRow();
                newRow["RunDisturbanceMultiplierScenarioID"] = projectCreationLookups.RunDisturbanceMultiplierScenarioID;
                newRow["DisturbanceGroupScenarioID"] = kvp.Value;
                newRow["Multiplier"] = 1;
                ProjectDataset[ZENREMEXProjectTables.tblRunDistMultScenarioLookup].Rows.Add(newRow);
            }
        }

        /// <summary>
        /// Builds the lookups from the full contents of the group-level tables rather than from the
        /// Added* collections. Climate and growth scenario IDs are taken as the table maximum plus
        /// one, and disturbance multipliers are added for every ID from 1 to the highest
        /// DisturbanceGroupScenarioID.
        /// </summary>
        public void WriteScenarioLookups()
        {
            Status.AppendStatus(GeneratingScenarioLookupsStatusString);

            // first add the species to the BiomassTurnoverScenarios
            foreach (CBMSIT.UserData.ClassifierValue cv in userdata.Classifiers[mapping.SpeciesOptions.SpeciesClassifier.Index].ClassifierValues)
            {
                string speciesType = mapping.SpeciesOptions.SpeciesTypeMappings[cv.Description];

                // Species whose mapped type is a non-forest type get no biomass turnover row here,
                // and there is no check for existing rows.
                if (!defaultRowMapping.DefaultNonForestTypeRowsByName.ContainsKey(speciesType))
                {
                    int SpeciesID = projectCreationLookups.SpeciesTypeIDByClassifierName[cv.Name];

                    DataRow speciesTypeRow = defaultRowMapping.DefaultSpeciesTypeRowsByName[speciesType];

                    DataRow row = ProjectDataset[ZENREMEXProjectTables.tblRunBiomassTurnoverScenarioLookup].NewRow();
                    row["RunBiomassTurnoverScenarioID"] = projectCreationLookups.RunBiomassTurnoverScenarioID;
                    row["SpeciesID"] = SpeciesID;
                    row["CoarseRootTurnProp"] = speciesTypeRow["CoarseRootTurnProp"];
                    row["FineRootTurnPropIntercept"] = speciesTypeRow["FineRootTurnPropIntercept"];
                    row["FineRootTurnPropSlope"] = speciesTypeRow["FineRootTurnPropSlope"];
                    row["HwoodDecayMultiplier"] = speciesTypeRow["HwoodDecayMultiplier"];
                    row["SlopeRootToTotal"] = speciesTypeRow["SlopeRootToTotal"];
                    row["InterceptRootToTotal"] = speciesTypeRow["InterceptRootToTotal"];
                    row["BranchesToBranchSnag"] = speciesTypeRow["BranchesToBranchSnag"];
                    ProjectDataset[ZENREMEXProjectTables.tblRunBiomassTurnoverScenarioLookup].Rows.Add(row);
                }
            }

            // Example: if the highest existing RunClimateScenarioID is 4, every climate row added
            // below uses 5.
            int RunClimateScenarioID = ProjectDataset.GetMaxValue("RunClimateScenarioID", ZENREMEXProjectTables.tblRunClimateScenarioLookup);
            //project file requires a unique run climate scenario id, so add one to always have running number
            RunClimateScenarioID++;

            // now that everything has been added, break the relationship

            foreach (DataRow row in ProjectDataset[ZENREMEXProjectTables.tblSPUGroupClimateScenario].Rows)
            {
                // Every SPU group climate scenario row is expanded into one row per SPU in its
                // group, without deduplication.
                List<int> spuIDs = projectCreationLookups.SPUGroupToSPUIDLookup[Convert.ToInt32(row["SPUGroupID"])];
                foreach (int spuID in spuIDs)
                {
                    DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblRunClimateScenarioLookup].NewRow();
                    newRow["RunClimateScenarioID"] = RunClimateScenarioID;
                    newRow["SPUGroupClimateScenarioID"] = row["SPUGroupClimateScenarioID"];
                    newRow["SPUID"] = spuID;
                    ProjectDataset[ZENREMEXProjectTables.tblRunClimateScenarioLookup].Rows.Add(newRow);
                }
            }

            // Keyed and deduplicated as in AppendScenarioLookups, but over every
            // DisturbanceGroupScenario row in the dataset; the set starts empty and ignores
            // existing lookup rows.
            HashSet<string> containment = new HashSet<string>();
            // now that everything has been added, break the relationship
            foreach (DataRow row in ProjectDataset[ZENREMEXProjectTables.tblDisturbanceGroupScenario].Rows)
            {
                List<int> spuIDs = projectCreationLookups.SPUGroupToSPUIDLookup[Convert.ToInt32(row["SPUGroupID"])];
                foreach (int spuID in spuIDs)
                {
                    string s = projectCreationLookups.RunDisturbanceScenarioID + ", " + row["DistTypeID"] + ", " + spuID;
                    if (!containment.Contains(s))
                    {
                        containment.Add(s);
                        DataRow new_row = ProjectDataset[ZENREMEXProjectTables.tblRunDisturbanceScenarioLookup].NewRow();
                        new_row["RunDisturbanceScenarioID"] = projectCreationLookups.RunDisturbanceScenarioID;
                        new_row["DistTypeID"] = row["DistTypeID"];
                        new_row["SPUID"] = spuID;
                        new_row["DisturbanceGroupScenarioID"] = row["DisturbanceGroupScenarioID"];
                        ProjectDataset[ZENREMEXProjectTables.tblRunDisturbanceScenarioLookup].Rows.Add(new_row);
                    }
                }
            }

            //this loop will also add rows to the RunDMScenarioLookup table
            HashSet<string> addedRowsSet = new HashSet<string>();
            // Here the DM key set is not seeded from existing lookup rows, so only duplicates
            // produced in this loop are dropped.
            foreach (DataRow row in ProjectDataset[ZENREMEXProjectTables.tblSPUGroupDMScenario].Rows)
            {
                List<int> spuIDs = projectCreationLookups.SPUGroupToSPUIDLookup[Convert.ToInt32(row["SPUGroupID"])];
                foreach (int spuID in spuIDs)
                {
                    string s = projectCreationLookups.RunDMScenarioID + ", " + row["DistTypeID"] + ", " + spuID;
                    if (!addedRowsSet.Contains(s))
                    {
                        addedRowsSet.Add(s);
                        DataRow new_row = ProjectDataset[ZENREMEXProjectTables.tblRunDMScenarioLookup].NewRow();
                        new_row["RunDMScenarioID"] = projectCreationLookups.RunDMScenarioID;
                        new_row["SPUGroupDMScenarioID"] = row["SPUGroupDMScenarioID"];
                        new_row["DistTypeID"] = row["DistTypeID"];
                        new_row["SPUID"] = spuID;
                        ProjectDataset[ZENREMEXProjectTables.tblRunDMScenarioLookup].Rows.Add(new_row);
                    }
                }
            }

            // Every eco boundary in the dataset gets a DOM turnover row, with no check for an
            // existing one.
            foreach (DataRow row in ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].Rows)
            {
                DataRow defaultEcoBoundaryRow = defaultRowMapping.DefaultEcoBoundaryRowsByDefaultEcoBoundaryID[Convert.ToInt32(row["DefaultEcoBoundaryID"])];
                DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblRunDOMTurnoverScenarioLookup].NewRow();
                newRow["RunDOMTurnoverScenarioID"] = projectCreationLookups.RunDOMTurnoverScenarioID;
                newRow["EcoBoundaryID"] = row["EcoBoundaryID"];
                newRow["AverageAge"] = defaultEcoBoundaryRow["AverageAge"];
                newRow["SoftwoodFoliageFallRate"] = defaultEcoBoundaryRow["SoftwoodFoliageFallRate"];
                newRow["HardwoodFoliageFallRate"] = defaultEcoBoundaryRow["HardwoodFoliageFallRate"];
                newRow["StemAnnualTurnOverRate"] = defaultEcoBoundaryRow["StemAnnualTurnOverRate"];
                newRow["SoftwoodBranchTurnOverRate"] = defaultEcoBoundaryRow["SoftwoodBranchTurnOverRate"];
                newRow["HardwoodBranchTurnOverRate"] = defaultEcoBoundaryRow["HardwoodBranchTurnOverRate"];
                newRow["AverageDOM"] = defaultEcoBoundaryRow["AverageDOM"];
                newRow["DecayMult"] = defaultEcoBoundaryRow["DecayMult"];
                newRow["SoftwoodStemSnagToDOM"] = defaultEcoBoundaryRow["SoftwoodStemSnagToDOM"];
                newRow["HardwoodStemSnagToDOM"] = defaultEcoBoundaryRow["HardwoodStemSnagToDOM"];
                newRow["SoftwoodBranchSnagToDOM"] = defaultEcoBoundaryRow["SoftwoodBranchSnagToDOM"];
                newRow["HardwoodBranchSnagToDOM"] = defaultEcoBoundaryRow["HardwoodBranchSnagToDOM"];
                ProjectDataset[ZENREMEXProjectTables.tblRunDOMTurnoverScenarioLookup].Rows.Add(newRow);
            }

            // This local ID is the table maximum plus one and is independent of
            // projectCreationLookups.RunGrowthScenarioID, which AppendScenarioLookups uses
            // instead.
            int RunGrowthScenarioID = ProjectDataset.GetMaxValue("RunGrowthScenarioID", ZENREMEXProjectTables.tblRunGrowthScenarioLookup);
            //project file requires a unique run growth scenario id, so add one to always have running number
            RunGrowthScenarioID++;

            foreach (DataRow growthRunRow in ProjectDataset[ZENREMEXProjectTables.tblSPUGroupGrowthScenario].Rows)
            {
                List<int> spuIDs = projectCreationLookups.SPUGroupToSPUIDLookup[Convert.ToInt32(growthRunRow["SPUGroupID"])];
                foreach (int spuID in spuIDs)
                {
                    DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblRunGrowthScenarioLookup].NewRow();
                    newRow["RunGrowthScenarioID"] = RunGrowthScenarioID; 
                    newRow["SPUGroupGrowthScenarioID"] = growthRunRow["SPUGroupGrowthScenarioID"];
                    newRow["SPUID"] = spuID;
                    ProjectDataset[ZENREMEXProjectTables.tblRunGrowthScenarioLookup].Rows.Add(newRow);
                }
            }

            //this statement adds rows to the growth multiplier table for every classifier set
            DataRow growthMultRow = ProjectDataset[ZENREMEXProjectTables.tblRunGrowthMultScenarioLookup].NewRow();
            growthMultRow["RunGrowthMultiplierScenarioID"] = projectCreationLookups.RunGrowthMultiplierScenarioID;
            growthMultRow["GCGroupID"] = projectCreationLookups.ALLGCGroupID;
            growthMultRow["bioMaxMult"] = 1;
            growthMultRow["growthMult"] = 1;
            ProjectDataset[ZENREMEXProjectTables.tblRunGrowthMultScenarioLookup].Rows.Add(growthMultRow);

            // The maximum is stored on the shared lookups object, not in a local variable.
            projectCreationLookups.maxDistGroupID = ProjectDataset.GetMaxValue("DisturbanceGroupScenarioID", ZENREMEXProjectTables.tblDisturbanceGroupScenario);

            // Example: with a maximum of 5, rows are added for IDs 1, 2, 3, 4 and 5, each with
            // multiplier 1, whether or not every ID is present in the table; a maximum below 1
            // adds no rows.
            for (int i = 1; i <= projectCreationLookups.maxDistGroupID; i++)
            {
                DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblRunDistMultScenarioLookup].NewRow();
                newRow["RunDisturbanceMultiplierScenarioID"] = projectCreationLookups.RunDisturbanceMultiplierScenarioID;
                newRow["DisturbanceGroupScenarioID"] = i;
                newRow["Multiplier"] = 1;
                ProjectDataset[ZENREMEXProjectTables.tblRunDistMultScenarioLookup].Rows.Add(newRow);
            }
        }


    }
}
