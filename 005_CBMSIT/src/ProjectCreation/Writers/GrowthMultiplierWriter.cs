/*
 * Copies default growth multipliers into tblGrowthMultiplier for every disturbance group scenario,
 * then writes default top and stump proportions for every SPU of each added SPU group growth
 * scenario. The first pass decodes each SPU-group-and-disturbance-type key and finds the default
 * eco boundary of each SPU in the group. It then pulls the default multiplier rows for that eco
 * boundary and the mapped default disturbance type. The second pass reads
 * AddedSPUGroupGrowthScenarioRows and RunGrowthScenarioID from projectCreationLookups, so these
 * must be filled before this runs.
 */
using System;
using System.Collections.Generic;
using System.Data;
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
    public class GrowthMultiplierWriter : AbstractWriter
    {
        public GrowthMultiplierWriter(AbstractWriter parent) : base(parent) { }
        public void WriteGrowthMultipliers()
        {
            Status.AppendStatus(GeneratingGrowthMultipliersStatusString);
            foreach (KeyValuePair<string, int> item in projectCreationLookups.DisturbanceGroupScenarioBySPUGroupAndDistTypeID)
            {
                int DistTypeID = projectCreationLookups.GetDistTypeFromSPUGroupDistTypeKey(item.Key);
                int SPUGroupID = projectCreationLookups.GetSPUGroupIDFromSPUGroupDistTypeKey(item.Key);
                int DisturbanceGroupScenarioID = item.Value;
                List<int> SPUIDS = projectCreationLookups.SPUGroupToSPUIDLookup[SPUGroupID];
                // Each default eco boundary is queried only once per scenario key. For example,
                // SPUs whose eco boundaries are 5, 5 and 7 give two queries, one for 5 and one for
                // 7.
                HashSet<int> DefaultEcoBoundariesUsed = new HashSet<int>();
                HashSet<string> AddedGrowthMultipliers = new HashSet<string>();
                foreach (int id in SPUIDS)
                {
                    // Position 2 of an SPU's default data is used as its default eco boundary ID,
                    // while position 0, used further down, is used as its default SPU ID.
                    int DefaultEcoBoundaryID = projectCreationLookups.UserSPUIDToDefaultSPUDataLookup[id][2];
                    if (!DefaultEcoBoundariesUsed.Contains(DefaultEcoBoundaryID))
                    {
                        DefaultEcoBoundariesUsed.Add(DefaultEcoBoundaryID);
                        // The user disturbance type is mapped to its default type because the
                        // defaults table is filtered by default IDs.
                        int DefaultDistTypeID = projectCreationLookups.UserDistTypeIDtoDefaultDistTypeIDLookup[DistTypeID];
                        DataRow[] DefaultGrowthMultiplierRows = lookup.tblGrowthMultiplierDefault.Select("DefaultEcoBoundaryID = "
                            + DefaultEcoBoundaryID + " AND DefaultDisturbanceTypeID = " + DefaultDistTypeID);
                        foreach (DataRow Row in DefaultGrowthMultiplierRows)
                        {
                            // The key combines scenario, default species type and annual order. A
                            // later default row with the same three values, for instance from
                            // another eco boundary in the same SPU group, is logged and skipped,
                            // so the first eco boundary reached wins.
                            string PrimaryKey = DisturbanceGroupScenarioID + ", " + Row["DefaultSpeciesTypeID"] + ", " + Row["AnnualOrder"];
                            if (!AddedGrowthMultipliers.Contains(PrimaryKey))
                            {
                                AddedGrowthMultipliers.Add(PrimaryKey);

                                DataRow NewRow = ProjectDataset[ZENREMEXProjectTables.tblGrowthMultiplier].NewRow();
                                NewRow["DisturbanceGroupScenarioID"] = DisturbanceGroupScenarioID;
                                NewRow["SpeciesTypeID"] = Row["DefaultSpeciesTypeID"];
                                NewRow["AnnualOrder"] = Row["AnnualOrder"];
                                NewRow["GrowthMultiplier"] = Row["GrowthMultiplier"];
                                ProjectDataset[ZENREMEXProjectTables.tblGrowthMultiplier].Rows.Add(NewRow);
                                
                            }
                            else
                            {
                                this.Log.WriteLine(String.Format(DuplicatePKTblGrowthMultiplier, PrimaryKey));
                            }
                        }
                    }
                }
            }

            // Each added SPU group growth scenario row gets one proportion row per SPU in its SPU
            // group.
            foreach (DataRow row in projectCreationLookups.AddedSPUGroupGrowthScenarioRows)
            {
                int SPUGroupID = Convert.ToInt32(row["SPUGroupID"]);
                List<int> SPUIDs = projectCreationLookups.SPUGroupToSPUIDLookup[SPUGroupID];
                foreach(int SPUID in SPUIDs)
                {
                    DataRow NewRow = ProjectDataset[ZENREMEXProjectTables.tblRunGrowthTopStumpProportion].NewRow();
                    NewRow["RunGrowthScenarioID"] = projectCreationLookups.RunGrowthScenarioID;
                    NewRow["SPUGroupGrowthScenarioID"] = row["SPUGroupGrowthScenarioID"];
                    NewRow["SPUID"] = SPUID;
                    // All four proportions come from the default SPU behind the user SPU.
                    int DefaultSPUID = projectCreationLookups.UserSPUIDToDefaultSPUDataLookup[SPUID][0];
                    NewRow["SoftwoodTopProportion"] = lookup.GetDefaultSWTopProportion(DefaultSPUID);
                    NewRow["SoftwoodStumpProportion"] = lookup.GetDefaultSWStumpProportion(DefaultSPUID);
                    NewRow["HardwoodTopProportion"] = lookup.GetDefaultHWTopProportion(DefaultSPUID);
                    NewRow["HardwoodStumpProportion"] = lookup.GetDefaultHWStumpProportion(DefaultSPUID);
                    ProjectDataset[ZENREMEXProjectTables.tblRunGrowthTopStumpProportion].Rows.Add(NewRow);
                }
            }
        }
    }
}
