/*
 * Writes transition rules into the project dataset in two passes. The first pass gives each
 * distinct rule, as judged by the lookup collection's key equality, a new OptionID row in
 * tblTransitionRuleOptions and groups equal rules under the first one. It also registers rules
 * with SpatialReference -1 by source set and disturbance type. The second pass writes one
 * tblTransitionRuleOptionsLookup row per grouped rule as its share of the option, plus a remainder
 * row to the source set when the shares sum below one.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Windows.Forms;
using CBMSIT.UserData;
using CBMSIT.Mapping;
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
    public class TransitionRuleWriter : AbstractWriter
    {
        public TransitionRuleWriter(AbstractWriter parent)
            : base(parent)
        {
        }

        public void WriteTransitionRules()
        {
            Status.AppendStatus(GeneratingTransitionRulesStatusString);
            // Numbering continues after the highest existing OptionID; if the maximum comes back
            // as -1, the sum is 0 and is raised to 1.
            int maxRuleID = ProjectDataset.GetMaxValue("OptionID", ZENREMEXProjectTables.tblTransitionRuleOptions);
            maxRuleID = maxRuleID + 1;
            if (maxRuleID == 0) { maxRuleID = 1; }

            // Checked after the status message, so a project without rules still reports the step
            // but writes no rows.
            if (userdata.TransitionRules == null) { return; }


            foreach (TransitionRule tr in userdata.TransitionRules)
            {
                projectCreationLookups.GetClassifierSetID(classifierIndexing.GetClassifierSetName(tr.SourceClassifierValues));

                // A rule already present gets no new option; in the else branch it joins the first
                // equal rule's list, so both become destinations sharing one OptionID.
                if (!projectCreationLookups.TransitionSourceDestinationsCollection.ContainsKey(tr))
                {
                    projectCreationLookups.TransitionSourceDestinationsCollection.Add(tr, new List<TransitionRule> { tr });
                    projectCreationLookups.OptionIDsByTransitionRule.Add(tr, maxRuleID);

                    DataRow row = ProjectDataset[ZENREMEXProjectTables.tblTransitionRuleOptions].NewRow();
                    row["OptionID"] = maxRuleID;
                    // AgeClasses must hold at least four entries, read as softwood begin and end,
                    // then hardwood begin and end ages.
                    int begSWAge = tr.AgeClasses[0];
                    int endSWAge = tr.AgeClasses[1];
                    int begHWAge = tr.AgeClasses[2];
                    int endHWAge = tr.AgeClasses[3];
                    row["BeginSWAge"] = begSWAge;
                    row["EndSWAge"] = endSWAge;
                    row["BeginHWAge"] = begHWAge;
                    row["EndHWAge"] = endHWAge;
                    row["Description"] = string.Format(Global.StringUtilities.GetStringResource("CBMGIT_DisturbanceForTypeAndAge"),
                        tr.DisturbanceType,
                        classifierIndexing.GetClassifierSetName(tr.SourceClassifierValues),
                        begSWAge, endSWAge, begHWAge, endHWAge);
                    ProjectDataset[ZENREMEXProjectTables.tblTransitionRuleOptions].Rows.Add(row);


                    string key = classifierIndexing.GetClassifierSetNameAndDisturbanceTypeKey(
                        tr.SourceClassifierValues, tr.DisturbanceType);

                    // Only rules with SpatialReference -1 are indexed by key; one list per key
                    // collects every such rule, and the tree receives each key once, when its list
                    // is created.
                    if (tr.SpatialReference == -1)
                    {
                        if (projectCreationLookups.TransitionRulesByClassifierKeyAndDistType.ContainsKey(key))
                        {
                            projectCreationLookups.TransitionRulesByClassifierKeyAndDistType[key].Add(tr);
                        }
                        else
                        {
                            projectCreationLookups.TransitionRulesByClassifierKeyAndDistType.Add(key, new List<TransitionRule> { tr });
                            projectCreationLookups.TransitionRuleLookupTree.Add(key);
                        }
                    }

                    // Advanced only for new options, so OptionIDs stay consecutive.
                    maxRuleID++;
                }
                else
                {
                    projectCreationLookups.TransitionSourceDestinationsCollection[tr].Add(tr);
                }
            }

            // OptionNumber runs on across all options instead of restarting per OptionID, so each
            // row written below gets its own number.
            int colIndex = ProjectDataset.GetMaxValue("OptionNumber", ZENREMEXProjectTables.tblTransitionRuleOptionsLookup) + 1;
            // Covers every entry in the shared collection, including any added before this call.
            foreach (KeyValuePair<TransitionRule, List<TransitionRule>> kvp in projectCreationLookups.TransitionSourceDestinationsCollection)
            {
                int ruleID = projectCreationLookups.OptionIDsByTransitionRule[kvp.Key];
                double sum = 0;
                //tblTransitionRuleOptionsLookup->OptionID->OptionNumber->Proportion->ManagementTypeID->ClassifierSetID->RegenDelay->ResetAge
                foreach (TransitionRule tr in kvp.Value)
                {
                    int classifierSetID = projectCreationLookups.GetClassifierSetID(classifierIndexing.GetClassifierSetName(tr.TargetClassifierValues));
                    DataRow row = ProjectDataset[ZENREMEXProjectTables.tblTransitionRuleOptionsLookup].NewRow();
                    row["OptionID"] = ruleID;
                    row["OptionNumber"] = colIndex;
                    row["Proportion"] = tr.Percent / 100;
                    row["ManagementTypeID"] = 1;
                    row["ClassifierSetID"] = classifierSetID;
                    row["RegenDelay"] = tr.RegenDelay;
                    row["ResetAge"] = tr.ResetAge;
                    ProjectDataset[ZENREMEXProjectTables.tblTransitionRuleOptionsLookup].Rows.Add(row);
                    sum += tr.Percent / 100;
                    colIndex++;
                }

                // Uses the sum rounded to four places, so tiny floating point overshoot passes:
                // shares 0.6 and 0.3 sum to 0.9 and get a 0.1 remainder row; 0.7 and 0.4 sum to
                // 1.1 and throw.
                if (Math.Round(sum, 4) > 1)
                {
                    throw new ProjectCreationException(string.Format(TransitionRuleProportionSumError, kvp.Key.ToString(), Math.Round(sum, 4)));
                }
                else if (sum < 1)
                {
                    // The remainder goes to the grouping rule's own source classifier set with
                    // RegenDelay and ResetAge 0, so the option's proportions total one.
                    int classifierSetID = projectCreationLookups.GetClassifierSetID(classifierIndexing.GetClassifierSetName(kvp.Key.SourceClassifierValues));
                    DataRow row = ProjectDataset[ZENREMEXProjectTables.tblTransitionRuleOptionsLookup].NewRow();
                    row["OptionID"] = ruleID;
                    row["OptionNumber"] = colIndex;
                    row["Proportion"] = 1 - sum;
                    row["ManagementTypeID"] = 1;
                    row["ClassifierSetID"] = classifierSetID;
                    row["RegenDelay"] = 0;
                    row["ResetAge"] = 0;
                    ProjectDataset[ZENREMEXProjectTables.tblTransitionRuleOptionsLookup].Rows.Add(row);
                    colIndex++;
                }
            }

        }

    }
}
