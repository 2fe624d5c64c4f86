/*
 * Adds the user's disturbance types to the project's tblDisturbanceType table and fills the
 * lookups that later steps use to translate user IDs and names. For each user type, the mapping
 * options give a default type name, and that name selects a default row, which supplies the flags
 * copied into the project row. AppendDisturbanceTypes reuses a project row that already points at
 * the same default type and only creates a row when none exists. WriteDisturbanceTypes always
 * creates one row per user type, then makes sure a row pointing at default type 1 exists and
 * records its ID as the wildfire type. Both methods number new rows from the current maximum
 * DistTypeID plus one.
 */
using System;
using System.Linq;
using System.Data;
using CBMSIT.Controllers;
using CBMSIT.UserData;

namespace CBMSIT.ProjectCreation.Writers
{
    public class DisturbanceTypeWriter : AbstractWriter
    {
        /// <summary>
        /// Only forwards the parent writer to the AbstractWriter base. The dataset, user data,
        /// mapping, default rows, lookups and status members used below are inherited.
        /// </summary>
        public DisturbanceTypeWriter(AbstractWriter parent)
            : base(parent)
        {
        }

        /// <summary>
        /// Merges user types into a project that may already hold disturbance rows, so several user
        /// types can share one project row when they map to the same default type.
        /// </summary>
        public void AppendDisturbanceTypes()
        {
            // The counter advances once per user type, including when the type is merged. For
            // example, with a current maximum of 10, a first type that merges and a second that is
            // new gives the new row ID 12.
            int CurrentDistTypeID = ProjectDataset.GetMaxValue("DistTypeID", ZENREMEXProjectTables.tblDisturbanceType) + 1;
            foreach (DisturbanceType disturbanceType in userdata.DisturbanceTypes)
            {
                String DefaultDistTypeName = mapping.DisturbanceTypeOptions.Mapping[disturbanceType.Name];
                DataRow DefaultDisturbanceTypeRow = defaultRowMapping.DefaultDisturbanceTypeRowsByName[DefaultDistTypeName];
                
                int DefaultDistTypeID = Convert.ToInt32(DefaultDisturbanceTypeRow["DistTypeID"]);
                // DataTable.Select filter expression that finds every project row already pointing
                // at this default type ID.
                DataRow[] ExistingDistTypes = ProjectDataset[ZENREMEXProjectTables.tblDisturbanceType].
                    Select("DefaultDistTypeID = " + DefaultDistTypeID);
                if (ExistingDistTypes.Length > 0)
                {
                    //merge with existing rows.
                    //there may be multiple user defined disturbance types mapped to 
                    //a single standard (default) disturbance type.
                    //in this case we join all of these user layer disturbance types (with different IDs)
                    //to a single default disturbance type without creating a new one.
                    //we create a list of mappings for user layer id to default layer id
                    //to use when processing disturbance events for the project database
                    int CurrentDistTypeId = Convert.ToInt32(ExistingDistTypes[0]["DistTypeID"]);
                    // A merged user type is tied to the first matching row's DistTypeID. This
                    // lookup is keyed by the user type's ID, not by its name.
                    projectCreationLookups.UserDistTypeIDToDefaultDistTypeNameLookup.Add(disturbanceType.ID, DefaultDisturbanceTypeRow["DistTypeName"].ToString());
                    projectCreationLookups.UserDistTypeNameToDistTypeIDLookup.Add(disturbanceType.ID, CurrentDistTypeId);
                    foreach (DataRow row in ExistingDistTypes)
                    {
                        int disturbanceTypeID = Convert.ToInt32(row["DistTypeID"]);
                        // The guard stops the same existing row from being added twice when
                        // several user types map to one default type.
                        if (!projectCreationLookups.UserDistTypeIDtoDefaultDistTypeIDLookup.ContainsKey(disturbanceTypeID))
                        {
                            projectCreationLookups.UserDistTypeIDtoDefaultDistTypeIDLookup.Add(
                                disturbanceTypeID, Convert.ToInt32(DefaultDisturbanceTypeRow["DistTypeID"]));
                        }
                    }                    
                }
                else
                {
                    // No existing row points at this default type, so a new row is built. The
                    // user's Name and Description are used for the row's text, and the
                    // stand-replacing and multi-year settings are copied from the default row.
                    DataRow currentRow = ProjectDataset[ZENREMEXProjectTables.tblDisturbanceType].NewRow();
                    currentRow["DistTypeID"] = CurrentDistTypeID;
                    currentRow["DistTypeName"] = disturbanceType.Name;
                    currentRow["OnOffSwitch"] = true;
                    currentRow["Description"] = disturbanceType.Description;
                    currentRow["DefaultDistTypeID"] = DefaultDistTypeID;
                    currentRow["IsStandReplacing"] = DefaultDisturbanceTypeRow["IsStandReplacing"];
                    currentRow["IsMultiYear"] = DefaultDisturbanceTypeRow["IsMultiYear"];
                    currentRow["MultiYearCount"] = DefaultDisturbanceTypeRow["MultiYearCount"];
                    currentRow["IsMonteCarlo"] = false;
                    ProjectDataset[ZENREMEXProjectTables.tblDisturbanceType].Rows.Add(currentRow);
                    projectCreationLookups.UserDistTypeIDToDefaultDistTypeNameLookup.Add(
                        disturbanceType.ID, DefaultDisturbanceTypeRow["DistTypeName"].ToString());
                    projectCreationLookups.UserDistTypeNameToDistTypeIDLookup.Add(
                        disturbanceType.ID, CurrentDistTypeID);   
                    projectCreationLookups.UserDistTypeIDtoDefaultDistTypeIDLookup.Add(
                        CurrentDistTypeID, Convert.ToInt32(DefaultDisturbanceTypeRow["DistTypeID"]));
                }
                CurrentDistTypeID++;
            }
        }


