/*
 * Fills the project's biomass-to-height parameter table with one row per project SPU, but only
 * when can-fire is enabled in the lookup data and at least one user disturbance event sets
 * CanFire. Each project SPU row is mapped through its DefaultSPUID to the default parameter table.
 * The B1 and B2 values of the first matching default row are then copied under the project's own
 * SPUID.
 */
using System;
using System.Linq;
using System.Data;

using Global;
using CBMSIT.UserData;
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
    public class BiomassToHeightWriter : AbstractWriter
    {
        public BiomassToHeightWriter(AbstractWriter parent)
            : base(parent)
        {
        }

        /// <summary>
        /// Writes the Biomass to height parameters to the database
        /// </summary>
        public void Write()
        {
            if (lookup.CanFireEnabled && CheckForAnyCanFireEvent())
            {
                foreach (DataRow spurow in ProjectDataset[ZENREMEXProjectTables.tblSPU].Rows)
                {
                    int spudefaultval = Convert.ToInt32(spurow[DataCols.DefaultSPUID]);

                    // For example, a project SPU with SPUID 7 and DefaultSPUID 12 selects the
                    // default rows with SPUID 12. The new row gets SPUID 7 and the B1 and B2 of
                    // the first row found.
                    DataRow[] rows = lookup.tblBiomassToHeightParameterDefault.Select(String.Format("SPUID = {0}", spudefaultval));
                    if (rows.Length < 1)
                        throw new ProjectCreationException(string.Format("Cannot find biomass to height parameter for DefaultSPU = {0}", spudefaultval));
                    DataRow newrow = ProjectDataset[ZENREMEXProjectTables.tblBiomassToHeightParameters].NewRow();
                    newrow[DataCols.SPUID] = spurow[DataCols.SPUID];
                    // A missing coefficient aborts project creation. The new row has not been
                    // added to the table yet, so the table is left without it.
                    if (rows[0][DataCols.B1] == DBNull.Value || rows[0][DataCols.B2] == DBNull.Value)
                        throw new ProjectCreationException(string.Format("Values for biomass to height calculation are undefined for SPUID {0}", spurow[DataCols.SPUID]));

                    newrow[DataCols.B1] = rows[0][DataCols.B1];
                    newrow[DataCols.B2] = rows[0][DataCols.B2];

                    ProjectDataset[ZENREMEXProjectTables.tblBiomassToHeightParameters].Rows.Add(newrow);

                }
            }
        }
        private bool CheckForAnyCanFireEvent()
        {
            // Returns true as soon as one event has a non-null CanFire. A null list, an empty
            // list, or a list where every CanFire is null gives false.
            if (userdata.DisturbanceEvents == null)
                return false;
            foreach (DisturbanceEvent d in userdata.DisturbanceEvents)
            {
                if (d.CanFire != null)
                    return true;
            }
            return false;
            
        }
    }
}
