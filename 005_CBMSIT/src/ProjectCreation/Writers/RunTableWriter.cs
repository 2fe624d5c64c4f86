/*
 * Adds one run to the project. A tblRunTable row ties together the scenario IDs already held in
 * projectCreationLookups, and a tblRunTableDetails row sets a run length that covers the latest
 * disturbance. WriteRunTables is the single entry point and records the new RunID in the lookups.
 */
using System;
using System.Data;

using CBMSIT.Controllers;
using CBMSIT.UserData;
using CBMSIT.Mapping;

namespace CBMSIT.ProjectCreation.Writers
{
    public class RunTableWriter : AbstractWriter
    {
        public RunTableWriter(AbstractWriter parent) :
            base(parent)
        {
        }

        public void WriteRunTables()
        {
            Status.AppendStatus( GeneratingRunTablesStatusString );
            // The run takes the next ID after the largest existing RunID, kept in the lookups so
            // both rows below share it.
            projectCreationLookups.RunID = ProjectDataset.GetMaxValue("RunID", ZENREMEXProjectTables.tblRunTable) + 1;

            DataRow newRunTableRow = ProjectDataset[ZENREMEXProjectTables.tblRunTable].NewRow();
            newRunTableRow["RunID"] = projectCreationLookups.RunID;
            // Name and description get the same text, formatted from tblRunTableName with the
            // project name and run ID.
            newRunTableRow["Name"] = String.Format(tblRunTableName, ProjectName, projectCreationLookups.RunID);
            newRunTableRow["Description"] = String.Format(tblRunTableName, ProjectName, projectCreationLookups.RunID);
            newRunTableRow["RunDisturbanceScenarioID"] = projectCreationLookups.RunDisturbanceScenarioID;
            newRunTableRow["RunGrowthScenarioID"] = projectCreationLookups.RunGrowthScenarioID;
            newRunTableRow["RunClimateScenarioID"] = projectCreationLookups.RunClimateScenarioID;
            newRunTableRow["RunBiomassConversionScenarioID"] = projectCreationLookups.RunBiomassConversionScenarioID;
            newRunTableRow["RunBiomassTurnoverScenarioID"] = projectCreationLookups.RunBiomassTurnoverScenarioID;
            newRunTableRow["RunDOMTurnoverScenarioID"] = projectCreationLookups.RunDOMTurnoverScenarioID;
            newRunTableRow["RunDMScenarioID"] = projectCreationLookups.RunDMScenarioID;
            newRunTableRow["RunGrowthMultiplierScenarioID"] = projectCreationLookups.RunGrowthMultiplierScenarioID;
            newRunTableRow["RunDisturbanceMultiplierScenarioID"] = projectCreationLookups.RunDisturbanceMultiplierScenarioID;

            ProjectDataset[ZENREMEXProjectTables.tblRunTable].Rows.Add(newRunTableRow);

            // Run length is the last year any event still acts in: its year plus the
            // MultiYearCount of the default disturbance type the user's type maps to. For example,
            // an event in year 10 of a type with MultiYearCount 2 gives 12; with no events the
            // length stays 0.
            int maxRunLength = 0;
            foreach (DisturbanceEvent dist in userdata.DisturbanceEvents) {
                String defaultDistTypeName = projectCreationLookups.UserDistTypeIDToDefaultDistTypeNameLookup[dist.DisturbanceType];
                DataRow defaultDistTypeRow = defaultRowMapping.DefaultDisturbanceTypeRowsByName[defaultDistTypeName];
                int distYear = dist.DisturbanceYear + Convert.ToInt32(defaultDistTypeRow["MultiYearCount"]);
                if(distYear > maxRunLength) {
                    maxRunLength = distYear;
                }
            }

            DataRow newRunTableDetailsRow = ProjectDataset[ZENREMEXProjectTables.tblRunTableDetails].NewRow();
            newRunTableDetailsRow["RunID"] = projectCreationLookups.RunID;
            newRunTableDetailsRow["RunLength"] = maxRunLength;
            // All merging and small-area options are written switched off or zero.
            newRunTableDetailsRow["SVOMerging"] = false;
            newRunTableDetailsRow["BiasedSVOMerging"] = false;
            newRunTableDetailsRow["PreDistInsertion"] = false;
            newRunTableDetailsRow["NegativeDiffMerging"] = false;
            newRunTableDetailsRow["MaxNumMergeCandidates"] = 0;
            newRunTableDetailsRow["DeleteZeroAreaSVOs"] = false;
            newRunTableDetailsRow["ZeroAreaSVOOption"] = 0;
            newRunTableDetailsRow["SmallAreaSVOCriteria"] = 0;
            newRunTableDetailsRow["SVOMergingAttributeAssumptionID"] = 0;
            newRunTableDetailsRow["SVOMergingToleranceAssumptionID"] = 0;

            ProjectDataset[ZENREMEXProjectTables.tblRunTableDetails].Rows.Add(newRunTableDetailsRow);
        }
    }
}
