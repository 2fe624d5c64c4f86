/*
 * Copies disturbance matrices into the project. For every default SPU ID and every user
 * disturbance type, the user type name is mapped to a default database name, that name yields a
 * DistTypeID, and lookup.GetDMIDs returns the matrix IDs for the pair. The collected IDs are then
 * written as tblDM rows, each followed by copies of its tblDMValuesLookup rows.
 * WriteDisturbanceMatrices collects every ID it finds, while AppendDisturbanceMatrices skips IDs
 * already present in the project's tblDM. Both need projectCreationLookups.DefaultSPUIDs to be
 * filled and a mapping entry for every user disturbance type name.
 */
namespace CBMSIT.ProjectCreation.Writers
{
    using System.Data;

    using Controllers;

    using Interfaces;



    using Mapping;
    using UserData;

    public class DisturbanceMatrixWriter : AbstractWriter
    {
        public DisturbanceMatrixWriter(AbstractWriter parent) : base(parent) { }

        public void AppendDisturbanceMatrices()
        {
            //get the list of DMID's that currently exist in the project so we don't duplicate
            this.Status.AppendStatus(this.GeneratingDisturbanceMatricesStatusString);

            HashSet<int> DMIDsToAdd = new HashSet<int>();
            HashSet<int> existingDMIDs = new HashSet<int>();

            // Reads every current DMID so that matrices already in the project are not written
            // into tblDM a second time.
            foreach (DataRow project_dm in this.ProjectDataset[ZENREMEXProjectTables.tblDM].Rows)
            {
                existingDMIDs.Add(System.Convert.ToInt32(project_dm["DMID"]));
            }

            //the DMIDs used to create each stand will be in this List
            System.Collections.Generic.List<int> DMIDs = new System.Collections.Generic.List<int>();

            foreach (int spu in this.projectCreationLookups.DefaultSPUIDs)
            {
                foreach (DisturbanceType distType in this.userdata.DisturbanceTypes)
                {
                    //look up the DM distTypeID in the Default Db
                    string distTypeName = this.mapping.DisturbanceTypeOptions.Mapping[distType.Name];

                    // The mapped name must exist in DefaultDisturbanceTypeRowsByName. The
                    // DistTypeID from that default row, not any ID from the user data, is what
                    // gets passed to GetDMIDs.
                    int distTypeIDDefaultDb =
                        System.Convert.ToInt32(
                        this.defaultRowMapping.DefaultDisturbanceTypeRowsByName[distTypeName]["DistTypeID"]);

                    DMIDs = this.lookup.GetDMIDs(spu, distTypeIDDefaultDb);

                    foreach (int DMID in DMIDs)
                    {
                        // IDs already in the project are left out, so an append run only adds
                        // matrices the project lacks.
                        if (!existingDMIDs.Contains(DMID))
                        {
                            DMIDsToAdd.Add(DMID);
                        }
                    }
                }
            }

            for (int x = 0; x < DMIDsToAdd.Count; x++)
            {
                // The name, description and structure ID come from the source tblDM row with the
                // same DMID, so the new project row mirrors that source row.
                DataRow distTypeRow = this.lookup.GettblDMRow(DMIDsToAdd[x]);

                DataRow newDMIDRow = this.ProjectDataset[ZENREMEXProjectTables.tblDM].NewRow();

                newDMIDRow["DMID"] = DMIDsToAdd[x];
                newDMIDRow["Name"] = distTypeRow["Name"];
                newDMIDRow["Description"] = distTypeRow["Description"];
                newDMIDRow["DMStructureID"] = distTypeRow["DMStructureID"];

                //add a tblDM row for this distturbance type
                this.ProjectDataset[ZENREMEXProjectTables.tblDM].Rows.Add(newDMIDRow);

                DataRow[] DMValues = this.lookup.GettblDMValuesLookupRows(DMIDsToAdd[x]);

                foreach (DataRow row in DMValues)
                {
                    DataRow newrow = this.ProjectDataset[ZENREMEXProjectTables.tblDMValuesLookup].NewRow();
                    // ItemArray copies values by column position, so this only lines up when the
                    // project's tblDMValuesLookup has the same column order as the rows the lookup
                    // returns.
                    newrow.ItemArray = row.ItemArray;

                    this.ProjectDataset[ZENREMEXProjectTables.tblDMValuesLookup].Rows.Add(newrow);
                }
            }
        }

        public void WriteDisturbanceMatrices()
        {
            //get the list of DMID's we need to add
            this.Status.AppendStatus(this.GeneratingDisturbanceMatricesStatusString);

            HashSet<int> DMIDsToAdd = new HashSet<int>();

            //the DMIDs used to create each stand will be in this List
            System.Collections.Generic.List<int> DMIDs = new System.Collections.Generic.List<int>();

            foreach (int spu in this.projectCreationLookups.DefaultSPUIDs)
            {
                foreach (DisturbanceType distType in this.userdata.DisturbanceTypes)
                {
                    //look up the DM distTypeID in the Default Db
                    string distTypeName = mapping.DisturbanceTypeOptions.Mapping[distType.Name];

                    int distTypeIDDefaultDb =
                        System.Convert.ToInt32(defaultRowMapping.DefaultDisturbanceTypeRowsByName[distTypeName]["DistTypeID"]);

                    DMIDs = this.lookup.GetDMIDs(spu, distTypeIDDefaultDb);

                    foreach (int DMID in DMIDs)
                    {
                        // Checking Contains first keeps each DMID to a single entry even when
                        // several SPU and disturbance type pairs share one matrix.
                        if (!DMIDsToAdd.Contains(DMID))
                        {
                            DMIDsToAdd.Add(DMID);
                        }
                    }
                }
            }

            // Unlike the append path, nothing here is checked against the project's existing
            // tblDM, so rows are written as if tblDM held none of these DMIDs.
            for (int x = 0; x < DMIDsToAdd.Count; x++)
            {
                DataRow distTypeRow = lookup.GettblDMRow(DMIDsToAdd[x]);

                DataRow newDMIDRow = ProjectDataset[ZENREMEXProjectTables.tblDM].NewRow();

                newDMIDRow["DMID"] = DMIDsToAdd[x];
                newDMIDRow["Name"] = distTypeRow["Name"];
                newDMIDRow["Description"] = distTypeRow["Description"];
                newDMIDRow["DMStructureID"] = distTypeRow["DMStructureID"];

                //add a tblDM row for this distturbance type
                ProjectDataset[ZENREMEXProjectTables.tblDM].Rows.Add(newDMIDRow);

                // Each matrix brings every value row the lookup returns for its DMID; a matrix
                // with no value rows still gets its tblDM row.
                DataRow[] DMValues = lookup.GettblDMValuesLookupRows(DMIDsToAdd[x]);

                foreach (DataRow row in DMValues)
                {
                    DataRow newrow = this.ProjectDataset[ZENREMEXProjectTables.tblDMValuesLookup].NewRow();
                    newrow.ItemArray = row.ItemArray;

                    this.ProjectDataset[ZENREMEXProjectTables.tblDMValuesLookup].Rows.Add(newrow);
                }
            }
        }
    }
}
