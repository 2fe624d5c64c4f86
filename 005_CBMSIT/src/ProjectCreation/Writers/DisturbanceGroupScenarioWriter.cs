/*
 * Writes one disturbance group scenario for each distinct pairing of SPU group and disturbance
 * type found among the user's disturbance events. The SpatialUnitWriter passed in turns each
 * event's classifier values into an SPU group. The event's type name is turned into a project
 * disturbance type ID, and the pair forms the key. New rows get consecutive IDs above the table's
 * current maximum and are registered in the lookups under that key.
 */
using CBMSIT.UserData;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;

using CBMSIT.Controllers;


namespace CBMSIT.ProjectCreation.Writers
{
    public class DisturbanceGroupScenarioWriter : AbstractWriter
    {
        #region See parent class
        private SpatialUnitWriter SPUWriter;

        public DisturbanceGroupScenarioWriter(AbstractWriter parent, SpatialUnitWriter SPUWriter) : base( parent ) 
        {
            this.SPUWriter = SPUWriter;
        }
        #endregion

        #region Interface methods
        public void WriteDisturbanceGroupScenarios()
        {
            //
            // Write tblDisturbanceGroupScenario
            //

            Status.AppendStatus(GeneratingDisturbanceGroupScenarioStatusString);

            // Keys already written in this call; repeated events for the same group and type add
            // no further rows.
            HashSet<string> Keys = new HashSet<string>();

            int ID = ProjectDataset.GetMaxValue("DisturbanceGroupScenarioID", ZENREMEXProjectTables.tblDisturbanceGroupScenario) + 1;

            foreach (DisturbanceEvent de in userdata.DisturbanceEvents)
            {
                int SPUGroupID = SPUWriter.GetSPUGroupID( de.ClassifierValues);
                int DistTypeID = projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[de.DisturbanceType];
                string key = projectCreationLookups.GetSPUGroupDistTypeKey(SPUGroupID, DistTypeID);
                // This is the transition-rule scenario ID for the pair, written to the
                // SPUGroupTRScenarioID column, not the new row's own ID.
                int DisturbanceGroupScenarioID = projectCreationLookups.SPUGroupTRScenarioIDbySPUGroupAndDistTypeID[key];

                if (Keys.Contains(key) == false)
                {
                    Keys.Add(key);

                    DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblDisturbanceGroupScenario].NewRow();
                    newRow["DisturbanceGroupScenarioID"] = ID;
                    newRow["Name"] = string.Format(tblDisturbanceGroupScenarioRowName, de.DisturbanceType, SPUGroupID);
                    newRow["Description"] = string.Format(tblDisturbanceGroupScenarioRowDescription, de.DisturbanceType, SPUGroupID);
                    newRow["TimeStepSize"] = 1;
                    newRow["SPUGroupID"] = SPUGroupID;
                    newRow["DistTypeID"] = DistTypeID;
                    newRow["SPUGroupTRScenarioID"] = DisturbanceGroupScenarioID;
                    // Fixed values: one-year time steps, start years 1990 and 2003, and no Monte
                    // Carlo.
                    newRow["SimulationStartYear"] = 1990;
                    newRow["DisturbanceGenerationStartYear"] = 2003;
                    newRow["IsMonteCarlo"] = false;

                    projectCreationLookups.AddedDisturbanceGroupScenarioRows.Add(newRow);
                    projectCreationLookups.DisturbanceGroupScenarioBySPUGroupAndDistTypeID.Add(key, ID);

                    ProjectDataset[ZENREMEXProjectTables.tblDisturbanceGroupScenario].Rows.Add(newRow);

                    // The ID only advances when a row is added, so IDs stay consecutive, e.g. a
                    // current maximum of 4 gives 5, 6 and 7 for three distinct keys.
                    ID++;
                }

                // Checked for every event, repeated keys included: CanFire data is allowed only
                // when the user type maps to default disturbance type 1.
                if( de.CanFire != null )
                {
                    if (projectCreationLookups.UserDistTypeIDtoDefaultDistTypeIDLookup[DistTypeID] != 1)
					{
                        throw new ProjectCreationException("Canfire parameters can only be used with Fire disturbance events (default dist type id = 1)");
					}
                   
                }
            }
        }        
        #endregion
    }
}
