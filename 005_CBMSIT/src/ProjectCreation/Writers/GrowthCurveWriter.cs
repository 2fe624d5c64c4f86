/*
 * Turns each user yield record into growth curve rows: one tblGC row per distinct classifier set,
 * one tblGCSpecies row per yield, and one tblYieldLookup row per volume point, and then builds
 * growth curve groups. Classifier sets already seen are tracked in
 * projectCreationLookups.GCIDByClassifier, so yields that share a classifier set reuse one curve
 * and differ only by species type. It depends on lookups filled before it runs:
 * SpeciesTypeIDByClassifierName, the age class ending ages and the classifier set IDs. It also
 * needs the SPU group that the shared SpatialUnitWriter picks for each classifier set. Curves with
 * valleys are only logged and are never rejected.
 */
using System;
using System.Collections.Generic;
using CBMSIT.Controllers;
using System.Data;
using CBMSIT.UserData;
using Global;

namespace CBMSIT.ProjectCreation.Writers
{
    public class GrowthCurveWriter : AbstractWriter
    {
        /// <summary>
        /// These are the states of the scan in CheckForValleys, and Error is set only on the path
        /// that returns false.
        /// </summary>
        public enum GCValleyState
        {
            Zeroed,
            Unzeroed,
            Rezerod,
            Error
        }

        SpatialUnitWriter SPUWriter;
        Dictionary<int, List<int>> GCIDToForestTypeIDLookup = new Dictionary<int, List<int>>();
        
        public GrowthCurveWriter(AbstractWriter parent, SpatialUnitWriter SPUWriter)
            : base(parent)
        {
            this.SPUWriter = SPUWriter;
        }

