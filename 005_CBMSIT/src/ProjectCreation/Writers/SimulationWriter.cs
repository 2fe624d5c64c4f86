using System;
using System.Data;
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
    public class SimulationWriter :AbstractWriter
    {
        public SimulationWriter(AbstractWriter project) : base(project) {}

        public void WriteSimulation()
        {
            Status.AppendStatus(GeneratingSimulationStatusString);

            // The ID is one above the table's current maximum; for example, a maximum of 3 gives
            // 4.
            int SimulationID = ProjectDataset.GetMaxValue("SimulationID", ZENREMEXProjectTables.tblSimulation) + 1;
            System.Data.DataRow row = ProjectDataset[ZENREMEXProjectTables.tblSimulation].NewRow();
            row["SimulationID"] = SimulationID;
            row["Name"] = string.Format(tblSimulationName, ProjectName, SimulationID);
            row["Description"] =  DateTime.Now;
            row["StandInitID"] = projectCreationLookups.StandInitID;
            row["RunID"] = projectCreationLookups.RunID;
            row["ResultsDBName"] = "";
            row["ResultsDBPath"] = "";
            row["RulesVersionID"] = 4;
            row["NumberOfYearsInTimestep"] = 1;
            ProjectDataset[ZENREMEXProjectTables.tblSimulation].Rows.Add(row);
        }
    }

}
