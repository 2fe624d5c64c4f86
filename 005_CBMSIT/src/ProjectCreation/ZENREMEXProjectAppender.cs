/*
 * Builds all project content from the user data set and mapping options into a project database.
 * It runs a fixed chain of writers that share state through this object: the dataset, lookups,
 * classifier indexes, defaults lookup and log. The constructor must run first, because it fills
 * the name-to-classifier-value lookups for the classifiers the mapping uses and builds the
 * classifier indexes. Write then opens the project dataset and calls each writer in order, using
 * AddDataMode to choose between the append and fresh-write variants, and calls UpdateAllChanges at
 * three points. AbortWrite closes the dataset if one was opened.
 */
using System;
using System.IO;
using System.Data.OleDb;
using CBMSIT.Mapping;
using CBMSIT.UserData;
using Global;
using CBMSIT.ProjectCreation.Writers;
using CBMSIT.Controllers;


namespace CBMSIT.ProjectCreation
{
    //Writes the user data to the ZENREMEX and adds it to the supplied project
    //(or, through ZENREMEXProjectWriter, with AddDataMode false, into a new project)
    public class ZENREMEXProjectAppender : AbstractWriter
    {
        /// <summary>
        /// Kept as a field because the growth curve, TR scenario, disturbance group scenario and
        /// disturbance event writers all receive the spatial unit writer created in Write.
        /// </summary>
        SpatialUnitWriter SPUWriter;

        public ZENREMEXProjectAppender(UserDataSet UserData, MappingOptions Mapping,
            string ProjectDBPath, CBMDBObject ArchiveIndexData, DefaultRows DefaultRowMapping, Log Log, ProjectCreationStatus Status)
        {
            this.Status = Status;
            // This constructor always sets append mode.
            this.AddDataMode = true;
            // The project name is the database file name without its extension, and Write sets it
            // again from the same path.
            ProjectName = System.IO.Path.GetFileNameWithoutExtension(ProjectDBPath);
            this.Log = Log;

            // The log line starts with the current date and time of day.
            Log.WriteLine(DateTime.Now.Date + " " + DateTime.Now.TimeOfDay + " " + String.Format(StartingProjectAppend, ProjectName));

            lookup = new ZENREMEXDefaultsLookup(ArchiveIndexData);
            defaultRowMapping = DefaultRowMapping;
            archiveIndex = ArchiveIndexData;
            projectpath = ProjectDBPath;
            userdata = UserData;
            mapping = Mapping;
            this.projectCreationLookups = new ProjectCreationLookups(Mapping, UserData, defaultRowMapping, this.Log);
            //Store a reference to each classifier value in the user data by name, for purpose of doing quick lookups as we write the data
            if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.SeperateAdminEcoClassifiers)
            {
                int AdminBoundaryClassifierIndex = userdata.Classifiers.IndexOf(mapping.SpatialUnitOptions.AdminClassifier);
                int EcoBoundaryClassifierIndex = userdata.Classifiers.IndexOf(mapping.SpatialUnitOptions.EcoClassifier);

                foreach (ClassifierValue cv in userdata.Classifiers[AdminBoundaryClassifierIndex].ClassifierValues)
                {
                    projectCreationLookups.AdminBoundaryClassifierValueLookup.Add(cv.Name, cv);
                }

                foreach (ClassifierValue cv in userdata.Classifiers[EcoBoundaryClassifierIndex].ClassifierValues)
                {
                    projectCreationLookups.EcoBoundaryClassifierLookup.Add(cv.Name, cv);
                }
            }
            else if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.JoinedAdminEcoClassifier)
            {
                int SPUClassifierIndex = userdata.Classifiers.IndexOf(mapping.SpatialUnitOptions.SPUClassifier);
                foreach (ClassifierValue cv in userdata.Classifiers[SPUClassifierIndex].ClassifierValues)
                {
                    projectCreationLookups.SPUClassifierValueLookup.Add(cv.Name, cv);
                }

            }
            // The non-forest and species lookups below are filled only when the mapping says that
            // those classifiers apply.
            if (mapping.NonForestOptions.HasClassifier)
            {
                int NonForestClassifierIndex = userdata.Classifiers.IndexOf(mapping.NonForestOptions.NonForestClassifier);
                foreach (ClassifierValue cv in userdata.Classifiers[NonForestClassifierIndex].ClassifierValues)
                {
                    projectCreationLookups.NonForestClassifierLookup.Add(cv.Name, cv);
                }
            }
            if (mapping.SpeciesOptions.SpeciesANDNonForestClassifier)
            {
                int SpeciesClassifierIndex = userdata.Classifiers.IndexOf(mapping.SpeciesOptions.SpeciesClassifier);
                foreach (ClassifierValue cv in userdata.Classifiers[SpeciesClassifierIndex].ClassifierValues)
                {
                    projectCreationLookups.SpeciesClassifierLookup.Add(cv.Name, cv);
                }
            }

