/*
 * Reads the user's text input files into user data lists through one parser class per file kind.
 * The classifier, age class and disturbance type parsers also rebuild lookups kept here: value
 * name sets per classifier position, age classes by name, and disturbance type IDs. The
 * disturbance event, inventory and transition rule parsers receive those lookups and the yield
 * parser the classifier sets and age class count, so these must be loaded first; classifiers and
 * age classes may instead come from a UserDataSet. Parse methods keep the parser's result in a
 * field and return it.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.IO;
using CBMSIT.UserData;

namespace CBMSIT.TextImport
{
    public class TextImporter
    {
        #region Strings used during import

        /// <summary>
        /// Loaded once from resources when the class's static fields are initialized.
        /// </summary>
        public static string UnexpectedItemInFile = Global.StringUtilities.GetStringResource("CBMSIT_UnexpectedItemInFile");
        public static string AgeClassSizeError = Global.StringUtilities.GetStringResource("CBMSIT_AgeClassSizeError");
        public static string AgeClassNameError = Global.StringUtilities.GetStringResource("CBMSIT_AgeClassNameError");
        public static string ClassifierValueNameError = Global.StringUtilities.GetStringResource("CBMSIT_ClassifierValueNameError");

        public static string UndefinedClassifierValue = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedClassifierValue");
        public static string InvalidClassifierValue = Global.StringUtilities.GetStringResource("CBMSIT_InvalidClassifierValue");
        public static string InvalidBooleanUsingAgeClassToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidBooleanUsingAgeClassToken");
        public static string InvalidAgeClassIdentifier = Global.StringUtilities.GetStringResource("CBMSIT_InvalidAgeClassIdentifier");
        public static string InvalidAgeToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidAgeToken");
        public static string InvalidAreaToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidAreaToken");
        public static string InvalidDelayToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidDelayToken");
        public static string InvalidEligibilityToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidEligibilityToken");
        public static string InvalidEfficiencyToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidEfficiencyToken");
        public static string InvalidSortTypeToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidSortTypeToken");
        public static string InvalidTargetTypeToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidTargetTypeToken");
        public static string InvalidRegenDelayToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidRegenDelayToken");
        public static string InvalidResetAgeToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidResetAgeToken");
        public static string InvalidTargetSumToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidTargetSumToken");
        public static string InvalidPercentToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidPercentToken");
        public static string InvalidDisturbanceTypeToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidDisturbanceTypeToken");
        public static string InvalidYearToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidYearToken");
        public static string ClassifierValueNumberError = Global.StringUtilities.GetStringResource("CBMSIT_ClassifierValueNumberError");
        public static string YieldValueNumberError = Global.StringUtilities.GetStringResource("CBMSIT_YieldValueNumberError");
		public static string InvalidUNFCCCLandClassToken = Global.StringUtilities.GetStringResource("CBMSIT_InvalidUNFCCCLandClassToken");

        #endregion

        /// <summary>
        /// Entry i holds the value names of the i-th classifier; null until the UserDataSet
        /// constructor or ParseClassifiers fills it.
        /// </summary>
        HashSet<String>[] ClassifierSets;
        /// <summary>
        /// Null until ParseDisturbanceTypes runs or a caller assigns it; the UserDataSet
        /// constructor does not set it, so parsers built before then receive null.
        /// </summary>
        public HashSet<String> DisturbanceTypeLookup;
        public Dictionary<string, AgeClass> AgeClassLookup = new Dictionary<string, AgeClass>();

        // Store these as generic lists for universal access.
        List<Classifier> Classifiers = new List<Classifier>();

        /// <summary>
        /// Hold the latest result of each Parse method.
        /// </summary>
        List<DisturbanceEvent> DisturbanceEvents;
        List<DisturbanceType> DisturbanceTypes;
        List<Inventory> Inventories;
        List<InitializedInventory> InitializedInventory;
        List<AgeClass> AgeClasses = new List<AgeClass>();
        List<TransitionRule> Transitions;
        List<Eligibility> Eligibilities;
        List<Yield> Yields;


        /// <summary>
        /// Passed to parsers; both stay 0 until a constructor with user data or a parse sets them.
        /// </summary>
        public int NumberOfClassifiers;
        public int NumberOfAgeClasses;

        /// <summary>
        /// Leaves counts at 0 and ClassifierSets null; parse classifiers and age classes before
        /// anything that depends on them.
        /// </summary>
        public TextImporter() { }

        /// <summary>
        /// Seeds the lookups from existing user data so later files can be checked against it
        /// without re-reading classifier and age class files.
        /// </summary>
        public TextImporter(UserDataSet userdata)
        {
            NumberOfAgeClasses = userdata.AgeClasses.Count;
            foreach (AgeClass userAgeClass in userdata.AgeClasses)
            {
                AgeClasses.Add(userAgeClass);
                // Dictionary.Add throws ArgumentException if two age classes share a name.
                AgeClassLookup.Add(userAgeClass.Name, userAgeClass);
            }

            NumberOfClassifiers = userdata.Classifiers.Count;
            {
                // The block only scopes the counter i, which pairs each classifier with its slot
                // in ClassifierSets in list order.
                int i = 0;
                this.ClassifierSets = new HashSet<string>[userdata.Classifiers.Count];
                foreach (Classifier userClassifier in userdata.Classifiers)
                {
                    HashSet<string> lookup = new HashSet<string>();
                    foreach (ClassifierValue val in userClassifier.ClassifierValues)
                    {
                        lookup.Add(val.Name);
                    }
                    ClassifierSets[i++] = lookup;
                }
            }
        }

        #region parsers
        /// <summary>
        /// Replaces the classifier list, count and value sets together so later parsers see
        /// matching data; duplicate value names collapse to one entry.
        /// </summary>
        public List<Classifier> ParseClassifiers(string Path)
        {
            ClassifierParser Parser = new ClassifierParser(Path);
            Parser.ParseClassifierFile();

            Classifiers = Parser.Classifiers;
            NumberOfClassifiers = Classifiers.Count;
            this.ClassifierSets = new HashSet<string>[NumberOfClassifiers];
            for (int i = 0; i < NumberOfClassifiers; i++)
            {
                this.ClassifierSets[i] = new HashSet<string>();
                foreach (ClassifierValue val in Classifiers[i].ClassifierValues)
                {
                    if (!ClassifierSets[i].Contains(val.Name))
                    {
                        ClassifierSets[i].Add(val.Name);
                    }
                }
            }
            return Classifiers;
        }

        // Returns a list that should be assigned to the userdataset
        public List<AgeClass> ParseAgeClasses(string Path)
        {
            // Replaces the age class list and rebuilds the name lookup; a duplicate name throws
            // ArgumentException after AgeClasses is already reassigned but before
            // NumberOfAgeClasses is updated.
            AgeClassParser Parser = new AgeClassParser(Path);
            Parser.ParseAgeClassFile();

            AgeClasses = Parser.AgeClasses;
            AgeClassLookup = new Dictionary<string, AgeClass>();
            for (int i = 0; i < AgeClasses.Count; i++)
            {
                AgeClassLookup.Add(AgeClasses[i].Name, AgeClasses[i]);
            }
            NumberOfAgeClasses = AgeClasses.Count;
            return AgeClasses;
        }

        public List<DisturbanceEvent> ParseDisturbanceEvents(string Path)
        {
            DisturbanceEventsParser Parser = new DisturbanceEventsParser(
                Path, NumberOfClassifiers, ClassifierSets, AgeClassLookup, DisturbanceTypeLookup);
            Parser.ParseDisturbanceEventsFile();

            DisturbanceEvents = Parser.DisturbanceEvents;
            return DisturbanceEvents;
        }

        public List<DisturbanceType> ParseDisturbanceTypes(string Path)
        {
            DisturbanceTypeParser Parser = new DisturbanceTypeParser(Path);
            Parser.ParseDisturbanceTypesFile();

            DisturbanceTypes = Parser.DisturbanceTypes;
            // Builds a new ID set; duplicate IDs collapse into one entry.
            this.DisturbanceTypeLookup = new HashSet<string>();
            for (int i = 0; i < DisturbanceTypes.Count; i++)
            {
                this.DisturbanceTypeLookup.Add(DisturbanceTypes[i].ID);
            }

            return DisturbanceTypes;
        }

        public List<Yield> ParseYields(string Path)
        {
            // Receives only the classifier count, age class count and classifier value sets, not
            // the age class or disturbance type lookups.
            YieldParser Parser = new YieldParser(Path, NumberOfClassifiers, NumberOfAgeClasses, this.ClassifierSets);
            Parser.ParseYieldFile();

            Yields = Parser.Yields;
            return Yields;
        }

        /// <summary>
        /// Determines from the number of columns in the first data line of an inventory file
        /// whether it should be read with the ParseInventory method (Inventory class)
        /// or the ParseInitializedInventory method (InitializedInventory class)
        /// </summary>
        public InventoryFileType IdentifyInventoryFile(string Path)
        {
            // Picks the inventory layout from the column count of the first data line;
            // NumberOfClassifiers must already be set, since it fixes the threshold.
            string line;
            using (StreamReader reader = new StreamReader(File.OpenRead(Path)))
            {
                // Skips blank lines and lines whose trimmed text starts with "!" until a data line
                // or the end of the file.
                do
                {
                    line = reader.ReadLine();
                } while (line != null && (line.Trim().StartsWith("!") || line.Trim() == ""));

                // Splits on spaces and tabs, ignoring runs of them; with no data line the array is
                // empty and the file counts as plain Inventory.
                string[] Steps = (line ?? "").Split(new char[] { ' ', '\t' }, StringSplitOptions.RemoveEmptyEntries);

                // More than classifiers plus 8 columns means initialized: with 3 classifiers the
                // threshold is 11, so 12 columns give InitializedInventory and 11 give Inventory.
                if (Steps.Length > NumberOfClassifiers + 8)
                {
                    return InventoryFileType.InitializedInventory;
                }
                else
                {
                    return InventoryFileType.Inventory;
                }
            }
		}
							
		/// <summary>
		/// Same parser and lookups as ParseInventory; only the parse call and result list differ.
		/// </summary>
		public List<InitializedInventory> ParseInitializedInventory(string Path)
		{
			InventoryParser Parser = new InventoryParser(Path, NumberOfClassifiers,
				ClassifierSets, AgeClassLookup, DisturbanceTypeLookup);
			Parser.ParseInitializedInventoryFile();

			InitializedInventory = Parser.InitializedInventory;
			return InitializedInventory;
		}
		
		public List<Inventory> ParseInventory(string Path)
		{
			InventoryParser Parser = new InventoryParser(Path, NumberOfClassifiers,
				ClassifierSets, AgeClassLookup, DisturbanceTypeLookup);
			Parser.ParseInventoryFile();

			Inventories = Parser.Inventories;
			return Inventories;
        }

        public List<TransitionRule> ParseTransitionRules(string Path)
        {
            
            TransitionRuleParser Parser = new TransitionRuleParser(Path, NumberOfClassifiers,
                ClassifierSets, AgeClassLookup, DisturbanceTypeLookup);
            Parser.ParseTransitionRuleFile();

            Transitions = Parser.Transitions;
            return Transitions;
        }

        public List<Eligibility> ParseEligibilities(string Path)
        {
            EligibilityParser Parser = new EligibilityParser();
            Parser.ParseEligibiltyFile();
            return Eligibilities;
        }

        #endregion
    }
}
