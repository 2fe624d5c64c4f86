/*
 * Turns the user's classifier definitions into rows of the project's classifier, classifier value,
 * aggregate, classifier set and set value tables. It also fills projectCreationLookups with the
 * name-to-ID maps that set writing depends on. WriteClassifiers builds everything for a new
 * project, while AppendClassifierValues reuses the classifiers already in the dataset and only
 * adds user values the project lacks. Both then register the all-wildcard set under ID -1 and call
 * OptimizeOutSpatialUnitWildcardValues. Finally they pass the sets of yields, inventory,
 * disturbance events and transition rules through WriteClassifierSet, which writes each distinct
 * set once and advances the shared ClassifierSetID counter.
 */
using System;
using System.Text;
using System.Collections.Generic;
using System.Data;

using CBMSIT.Controllers;
using CBMSIT.UserData;
using CBMSIT.Mapping;

namespace CBMSIT.ProjectCreation.Writers
{
    public class ClassifierWriter : AbstractWriter
    {
        public ClassifierWriter(AbstractWriter parent) :
            base(parent)
        {
        }
        /// <summary>
        /// Builds one '?' per user classifier, joined by commas (three classifiers give "?,?,?"),
        /// and registers it both ways under set ID -1. A later WriteClassifierSet call whose
        /// computed name equals this string returns -1 instead of writing a row.
        /// </summary>
        public void AddWildcardSet()
        {
            StringBuilder wildcardSetSB = new StringBuilder();
            for (int i = 0; i < userdata.Classifiers.Count; i++)
            {
                wildcardSetSB.Append("?,");
            }
            // Trim drops the trailing comma left by the loop; with no classifiers the name is
            // empty.
            string wildcardSet = wildcardSetSB.ToString().Trim(',');
            projectCreationLookups.ClassifierSetIDsByName.Add(wildcardSet, -1);
            projectCreationLookups.ClassifierSetNamesByID.Add(-1, wildcardSet);
        }
        /// <summary>
        /// New classifier and set IDs continue after the largest ClassifierID and ClassifierSetID
        /// already in the dataset. When max + 1 comes out as 0 (a maximum of -1), numbering starts
        /// at 1 instead.
        /// </summary>
        public void WriteClassifiers()
        {
            Status.AppendStatus(GeneratingClassifiersStatusString);
            int classifierID = ProjectDataset.GetMaxValue("ClassifierID", ZENREMEXProjectTables.tblClassifiers) + 1;
            if (classifierID == 0) { classifierID = 1; }
            projectCreationLookups.ClassifierSetID = ProjectDataset.GetMaxValue("ClassifierSetID", ZENREMEXProjectTables.tblClassifierSets) + 1;
            if (projectCreationLookups.ClassifierSetID == 0) { projectCreationLookups.ClassifierSetID = 1; }

            // Links every classifier to its wildcard value (ID 1) in set -1. The IDs classifierID
            // + i match those the next loop assigns, because that loop starts at the same
            // classifierID and adds one per classifier in the same order.
            for (int i = 0; i < userdata.Classifiers.Count; i++)
            {
                DataRow classifierSetValue = ProjectDataset[ZENREMEXProjectTables.tblClassifierSetValues].NewRow();
                classifierSetValue["ClassifierSetID"] = -1;
                classifierSetValue["ClassifierID"] = classifierID + i;
                classifierSetValue["ClassifierValueID"] = 1;
                ProjectDataset[ZENREMEXProjectTables.tblClassifierSetValues].Rows.Add(classifierSetValue);
            }

            foreach (Classifier classifier in userdata.Classifiers)
            {
                // Value IDs restart for each classifier: the wildcard is 1, real values count up
                // from 101 and aggregates from 5001. For example, values A and B with aggregate G
                // become ?→1, A→101, B→102, G→5001.
                int classifierValueID = 101;
                int classifierAggregatesID = 5001;
                DataRow tClassifierRow = ProjectDataset[ZENREMEXProjectTables.tblClassifiers].NewRow();
                tClassifierRow["ClassifierID"] = classifierID;
                tClassifierRow["Name"] = classifier.Name;
                // The classifier's own ID is used as its order in all three reporting columns.
                tClassifierRow["RepdOrderSVOs"] = classifierID;
                tClassifierRow["RepdOrderDist"] = classifierID;
                tClassifierRow["RepdOrderInd"] = classifierID;

                ProjectDataset[ZENREMEXProjectTables.tblClassifiers].Rows.Add(tClassifierRow);

                // Each classifier gets its own name-to-ID table; WriteClassifierSet walks these
                // tables to emit one set value row per classifier.
                projectCreationLookups.ClassifierValueIDsByName.Add(classifierID, new LookupTable<string, int>("Lookup of classifier value name (key) to classifier value id (value)",this.Log ));
                DataRow classifierValueRow = ProjectDataset[ZENREMEXProjectTables.tblClassifierValues].NewRow();
                classifierValueRow["ClassifierID"] = classifierID;
                classifierValueRow["ClassifierValueID"] = 1;
                classifierValueRow["Name"] = "?";
                classifierValueRow["Description"] = "WILDCARD";
                ProjectDataset[ZENREMEXProjectTables.tblClassifierValues].Rows.Add(classifierValueRow);
                projectCreationLookups.ClassifierValueIDsByName[classifierID].Add("?", 1);
                foreach (ClassifierValue classifierValue in classifier.ClassifierValues)
                {
                    // A user value named '?' is skipped because the wildcard row with ID 1 was
                    // already written above.
                    if (classifierValue.Name != "?")
                    {
                        classifierValueRow = ProjectDataset[ZENREMEXProjectTables.tblClassifierValues].NewRow();
                        classifierValueRow["ClassifierID"] = classifierID;
                        classifierValueRow["ClassifierValueID"] = classifierValueID;
                        classifierValueRow["Name"] = classifierValue.Name;
                        classifierValueRow["Description"] = classifierValue.Description;

                        ProjectDataset[ZENREMEXProjectTables.tblClassifierValues].Rows.Add(classifierValueRow);
                        projectCreationLookups.ClassifierValueIDsByName[classifierID].Add(classifierValue.Name, classifierValueID);
                        classifierValueID++;
                    }
                }
                // Each member row resolves the member's ID by name from this classifier's lookup,
                // so members must be names already added (a defined value or '?'). The aggregate's
                // own name and ID then go into the same lookup, letting classifier sets name an
                // aggregate as if it were a value.
                foreach (ClassifierAggregate classifierAggregate in classifier.AggregatesValues)
                {
                    DataRow classifierAggregateRow = ProjectDataset[ZENREMEXProjectTables.tblClassifierAggregate].NewRow();
                    classifierAggregateRow["AggregateID"] = classifierAggregatesID;
                    classifierAggregateRow["ClassifierID"] = classifierID;
                    classifierAggregateRow["Name"] = classifierAggregate.Name;
                    ProjectDataset[ZENREMEXProjectTables.tblClassifierAggregate].Rows.Add(classifierAggregateRow);
                    foreach (ClassifierValue member_value in classifierAggregate.ClassifierValues)
                    {
                        DataRow classifierValueLookupRow = ProjectDataset[ZENREMEXProjectTables.tblClassifierAggregateLookup].NewRow();
                        classifierValueLookupRow["AggregateID"] = classifierAggregatesID;
                        classifierValueLookupRow["ClassifierID"] = classifierID;
                        classifierValueLookupRow["ClassifierValueID"] = projectCreationLookups.ClassifierValueIDsByName[classifierID][member_value.Name];
                        ProjectDataset[ZENREMEXProjectTables.tblClassifierAggregateLookup].Rows.Add(classifierValueLookupRow);
                    }
                    projectCreationLookups.ClassifierValueIDsByName[classifierID].Add(classifierAggregate.Name, classifierAggregatesID);
                    classifierAggregatesID++;
                }
                classifierID++;
            }
            // The wildcard set must be registered before the WriteClassifierSet calls below, so a
            // set made entirely of '?' maps to -1 rather than getting a new row.
            AddWildcardSet();

            {
                // Distinct values of the joined spatial unit classifier seen in the inventory,
                // compared with the classifier's definition at the end.
                HashSet<string> UsedSPUClassifiers = new HashSet<string>();

                classifierIndexing.OptimizeOutSpatialUnitWildcardValues(mapping);
                //Write the wildcard name

                {
                    // Gives a stored wildcard set row (ID -1) its display name from the string
                    // resources. This happens only when exactly one such row exists; otherwise the
                    // table is unchanged.
                    DataRow[] wildcardSetRow = ProjectDataset[ZENREMEXProjectTables.tblClassifierSets].Select("ClassifierSetID = " + (-1));
                    if (wildcardSetRow.Length == 1)
                    {
                        wildcardSetRow[0]["Name"] = Global.StringUtilities.GetStringResource("tblClassifierSetsWildCard");
                    }
                }

                // Yield sets are written first with HasGrowthCurve true. Since WriteClassifierSet
                // returns the existing ID for a name already seen, a set shared with inventory,
                // events or rules keeps the true flag; reversing this order would store it as
                // false.
                foreach (Yield x in userdata.Yields)
                    WriteClassifierSet(x.Classifiers, true);

                foreach (Dictionary<int, string> classifierValues in userdata.GetInventoryClassifierSets())
                {   
                    // If we're using s seperate Eco/Admin classifier then
                    // add the pairings now so we can reduce the number of SpatialUnit records later.
                    if( mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.SeperateAdminEcoClassifiers )
                    {
                        // Both boundary lookups are indexed by the record's value under the admin
                        // and eco classifier IDs, so every inventory record must carry values for
                        // both and those values must be in the lookups. The pair key is built eco
                        // first, then admin.
                        int AdmID = mapping.SpatialUnitOptions.AdminClassifier.ID;
                        int EcoID = mapping.SpatialUnitOptions.EcoClassifier.ID;
                        string AdmName = projectCreationLookups.AdminBoundaryClassifierValueLookup[classifierValues[AdmID]].Name;
                        string EcoName = projectCreationLookups.EcoBoundaryClassifierLookup[classifierValues[EcoID]].Name;
                        projectCreationLookups.UsedAdminEcoPairs.Add(projectCreationLookups.GetAdminEcoKey(EcoName, AdmName));
                    }

                    else if( mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.JoinedAdminEcoClassifier)
                    {
                        // Collects each distinct value of the joined spatial unit classifier used
                        // by the inventory.
                        int clsID = mapping.SpatialUnitOptions.SPUClassifier.ID;
                        string clsVal = classifierValues[ clsID ];
                        if (!UsedSPUClassifiers.Contains(clsVal))
                            UsedSPUClassifiers.Add(clsVal);                        
                    }

                    WriteClassifierSet(classifierValues, false);
                }
                foreach (DisturbanceEvent x in userdata.DisturbanceEvents)
                    WriteClassifierSet(x.ClassifierValues, false);


                // Transition rules may be null; each rule contributes both its source and its
                // target set.
                if (userdata.TransitionRules != null)
                {
                    foreach (TransitionRule x in userdata.TransitionRules)
                    {
                        WriteClassifierSet(x.SourceClassifierValues, false);
                        WriteClassifierSet(x.TargetClassifierValues, false);
                    }
                }

                // Force the mapping to succeed or fail depending on whether or not every 
                // JoinedAdminEco classifier value is represented in the inventory.
                if( mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.JoinedAdminEcoClassifier )
                {
                    // Example: if the spatial unit classifier defines 5 values but the inventory
                    // uses only 4 distinct ones, the counts differ and creation stops with
                    // NonUsedSPUClassifiers.
                    if( UsedSPUClassifiers.Count != mapping.SpatialUnitOptions.SPUClassifier.ClassifierValues.Count )
                    {
                        throw new ProjectCreationException(NonUsedSPUClassifiers);
                    }
                }
           }
        }
        /// <summary>
        /// Indexes the project's existing classifiers by name, their values by classifier ID and
        /// name, and the highest value ID per classifier. It then adds only the user values whose
        /// names the project does not have yet.
        /// </summary>
        public void AppendClassifierValues()
        {
            Status.AppendStatus(GeneratingClassifiersStatusString);                        
            projectCreationLookups.ClassifierSetID = ProjectDataset.GetMaxValue("ClassifierSetID", ZENREMEXProjectTables.tblClassifierSets) + 1;
            
            DataTable classifier = ProjectDataset[ZENREMEXProjectTables.tblClassifiers];
            DataTable classifierValue = ProjectDataset[ZENREMEXProjectTables.tblClassifierValues];

            Dictionary<string, DataRow> classifierByName = new Dictionary<string, DataRow>();
            Dictionary<int, Dictionary<string, DataRow>> classifierValueByClassifierIDandName = new Dictionary<int, Dictionary<string, DataRow>>();            
            Dictionary<int, int> maxClassifierValueIDbyClassifierID = new Dictionary<int, int>();

            // Each existing classifier gets a fresh value lookup here; two classifiers with the
            // same name would make the Add on classifierByName throw.
            foreach (DataRow cRow in classifier.Rows)
            {
                int classifierID = Convert.ToInt32(cRow["ClassifierID"]);
                classifierByName.Add(cRow["Name"].ToString(), cRow);
                classifierValueByClassifierIDandName.Add(classifierID, new Dictionary<string, DataRow>());
                projectCreationLookups.ClassifierValueIDsByName.Add(classifierID, new LookupTable<string, int>("Lookup of classifier value name (key) to classifier value id (value)", this.Log));
                DataRow[] cvRows = classifierValue.Select("ClassifierID = " + classifierID);
                foreach( DataRow cvRow in cvRows )
                {
                    int cvID = Convert.ToInt32( cvRow[ "ClassifierValueID" ] );
                    string cvName = cvRow["Name"].ToString();
                    classifierValueByClassifierIDandName[ classifierID ].Add( cvName, cvRow );
                    // Tracks the largest ClassifierValueID per classifier. A classifier with no
                    // value rows gets no entry, yet the next-ID step below reads an entry for
                    // every classifier the user defines.
                    if (!maxClassifierValueIDbyClassifierID.ContainsKey(classifierID))
                        maxClassifierValueIDbyClassifierID.Add(classifierID, cvID);
                    if ( maxClassifierValueIDbyClassifierID[classifierID] < cvID )
                        maxClassifierValueIDbyClassifierID[classifierID] = cvID;
                }
            }
            foreach (Classifier classifier_user in userdata.Classifiers)
            {
                if (!classifierByName.ContainsKey(classifier_user.Name))
                {
                    // If we get here something is wrong. Clearly something has changed since the classifier set was created 
                    // because now we have a classifier in the inventory file that corresponds to this user classifier definition
                    // but we don't have any classifiers with the same name in our project database
                    throw new ProjectCreationException(InconsitistentClassifiers);
                }
                DataRow cRow = classifierByName[classifier_user.Name];
                int classifierID = Convert.ToInt32(cRow["ClassifierID"]);
                // New values continue after the classifier's largest existing ID; for example,
                // existing IDs 1, 101 and 102 give 103 for the first new value.
                int nextClassifierValueID = maxClassifierValueIDbyClassifierID[classifierID] + 1;
                foreach (ClassifierValue classifierValue_user in classifier_user.ClassifierValues)
                {
                    // Names already in the project keep their existing row and ID; only unseen
                    // names get a new row.
                    if (!classifierValueByClassifierIDandName[classifierID].ContainsKey(classifierValue_user.Name))
                    {
                        DataRow cvRow = classifierValue.NewRow();
                        cvRow["ClassifierID"] = classifierID;
                        cvRow["ClassifierValueID"] = nextClassifierValueID;
                        cvRow["Name"] = classifierValue_user.Name;
                        cvRow["Description"] = classifierValue_user.Description;
                        ProjectDataset[ZENREMEXProjectTables.tblClassifierValues].Rows.Add(cvRow);
                        
                        projectCreationLookups.ClassifierValueIDsByName[classifierID].Add(classifierValue_user.Name, nextClassifierValueID);

                        nextClassifierValueID++;
                    }
                }
                // Every value the project already has: those the user lists again with the same name
                // (which is perfectly okay), the wildcard, and those the user doesn't list.
                foreach (KeyValuePair<string, DataRow> existing in classifierValueByClassifierIDandName[classifierID])
                {
                    projectCreationLookups.ClassifierValueIDsByName[classifierID].Add(existing.Key, Convert.ToInt32(existing.Value["ClassifierValueID"]));
                }
                // Existing project aggregates.
                foreach (DataRow aRow in ProjectDataset[ZENREMEXProjectTables.tblClassifierAggregate].Select("ClassifierID = " + classifierID))
                {
                    // Aggregate names map to their AggregateID in the same lookup, as in
                    // WriteClassifiers, so sets can refer to them.
                    projectCreationLookups.ClassifierValueIDsByName[classifierID].Add(aRow["Name"].ToString(), Convert.ToInt32(aRow["AggregateID"]));
                }
            }
            
            AddWildcardSet();

            classifierIndexing.OptimizeOutSpatialUnitWildcardValues(mapping);

            // Loads every stored set so that WriteClassifierSet reuses its ID instead of writing a
            // duplicate. An ID already present, such as -1 from AddWildcardSet, keeps its first
            // name.
            foreach (DataRow classifierSet in ProjectDataset[ZENREMEXProjectTables.tblClassifierSets].Rows)
            {
                projectCreationLookups.ClassifierSetIDsByName.Add(classifierSet["Name"].ToString(), Convert.ToInt32(classifierSet["ClassifierSetID"]));
                int classifierSetID = Convert.ToInt32(classifierSet["ClassifierSetID"]);
                if (!projectCreationLookups.ClassifierSetNamesByID.ContainsKey(classifierSetID))
                {
                    projectCreationLookups.ClassifierSetNamesByID.Add(classifierSetID, classifierSet["Name"].ToString());
                }
            }

            // Same order as WriteClassifiers: yields first with HasGrowthCurve true. Only sets not
            // already stored are written, taking IDs from the counter set at the top.
            foreach (Yield x in userdata.Yields)
                WriteClassifierSet(x.Classifiers, true);

            foreach (Dictionary<int, string> classifierValues in userdata.GetInventoryClassifierSets())
            {
                // If we're using s seperate Eco/Admin classifier then
                // add the pairings now so we can reduce the number of SpatialUnit records later.
                if( mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.SeperateAdminEcoClassifiers )
                {
                    int AdmID = mapping.SpatialUnitOptions.AdminClassifier.ID;
                    int EcoID = mapping.SpatialUnitOptions.EcoClassifier.ID;
                    string AdmName = projectCreationLookups.AdminBoundaryClassifierValueLookup[classifierValues[AdmID]].Name;
                    string EcoName = projectCreationLookups.EcoBoundaryClassifierLookup[classifierValues[EcoID]].Name;
                    projectCreationLookups.UsedAdminEcoPairs.Add(projectCreationLookups.GetAdminEcoKey(EcoName, AdmName));
                }

                else if( mapping.SpatialUnitOptions.ClassifierMode == SpatialUnitClassifierMode.JoinedAdminEcoClassifier)
                {
                    int clsID = mapping.SpatialUnitOptions.SPUClassifier.ID;
                    string clsVal = classifierValues[ clsID ];
                }

                WriteClassifierSet(classifierValues, false);
            }
            foreach (DisturbanceEvent x in userdata.DisturbanceEvents)
                WriteClassifierSet(x.ClassifierValues, false);

            if (userdata.TransitionRules != null)
            {
                foreach (TransitionRule x in userdata.TransitionRules)
                {
                    WriteClassifierSet(x.SourceClassifierValues, false);
                    WriteClassifierSet(x.TargetClassifierValues, false);
                }
            }
        }        
        /// <summary>
        /// Returns the ID of the set that classifierIndexing names for these values, writing it
        /// first if the name is new. A new set takes the current ClassifierSetID and gets one set
        /// value row per classifier; then the counter advances. For example, with the counter at 7
        /// it writes set 7, leaves the counter at 8 and returns 7. HasGrowthCurve is stored only on
        /// first write; later calls with the same name ignore it.
        /// </summary>
        private int WriteClassifierSet(Dictionary<int, string> ClassifierValues, bool HasGrowthCurve)
        {
            string name = classifierIndexing.GetClassifierSetName(ClassifierValues);
            if (projectCreationLookups.ClassifierSetIDsByName.ContainsKey(name))
                return projectCreationLookups.ClassifierSetIDsByName[name];
            projectCreationLookups.ClassifierSetIDsByName.Add(name, projectCreationLookups.ClassifierSetID);
            projectCreationLookups.ClassifierSetNamesByID.Add(projectCreationLookups.ClassifierSetID, name);

            
            DataRow classifierSetRow = ProjectDataset[ZENREMEXProjectTables.tblClassifierSets].NewRow();
            classifierSetRow["ClassifierSetID"] = projectCreationLookups.ClassifierSetID;
            classifierSetRow["Name"] = name;
            classifierSetRow["HasGrowthCurve"] = HasGrowthCurve;
            
            ProjectDataset[ZENREMEXProjectTables.tblClassifierSets].Rows.Add(classifierSetRow);

            foreach (KeyValuePair<int, LookupTable<string, int>> kvp in projectCreationLookups.ClassifierValueIDsByName)
            {
                DataRow classifierSetValueRow = ProjectDataset[ZENREMEXProjectTables.tblClassifierSetValues].NewRow();
                classifierSetValueRow["ClassifierSetID"] = projectCreationLookups.ClassifierSetID;
                classifierSetValueRow["ClassifierID"] = kvp.Key;
                // ClassifierValues must hold a value for every classifier ID in the lookup, and
                // that name (a value, an aggregate or '?') must exist in that classifier's table.
                classifierSetValueRow["ClassifierValueID"] = kvp.Value[ClassifierValues[kvp.Key]];
                ProjectDataset[ZENREMEXProjectTables.tblClassifierSetValues].Rows.Add(classifierSetValueRow);
            }
            projectCreationLookups.ClassifierSetID += 1;
            return projectCreationLookups.ClassifierSetID - 1;
        }
    }
}
