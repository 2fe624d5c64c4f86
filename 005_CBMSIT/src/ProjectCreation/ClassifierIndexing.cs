/*
 * Indexes the comma-joined classifier value sets of a user data set so that partial sets can be
 * matched against full ones. BuildIndexes first builds, per classifier position, a lookup of
 * aggregate names. It then adds to a ClassifierTree each set from disturbance events, transition
 * rule sources and targets, and yields that holds no "?" or aggregate name; an inventory set
 * holding either throws instead. GetMatchingClassifierValues asks the tree for matches.
 * OptimizeOutSpatialUnitWildcardValues rewrites spatial unit entries of the user data in place,
 * which changes the index only if it runs before BuildIndexes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using CBMSIT.UserData;

namespace CBMSIT.ProjectCreation
{
    public class ClassifierIndexing
    {
        private UserDataSet userdata;
        private ClassifierTree tree;
        /// <summary>
        /// Entry i maps the aggregate names of the i-th classifier in userdata.Classifiers to the
        /// aggregate; it stays null until BuildIndexes runs.
        /// </summary>
        public Dictionary<string, ClassifierAggregate>[] AggregateValues;
        private Dictionary<String, List<String>> PartialToFullMatches = new Dictionary<string,List<string>>();

        public ClassifierIndexing(UserDataSet userdata)
        {
            this.userdata = userdata;
            this.tree = new ClassifierTree();
        }

        /// <summary>
        /// Rebuilds AggregateValues from scratch; Dictionary.Add throws ArgumentException if one
        /// classifier has two aggregates with the same name.
        /// </summary>
        private void AddAggregates()
        {
            AggregateValues = new Dictionary<string, ClassifierAggregate>[userdata.Classifiers.Count];
            for (int i = 0; i < userdata.Classifiers.Count; i++)
            {
                AggregateValues[i] = new Dictionary<string,ClassifierAggregate>();
                foreach (ClassifierAggregate agg in userdata.Classifiers[i].AggregatesValues)
                {
                    AggregateValues[i].Add(agg.Name, agg);
                }
            }
        }

        // Inventory must not contain aggregates or wild cards.
        public void BuildIndexes()
        {
            // Must come first: ContainsAggsOrWildCards reads AggregateValues and would fail on a
            // null array otherwise.
            this.AddAggregates();

            foreach (Dictionary<int, string> li in userdata.GetInventoryClassifierSets())
            {
                string classifierSetName = GetClassifierSetName(li);
                // Unlike the sources below, inventory sets are not skipped but rejected, so the
                // whole build stops at the first inventory set with a wildcard or aggregate.
                if (ContainsAggsOrWildCards(li))
                {
                    throw new ProjectCreationException("Wildcards may not be used in inventory. Set name: " + classifierSetName);
                }

                tree.Add(classifierSetName);
            }

            foreach (DisturbanceEvent de in userdata.DisturbanceEvents)
            {
                string classifierSetName = GetClassifierSetName(de.ClassifierValues);
                // Sets with a wildcard or aggregate stand for many full sets, so only concrete
                // sets go into the tree.
                if (!ContainsAggsOrWildCards(de.ClassifierValues))
                {
                    tree.Add(classifierSetName);
                }
            }

            if (userdata.TransitionRules != null)
            {
                foreach (TransitionRule tr in userdata.TransitionRules)
                {
                    string startClassifierSetName = GetClassifierSetName(tr.SourceClassifierValues);
                    string endClassifierSetName = GetClassifierSetName(tr.TargetClassifierValues);
                    // Source and target are checked separately, so a rule with a wildcard source
                    // can still add its concrete target.
                    if (!ContainsAggsOrWildCards(tr.SourceClassifierValues))
                    {
                        tree.Add(startClassifierSetName);
                    }
                    if (!ContainsAggsOrWildCards(tr.TargetClassifierValues))
                    {
                        tree.Add(endClassifierSetName);
                    }
                }
            }

            foreach (Yield yl in userdata.Yields)
            {
                string classifierSetName = GetClassifierSetName(yl.Classifiers);
                if (!ContainsAggsOrWildCards(yl.Classifiers))
                {
                    tree.Add(classifierSetName);
                }
            }
        }

        /// <summary>
        /// Copies whatever the tree reports for the comma-joined pattern into a new list, so
        /// callers may change it freely.
        /// </summary>
        public List<string> GetMatchingClassifierValues(String PartialValues)
        {
            return new List<string>(tree.GetMatches(PartialValues));
        }

        /// <summary>
        /// For each spatial unit classifier that has exactly one value, forces that value into
        /// every yield, disturbance event and transition rule set, since such a classifier can only
        /// take that value; with two or more values nothing changes. SingleDefaultSpatialUnit and
        /// any other mode do nothing, and inventory is never rewritten.
        /// </summary>
        public void OptimizeOutSpatialUnitWildcardValues(Mapping.MappingOptions Mapping)
        {
            switch (Mapping.SpatialUnitOptions.ClassifierMode)
            {
                case CBMSIT.Mapping.SpatialUnitClassifierMode.JoinedAdminEcoClassifier:
                    int AdminEcoClassifierID = Mapping.SpatialUnitOptions.SPUClassifier.ID;
                    if (Mapping.SpatialUnitOptions.SPUClassifier.ClassifierValues.Count == 1)
                    {
                        ClassifierValue ReplaceValue = Mapping.SpatialUnitOptions.SPUClassifier.ClassifierValues[0];
                        ReplaceWildCards(AdminEcoClassifierID, ReplaceValue);
                    } 
                    break;
                case CBMSIT.Mapping.SpatialUnitClassifierMode.SeperateAdminEcoClassifiers:
                    int AdminClassifierID = Mapping.SpatialUnitOptions.AdminClassifier.ID;
                    int EcoClassifierID = Mapping.SpatialUnitOptions.EcoClassifier.ID;
                    if (Mapping.SpatialUnitOptions.AdminClassifier.ClassifierValues.Count == 1)
                    {
                        ClassifierValue ReplaceValue = Mapping.SpatialUnitOptions.AdminClassifier.ClassifierValues[0];
                        ReplaceWildCards(AdminClassifierID, ReplaceValue);
                    }
                    if (Mapping.SpatialUnitOptions.EcoClassifier.ClassifierValues.Count == 1)
                    {
                        ClassifierValue ReplaceValue = Mapping.SpatialUnitOptions.EcoClassifier.ClassifierValues[0];
                        ReplaceWildCards(EcoClassifierID, ReplaceValue);
                    }
                    break;
                case CBMSIT.Mapping.SpatialUnitClassifierMode.SingleDefaultSpatialUnit:
                    return;
            }

        }

        /// <summary>
        /// Overwrites, by dictionary key ClassifierID, the entry in each yield, event, rule source
        /// and rule target; the entry is read first, so every one of those dictionaries must
        /// already hold that key or the getter throws KeyNotFoundException.
        /// </summary>
        private void ReplaceWildCards(int ClassifierID, ClassifierValue ReplaceValue)
        {
            foreach (Yield y in userdata.Yields)
            {
                if (y.Classifiers[ClassifierID] != ReplaceValue.Name)
                {
                    y.Classifiers[ClassifierID] = ReplaceValue.Name;
                }
            }
            foreach (DisturbanceEvent de in userdata.DisturbanceEvents)
            {
                if (de.ClassifierValues[ClassifierID] != ReplaceValue.Name)
                {
                    de.ClassifierValues[ClassifierID] = ReplaceValue.Name;
                }
            }
            if (userdata.TransitionRules != null)
            {
                foreach (TransitionRule tr in userdata.TransitionRules)
                {
                    if (tr.SourceClassifierValues[ClassifierID] != ReplaceValue.Name)
                    {
                        tr.SourceClassifierValues[ClassifierID] = ReplaceValue.Name;
                    }
                    if (tr.TargetClassifierValues[ClassifierID] != ReplaceValue.Name)
                    {
                        tr.TargetClassifierValues[ClassifierID] = ReplaceValue.Name;
                    }
                }
            }
        }

        /// <summary>
        /// True only when every comma-separated part is exactly "?": "?,?" gives true and "?,A"
        /// gives false.
        /// </summary>
        private bool IsAllWildCards(string ClassifierValues)
        {
            string[] Classifiers = ClassifierValues.Split(',');
            bool AllQuestionMarks = true;
            foreach (string val in Classifiers)
            {
                if (val != "?")
                {
                    return false;
                }
            }
            return AllQuestionMarks;
        }

        /// <summary>
        /// Compares position by position, with "?" in the partial matching anything: ["A","?"]
        /// against "A,B" is true, ["A","C"] is false. The full set needs at least as many parts as
        /// the partial, or indexing throws IndexOutOfRangeException.
        /// </summary>
        private bool IsPartialToFullMatch(string[] partials, string full)
        {
            string[] fullset = full.Split(',');
            for (int i = 0; i < partials.Length; i++)
            {
                if (partials[i] != fullset[i] && partials[i] != "?")
                {
                    return false;
                }
            }
            return true;
        }

        // Checks for either a "?" or a "Aggregate" in the set
        public bool ContainsAggsOrWildCards(Dictionary<int, string> ClassifierValues)
        {
            // The counter, not the dictionary key, selects the AggregateValues entry, so the set's
            // entries must enumerate in classifier order and be no more than the classifier count.
            int countIndex = 0;

            foreach (KeyValuePair<int, string> kvp in ClassifierValues)
            {
                if (kvp.Value == "?" || this.AggregateValues[countIndex].ContainsKey(kvp.Value))
                { return true; }
                countIndex++;
            }
            return false;
        }

        /// <summary>
        /// Gets the classifier set name given the Values, separated by commas
        /// </summary>
        public string GetClassifierSetName(Dictionary<int, string> ClassifierValues)
        {
            // Joins values in enumeration order: {0:"A",1:"B"} builds "A,B," and trims to "A,B";
            // TrimEnd drops every trailing comma, so trailing empty values vanish from the name.
            StringBuilder name = new StringBuilder();
            foreach (KeyValuePair<int, string> kvp in ClassifierValues)
            {
                name.Append(kvp.Value + ",");
            }
            return name.ToString().TrimEnd(',');
        }

        /// <summary>
        /// Gets the classifier set name given the Values, separated by commas,
        /// followed by the disturbance type
        /// </summary>
        public string GetClassifierSetNameAndDisturbanceTypeKey(Dictionary<int, string> ClassifierValues, string DisturbanceType)
        {
            // Example: set values A and B with type D give "A,B,D".
            return GetClassifierSetName(ClassifierValues) + "," + DisturbanceType;
        }

    }
}
