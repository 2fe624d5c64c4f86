/*
 * Creates one climate scenario for each SPU group listed in the admin/eco lookup and fills its
 * climate and climate-effect rows from defaults. Each scenario row is also recorded in the
 * lookups' list of added rows. For every SPU in the group, the default climate series of that
 * SPU's default SPU is copied under the scenario ID. The default climate-effect rows are copied
 * once per scenario, on the group's first SPU.
 */
using Global;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;

using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
    public class ClimateScenarioWriter : AbstractWriter
    {
        public ClimateScenarioWriter(AbstractWriter parent) : base(parent) { }

        public void WriteClimateScenario()
        {
            Status.AppendStatus(GeneratingClimateScenarioStatusString);

            foreach (KeyValuePair<string, int> kvp in projectCreationLookups.SpuGroupIDByAdminEco)
            {
                // The next ID is read from the table on every pass, after the previous pass has
                // added its row.
                int ID = ProjectDataset.GetMaxValue("SPUGroupClimateScenarioID", ZENREMEXProjectTables.tblSPUGroupClimateScenario) + 1;
                DataRow SPUGroupClimateScenarioRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroupClimateScenario].NewRow();
                SPUGroupClimateScenarioRow["SPUGroupClimateScenarioID"] = ID;
                SPUGroupClimateScenarioRow["SPUGroupID"] = kvp.Value;
                SPUGroupClimateScenarioRow["Name"] = string.Format(SPUGroupClimateScenarioName, ID);
                // Name and Description use the same format and ID, so both hold the same text.
                SPUGroupClimateScenarioRow["Description"] = string.Format(SPUGroupClimateScenarioName, ID);
                ProjectDataset[ZENREMEXProjectTables.tblSPUGroupClimateScenario].Rows.Add(SPUGroupClimateScenarioRow);
                projectCreationLookups.AddedSPUGroupClimateScenarioRows.Add(SPUGroupClimateScenarioRow);

                //
                // Write tblClimate
                //

                List<int> SPUIDs = projectCreationLookups.SPUGroupToSPUIDLookup[kvp.Value];

                foreach (int SPUID in SPUIDs)
                {
                    // The first element of the SPU's default data entry serves as its default SPU
                    // ID.
                    int DefaultSPUID = projectCreationLookups.UserSPUIDToDefaultSPUDataLookup[SPUID][0];

                    // All climate rows for that default SPU are copied; when a group has several
                    // SPUs, the scenario receives one series per SPU, all under the same scenario
                    // ID.
                    DataRow[] rows = lookup.tblClimateDefault.Select("DefaultSPUID = " + DefaultSPUID);

                    foreach (DataRow row in rows)
                    {
                        DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblClimate].NewRow();
                        newRow["SPUGroupClimateScenarioID"] = ID;
                        // Years become offsets from 1980, e.g. a 1995 row gets TimeStep 15.
                        newRow["TimeStep"] = Convert.ToInt32(row["Year"]) - 1980;
                        newRow["MeanAnnualTemp"] = row["MeanAnnualTemp"];
                        newRow["MeanAnnualPrecip"] = row["MeanAnnualPrecip"];
                        ProjectDataset[ZENREMEXProjectTables.tblClimate].Rows.Add(newRow);
                    }

                    //
                    // Write tblClimateEffects
                    //
                    if (SPUID == SPUIDs[0])
                    foreach (DataRow row in lookup.tblClimateEffectsDefault.Rows)
                    {

                        // The guard above lets this loop run only for the first SPU of the group,
                        // so each scenario gets one copy of every default climate-effect row;
                        // these rows are not filtered by SPU.
                        DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblClimateEffects].NewRow();
                        newRow["SPUGroupClimateScenarioID"] = ID;
                        newRow["TempOnFireSlope"] = row["TempOnFireSlope"];
                        newRow["TempOnFireIntercept"] = row["TempOnFireIntercept"];
                        newRow["TempOnInsectsSlope"] = row["TempOnInsectsSlope"];
                        newRow["TempOnInsectsIntercept"] = row["TempOnInsectsIntercept"];
                        newRow["PrecipOnFireSlope"] = row["PrecipOnFireSlope"];
                        newRow["PrecipOnFireIntercept"] = row["PrecipOnFireIntercept"];
                        newRow["PrecipOnInsectsSlope"] = row["PrecipOnInsectsSlope"];
                        newRow["PrecipOnInsectsIntercept"] = row["PrecipOnInsectsIntercept"];
                        newRow["GrowthSlope"] = row["GrowthSlope"];
                        newRow["GrowthIntercept"] = row["GrowthIntercept"];
                        ProjectDataset[ZENREMEXProjectTables.tblClimateEffects].Rows.Add(newRow);
                    }
                }
            }
        }
    }
}
