/*
 * Creates the scenario rows a project run refers to and stores each chosen scenario ID in
 * projectCreationLookups. WriteScenarios adds a fresh row to each of thirteen scenario tables.
 * AppendScenarios adds fresh rows only for the disturbance, growth, growth multiplier, historic
 * growth curve and historic disturbance type scenarios, and reuses the highest existing ID for the
 * rest. Every new row goes through WriteScenarioRow, which picks the next ID after the table's
 * current maximum and labels the row with the formatted project text followed by that ID.
 */
namespace CBMSIT.ProjectCreation.Writers
{
    using System;
    using System.Data;

    using Controllers;
    using UserData;

    public class ScenarioTableWriter : AbstractWriter
    {
        public ScenarioTableWriter(AbstractWriter Parent) : base(Parent) { }

        /// <summary>
        /// Each call formats a label template with the project name and passes the current time as
        /// text for the row's third column. DateTime.Now is read separately for each table, so the
        /// times can differ slightly between rows.
        /// </summary>
        public void WriteScenarios()
        {
            this.Status.AppendStatus(this.GeneratingScenariosStatusString);

            //create the various scenarios whether they be options or not, if they aren't optioned we'll just use the default
            this.projectCreationLookups.RunBiomassConversionScenarioID = this.WriteScenarioRow(
                "RunBiomassConversionScenarioID",
                ZENREMEXProjectTables.tblRunBiomassConversionScenario,
                string.Format(RunBiomassConversionScenario, this.ProjectName),
                DateTime.Now.ToString());

            // Each call reads the maximum of its own table only, so reordering these calls changes
            // none of the resulting IDs.
            this.projectCreationLookups.RunBiomassTurnoverScenarioID = this.WriteScenarioRow(
                "RunBiomassTurnoverScenarioID",
                ZENREMEXProjectTables.tblRunBiomassTurnoverScenario,
                string.Format(RunBiomassTurnoverAssumption, this.ProjectName),
                DateTime.Now.ToString());

            this.projectCreationLookups.RunClimateScenarioID = this.WriteScenarioRow(
                "RunClimateScenarioID",
                ZENREMEXProjectTables.tblRunClimateScenario,
                string.Format(RunClimateScenario, this.ProjectName),
                DateTime.Now.ToString());

            //disturbance scenario
            this.projectCreationLookups.RunDisturbanceScenarioID = this.WriteScenarioRow(
                "RunDisturbanceScenarioID",
                ZENREMEXProjectTables.tblRunDisturbanceScenario,
                string.Format(RunDisturbanceScenario, this.ProjectName),
                DateTime.Now.ToString());                     

            this.projectCreationLookups.RunDMScenarioID = this.WriteScenarioRow(
                "RunDMScenarioID",
                ZENREMEXProjectTables.tblRunDMScenario,
                string.Format(RunDMScenario, this.ProjectName),
                DateTime.Now.ToString());

            this.projectCreationLookups.RunDOMTurnoverScenarioID = this.WriteScenarioRow(
                "RunDOMTurnoverScenarioID",
                ZENREMEXProjectTables.tblRunDOMTurnoverScenario,
                string.Format(RunDOMTurnoverAssumption, this.ProjectName),
                DateTime.Now.ToString());

            this.projectCreationLookups.RunEligibilityRuleScenarioID = this.WriteScenarioRow(
                "RunEligibilityRuleScenarioID",
                ZENREMEXProjectTables.tblRunEligibilityRuleScenario,
                string.Format(RunEligibilityRuleScenario, this.ProjectName),
                DateTime.Now.ToString());

            //growth scenario                                       
            this.projectCreationLookups.RunGrowthScenarioID = this.WriteScenarioRow(
                "RunGrowthScenarioID",
                ZENREMEXProjectTables.tblRunGrowthScenario,
                string.Format(RunGrowthScenario, this.ProjectName),
                DateTime.Now.ToString());

            //growth multiplier scenario
            this.projectCreationLookups.RunGrowthMultiplierScenarioID = this.WriteScenarioRow(
                "RunGrowthMultiplierScenarioID",
                ZENREMEXProjectTables.tblRunGrowthMultScenario,
                string.Format(RunGrowthMultiplierScenario, this.ProjectName),
                DateTime.Now.ToString());            

            // The ID column name passed here must match the table's actual column, since both
            // GetMaxValue and the row assignment in WriteScenarioRow look it up by that name.
            this.projectCreationLookups.RunDisturbanceMultiplierScenarioID = this.WriteScenarioRow(
                "RunDisturbanceMultiplierScenarioID",
                ZENREMEXProjectTables.tblRunDistMultScenario,
                string.Format(RunDisturbanceMultiplierScenario, this.ProjectName),
                DateTime.Now.ToString());

            //we need a new Non-Forest scenario row
            this.projectCreationLookups.StandInitNonForestAssumptionID = this.WriteScenarioRow(
                "StandInitNonForestAssumptionID",
                ZENREMEXProjectTables.tblStandInitNonForestScenario,
                string.Format(NonForestDomScenario, this.ProjectName),
                DateTime.Now.ToString());

            //historic growth curves
            this.projectCreationLookups.StandInitGCAssumptionID = this.WriteScenarioRow(
                "StandInitGCAssumptionID",
                ZENREMEXProjectTables.tblStandInitHistoricGCScenario,
                string.Format(HistoricGrowthCurvesScenario, this.ProjectName),
                DateTime.Now.ToString());

            //historic disturbance types
            this.projectCreationLookups.StandInitDistAssumptionID = this.WriteScenarioRow(
                "StandInitDistAssumptionID",
                ZENREMEXProjectTables.tblStandInitDistScenario,
                string.Format(HistoricDistTypeScenario, this.ProjectName),
                DateTime.Now.ToString());
        }

