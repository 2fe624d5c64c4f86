/*
 * These tests exercise the text importer's parsers for classifiers, age classes, disturbance
 * types, inventory, disturbance events, transition rules and yields, along with the lexer and how
 * parse errors are reported. Each test writes its input through Write into a GUID-named temp
 * directory. The constructor creates that directory and Dispose deletes it, and xUnit builds a
 * fresh instance for every test. Tests that parse inventory, events or rules load the definitions
 * into the same importer first.
 */
using System;
using System.IO;
using System.Linq;
using CBMSIT;
using CBMSIT.TextImport;
using CBMSIT.UserData;
using Xunit;

namespace CBMSIT.Tests
{
    public class TextImportTests : IDisposable
    {
        /// <summary>
        /// The "N" format gives 32 hex digits without hyphens, so each instance gets its own
        /// directory and runs never share files.
        /// </summary>
        private readonly string dir = Path.Combine(Path.GetTempPath(), "cbmsit_text_" + Guid.NewGuid().ToString("N"));

        public TextImportTests()
        {
            Directory.CreateDirectory(dir);
        }

        public void Dispose()
        {
            // The recursive delete also removes every file that Write created.
            Directory.Delete(dir, true);
        }

        internal string Write(string name, string text)
        {
            string path = Path.Combine(dir, name);
            // Converting CRLF to LF keeps line numbers and character offsets the same whatever the
            // source line endings are, and the CharIndex check below depends on this.
            File.WriteAllText(path, text.Replace("\r\n", "\n"));
            return path;
        }

        /// <summary>Classifiers, age classes and disturbance types, which the other files are checked against.</summary>
        internal TextImporter ParseDefinitions()
        {
            TextImporter importer = new TextImporter();
            importer.ParseClassifiers(Write("classifiers.txt",
                "! classifiers\n/* 'Species'\nSW 'Softwood'\nHW 'Hardwood'\n*/\n/* 'SPU'\nS1 'British Columbia - Pacific Maritime'\n*/\n"));
            importer.ParseAgeClasses(Write("ageclasses.txt", "AGEID0 0\nAGEID1 10\nAGEID2 10\n"));
            importer.ParseDisturbanceTypes(Write("disturbancetypes.txt", "! types\nFIRE 'Wildfire'\nCC 'Clearcut harvesting'\n"));
            return importer;
        }

        [Fact]
        public void ParsesEachKindOfInputFile()
        {
            TextImporter importer = new TextImporter();
            var classifiers = importer.ParseClassifiers(Write("classifiers.txt",
                "! classifiers\n/* 'Species'\nSW 'Softwood'\nHW 'Hardwood'\n*/\n/* 'SPU'\nS1 'British Columbia - Pacific Maritime'\n*/\n"));
            Assert.Equal(new[] { "Species", "SPU" }, classifiers.Select(c => c.Name));
            Assert.Equal(new[] { "SW", "HW" }, classifiers[0].ClassifierValues.Select(v => v.Name));
            Assert.Equal("British Columbia - Pacific Maritime", classifiers[1].ClassifierValues[0].Description);

            var ageClasses = importer.ParseAgeClasses(Write("ageclasses.txt", "AGEID0 0\nAGEID1 10\nAGEID2 10\n"));
            // Each size is added to the previous class. AGEID0 (size 0) starts at 0. AGEID1 (size
            // 10) starts at 1 and ends at 10. AGEID2 starts at 11 and ends at 20.
            Assert.Equal(new[] { 0, 1, 11 }, ageClasses.Select(a => a.StartYear));
            Assert.Equal(20, ageClasses[2].EndYear);

            var types = importer.ParseDisturbanceTypes(Write("disturbancetypes.txt", "! types\nFIRE 'Wildfire'\nCC 'Clearcut harvesting'\n"));
            Assert.Equal("CC", types[1].ID);
            Assert.Equal("Clearcut harvesting", types[1].Name);

            // The first row gives a numeric age of 15. The second sets the flag to TRUE and names
            // AGEID1 instead, and its trailing 7 becomes the spatial reference.
            string inventoryPath = Write("inventory.txt", "SW S1 FALSE 15 100.5 0 0 FIRE CC\nHW S1 TRUE AGEID1 40 0 0 FIRE FIRE 7\n");
            Assert.Equal(InventoryFileType.Inventory, importer.IdentifyInventoryFile(inventoryPath));
            var inventory = importer.ParseInventory(inventoryPath);
            Assert.Equal(2, inventory.Count);
            Assert.Equal(100.5, inventory[0].Area);
            Assert.Equal("CC", inventory[0].MostRecentDisturbance);
            // Ten entries, the same as AGEID1's size of 10.
            Assert.Equal(10, inventory[1].AgeClassInventory.Count);
            Assert.Equal(7, inventory[1].SpatialReference);

            // There are 21 "-1" eligibility columns, joined by single spaces.
            string eligibility = string.Join(" ", Enumerable.Repeat("-1", 21));
            var events = importer.ParseDisturbanceEvents(Write("events.txt",
                "SW ? FALSE 0 200 0 200 " + eligibility + " 1 3 A 50.5 CC 2\n? S1 TRUE AGEID1 AGEID2 AGEID1 AGEID2 " + eligibility + " 0.5 12 P 0.25 FIRE 5\n"));
            Assert.Equal(2, events.Count);
            Assert.Equal(TargetType.Area, events[0].target);
            Assert.Equal(SortType.SORT_BY_SW_AGE, events[0].Sort);
            // With TRUE the age fields are class IDs. AGEID1 maps to its start year 1 and AGEID2
            // to its end year 20, which gives {1, 20, 1, 20}.
            Assert.Equal(new[] { 1, 20, 1, 20 }, events[1].AgeClasses);
            // A target type of "A" gives Area and "P" gives Proportion. Sort code 3 on the first
            // row gives SORT_BY_SW_AGE.
            Assert.Equal(TargetType.Proportion, events[1].target);

            var rules = importer.ParseTransitionRules(Write("transitions.txt", "SW ? FALSE -1 -1 -1 -1 CC HW S1 0 0 100\n"));
            Assert.Single(rules);
            Assert.Equal("HW", rules[0].TargetClassifierValues[1]);
            Assert.Equal(100.0, rules[0].Percent);
            // a rule's optional spatial reference ends its line
            rules = importer.ParseTransitionRules(Write("spatial_transitions.txt",
                "SW ? FALSE -1 -1 -1 -1 CC HW S1 0 0 100 4\nHW ? FALSE -1 -1 -1 -1 FIRE SW S1 0 0 100\n"));
            // A rule with no trailing number gets -1.
            Assert.Equal(new[] { 4, -1 }, rules.Select(r => r.SpatialReference));

            // Each row has three classifier values, then the leading species, then one volume per
            // age. The "?" wildcards are kept as they are.
            var yields = importer.ParseYields(Write("yields.txt", "! species spu leading 3 volumes\nSW S1 SW 0 50.5 120\n? ? HW 0 10 20\n"));
            Assert.Equal(2, yields.Count);
            Assert.Equal("SW", yields[0].SpeciesClassifier);
            Assert.Equal(new[] { 0.0, 50.5, 120.0 }, yields[0].YieldCurve);
            Assert.Equal("?", yields[1].Classifiers[2]);
        }

