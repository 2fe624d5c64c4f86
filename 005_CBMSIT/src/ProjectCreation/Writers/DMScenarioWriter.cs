/*
 * Builds disturbance matrix scenarios for the project: one tblSPUGroupDMScenario row for every
 * pair of SPU group and user disturbance type, then the tblDMAssociation rows that tie default
 * disturbance matrices to each scenario. Scenario IDs continue from the highest ID already in the
 * table, and each new scenario row is also recorded in
 * projectCreationLookups.AddedSPUGroupDMScenarioRows. Associations come from one of two default
 * tables, chosen by the default disturbance type that the user type maps to. A set of string keys
 * keeps a matrix from being associated twice with the same scenario.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Data;
using Global;
using CBMSIT.UserData;
using CBMSIT.TextImport;
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
    public class DMScenarioWriter : AbstractWriter
    {
        public DMScenarioWriter(AbstractWriter parent)
            : base(parent)
        {
        }

        /// we can have more scenarios than spu groups since a two different default disturbance scenarios might produce
        /// a common disturbance type scenario for a spu group
        public void WriteDMScenarios()
        {
            Status.AppendStatus(GeneratingDisturbanceMatrixScenarioStatusString);
            // IDs start one past the current maximum, so new scenarios do not clash with rows
            // already present. For example, with a maximum of 40, two SPU groups and three user
            // types get IDs 41 to 46, and the first group's three types take 41 to 43.
            int distScenarioID = ProjectDataset.GetMaxValue(DataCols.SPUGroupDMScenarioID,
                ZENREMEXProjectTables.tblSPUGroupDMScenario) + 1;

            // Each key joins DMID, user disturbance type ID, scenario ID and annual order as text.
            // Because the scenario ID is part of the key, duplicates are dropped only within one
            // scenario, which happens when several SPUs of a group return the same default
            // records.
            var associationsWritten = new HashSet<string>();

            foreach(var spugroupToSpus in projectCreationLookups.SPUGroupToSPUIDLookup)
            {
                int spugroup = spugroupToSpus.Key;
                foreach (var userdist in projectCreationLookups.UserDistTypeNameToDistTypeIDLookup)
                {
                    var r = ProjectDataset[ZENREMEXProjectTables.tblSPUGroupDMScenario].NewRow();
                    r[DataCols.SPUGroupDMScenarioID] = distScenarioID;
                    r[DataCols.Name] = String.Format(tblSPUGroupDMScenarioName, userdist.Key, spugroup);
                    r[DataCols.Description] = String.Format(tblSPUGroupDMScenarioDescription, userdist.Key, spugroup);
                    r[DataCols.SPUGroupID] = spugroup;
                    r[DataCols.DistTypeID] = userdist.Value;

                    ProjectDataset[ZENREMEXProjectTables.tblSPUGroupDMScenario].Rows.Add(r);
                    projectCreationLookups.AddedSPUGroupDMScenarioRows.Add(r);

                    // This lookup uses the same key as userdist, so it yields userdist.Value,
                    // which then serves as the key into the user-to-default disturbance type
                    // lookup.
                    int defdist = projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[userdist.Key];

                    //get a list of associations based on this default dist type
                    int distorderID = projectCreationLookups.UserDistTypeIDtoDefaultDistTypeIDLookup[defdist];

                    //look for associations per spu in this spu group
                    foreach (var spu in projectCreationLookups.DefaultSPUIDsBySPUGroupID[spugroup].ToList() )
                    {
                        // Default disturbance type 1 is matched per SPU in
                        // tblDMAssociationSPUDefault. Every other default type is matched by the
                        // SPU's default eco boundary in tblDMAssociationDefault, so SPUs sharing a
                        // boundary return the same records.
                        if (distorderID != 1)
                        {
                            int ecoboundary = lookup.GetDefaultEcoBoundary(spu);
                            DataRow[] defaultdmrecords = lookup.tblDMAssociationDefault.Select("DefaultDisturbanceTypeID = "
                            + distorderID + " AND DefaultEcoBoundaryID = " + ecoboundary);

                            //get their dm scenario ids
                            foreach (DataRow datadefdm in defaultdmrecords)
                            {
                                string dmkey = datadefdm[DataCols.DMID] + ", "
                                    + userdist.Value + ", "
                                    + distScenarioID + ", "
                                    + datadefdm[DataCols.AnnualOrder];
                                if (!associationsWritten.Contains(dmkey))
                                {
                                    associationsWritten.Add(dmkey);
                                    // Name, description, DMID and annual order come from the
                                    // default record, while DistTypeID and the scenario ID are the
                                    // project's own values.
                                    DataRow assocrow = ProjectDataset[ZENREMEXProjectTables.tblDMAssociation].NewRow();
                                    assocrow[DataCols.DMID] = datadefdm[DataCols.DMID];
                                    assocrow[DataCols.DistTypeID] =  userdist.Value;
                                    assocrow[DataCols.SPUGroupDMScenarioID] = distScenarioID;
                                    assocrow[DataCols.AnnualOrder] = datadefdm[DataCols.AnnualOrder];
                                    assocrow[DataCols.Name] = datadefdm[DataCols.Name];
                                    assocrow[DataCols.Description] = datadefdm[DataCols.Description];

                                    ProjectDataset[ZENREMEXProjectTables.tblDMAssociation].Rows.Add(assocrow);
                                }
                            }
                        }
                        else
                        {
                            DataRow[] defaultdmrecords = lookup.tblDMAssociationSPUDefault.Select("DefaultDisturbanceTypeID = "
                            + distorderID + " And SPUID = " + spu);

                            //get their dm scenario ids
                            foreach (DataRow datadefdm in defaultdmrecords)
                            {

                                string dmkey = datadefdm[DataCols.DMID] + ", "
                                    + userdist.Value + ", "
                                    + distScenarioID + ", "
                                    + datadefdm[DataCols.AnnualOrder];
                                if (!associationsWritten.Contains(dmkey))
                                {
                                    associationsWritten.Add(dmkey);

                                    DataRow assocrow = ProjectDataset[ZENREMEXProjectTables.tblDMAssociation].NewRow();
                                    assocrow[DataCols.DMID] = datadefdm[DataCols.DMID];
                                    assocrow[DataCols.DistTypeID] = userdist.Value;
                                    assocrow[DataCols.SPUGroupDMScenarioID] = distScenarioID;
                                    assocrow[DataCols.AnnualOrder] = datadefdm[DataCols.AnnualOrder];
                                    assocrow[DataCols.Name] = datadefdm[DataCols.Name];
                                    assocrow[DataCols.Description] = datadefdm[DataCols.Description];
                                    ProjectDataset[ZENREMEXProjectTables.tblDMAssociation].Rows.Add(assocrow);
                                }
                            }
                        }
                    }

                    // The ID is incremented once per user disturbance type even when no
                    // associations were written, so every scenario row gets its own ID.
                    distScenarioID++;
                }

            }

        }
    }
}
