/*
 * Turns the user data's age classes into project rows. Each class gets one tblAgeClass row plus
 * tblAgeClassLookup rows listing the single ages it covers. Along the way the shared array of
 * class ending ages in projectCreationLookups is filled. ReadAgeClasses fills only that array and
 * writes no rows.
 */
namespace CBMSIT.ProjectCreation.Writers
{
    using System.Collections.Generic;
    using System.Data;

    using Controllers;

    using Interfaces;



    using UserData;

    public class AgeClassWriter : AbstractWriter
    {
        public AgeClassWriter(AbstractWriter parent) : base(parent) { }

        public void ReadAgeClasses()
        {
            // The array is sized to the class count and filled in the user data's order, so index
            // i holds the ending age of the i-th class.
            this.projectCreationLookups.AgeClassEndingAges = new int[this.userdata.AgeClasses.Count];

            int ctr = 0;
            foreach (AgeClass ageClass in userdata.AgeClasses)
            {
                this.projectCreationLookups.AgeClassEndingAges[ctr] = ageClass.EndYear;
                ctr++;
            }
        }

        public void WriteAgeClasses()
        {
            this.Status.AppendStatus(this.GeneratingAgeClassesStatusString);

            Dictionary<int, AgeClass> rows = new Dictionary<int, AgeClass>();

            // AgeClassNo restarts at 0 on every call, independently of the ID sequence.
            int ageClassNo = 0;

            // New IDs continue after the highest existing AgeClassID. An empty table gives a max
            // of 0 and so a first ID of 1; an existing max of 4 gives IDs 5, 6 and so on. The zero
            // check below only takes effect if the stored max is -1.
            int ageClassID = ProjectDataset.GetMaxValue("AgeClassID", ZENREMEXProjectTables.tblAgeClass) + 1;

            if (ageClassID == 0)
            {
                ageClassID = 1;
            }

            this.projectCreationLookups.AgeClassEndingAges = new int[userdata.AgeClasses.Count];

            int ctr = 0;
            foreach (AgeClass ageClass in userdata.AgeClasses)
            {
                DataRow newAgeClassRow = ProjectDataset[ZENREMEXProjectTables.tblAgeClass].NewRow();

                newAgeClassRow["AgeClassID"] = ageClassID;
                newAgeClassRow["AgeClassNo"] = ageClassNo;
                newAgeClassRow["AgeClassSize"] = ageClass.Size;
                newAgeClassRow["Description"] = ageClass.Name;

                newAgeClassRow["StartingAge"] = ageClass.StartYear;
                newAgeClassRow["EndingAge"] = ageClass.EndYear;

                ProjectDataset[ZENREMEXProjectTables.tblAgeClass].Rows.Add(newAgeClassRow);

                // Keyed by the new ID, which is unique within this call, so each lookup row
                // written below carries the same ID as its tblAgeClass row.
                rows.Add(ageClassID, ageClass);

                ageClassID++;
                ageClassNo++;

                this.projectCreationLookups.AgeClassEndingAges[ctr] = ageClass.EndYear;
                ctr++;
            }

            foreach (KeyValuePair<int, AgeClass> AgeClassKeyValue in rows)
            {
                // A class of size 0 still gets one lookup row, at age 0. Otherwise there is one
                // row per year: StartYear 10 with Size 5 yields ages 10 through 14.
                if (AgeClassKeyValue.Value.Size == 0)
                {
                    DataRow newTblAgeClassLookupRow = ProjectDataset[ZENREMEXProjectTables.tblAgeClassLookup].NewRow();
                    newTblAgeClassLookupRow["AgeClassID"] = AgeClassKeyValue.Key;
                    newTblAgeClassLookupRow["Age"] = 0;

                    ProjectDataset[ZENREMEXProjectTables.tblAgeClassLookup].Rows.Add(newTblAgeClassLookupRow);
                }
                else
                {
                    for (int j = 0; j < AgeClassKeyValue.Value.Size; j++)
                    {
                        DataRow newTblAgeClassLookupRow = ProjectDataset[ZENREMEXProjectTables.tblAgeClassLookup].NewRow();
                        newTblAgeClassLookupRow["AgeClassID"] = AgeClassKeyValue.Key;
                        newTblAgeClassLookupRow["Age"] = AgeClassKeyValue.Value.StartYear + j;

                        ProjectDataset[ZENREMEXProjectTables.tblAgeClassLookup].Rows.Add(newTblAgeClassLookupRow);
                    }
                }
            }
        }
    }
}