        public void WriteYield()
        {
            Status.AppendStatus(GeneratingYieldStatusString);

            //Write tblGC and tblGCSpecies
            DataRow[] EmptyYieldRows = ProjectDataset[ZENREMEXProjectTables.tblGC].Select("GCID = -1");
            // Only when exactly one placeholder row with GCID -1 exists is its name replaced by
            // the localized empty-curve label.
            if (EmptyYieldRows.Length == 1)
            {
                EmptyYieldRows[0]["Name"] = StringUtilities.GetStringResource("tblGCEmptyGrowthCurve");
            }
            // New IDs continue after the highest existing GCID. A result of 0 means the maximum
            // was -1, which is only the placeholder row, so numbering starts at 1 instead.
            int CurrentYieldID = ProjectDataset.GetMaxValue("GCID", ZENREMEXProjectTables.tblGC) + 1;
            if (CurrentYieldID ==0) { CurrentYieldID =1;}
            // The same rule applies to GCSpeciesID: the next ID follows the highest existing one,
            // and a result of 0 becomes 1.
            int CurrentYieldSpeciesID = ProjectDataset.GetMaxValue("GCSpeciesID", ZENREMEXProjectTables.tblGCSpecies) + 1;
            if (CurrentYieldSpeciesID == 0) { CurrentYieldSpeciesID = 1; }
            foreach (Yield y in userdata.Yields)
            {
                string ClassifierSetName = classifierIndexing.GetClassifierSetName(y.Classifiers);

                int NewGCID = 0;
                // Two yields with the same classifier set but different species share one curve.
                // The first creates a new GCID n, and the second finds n here and adds only a
                // tblGCSpecies row under it.
                if (!projectCreationLookups.GCIDByClassifier.ContainsKey(ClassifierSetName))
                {
                    
                    //This is a unique ClassifierSet, write a new Yield Curve
                    int ClassifierSetID = projectCreationLookups.GetClassifierSetID(classifierIndexing.GetClassifierSetName(y.Classifiers));

                    DataRow Yieldrow = ProjectDataset[ZENREMEXProjectTables.tblGC].NewRow();
                    Yieldrow["GCID"] = CurrentYieldID;

                    // The current date and time are appended to the name, so the same classifier
                    // set gets a different name on each run.
                    Yieldrow["Name"]= ClassifierSetName +  string.Format(" {0}",DateTime.Now);
                    Yieldrow["MaxAge"] = 0;
                    Yieldrow["Managed"] = true;
                    Yieldrow["ClassifierSetID"] = ClassifierSetID;
                    Yieldrow["DefaultSPUGroup"] = SPUWriter.GetSPUGroupID(y.Classifiers);
                    
                    // Recording the ID here sends later yields with the same classifier set to the
                    // else branch. The new row is also kept in AddedGCRows on the shared lookups.
                    projectCreationLookups.GCIDByClassifier.Add(ClassifierSetName, CurrentYieldID);
                    ProjectDataset[ZENREMEXProjectTables.tblGC].Rows.Add(Yieldrow);
                    projectCreationLookups.AddedGCRows.Add(Yieldrow);

                    NewGCID = CurrentYieldID;
                    CurrentYieldID++;
                    
                }
                else
                {
                    //This ClassifierSet already has a yield curve, just need to write it for the
                    //current species type
                    NewGCID = projectCreationLookups.GCIDByClassifier[ClassifierSetName];
                }

                DataRow YearSpeciesRow = ProjectDataset[ZENREMEXProjectTables.tblGCSpecies].NewRow();
                YearSpeciesRow["GCSpeciesID"] = CurrentYieldSpeciesID;
                YearSpeciesRow["GCID"] = NewGCID;
                // The yield's species classifier value must already have a species type ID.
                // Otherwise project creation stops with a message naming the value and the species
                // classifier.
                if (!projectCreationLookups.SpeciesTypeIDByClassifierName.ContainsKey(y.SpeciesClassifier))
                {
                    throw new ProjectCreationException(string.Format(MissingYieldCurveClassifierValue, y.SpeciesClassifier, mapping.SpeciesOptions.SpeciesClassifier.Name));
                }
                YearSpeciesRow["SpeciesTypeID"] =
                    projectCreationLookups.SpeciesTypeIDByClassifierName[y.SpeciesClassifier];
                YearSpeciesRow["SpeciesComposition"] = -1;
                YearSpeciesRow["MerchantabilityID"] = -9;
                YearSpeciesRow["GCType"] = 1;
                ProjectDataset[ZENREMEXProjectTables.tblGCSpecies].Rows.Add(YearSpeciesRow);

                // A valley only produces a log line, and the curve is still written unchanged.
                if (!CheckForValleys(y.YieldCurve))
                {
                    this.Log.WriteLine("Valley Found in Yield Curve: GCID =" + NewGCID + " GCSpeciesID=" + CurrentYieldSpeciesID + " " + y.ToString());
                }

                // The i-th volume is paired with the i-th entry of AgeClassEndingAges, so a curve
                // must not have more points than that lookup holds.
                for (int i = 0; i < y.YieldCurve.Count; i++)
                {
                    DataRow Row = ProjectDataset[ZENREMEXProjectTables.tblYieldLookup].NewRow();
                    Row["GCSpeciesID"] = CurrentYieldSpeciesID;
                    Row["Age"] = projectCreationLookups.AgeClassEndingAges[i];
                    Row["Volume"] = y.YieldCurve[i];
                    ProjectDataset[ZENREMEXProjectTables.tblYieldLookup].Rows.Add(Row);
                }
                // GCSpeciesID advances once per yield, whether the curve was new or shared.
                CurrentYieldSpeciesID++;
            }

            //Write Yield Curve Groups
            int CurrentYieldGroupID = ProjectDataset.GetMaxValue("GCGroupID", ZENREMEXProjectTables.tblGCGroup) + 1;
            foreach (KeyValuePair<string, int> gcid in projectCreationLookups.GCIDByClassifier)
            {
                DataRow row = ProjectDataset[ZENREMEXProjectTables.tblGCGroup].NewRow();
                row["GCGroupID"] = CurrentYieldGroupID;
                row["GCGroupName"] = gcid.Key;
                ProjectDataset[ZENREMEXProjectTables.tblGCGroup].Rows.Add(row);

                DataRow lookuprow = ProjectDataset[ZENREMEXProjectTables.tblGCGroupLookup].NewRow();
                lookuprow["GCGroupID"] = CurrentYieldGroupID;
                lookuprow["GCID"] = gcid.Value;
                ProjectDataset[ZENREMEXProjectTables.tblGCGroupLookup].Rows.Add(lookuprow);
                CurrentYieldGroupID++;
            }

            {//Add the All Growth Curves group
                // After the per-set groups comes one extra group that links every curve in
                // GCIDByClassifier. Its ID is stored as ALLGCGroupID on the shared lookups.
                DataRow row = ProjectDataset[ZENREMEXProjectTables.tblGCGroup].NewRow();
                row["GCGroupID"] = CurrentYieldGroupID;
                projectCreationLookups.ALLGCGroupID = CurrentYieldGroupID;
                row["GCGroupName"] = AllGrowthCurvesGroupName;
                ProjectDataset[ZENREMEXProjectTables.tblGCGroup].Rows.Add(row);

                foreach (KeyValuePair<string, int> gcid in projectCreationLookups.GCIDByClassifier)
                {
                    DataRow lookuprow = ProjectDataset[ZENREMEXProjectTables.tblGCGroupLookup].NewRow();
                    lookuprow["GCGroupID"] = CurrentYieldGroupID;
                    lookuprow["GCID"] = gcid.Value;
                    ProjectDataset[ZENREMEXProjectTables.tblGCGroupLookup].Rows.Add(lookuprow);
                }
            }
        }

        /// <summary>
        /// Volumes can only decline to 0 for O horizon growth curves
        /// </summary>
        /// <param name="Volumes"></param>
        /// <returns></returns>
        public bool CheckForValleys(List<double> Volumes)
        {
            // Scans with three states. Leading zeros stay Zeroed, the first positive volume moves
            // to Unzeroed, a later zero moves to Rezerod, and any positive value after that
            // returns false. For example, 0, 4, 9, 0, 0 returns true, while 0, 4, 0, 6 returns
            // false at the 6. An empty list returns true.
            GCValleyState state = GCValleyState.Zeroed;
            for (int i = 0; i < Volumes.Count; i++)
            {
                switch (state)
                {
                    case GCValleyState.Zeroed:
                        if (Volumes[i] > 0)
                        {
                            state = GCValleyState.Unzeroed;
                        }
                        break;
                    case GCValleyState.Unzeroed:
                        if (Volumes[i] == 0)
                        {
                            state = GCValleyState.Rezerod;
                        }
                        break;
                    case GCValleyState.Rezerod:
                        if (Volumes[i] > 0)
                        {
                            state = GCValleyState.Error;
                            return false;
                        }
                        break;
                }
            }
            return true;
        }
    }
}
