/*
 * Builds a SQLite file holding import tables, runs DBImporter over it through a CBMDBObject, and
 * checks what the importer exposes and what it reports to the DBImportErrors singleton.
 * MakeImportDatabase has to run before Importer().Import(), because the importer reads the file at
 * that path. Each test passes its own Inventory rows, and the rest of the data stays fixed. The
 * first test checks classifiers, age classes, events, inventory, transitions and yields. The
 * second test uses values that are not defined and checks the error messages.
 */
using System;
using System.IO;
using System.Linq;
using CBMSIT.Controllers;
using CBMSIT.DBImport;
using CBMSIT.UserData;
using Mono.Data.Sqlite;
using Xunit;

namespace CBMSIT.Tests
{
    public class DBImportTests : IDisposable
    {
        /// <summary>
        /// xUnit makes a new instance for each test, so each test gets its own file name, and
        /// Dispose removes that file again.
        /// </summary>
        private readonly string path = Path.Combine(Path.GetTempPath(), "cbmsit_import_" + Guid.NewGuid().ToString("N") + ".mdb");

        public void Dispose()
        {
            // File.Delete does not throw when the file was never created.
            File.Delete(path);
        }

        private void MakeImportDatabase(string inventoryRows)
        {
            // This gives 21 REAL columns named E1 to E21, and 21 "-1" values, so each Events
            // INSERT below has as many values as the table has columns.
            string eligibilityColumns = string.Join(", ", Enumerable.Range(1, 21).Select(i => "E" + i + " REAL"));
            string eligibility = string.Join(", ", Enumerable.Repeat("-1", 21));
            // The _CLASSIFIER row heads each classifier, and the test expects its Description
            // ("Species", "SPU") as the classifier's name. The ALL row names SW and HW in Agg1 and
            // Agg2, and the test expects them as one aggregate.
            string sql =
                "CREATE TABLE [Age Classes] (ID TEXT, Size INTEGER);" +
                "INSERT INTO [Age Classes] VALUES ('AGEID0', 0), ('AGEID1', 10), ('AGEID2', 10);" +
                "CREATE TABLE Classifiers (ClassifierID INTEGER, Value TEXT, Description TEXT, Agg1 TEXT, Agg2 TEXT);" +
                "INSERT INTO Classifiers VALUES (1, '_CLASSIFIER', 'Species', NULL, NULL), (1, 'SW', 'Softwood', NULL, NULL), (1, 'HW', 'Hardwood', NULL, NULL), (1, 'ALL', 'All species', 'SW', 'HW');" +
                "INSERT INTO Classifiers VALUES (2, '_CLASSIFIER', 'SPU', NULL, NULL), (2, 'S1', 'British Columbia - Pacific Maritime', NULL, NULL);" +
                "CREATE TABLE DistTypes (ID TEXT, Name TEXT);" +
                "INSERT INTO DistTypes VALUES ('FIRE', 'Wildfire'), ('CC', 'Clearcut harvesting');" +
                "CREATE TABLE Events (C1 TEXT, C2 TEXT, UsingAgeClass TEXT, MinAge TEXT, MaxAge TEXT, MinHW TEXT, MaxHW TEXT, " + eligibilityColumns +
                ", Efficiency REAL, Sort INTEGER, Target TEXT, TargetSum REAL, DistType TEXT, Year INTEGER);" +
                "INSERT INTO Events VALUES ('SW', '?', 'FALSE', '0', '200', '0', '200', " + eligibility + ", 1, 3, 'A', 50.5, 'CC', 2);" +
                "INSERT INTO Events VALUES ('?', 'S1', 'TRUE', 'AGEID1', 'AGEID2', 'AGEID1', 'AGEID2', " + eligibility + ", 0.5, 12, 'P', 0.25, 'FIRE', 5);" +
                "CREATE TABLE Inventory (C1 TEXT, C2 TEXT, UsingAgeClass TEXT, Age TEXT, Area REAL, Delay INTEGER, LandClass INTEGER, HistDist TEXT, LastDist TEXT);" +
                inventoryRows +
                "CREATE TABLE Transitions (C1 TEXT, C2 TEXT, UsingAgeClass TEXT, MinAge TEXT, MaxAge TEXT, MinHW TEXT, MaxHW TEXT, DistType TEXT, T1 TEXT, T2 TEXT, RegenDelay REAL, ResetAge REAL, Percent REAL);" +
                "INSERT INTO Transitions VALUES ('SW', '?', 'FALSE', '-1', '-1', '-1', '-1', 'CC', 'HW', '?', 0, 0, 100);" +
                "CREATE TABLE Yields (C1 TEXT, C2 TEXT, Species TEXT, V0 REAL, V1 REAL, V2 REAL);" +
                "INSERT INTO Yields VALUES ('SW', 'S1', 'SW', 0, 50.5, 120), ('?', '?', 'HW', 0, 10, 20);";
            // Mono.Data.Sqlite creates the file when it is missing, so the database exists before
            // the importer opens it.
            using (SqliteConnection connection = new SqliteConnection("Data Source=" + path))
            {
                connection.Open();
                using (SqliteCommand command = new SqliteCommand(sql, connection))
                {
                    // One ExecuteNonQuery runs the whole text, every statement separated by a
                    // semicolon, in order.
                    command.ExecuteNonQuery();
                }
            }
        }

