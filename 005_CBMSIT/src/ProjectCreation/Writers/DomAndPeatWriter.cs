/*
 * Copies every default dead organic matter parameter row and every default peat row into the
 * project, tagging each copy with the run's DOM turnover scenario ID. Soil pool IDs and rate
 * values are carried over unchanged, so each project table gets one row per row of its default
 * table.
 */
using CBMSIT.UserData;
using System.Data;

using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
    public class DomAndPeatWriter : AbstractWriter
    {
        public DomAndPeatWriter(AbstractWriter parent) : base(parent) { }

        public void WriteDOMAndPeatParameters()
        {
            //
            // Write tblDOMParameters and tblPeat
            //

            Status.AppendStatus(GeneratingDomAndPeatParametersStatusString);

            DataRow newRow;

            // No filtering is applied here, and an empty default table simply produces no rows.
            foreach (DataRow row in lookup.tblDOMParametersDefault.Rows)
            {
                newRow = ProjectDataset[ZENREMEXProjectTables.tblDOMParameters].NewRow();
                newRow["SoilPoolID"] = row["SoilPoolID"];
                newRow["RunDOMTurnoverScenarioID"] = projectCreationLookups.RunDOMTurnoverScenarioID;
                newRow["OrganicMatterDecayRate"] = row["OrganicMatterDecayRate"];
                newRow["ReferenceTemp"] = row["ReferenceTemp"];
                newRow["Q10"] = row["Q10"];
                newRow["MaxDecayRate_soft"] = row["MaxDecayRate_soft"];
                newRow["MaxDecayRate_hard"] = row["MaxDecayRate_hard"];
                newRow["PropToAtmosphere"] = row["PropToAtmosphere"];
                ProjectDataset[ZENREMEXProjectTables.tblDOMParameters].Rows.Add(newRow);
            }

            foreach (DataRow row in lookup.tblPeatDefault.Rows)
            {
                newRow = ProjectDataset[ZENREMEXProjectTables.tblPeat].NewRow();
                newRow["SoilPoolID"] = row["SoilPoolID"];
                // Peat rows carry the same scenario ID as the DOM rows above, which keeps both
                // tables under one turnover scenario.
                newRow["RunDOMTurnoverScenarioID"] = projectCreationLookups.RunDOMTurnoverScenarioID;
                newRow["AnnualCarbonAddition"] = row["AnnualCarbonAddition"];
                newRow["AnnualCarbonLossRate"] = row["AnnualCarbonLossRate"];
                ProjectDataset[ZENREMEXProjectTables.tblPeat].Rows.Add(newRow);
            }
        }
    }
}
