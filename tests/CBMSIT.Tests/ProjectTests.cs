/*
 * Tests writing user data into SQLite project databases and appending more data to them. Each test
 * gets a fresh project and archive database, built from template SQL in the 007_TIPSYZENREMEX
 * source folder, and a set of text input files. TextImporter reads those files into a UserDataSet.
 * ZENREMEXProjectWriter or ZENREMEXProjectAppender then writes the data, and the tests count the
 * rows that result. Other tests read back a serialized options file and drive frmCBMSIT through
 * MDIInterface.Run from an Application.Idle handler.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters.Binary;
using System.Windows.Forms;
using CBMSIT.Controllers;
using CBMSIT.Mapping;
using CBMSIT.ProjectCreation;
using CBMSIT.TextImport;
using CBMSIT.UserData;
using CBMSIT.Views;
using Interfaces;
using Mono.Data.Sqlite;
using Xunit;

namespace CBMSIT.Tests
{
    /// <summary>Writing user data into project databases made from 007's template SQL.</summary>
    public class ProjectTests : IDisposable
    {
        /// <summary>
        /// The directory has a new name for each test instance, so tests do not share databases or
        /// input files.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "cbmsit_project_" + Guid.NewGuid().ToString("N"));
        private readonly string projectPath;
        private readonly string archivePath;
        private readonly Dictionary<string, string> inputs = new Dictionary<string, string>();
        /// <summary>
        /// These are 21 "-1" tokens joined by spaces, for the event lines of the text input.
        /// </summary>
        private readonly string eligibility = string.Join(" ", Enumerable.Repeat("-1", 21));

        /// <summary>
        /// Tests that need other input call WriteInput again before they write, which replaces the
        /// file at the same path.
        /// </summary>
        public ProjectTests()
        {
            Directory.CreateDirectory(dir);
            projectPath = MakeDatabase("Project.mdb", "InputDB_Template.sql");
            archivePath = MakeDatabase("ArchiveIndex.mdb", "ArchiveIndex_Beta_Install.sql");
            WriteInput("Classifiers", "/* 'Species'\nPL 'Lodgepole pine'\nHW 'Western hemlock'\n*/\n/* 'SPU'\nPM 'British Columbia - Pacific Maritime'\n*/\n");
            WriteInput("AgeClasses", "AGEID0 0\nAGEID1 10\nAGEID2 10\nAGEID3 10\n");
            WriteInput("DisturbanceTypes", "FIRE 'Wildfire'\nCC 'Clearcut harvesting'\n");
            WriteInput("DisturbanceEvents", "PL PM FALSE 0 200 0 200 " + eligibility + " 1 3 A 40 CC 5\n");
            WriteInput("TransitionRules", "PL PM FALSE -1 -1 -1 -1 CC HW PM 0 0 100\n");
            WriteInput("Inventory", "PL PM FALSE 25 40 0 0 FIRE CC\nHW PM FALSE 5 10 0 0 FIRE CC\n");
            WriteInput("Yields", "PL PM PL 0 20 80 150\nHW PM HW 0 10 60 120\n");
        }

        public void Dispose()
        {
            // Objects that were never disposed, such as the CBMDBObject made in Count, get their
            // finalizers run before the directory is deleted. If a file is still in use, the
            // IOException is ignored and the directory is left in place.
            GC.Collect();
            GC.WaitForPendingFinalizers();
            try { Directory.Delete(dir, true); } catch (IOException) { }
        }

        /// <summary>
        /// Walks up from the test's base directory until it finds a folder that contains
        /// 007_TIPSYZENREMEX. If no folder above has it, d becomes null after the root, and
        /// d.FullName throws.
        /// </summary>
        private static string RepoFile(string name)
        {
            DirectoryInfo d = new DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory);
            while (!Directory.Exists(Path.Combine(d.FullName, "007_TIPSYZENREMEX")))
            {
                d = d.Parent;
            }
            return Path.Combine(d.FullName, "007_TIPSYZENREMEX", "src", name);
        }

        private string MakeDatabase(string name, string sqlFile)
        {
            string path = Path.Combine(dir, name);
            using (SqliteConnection connection = new SqliteConnection("Data Source=" + path))
            {
                connection.Open();
                // The whole template script runs in one ExecuteNonQuery call on a new SQLite file.
                using (SqliteCommand command = new SqliteCommand(File.ReadAllText(RepoFile(sqlFile)), connection))
                {
                    command.ExecuteNonQuery();
                }
            }
            return path;
        }

        private void WriteInput(string name, string text)
        {
            // The path is stored under the input's name, and ReadInputs and the MDI test look it
            // up there.
            inputs[name] = Path.Combine(dir, name + ".txt");
            File.WriteAllText(inputs[name], text);
        }

        private long Count(string table, string where = "1=1")
        {
            // Table and where are joined straight into the SQL. The default "1=1" counts every
            // row.
            return Convert.ToInt64(new CBMDBObject(projectPath).ReturnSQLScalar("SELECT COUNT(*) FROM " + table + " WHERE " + where));
        }

        /// <summary>
        /// The files are parsed again on each call, so an input changed by WriteInput after the
        /// constructor is picked up.
        /// </summary>
        private UserDataSet ReadInputs()
        {
            TextImporter importer = new TextImporter();
            UserDataSet data = new UserDataSet();
            data.Classifiers = importer.ParseClassifiers(inputs["Classifiers"]);
            data.AgeClasses = importer.ParseAgeClasses(inputs["AgeClasses"]);
            data.DisturbanceTypes = importer.ParseDisturbanceTypes(inputs["DisturbanceTypes"]);
            data.DisturbanceEvents = importer.ParseDisturbanceEvents(inputs["DisturbanceEvents"]);
            data.TransitionRules = importer.ParseTransitionRules(inputs["TransitionRules"]);
            data.Inventories = importer.ParseInventory(inputs["Inventory"]);
            data.Yields = importer.ParseYields(inputs["Yields"]);
            return data;
        }

        private static MappingOptions Mapping(UserDataSet data)
        {
            // Every mapping is an identity: each disturbance type name maps to itself, each
            // species description maps to itself, and the single SPU maps to itself.
            // Classifiers[0] is species and Classifiers[1] is SPU, the order in the Classifiers
            // input.
            MappingOptions mapping = new MappingOptions();
            mapping.NonForestOptions = new NonForestOptions();
            mapping.DisturbanceTypeOptions = new DisturbanceTypeMapping();
            foreach (DisturbanceType type in data.DisturbanceTypes)
            {
                mapping.DisturbanceTypeOptions.Mapping.Add(type.Name, type.Name);
            }
            mapping.SpeciesOptions = new SpeciesOptions { SpeciesClassifier = data.Classifiers[0] };
            foreach (ClassifierValue value in data.Classifiers[0].ClassifierValues)
            {
                mapping.SpeciesOptions.SpeciesTypeMappings.Add(value.Description, value.Description);
            }
            mapping.SpatialUnitOptions = new SpatialUnitOptions { ClassifierMode = SpatialUnitClassifierMode.JoinedAdminEcoClassifier, SPUClassifier = data.Classifiers[1] };
            mapping.SpatialUnitOptions.SPUClassifierMapping.Add("British Columbia - Pacific Maritime", "British Columbia - Pacific Maritime");
            return mapping;
        }

        private void WriteNewProject()
        {
            CBMDBObject archive = new CBMDBObject(archivePath);
            UserDataSet data = ReadInputs();
            MappingOptions mapping = Mapping(data);
            // as 007 maps its spatial unit classifier
            mapping.SpatialUnitOptions.ClassifierMode = SpatialUnitClassifierMode.UpdateUserValues;
            Log log = new Log();
            ZENREMEXProjectWriter writer = new ZENREMEXProjectWriter(data, mapping, projectPath, archive,
                frmCBMSIT.LoadDefaultRows(archive), log, new ProjectCreationStatus(log));
            writer.Write();
            writer.AbortWrite();
        }

        /// <summary>
        /// This keeps Mapping's JoinedAdminEcoClassifier mode, unlike WriteNewProject. It returns
        /// the status so a test can check the messages.
        /// </summary>
        private ProjectCreationStatus Append()
        {
            CBMDBObject archive = new CBMDBObject(archivePath);
            UserDataSet data = ReadInputs();
            Log log = new Log();
            ProjectCreationStatus status = new ProjectCreationStatus(log);
            ZENREMEXProjectAppender appender = new ZENREMEXProjectAppender(data, Mapping(data), projectPath, archive,
                frmCBMSIT.LoadDefaultRows(archive), log, status);
            appender.Write();
            appender.AbortWrite();
            return status;
        }

        [Fact]
        public void AppenderAddsUserDataToAnExistingProject()
        {
            WriteNewProject();
            long inventory = Count("tblInventory");
            long growthCurves = Count("tblGC", "GCID > 0");
            long events = Count("tblDisturbanceEvents");
            // The Inventory input has two lines, so two rows are expected.
            Assert.Equal(2, inventory);
            Assert.True(growthCurves > 0 && events > 0);

            ProjectCreationStatus status = Append();

            // add-data mode keeps the project's inventory and adds the rest
            Assert.Equal(inventory, Count("tblInventory"));
            // If the first write made N growth curves and M events, the append is expected to add
            // the same N and M again, for 2N and 2M in total.
            Assert.Equal(2 * growthCurves, Count("tblGC", "GCID > 0"));
            Assert.Equal(2 * events, Count("tblDisturbanceEvents"));
            // the appended data reuse the project's classifiers, spatial units and disturbance types
            Assert.Equal(2, Count("tblClassifiers"));
            Assert.Equal(1, Count("tblSPU"));
            Assert.Equal(2, Count("tblDisturbanceType"));
            Assert.Contains("Generating growth curves", status.Status);
        }

        [Fact]
        public void TransitionRemainderStaysInTheSourceSet()
        {
            // Percent 60 leaves 100 - 60 = 40 percent, so one lookup row with proportion 0.4 is
            // expected for the source set 'PL,PM'. ABS with a tolerance allows for floating point
            // rounding.
            WriteInput("TransitionRules", "PL PM FALSE -1 -1 -1 -1 CC HW PM 0 0 60\n");
            WriteNewProject();
            Assert.Equal(1, Count("tblTransitionRuleOptionsLookup", "ABS(Proportion - 0.4) < 0.0001 AND ClassifierSetID = (SELECT ClassifierSetID FROM tblClassifierSets WHERE Name = 'PL,PM')"));
        }

        [Fact]
        public void AppendTakesTheProjectsWildcardValues()
        {
            WriteNewProject();
            WriteInput("DisturbanceEvents", "? PM FALSE 0 200 0 200 " + eligibility + " 1 3 A 40 CC 5\n");
            Append();
            // One event comes from the first write and one from the append.
            Assert.Equal(2, Count("tblDisturbanceEvents"));
            Assert.Equal(1, Count("tblClassifierSetValues", "ClassifierSetID = (SELECT ClassifierSetID FROM tblClassifierSets WHERE Name = '?,PM') AND ClassifierValueID = 1"));
        }

        [Fact]
        public void AppendedInventoryFindsTheProjectsGrowthCurve()
        {
            WriteNewProject();
            long lookups = Count("tblStandInitHistoricGCLookup");
            // The Yields input now has only HW, so the appended PL inventory has no curve of its
            // own.
            WriteInput("Yields", "HW PM HW 0 10 60 120\n");
            Append();
            // the appended PL inventory takes the PL curve the project already has
            Assert.Equal(lookups + 2, Count("tblStandInitHistoricGCLookup"));
            // Two lookup rows are expected to point at the curve whose name starts with 'PL,PM ':
            // one from the write and one from the append.
            Assert.Equal(2, Count("tblStandInitHistoricGCLookup", "HistoricGCID = (SELECT GCID FROM tblGC WHERE Name LIKE 'PL,PM %')"));
        }

        [Fact]
        public void AppendedForestSpeciesGetsItsTurnoverRow()
        {
            WriteNewProject();
            Assert.Equal(2, Count("tblRunBiomassTurnoverScenarioLookup"));
            // The Classifiers input now adds SS, 'Sitka spruce', as a third species.
            WriteInput("Classifiers", "/* 'Species'\nPL 'Lodgepole pine'\nHW 'Western hemlock'\nSS 'Sitka spruce'\n*/\n/* 'SPU'\nPM 'British Columbia - Pacific Maritime'\n*/\n");
            Append();
            Assert.Equal(1, Count("tblRunBiomassTurnoverScenarioLookup", "SpeciesID = (SELECT SpeciesTypeID FROM tblSpeciesType WHERE SpeciesTypeName = 'Sitka spruce')"));
        }

        [Fact]
        public void OptionsFileReadsBackOnlyTheOptionsTypes()
        {
            UserDataSet data = ReadInputs();
            data.DisturbanceEvents.Clear(); // Mono writes no DisturbanceEvent: its CanFire field's type is not [Serializable]
            MappingOptions mapping = Mapping(data);
            mapping.Userdata = data;
            string path = Path.Combine(dir, "options.bin");
            // The mapping carries the user data through Userdata, so the yields are written to the
            // file along with the options.
            OptionsSerialization.Serialize(path, mapping, true);
            MappingOptions read = OptionsSerialization.DeSerialize(path);
            Assert.Equal("Western hemlock", read.SpeciesOptions.SpeciesTypeMappings["Western hemlock"]);
            Assert.Equal(new[] { 0.0, 10, 60, 120 }, read.Userdata.Yields[1].YieldCurve);

            string other = Path.Combine(dir, "other.bin");
            using (FileStream fs = File.Create(other))
            {
                // The file holds a BinaryFormatter graph that is not a MappingOptions, and
                // DeSerialize is expected to throw SerializationException for it.
                new BinaryFormatter().Serialize(fs, new ArrayList { "not options" });
            }
            Assert.Throws<SerializationException>(() => OptionsSerialization.DeSerialize(other));
        }

        [Fact]
        public void MDIInterfaceRunOpensTheFormAndImports()
        {
            bool clicked = false;
            string status = null;
            EventHandler idle = null;
            // Run starts a message loop, and this handler is called each time the loop goes idle.
            // On the first idle with the form open, it puts each input path into the form's
            // txt<Name> box and clicks btnImport. If the handler runs again, the form is still
            // open after the import.
            idle = delegate
            {
                frmCBMSIT form = Application.OpenForms.OfType<frmCBMSIT>().FirstOrDefault();
                if (form == null)
                {
                    return;
                }
                if (!clicked)
                {
                    clicked = true;
                    foreach (KeyValuePair<string, string> input in inputs)
                    {
                        ((TextBox)form.Controls.Find("txt" + input.Key, true)[0]).Text = input.Value;
                    }
                    ((Button)form.Controls.Find("btnImport", true)[0]).PerformClick();
                    return;
                }
                // the import failed: close its message box, then the form
                foreach (Form other in Application.OpenForms.Cast<Form>().Where(f => f != form).ToList())
                {
                    other.Close();
                }
                // The status label text is kept and used as the message of Assert.True.
                status = form.Controls.Find("lblStatus", true)[0].Text;
                form.Close();
            };
            Application.Idle += idle;
            try
            {
                ILog log = null;
                bool imported = new MDIInterface().Run(projectPath, archivePath, ref log);
                Assert.True(imported, status);
            }
            finally
            {
                // The handler is removed even when Run or the assert throws, so it does not act on
                // forms opened by later tests.
                Application.Idle -= idle;
            }
            // A successful import is expected to write two inventory rows, two growth curves and
            // one event.
            Assert.Equal(2, Count("tblInventory"));
            Assert.Equal(2, Count("tblGC", "GCID > 0"));
            Assert.Equal(1, Count("tblDisturbanceEvents"));
        }
    }
}