        private DBImporter Importer()
        {
            // The table names given here match the CREATE TABLE names in MakeImportDatabase.
            return new DBImporter(new CBMDBObject(path), "Age Classes", "Classifiers", "Events", "DistTypes", "",
                "Inventory", "Transitions", "Yields", false);
        }

        [Fact]
        public void ImportsEachTableOfADatabase()
        {
            MakeImportDatabase("INSERT INTO Inventory VALUES ('SW', 'S1', 'FALSE', '15', 100.5, 0, 0, 'FIRE', 'CC'), ('HW', 'S1', '1', 'AGEID1', 40, 0, 0, 'FIRE', 'FIRE');");
            // DBImportErrors.Instance is shared by all tests, so errors left from an earlier
            // import would make Assert.Empty fail.
            DBImportErrors.Instance.ClearErrors();
            DBImporter importer = Importer();
            importer.Import();

            Assert.Empty(DBImportErrors.Instance.Errors);
            Assert.Equal(100, importer.Progress);
            Assert.Equal(new[] { "Species", "SPU" }, importer.Classifiers.Select(c => c.Name));
            Assert.Equal(new[] { "SW", "HW" }, importer.Classifiers[0].ClassifierValues.Select(v => v.Name));
            Assert.Equal(new[] { "SW", "HW" }, importer.Classifiers[0].AggregatesValues.Single().ClassifierValues.Select(v => v.Name));
            // These are the expected start years from the sizes 0, 10, 10: AGEID0 starts at 0,
            // AGEID1 starts at 1, and AGEID2 starts at 1 + 10 = 11.
            Assert.Equal(new[] { 0, 1, 11 }, importer.AgeClasses.Select(a => a.StartYear));
            Assert.Equal("Clearcut harvesting", importer.DisturbanceTypes[1].Name);
            Assert.Equal(2, importer.DisturbanceEvents.Count);
            Assert.Equal(TargetType.Proportion, importer.DisturbanceEvents[1].target);
            // The second event uses age classes (UsingAgeClass TRUE) with AGEID1 and AGEID2. The
            // expected range is 1 to 20, where 20 is AGEID2's start 11 plus its size 10, minus 1.
            Assert.Equal(new[] { 1, 20, 1, 20 }, importer.DisturbanceEvents[1].AgeClasses);
            Assert.Equal(2, importer.Inventories.Count);
            // The second inventory row names AGEID1, whose size is 10, and the test expects 10 age
            // class entries.
            Assert.Equal(10, importer.Inventories[1].AgeClassInventory.Count);
            Assert.Equal("CC", importer.Inventories[0].MostRecentDisturbance);
            Assert.Equal("HW", importer.TransitionRules.Single().TargetClassifierValues[1]);
            Assert.Equal(new[] { 0.0, 50.5, 120.0 }, importer.Yields[0].YieldCurve);
        }

        [Fact]
        public void UndefinedValuesAreListedAsErrors()
        {
            MakeImportDatabase("INSERT INTO Inventory VALUES ('XX', 'S1', 'FALSE', '15', 100.5, 0, 0, 'FIRE', 'BURN');");
            DBImportErrors.Instance.ClearErrors();
            Importer().Import();

            // Rows are counted from 0, so the only inventory row is reported as row 0.
            Assert.Contains("Undefined classifier value \"XX\" in inventory row 0.", DBImportErrors.Instance.Errors);
            Assert.Contains("Undefined disturbance type \"BURN\" in inventory row 0.", DBImportErrors.Instance.Errors);
        }
    }
}
