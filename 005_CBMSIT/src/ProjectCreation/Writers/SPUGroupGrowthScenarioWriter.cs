/*
 * Creates growth scenarios for the growth curves added in this run and links each curve to one of
 * them. Both passes skip curves with GCID -1, and both map a curve's classifier set ID to its name
 * and then to an SPU group. The first pass adds one scenario per distinct SPU group, numbered
 * above the table's current maximum. The second pass adds a tblGCAssociation row per curve that
 * points to its group's scenario.
 */
using CBMSIT.UserData;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;

using CBMSIT.Controllers;


namespace CBMSIT.ProjectCreation.Writers
{
    public class SPUGroupGrowthScenarioWriter : AbstractWriter
    {
        public SPUGroupGrowthScenarioWriter(AbstractWriter parent) : base(parent) { }

        public void WriteSPUGroupGrowthScenario()
        {
            //
            // Write tblSPUGroupGrowthScenario
            //

            Status.AppendStatus(GeneratingSPUGroupGrowthStatusString);

            int nextID = ProjectDataset.GetMaxValue("SPUGroupGrowthScenarioID", ZENREMEXProjectTables.tblSPUGroupGrowthScenario) + 1;

            // Tracks the groups that already have a scenario, so curves in the same group share
            // one.
            HashSet<int> distinctSPUGroups = new HashSet<int>();

            Dictionary<int, int> SPUGroupGrowthScenarioIDBySPUGroupID = new Dictionary<int, int>();

            foreach (DataRow row in projectCreationLookups.AddedGCRows)
            {
                int gcID = Convert.ToInt32(row["GCID"]);

                if (gcID == -1)
                {
                    continue;
                }
                else
                {
                    string name = projectCreationLookups.ClassifierSetNamesByID[Convert.ToInt32(row["ClassifierSetID"])];
                    int SPUGroupID = projectCreationLookups.SPUGroupIDByClassifierSet[name];

                    if (!distinctSPUGroups.Contains(SPUGroupID))
                    {
                        distinctSPUGroups.Add(SPUGroupID);

                        DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroupGrowthScenario].NewRow();

                        newRow["SPUGroupGrowthScenarioID"] = nextID;
                        // The name carries both the group and the new scenario ID; Description is
                        // always the fixed text "None".
                        newRow["Name"] = string.Format(SPUGroupGrowthScenarioName, SPUGroupID, nextID);
                        newRow["Description"] = "None";
                        newRow["SPUGroupID"] = SPUGroupID;

                        ProjectDataset[ZENREMEXProjectTables.tblSPUGroupGrowthScenario].Rows.Add(newRow);

                        SPUGroupGrowthScenarioIDBySPUGroupID.Add(SPUGroupID, nextID);
                        projectCreationLookups.AddedSPUGroupGrowthScenarioRows.Add(newRow);
                        // Example: curves in groups 4, 4 and 7 with a current maximum of 10 give
                        // scenario 11 for group 4 and 12 for group 7.
                        nextID++;
                    }
                }
            }

            //
            // Write tblGCAssociation
            //

            foreach (DataRow row in projectCreationLookups.AddedGCRows)
            {
                int gcID = Convert.ToInt32(row["GCID"]);

                if (gcID == -1)
                {
                    continue;
                }
                else
                {
                    DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblGCAssociation].NewRow();
                    newRow["GCID"] = gcID;
                    newRow["ClassifierSetID"] = row["ClassifierSetID"];
                    // Uses the same classifier-set-to-group chain as the first pass; both passes
                    // skip the same rows, so every group looked up here has a scenario, e.g. the
                    // curves above get 11, 11 and 12.
                    newRow["SPUGroupGrowthScenarioID"] = SPUGroupGrowthScenarioIDBySPUGroupID[projectCreationLookups.SPUGroupIDByClassifierSet[projectCreationLookups.ClassifierSetNamesByID[Convert.ToInt32(row["ClassifierSetID"])]]];
                    ProjectDataset[ZENREMEXProjectTables.tblGCAssociation].Rows.Add(newRow);
                }
            }
        }
    }
}