        /// <summary>
        /// Writes one new row per user type, whatever rows already exist. Unlike
        /// AppendDisturbanceTypes, the row's DistTypeName holds the user type's ID and its
        /// Description holds the user type's Name.
        /// </summary>
        public void WriteDisturbanceTypes()
        {
            Status.AppendStatus(GeneratingDisturbanceTypesStatusString);
            bool DefaultWildfirePresent = false;
            int CurrentDistTypeID = ProjectDataset.GetMaxValue("DistTypeID", ZENREMEXProjectTables.tblDisturbanceType) + 1;
            foreach (DisturbanceType disturbanceType in userdata.DisturbanceTypes)
            {
                string DefaultDistTypeName = mapping.DisturbanceTypeOptions.Mapping[disturbanceType.Name];
                DataRow DefaultDisturbanceTypeRow = defaultRowMapping.DefaultDisturbanceTypeRowsByName[DefaultDistTypeName];                
                DataRow currentRow = ProjectDataset[ZENREMEXProjectTables.tblDisturbanceType].NewRow();
                currentRow["DistTypeID"] = CurrentDistTypeID;
                currentRow["DistTypeName"] = disturbanceType.ID;
                currentRow["OnOffSwitch"] = true;
                currentRow["Description"] = disturbanceType.Name;
                currentRow["DefaultDistTypeID"] = DefaultDisturbanceTypeRow["DistTypeID"]; 
                projectCreationLookups.UserDistTypeIDToDefaultDistTypeNameLookup.Add(
                    disturbanceType.ID, DefaultDisturbanceTypeRow["DistTypeName"].ToString());
                projectCreationLookups.UserDistTypeNameToDistTypeIDLookup.Add(
                    disturbanceType.ID, CurrentDistTypeID);
                // A default DistTypeID of 1 marks wildfire. If several user types map to it,
                // WildFireDisturbanceTypeID ends up holding the last of their IDs.
                if (Convert.ToInt32(DefaultDisturbanceTypeRow["DistTypeID"]) == 1)
                {
                    projectCreationLookups.WildFireDisturbanceTypeID = CurrentDistTypeID;
                    DefaultWildfirePresent = true;
                }         
                currentRow["IsStandReplacing"] = DefaultDisturbanceTypeRow["IsStandReplacing"];
                currentRow["IsMultiYear"] = DefaultDisturbanceTypeRow["IsMultiYear"];
                currentRow["MultiYearCount"] = DefaultDisturbanceTypeRow["MultiYearCount"];
                currentRow["IsMonteCarlo"] = false;
                ProjectDataset[ZENREMEXProjectTables.tblDisturbanceType].Rows.Add(currentRow);
                projectCreationLookups.UserDistTypeIDtoDefaultDistTypeIDLookup.Add(
                    CurrentDistTypeID,Convert.ToInt32(DefaultDisturbanceTypeRow["DistTypeID"]));
                // For example, with an empty table and three user types, none of them wildfire,
                // the user rows get IDs 1 to 3 and the added wildfire row below gets 4.
                CurrentDistTypeID++;
            }
            //Check if DefaultDistTypeID = 1 (Default Wildfire) exists. If Default Wildfire does not exist, add it.
            if (!DefaultWildfirePresent)
            {   
                //Create new Default Wildfire
                DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblDisturbanceType].NewRow();
                // The fallback row takes the next free ID and becomes the recorded wildfire type.
                // Its flags are fixed here rather than read from a default row.
                newRow["DistTypeID"] = CurrentDistTypeID;
                projectCreationLookups.WildFireDisturbanceTypeID = CurrentDistTypeID; 
                newRow["DistTypeName"] = WildFireDistTypeName;
                newRow["OnOffSwitch"] = true;
                newRow["Description"] = WildFireDistTypeDescription;
                newRow["DefaultDistTypeID"] = 1;
                newRow["IsStandReplacing"] = true;
                newRow["IsMultiYear"] = false;
                newRow["MultiYearCount"] = 0; 
                newRow["IsMonteCarlo"] = false;
                // Registers the fallback row as pointing at default type 1, the same way the user
                // rows are registered above.
                projectCreationLookups.UserDistTypeIDtoDefaultDistTypeIDLookup.Add(CurrentDistTypeID, 1);
                ProjectDataset[ZENREMEXProjectTables.tblDisturbanceType].Rows.Add(newRow);
            }
        }

    }
}