            // Indexes are built after all lookups, and the growth curve writer calls
            // classifierIndexing.GetClassifierSetName on what is built here.
            classifierIndexing = new ClassifierIndexing(userdata);
            classifierIndexing.BuildIndexes();


        }

        //Writes the project
        public void Write()
        {
            // The dataset is created here rather than in the constructor, so AbortWrite finds it
            // null if Write has not started.
            ProjectDataset = new ZENREMEXProjectDataSet(projectpath, Status);
            ProjectName = System.IO.Path.GetFileNameWithoutExtension(projectpath);
            AgeClassWriter ageclasswriter = new AgeClassWriter(this);
            // In append mode the existing age classes are read instead of written.
            if (AddDataMode)
                ageclasswriter.ReadAgeClasses();
            else
                ageclasswriter.WriteAgeClasses();

            ClassifierWriter classifierwriter = new ClassifierWriter(this);
            if (AddDataMode)
                classifierwriter.AppendClassifierValues();
            else
                classifierwriter.WriteClassifiers();

            //Write the spatial unit table
            SPUWriter = new SpatialUnitWriter(this);
            // Spatial units are written the same way in both modes.
            SPUWriter.WriteSpatialUnits();

            //Write the disturbance type table
            DisturbanceTypeWriter distypewriter = new DisturbanceTypeWriter(this);
            if (AddDataMode)
                distypewriter.AppendDisturbanceTypes();
            else
                distypewriter.WriteDisturbanceTypes();

            //Write the species types needed
            SpeciesTypeWriter speciestypewriter = new SpeciesTypeWriter(this);
            // Species types must come before WriteYield, which looks up each yield's species type
            // ID in the IDs recorded here.
            if (AddDataMode)
                speciestypewriter.AppendSpeciesTypes();
            else
                speciestypewriter.WriteSpeciesTypes();

            ScenarioTableWriter scenariowriter = new ScenarioTableWriter(this);
            if (AddDataMode)
                scenariowriter.AppendScenarios();
            else
                scenariowriter.WriteScenarios();
            // This is the first of three UpdateAllChanges calls. It comes after the scenarios and
            // before the disturbance matrices, the second follows the disturbance group scenarios,
            // and the last ends Write.
            ProjectDataset.UpdateAllChanges();

            DisturbanceMatrixWriter distmatrixwriter = new DisturbanceMatrixWriter(this);
            if (AddDataMode)
                distmatrixwriter.AppendDisturbanceMatrices();
            else
                distmatrixwriter.WriteDisturbanceMatrices();

            GrowthCurveWriter gcwriter = new GrowthCurveWriter(this, SPUWriter);
            // Yields are written in both modes, with the same SpatialUnitWriter used for the SPU
            // tables.
            gcwriter.WriteYield();

            InventoryWriter invwriter = new InventoryWriter(this);
            invwriter.WriteInventory(AddDataMode);

            TransitionRuleWriter transwriter = new TransitionRuleWriter(this);
            transwriter.WriteTransitionRules();

            RunTableWriter runwriter = new RunTableWriter(this);
            runwriter.WriteRunTables();

            StandInitializationWriter standinitwriter = new StandInitializationWriter(this);
            standinitwriter.WriteStandInitialization();

            SimulationWriter simwriter = new SimulationWriter(this);
            simwriter.WriteSimulation();

            ClimateScenarioWriter climatewriter = new ClimateScenarioWriter(this);
            climatewriter.WriteClimateScenario();

            DMScenarioWriter dmwriter = new DMScenarioWriter(this);
            dmwriter.WriteDMScenarios();

            SPUGroupErScenarioWriter sper = new SPUGroupErScenarioWriter(this);
            sper.WriteSPUGroupERScenario();

            SPUGroupGrowthScenarioWriter spugg = new SPUGroupGrowthScenarioWriter(this);
            spugg.WriteSPUGroupGrowthScenario();

            SPUGroupTRScenarioWriter sputr = new SPUGroupTRScenarioWriter(this, this.SPUWriter);
            sputr.WriteSPUGroupTRScenarios();

            DisturbanceGroupScenarioWriter distds = new DisturbanceGroupScenarioWriter(this, this.SPUWriter);
            distds.WriteDisturbanceGroupScenarios();

            ProjectDataset.UpdateAllChanges();

            DisturbanceEventWriter disteventwriter = new DisturbanceEventWriter(this, this.SPUWriter);
            disteventwriter.WriteDisturbanceEvents();

            ScenarioLookupsWriter lookupswriter = new ScenarioLookupsWriter(this);
            if (AddDataMode)
                lookupswriter.AppendScenarioLookups();
            else
                lookupswriter.WriteScenarioLookups();

            BiomassConversionWriter biomasswriter = new BiomassConversionWriter(this);
            biomasswriter.WriteBiomassParameters();

            // Biomass-to-carbon and DOM and peat parameters are written only for new projects.
            if (!AddDataMode)
            {
                BiomassToCarbonWriter biomasscarbonwriter = new BiomassToCarbonWriter(this);
                biomasscarbonwriter.WriteBiomassToCarbon();

                DomAndPeatWriter domwriter = new DomAndPeatWriter(this);
                domwriter.WriteDOMAndPeatParameters();
            }

            BiomassToHeightWriter heightwriter = new BiomassToHeightWriter(this);
            heightwriter.Write();

            GrowthMultiplierWriter growthmultwriter = new GrowthMultiplierWriter(this);
            // Reads DisturbanceGroupScenarioBySPUGroupAndDistTypeID and
            // AddedSPUGroupGrowthScenarioRows from the shared lookups, so these must already be
            // filled when it runs.
            growthmultwriter.WriteGrowthMultipliers();

            ProjectDataset.UpdateAllChanges();
        }

        public void AbortWrite()
        {
            // Handles an abort that happens before Write has created the dataset.
            if (this.ProjectDataset != null)
            {
                ProjectDataset.Close();
            }
        }
    }
}
