/*
 * Turns each user disturbance event into one row of tblDisturbanceEvents in ProjectDataset, adding
 * shared eligibility criteria rows and, when fire support is on, a linked FWI parameter set row.
 * The constructor seeds the FWI ID counter from the table's current maximum, and
 * WriteDisturbanceEvents seeds the criteria and event counters the same way before looping over
 * userdata.DisturbanceEvents. For each event the criteria key, target, SPU group scenario,
 * classifier set, transition option and FWI link are resolved through lookups inherited from
 * AbstractWriter and through SPUWriter.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using CBMSIT.Controllers;
using CBMSIT.Mapping;
using CBMSIT.UserData;

namespace CBMSIT.ProjectCreation.Writers
{
    /// <summary>
    /// Built from a parent writer and the SpatialUnitWriter whose GetSPUGroupID maps each event's
    /// classifier values to an SPU group.
    /// </summary>
    public class DisturbanceEventWriter : AbstractWriter
    {
        private SpatialUnitWriter SPUWriter;
        /// <summary>
        /// Next ID for a new tblFWIParameterSets row; it is seeded only when CanFireEnabled, and
        /// WriteFWIParameterSet is only reached in that case because an event with CanFire data
        /// throws otherwise.
        /// </summary>
        private int FWIParameterSetID;

        public DisturbanceEventWriter(AbstractWriter parent, SpatialUnitWriter SPUWriter) : base(parent)
        {
            this.SPUWriter = SPUWriter;
            if (lookup.CanFireEnabled)
            {
                //fwi table is not written to projectDB directly, but rather
                //is a child table of our dist event table, which gets written
                //to db directly when we are creating dist events
                FWIParameterSetID = ProjectDataset.GetMaxValue("FWIParameterSetID",
                    CBMSIT.Controllers.ZENREMEXProjectTables.tblFWIParameterSets) + 1;
                // A maximum of -1 makes the sum 0, so numbering starts at 1 instead; a maximum of
                // 7 gives 8.
                if (FWIParameterSetID == 0) FWIParameterSetID = 1;
            }
        }

        /// <summary>
        /// Add a record to tblFWIParameterSets using a DistEvent object
        /// Increments FWIParameterSetID
        /// returns the corresponding FWIParameterSetID
        /// </summary>
        /// <param name="distEvent"></param>
        /// <returns></returns>
        private int WriteFWIParameterSet(DisturbanceEvent distEvent)
        {
            System.Data.DataRow fwimodel =
                ProjectDataset[ZENREMEXProjectTables.tblFWIParameterSets].NewRow();

            // Uses the counter's current value and advances it after the row is added, so with a
            // counter of 5 the row gets 5, the counter becomes 6 and 5 is returned.
            fwimodel["FWIParameterSetID"] = FWIParameterSetID;
            DateTime date = distEvent.CanFire.FireDate;
            fwimodel["FireDate"] = distEvent.CanFire.FireDate;
            fwimodel["FFMC"] = distEvent.CanFire.FFMC;
            fwimodel["DMC"] = distEvent.CanFire.DMC;
            fwimodel["DC"] = distEvent.CanFire.DC;
            fwimodel["ISI"] = distEvent.CanFire.ISI;
            fwimodel["BUI"] = distEvent.CanFire.BUI;
            fwimodel["FWI"] = distEvent.CanFire.FWI;
            fwimodel["DSR"] = distEvent.CanFire.DSR;
            fwimodel["TEMP"] = distEvent.CanFire.Temp;
            fwimodel["RH"] = distEvent.CanFire.RH;
            fwimodel["WS"] = distEvent.CanFire.WS;
            fwimodel["RAIN"] = distEvent.CanFire.Rain;

            ProjectDataset[ZENREMEXProjectTables.tblFWIParameterSets].Rows.Add(fwimodel);
            FWIParameterSetID++;

            return FWIParameterSetID - 1;
        }

        /// <summary>
        /// Writes one tblDisturbanceEvents row per user event, in input order. Events with
        /// identical criteria keys share one CriteriaID, but the dictionary lives only for this
        /// call, so a later call adds new criteria rows numbered from the table's maximum instead
        /// of reusing earlier ones.
        /// </summary>
        public void WriteDisturbanceEvents()
        {
            Status.AppendStatus(GeneratingDisturbanceEventsStatusString);
            //project dist criteria table
            Dictionary<string, int> distCriteriaIDbyEligibilityParameter = new Dictionary<string, int>();

            // Same seeding as the FWI counter: the next ID is the table maximum plus one, with 0
            // bumped to 1.
            int distCriteriaID = ProjectDataset.GetMaxValue("CriteriaID",
                ZENREMEXProjectTables.tblDisturbanceEventCriteria) + 1;
            if (distCriteriaID == 0) distCriteriaID = 1;
            int distEventID = ProjectDataset.GetMaxValue("DisturbanceEventID",
                ZENREMEXProjectTables.tblDisturbanceEvents) + 1;
            if (distEventID == 0) distEventID = 1;

            foreach (DisturbanceEvent distEvent in userdata.DisturbanceEvents)
            {
                // -1 stands for an event with no eligibility criteria.
                int thisDistEventCriteriaID = -1;
                // The key is the age class bounds followed by the eligibility parameters, comma
                // separated, with -1 meaning unset; hasData turns true once any entry is not -1.
                StringBuilder sb = new StringBuilder();

                bool hasData = false;
                //add a lookup to output table if there are rules to be created
                foreach (var ageClasss in distEvent.AgeClasses)
                {
                    sb.Append(ageClasss.ToString() + ",");
                    if (ageClasss != -1)
                    {
                        hasData = true;
                    }
                }
                double[] tr = distEvent.EligibilityParameters;
                foreach (double eligCrit in tr)
                {
                    // Convert.ToInt32 rounds to the nearest integer with halves going to even, so
                    // 2.5 becomes 2, and 10.4 and 10.0 produce the same key.
                    int eligValue = Convert.ToInt32(eligCrit);
                    sb.Append(eligValue.ToString() + ",");
                    if (eligValue != -1)
                    {
                        hasData = true;
                    }
                }
                // Example: age bounds 20,-1,-1,-1 with every parameter -1 give "20,-1,...,-1";
                // position i is read below as SITDisturbanceCriteriaTypes value i, so the first
                // four positions are SWMinAge, SWMaxAge, HWMinAge and HWMaxAge.
                string key = sb.ToString().TrimEnd(',');

                if (hasData)//add the crteria and criteria lookup when there is atleast 
                {//one valid field
                    // A key already seen in this call reuses its CriteriaID and adds no new rows.
                    if (!distCriteriaIDbyEligibilityParameter.ContainsKey(key))
                    {
                        distCriteriaIDbyEligibilityParameter.Add(key, distCriteriaID);
                        System.Data.DataRow dr
                            = ProjectDataset[ZENREMEXProjectTables.tblDisturbanceEventCriteria].NewRow();
                        dr["CriteriaID"] = distCriteriaID;
                        // The key itself serves as the criteria description.
                        dr["Description"] = key;
                        ProjectDataset[ZENREMEXProjectTables.tblDisturbanceEventCriteria].Rows.Add(dr);

                        string[] splits = key.Split(',');
                        for (int i = 0; i < splits.Length; i++)
                        {
                            int value;
                            bool success = int.TryParse(splits[i], out value);
                            // Only set positions get a lookup row; a failed parse leaves value at
                            // 0, which passes this test and is handled below.
                            if (value != -1)
                            {
                                System.Data.DataRow drlookup =
                                    ProjectDataset[ZENREMEXProjectTables.tblDisturbanceEventCriteriaLookup].NewRow();
                                drlookup["CriteriaID"] = distCriteriaID;
                                // Position i is cast to the SIT criteria type and mapped through
                                // the lookup to the project criteria type that decides how the
                                // value is stored.
                                ProjectDisturbanceCriteriaTypes critType =
                                    lookup.SITtoProjectDBCriteriaTypeIDLookup[(SITDisturbanceCriteriaTypes)i];
                                //if the value is a distType, the value must be the project DistTypeID
                                if (critType == ProjectDisturbanceCriteriaTypes.MinLastDisturbanceType)
                                {
                                    // For the last-disturbance-type criterion, the entry's text is
                                    // looked up as a user disturbance type name to store the
                                    // project DistTypeID.
                                    drlookup["CRValue"] = projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[splits[i]];
                                }
                                else
                                {
                                    if (!success)
                                    {
                                        // Any other criterion with a non-integer entry aborts
                                        // project creation with a message naming the criterion.
                                        throw new ProjectCreationException(string.Format("{0} value must be integer", critType));
                                    }
                                    drlookup["CRValue"] = value;
                                }
                                // The cast stores the explicit enum value, so
                                // ProjectDisturbanceCriteriaTypes.SWMinAge is written as 17.
                                drlookup["CriteriaTypeID"] = (int)critType;
                                ProjectDataset[ZENREMEXProjectTables.tblDisturbanceEventCriteriaLookup].Rows.Add(drlookup);
                            }
                        }
                        thisDistEventCriteriaID = distCriteriaID;
                        // The counter advances only when a new key is added, so CriteriaIDs stay
                        // contiguous.
                        distCriteriaID++;
                    }
                    else
                    {
                        thisDistEventCriteriaID = distCriteriaIDbyEligibilityParameter[key];
                    }
                }
                else
                {
                    thisDistEventCriteriaID = -1;
                }

                string distTypeName = distEvent.DisturbanceType;
                string defaultDistTypeName = projectCreationLookups.UserDistTypeIDToDefaultDistTypeNameLookup[distTypeName];
                System.Data.DataRow defaultDistTypeRow
                    = defaultRowMapping.DefaultDisturbanceTypeRowsByName[defaultDistTypeName];
                int thisDistTypeID = Convert.ToInt32(defaultDistTypeRow["DistTypeID"]);
                // Fields that do not apply to the chosen format stay 0 in the written row.
                int thisDistFormat = 0;
                double distArea = 0;
                double merchCToDist = 0;
                double recordProp = 0;
                int sortType;
                // An SVOID sort overrides the target: format 1 with the whole record disturbed
                // (proportion 1, area 0).
                if (distEvent.Sort == SortType.SVOID)
                {
                    sortType = (int)SortType.SVOID;
                    thisDistFormat = 1;
                    recordProp = 1;
                }
                else
                {
                    // DistFormat is 1 for area, 2 for merchantable carbon and 3 for proportion,
                    // and TargetSum goes only into the matching column; a merchantable target of
                    // 500 writes DistFormat 2, MerchCarbonToDisturb 500 and zeros elsewhere.
                    switch (distEvent.target)
                    {
                        case TargetType.Area:
                            // Only area targets keep the user's sort, after validation by
                            // GetAreaTargetSortCode.
                            sortType = GetAreaTargetSortCode(distEvent.Sort);
                            thisDistFormat = 1;
                            distArea = distEvent.TargetSum;
                            merchCToDist = 0;
                            recordProp = 0;
                            break;

                        case TargetType.Merchantable:
                            thisDistFormat = 2;
                            // Merchantable and proportion targets ignore the user's sort and use
                            // the fixed codes 2 and 1.
                            sortType = (int)SortType.MERCHCSORT_TOTAL;
                            distArea = 0;
                            merchCToDist = distEvent.TargetSum;
                            recordProp = 0;
                            break;

                        case TargetType.Proportion:
                            thisDistFormat = 3;
                            sortType = (int)SortType.PROPORTION_OF_EVERY_RECORD;
                            distArea = 0;
                            merchCToDist = 0;
                            recordProp = distEvent.TargetSum;
                            break;

                        default:
                            // Any other target value stops the write.
                            throw new NotSupportedException("Target not supported");
                    }
                }
                // The disturbance group scenario is found by the SPU group and the project
                // DistTypeID combined into one key.
                int spuGroupID = SPUWriter.GetSPUGroupID(distEvent.ClassifierValues);
                int distTypeID = projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[distEvent.DisturbanceType];
                string spuGroupDistTypeKey = projectCreationLookups.GetSPUGroupDistTypeKey(spuGroupID, distTypeID);
                int spuGroupDistTypeScenarioID =
                    projectCreationLookups.DisturbanceGroupScenarioBySPUGroupAndDistTypeID[spuGroupDistTypeKey];
                // The classifier set ID is looked up by the name built from the event's classifier
                // values.
                int classifierSetID = projectCreationLookups.GetClassifierSetID(classifierIndexing.GetClassifierSetName(distEvent.ClassifierValues));

                System.Data.DataRow rowdistEvent =
                    ProjectDataset[ZENREMEXProjectTables.tblDisturbanceEvents].NewRow();
                rowdistEvent["DisturbanceEventID"] = distEventID;
                rowdistEvent["DisturbanceGroupScenarioID"] = spuGroupDistTypeScenarioID;
                rowdistEvent["SVOID"] = distEvent.SpatialReference;
                // Start and finish are the same year, so each event covers a single time step.
                rowdistEvent["TimeStepStart"] = distEvent.DisturbanceYear;
                rowdistEvent["TimeStepFinish"] = distEvent.DisturbanceYear;
                rowdistEvent["Efficiency"] = distEvent.Efficiency;
                rowdistEvent["SortingCondition"] = sortType;
                rowdistEvent["DistFormat"] = thisDistFormat;
                rowdistEvent["DistArea"] = distArea;
                rowdistEvent["MerchCarbonToDisturb"] = merchCToDist;
                rowdistEvent["PropOfRecordToDisturb"] = recordProp;
                rowdistEvent["ClassifierSetID"] = classifierSetID;
                rowdistEvent["CriteriaID"] = thisDistEventCriteriaID;
                string trkey = classifierIndexing.GetClassifierSetNameAndDisturbanceTypeKey(distEvent.ClassifierValues, distEvent.DisturbanceType);
                // SpatialReference -1 marks a non-spatial event, matched to transition rules by
                // classifier key and disturbance type; any other value matches by disturbance type
                // and spatial reference only.
                if (distEvent.SpatialReference == -1)
                {
                    // Null means no rule key fits this event, so OptionID becomes -1.
                    string transitonClassifierKey = projectCreationLookups.TransitionRuleLookupTree.GetBestMatch(trkey);
                    if (transitonClassifierKey != null)
                    {
                        var transitionRules = projectCreationLookups.TransitionRulesByClassifierKeyAndDistType[
                             transitonClassifierKey];
                        // The first rule whose age bounds accept the event supplies OptionID; each
                        // non-matching rule writes -1, so -1 remains when none accept it.
                        foreach (var rule in transitionRules)
                        {
                            if (IsAgeClassMatch(rule, distEvent))
                            {
                                int trOptionID = projectCreationLookups.OptionIDsByTransitionRule[rule];
                                rowdistEvent["OptionID"] = trOptionID;
                                break;
                            }
                            else
                            {
                                //set option id to disturbnce only option
                                rowdistEvent["OptionID"] = -1;
                            }
                        }
                    }
                    else
                    {
                        rowdistEvent["OptionID"] = -1;
                    }
                }
                else
                {
                    //disturbance only rules
                    int trOptionID = -1;
                    // A probe rule holding only the disturbance type and spatial reference is the
                    // dictionary key; when present, the option of the first rule listed for it is
                    // used, otherwise -1.
                    TransitionRule dummy = new TransitionRule()
                    {
                        DisturbanceType = distEvent.DisturbanceType,
                        SpatialReference = distEvent.SpatialReference
                    };
                    if (projectCreationLookups.TransitionSourceDestinationsCollection.ContainsKey(dummy))
                    {
                        trOptionID = projectCreationLookups.OptionIDsByTransitionRule
                             [projectCreationLookups.TransitionSourceDestinationsCollection[dummy][0]];
                    }
                    rowdistEvent["OptionID"] = trOptionID;
                }
                // Without CanFire data the FWI column gets -1 when fire support is on and is left
                // unset when it is off; with CanFire data but fire support off, creation stops.
                if (distEvent.CanFire == null)//write FWI_ID foreign key
                {
                    if (lookup.CanFireEnabled)
                    {
                        rowdistEvent["FWIParameterSetID"] = -1;
                    }
                }
                else
                {
                    if (!lookup.CanFireEnabled)
                    {
                        throw new ProjectCreationException(@"FWI Parameter set specified but archive index does not have the required tables to proceed.  It's likely you are using an older version of the archive index than that is required to run Canfire");
                    }
                    // Adds the FWI row and links this event to the ID it received.
                    int fwiParameterSetID = WriteFWIParameterSet(distEvent);
                    rowdistEvent["FWIParameterSetID"] = fwiParameterSetID;
                }

                rowdistEvent["OverrideStaticTR"] = false;
                ProjectDataset[ZENREMEXProjectTables.tblDisturbanceEvents].Rows.Add(rowdistEvent);
                // Event IDs advance once per event, so they are contiguous from the seeded start.
                distEventID++;
            }

        }

        /// <summary>
        /// Rule bounds 0 and 2 are minimums and 1 and 3 are maximums, each ignored when -1.
        /// Example: rule 20,-1,-1,80 and event 30,60,10,70 match, since 30 &gt;= 20 and 70 &lt;=
        /// 80; an event bound of -1 fails against a set rule minimum, since -1 &lt; 20.
        /// </summary>
        private bool IsAgeClassMatch(TransitionRule tr, DisturbanceEvent dist)
        {
            return (tr.AgeClasses[0] == -1 || dist.AgeClasses[0] >= tr.AgeClasses[0]) &&
            (tr.AgeClasses[1] == -1 || dist.AgeClasses[1] <= tr.AgeClasses[1]) &&
            (tr.AgeClasses[2] == -1 || dist.AgeClasses[2] >= tr.AgeClasses[2]) &&
            (tr.AgeClasses[3] == -1 || dist.AgeClasses[3] <= tr.AgeClasses[3]);
        }

        /// <summary>
        /// Returns the sort's enum value as the stored code, so SORT_BY_SW_AGE gives 3; UNKNOWNSORT
        /// and any undefined value throw. SVOID is accepted here, although WriteDisturbanceEvents
        /// handles it before calling.
        /// </summary>
        public int GetAreaTargetSortCode(SortType sort)
        {

            switch (sort)
            {
                case SortType.PROPORTION_OF_EVERY_RECORD:
                case SortType.MERCHCSORT_TOTAL:
                case SortType.SORT_BY_SW_AGE:
                case SortType.YEARS_SINCE_ELIGIBLE_FOR_SW_HARVEST:
                case SortType.SVOID:
                case SortType.RANDOMSORT:
                case SortType.TOTALSTEMSNAG:
                case SortType.SWSTEMSNAG:
                case SortType.HWSTEMSNAG:
                case SortType.MERCHCSORT_SW:
                case SortType.MERCHCSORT_HW:
                case SortType.SORT_BY_HW_AGE:
                case SortType.YEARS_SINCE_ELIGIBLE_FOR_HW_HARVEST:
                case SortType.GHGOnly:
                    return (int)sort;

                default:
                    throw new NotSupportedException(string.Format("SortType {0} not supported", sort));
            }
        }
    }
}
