/*
 * Lays out one row per input text file, each with a browse button. On Import it reads the files
 * into a UserDataSet, loads the archive index's default rows, maps the user data onto them and
 * hands everything to a project writer. AddDataMode, fixed when the form is built, decides whether
 * that writer is a ZENREMEXProjectAppender or a ZENREMEXProjectWriter. Any failure along this path
 * is logged next to the project database and shown to the user, and the form stays open; success
 * closes it with DialogResult.OK. The captions passed to AddInput double as the keys that Input
 * and ReadUserData look up.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using CBMSIT.Controllers;
using CBMSIT.Mapping;
using CBMSIT.ProjectCreation;
using CBMSIT.TextImport;
using CBMSIT.UserData;

namespace CBMSIT.Views
{
    /// <summary>
    /// The import tool's form: the user names the text files of the import, and Import reads them
    /// (TextImporter), maps them by name onto the archive index defaults and writes them into the
    /// project database.
    /// </summary>
    public class frmCBMSIT : Form
    {
        /// <summary>The non-forest mapping value that marks a classifier value as forest.</summary>
        public static string ForestOnly = "Forest Only";

        /// <summary>
        /// These three are fixed for the life of the form, so every Import click works on the same
        /// databases in the same mode.
        /// </summary>
        private readonly string DBPath;
        private readonly string AIDBPath;
        private readonly bool AddDataMode;

        private readonly TableLayoutPanel layout = new TableLayoutPanel();
        /// <summary>
        /// Keyed by the caption given to AddInput; Input reads the path back from here, so a
        /// caption changed in the constructor must also be changed in ReadUserData.
        /// </summary>
        private readonly Dictionary<string, TextBox> inputs = new Dictionary<string, TextBox>();
        private readonly Button btnImport = new Button();
        private readonly Button btnCancel = new Button();
        private readonly Label lblStatus = new Label();

        public frmCBMSIT(string DBPath, string AIDBPath, bool AddDataMode)
        {
            this.DBPath = DBPath;
            this.AIDBPath = AIDBPath;
            this.AddDataMode = AddDataMode;

            Text = "ZENREMEX Standard Import Tool";
            Name = "frmCBMSIT";
            Width = 640;
            Height = 420;
            StartPosition = FormStartPosition.CenterParent;

            layout.Dock = DockStyle.Fill;
            layout.ColumnCount = 3;
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 130));
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100));
            layout.ColumnStyles.Add(new ColumnStyle(SizeType.Absolute, 40));
            Controls.Add(layout);

            // The two database paths are shown as labels only and cannot be changed from the form.
            AddRow("Project database", new Label { Text = DBPath, AutoSize = true }, null);
            AddRow("Archive index", new Label { Text = AIDBPath, AutoSize = true }, null);
            AddInput("Classifiers");
            AddInput("AgeClasses");
            AddInput("DisturbanceTypes");
            AddInput("DisturbanceEvents");
            AddInput("TransitionRules");
            AddInput("Inventory");
            AddInput("Yields");

            btnImport.Name = "btnImport";
            btnImport.Text = AddDataMode ? "Add to project" : "Import";
            btnImport.Click += btnImport_Click;
            btnCancel.Name = "btnCancel";
            btnCancel.Text = "Cancel";
            // With DialogResult set, a click on this button closes a form shown modally with
            // Cancel, and CancelButton lets Escape do the same.
            btnCancel.DialogResult = DialogResult.Cancel;
            CancelButton = btnCancel;
            FlowLayoutPanel buttons = new FlowLayoutPanel { Dock = DockStyle.Fill, AutoSize = true };
            buttons.Controls.Add(btnImport);
            buttons.Controls.Add(btnCancel);
            // The button row and the status row have an empty caption and nothing in the third
            // column.
            AddRow("", buttons, null);

            lblStatus.Name = "lblStatus";
            lblStatus.AutoSize = true;
            AddRow("", lblStatus, null);
        }

        private void AddRow(string caption, Control field, Control button)
        {
            // RowCount++ yields the count before the increment, so rows are numbered from 0 in
            // call order: the two database labels take rows 0 and 1, the seven inputs rows 2 to 8,
            // the buttons row 9 and the status row 10.
            int row = layout.RowCount++;
            layout.Controls.Add(new Label { Text = caption, AutoSize = true }, 0, row);
            layout.Controls.Add(field, 1, row);
            if (button != null)
            {
                layout.Controls.Add(button, 2, row);
            }
        }

        private void AddInput(string name)
        {
            // The control name is "txt" plus the caption, for example "txtClassifiers".
            TextBox box = new TextBox { Name = "txt" + name, Dock = DockStyle.Fill };
            Button browse = new Button { Text = "...", Width = 30 };
            // The handler captures this row's box, so each browse button fills only its own row;
            // cancelling the dialog leaves the text as it was.
            browse.Click += delegate
            {
                using (OpenFileDialog dialog = new OpenFileDialog())
                {
                    dialog.Filter = "Text files (*.txt)|*.txt|All files (*.*)|*.*";
                    if (dialog.ShowDialog(this) == DialogResult.OK)
                    {
                        box.Text = dialog.FileName;
                    }
                }
            };
            // Dictionary.Add throws ArgumentException on a caption that was already added, so each
            // caption can be used only once.
            inputs.Add(name, box);
            AddRow(name, box, browse);
        }

        private void btnImport_Click(object sender, EventArgs e)
        {
            Log log = new Log();
            // The log sits beside the project database: "C:\p\proj.mdb" gives
            // "C:\p\proj_SITLog.txt". This call comes before the try, so an exception from it is
            // not caught or shown by this method.
            log.Initialize(Path.Combine(Path.GetDirectoryName(DBPath), Path.GetFileNameWithoutExtension(DBPath) + "_SITLog.txt"));
            try
            {
                UseWaitCursor = true;
                // All input files are read before the archive index is opened, so a missing input
                // stops the import before either database is used here.
                UserDataSet userdata = ReadUserData();
                CBMDBObject archiveIndex = new CBMDBObject(AIDBPath);
                DefaultRows defaultRows = LoadDefaultRows(archiveIndex);
                // MapByName throws ProjectCreationException when a disturbance type, species
                // classifier or spatial unit classifier has no default; the catch below shows its
                // message.
                MappingOptions mapping = MapByName(userdata, defaultRows);
                ProjectCreationStatus status = new ProjectCreationStatus(log);

                if (AddDataMode)
                {
                    ZENREMEXProjectAppender appender = new ZENREMEXProjectAppender(userdata, mapping, DBPath, archiveIndex, defaultRows, log, status);
                    try
                    {
                        appender.Write();
                    }
                    finally
                    {
                        // AbortWrite runs whether Write returned or threw; after a throw, the
                        // exception reaches the outer catch once AbortWrite has finished.
                        appender.AbortWrite();
                    }
                }
                else
                {
                    ZENREMEXProjectWriter writer = new ZENREMEXProjectWriter(userdata, mapping, DBPath, archiveIndex, defaultRows, log, status);
                    try
                    {
                        writer.Write();
                    }
                    finally
                    {
                        writer.AbortWrite();
                    }
                }
                // Reached only when Write returned without throwing.
                lblStatus.Text = "Imported into " + Path.GetFileName(DBPath);
                DialogResult = DialogResult.OK;
                Close();
            }
            catch (Exception ex)
            {
                string message = ex is ProjectCreationException ? ((ProjectCreationException)ex).Message : ex.Message;
                // The log gets the message followed by Exception.ToString, which adds the
                // exception type and stack trace.
                log.WriteLine(message + Environment.NewLine + ex);
                lblStatus.Text = message;
                // The form stays open, so the user can correct a path and click Import again; each
                // click creates a new Log on the same file path.
                MessageBox.Show(this, message, Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
            finally
            {
                // Resets the wait cursor after both success and failure.
                UseWaitCursor = false;
            }
        }

        private string Input(string name)
        {
            // Surrounding spaces are trimmed away. An empty box, or a path to no file, throws
            // FileNotFoundException naming the caption, for example "The Yields file was not
            // found: ".
            string path = inputs[name].Text.Trim();
            if (path == "" || !File.Exists(path))
            {
                throw new FileNotFoundException("The " + name + " file was not found: " + path, path);
            }
            return path;
        }

        /// <summary>Reads the input files in the order each one is checked against the ones before it.</summary>
        private UserDataSet ReadUserData()
        {
            TextImporter importer = new TextImporter();
            UserDataSet userdata = new UserDataSet();
            userdata.Classifiers = importer.ParseClassifiers(Input("Classifiers"));
            userdata.AgeClasses = importer.ParseAgeClasses(Input("AgeClasses"));
            userdata.DisturbanceTypes = importer.ParseDisturbanceTypes(Input("DisturbanceTypes"));
            userdata.DisturbanceEvents = importer.ParseDisturbanceEvents(Input("DisturbanceEvents"));
            userdata.TransitionRules = importer.ParseTransitionRules(Input("TransitionRules"));
            string inventory = Input("Inventory");
            // The file's kind decides which list is filled and the other stays null;
            // UserDataSet.GetInventoryClassifierSets relies on this, reading Inventories whenever
            // it is not null.
            if (importer.IdentifyInventoryFile(inventory) == InventoryFileType.InitializedInventory)
            {
                userdata.InitializedInventory = importer.ParseInitializedInventory(inventory);
            }
            else
            {
                userdata.Inventories = importer.ParseInventory(inventory);
            }
            userdata.Yields = importer.ParseYields(Input("Yields"));
            return userdata;
        }

        /// <summary>The archive index's default rows, each keyed by its name.</summary>
        public static DefaultRows LoadDefaultRows(CBMDBObject archiveIndex)
        {
            // Each table is keyed by its name column as text, which is what MapByName compares the
            // user's names and value descriptions against.
            DefaultRows rows = new DefaultRows();
            foreach (DataRow r in archiveIndex.GetDataTable("SELECT * FROM tblDisturbanceTypeDefault").Rows)
            {
                rows.DefaultDisturbanceTypeRowsByName.Add(r["DistTypeName"].ToString(), r);
            }
            foreach (DataRow r in archiveIndex.GetDataTable("SELECT * FROM tblSpeciesTypeDefault").Rows)
            {
                rows.DefaultSpeciesTypeRowsByName.Add(r["SpeciesTypeName"].ToString(), r);
            }
            foreach (DataRow r in archiveIndex.GetDataTable("SELECT * FROM tblAfforestationPreTypeDefault").Rows)
            {
                rows.DefaultNonForestTypeRowsByName.Add(r["Name"].ToString(), r);
            }
            foreach (DataRow r in archiveIndex.GetDataTable("SELECT * FROM tblAdminBoundaryDefault").Rows)
            {
                rows.DefaultAdminBoundaryRowsByName.Add(r["AdminBoundaryName"].ToString(), r);
            }
            foreach (DataRow r in archiveIndex.GetDataTable("SELECT * FROM tblEcoBoundaryDefault").Rows)
            {
                rows.DefaultEcoBoundaryRowsByName.Add(r["EcoBoundaryName"].ToString(), r);
                // Eco boundaries are indexed a second time by EcoBoundaryID, for lookups that
                // start from an ID rather than a name.
                rows.DefaultEcoBoundaryRowsByDefaultEcoBoundaryID.Add(Convert.ToInt32(r["EcoBoundaryID"]), r);
            }
            // The inner joins keep only default SPUs whose admin and eco boundary IDs both have a
            // row, so no other SPU gets a name key or can be mapped.
            DataTable spus = archiveIndex.GetDataTable(
                "SELECT tblSPUDefault.SPUID, tblAdminBoundaryDefault.AdminBoundaryName, tblEcoBoundaryDefault.EcoBoundaryName " +
                "FROM (tblSPUDefault INNER JOIN tblAdminBoundaryDefault ON tblSPUDefault.AdminBoundaryID = tblAdminBoundaryDefault.AdminBoundaryID) " +
                "INNER JOIN tblEcoBoundaryDefault ON tblSPUDefault.EcoBoundaryID = tblEcoBoundaryDefault.EcoBoundaryID");
            foreach (DataRow r in spus.Rows)
            {
                // The key is the admin name, a spaced hyphen and the eco name: admin "A" with eco
                // "E" gives "A - E", the form MapByName expects in the spatial unit classifier's
                // value descriptions.
                rows.DefaultSPUsByName.Add(r["AdminBoundaryName"] + " - " + r["EcoBoundaryName"], r);
            }
            return rows;
        }

        /// <summary>
        /// Maps the user data onto the defaults of the same name: each disturbance type by its name, the species
        /// classifier and the spatial unit classifier ("Admin - Eco") found as the classifiers whose value
        /// descriptions all name default rows.
        /// </summary>
        private static MappingOptions MapByName(UserDataSet userdata, DefaultRows defaults)
        {
            MappingOptions mapping = new MappingOptions();
            mapping.NonForestOptions = NonForestOptions.DefaultOptions;

            mapping.DisturbanceTypeOptions = DisturbanceTypeMapping.DefaultOptions;
            foreach (DisturbanceType type in userdata.DisturbanceTypes)
            {
                // Stops at the first user disturbance type whose name has no default row; the
                // mapping sends each name to itself, and a repeated name only sets the same entry
                // again.
                if (!defaults.DefaultDisturbanceTypeRowsByName.ContainsKey(type.Name))
                {
                    throw new ProjectCreationException("The disturbance type \"" + type.Name + "\" is not a default disturbance type of the archive index.");
                }
                mapping.DisturbanceTypeOptions.Mapping[type.Name] = type.Name;
            }

            mapping.SpeciesOptions = SpeciesOptions.DefaultOptions;
            // Takes the first classifier in the user's order whose values all fit, comparing value
            // descriptions rather than names. Count > 0 is needed because All returns true for an
            // empty list, which would let a classifier without values match.
            mapping.SpeciesOptions.SpeciesClassifier = userdata.Classifiers.FirstOrDefault(
                c => c.ClassifierValues.Count > 0 && c.ClassifierValues.All(v => defaults.DefaultSpeciesTypeRowsByName.ContainsKey(v.Description)));
            if (mapping.SpeciesOptions.SpeciesClassifier == null)
            {
                throw new ProjectCreationException("No classifier has values that all name default species types.");
            }
            foreach (ClassifierValue value in mapping.SpeciesOptions.SpeciesClassifier.ClassifierValues)
            {
                // Each species value description maps to the default species type with the same
                // name.
                mapping.SpeciesOptions.SpeciesTypeMappings[value.Description] = value.Description;
            }

            mapping.SpatialUnitOptions = SpatialUnitOptions.DefaultOptions;
            mapping.SpatialUnitOptions.ClassifierMode = SpatialUnitClassifierMode.JoinedAdminEcoClassifier;
            // Uses the same test as the species classifier, but against the "Admin - Eco" keys
            // built in LoadDefaultRows.
            mapping.SpatialUnitOptions.SPUClassifier = userdata.Classifiers.FirstOrDefault(
                c => c.ClassifierValues.Count > 0 && c.ClassifierValues.All(v => defaults.DefaultSPUsByName.ContainsKey(v.Description)));
            if (mapping.SpatialUnitOptions.SPUClassifier == null)
            {
                throw new ProjectCreationException("No classifier has values that all name default spatial units (\"Admin boundary - Eco boundary\").");
            }
            foreach (ClassifierValue value in mapping.SpatialUnitOptions.SPUClassifier.ClassifierValues)
            {
                mapping.SpatialUnitOptions.SPUClassifierMapping[value.Description] = value.Description;
            }
            // The mapping keeps the user data it was built from.
            mapping.Userdata = userdata;
            return mapping;
        }
    }
}
