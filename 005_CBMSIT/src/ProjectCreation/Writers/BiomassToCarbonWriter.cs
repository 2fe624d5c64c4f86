/*
 * Copies each row of the default biomass-to-carbon lookup table into the project's
 * tblBiomassToCarbon table. Each new row takes the BiomassID, Softwood and Multiplier columns from
 * its source row and is tagged with the run's biomass conversion scenario ID.
 */
using CBMSIT.Controllers;
using CBMSIT.ProjectCreation.Writers;

namespace CBMSIT.ProjectCreation.Writers
{
    public class BiomassToCarbonWriter : AbstractWriter{
        public BiomassToCarbonWriter(AbstractWriter parent) : base(parent) { }

        public void WriteBiomassToCarbon()
        {
            foreach (System.Data.DataRow row in lookup.tblBiomassToCarbonDefault.Rows)
            {
                // NewRow only creates a row with the table's schema; the row becomes part of the
                // table at Rows.Add, so each source row adds exactly one row.
                System.Data.DataRow newrow = ProjectDataset[ZENREMEXProjectTables.tblBiomassToCarbon].NewRow();
                newrow["RunBiomassConversionScenarioID"] = projectCreationLookups.RunBiomassConversionScenarioID;
                newrow["BiomassID"] = row["BiomassID"];
                newrow["Softwood"] = row["Softwood"];
                newrow["Multiplier"] = row["Multiplier"];
                ProjectDataset[ZENREMEXProjectTables.tblBiomassToCarbon].Rows.Add(newrow);
            }
        }
    }
}
