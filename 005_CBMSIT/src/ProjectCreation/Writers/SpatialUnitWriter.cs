/*
 * Builds the spatial-unit part of a project dataset: eco boundary, admin boundary and SPU rows,
 * then SPU groups that tie each classifier set to the SPUs it covers. WriteSpatialUnits drives the
 * work. By AddDataMode and the spatial-unit classifier mode, it picks a Write* method that adds
 * new rows numbered from each table's current maximum ID plus one, or a Read* method that walks
 * rows already in the dataset. Both paths fill the same lookups in projectCreationLookups, and the
 * group-building step then reads those lookups back, so the row step has to finish before groups
 * are made. Classifier sets are visited in an order set by a mode-specific comparison, and
 * GetSPUGroupID later serves the group ID recorded for each set.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CBMSIT.ProjectCreation;
using CBMSIT.Mapping;
using CBMSIT.UserData;
using CBMSIT.Controllers;
using System.Data;
using System.Windows.Forms;

namespace CBMSIT.ProjectCreation.Writers
{
    /// <summary>
    /// Keeps no state of its own beyond WrittenClassifierSets; the dataset, mapping, default rows
    /// and lookup tables it reads and fills are members it does not declare, so its results leave
    /// through those lookups and the rows added to ProjectDataset.
    /// </summary>
    public class SpatialUnitWriter:AbstractWriter
    {
        /// <summary>
        /// Classifier set names mapped to their IDs, copied from
        /// projectCreationLookups.ClassifierSetIDsByName and ordered by the mode's comparison;
        /// filled only when WriteSpatialUnits runs, and walked there to assign SPU groups.
        /// </summary>
        SortedDictionary<string, int> WrittenClassifierSets;

        /// <summary>
        /// Takes the parent writer and hands it to the base writer unchanged.
        /// </summary>
        public SpatialUnitWriter(AbstractWriter parent)
            : base(parent)
        {
        }

        /// <summary>
        /// Orders classifier set names for the joined admin/eco mode by the value at the SPU
        /// classifier's position in the comma-separated name. Sets too short to have that position
        /// go last, then sets with '?', then sets whose value is an aggregate, and the rest by
        /// string comparison of the whole name. Example with SPU index 1: 'A,B' against 'A,?'
        /// returns -1, so 'A,B' is placed first.
        /// </summary>
        private int SPUModeComparison(string LeftSet, string RightSet)
        {
            string[] LeftClassifierValues = LeftSet.Split(',');
            string[] RightClassifierValues = RightSet.Split(',');

            // A left set with no value at the SPU index, such as a one-field 'all' set when the
            // index is 1, sorts after the right one; the check also keeps the indexing below in
            // range.
            if (LeftClassifierValues.Length <= mapping.SpatialUnitOptions.SPUClassifier.Index)
            {
                return 1;
            }
            // Same rule for the right set; when both are short, the left check above has already
            // returned 1.
            if (RightClassifierValues.Length <= mapping.SpatialUnitOptions.SPUClassifier.Index)
            {
                return -1;
            }
            string LeftClassifierValue = LeftClassifierValues[mapping.SpatialUnitOptions.SPUClassifier.Index];
            string RightClassifierValue = RightClassifierValues[mapping.SpatialUnitOptions.SPUClassifier.Index];

            // Two '?' values return 1 rather than 0, so the sorted dictionary never sees two such
            // sets as the same key.
            if(LeftClassifierValue == "?" && RightClassifierValue == "?")
            {
                return 1;
            }
            // As the group step in WriteSpatialUnits shows, '?' stands for every SPU value, so
            // such sets sort after any set with a concrete or aggregate value.
            if(LeftClassifierValue == "?")
            {
                return 1;
            }
            if (RightClassifierValue == "?")
            {
                return -1;
            }
            // Aggregate values come after single values; because the '?' checks have already
            // returned, they still come before undefined ones. Two aggregates again return 1
            // instead of 0.
            if (mapping.SpatialUnitOptions.SPUClassifier.ContainsAggregate(LeftClassifierValue) 
                && mapping.SpatialUnitOptions.SPUClassifier.ContainsAggregate(RightClassifierValue))
            {
                return 1;
            }
            else if (mapping.SpatialUnitOptions.SPUClassifier.ContainsAggregate(LeftClassifierValue))
            {
                return 1;
            }
            else if (mapping.SpatialUnitOptions.SPUClassifier.ContainsAggregate(RightClassifierValue))
            {
                return -1;
            }
            // Only two single, non-aggregate values reach here; the whole set strings are
            // compared, so 'A,B1' sorts before 'A,B2'.
            return LeftSet.CompareTo(RightSet);
        }

        /// <summary>
        /// Orders set names for the separate admin/eco mode by a score per set: 2 for each of the
        /// eco and admin values that is '?', and 1 for each that is an aggregate of its classifier.
        /// Lower scores sort first. Example: eco '?' with a concrete admin scores 2 and a fully
        /// concrete set scores 0, so the difference of 2 puts the '?' set after. Two sets that both
        /// score 0 are ordered by the SPU IDs from projectCreationLookups.GetSPUID; every other tie
        /// returns 1.
        /// </summary>
        private int SeperateAdminEcoComparison(string LeftSet, string RightSet)
        {
            string[] LeftClassifierValues = LeftSet.Split(',');
            string[] RightClassifierValues = RightSet.Split(',');

            // When either set has a single field, such as 'all', the result is 1 whichever side
            // holds it; this check also keeps the index lookups below from running on one-field
            // sets.
            if (LeftClassifierValues.Length == 1 || RightClassifierValues.Length == 1)
            {
                return 1;
            }

            // Positions come from the mapping's Eco and Admin classifier Index values.
            string LeftEcoClassifierValue = LeftClassifierValues[mapping.SpatialUnitOptions.EcoClassifier.Index];
            string RightEcoClassifierValue = RightClassifierValues[mapping.SpatialUnitOptions.EcoClassifier.Index];
            string LeftAdminClassifierValue = LeftClassifierValues[mapping.SpatialUnitOptions.AdminClassifier.Index];
            string RightAdminClassifierValue = RightClassifierValues[mapping.SpatialUnitOptions.AdminClassifier.Index];

            int LeftIndicator = 0;
            int RightIndicator = 0;

            // A '?' adds 2 and an aggregate adds 1, so a set with two concrete values scores 0 and
            // one with '?' in both places scores 4 or more.
            if (LeftEcoClassifierValue == "?")
                LeftIndicator += 2;
            if (LeftAdminClassifierValue == "?")
                LeftIndicator += 2;

            if (mapping.SpatialUnitOptions.EcoClassifier.ContainsAggregate(LeftEcoClassifierValue))
                LeftIndicator++;
            if (mapping.SpatialUnitOptions.AdminClassifier.ContainsAggregate(LeftAdminClassifierValue))
                LeftIndicator++;


            if (RightEcoClassifierValue == "?")
                RightIndicator += 2;
            if (RightAdminClassifierValue == "?")
                RightIndicator += 2;
            if (mapping.SpatialUnitOptions.EcoClassifier.ContainsAggregate(RightEcoClassifierValue))
                RightIndicator++;
            if (mapping.SpatialUnitOptions.AdminClassifier.ContainsAggregate(RightAdminClassifierValue))
                RightIndicator++;
            // Different scores decide by their difference; for example 1 - 0 = 1 puts a set with
            // one aggregate after a fully concrete one.
            if (LeftIndicator - RightIndicator != 0)
            {
                return LeftIndicator - RightIndicator;
            }
            // Two fully concrete sets are ordered by their SPU IDs. Equal IDs give 1 instead of 0,
            // so the sorted dictionary keeps both sets as separate keys rather than rejecting the
            // second as a duplicate.
            if(LeftIndicator == 0 && RightIndicator == 0)
            {
                int LeftSPUID = projectCreationLookups.GetSPUID(LeftSet);
                int RightSPUID = projectCreationLookups.GetSPUID(RightSet);
                if(LeftSPUID - RightSPUID == 0)
                {
                    return 1;
                }
                else
                {
                    return LeftSPUID.CompareTo(RightSPUID);
                }
            }
            // Equal non-zero scores also return 1, for the same reason.
            return 1;
        }

        /// <summary>
        /// Add-data path for the joined mode: nothing is written, and each SPU classifier value in
        /// the mapping is linked to rows already in the dataset. The default SPU named by the
        /// mapped description gives the default eco and admin names, and the project rows made from
        /// those are found through their DefaultEcoBoundaryID and DefaultAdminBoundaryID columns.
        /// The n-th classifier value is paired with the n-th row of tblSPU, so that table's row
        /// order has to match the order of the mapping's classifier values.
        /// </summary>
        private void ReadJoinedAdminEcoSpatialUnits(Dictionary<int, string[]> EcoAdminBySPUIDLookup, List<int> NewSPUIDs)
        {
            // Row position in tblSPU, advanced once per classifier value; with three values, rows
            // 0, 1 and 2 are read.
            int PrimaryKey = 0;
            foreach (ClassifierValue SPUClassifierValue in mapping.SpatialUnitOptions.SPUClassifier.ClassifierValues)
            {
                // The mapping is keyed by the value's Description, while the SPU lookups filled
                // below are keyed by its Name.
                string MappedSPUClassifierValue = mapping.SpatialUnitOptions.SPUClassifierMapping[SPUClassifierValue.Description];
                DataRow DefaultSPURow = defaultRowMapping.DefaultSPUsByName[MappedSPUClassifierValue];
                string EcoName = DefaultSPURow["EcoBoundaryName"].ToString();
                string AdminName = DefaultSPURow["AdminBoundaryName"].ToString();
                projectCreationLookups.DefaultSPUIDs.Add(Convert.ToInt32(DefaultSPURow["SPUID"]));

                DataRow DefaultEcoBoundaryRow = defaultRowMapping.DefaultEcoBoundaryRowsByName[EcoName];
                DataRow DefaultAdminRow = defaultRowMapping.DefaultAdminBoundaryRowsByName[AdminName];

                int DefaultEcoBoundaryID = Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"]);
                projectCreationLookups.DefaultEcoBoundaryIDs.Add(DefaultEcoBoundaryID);


                int DefaultAdminID = Convert.ToInt32(DefaultAdminRow["AdminBoundaryID"]);
                // Select returns every project eco row made from this default boundary and only
                // the first is used; if there is none, indexing [0] fails.
                DataRow AddedEcoBoundaryRow = ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].Select("DefaultEcoBoundaryID = " + DefaultEcoBoundaryID)[0];

                projectCreationLookups.AddedEcoBoundaryRows.Add(AddedEcoBoundaryRow);

                int AddedEcoBoundaryID = Convert.ToInt32(AddedEcoBoundaryRow["EcoBoundaryID"]);

                DataRow AddedAdminRow = ProjectDataset[ZENREMEXProjectTables.tblAdminBoundary].Select("DefaultAdminBoundaryID = " + DefaultAdminID)[0];

                int AddedAdminID = Convert.ToInt32(AddedAdminRow["AdminBoundaryID"]);

                // The SPU row is chosen by position alone, not by comparing its DefaultSPUID with
                // the default row found above.
                DataRow NewSPURow = ProjectDataset[ZENREMEXProjectTables.tblSPU].Rows[PrimaryKey];
                PrimaryKey++;
                int NewSPUID = Convert.ToInt32(NewSPURow["SPUID"]);

                // Keeps the names already recorded for this SPUID instead of adding a duplicate
                // key.
                if (!EcoAdminBySPUIDLookup.ContainsKey(NewSPUID))
                {
                    EcoAdminBySPUIDLookup.Add(NewSPUID, new string[2]);
                    EcoAdminBySPUIDLookup[NewSPUID][0] = DefaultEcoBoundaryRow["EcoBoundaryName"].ToString();
                    EcoAdminBySPUIDLookup[NewSPUID][1] = DefaultAdminRow["AdminBoundaryName"].ToString();
                }
                // Both lookups are keyed by the classifier value Name; the group step in
                // WriteSpatialUnits uses SPUIDBySPUClassifierLookup to find the SPU for each SPU
                // classifier value.
                projectCreationLookups.SPUIDBySpatialClassifiersLookup.Add(SPUClassifierValue.Name, NewSPUID);
                NewSPUIDs.Add(NewSPUID);
                projectCreationLookups.SPUIDBySPUClassifierLookup.Add(SPUClassifierValue.Name, NewSPUID);
                // The list holds default SPU ID, default admin ID and default eco ID, in that
                // order, the same order used everywhere this lookup is filled.
                if (!projectCreationLookups.UserSPUIDToDefaultSPUDataLookup.ContainsKey(NewSPUID))
                {
                    projectCreationLookups.UserSPUIDToDefaultSPUDataLookup.Add(NewSPUID, new List<int>
                        {Convert.ToInt32(DefaultSPURow["SPUID"]),
                         Convert.ToInt32(DefaultAdminRow["AdminBoundaryID"]),
                         Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"])
                        });
                }
                
            }
        }

        /// <summary>
        /// For each value of the user's SPU classifier, creates one eco boundary row, one admin
        /// boundary row and one SPU row linking them, all copied from the default SPU that the
        /// value's Description maps to. The three ID parameters are the first free IDs and rise by
        /// one per value; they are passed by value, so the caller's counters do not move. Example:
        /// starting at eco 5, admin 3 and SPU 10, the first value gets 5, 3 and 10 and the second
        /// gets 6, 4 and 11. Each value gets its own boundary rows, even when two values map to the
        /// same default boundary.
        /// </summary>
        private void WriteJoinedAdminEcoSpatialUnits(Dictionary<int, string[]> EcoAdminBySPUIDLookup, List<int> NewSPUIDs, 
            int NewEcoBoundaryId,int NewAdminBoundaryId, int NewSPUID)
        {
            foreach (ClassifierValue SPUClassifierValue in userdata.Classifiers[mapping.SpatialUnitOptions.SPUClassifier.Index].ClassifierValues)
            {
                string MappedSPUClassifierValue = mapping.SpatialUnitOptions.SPUClassifierMapping[SPUClassifierValue.Description];
                DataRow DefaultSPURow = defaultRowMapping.DefaultSPUsByName[MappedSPUClassifierValue];
                projectCreationLookups.DefaultSPUIDs.Add(Convert.ToInt32(DefaultSPURow["SPUID"]));
                string EcoName = DefaultSPURow["EcoBoundaryName"].ToString();
                string AdminName = DefaultSPURow["AdminBoundaryName"].ToString();

                DataRow DefaultEcoBoundaryRow = defaultRowMapping.DefaultEcoBoundaryRowsByName[EcoName];
                DataRow DefaultAdminBoundaryRow = defaultRowMapping.DefaultAdminBoundaryRowsByName[AdminName];

                // Boundary rows take the default boundary's name, not the classifier value's name,
                // and keep the default ID in their Default* column so the add-data read can find
                // them again.
                DataRow NewEcoBoundaryRow = ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].NewRow();
                NewEcoBoundaryRow["EcoBoundaryID"] = NewEcoBoundaryId;
                NewEcoBoundaryRow["EcoBoundaryName"] = DefaultEcoBoundaryRow["EcoBoundaryName"];
                NewEcoBoundaryRow["DefaultEcoBoundaryID"] = DefaultEcoBoundaryRow["EcoBoundaryID"];
                ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].Rows.Add(NewEcoBoundaryRow);
                projectCreationLookups.DefaultEcoBoundaryIDs.Add(Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"]));
                projectCreationLookups.AddedEcoBoundaryRows.Add(NewEcoBoundaryRow);
                DataRow NewAdminBoundaryRow = ProjectDataset[ZENREMEXProjectTables.tblAdminBoundary].NewRow();
                NewAdminBoundaryRow["AdminBoundaryID"] = NewAdminBoundaryId;
                NewAdminBoundaryRow["AdminBoundaryName"] = DefaultAdminBoundaryRow["AdminBoundaryName"];
                NewAdminBoundaryRow["DefaultAdminBoundaryID"] = DefaultAdminBoundaryRow["AdminBoundaryID"];
                ProjectDataset[ZENREMEXProjectTables.tblAdminBoundary].Rows.Add(NewAdminBoundaryRow);
                DataRow NewSPURow = ProjectDataset[ZENREMEXProjectTables.tblSPU].NewRow();
                NewSPURow["SPUID"] = NewSPUID;
                NewSPURow["AdminBoundaryID"] = NewAdminBoundaryId;
                NewSPURow["EcoBoundaryID"] = NewEcoBoundaryId;
                // Every SPU row written by this class uses MapSheetID -1 and SPUOnOffSwitch true.
                NewSPURow["MapSheetID"] = -1;
                NewSPURow["SPUOnOffSwitch"] = true;
                NewSPURow["DefaultSPUID"] = DefaultSPURow["SPUID"];
                ProjectDataset[ZENREMEXProjectTables.tblSPU].Rows.Add(NewSPURow);
                // Gets the default eco and admin names; since NewSPUID is fresh on each pass, keys
                // do not repeat within this loop.
                EcoAdminBySPUIDLookup.Add(NewSPUID, new string[2]);
                EcoAdminBySPUIDLookup[NewSPUID][0] = DefaultEcoBoundaryRow["EcoBoundaryName"].ToString();
                EcoAdminBySPUIDLookup[NewSPUID][1] = DefaultAdminBoundaryRow["AdminBoundaryName"].ToString();
                // In this mode SPUIDBySpatialClassifiersLookup is keyed by the SPU classifier
                // value Name, whereas the separate mode keys it by 'ecoID,adminID'.
                projectCreationLookups.SPUIDBySpatialClassifiersLookup.Add(SPUClassifierValue.Name, NewSPUID);
                // The counters advance together, keeping the eco, admin and SPU IDs of one value
                // in step.
                NewEcoBoundaryId++;
                NewAdminBoundaryId++;
                NewSPUIDs.Add(NewSPUID);
                projectCreationLookups.SPUIDBySPUClassifierLookup.Add(SPUClassifierValue.Name, NewSPUID);
                projectCreationLookups.UserSPUIDToDefaultSPUDataLookup.Add(NewSPUID, new List<int>
                        {Convert.ToInt32(DefaultSPURow["SPUID"]),
                         Convert.ToInt32(DefaultAdminBoundaryRow["AdminBoundaryID"]),
                         Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"])
                        });

                NewSPUID++;

            }
        }

        /// <summary>
        /// Makes a value usable inside a quoted DataTable filter literal by doubling each single
        /// quote, so a'b becomes a''b; null is returned as null.
        /// </summary>
        private string EscapeFilterValue(string Value)
        {
            return Value == null ? Value : Value.Replace("'", "''");
        }

        /// <summary>
        /// Add-data path for the separate mode. Eco and admin rows are found by the user classifier
        /// value Name, the same name WriteSeperateAdminEcoSpatialUnits stores in them, and then
        /// every existing tblSPU row is registered. SPU keys are built from eco and admin IDs, so
        /// the group step can look SPUs up by 'ecoID,adminID' just as on the write path.
        /// </summary>
        private void ReadSeperateAdminEcoSpatialUnits(Dictionary<int, string[]> EcoAdminBySPUIDLookup, List<int> NewSPUIDs)
        {
            List<DataRow> AdminRowIDs = new List<DataRow>();
            List<DataRow> EcoRowIDs = new List<DataRow>();
            Dictionary<string, string> userEcoBoundaryNameByClassifier = new Dictionary<string, string>();
            Dictionary<string, string> adminBoundaryNameByClassifier = new Dictionary<string, string>();
            foreach (ClassifierValue EcoClassifierValue in userdata.Classifiers[mapping.SpatialUnitOptions.EcoClassifier.Index].ClassifierValues)
            {
                string MappedEcoClassifierValue = mapping.SpatialUnitOptions.EcoClassifierMapping[EcoClassifierValue.Description];
                DataRow DefaultEcoBoundaryRow = defaultRowMapping.DefaultEcoBoundaryRowsByName[MappedEcoClassifierValue];
                // Takes the first eco row whose name equals the classifier value Name; quotes are
                // escaped because the name sits inside a quoted filter literal, and no match makes
                // [0] fail.
                DataRow AddedEcoRow = ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].Select("EcoBoundaryName = '" + EscapeFilterValue(EcoClassifierValue.Name) + "'")[0];


                int AddedEcoRowID = Convert.ToInt32(AddedEcoRow["EcoBoundaryID"]);

                // This dictionary is filled with Add and keyed by Name, so two classifier values
                // sharing a Name would throw here.
                userEcoBoundaryNameByClassifier.Add(EcoClassifierValue.Name, DefaultEcoBoundaryRow["EcoBoundaryName"].ToString());
                int DefaultEcoBoundaryID = Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"]);
                projectCreationLookups.DefaultEcoBoundaryIDs.Add(DefaultEcoBoundaryID);
                projectCreationLookups.ProjectToDefaultEcoBoundaryIDLookup.Add(AddedEcoRowID, DefaultEcoBoundaryID);

                projectCreationLookups.AddedEcoBoundaryRows.Add(AddedEcoRow);
                EcoRowIDs.Add(AddedEcoRow);
                // Boundary IDs are looked up later by the value's Description, not by its Name.
                projectCreationLookups.EcoClassifierToEcoBoundaryIDLookup.Add(EcoClassifierValue.Description, AddedEcoRowID);
            }

            foreach (ClassifierValue AdminClassifierValue in userdata.Classifiers[mapping.SpatialUnitOptions.AdminClassifier.Index].ClassifierValues)
            {
                string MappedAdminClassifierValue = mapping.SpatialUnitOptions.AdminClassifierMapping[AdminClassifierValue.Description];
                DataRow DefaultAdminRow = defaultRowMapping.DefaultAdminBoundaryRowsByName[MappedAdminClassifierValue];
                DataRow AddedAdminRow = ProjectDataset[ZENREMEXProjectTables.tblAdminBoundary].Select("AdminBoundaryName = '" + EscapeFilterValue(AdminClassifierValue.Name) + "'")[0];
                int AddedAdminID = Convert.ToInt32(AddedAdminRow["AdminBoundaryID"]);
                adminBoundaryNameByClassifier.Add(AdminClassifierValue.Name, DefaultAdminRow["AdminBoundaryName"].ToString());
                AdminRowIDs.Add(AddedAdminRow);
                projectCreationLookups.AdminClassifierToAdminBoundaryIDLookup.Add(AdminClassifierValue.Description, AddedAdminID);
            }

            // Every SPU row already in the project is registered, not only those built from the
            // current classifier values.
            foreach (DataRow SPURow in ProjectDataset[ZENREMEXProjectTables.tblSPU].Rows)
            {
                projectCreationLookups.DefaultSPUIDs.Add(Convert.ToInt32(SPURow["DefaultSPUID"]));
                // The key is 'EcoBoundaryID,AdminBoundaryID', for example '7,3', the same form
                // WriteSeperateAdminEcoSpatialUnits uses for its DefaultKey.
                string DefaultKey = GetAdminEcoKey(SPURow["EcoBoundaryID"].ToString(), SPURow["AdminBoundaryID"].ToString());
                int SPUID = Convert.ToInt32(SPURow["SPUID"]);
                projectCreationLookups.SPUIDBySpatialClassifiersLookup.Add(DefaultKey, SPUID);
                NewSPUIDs.Add(SPUID);
                // Names come from the project boundary rows, which in this mode hold the user
                // classifier names; the default IDs come from their Default* columns.
                DataRow EcoRow = ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].Select("EcoBoundaryID = " + SPURow["EcoBoundaryID"])[0];

                DataRow AdminRow = ProjectDataset[ZENREMEXProjectTables.tblAdminBoundary].Select("AdminBoundaryID = " + SPURow["AdminBoundaryID"])[0];
                EcoAdminBySPUIDLookup.Add(SPUID, new string[2]);
                EcoAdminBySPUIDLookup[SPUID][0] = EcoRow["EcoBoundaryName"].ToString();
                EcoAdminBySPUIDLookup[SPUID][1] = AdminRow["AdminBoundaryName"].ToString();
                projectCreationLookups.UserSPUIDToDefaultSPUDataLookup.Add(SPUID, new List<int>
                        {Convert.ToInt32(SPURow["DefaultSPUID"]),
                         Convert.ToInt32(AdminRow["DefaultAdminBoundaryID"]),
                         Convert.ToInt32(EcoRow["DefaultEcoBoundaryID"])
                        });
            }
        }


        /// <summary>
        /// Creates one eco row per eco classifier value and one admin row per admin classifier
        /// value, each named by the user's value and linked to the default boundary its Description
        /// maps to. It then tries every admin-eco pair and writes an SPU row only for pairs that
        /// UsedAdminEcoPairs lists by user names; other pairs are just logged. Example: 2 admin
        /// values and 3 eco values give 6 pairs; if 4 of them are used, they get SPU IDs NewSPUID
        /// to NewSPUID+3 in admin-major order.
        /// </summary>
        private void WriteSeperateAdminEcoSpatialUnits(Dictionary<int, string[]> EcoAdminBySPUIDLookup, List<int> NewSPUIDs,
            int NewEcoBoundaryId, int NewAdminBoundaryId, int NewSPUID)
        {
            List<DataRow> AdminRowIDs = new List<DataRow>();
            List<DataRow> EcoRowIDs = new List<DataRow>();
            Dictionary<string, string> userEcoBoundaryNameByClassifier = new Dictionary<string, string>();
            Dictionary<string, string> adminBoundaryNameByClassifier = new Dictionary<string, string>();
            foreach (ClassifierValue EcoClassifierValue in userdata.Classifiers[mapping.SpatialUnitOptions.EcoClassifier.Index].ClassifierValues)
            {
                string MappedEcoClassifierValue = mapping.SpatialUnitOptions.EcoClassifierMapping[EcoClassifierValue.Description];
                DataRow DefaultEcoBoundaryRow = defaultRowMapping.DefaultEcoBoundaryRowsByName[MappedEcoClassifierValue];
                DataRow NewEcoBoundaryRow = ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].NewRow();
                NewEcoBoundaryRow["EcoBoundaryID"] = NewEcoBoundaryId;
                // The project row carries the user's name, which ReadSeperateAdminEcoSpatialUnits
                // later searches by, while DefaultEcoBoundaryID links it to the default table.
                NewEcoBoundaryRow["EcoBoundaryName"] = EcoClassifierValue.Name;
                userEcoBoundaryNameByClassifier.Add(EcoClassifierValue.Name, DefaultEcoBoundaryRow["EcoBoundaryName"].ToString());
                NewEcoBoundaryRow["DefaultEcoBoundaryID"] = DefaultEcoBoundaryRow["EcoBoundaryID"];
                int DefaultEcoBoundaryRowID = Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"]);
                projectCreationLookups.DefaultEcoBoundaryIDs.Add(DefaultEcoBoundaryRowID);
                // Project-to-default eco ID pairs are recorded only by this mode's write and read
                // paths.
                projectCreationLookups.ProjectToDefaultEcoBoundaryIDLookup.Add(NewEcoBoundaryId, DefaultEcoBoundaryRowID);
                ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].Rows.Add(NewEcoBoundaryRow);
                

                projectCreationLookups.AddedEcoBoundaryRows.Add(NewEcoBoundaryRow);
                EcoRowIDs.Add(NewEcoBoundaryRow);
                // Keyed by Description so the group step, which walks classifier values, can turn
                // each one into its new eco ID.
                projectCreationLookups.EcoClassifierToEcoBoundaryIDLookup.Add(EcoClassifierValue.Description, NewEcoBoundaryId);

                NewEcoBoundaryId++;
            }

            foreach (ClassifierValue AdminClassifierValue in userdata.Classifiers[mapping.SpatialUnitOptions.AdminClassifier.Index].ClassifierValues)
            {
                string MappedAdminClassifierValue = mapping.SpatialUnitOptions.AdminClassifierMapping[AdminClassifierValue.Description];
                DataRow DefaultAdminBoundaryRow = defaultRowMapping.DefaultAdminBoundaryRowsByName[MappedAdminClassifierValue];
                DataRow NewAdminBoundaryRow = ProjectDataset[ZENREMEXProjectTables.tblAdminBoundary].NewRow();
                NewAdminBoundaryRow["AdminBoundaryID"] = NewAdminBoundaryId;
                NewAdminBoundaryRow["AdminBoundaryName"] = AdminClassifierValue.Name;
                adminBoundaryNameByClassifier.Add(AdminClassifierValue.Name, DefaultAdminBoundaryRow["AdminBoundaryName"].ToString());
                NewAdminBoundaryRow["DefaultAdminBoundaryID"] = DefaultAdminBoundaryRow["AdminBoundaryID"];
                ProjectDataset[ZENREMEXProjectTables.tblAdminBoundary].Rows.Add(NewAdminBoundaryRow);
                AdminRowIDs.Add(NewAdminBoundaryRow);
                projectCreationLookups.AdminClassifierToAdminBoundaryIDLookup.Add(AdminClassifierValue.Description, NewAdminBoundaryId);

                NewAdminBoundaryId++;
            }

            // Admin is the outer loop and eco the inner one, and SPU IDs are handed out in this
            // order.
            foreach (DataRow AdminRowID in AdminRowIDs)
            {
                foreach (DataRow EcoRowID in EcoRowIDs)
                {

                    // DefaultKey uses the new IDs ('ecoID,adminID') and is the key stored in
                    // SPUIDBySpatialClassifiersLookup; NameKey uses the user names and is only
                    // tested against UsedAdminEcoPairs.
                    string DefaultKey = GetAdminEcoKey(EcoRowID["EcoBoundaryID"].ToString(), AdminRowID["AdminBoundaryID"].ToString());
                    string NameKey = GetAdminEcoKey(EcoRowID["EcoBoundaryName"].ToString(), AdminRowID["AdminBoundaryName"].ToString());
                    // A pair that is already keyed is skipped, so it never gets a second SPU row.
                    if (!projectCreationLookups.SPUIDBySpatialClassifiersLookup.ContainsKey(DefaultKey))
                    {
                        if (projectCreationLookups.UsedAdminEcoPairs.Contains(NameKey))
                        {

                            int DefaultAdminID = Convert.ToInt32(AdminRowID["DefaultAdminBoundaryID"]);

                            int DefaultEcoBoundaryID = Convert.ToInt32(EcoRowID["DefaultEcoBoundaryID"]);
                            // Asks for the default SPU joining the two default boundaries; -1
                            // means the default data has none, which stops project creation with
                            // an exception built from both default IDs.
                            int DefaultSPUID = lookup.GetDefaultSPUID(DefaultEcoBoundaryID, DefaultAdminID);
                            if (DefaultSPUID != -1)
                            {
                                DataRow NewSPURow = ProjectDataset[ZENREMEXProjectTables.tblSPU].NewRow();
                                NewSPURow["SPUID"] = NewSPUID;
                                NewSPURow["AdminBoundaryID"] = AdminRowID["AdminBoundaryID"];
                                NewSPURow["EcoBoundaryID"] = EcoRowID["EcoBoundaryID"];
                                NewSPURow["MapSheetID"] = -1;
                                NewSPURow["SPUOnOffSwitch"] = true;
                                NewSPURow["DefaultSPUID"] = DefaultSPUID;
                                projectCreationLookups.DefaultSPUIDs.Add(Convert.ToInt32(DefaultSPUID));
                                ProjectDataset[ZENREMEXProjectTables.tblSPU].Rows.Add(NewSPURow);

                                projectCreationLookups.DefaultEcoBoundaryIDs.Add(DefaultEcoBoundaryID);
                                NewSPUIDs.Add(NewSPUID);
                                EcoAdminBySPUIDLookup.Add(NewSPUID, new string[2]);
                                EcoAdminBySPUIDLookup[NewSPUID][0] = EcoRowID["EcoBoundaryName"].ToString();
                                EcoAdminBySPUIDLookup[NewSPUID][1] = AdminRowID["AdminBoundaryName"].ToString();
                                projectCreationLookups.SPUIDBySpatialClassifiersLookup.Add(DefaultKey, NewSPUID);

                                projectCreationLookups.UserSPUIDToDefaultSPUDataLookup.Add(NewSPUID, new List<int>
                                    {DefaultSPUID,
                                 DefaultAdminID,
                                 DefaultEcoBoundaryID });
                                // Advanced only when a row is written, so skipped and logged pairs
                                // leave no gaps in SPU IDs.
                                NewSPUID++;
                            }
                            else
                            {
                                throw new ProjectCreationException(String.Format(nonExistantDefaultSPU, DefaultAdminID, DefaultEcoBoundaryID));
                            }
                        }
                        else
                        {
                            // A pair the user data never combines is logged and gets no SPU; the
                            // group step later skips keys it cannot find.
                            Log.WriteLine(String.Format(missingAdminEcoCombination, DefaultKey));
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Add-data path for the single-SPU mode. The first row of tblSPU is taken as the project's
        /// only SPU and registered under the names of the default eco and admin boundaries of the
        /// configured default SPU. Those default names form the key that the single-mode group step
        /// in WriteSpatialUnits looks up.
        /// </summary>
        private void ReadSingleDefaultSpatialUnit(Dictionary<int, string[]> EcoAdminBySPUIDLookup, List<int> NewSPUIDs)
        {
            string MappedSPUName = mapping.SpatialUnitOptions.SingleDefaultSpatialUnit;
            DataRow DefaultSPURow = defaultRowMapping.DefaultSPUsByName[MappedSPUName];
            string EcoName = DefaultSPURow["EcoBoundaryName"].ToString();
            string AdminName = DefaultSPURow["AdminBoundaryName"].ToString();

            DataRow DefaultEcoBoundaryRow = defaultRowMapping.DefaultEcoBoundaryRowsByName[EcoName];
            DataRow DefaultAdminRow = defaultRowMapping.DefaultAdminBoundaryRowsByName[AdminName];

            // Row 0 supplies both the project SPUID and the default SPU ID recorded, so tblSPU
            // must have at least one row.
            int AddedSPUID = Convert.ToInt32(ProjectDataset[ZENREMEXProjectTables.tblSPU].Rows[0]["SPUID"]);
            projectCreationLookups.DefaultSPUIDs.Add(Convert.ToInt32(ProjectDataset[ZENREMEXProjectTables.tblSPU].Rows[0]["DefaultSPUID"]));

            projectCreationLookups.DefaultEcoBoundaryIDs.Add(Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"]));

            EcoAdminBySPUIDLookup.Add(AddedSPUID, new string[2]);
            EcoAdminBySPUIDLookup[AddedSPUID][0] = DefaultEcoBoundaryRow["EcoBoundaryName"].ToString();
            EcoAdminBySPUIDLookup[AddedSPUID][1] = DefaultAdminRow["AdminBoundaryName"].ToString();
            projectCreationLookups.SPUIDBySpatialClassifiersLookup.Add                (
                    GetAdminEcoKey(DefaultEcoBoundaryRow["EcoBoundaryName"].ToString(),
                        DefaultAdminRow["AdminBoundaryName"].ToString()),
                    AddedSPUID);
            projectCreationLookups.UserSPUIDToDefaultSPUDataLookup.Add(AddedSPUID, new List<int>
                        {Convert.ToInt32(DefaultSPURow["SPUID"]),
                         Convert.ToInt32(DefaultAdminRow["AdminBoundaryID"]),
                         Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"])
                        });

            NewSPUIDs.Add(AddedSPUID);
        }

        /// <summary>
        /// Writes one eco row, one admin row and one SPU row copied from the default SPU named in
        /// the mapping, each using the first free ID of its table.
        /// </summary>
        private void WriteSingleDefaultSpatialUnit(Dictionary<int, string[]> EcoAdminBySPUIDLookup, List<int> NewSPUIDs,
            int NewEcoBoundaryId, int NewAdminBoundaryId, int NewSPUID)
        {
            string MappedSPUName = mapping.SpatialUnitOptions.SingleDefaultSpatialUnit;
            DataRow DefaultSPURow = defaultRowMapping.DefaultSPUsByName[MappedSPUName];
            string EcoName = DefaultSPURow["EcoBoundaryName"].ToString();
            string AdminName = DefaultSPURow["AdminBoundaryName"].ToString();

            DataRow DefaultEcoBoundaryRow = defaultRowMapping.DefaultEcoBoundaryRowsByName[EcoName];
            DataRow DefaultAdminRow = defaultRowMapping.DefaultAdminBoundaryRowsByName[AdminName];
            DataRow NewEcoBoundaryRow = ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].NewRow();
            NewEcoBoundaryRow["EcoBoundaryID"] = NewEcoBoundaryId;
            NewEcoBoundaryRow["EcoBoundaryName"] = DefaultEcoBoundaryRow["EcoBoundaryName"];
            NewEcoBoundaryRow["DefaultEcoBoundaryID"] = DefaultEcoBoundaryRow["EcoBoundaryID"];
            ProjectDataset[ZENREMEXProjectTables.tblEcoBoundary].Rows.Add(NewEcoBoundaryRow);
            projectCreationLookups.DefaultEcoBoundaryIDs.Add(Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"]));
            DataRow NewAdminBoundaryRow = ProjectDataset[ZENREMEXProjectTables.tblAdminBoundary].NewRow();
            NewAdminBoundaryRow["AdminBoundaryID"] = NewAdminBoundaryId;
            NewAdminBoundaryRow["AdminBoundaryName"] = DefaultAdminRow["AdminBoundaryName"];
            NewAdminBoundaryRow["DefaultAdminBoundaryID"] = DefaultAdminRow["AdminBoundaryID"];
            ProjectDataset[ZENREMEXProjectTables.tblAdminBoundary].Rows.Add(NewAdminBoundaryRow);
            projectCreationLookups.AddedEcoBoundaryRows.Add(NewEcoBoundaryRow);
            DataRow NewSPURow = ProjectDataset[ZENREMEXProjectTables.tblSPU].NewRow();
            NewSPURow["SPUID"] = NewSPUID;
            NewSPURow["AdminBoundaryID"] = NewAdminBoundaryId;
            NewSPURow["EcoBoundaryID"] = NewEcoBoundaryId;
            NewSPURow["MapSheetID"] = -1;
            NewSPURow["SPUOnOffSwitch"] = true;
            NewSPURow["DefaultSPUID"] = DefaultSPURow["SPUID"];
            projectCreationLookups.DefaultSPUIDs.Add(Convert.ToInt32(DefaultSPURow["SPUID"]));
            EcoAdminBySPUIDLookup.Add(NewSPUID, new string[2]);
            EcoAdminBySPUIDLookup[NewSPUID][0] = DefaultEcoBoundaryRow["EcoBoundaryName"].ToString();
            EcoAdminBySPUIDLookup[NewSPUID][1] = DefaultAdminRow["AdminBoundaryName"].ToString();
            // The key is built from default boundary names ('ecoName,adminName'), unlike the ID
            // keys of the separate mode; the group step rebuilds the same key from the same
            // default row.
            projectCreationLookups.SPUIDBySpatialClassifiersLookup.Add
                (GetAdminEcoKey(
                    DefaultEcoBoundaryRow["EcoBoundaryName"].ToString(),
                    DefaultAdminRow["AdminBoundaryName"].ToString()),
                    NewSPUID);
            ProjectDataset[ZENREMEXProjectTables.tblSPU].Rows.Add(NewSPURow);
            projectCreationLookups.UserSPUIDToDefaultSPUDataLookup.Add(NewSPUID, new List<int>
                        {Convert.ToInt32(DefaultSPURow["SPUID"]),
                         Convert.ToInt32(DefaultAdminRow["AdminBoundaryID"]),
                         Convert.ToInt32(DefaultEcoBoundaryRow["EcoBoundaryID"])
                        });
            NewSPUIDs.Add(NewSPUID);
        }
        
        /// <summary>
        /// Fills the spatial tables, then the SPU groups. Step one chooses write or read by
        /// AddDataMode and then the method for the classifier mode. Step two sorts the classifier
        /// sets by that mode's comparison and assigns each set an SPU group, adding tblSPUGroup and
        /// tblSPUGroupLookup rows and filling SPUGroupIDByClassifierSet, which GetSPUGroupID reads.
        /// A ClassifierMode other than the three handled does nothing beyond the status text, the
        /// ID reads and the sorted copy.
        /// </summary>
        public void WriteSpatialUnits()
        {
            Status.AppendStatus(GeneratingSpatialUnitsStatusString);



            Dictionary<int, string[]> EcoAdminBySPUIDLookup = new Dictionary<int, string[]>();

            List<int> NewSPUIDs = new List<int>();

            // First free IDs are the current maximum plus one; for example, with eco IDs up to 4
            // the first new eco row gets 5.
            int NewEcoBoundaryId = ProjectDataset.GetMaxValue("EcoBoundaryID", ZENREMEXProjectTables.tblEcoBoundary) + 1;
            int NewAdminBoundaryId = ProjectDataset.GetMaxValue("AdminBoundaryID", ZENREMEXProjectTables.tblAdminBoundary) + 1;
            int NewSPUID = ProjectDataset.GetMaxValue("SPUID", ZENREMEXProjectTables.tblSPU) + 1;
            // Without add-data mode, new rows are written; with it, rows already in the dataset
            // are only read into the lookups.
            if (!AddDataMode)
            {
                if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.JoinedAdminEcoClassifier)
                {
                    WriteJoinedAdminEcoSpatialUnits(EcoAdminBySPUIDLookup, NewSPUIDs,NewEcoBoundaryId,NewAdminBoundaryId,NewSPUID );
                }
                else if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.SeperateAdminEcoClassifiers)
                {
                    WriteSeperateAdminEcoSpatialUnits(EcoAdminBySPUIDLookup, NewSPUIDs, NewEcoBoundaryId, NewAdminBoundaryId, NewSPUID);
                }
                else if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.SingleDefaultSpatialUnit)
                {
                    WriteSingleDefaultSpatialUnit(EcoAdminBySPUIDLookup, NewSPUIDs, NewEcoBoundaryId, NewAdminBoundaryId, NewSPUID);
                }
            }
            else {
                if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.JoinedAdminEcoClassifier)
                {
                    ReadJoinedAdminEcoSpatialUnits(EcoAdminBySPUIDLookup, NewSPUIDs);
                }
                else if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.SeperateAdminEcoClassifiers)
                {
                    ReadSeperateAdminEcoSpatialUnits(EcoAdminBySPUIDLookup, NewSPUIDs);
                }
                else if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.SingleDefaultSpatialUnit)
                {
                    ReadSingleDefaultSpatialUnit(EcoAdminBySPUIDLookup, NewSPUIDs);
                }
            }
            // Joined and separate modes sort by their own comparisons; single mode passes null, so
            // the sorted dictionary falls back to the default string ordering.
            ClassifierSetComparer CSC = null;
            switch (mapping.SpatialUnitOptions.ClassifierMode)
            {
                case SpatialUnitClassifierMode.JoinedAdminEcoClassifier:
                    CSC = new ClassifierSetComparer(SPUModeComparison);
                    break;
                case SpatialUnitClassifierMode.SeperateAdminEcoClassifiers:
                    CSC = new ClassifierSetComparer(SeperateAdminEcoComparison);
                    break;
                case SpatialUnitClassifierMode.SingleDefaultSpatialUnit:
                    CSC = null;
                    break;
            }
            // The copy from ClassifierSetIDsByName fixes the order in which sets are visited
            // below. In joined mode, for example, sets with a concrete SPU value are visited first
            // and so receive the lowest group IDs.
            WrittenClassifierSets = new SortedDictionary<string, int>(projectCreationLookups.ClassifierSetIDsByName, CSC);
            // Group IDs continue from the table's maximum, with one new ID per new group.
            int NewSPUGroupID = ProjectDataset.GetMaxValue("SPUGroupID", ZENREMEXProjectTables.tblSPUGroup) + 1;
            if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.JoinedAdminEcoClassifier)
            {
                // Maps each SPU classifier name to the group already made for it, so sets sharing
                // the same SPU value share one group.
                Dictionary<string, int> SPUIDBySPUClassifierName = new Dictionary<string, int>();
                // Position of the SPU classifier in the user's classifier list, used to pick its
                // value out of each comma-separated set name.
                int SPUClassifierIndex = userdata.Classifiers.IndexOf(mapping.SpatialUnitOptions.SPUClassifier);

                foreach (KeyValuePair<string, int> pair in WrittenClassifierSets)
                {
                    char[] SplitChar = { ',' };
                    string[] ClassifierValues = pair.Key.Split(SplitChar);
                    // The one-field 'all' set gets no SPU group in this mode; the name is compared
                    // in lower case.
                    if (ClassifierValues.Length == 1 && ClassifierValues[0].ToLower() == "all")
                        continue;

                    // For example, set 'A,B7,C' with index 1 gives 'B7'.
                    string SPUClassifierName = ClassifierValues[SPUClassifierIndex];
                    if (!SPUIDBySPUClassifierName.ContainsKey(SPUClassifierName))
                    {
                        SPUIDBySPUClassifierName.Add(SPUClassifierName, NewSPUGroupID);
                        // Only the first set with this SPU value is recorded here; later sets with
                        // it are recorded in the else branch below with the same group ID.
                        projectCreationLookups.SPUGroupIDByClassifierSet.Add(pair.Key, NewSPUGroupID);
                        DataRow NewSPUGroupRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroup].NewRow();
                        NewSPUGroupRow["SPUGroupID"] = NewSPUGroupID;
                        NewSPUGroupRow["Description"] = String.Format(Global.StringUtilities.GetStringResource("CBMSITSpuGroup"), NewSPUGroupID);
                        ProjectDataset[ZENREMEXProjectTables.tblSPUGroup].Rows.Add(NewSPUGroupRow);
                        // Three cases: '?' takes every SPU value, an aggregate takes its member
                        // values, and any other name is a single SPU value.
                        if (SPUClassifierName == "?")
                        {
                            //An undefined classifier represents all defined SPU's so run through 
                            //the defined classifier values for this classifier
                            foreach (ClassifierValue cv in userdata.Classifiers[SPUClassifierIndex].ClassifierValues)
                            {
                                DataRow NewSPUGroupLookupRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].NewRow();

                                //retrieve the SPUID for the classifier value
                                int SPUID = projectCreationLookups.SPUIDBySPUClassifierLookup[cv.Name];


                                NewSPUGroupLookupRow["SPUID"] = SPUID;
                                NewSPUGroupLookupRow["SPUGroupID"] = NewSPUGroupID;
                                ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].Rows.Add(NewSPUGroupLookupRow);

                                // Reads the default SPU ID back from the SPU row just written or
                                // read; DefaultSPUIDsBySPUGroupID collects the distinct default
                                // SPUs of the group, and the HashSet drops repeats.
                                int DefaultSPUID = Convert.ToInt32(ProjectDataset[ZENREMEXProjectTables.tblSPU].Select("SPUID = " + SPUID)[0]["DefaultSPUID"]);
                                if (!projectCreationLookups.DefaultSPUIDsBySPUGroupID.ContainsKey(NewSPUGroupID))
                                {
                                    HashSet<int> NewHashSet = new HashSet<int>();
                                    NewHashSet.Add(DefaultSPUID);
                                    projectCreationLookups.DefaultSPUIDsBySPUGroupID.Add(NewSPUGroupID, NewHashSet);
                                }
                                else
                                {
                                    projectCreationLookups.DefaultSPUIDsBySPUGroupID[NewSPUGroupID].Add(DefaultSPUID);
                                }

                                // SPUGroupToSPUIDLookup keeps the group's project SPUIDs in
                                // visiting order, creating the list on the group's first SPU.
                                if (projectCreationLookups.SPUGroupToSPUIDLookup.ContainsKey(NewSPUGroupID))
                                {
                                    projectCreationLookups.SPUGroupToSPUIDLookup[NewSPUGroupID].Add(projectCreationLookups.SPUIDBySPUClassifierLookup[cv.Name]);
                                }
                                else
                                {
                                    List<int> NewList = new List<int>();
                                    NewList.Add(projectCreationLookups.SPUIDBySPUClassifierLookup[cv.Name]);
                                    projectCreationLookups.SPUGroupToSPUIDLookup.Add(NewSPUGroupID, NewList);
                                }

                            }
                        }
                        else if (classifierIndexing.AggregateValues[SPUClassifierIndex].ContainsKey(SPUClassifierName))
                        {
                            // Member values of the aggregate come from classifierIndexing, keyed
                            // by classifier position and then aggregate name.
                            ClassifierAggregate ca = classifierIndexing.AggregateValues[SPUClassifierIndex][SPUClassifierName];

                            //An the classifier represents an aggregation of multiple classifier values
                            //so run through these classifier values

                            foreach (ClassifierValue cv in ca.ClassifierValues)
                            {
                                DataRow NewSPUGroupLookupRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].NewRow();

                                //retrieve the SPUID for the classifier value
                                int SPUID = projectCreationLookups.SPUIDBySPUClassifierLookup[cv.Name];


                                NewSPUGroupLookupRow["SPUID"] = SPUID;
                                NewSPUGroupLookupRow["SPUGroupID"] = NewSPUGroupID;
                                ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].Rows.Add(NewSPUGroupLookupRow);

                                int DefaultSPUID = Convert.ToInt32(ProjectDataset[ZENREMEXProjectTables.tblSPU].Select
                                    ("SPUID = " + SPUID)[0]["DefaultSPUID"]);

                                if (!projectCreationLookups.DefaultSPUIDsBySPUGroupID.ContainsKey(NewSPUGroupID))
                                {
                                    HashSet<int> NewHashSet = new HashSet<int>();
                                    NewHashSet.Add(DefaultSPUID);
                                    projectCreationLookups.DefaultSPUIDsBySPUGroupID.Add(NewSPUGroupID, NewHashSet);
                                }
                                else
                                {
                                    projectCreationLookups.DefaultSPUIDsBySPUGroupID[NewSPUGroupID].Add(DefaultSPUID);
                                }
                                if (projectCreationLookups.SPUGroupToSPUIDLookup.ContainsKey(NewSPUGroupID))
                                {
                                    projectCreationLookups.SPUGroupToSPUIDLookup[NewSPUGroupID].Add(projectCreationLookups.SPUIDBySPUClassifierLookup[cv.Name]);
                                }
                                else
                                {
                                    List<int> NewList = new List<int>();
                                    NewList.Add(projectCreationLookups.SPUIDBySPUClassifierLookup[cv.Name]);
                                    projectCreationLookups.SPUGroupToSPUIDLookup.Add(NewSPUGroupID, NewList);
                                }
                            }
                        }
                        else
                        {
                            // A single SPU value gives one lookup row, and the group is also
                            // registered by its default eco and admin names.
                            DataRow NewSPUGroupLookupRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].NewRow();


                            //retrieve the SPUID for the classifier value
                            int SPUID = projectCreationLookups.SPUIDBySPUClassifierLookup[SPUClassifierName];


                            NewSPUGroupLookupRow["SPUID"] = SPUID;
                            NewSPUGroupLookupRow["SPUGroupID"] = NewSPUGroupID;
                            ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].Rows.Add(NewSPUGroupLookupRow);

                            int DefaultSPUID = Convert.ToInt32(ProjectDataset[ZENREMEXProjectTables.tblSPU].Select
                                ("SPUID = " + SPUID)[0]["DefaultSPUID"]);

                            if (!projectCreationLookups.DefaultSPUIDsBySPUGroupID.ContainsKey(NewSPUGroupID))
                            {
                                HashSet<int> NewHashSet = new HashSet<int>();
                                NewHashSet.Add(DefaultSPUID);
                                projectCreationLookups.DefaultSPUIDsBySPUGroupID.Add(NewSPUGroupID, NewHashSet);
                            }
                            else
                            {
                                projectCreationLookups.DefaultSPUIDsBySPUGroupID[NewSPUGroupID].Add(DefaultSPUID);
                            }
                            // Goes from name to classifier value, then Description, then mapped
                            // default SPU name, then default SPU row, whose boundary names build
                            // the key below.
                            DataRow LinkingDefaultRow =
                                defaultRowMapping.DefaultSPUsByName[mapping.SpatialUnitOptions.SPUClassifierMapping[projectCreationLookups.SPUClassifierValueLookup[SPUClassifierName].Description]];
                            String AdminBoundaryName = LinkingDefaultRow["AdminBoundaryName"].ToString();
                            String EcoBoundaryName = LinkingDefaultRow["EcoBoundaryName"].ToString();
                            string EcoAdminKey = GetAdminEcoKey(EcoBoundaryName, AdminBoundaryName);
                            List<int> NewList = new List<int>();
                            NewList.Add(projectCreationLookups.SPUIDBySPUClassifierLookup[SPUClassifierName]);
                            projectCreationLookups.SPUGroupToSPUIDLookup.Add(NewSPUGroupID, NewList);
                            // The key is 'ecoName,adminName, spuName', for example 'E1,A1, B7',
                            // with a space after the second comma, so it differs from the two-part
                            // keys the other modes add.
                            projectCreationLookups.SpuGroupIDByAdminEco.Add(EcoAdminKey + ", " + SPUClassifierName, NewSPUGroupID);
                        }
                        // Advanced only for a new SPU value; sets that reuse a group take the
                        // stored ID instead.
                        NewSPUGroupID++;
                    }
                    else
                    {
                        // Same SPU value as an earlier set, so that set's group is reused.
                        projectCreationLookups.SPUGroupIDByClassifierSet.Add(pair.Key, SPUIDBySPUClassifierName[SPUClassifierName]);
                    }
                }
            }
            else if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.SeperateAdminEcoClassifiers)
            {
                // Maps each 'admin,eco' value pair to its group ID, so sets sharing both values
                // share a group.
                Dictionary<string, int> SPUIDBySPUClassifierValues = new Dictionary<string, int>();
                int AdminClassifierIndex = userdata.Classifiers.IndexOf(mapping.SpatialUnitOptions.AdminClassifier);
                int EcoClassifierIndex = userdata.Classifiers.IndexOf(mapping.SpatialUnitOptions.EcoClassifier);

                foreach (KeyValuePair<string, int> pair in WrittenClassifierSets)
                {
                    char[] SplitChar = { ',' };
                    string[] ClassifierValues = pair.Key.Split(SplitChar);
                    if (ClassifierValues.Length == 1 && ClassifierValues[0].ToLower() == "all")
                        continue;

                    string AdminClassifierName = ClassifierValues[AdminClassifierIndex];
                    string EcoClassifierName = ClassifierValues[EcoClassifierIndex];
                    string InnerKey = AdminClassifierName + "," + EcoClassifierName;
                    // Each flag stays true when its side covers several boundaries ('?' or an
                    // aggregate) and turns false for a single value; OuterAllFlag follows admin
                    // and InnerAllFlag follows eco.
                    bool OuterAllFlag = true;
                    bool InnerAllFlag = true;
                        

                    if (!SPUIDBySPUClassifierValues.ContainsKey(InnerKey))
                    {
                        DataRow NewSPUGroupRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroup].NewRow();
                        NewSPUGroupRow["SPUGroupID"] = NewSPUGroupID;
                        NewSPUGroupRow["Description"] = String.Format(Global.StringUtilities.GetStringResource("CBMSITSpuGroup"), NewSPUGroupID);
                        ProjectDataset[ZENREMEXProjectTables.tblSPUGroup].Rows.Add(NewSPUGroupRow);
                        SPUIDBySPUClassifierValues.Add(InnerKey, NewSPUGroupID);
                        projectCreationLookups.SPUGroupIDByClassifierSet.Add(pair.Key, NewSPUGroupID);

                        List<string> AdminIDs = new List<string>();
                        List<string> EcoIDs = new List<string>();
                        // The admin side is resolved to new admin boundary IDs as strings: '?'
                        // gives all admin values, an aggregate gives its members, and otherwise
                        // the one value found by name.
                        if (AdminClassifierName == "?")
                        {
                            foreach (ClassifierValue cv in userdata.Classifiers[AdminClassifierIndex].ClassifierValues)
                            {
                                AdminIDs.Add(projectCreationLookups.AdminClassifierToAdminBoundaryIDLookup[cv.Description].ToString());
                            }
                        }
                        else if (classifierIndexing.AggregateValues[AdminClassifierIndex].ContainsKey(AdminClassifierName))
                        {
                            foreach (ClassifierValue cv in classifierIndexing.AggregateValues[AdminClassifierIndex][AdminClassifierName].ClassifierValues)
                            {
                                AdminIDs.Add(projectCreationLookups.AdminClassifierToAdminBoundaryIDLookup[cv.Description].ToString());
                            }
                        }
                        else 
                        {
                            // A single value is found by name through
                            // AdminBoundaryClassifierValueLookup, then mapped by its Description
                            // to the boundary ID.
                            ClassifierValue cv = projectCreationLookups.AdminBoundaryClassifierValueLookup[AdminClassifierName];
                            AdminIDs.Add(projectCreationLookups.AdminClassifierToAdminBoundaryIDLookup[cv.Description].ToString());
                            OuterAllFlag = false;
                        }
                        if (EcoClassifierName == "?")
                        {
                            foreach (ClassifierValue cv in userdata.Classifiers[EcoClassifierIndex].ClassifierValues)
                            {
                                EcoIDs.Add(projectCreationLookups.EcoClassifierToEcoBoundaryIDLookup[cv.Description].ToString());
                            }
                        }
                        else if (classifierIndexing.AggregateValues[EcoClassifierIndex].ContainsKey(EcoClassifierName)) 
                        {
                            foreach (ClassifierValue cv in classifierIndexing.AggregateValues[EcoClassifierIndex][EcoClassifierName].ClassifierValues)
                            {
                                EcoIDs.Add(projectCreationLookups.EcoClassifierToEcoBoundaryIDLookup[cv.Description].ToString());
                            }
                        }
                        else
                        {
                            ClassifierValue cv = projectCreationLookups.EcoBoundaryClassifierLookup[EcoClassifierName];
                            EcoIDs.Add(projectCreationLookups.EcoClassifierToEcoBoundaryIDLookup[cv.Description].ToString());
                            InnerAllFlag = false;
                        }

                        // Only a group made of exactly one eco and one admin boundary is keyed by
                        // 'ecoID,adminID', and the first group to claim a pair keeps it.
                        if (!OuterAllFlag && !InnerAllFlag)
                        {
                            string EcoAdminKey = GetAdminEcoKey(EcoIDs[0], AdminIDs[0]);
                            if (!projectCreationLookups.SpuGroupIDByAdminEco.ContainsKey(EcoAdminKey))
                            {
                                projectCreationLookups.SpuGroupIDByAdminEco.Add(EcoAdminKey, NewSPUGroupID);
                            }
                        }
                        // Every eco-admin ID pair is tried; pairs without an SPU are skipped, and
                        // the set stops an SPU from being listed twice. Example: admin '?' over
                        // IDs 3 and 4 with eco ID 7 tries '7,3' and '7,4'; if only '7,3' has SPU
                        // 10, the group gets one lookup row, for SPU 10.
                        HashSet<int> SPUIDs = new HashSet<int>();
                        foreach (string Admin in AdminIDs)
                        {
                            foreach (string Eco in EcoIDs)
                            {
                                
                                string EcoAdminKey = GetAdminEcoKey(Eco, Admin);
                                if (projectCreationLookups.SPUIDBySpatialClassifiersLookup.ContainsKey(EcoAdminKey))
                                {
                                    int SPUID = projectCreationLookups.SPUIDBySpatialClassifiersLookup[GetAdminEcoKey(Eco, Admin)];

                                    if (!SPUIDs.Contains(SPUID))
                                    {
                                        SPUIDs.Add(SPUID);
                                        DataRow NewSPUGroupLookupRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].NewRow();
                                        NewSPUGroupLookupRow["SPUID"] = SPUID;
                                        NewSPUGroupLookupRow["SPUGroupID"] = NewSPUGroupID;
                                        int DefaultSPUID = Convert.ToInt32(ProjectDataset[ZENREMEXProjectTables.tblSPU].Select
                                            ("SPUID = " + SPUID)[0]["DefaultSPUID"]);

                                        if (!projectCreationLookups.DefaultSPUIDsBySPUGroupID.ContainsKey(NewSPUGroupID))
                                        {
                                            HashSet<int> NewHashSet = new HashSet<int>();
                                            NewHashSet.Add(DefaultSPUID);
                                            projectCreationLookups.DefaultSPUIDsBySPUGroupID.Add(NewSPUGroupID, NewHashSet);
                                        }
                                        else
                                        {
                                            projectCreationLookups.DefaultSPUIDsBySPUGroupID[NewSPUGroupID].Add(DefaultSPUID);
                                        }
                                        ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].Rows.Add(NewSPUGroupLookupRow);

                                        if (projectCreationLookups.SPUGroupToSPUIDLookup.ContainsKey(NewSPUGroupID))
                                        {
                                            projectCreationLookups.SPUGroupToSPUIDLookup[NewSPUGroupID].Add(SPUID);
                                        }
                                        else
                                        {
                                            List<int> NewList = new List<int>();
                                            NewList.Add(SPUID);
                                            projectCreationLookups.SPUGroupToSPUIDLookup.Add(NewSPUGroupID, NewList);
                                        }
                                    }
                                }
                            }
                        }
                        // Advanced once per new pair even when no SPU matched, in which case the
                        // group has a tblSPUGroup row but no lookup rows.
                        NewSPUGroupID++;
                    }
                    else
                    {
                        // Same admin/eco pair as an earlier set, so that set's group is reused.
                        projectCreationLookups.SPUGroupIDByClassifierSet.Add(pair.Key, SPUIDBySPUClassifierValues[InnerKey]);
                    }
                }
            }
            else if (mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.SingleDefaultSpatialUnit)
            {
                // Single mode makes one group that holds the single SPU.
                DataRow NewSPUGroupRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroup].NewRow();
                NewSPUGroupRow["SPUGroupID"] = NewSPUGroupID;
                NewSPUGroupRow["Description"] = String.Format(Global.StringUtilities.GetStringResource("CBMSITSpuGroup"), NewSPUGroupID);
                ProjectDataset[ZENREMEXProjectTables.tblSPUGroup].Rows.Add(NewSPUGroupRow);

                // The key is rebuilt from the default SPU's boundary names, the same key that both
                // single-mode write and read paths stored.
                DataRow LinkingSPURow = defaultRowMapping.DefaultSPUsByName[mapping.SpatialUnitOptions.SingleDefaultSpatialUnit];
                String AdminBoundaryName = LinkingSPURow["AdminBoundaryName"].ToString();
                String EcoBoundaryName = LinkingSPURow["EcoBoundaryName"].ToString();
                String EcoAdminKey = GetAdminEcoKey(EcoBoundaryName, AdminBoundaryName);
                HashSet<int> NewHashSet = new HashSet<int>();
                // Here the default SPU ID comes straight from the default row rather than from
                // tblSPU.
                NewHashSet.Add(Convert.ToInt32(LinkingSPURow["SPUID"]));
                projectCreationLookups.DefaultSPUIDsBySPUGroupID.Add(NewSPUGroupID, NewHashSet);

                DataRow NewSPUGroupLookupRow = ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].NewRow();
                NewSPUGroupLookupRow["SPUID"] = projectCreationLookups.SPUIDBySpatialClassifiersLookup[EcoAdminKey];
                NewSPUGroupLookupRow["SPUGroupID"] = NewSPUGroupID;
                ProjectDataset[ZENREMEXProjectTables.tblSPUGroupLookup].Rows.Add(NewSPUGroupLookupRow);
                if (projectCreationLookups.SPUGroupToSPUIDLookup.ContainsKey(NewSPUGroupID))
                {
                    projectCreationLookups.SPUGroupToSPUIDLookup[NewSPUGroupID].Add(projectCreationLookups.SPUIDBySpatialClassifiersLookup[EcoAdminKey]);
                }
                else
                {
                    List<int> NewList = new List<int>();
                    NewList.Add(projectCreationLookups.SPUIDBySpatialClassifiersLookup[EcoAdminKey]);
                    projectCreationLookups.SPUGroupToSPUIDLookup.Add(NewSPUGroupID, NewList);
                }
                projectCreationLookups.SpuGroupIDByAdminEco.Add(EcoAdminKey, NewSPUGroupID);

                // Every set, 'all' included, maps to that one group.
                foreach (KeyValuePair<string, int> pair in WrittenClassifierSets)
                {
                    projectCreationLookups.SPUGroupIDByClassifierSet.Add(pair.Key, NewSPUGroupID);
                }
            }
        }

        /// <summary>
        /// Joins two parts with a comma, eco first, so ('E1','A1') gives 'E1,A1'. Callers pass
        /// either names or ID strings, and a key is found only by a caller that uses the same kind.
        /// </summary>
        private string GetAdminEcoKey(string EcoBoundaryName, string AdminBoundaryName)
        {
            return EcoBoundaryName + "," + AdminBoundaryName;
        }

        /// <summary>
        /// Turns a classifier-value map into its set name via classifierIndexing and returns that
        /// set's group; it works only after WriteSpatialUnits has filled SPUGroupIDByClassifierSet.
        /// </summary>
        public int GetSPUGroupID(Dictionary<int, string> ClassifierValues)
        {
            return projectCreationLookups.SPUGroupIDByClassifierSet[classifierIndexing.GetClassifierSetName(ClassifierValues)];
        }

        /// <summary>
        /// Same lookup for a set name that is already built; in joined and separate modes the 'all'
        /// set has no entry.
        /// </summary>
        public int GetSPUGroupID(String ClassifierSetName)
        {
            return projectCreationLookups.SPUGroupIDByClassifierSet[ClassifierSetName];
        }
    }
}
