/*
 * Reads a set of import tables through a CBMDBObject and turns them into in-memory lists of
 * classifiers, age classes, disturbance types, disturbance events, inventory, transition rules and
 * yields. Import runs the readers in a fixed order. The classifier table fixes
 * NumberOfClassifiers, FirstClassifierIndex and the per-classifier value sets. The age class table
 * fills the age class lookup, and the disturbance type table fills the type lookup. The event,
 * inventory, transition rule and yield readers then find their columns by offsets from
 * NumberOfClassifiers and check cells against those lookups. Column-count and duplicate problems
 * throw DBImportException, while most bad cell values are recorded in the shared DBImportErrors
 * collection and the row is still kept.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Data;
using System.Data.Odbc;
using System.Data.OleDb;
using System.Data.SqlClient;
using System.Windows.Forms;
using System.Resources;
using System.Globalization;
using System.Threading;


using CBMSIT.UserData;
using Global;

namespace CBMSIT.DBImport
{    
    /// <summary>
    /// Each instance is meant for one Import run. The counters, lookups and Progress start at zero
    /// or empty, and Import adds to them without clearing them. Status is the only thing rebuilt at
    /// the start of Import.
    /// </summary>
    public class DBImporter
    {
        private const string selectPrefix = "SELECT * FROM ";
        /// <summary>
        /// Each completed step before yields adds 13 to this value, and the yield step sets it to
        /// 100; see Import for the full sequence.
        /// </summary>
        private int progress;
        public int Progress { get { return progress; } }
        /// <summary>
        /// Index value of the first classifier name row in the classifier table, and -1 until
        /// ImportClassifiers runs. Every reader keys classifier values by column position plus this
        /// number. With a first index of 1, the value in column 0 is stored under key 1 and the
        /// value in column 2 under key 3.
        /// </summary>
        private int FirstClassifierIndex = -1;

        /// <summary>
        /// Counted up once per classifier name row by ImportClassifiers. The event, inventory,
        /// transition rule and yield readers use it as the number of leading classifier columns and
        /// as the base of every fixed column offset.
        /// </summary>
        public int NumberOfClassifiers;        
        /// <summary>
        /// Incremented once per age class row; ImportYields expects this many yield value columns
        /// after the species column.
        /// </summary>
        public int NumberOfAgeClasses;
        
        /// <summary>
        /// Receives one localized line per finished import step. Import replaces it with a new
        /// builder first, so Status reflects only the latest run.
        /// </summary>
        private StringBuilder statusStringBuilder = 
            new StringBuilder();
        public string Status { get { return statusStringBuilder.ToString(); } }

        /// <summary>
        /// Holds one set per classifier, in the order of the classifier name rows, so position i
        /// matches classifier column i in the data tables. A set holds the value labels and
        /// aggregate ids read from the classifier table. It also holds any values added on the fly
        /// when AddMissingClassifierValues is set.
        /// </summary>
        private List<HashSet<string>> ClassifierValueLookup = new List<HashSet<string>>();
        /// <summary>
        /// Maps an age class name to its AgeClass. The event, transition rule and inventory readers
        /// look names up here to turn age class cells into years. Names must be unique, because
        /// ImportAgeClasses throws on a repeat.
        /// </summary>
        private Dictionary<string, AgeClass> AgeClassLookups = new Dictionary<string, AgeClass>();

        /// <summary>
        /// Maps a disturbance type ID to its name. Only the keys are consulted: events, inventory
        /// and transition rules accept a disturbance type cell only if it equals an ID exactly.
        /// </summary>
        private Dictionary<string, string> DisturbanceTypesLookup = new Dictionary<string, string>();

        private List<Classifier> classifiers;
        /// <summary>
        /// With AddMissingClassifierValues set, later readers append on-the-fly values to these
        /// Classifier objects, so their value lists can grow after ImportClassifiers has returned.
        /// </summary>
        public List<Classifier> Classifiers
        {
            get { return classifiers; }
        }

        private List<AgeClass> ageclasses;
        public List<AgeClass> AgeClasses
        {
            get { return ageclasses; }
        }

        private List<DisturbanceEvent> distevents;
        public List<DisturbanceEvent> DisturbanceEvents
        {
            get { return distevents; }
        }

        private List<DisturbanceType> disttypes;
        public List<DisturbanceType> DisturbanceTypes
        {
            get { return disttypes; }
        }
        
        private List<Eligibility> eligibilities;
        public List<Eligibility> Eligibilities
        {
            get { return eligibilities; }
        }

        private List<Inventory> inventory;
        public List<Inventory> Inventories
        {
            get { return inventory; }
        }

        /// <summary>
        /// Only one of inventory and initializedInventory is filled per Import;
        /// DetermineInventoryType picks which, and the other stays null.
        /// </summary>
        private List<InitializedInventory> initializedInventory; 
        public List<InitializedInventory> InitializedInventory
        {
            get { return initializedInventory; }
        }

        /// <summary>
        /// Stays null when the constructor was given a blank transition rule table name, because
        /// Import then skips that step.
        /// </summary>
        private List<TransitionRule> tranrules;
        public List<TransitionRule> TransitionRules
        {
            get { return tranrules; }
        }

        private List<Yield> yields;
        public List<Yield> Yields
        {
            get { return yields; }
        }

        /// <summary>
        /// The constructor clears this when the transition rule table name is blank, which makes
        /// Import skip that step.
        /// </summary>
        bool importTransitionRules = true;

        /// <summary>
        /// The queries are built once in the constructor. Most table names are also kept as fields,
        /// where they appear in column-count error messages.
        /// </summary>
        private string AgeClassSelectQuery;
        private string ClassifiersSelectQuery;
        private string DisturbanceEventsSelectQuery;
        private string DisturbanceTypesSelectQuery;
        private string EligibilitySelectQuery;
        private string InventorySelectQuery;
        private string TransitionRulesSelectQuery;
        private string YieldSelectQuery;

        private string ClassifiersTableName;
        private string DisturbanceEventsTableName;
        private string DisturbanceTypesTableName;
        private string EligibilityTableName;
        private string InventoryTableName;
        private string TransitionRulesTableName;
        private string YieldTableName;
        private Controllers.CBMDBObject importDB;

        /// <summary>
        /// When true, classifier values found in data tables but missing from the classifier table
        /// are added to the lookup and to the matching Classifier instead of being reported as
        /// undefined.
        /// </summary>
        private bool AddMissingClassifierValues;

        /// <summary>
        /// Stores the table names and builds one SELECT per table; nothing is read from the
        /// database until Import is called. Each name goes through EscapeTableName and is wrapped
        /// in square brackets, so a table named Yield]X gives SELECT * FROM [Yield]]X].
        /// </summary>
        public DBImporter(Controllers.CBMDBObject ImportDB,
            string AgeClassTableName,
            string ClassifiersTableName,
            string DisturbanceEventsTableName,
            string DisturbanceTypesTableName,
            string EligibilityTableName,
            string InventoryTableName,
            string TransitionRulesTableName,
            string YieldTableName,
            bool AddMissingClassifierValues)
        {
            this.importDB = ImportDB;
            this.YieldTableName = YieldTableName;
            this.TransitionRulesTableName = TransitionRulesTableName;
            this.DisturbanceEventsTableName = DisturbanceEventsTableName;
            this.InventoryTableName = InventoryTableName;
            this.EligibilityTableName = EligibilityTableName;
            this.DisturbanceTypesTableName = DisturbanceTypesTableName;
            this.ClassifiersTableName = ClassifiersTableName;
            this.AddMissingClassifierValues = AddMissingClassifierValues;
            // The age class table name is used only to build this query and is not stored on its
            // own.
            this.AgeClassSelectQuery = "SELECT * FROM [" + EscapeTableName(AgeClassTableName) + "]";
            this.ClassifiersSelectQuery = "SELECT * FROM [" + EscapeTableName(ClassifiersTableName) + "]";
            this.DisturbanceEventsSelectQuery = "SELECT * FROM [" + EscapeTableName(DisturbanceEventsTableName) + "]";
            this.DisturbanceTypesSelectQuery = "SELECT * FROM [" + EscapeTableName(DisturbanceTypesTableName) + "]";
            this.EligibilitySelectQuery = "SELECT * FROM [" + EscapeTableName(EligibilityTableName) + "]";
            this.InventorySelectQuery = "SELECT * FROM [" + EscapeTableName(InventoryTableName) + "]";
            this.TransitionRulesSelectQuery = "SELECT * FROM [" + EscapeTableName(TransitionRulesTableName) + "]";
            this.YieldSelectQuery = "SELECT * FROM [" + EscapeTableName(YieldTableName) + "]";

            // Trim is called on TransitionRulesTableName, so it must not be null. A name that is
            // empty or only whitespace turns the transition rule step off.
            if (TransitionRulesTableName.Trim() == "") {
                importTransitionRules = false;
            }
            
        }

        // doubles closing brackets so a table name cannot end the bracketed identifier
        private static string EscapeTableName(string tableName)
        {
            // A null name is passed through unchanged instead of throwing.
            if (tableName == null)
            {
                return null;
            }
            // Example: a]b becomes a]]b, which inside brackets is read as the single name a]b.
            return tableName.Replace("]", "]]");
        }

        private void FillLookupTablesFromUserData(UserData.UserDataSet userdata)
        {
            NumberOfAgeClasses = userdata.AgeClasses.Count;
            foreach (AgeClass ageclass in userdata.AgeClasses) {
                AgeClassLookups.Add(ageclass.Name, ageclass);
            }
            NumberOfClassifiers = userdata.Classifiers.Count;
            foreach (Classifier classifier in userdata.Classifiers) {
                HashSet<string> vals = new HashSet<string>();
                foreach (ClassifierValue classifierValue in classifier.ClassifierValues) {
                    vals.Add(classifierValue.Name);
                }
                ClassifierValueLookup.Add(vals);
            }
        }
        // Imports the tables of the import db and populates the importer's lists with their contents.
        public void Import()
        {
            // The steps run in a fixed order because later steps depend on earlier ones.
            // Classifiers set NumberOfClassifiers, FirstClassifierIndex and ClassifierValueLookup.
            // Age classes fill AgeClassLookups and NumberOfAgeClasses, and disturbance types fill
            // DisturbanceTypesLookup. The remaining readers check their cells against all three.
            // An exception from any step ends Import, leaving the later lists null and Status
            // without their lines.
            statusStringBuilder = new StringBuilder();
            {
                // The message is fetched before the step runs but appended only after the step
                // returns, so Status lists only the steps that completed.
                string ClassifierImportMesage = 
                    Global.StringUtilities.GetStringResource("CBMSIT_ClassifiersImported");
                this.classifiers = ImportClassifiers();
                statusStringBuilder.AppendLine(ClassifierImportMesage);
                // On a fresh instance Progress goes 13, 26, 39, 52 and 65, then 78 after
                // transition rules, and finally 100 after yields. Without a transition rule table
                // it jumps from 65 straight to 100.
                progress += 13; 
            }
            {
                string ageclassImportMesage = 
                    Global.StringUtilities.GetStringResource("CBMSIT_AgeClassesImported");
                this.ageclasses = ImportAgeClasses();
                statusStringBuilder.AppendLine(ageclassImportMesage);
                progress += 13;             
            }
            
            {
                string disttypesImportMessage = 
                    Global.StringUtilities.GetStringResource("CBMSIT_DisturbanceTypesImported");
                // Must run before the event, inventory and transition rule readers, which check
                // disturbance type IDs against DisturbanceTypesLookup.
                this.disttypes = ImportDisturbanceTypes();
                statusStringBuilder.AppendLine(disttypesImportMessage);
                progress += 13;
            }
            {
                string distsImportMessage = 
                    Global.StringUtilities.GetStringResource("CBMSIT_DisturbanceEventsImported");
                this.distevents = ImportDisturbanceEvents();
                statusStringBuilder.AppendLine(distsImportMessage);
                progress += 13;
            }
            {
                string inventoryImportMessage = 
                    Global.StringUtilities.GetStringResource("CBMSIT_InventoryImported");
                // This step fills either inventory or initializedInventory instead of returning a
                // list.
                ImportInventory();
                statusStringBuilder.AppendLine(inventoryImportMessage);
                progress += 13;
            }


            
            // tranrules is left null when this step is skipped.
            if (importTransitionRules) {
                string tranrulesImportMessage = 
                    Global.StringUtilities.GetStringResource("CBMSIT_TransitionRulesImported");
                this.tranrules = ImportTransitionRules();
                statusStringBuilder.AppendLine(tranrulesImportMessage);
                progress += 13;
            }
            {
                string yieldsImportMessage = 
                    Global.StringUtilities.GetStringResource("CBMSIT_YieldsImported");
                this.yields = ImportYields();
                statusStringBuilder.AppendLine(yieldsImportMessage);
                // Set rather than added, so the final value is 100 whether or not the transition
                // rule step ran.
                progress = 100;
            }
        }
        /// <summary>
        /// Must run after ImportClassifiers, because the layout test depends on NumberOfClassifiers
        /// and both readers index columns from it.
        /// </summary>
        private void ImportInventory()
        {
            //instead of importing both the inventory and the initalizedInventory data
            //we first establish which kind of data we are importing, then call the corresponding
            //import function
            DataTable inventoryTbl = importDB.GetDataTable(InventorySelectQuery);
            // The reader is chosen from the column count alone, so the table must already match
            // one of the two layouts.
            InventoryFileType type = DetermineInventoryType(inventoryTbl);
            if (type == InventoryFileType.Inventory)
            {
                this.inventory = ImportInventory(inventoryTbl);
            }
            else
            {
                this.initializedInventory = ImportInitializedInventory(inventoryTbl);
            }            
        }

        private InventoryFileType DetermineInventoryType(DataTable InventoryTable)
        {
            // A plain inventory table has at most NumberOfClassifiers + 8 columns: the
            // classifiers, five fixed columns and up to three optional ones. Anything wider is
            // read as initialized inventory. Example with 4 classifiers: 12 columns is plain
            // inventory and 13 is initialized.
            if (InventoryTable.Columns.Count > NumberOfClassifiers + 8)
            {
                return InventoryFileType.InitializedInventory;
            }
            return InventoryFileType.Inventory;
        }
        /// <summary>
        /// Expected layout: column 0 is the classifier index and column 1 is the value label, or
        /// _CLASSIFIER on a classifier's name row. Column 2 is the text passed to Classifier on
        /// name rows and passed as the third ClassifierValue argument on value rows. Optional
        /// columns from 3 onward list the members of an aggregate. NumberOfClassifiers and
        /// ClassifierValueLookup are grown here, one classifier at a time.
        /// </summary>
        private List<Classifier> ImportClassifiers()
        {
            List<Classifier> classifiers = new List<Classifier>();

            DataTable ClassifiersTable = 
                importDB.GetDataTable(ClassifiersSelectQuery);
            // Fewer than three columns stops the import; the message is added to the shared error
            // list and also thrown.
            if (ClassifiersTable.Columns.Count < 3)
            {
                string errorMessage =
                    string.Format(DBImportErrorStrings.TableColumnCountError,
                    Global.StringUtilities.GetStringResource("CBMGIT_Classifiers"),
                    ClassifiersTableName);
                DBImportErrors.Instance.Errors.Add(errorMessage);
                throw new DBImportException(errorMessage);
            }
            DataColumn index_col = ClassifiersTable.Columns[0];
            DataColumn value_col = ClassifiersTable.Columns[1];
            DataColumn desc_col = ClassifiersTable.Columns[2];
            //querying for rows with classifier names identified by the value
            //"_CLASSIFIER" in the value column, ordered by classifier index
            DataRow[] classifierNameRows =
                ClassifiersTable.Select("[" + value_col.ColumnName + "] = '_CLASSIFIER'", index_col.ColumnName + " ASC");
            // The table must contain at least one _CLASSIFIER row, otherwise the [0] access
            // throws. The first row after sorting sets FirstClassifierIndex, the base for every
            // classifier value key in the later readers.
            FirstClassifierIndex = ConvertToInt32(classifierNameRows[0][index_col].ToString(), index_col.ColumnName);
            // The classifier's 0-based position, which matches its column position in the data
            // tables and its slot in ClassifierValueLookup.
            int classifierIndex = 0;

            //get all the classifier values
            foreach (DataRow classifierValueRow in classifierNameRows)
            {
                // Maps value Name to ClassifierValue for this classifier only. It is used to
                // detect duplicates and to resolve aggregate members, and is discarded before the
                // next classifier.
                Dictionary<string, ClassifierValue> temp_classifiervalue_lookup = 
                    new Dictionary<string, ClassifierValue>();
                // Aggregate rows are collected here and resolved only after every plain value row
                // of this classifier has been read, so an aggregate may name values that appear
                // later in the table.
                List<DataRow> temp_classifieraggvalues = new List<DataRow>();
                #region identify classifiers, create classifier objects for each
                // The index cell of the name row identifies this classifier in the table. It is
                // also the value used to select its value rows below.
                int row_id = ConvertToInt32(classifierValueRow[index_col].ToString(), 
                    index_col.ColumnName);
                Classifier tempClassifiers = new Classifier(classifierIndex, row_id,
                    classifierValueRow[desc_col].ToString());//instantiate classifiers
                ++classifierIndex;
                // On a fresh instance the counter, the Classifier list and the value-set list grow
                // together here. That is why NumberOfClassifiers - 1 below points at this
                // classifier's set.
                ++this.NumberOfClassifiers;
                ClassifierValueLookup.Add(new HashSet<string>());
                classifiers.Add(tempClassifiers);
                #endregion
                #region identify classifier values
                // Selects every row sharing this classifier's index, including the name row
                // itself; the reference comparison below skips that row because Select returns the
                // table's own DataRow objects.
                DataRow[] classifierValueRows =
                    ClassifiersTable.Select("[" + index_col.ColumnName + "] = "
                    + row_id);
                foreach (DataRow classifierValueLine in classifierValueRows)
                {
                    if (classifierValueLine != classifierValueRow) //we already have the classifier
                    {
                        //classifiervalues or aggregates depending on value of classifier aggregate ID
                        //if there is a value in the classifier aggregate ID field populate the temp_classifieraggvalues
                        if (ClassifiersTable.Columns.Count > 3 &&
                            classifierValueLine[3].ToString().Trim() != "")
                        {
                            // A non-blank column 3 marks the row as an aggregate. The Count > 3
                            // test keeps tables with exactly three columns from indexing a column
                            // that is not there.
                            temp_classifieraggvalues.Add(classifierValueLine);
                        }
                        else
                        {
                            // Column 2 goes to the ClassifierValue as its third argument. Column
                            // 1, the label, is what gets stored in ClassifierValueLookup and later
                            // matched against data cells.
                            string cvidString = classifierValueLine[2].ToString();
                            string cvlabel = classifierValueLine[1].ToString();
                            ClassifierValue tempClassifierValue =
                                new ClassifierValue(row_id, cvlabel, cvidString);

                            // A comma is reported in the error list, but the value is still kept.
                            if (cvidString.Contains(","))
                            {
                                DBImportErrors.Instance.InsertError("\"" + cvidString + "\" Classifier value names may not contain \",\"");
                            }

                            // a description is required from the importer
                            if (tempClassifierValue.Description.Trim() == "")
                            {
                                // A blank description is filled from the value's Name, so every
                                // stored value has one.
                                tempClassifierValue.Description = tempClassifierValue.Name;
                            }

                            tempClassifiers.ClassifierValues.Add(
                                tempClassifierValue);

                            // Names only have to be unique within one classifier, since this
                            // lookup is rebuilt for each classifier; a repeat throws and ends
                            // Import.
                            if (temp_classifiervalue_lookup.ContainsKey(tempClassifierValue.Name)) {
                                throw new DBImportException("Duplicate Classifier Value ID detected: " + tempClassifierValue.Name);
                            }
                            temp_classifiervalue_lookup.Add(tempClassifierValue.Name, tempClassifierValue);
                            // Labels from column 1 are what the later readers compare their
                            // trimmed data cells against.
                            ClassifierValueLookup[NumberOfClassifiers - 1].Add(cvlabel);

                        }
                    }
                }
                #endregion
                #region populate classifier aggregates (if this classifier has aggregate values)
                foreach(DataRow agg in temp_classifieraggvalues)
                {
                    // The aggregate's id comes from column 1, like a value label. It is added to
                    // the value set so data tables may use it wherever a classifier value is
                    // expected.
                    string aggregateId = agg[value_col].ToString();
                    ClassifierAggregate temp_cvobj
                        = new ClassifierAggregate(aggregateId);
                    ClassifierValueLookup[NumberOfClassifiers-1]
                        .Add(aggregateId);
                    tempClassifiers.AggregatesValues.Add(temp_cvobj);

                    // Member columns start at index 3, the same column that flagged the row as an
                    // aggregate, so column 3 holds the first member.
                    for (int aggcolcount = 3; aggcolcount < ClassifiersTable.Columns.Count; ++aggcolcount)
                    {

                        //If a column of an aggregate row contains no value, skip the column
                        //it is expected that this may be the case sometimes.  otherwise
                        //there may be an error in the aggregate import file
                        string classifieraggValueTemp= agg[aggcolcount].ToString().Trim();
                        if (classifieraggValueTemp != "")
                        {
                            // Members are matched by value Name within this classifier only. An
                            // unknown member is logged and skipped, and the aggregate is kept with
                            // the members that did resolve.
                            if (temp_classifiervalue_lookup.ContainsKey(classifieraggValueTemp))
                            {
                                ClassifierValue temp_cv = temp_classifiervalue_lookup[classifieraggValueTemp];
 
                                temp_cvobj.ClassifierValues.Add(temp_cv);
                            }
                            else
                            {
                                string err_msg = string.Format(
                                    DBImportErrorStrings.UndefinedClassifierValueFromAggregate,
                                    classifieraggValueTemp,
                                    aggregateId);
                                DBImportErrors.Instance.InsertError(err_msg);
                            }
                        }
                    }
                }
                #endregion
            }
            // Each Classifier carries its values and aggregates, and its position in the list is
            // its 0-based classifier index.
            return classifiers;
        }
        private List<AgeClass> ImportAgeClasses()
        {
            // Column 0 is the age class name and column 1 is read as an integer. Rows are taken in
            // table order, which matters because each row's third constructor argument depends on
            // all the rows before it.
            List<AgeClass> ageclasses = new List<AgeClass>();
            DataTable AgeClassTable = 
                importDB.GetDataTable(AgeClassSelectQuery);
            if (AgeClassTable.Columns.Count < 2)
            {
                string errorMessage =
                    string.Format(DBImportErrorStrings.TableColumnCountError,
                    Global.StringUtilities.GetStringResource("SFMMIT_inventory"),
                    InventoryTableName);
                DBImportErrors.Instance.InsertError(errorMessage);
                throw new DBImportException(errorMessage);
            }
            DataColumn ageclass_id_col = AgeClassTable.Columns[0];
            DataColumn ageclass_start_col = AgeClassTable.Columns[1];
            // Running total passed as the third AgeClass argument. Trace with column 1 values 0,
            // 10, 10: the rows get 0, 1 and 11, and the total ends at 21. A row whose value is 0
            // sets the total to 1 instead of adding to it.
            int classEnd = 0;
            foreach (DataRow ageclass in AgeClassTable.Rows)
            {
                string id = ageclass[ageclass_id_col].ToString();
                int start = ConvertToInt32(ageclass[ageclass_start_col].ToString(), ageclass_start_col.ColumnName);
                // The AgeClass receives the running total as it stood before this row is counted.
                AgeClass ac = new AgeClass(id, start, classEnd);
                if (start == 0)
                {
                    classEnd = 1;
                }
                else 
                {
                    classEnd += start;
                }
                
                ageclasses.Add(ac);
                // Names must be unique because the event, inventory and transition rule readers
                // look classes up by name.
                if (AgeClassLookups.ContainsKey(id))
                {
                    string duplicateAgeClass = String.Format("Duplicate age class name \"{0}\" detected" , id);
                    DBImportErrors.Instance.InsertError(duplicateAgeClass);
                    throw new DBImportException(duplicateAgeClass);
                }
                AgeClassLookups.Add(id, ac);
                // ImportYields reads this count to know how many yield value columns follow the
                // species column.
                ++NumberOfAgeClasses;
            }

            return ageclasses;
        }
        private List<DisturbanceType> ImportDisturbanceTypes()
        {
            // Column 0 is the ID, column 1 the name and optional column 2 the description. With
            // only two columns the description falls back to the name.
            List<DisturbanceType> disturbancetypes = new List<DisturbanceType>();
            DataTable DisturbanceTypesTable = 
                importDB.GetDataTable(DisturbanceTypesSelectQuery);
            if (DisturbanceTypesTable.Columns.Count < 2)
            {
                string errorMessage =
                    string.Format(DBImportErrorStrings.TableColumnCountError,
                    Global.StringUtilities.GetStringResource("DisturbanceType"),
                    DisturbanceTypesTableName);
                DBImportErrors.Instance.InsertError(errorMessage);
                throw new DBImportException(errorMessage);
            }

            DataColumn disttype_id_col = DisturbanceTypesTable.Columns[0];
            DataColumn disttype_name_col = DisturbanceTypesTable.Columns[1];
            DataColumn disttype_desc_col = null;
            if (DisturbanceTypesTable.Columns.Count > 2)
            {
                disttype_desc_col = DisturbanceTypesTable.Columns[2];
            }

            foreach (DataRow disttype in DisturbanceTypesTable.Rows)
            {
                // The ID is taken without trimming, so later readers must present exactly the same
                // text to match it.
                string id = disttype[disttype_id_col].ToString();
                string name = disttype[disttype_name_col].ToString();
                // Default description, used when the table has no third column.
                string desc = name;
                if (!(disttype_desc_col == null))
                {
                    desc = disttype[disttype_desc_col].ToString();
                }

                DisturbanceType dt = 
                    new DisturbanceType(id, name, desc);
                disturbancetypes.Add(dt);

                // Dictionary.Add throws ArgumentException on a repeated ID, which ends the import.
                DisturbanceTypesLookup.Add(dt.ID, dt.Name);
            }

            return disturbancetypes;
        }
        private List<DisturbanceEvent> ImportDisturbanceEvents()
        {
            List<DisturbanceEvent> disturbanceevents = new List<DisturbanceEvent>();
            DataTable DisturbanceEventsTable = importDB.GetDataTable(DisturbanceEventsSelectQuery);
            // Layout for N classifiers: columns 0..N-1 hold classifier values and N the
            // use-age-class flag. Columns N+1..N+4 hold the four age bounds and N+5..N+25 the 21
            // eligibility parameters. Efficiency, sort type, target type, target sum, disturbance
            // type and year follow at N+26..N+31, with an optional spatial reference at N+32. With
            // 3 classifiers the table needs at least 35 columns.
            if (DisturbanceEventsTable.Columns.Count < NumberOfClassifiers + 21 + 11)
            {
                string errorMessage =
                    string.Format(DBImportErrorStrings.TableColumnCountError,
                    Global.StringUtilities.GetStringResource("SFMMIT_disturbanceEvents"),
                    DisturbanceEventsTableName);
                DBImportErrors.Instance.InsertError(errorMessage);
                throw new DBImportException(errorMessage);
            }
            // these are the fixed columns in a disturbance event measures file
            // they always come after the classifier value columns
            DataColumn use_age_col = DisturbanceEventsTable.Columns[NumberOfClassifiers];
            DataColumn min_idx_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 1];
            DataColumn max_idx_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 2];
            DataColumn min_min_idx_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 3];
            DataColumn max_max_idx_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 4];

            DataColumn efficiency_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 21 + 5];
            DataColumn sort_type_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 21 + 6];
            DataColumn target_type_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 21 + 7];
            DataColumn targ_sum_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 21 + 8];
            DataColumn dist_type_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 21 + 9];
            DataColumn dist_year_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 21 + 10];
            DataColumn spatial_ref_col = null;
            // The spatial reference column is read only when the table is wider than the minimum;
            // any columns beyond it are ignored.
            if (DisturbanceEventsTable.Columns.Count > NumberOfClassifiers + 21 + 11)
            {
                spatial_ref_col = DisturbanceEventsTable.Columns[NumberOfClassifiers + 21 + 11];
            }
            // The 0-based row number, used only in error messages.
            int eventcount = 0;
            foreach (DataRow r in DisturbanceEventsTable.Rows)
            {
                DisturbanceEvent d = new DisturbanceEvent();
                for (int i = 0; i < NumberOfClassifiers; ++i)
                {
                    // Cells are trimmed before matching. A ? acts as a wildcard: it is never added
                    // and never reported.
                    string cv_value = r[i].ToString().Trim();
                    // In add mode an unseen value is registered in both ClassifierValueLookup and
                    // the Classifier, with the cell text for both text arguments. Later rows and
                    // later tables then accept it too.
                    if (this.AddMissingClassifierValues)
                    {
                        //perform adding of unrecognized classifier values on the fly
                        if(!ClassifierValueLookup[i].Contains(cv_value) && cv_value != "?")
                        {
                            ClassifierValueLookup[i].Add(cv_value);
                            if (cv_value.Contains(","))
                            {
                                DBImportErrors.Instance.InsertError("\"" + cv_value + "\" Classifier value names may not contain \",\"");
                            }
                            this.Classifiers[i].ClassifierValues.Add(
                                new ClassifierValue(i + FirstClassifierIndex, cv_value, cv_value)
                                );
                        }
                    }
                    else if (!ClassifierValueLookup[i].Contains(cv_value) && cv_value != "?")
                    {
                        string msg = string.Format(
                            DBImportErrorStrings.UndefinedClassifierValueFromDisturbanceEvents,
                            cv_value,
                            Classifiers[i].Name);
                        DBImportErrors.Instance.InsertError(msg);
                    }
                    // Keyed by column position plus FirstClassifierIndex. The value is stored even
                    // when it was reported as undefined.
                    d.ClassifierValues.Add(i + FirstClassifierIndex, cv_value);
                }

                // A cell that is neither an integer, true/false text nor blank makes
                // ParseUsingAgeClass throw, which ends the import.
                bool usingageclass = ParseUsingAgeClass(r[use_age_col].ToString(), use_age_col.ColumnName);

                d.UsingAgeClass = usingageclass;
                if (usingageclass)
                {
                    string min_index = r[min_idx_col].ToString();
                    string max_index = r[max_idx_col].ToString();
                    string min_min_index = r[min_min_idx_col].ToString();
                    string max_max_index = r[max_max_idx_col].ToString();
                    
                    // When age classes are used, the four bound cells name age classes: minimum
                    // bounds take the class StartYear and maximum bounds its EndYear. If any one
                    // name is unknown, none of the four is set and a single error naming the event
                    // row is logged.
                    if (AgeClassLookups.ContainsKey(min_index)
                        && AgeClassLookups.ContainsKey(max_index)
                        && AgeClassLookups.ContainsKey(min_min_index)
                        && AgeClassLookups.ContainsKey(max_max_index))
                    {
                        d.AgeClasses[0] = AgeClassLookups[min_index].StartYear;
                        d.AgeClasses[1] = AgeClassLookups[max_index].EndYear;
                        d.AgeClasses[2] = AgeClassLookups[min_min_index].StartYear;
                        d.AgeClasses[3] = AgeClassLookups[max_max_index].EndYear;
                    }
                    else
                    {
                        string msg = string.Format(DBImportErrorStrings.UndefinedAgeClassID, eventcount);
                        DBImportErrors.Instance.InsertError(msg);
                    }
                }
                else
                {
                    // Otherwise the bounds are plain integers, and blank cells become 0.
                    d.AgeClasses[0] = ConvertToInt32(r[min_idx_col].ToString(), min_idx_col.ColumnName);
                    d.AgeClasses[1] = ConvertToInt32(r[max_idx_col].ToString(), max_idx_col.ColumnName);
                    d.AgeClasses[2] = ConvertToInt32(r[min_min_idx_col].ToString(), min_min_idx_col.ColumnName);
                    d.AgeClasses[3] = ConvertToInt32(r[max_max_idx_col].ToString(), max_max_idx_col.ColumnName);
                }

                #region eligibility parameters
                for (int i = 0; i < 21; ++i)
                {
                    // get the index of the next col after max_max_idx_col
                    int coln = i + DisturbanceEventsTable.Columns.IndexOf(max_max_idx_col) + 1;
                    string valueStr = r[coln].ToString();
                    d.EligibilityParameters[i] = 
                        ConvertToDouble(valueStr, coln.ToString());
                }
                #endregion

                d.Efficiency = 
                    ConvertToDouble(r[efficiency_col].ToString(), efficiency_col.ColumnName);
                // The integer is cast straight to SortType.
                d.Sort = (SortType)ConvertToInt32(r[sort_type_col].ToString(), sort_type_col.ColumnName);
                
                string  targetType = r[target_type_col].ToString();
                // Matched case-insensitively. An unknown letter is logged and target keeps its
                // default value.
                switch (targetType.ToUpper())
                {
                    case "A":
                        d.target = TargetType.Area;
                        break;
                    case "P":
                        d.target = TargetType.Proportion;
                        break;
                    case "M":
                        d.target = TargetType.Merchantable;
                        break;
                    default:
                        string msg_targettype =
                            string.Format(DBImportErrorStrings.InvalidTargetTypeFromDistEvent,
                            targetType, 
                            eventcount);
                        DBImportErrors.Instance.InsertError(msg_targettype);
                        break;
                }
                d.TargetSum = 
                    ConvertToDouble(r[targ_sum_col].ToString(), targ_sum_col.ColumnName);
                string distTypeStr = r[dist_type_col].ToString();
                
                // Matched against disturbance type IDs without trimming. An unknown type is logged
                // and DisturbanceType is left unset.
                if (!DisturbanceTypesLookup.ContainsKey(distTypeStr))
                {
                    string msg = string.Format(DBImportErrorStrings.UndefinedDisturbanceTypeInDistEvent,
                        distTypeStr,
                        eventcount);
                    DBImportErrors.Instance.InsertError(msg);
                }
                else
                {
                    d.DisturbanceType = distTypeStr;
                }
                // The year is a plain integer, and a blank cell becomes 0.
                d.DisturbanceYear = ConvertToInt32(r[dist_year_col].ToString(), dist_year_col.ColumnName);
                // A blank or zero spatial reference converts to 0 and leaves SpatialReference at
                // its default; only positive numbers are stored.
                if (spatial_ref_col != null)
                {
                    int sp_ref = ConvertToInt32(r[spatial_ref_col].ToString(), spatial_ref_col.ColumnName);
                    if (sp_ref > 0)
                    {
                        d.SpatialReference = sp_ref;
                    }
                }
                eventcount += 1;
                disturbanceevents.Add(d);
            }
            return disturbanceevents;
        }

        private List<InitializedInventory> ImportInitializedInventory(DataTable InitializedInventoryTable)
        {
            // Layout for N classifiers: classifier columns 0..N-1, six Kyoto flag columns N..N+5,
            // spatial reference N+6, age N+7, area N+8 and creation disturbance N+9. YearsSinceLUC
            // is at N+10, followed by the soil, snag and black carbon pools and the management,
            // maturity and years-in-state ids. Twelve biomass carbon columns end at N+38. Only
            // DetermineInventoryType's width test runs before this, so all 39 columns after the
            // classifiers must be present.
            List<InitializedInventory> inventory = new List<InitializedInventory>();
            DataColumn[] kyotoflag_cols = new DataColumn[6] 
            { 
                InitializedInventoryTable.Columns[NumberOfClassifiers],
                InitializedInventoryTable.Columns[NumberOfClassifiers + 1],
                InitializedInventoryTable.Columns[NumberOfClassifiers + 2],
                InitializedInventoryTable.Columns[NumberOfClassifiers + 3],
                InitializedInventoryTable.Columns[NumberOfClassifiers + 4],
                InitializedInventoryTable.Columns[NumberOfClassifiers + 5]

            };
            DataColumn spatialref_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 6];
            DataColumn age_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 7];
            DataColumn area_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 8];
            DataColumn creationdist_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 9];
            DataColumn yearssinceluc_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 10];
            DataColumn vfsoilpoolc_ag_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 11];
            DataColumn vfsoilpoolc_bg_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 12];
            DataColumn fsoilpoolc_ag_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 13];
            DataColumn fsoilpoolc_bg_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 14];
            DataColumn msoilpoolc_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 15];
            DataColumn ssoilpoolc_ag_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 16];
            DataColumn ssoilpoolc_bg_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 17];
            DataColumn stemsnagpoolc_sw_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 18];
            DataColumn branchsnagpoolc_sw_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 19];
            DataColumn stemsnagpoolc_hw_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 20];
            DataColumn branchsnagpoolc_hw_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 21];
            DataColumn blackcpool_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 22];
            DataColumn psoilpoolc_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 23];
            DataColumn managementtypeid_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 24];
            DataColumn maturitytypeid_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 25];
            DataColumn yearsinstate_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 26];
            DataColumn swmerchantablebiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 27];
            DataColumn swfoliagebiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 28];
            DataColumn swsubmerchantablebiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 29];
            DataColumn swotherbiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 30];
            DataColumn swcoarserootbiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 31];
            DataColumn swfinerootbiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 32];
            DataColumn hwmerchantablebiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 33];
            DataColumn hwfoliagebiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 34];
            DataColumn hwsubmerchantablebiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 35];
            DataColumn hwotherbiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 36];
            DataColumn hwcoarserootbiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 37];
            DataColumn hwfinerootbiomasscarbon_col = InitializedInventoryTable.Columns[NumberOfClassifiers + 38];


            // The 0-based row number, used only in error messages.
            int row_number = 0;
             
            foreach (DataRow row in InitializedInventoryTable.Rows)
            {
                
                InitializedInventory initInv = new InitializedInventory();
                #region retrieve classifier values
                for (int i = 0; i < NumberOfClassifiers; ++i)
                {
                    string cv_value = row[i].ToString().Trim();
                    if (this.AddMissingClassifierValues)
                    {
                        //perform adding of unrecognized classifier values on the fly
                        if (!ClassifierValueLookup[i].Contains(cv_value) && cv_value != "?")
                        {
                            ClassifierValueLookup[i].Add(cv_value);
                            if (cv_value.Contains(","))
                            {
                                DBImportErrors.Instance.InsertError("\"" + cv_value + "\" Classifier value names may not contain \",\"");
                            }
                            Classifiers[i].ClassifierValues.Add(
                                new ClassifierValue(i + FirstClassifierIndex, cv_value, cv_value)
                                );
                        }
                    }
                    else if (!ClassifierValueLookup[i].Contains(cv_value))
                    {
                        // Unlike the event, transition rule and yield readers, this branch does
                        // not exempt ?, so a ? cell is reported as undefined unless ? is itself a
                        // known value.
                        string errorMessage =
                            string.Format(DBImportErrorStrings.UndefinedClassifierValueInInventory,
                            cv_value, row_number);
                        DBImportErrors.Instance.InsertError(errorMessage);
                    }
                    initInv.ClassifierValues.Add(i + FirstClassifierIndex, cv_value);
                }
                #endregion
                #region retrieve Kyoto Flag values

                for (int i = 0; i < 6; ++i)
                {
                    // Six integer flags are appended in column order, and blank cells become 0.
                    initInv.KyotoFlags.Add(ConvertToInt32(row[kyotoflag_cols[i]].ToString(), kyotoflag_cols[i].ColumnName));
                }

                #endregion

                initInv.SpatialReference = ConvertToInt32(row[spatialref_col].ToString(), spatialref_col.ColumnName);
                initInv.Age = ConvertToInt32(row[age_col].ToString(), age_col.ColumnName);
                // Numeric cells are parsed as double in the current culture and then narrowed to
                // float.
                initInv.Area = (float)ConvertToDouble(row[area_col].ToString(), area_col.ColumnName);
                // The creation disturbance is kept as raw text and is not checked against the
                // disturbance types.
                initInv.CreationDisturbance = row[creationdist_col].ToString();
                initInv.YearsSinceLUC = ConvertToInt32(row[yearssinceluc_col].ToString(), yearssinceluc_col.ColumnName);
                initInv.VFSoilPoolC_AG = (float)ConvertToDouble(row[vfsoilpoolc_ag_col].ToString(), vfsoilpoolc_ag_col.ColumnName);
                initInv.VFSoilPoolC_BG = (float)ConvertToDouble(row[vfsoilpoolc_bg_col].ToString(), vfsoilpoolc_bg_col.ColumnName);
                initInv.FSoilPoolC_AG = (float)ConvertToDouble(row[fsoilpoolc_ag_col].ToString(), fsoilpoolc_ag_col.ColumnName);
                initInv.FSoilPoolC_BG = (float)ConvertToDouble(row[fsoilpoolc_bg_col].ToString(), fsoilpoolc_bg_col.ColumnName);
                initInv.MSoilPoolC = (float)ConvertToDouble(row[msoilpoolc_col].ToString(), msoilpoolc_col.ColumnName);
                initInv.SSoilPoolC_AG = (float)ConvertToDouble(row[ssoilpoolc_ag_col].ToString(), ssoilpoolc_ag_col.ColumnName);
                initInv.SSoilPoolC_BG = (float)ConvertToDouble(row[ssoilpoolc_bg_col].ToString(), ssoilpoolc_bg_col.ColumnName);
                initInv.StemSnagPoolC_SW = (float)ConvertToDouble(row[stemsnagpoolc_sw_col].ToString(), stemsnagpoolc_sw_col.ColumnName);
                initInv.BranchSnagPoolC_SW = (float)ConvertToDouble(row[branchsnagpoolc_sw_col].ToString(), branchsnagpoolc_sw_col.ColumnName);
                initInv.StemSnagPoolC_HW = (float)ConvertToDouble(row[stemsnagpoolc_hw_col].ToString(), stemsnagpoolc_hw_col.ColumnName);
                initInv.BranchSnagPoolC_HW = (float)ConvertToDouble(row[branchsnagpoolc_hw_col].ToString(), branchsnagpoolc_hw_col.ColumnName);
                initInv.BlackCPool = (float)ConvertToDouble(row[blackcpool_col].ToString(), blackcpool_col.ColumnName);
                initInv.PSoilPoolC = (float)ConvertToDouble(row[psoilpoolc_col].ToString(), psoilpoolc_col.ColumnName);
                initInv.ManagementTypeID = ConvertToInt32(row[managementtypeid_col].ToString(), managementtypeid_col.ColumnName);
                initInv.MaturityTypeID = ConvertToInt32(row[maturitytypeid_col].ToString(), maturitytypeid_col.ColumnName);
                initInv.YearsInState = ConvertToInt32(row[yearsinstate_col].ToString(), yearsinstate_col.ColumnName);
                initInv.SWMerchantableBiomassCarbon = (float)ConvertToDouble(row[swmerchantablebiomasscarbon_col].ToString(), swmerchantablebiomasscarbon_col.ColumnName);
                initInv.SWFoliageBiomassCarbon = (float)ConvertToDouble(row[swfoliagebiomasscarbon_col].ToString(), swfoliagebiomasscarbon_col.ColumnName);
                initInv.SWSubMerchantableBiomassCarbon = (float)ConvertToDouble(row[swsubmerchantablebiomasscarbon_col].ToString(), swsubmerchantablebiomasscarbon_col.ColumnName);
                initInv.SWOtherBiomassCarbon = (float)ConvertToDouble(row[swotherbiomasscarbon_col].ToString(), swotherbiomasscarbon_col.ColumnName);
                initInv.SWCoarseRootBiomassCarbon = (float)ConvertToDouble(row[swcoarserootbiomasscarbon_col].ToString(), swcoarserootbiomasscarbon_col.ColumnName);
                initInv.SWFineRootBiomassCarbon = (float)ConvertToDouble(row[swfinerootbiomasscarbon_col].ToString(), swfinerootbiomasscarbon_col.ColumnName);
                initInv.HWMerchantableBiomassCarbon = (float)ConvertToDouble(row[hwmerchantablebiomasscarbon_col].ToString(), hwmerchantablebiomasscarbon_col.ColumnName);
                initInv.HWFoliageBiomassCarbon = (float)ConvertToDouble(row[hwfoliagebiomasscarbon_col].ToString(), hwfoliagebiomasscarbon_col.ColumnName);
                initInv.HWSubMerchantableBiomassCarbon = (float)ConvertToDouble(row[hwsubmerchantablebiomasscarbon_col].ToString(), hwsubmerchantablebiomasscarbon_col.ColumnName);
                initInv.HWOtherBiomassCarbon = (float)ConvertToDouble(row[hwotherbiomasscarbon_col].ToString(), hwotherbiomasscarbon_col.ColumnName);
                initInv.HWCoarseRootBiomassCarbon = (float)ConvertToDouble(row[hwcoarserootbiomasscarbon_col].ToString(), hwcoarserootbiomasscarbon_col.ColumnName);
                initInv.HWFineRootBiomassCarbon = (float)ConvertToDouble(row[hwfinerootbiomasscarbon_col].ToString(), hwfinerootbiomasscarbon_col.ColumnName);
                inventory.Add(initInv);
                row_number += 1;
            }
            return inventory;
        }
        private List<Inventory> ImportInventory(DataTable InventoryTable)
        {
            List<Inventory> inventory = new List<Inventory>();
            #region check column count
            // Plain inventory needs the N classifier columns plus five fixed ones: use-age-class
            // flag, age, area, delay and UNFCCC land class.
            if (InventoryTable.Columns.Count < NumberOfClassifiers + 5)
            {
                string errorMessage =
                    string.Format(DBImportErrorStrings.TableColumnCountError,
                    Global.StringUtilities.GetStringResource("SFMMIT_inventory"),
                    InventoryTableName);
                DBImportErrors.Instance.InsertError(errorMessage);
                throw new DBImportException(errorMessage);
            }
            #endregion

            DataColumn use_age_col = InventoryTable.Columns[NumberOfClassifiers];
            DataColumn age_col = InventoryTable.Columns[NumberOfClassifiers + 1];
            DataColumn area_col = InventoryTable.Columns[NumberOfClassifiers + 2];
            DataColumn delay_col = InventoryTable.Columns[NumberOfClassifiers + 3];
            DataColumn UNFCCC_col = InventoryTable.Columns[NumberOfClassifiers + 4];
            DataColumn histdist_col = null;
            DataColumn mostrecentdist_col = null;
            DataColumn spatial_ref_col = null;
            // Optional columns are recognized by exact width. With 4 classifiers, 9 columns has
            // none and 10 adds a spatial reference. 11 adds historic and most recent disturbance,
            // and 12 adds all three. Tables wider than 12 never reach here, because
            // DetermineInventoryType reads them as initialized inventory.
            if (InventoryTable.Columns.Count == NumberOfClassifiers + 6)
            {
                spatial_ref_col = InventoryTable.Columns[NumberOfClassifiers + 5];
            }
            else if (InventoryTable.Columns.Count == NumberOfClassifiers + 6 + 1)
            {
                histdist_col = InventoryTable.Columns[NumberOfClassifiers + 5];
                mostrecentdist_col = InventoryTable.Columns[NumberOfClassifiers + 6];
            }
            else if (InventoryTable.Columns.Count == NumberOfClassifiers + 6 + 2)
            {
                histdist_col = InventoryTable.Columns[NumberOfClassifiers + 5];
                mostrecentdist_col = InventoryTable.Columns[NumberOfClassifiers + 6];
                spatial_ref_col = InventoryTable.Columns[NumberOfClassifiers + 7];
            }

            // The 0-based row number, used only in error messages.
            int invCount = 0;
            foreach (DataRow r in InventoryTable.Rows)
            {
                Inventory inv = new Inventory();
                #region retrieve classifier values
                for (int i = 0; i < NumberOfClassifiers; ++i)
                {
                    string cv_value = r[i].ToString().Trim();
                    if (this.AddMissingClassifierValues)
                    {
                        //perform adding of unrecognized classifier values on the fly
                        if (!ClassifierValueLookup[i].Contains(cv_value) && cv_value != "?")
                        {
                            ClassifierValueLookup[i].Add(cv_value);
                            if (cv_value.Contains(","))
                            {
                                DBImportErrors.Instance.InsertError("\"" + cv_value + "\" Classifier value names may not contain \",\"");
                            }
                            Classifiers[i].ClassifierValues.Add(
                                new ClassifierValue(i + FirstClassifierIndex, cv_value, cv_value)
                                );
                        }
                    }
                    else if (!ClassifierValueLookup[i].Contains(cv_value))
                    {
                        // As in the initialized inventory reader, ? is not exempted in this
                        // branch.
                        string msg = string.Format(DBImportErrorStrings.UndefinedClassifierValueInInventory,
                            cv_value, invCount);
                        DBImportErrors.Instance.InsertError(msg);
                    }
                    inv.ClassifierValues.Add(i + FirstClassifierIndex, cv_value);
                }
                #endregion

                bool usingage = ParseUsingAgeClass(r[use_age_col].ToString(), use_age_col.ColumnName);
                inv.UsingAgeClass = usingage;
                // With age classes, the age cell names a class: the inventory age becomes its
                // StartYear and the AgeClass itself is attached. An unknown name is logged and Age
                // stays at its default.
                if (usingage)
                {
                    string ageclass_name = r[age_col].ToString();
                    if (AgeClassLookups.ContainsKey(ageclass_name))
                    {
                        AgeClass ageclass = AgeClassLookups[ageclass_name];
                        inv.Age = ageclass.StartYear;
                        inv.ageClass = ageclass;
                    }
                    else
                    {
                        string msg = string.Format(DBImportErrorStrings.UndefinedAgeClassInInventory,
                            ageclass_name, invCount);
                        DBImportErrors.Instance.InsertError(msg);
                    }
                }
                else
                {
                    // Otherwise the cell is a plain integer age, and a blank cell becomes 0.
                    inv.Age = ConvertToInt32(r[age_col].ToString(), age_col.ColumnName);
                }

                inv.Area = ConvertToDouble(r[area_col].ToString(), area_col.ColumnName);
                inv.Delay = ConvertToInt32(r[delay_col].ToString(), delay_col.ColumnName);
                inv.UNFCCCLandClass = ConvertToInt32(r[UNFCCC_col].ToString(), UNFCCC_col.ColumnName);
                // The two disturbance columns only exist together, so both are checked. Each must
                // match a disturbance type ID exactly, without trimming; an unknown one is logged
                // and its field left unset.
                if (histdist_col != null && mostrecentdist_col != null)
                {
                    string distType = r[histdist_col].ToString();
                    if (DisturbanceTypesLookup.ContainsKey(distType))
                    {
                        inv.HistoricDisturbance = distType;
                    }
                    else
                    {
                        string msg = string.Format(DBImportErrorStrings.UndefinedDistTypeInInventory,
                            distType, invCount);
                        DBImportErrors.Instance.InsertError(msg);
                    }

                    distType = r[mostrecentdist_col].ToString();
                    if (DisturbanceTypesLookup.ContainsKey(distType))
                    {
                        inv.MostRecentDisturbance = distType;
                    }
                    else
                    {
                        string msg = string.Format(DBImportErrorStrings.UndefinedDistTypeInInventory,
                            distType, invCount);
                        DBImportErrors.Instance.InsertError(msg);
                    }
                }
                // Only positive spatial references are stored; blank or zero leaves the default.
                if (spatial_ref_col != null)
                {
                    int sp_ref = ConvertToInt32(r[spatial_ref_col].ToString(), spatial_ref_col.ColumnName);
                    if (sp_ref > 0)
                    {
                        inv.SpatialReference = sp_ref;
                    }
                }
                inventory.Add(inv);
                invCount += 1;
            }
            return inventory;
        }
        private List<TransitionRule> ImportTransitionRules()
        {
            List<TransitionRule> transitionRule = new List<TransitionRule>();

            DataTable TranRulesTable = 
                importDB.GetDataTable(TransitionRulesSelectQuery);

            // Layout for N classifiers: source values 0..N-1, use-age-class flag N, four age
            // bounds N+1..N+4 and disturbance type N+5. Target values fill N+6..2N+5, then regen
            // delay, reset age and percent sit at 2N+6..2N+8, with an optional spatial reference
            // at 2N+9. With 2 classifiers the table needs at least 13 columns, with the targets in
            // columns 8 and 9.
            if (TranRulesTable.Columns.Count < 2*NumberOfClassifiers+9)
            {
                string errorMessage =
                    string.Format(DBImportErrorStrings.TableColumnCountError,
                    Global.StringUtilities.GetStringResource("TransitionRule2"),
                    TransitionRulesTableName);
                DBImportErrors.Instance.InsertError(errorMessage);
                throw new DBImportException(errorMessage);
            }

            DataColumn use_age_col = TranRulesTable.Columns[NumberOfClassifiers];
            DataColumn min_idx_col = TranRulesTable.Columns[NumberOfClassifiers+1];
            DataColumn max_idx_col = TranRulesTable.Columns[NumberOfClassifiers+2];
            DataColumn min_min_idx_col = TranRulesTable.Columns[NumberOfClassifiers+3];
            DataColumn max_max_idx_col = TranRulesTable.Columns[NumberOfClassifiers+4];

            DataColumn distType_col = TranRulesTable.Columns[NumberOfClassifiers + 5];
            DataColumn regenDelay_col = TranRulesTable.Columns[2 * NumberOfClassifiers + 6];
            DataColumn resetage_col = TranRulesTable.Columns[2 * NumberOfClassifiers + 7];
            DataColumn percent_col = TranRulesTable.Columns[2 * NumberOfClassifiers + 8];
            DataColumn spatial_ref_col = null;
            if (TranRulesTable.Columns.Count >= 2*NumberOfClassifiers + 10)
            {
                spatial_ref_col = TranRulesTable.Columns[2*NumberOfClassifiers + 9];
            }


            // Works out to N + 6, the first target classifier column.
            int target_classifier_col_offset = TranRulesTable.Columns.IndexOf(distType_col) + 1;
            int ruleCount = 0;
            foreach (DataRow itr in TranRulesTable.Rows)
            {
                TransitionRule temp = new TransitionRule();
                #region identify source classifier values
                for (int i = 0; i < NumberOfClassifiers; ++i)
                {
                    string cv_value = itr[i].ToString().Trim();

                    if( this.AddMissingClassifierValues)
                    {
                        //perform adding of unrecognized classifier values on the fly
                        if( !ClassifierValueLookup[i].Contains(cv_value) && cv_value != "?" )
                        {
                            ClassifierValueLookup[i].Add(cv_value);
                            if (cv_value.Contains(","))
                            {
                                DBImportErrors.Instance.InsertError("\"" + cv_value + "\" Classifier value names may not contain \",\"");
                            }
                            this.Classifiers[i].ClassifierValues.Add(
                                new ClassifierValue(i + FirstClassifierIndex, cv_value, cv_value)
                                );
                        }
                    }
                    else if ( cv_value != "?" && !ClassifierValueLookup[i].Contains(cv_value))
                    {
                        // A ? in a source column is a wildcard and is never reported.
                        string msg = string.Format(DBImportErrorStrings.UndefinedClassifierValueInTransitionRules,
                            cv_value, ruleCount);
                        DBImportErrors.Instance.InsertError(msg);
                    }
                    temp.SourceClassifierValues.Add(i + FirstClassifierIndex, cv_value);
                }
                #endregion

                bool usingage = ParseUsingAgeClass(itr[use_age_col].ToString(), use_age_col.ColumnName);


                temp.UsingAgeClass = usingage;
                // Same rule as for disturbance events: named bounds map to StartYear for minimums
                // and EndYear for maximums, and either all four are set or none.
                if (usingage)
                {
                    string min_index = itr[min_idx_col].ToString();
                    string max_index = itr[max_idx_col].ToString();
                    string min_min_index = itr[min_min_idx_col].ToString();
                    string max_max_index = itr[max_max_idx_col].ToString();

                    if (AgeClassLookups.ContainsKey(min_index)
                        && AgeClassLookups.ContainsKey(max_index)
                        && AgeClassLookups.ContainsKey(min_min_index)
                        && AgeClassLookups.ContainsKey(max_max_index))
                    {
                        temp.AgeClasses[0] = AgeClassLookups[min_index].StartYear;
                        temp.AgeClasses[1] = AgeClassLookups[max_index].EndYear;
                        temp.AgeClasses[2] = AgeClassLookups[min_min_index].StartYear;
                        temp.AgeClasses[3] = AgeClassLookups[max_max_index].EndYear;
                    }
                    else
                    {
                        string msg = string.Format(DBImportErrorStrings.UndefinedAgeClassInTransitionRules,
                            ruleCount);
                        DBImportErrors.Instance.InsertError(msg);
                    }
                }
                else
                {
                    temp.AgeClasses[0] = ConvertToInt32(itr[min_idx_col].ToString(), min_idx_col.ColumnName);
                    temp.AgeClasses[1] = ConvertToInt32(itr[max_idx_col].ToString(), max_idx_col.ColumnName);
                    temp.AgeClasses[2] = ConvertToInt32(itr[min_min_idx_col].ToString(), min_min_idx_col.ColumnName);
                    temp.AgeClasses[3] = ConvertToInt32(itr[max_max_idx_col].ToString(), max_max_idx_col.ColumnName);
                }

                
                #region disturbance type preprocessor value
                // Unlike the event and inventory readers, this reader trims the disturbance type
                // cell before matching it.
                string disttype = itr[distType_col].ToString().Trim();
                if (!DisturbanceTypesLookup.ContainsKey(disttype))
                {
                    string msg = string.Format(DBImportErrorStrings.UndefinedDisturbanceTypeInTransitionRules,
                        disttype, ruleCount);
                    DBImportErrors.Instance.InsertError(msg);
                }
                else
                {
                    temp.DisturbanceType = disttype;
                }
                #endregion
                // Walks the target columns with classifierIndex counting 0..N-1 alongside. Each
                // target cell is therefore checked against the value set of the same classifier as
                // its source counterpart.
                int classifierIndex = 0;
                for (int i = target_classifier_col_offset; i < NumberOfClassifiers + target_classifier_col_offset; ++i)
                {
                    // Target cells are not trimmed and are never added in
                    // AddMissingClassifierValues mode. Unknown values are reported in either mode,
                    // while ? passes unchecked.
                    string cv_value = itr[i].ToString();
                    if (cv_value != "?" && !ClassifierValueLookup[classifierIndex].Contains(cv_value))
                    {
                        string msg = string.Format(DBImportErrorStrings.UndefinedClassifierValueInTransitionRules,
                            cv_value, ruleCount);
                        DBImportErrors.Instance.InsertError(msg);
                    }                    

                    // The key works out to classifierIndex + FirstClassifierIndex, the same key
                    // that classifier's source value received.
                    temp.TargetClassifierValues.Add(i - target_classifier_col_offset + FirstClassifierIndex, cv_value);
                    classifierIndex += 1;
                }
                // Regen delay, reset age and percent are read as doubles, and blank cells become
                // 0.
                temp.RegenDelay = 
                    ConvertToDouble(itr[regenDelay_col].ToString(), regenDelay_col.ColumnName);
                temp.ResetAge = 
                    ConvertToDouble(itr[resetage_col].ToString(), resetage_col.ColumnName);
                temp.Percent = 
                    ConvertToDouble(itr[percent_col].ToString(), percent_col.ColumnName);                               
                if (spatial_ref_col != null)
                {
                    int sp_ref = ConvertToInt32(itr[spatial_ref_col].ToString(), spatial_ref_col.ColumnName);
                    if (sp_ref > 0)
                    {
                        temp.SpatialReference = sp_ref;
                    }
                }
                ruleCount += 1;
                transitionRule.Add(temp);
            }

            return transitionRule;
        }

        private List<Yield> ImportYields()
        {
            List<Yield> yields = new List<Yield>();

            DataTable YieldTable = 
                importDB.GetDataTable(YieldSelectQuery);

            // Layout: N classifier columns, a species column at N, then one yield value per age
            // class. With 3 classifiers and 20 age classes the table needs at least 24 columns,
            // and the curve comes from columns 4 through 23. Extra columns in a wider table are
            // ignored.
            if (YieldTable.Columns.Count < NumberOfClassifiers+NumberOfAgeClasses+1)
            {
                string errorMessage =
                    string.Format(DBImportErrorStrings.TableColumnCountError,
                    Global.StringUtilities.GetStringResource("CBMSIT_Yield"),
                    YieldTableName);
                DBImportErrors.Instance.InsertError(errorMessage);
                throw new DBImportException(errorMessage);
            }
            int yieldRow = 0;
            foreach (DataRow r in YieldTable.Rows)
            {
                Yield tmp = new Yield();
                for (int i = 0; i < NumberOfClassifiers; ++i)
                {
                    string cv_value = r[i].ToString().Trim();
                    if (this.AddMissingClassifierValues)
                    {
                        //perform adding of unrecognized classifier values on the fly
                        if (!ClassifierValueLookup[i].Contains(cv_value) && cv_value != "?")
                        {
                            ClassifierValueLookup[i].Add(cv_value);
                            if (cv_value.Contains(","))
                            {
                                DBImportErrors.Instance.InsertError("\"" + cv_value + "\" Classifier value names may not contain \",\"");
                            }
                            Classifiers[i].ClassifierValues.Add(
                                new ClassifierValue(i + FirstClassifierIndex, cv_value, cv_value)
                                );
                        }
                    }
                    else if ( cv_value != "?" && !ClassifierValueLookup[i].Contains(cv_value)  )
                    {
                        string msg = string.Format(DBImportErrorStrings.UndefinedClassifierValueInYield,
                            cv_value, yieldRow);
                        DBImportErrors.Instance.InsertError(msg);
                    }
                    // Same key scheme as the other readers: column position plus
                    // FirstClassifierIndex.
                    tmp.Classifiers.Add(i + FirstClassifierIndex, cv_value);
                }
                // The species cell is stored as text without validation.
                string speciestype = r[NumberOfClassifiers].ToString();
                tmp.SpeciesClassifier = speciestype;
                // The curve gets exactly NumberOfAgeClasses values, taken in column order.
                for (int i = NumberOfClassifiers + 1;
                   i < NumberOfClassifiers + 1 + NumberOfAgeClasses;
                   ++i)
                {
                    tmp.YieldCurve.Add(
                        ConvertToDouble(r[i].ToString(), i.ToString()));
                }
                ++yieldRow;
                yields.Add(tmp);
            }

            return yields;
        }



        

        /// <summary>
        /// Turns a cell's text into an int. Example: 12 gives 12, while 12.5 fails the integer
        /// style, is logged and gives 0, because TryParse leaves its out value at 0 on failure. The
        /// column name argument does not appear in the message.
        /// </summary>
        private int ConvertToInt32(string value, string ColumnName)
        {
            // DBNull.Value.ToString() is the empty string, so this returns 0 without an error for
            // both database nulls and empty text cells.
            if (value == System.DBNull.Value.ToString())
            {
                return 0;
            }
            int temp;
            // NumberStyles.Integer allows surrounding whitespace and a leading sign, but no
            // decimal point or thousands separators.
            bool parsed =
                Int32.TryParse(value, NumberStyles.Integer, Thread.CurrentThread.CurrentCulture, out temp);
            if (!parsed)
            {
                DBImportErrors.Instance.InsertError(string.Format("Unable to convert {0} to Int32", value));
            }
            return temp;
        }


        /// <summary>
        /// Integers are tried first: 0 is false and any other integer is true, so 2 or -1 count as
        /// true. Next comes true/false text in any letter case, then blank as false. Anything else,
        /// such as yes, throws ArgumentException, which is not logged and ends Import.
        /// </summary>
        private bool ParseUsingAgeClass(string value, string ColumnName)
        {
            bool result;
            int iresult = 0;
            if (Int32.TryParse(value, out iresult))
            {
                if (iresult == 0)
                {
                    return false;
                }
                else
                {
                    return true;
                }
            }
            else if (Boolean.TryParse(value, out result))
            {                
                return result;
            }
            else if (value.Trim() == "")
            {
                return false;
            }
            else
            {                
                throw new ArgumentException("Unable to parse " + value + " as a boolean");
            }
        }

        /// <summary>
        /// Same pattern as ConvertToInt32, but with NumberStyles.Float, which accepts a decimal
        /// point and an exponent but no thousands separators. Parsing follows the current thread
        /// culture, so the decimal separator in the data must match it. Otherwise the value is
        /// logged and 0 is returned.
        /// </summary>
        private double ConvertToDouble(string value, string ColumnName)
        {
            if (value == System.DBNull.Value.ToString())
            {
                return 0;
            }
            double temp;
            bool parsed =
                Double.TryParse(value, NumberStyles.Float, 
                Thread.CurrentThread.CurrentCulture, out temp);            
            if (!parsed)
            {
                DBImportErrors.Instance.InsertError(
                    String.Format("Unable to convert {0} to Double", value));
            }
            return temp;
        }
    }
}
