/*
 * Maps each value of the user's species classifier, through its description, to a default species
 * type. It records the project species type ID under the value's name in
 * SpeciesTypeIDByClassifierName. WriteSpeciesTypes fills a new project: each forest value gets a
 * new row copied from its default, and values that map to a non-forest type get ID 1 with no row
 * written. AppendSpeciesTypes adds to an existing project and reuses any row that already carries
 * the same default species type ID.
 */
using System;
using System.Linq;
using CBMSIT.Mapping;
using CBMSIT.UserData;
using System.Data;
using StringUtilities = Global.StringUtilities;
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
    /// <summary>
    /// Writes all of the species types used in the project to the tblSpeciesType table
    /// </summary>
    public class SpeciesTypeWriter : AbstractWriter
    {
        /// <summary>
        /// Create a species type writer from a parent writer instance
        /// </summary>
        /// <param name="parent">The parent writer</param>
        public SpeciesTypeWriter(AbstractWriter parent) : base(parent) { }

        /// <summary>
        /// Write the species types and update lookup mappings
        /// </summary>
        public void WriteSpeciesTypes()
        {
            Status.AppendStatus(GeneratingSpeciesTypesStatusString);
            // IDs continue after the highest existing SpeciesTypeID.
            int CurrentID = ProjectDataset.GetMaxValue("SpeciesTypeID",ZENREMEXProjectTables.tblSpeciesType) + 1;
            string DefaultSpeciesTypeName;
            foreach (ClassifierValue cv in userdata.Classifiers[mapping.SpeciesOptions.SpeciesClassifier.Index].ClassifierValues)
            {
                // The mapping is keyed by the value's description, while the lookup filled below
                // is keyed by its name.
                DefaultSpeciesTypeName = mapping.SpeciesOptions.SpeciesTypeMappings[cv.Description];
                // Non-forest names are checked first. Any other name must exist in the default
                // species type rows, or the lookup fails.
                if (defaultRowMapping.DefaultNonForestTypeRowsByName.ContainsKey(DefaultSpeciesTypeName)){
                    //User maps to a non forest result
                    projectCreationLookups.SpeciesTypeIDByClassifierName.Add(cv.Name, 1);
                }
                else
                {
                    
                    DataRow DefaultRow = defaultRowMapping.DefaultSpeciesTypeRowsByName[DefaultSpeciesTypeName];
                    DataRow NewRow = ProjectDataset[ZENREMEXProjectTables.tblSpeciesType].NewRow();
                    NewRow["SpeciesTypeID"] = CurrentID;
                    NewRow["SpeciesTypeName"] = DefaultRow["SpeciesTypeName"];
                    NewRow["ForestTypeID"] = DefaultRow["ForestTypeID"];
                    NewRow["CanFI_Code"] = DefaultRow["CanFI_Code"];
                    NewRow["DefaultSpeciesTypeID"] = DefaultRow["SpeciesTypeID"];
                    NewRow["GenusID"] = DefaultRow["GenusID"];
                    ProjectDataset[ZENREMEXProjectTables.tblSpeciesType].Rows.Add(NewRow);
                    // Two classifier values that map to the same default type each get their own
                    // row here, for example IDs 3 and 4 both copied from one default.
                    projectCreationLookups.SpeciesTypeIDByClassifierName.Add(cv.Name, CurrentID);
                    CurrentID++;
                }
                
            }
        }
        /// <summary>
        /// Append SpeciesTypes needed for the project
        /// </summary>
        public void AppendSpeciesTypes()
        {
            Status.AppendStatus(GeneratingSpeciesTypesStatusString);
            int CurrentID = ProjectDataset.GetMaxValue("SpeciesTypeID", ZENREMEXProjectTables.tblSpeciesType) + 1;
            string DefaultSpeciesTypeName;
            foreach (ClassifierValue cv in userdata.Classifiers[mapping.SpeciesOptions.SpeciesClassifier.Index].ClassifierValues)
            {
                DefaultSpeciesTypeName = mapping.SpeciesOptions.SpeciesTypeMappings[cv.Description];
                // Unlike WriteSpeciesTypes, non-forest values are redirected to the
                // NonForestSpeciesType default so that they get a real row.
                if (defaultRowMapping.DefaultNonForestTypeRowsByName.ContainsKey(DefaultSpeciesTypeName))
                {
                    //User maps to a non forest result, so use NonForestSpeciesType instead
                    DefaultSpeciesTypeName = NonForestSpeciesType;
                }
                {

                    DataRow DefaultRow = defaultRowMapping.DefaultSpeciesTypeRowsByName[DefaultSpeciesTypeName];
                    // The search also sees rows added earlier in this loop. A second value that
                    // maps to the same default therefore reuses the row just created instead of
                    // adding another.
                    DataRow[] cur = ProjectDataset[ZENREMEXProjectTables.tblSpeciesType].Select("DefaultSpeciesTypeID = " + DefaultRow["SpeciesTypeID"]);
                    if (cur.Length == 0)
                    {
                        DataRow NewRow = ProjectDataset[ZENREMEXProjectTables.tblSpeciesType].NewRow();
                        NewRow["SpeciesTypeID"] = CurrentID;
                        NewRow["SpeciesTypeName"] = DefaultRow["SpeciesTypeName"];
                        NewRow["ForestTypeID"] = DefaultRow["ForestTypeID"];
                        NewRow["CanFI_Code"] = DefaultRow["CanFI_Code"];
                        NewRow["DefaultSpeciesTypeID"] = DefaultRow["SpeciesTypeID"];
                        NewRow["GenusID"] = DefaultRow["GenusID"];
                        ProjectDataset[ZENREMEXProjectTables.tblSpeciesType].Rows.Add(NewRow);
                        projectCreationLookups.SpeciesTypeIDByClassifierName.Add(cv.Name, CurrentID);
                        CurrentID++;
                    }
                    else
                    {
                        // When several rows share the default ID, the first one found is used.
                        projectCreationLookups.SpeciesTypeIDByClassifierName.Add(cv.Name, Convert.ToInt32(cur[0]["SpeciesTypeID"]));
                    }
                }

            }
        }
    }
}