        [Fact]
        public void BlockStartOfTwoCharactersKeepsTheBlockContents()
        {
            // The lexer reads the file through a ReadAheadStream and uses the LineComment token as
            // its only token definition.
            Lexer lexer = new Lexer(new ReadAheadStream(File.OpenRead(Write("block.txt", "a //note\n"))));
            lexer.AddTokenData(new TokenData { Name = "LineComment", ExactMatch = "//", BlockType = true,
                BlockTerminator = new[] { new TokenData { Name = TokenType.LF, ExactMatch = "\n" } } });
            // The two-character start comes back as one token, and the block body follows it with
            // no characters lost.
            Assert.Equal("//", lexer.GetNextToken(false).Value);
            Assert.Equal("note", lexer.GetNextToken(false).Value);
        }

        [Fact]
        public void ParseErrorsGiveTheMessageLineAndPosition()
        {
            // The inventory and transition checks below need these definitions so they can reject
            // undefined values.
            TextImporter importer = ParseDefinitions();

            // a yield row one volume short runs into the next row's first classifier value
            ParseException ex = Assert.Throws<ParseException>(() =>
                importer.ParseYields(Write("bad_yields.txt", "SW S1 SW 0 50\nHW S1 HW 0 10 20\n")));
            Assert.Equal(2, ex.LineNumber);
            Assert.Equal("HW", ex.Token.Value);
            // The message names the expected volume count and the line.
            Assert.Contains("3 volumes", ex.Message);
            Assert.Contains("line 2", ex.Message);

            // an undefined classifier value in the inventory
            ex = Assert.Throws<ParseException>(() =>
                importer.ParseInventory(Write("bad_inventory.txt", "SW S1 FALSE 15 100 0 0 FIRE CC\nXX S1 FALSE 15 100 0 0 FIRE CC\n")));
            Assert.Equal(2, ex.LineNumber);
            Assert.Equal("XX", ex.Token.Value);
            // The first line is 31 characters including its LF, so CharIndex must count from the
            // start of the file, not from the start of the line.
            Assert.True(ex.CharIndex > "SW S1 FALSE 15 100 0 0 FIRE CC\n".Length);

            // an undefined disturbance type in a transition rule
            ex = Assert.Throws<ParseException>(() =>
                importer.ParseTransitionRules(Write("bad_transitions.txt", "SW ? FALSE -1 -1 -1 -1 HARVEST HW S1 0 0 100\n")));
            Assert.Contains("\"HARVEST\" is not a defined disturbance type", ex.Message);

            // a classifier value without its quoted description
            ex = Assert.Throws<ParseException>(() =>
                new TextImporter().ParseClassifiers(Write("bad_classifiers.txt", "/* 'Species'\nSW\nHW 'Hardwood'\n*/\n")));
            // Only the prefix is compared, so the message may carry more text after the constant.
            Assert.Equal(TextImporter.ClassifierValueNameError, ex.Message.Substring(0, TextImporter.ClassifierValueNameError.Length));

            // an age class without its size
            ex = Assert.Throws<ParseException>(() =>
                new TextImporter().ParseAgeClasses(Write("bad_ageclasses.txt", "AGEID0 0\nAGEID1 ten\n")));
            // "ten" is not a number, and the error is reported on the second line.
            Assert.Equal(2, ex.LineNumber);
        }
    }
}
