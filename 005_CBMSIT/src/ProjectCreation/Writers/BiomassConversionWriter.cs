/*
 * Fills tblBioTotalStemwood with one row of stemwood biomass conversion parameters per spatial
 * unit and species type in the project. For each pair it looks for a default parameter row, first
 * by species type, then by genus, then by forest type, all keyed on the SPU's default SPU ID. It
 * throws if none of the three lookups gives exactly one row. The columns of the row it finds are
 * copied into a new project row tagged with the run's biomass conversion scenario ID, unless such
 * a row already exists.
 */
using CBMSIT.UserData;
using System;
using System.Linq;
using System.Data;

using CBMSIT.Controllers;


namespace CBMSIT.ProjectCreation.Writers
{
    public class BiomassConversionWriter : AbstractWriter
    {
        public BiomassConversionWriter(AbstractWriter parent) : base( parent ) { }

        public void WriteBiomassParameters()
        {
            //
            // Write tblBioTotalStemwood
            //

            Status.AppendStatus(GeneratingBiomassParametersStatusString);

            // Every SPU is crossed with every species type, so 3 SPUs and 4 species types give 12
            // parameter lookups.
            foreach (DataRow SPURow in ProjectDataset[ZENREMEXProjectTables.tblSPU].Rows)
            {
                // Now run through all species type IDs and use the corresponding
                // species information to determine the conversion parameters

                foreach (DataRow stRow in ProjectDataset[ZENREMEXProjectTables.tblSpeciesType].Rows)
                {
                    // The default tables are keyed by the default SPU ID stored on the project
                    // SPU, not by the project's own SPUID.
                    int defaultSPUID = Convert.ToInt32(SPURow["DefaultSPUID"]);

                    DataRow defaultRow = null;

                    int speciesID = Convert.ToInt32(stRow["DefaultSpeciesTypeID"]);

                    DataRow[] parameterRows = null;

                    // The filter is built by string concatenation, e.g. default SPU 12 and species
                    // 40 give "DefaultSPUID = 12 AND DefaultSpeciesTypeID = 40".
                    parameterRows = lookup.tblBioTotalStemwoodSpeciesTypeDefault.Select("DefaultSPUID = " + defaultSPUID + " AND DefaultSpeciesTypeID = " + speciesID);
                    // Only a single match counts; zero or several matches both fall through to the
                    // coarser genus-level table.
                    if (parameterRows.Length == 1)
                    {
                        defaultRow = parameterRows[0];
                    }
                    else
                    {
                        int genusID = Convert.ToInt32(stRow["GenusID"]);

                        parameterRows = lookup.tblBioTotalStemwoodGenusDefault.Select("DefaultSPUID = " + defaultSPUID + " AND DefaultGenusID = " + genusID);
                        if (parameterRows.Length == 1)
                        {
                            defaultRow = parameterRows[0];
                        }
                        else
                        {
                            // Forest type is the last and broadest fallback.
                            int forestTypeID = Convert.ToInt32(stRow["ForestTypeID"]);

                            parameterRows = lookup.tblBioTotalStemwoodForestTypeDefault.Select("DefaultSPUID = " + defaultSPUID + " AND DefaultForestTypeID = " + forestTypeID);
                            if (parameterRows.Length == 1)
                            {
                                defaultRow = parameterRows[0];
                            }
                            else
                            {
                                // Reached only when the species, genus and forest-type tables all
                                // fail to give exactly one row; the message carries all four IDs
                                // used in the search.
                                throw new ProjectCreationException(string.Format(MissingBiomassConversionParameters, defaultSPUID, speciesID, genusID, forestTypeID));
                            }
                        }
                    }

                    // Skips the insert when the scenario already has a row for this SPU and
                    // species type, so an existing row is kept unchanged and no duplicate is
                    // added.
                    if (ProjectDataset[ZENREMEXProjectTables.tblBioTotalStemwood].Select("RunBiomassConversionScenarioID = " + projectCreationLookups.RunBiomassConversionScenarioID + " AND SPUID = " + SPURow["SPUID"] + "AND SpeciesTypeID = " + stRow["SpeciesTypeID"]).Length == 0)
                    {
                        DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblBioTotalStemwood].NewRow();
                        newRow["RunBiomassConversionScenarioID"] = projectCreationLookups.RunBiomassConversionScenarioID;
                        newRow["SPUID"] = SPURow["SPUID"];
                        newRow["SpeciesTypeID"] = stRow["SpeciesTypeID"];
                        // Every parameter column is copied unchanged from whichever default table
                        // supplied the row, so all three default tables must share these column
                        // names.
                        newRow["A"] = defaultRow["A"];
                        newRow["B"] = defaultRow["B"];
                        newRow["a_nonmerch"] = defaultRow["a_nonmerch"];
                        newRow["b_nonmerch"] = defaultRow["b_nonmerch"];
                        newRow["k_nonmerch"] = defaultRow["k_nonmerch"];
                        newRow["cap_nonmerch"] = defaultRow["cap_nonmerch"];
                        newRow["a_sap"] = defaultRow["a_sap"];
                        newRow["b_sap"] = defaultRow["b_sap"];
                        newRow["k_sap"] = defaultRow["k_sap"];
                        newRow["cap_sap"] = defaultRow["cap_sap"];
                        newRow["a1"] = defaultRow["a1"];
                        newRow["a2"] = defaultRow["a2"];
                        newRow["a3"] = defaultRow["a3"];
                        newRow["b1"] = defaultRow["b1"];
                        newRow["b2"] = defaultRow["b2"];
                        newRow["b3"] = defaultRow["b3"];
                        newRow["c1"] = defaultRow["c1"];
                        newRow["c2"] = defaultRow["c2"];
                        newRow["c3"] = defaultRow["c3"];
                        newRow["min_volume"] = defaultRow["min_volume"];
                        newRow["max_volume"] = defaultRow["max_volume"];
                        newRow["low_stemwood_prop"] = defaultRow["low_stemwood_prop"];
                        newRow["high_stemwood_prop"] = defaultRow["high_stemwood_prop"];
                        newRow["low_stembark_prop"] = defaultRow["low_stembark_prop"];
                        newRow["high_stembark_prop"] = defaultRow["high_stembark_prop"];
                        newRow["low_branches_prop"] = defaultRow["low_branches_prop"];
                        newRow["high_branches_prop"] = defaultRow["high_branches_prop"];
                        newRow["low_foliage_prop"] = defaultRow["low_foliage_prop"];
                        newRow["high_foliage_prop"] = defaultRow["high_foliage_prop"];
                        ProjectDataset[ZENREMEXProjectTables.tblBioTotalStemwood].Rows.Add(newRow);
                    }
                }
            }
        }
    }
}