        /// <summary>
        /// Appends no status line, unlike WriteScenarios.
        /// </summary>
        public void AppendScenarios()
        {
            //create the various scenarios whether they be options or not, if they aren't optioned we'll just use the default
            this.projectCreationLookups.RunDisturbanceScenarioID = this.WriteScenarioRow(
                "RunDisturbanceScenarioID",
                ZENREMEXProjectTables.tblRunDisturbanceScenario,
                string.Format(RunDisturbanceScenario, this.ProjectName),
                DateTime.Now.ToString());
                                               
            this.projectCreationLookups.RunGrowthScenarioID = this.WriteScenarioRow(
                "RunGrowthScenarioID",
                ZENREMEXProjectTables.tblRunGrowthScenario,
                string.Format(RunGrowthScenario, this.ProjectName),
                DateTime.Now.ToString());

            this.projectCreationLookups.RunGrowthMultiplierScenarioID = this.WriteScenarioRow(
                "RunGrowthMultiplierScenarioID",
                ZENREMEXProjectTables.tblRunGrowthMultScenario,
                string.Format(RunGrowthMultiplierScenario, this.ProjectName),
                DateTime.Now.ToString());

            
            //since we didn't overwrite, get the IDs of all of our scenarios so we can assign them



            this.projectCreationLookups.RunBiomassConversionScenarioID = this.ProjectDataset.GetMaxValue(
                "RunBiomassConversionScenarioID",
                ZENREMEXProjectTables.tblRunBiomassConversionScenario);

            // Reused scenarios take the highest existing ID in their table. An empty table makes
            // GetMaxValue return 0, so the lookup then holds 0.
            this.projectCreationLookups.RunBiomassTurnoverScenarioID = this.ProjectDataset.GetMaxValue(
                "RunBiomassTurnoverScenarioID",
                ZENREMEXProjectTables.tblRunBiomassTurnoverScenario);

            this.projectCreationLookups.RunClimateScenarioID = this.ProjectDataset.GetMaxValue(
                "RunClimateScenarioID",
                ZENREMEXProjectTables.tblRunClimateScenario);

            this.projectCreationLookups.RunDMScenarioID = this.ProjectDataset.GetMaxValue(
                "RunDMScenarioID",
                ZENREMEXProjectTables.tblRunDMScenario);

            this.projectCreationLookups.RunDOMTurnoverScenarioID = this.ProjectDataset.GetMaxValue(
                "RunDOMTurnoverScenarioID",
                ZENREMEXProjectTables.tblRunDOMTurnoverScenario);

            this.projectCreationLookups.RunEligibilityRuleScenarioID = this.ProjectDataset.GetMaxValue(
                "RunEligibilityRuleScenarioID",
                ZENREMEXProjectTables.tblRunEligibilityRuleScenario);

            // StandInitID is only read here, from tblStandInitialization. WriteScenarios never
            // sets it, so on that path the field keeps whatever value projectCreationLookups
            // already held.
            this.projectCreationLookups.StandInitID = this.ProjectDataset.GetMaxValue(
                "StandInitID",
                ZENREMEXProjectTables.tblStandInitialization);
                                                          
            this.projectCreationLookups.RunDisturbanceMultiplierScenarioID = this.ProjectDataset.GetMaxValue(
                "RunDisturbanceMultiplierScenarioID",
                ZENREMEXProjectTables.tblRunDistMultScenario);

            // The non-forest assumption is reused here, while the two historic scenarios below get
            // new rows just as in WriteScenarios.
            this.projectCreationLookups.StandInitNonForestAssumptionID = this.ProjectDataset.GetMaxValue(
                "StandInitNonForestAssumptionID",
                ZENREMEXProjectTables.tblStandInitNonForestScenario);

            //historic growth curves
            this.projectCreationLookups.StandInitGCAssumptionID = this.WriteScenarioRow(
                "StandInitGCAssumptionID",
                ZENREMEXProjectTables.tblStandInitHistoricGCScenario,
                string.Format(HistoricGrowthCurvesScenario, this.ProjectName),
                DateTime.Now.ToString());

            //historic disturbance types
            this.projectCreationLookups.StandInitDistAssumptionID = this.WriteScenarioRow(
                "StandInitDistAssumptionID",
                ZENREMEXProjectTables.tblStandInitDistScenario,
                string.Format(HistoricDistTypeScenario, this.ProjectName),
                DateTime.Now.ToString());
        }
        
        /// <summary>
        /// Returns the new ID. If a table's highest ID is 3, the row gets ID 4, column 1 gets
        /// OtherParameters[0] followed by " 4", and each further parameter fills the next column by
        /// position, so the timestamp both callers pass lands in column 2. An empty table gives ID
        /// 1. The ID column is set by name but the rest by ordinal, so the label must sit at index
        /// 1 with the extra values right after it, and at least one parameter must be passed.
        /// </summary>
        private int WriteScenarioRow(string IDName, ZENREMEXProjectTables Table, params object[] OtherParameters)
        {
            int maxScenarioID = this.ProjectDataset.GetMaxValue(IDName, Table) + 1;

            DataRow newScenarioRow = this.ProjectDataset[Table].NewRow();
            newScenarioRow[IDName] = maxScenarioID;
            newScenarioRow[1] = OtherParameters[0] + " " + maxScenarioID;

            for (int x = 1; x < OtherParameters.Length; x++)
            {
                newScenarioRow[x + 1] = OtherParameters[x];
            }

            // Rows.Add enforces the DataTable's constraints, so a duplicate primary key throws
            // here and no ID is returned.
            this.ProjectDataset[Table].Rows.Add(newScenarioRow);

            return maxScenarioID;
        }
    }
}
