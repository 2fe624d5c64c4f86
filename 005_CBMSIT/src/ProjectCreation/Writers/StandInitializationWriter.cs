using System;
using System.Collections.Generic;
using CBMSIT.Controllers;
using System.IO;
using System.Data;

namespace CBMSIT.ProjectCreation.Writers
{
	/// <summary>
	/// Builds the StandInit... in-memory tables.
	/// </summary>
	public class StandInitializationWriter : AbstractWriter
	{
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="parent"></param>
		public StandInitializationWriter(AbstractWriter parent)
			: base(parent)
		{
		}

		private const bool OptimizeInventoryGroups = true;

		/// <summary>
		/// Builds the StandInit... in-memory tables.
		/// </summary>
		public void WriteStandInitialization()
		{
			Status.AppendStatus(GeneratingSimulationStatusString);

			//PopulateStandInitializations - do the first one, sets all the params.
			Status.AppendStatus(GeneratingStandInitializationStatusString);


			// First off, get the next inventory group id.
			int CurrentInventoryGroupID = this.ProjectDataset.GetMaxValue(
						 "InventoryGroupID",
						 ZENREMEXProjectTables.tblInventoryGroup
						 ) + 1;
			// Held as locals so the final pass can add rows without indexing the dataset again.
			DataTable InventoryGroup = this.ProjectDataset[ZENREMEXProjectTables.tblInventoryGroup];
			DataTable InventoryGroupLookup = this.ProjectDataset[ZENREMEXProjectTables.tblInventoryGroupLookup];

			// Maps a "HistoricDistTypeID,LastPassDistTypeID" key to the inventory group created
			// for it in the disturbance pass.
			Dictionary<string, int> InventoryGroupKeyToInventoryGroupIDLookup = new Dictionary<string, int>();
			// Maps a GC ID to the inventory group created for it in the GC pass.
			Dictionary<int, int> GCIDToInventoryGroupIDLookup = new Dictionary<int, int>();
			// Maps an "eco, admin, preType" key to the inventory group created for it in the
			// non-forest pass.
			Dictionary<string, int> EcoAdminPreTypeGroup = new Dictionary<string, int>();
			// Member inventory IDs per group, filled by all three passes and read by the final
			// pass; a forest inventory ID can appear here under both a disturbance group and a GC
			// group.
			Dictionary<int, List<int>> InventoryListByInventoryGroupID = new Dictionary<int, List<int>>();
			// Group names, keyed like the member lists, become the Name column of
			// tblInventoryGroup.
			Dictionary<int, string> InventoryGroupNameByInventoryGroupID = new Dictionary<int, string>();

			// First do the StandInitializations
			projectCreationLookups.StandInitID = ProjectDataset.GetMaxValue("StandInitID",
			  ZENREMEXProjectTables.tblStandInitialization) + 1;

			DataRow StandInitializationRow =
				ProjectDataset[ZENREMEXProjectTables.tblStandInitialization].NewRow();
			StandInitializationRow["StandInitID"] = projectCreationLookups.StandInitID;
			StandInitializationRow["Name"] = string.Format(StandInitScenario, this.ProjectName, projectCreationLookups.StandInitID);
			// The description is the current local time as text.
			StandInitializationRow["Description"] = DateTime.Now.ToString();
			StandInitializationRow["StabilizeMaxPasses"] = 1;
			StandInitializationRow["RunGrowthScenarioID"] = projectCreationLookups.RunGrowthScenarioID;
			StandInitializationRow["RunClimateScenarioID"] = projectCreationLookups.RunClimateScenarioID;
			StandInitializationRow["RunBiomassConversionScenarioID"] = projectCreationLookups.RunBiomassConversionScenarioID;
			StandInitializationRow["RunBiomassTurnoverScenarioID"] = projectCreationLookups.RunBiomassTurnoverScenarioID;
			StandInitializationRow["RunDOMTurnoverScenarioID"] = projectCreationLookups.RunDOMTurnoverScenarioID;
			StandInitializationRow["RunDMScenarioID"] = projectCreationLookups.RunDMScenarioID;
			StandInitializationRow["RunGrowthMultiplierScenarioID"] = projectCreationLookups.RunGrowthMultiplierScenarioID;
			StandInitializationRow["StandInitGCAssumptionID"] = projectCreationLookups.StandInitGCAssumptionID;
			StandInitializationRow["StandInitDistAssumptionID"] = projectCreationLookups.StandInitDistAssumptionID;
			StandInitializationRow["StandInitNonForestAssumptionID"] = projectCreationLookups.StandInitNonForestAssumptionID;
			ProjectDataset[ZENREMEXProjectTables.tblStandInitialization].Rows.Add(StandInitializationRow);

			// ....PopulateStandInitDistScenarioLookup
			foreach (KeyValuePair<int, UserData.Inventory> pair in projectCreationLookups.InventoryToInventoryIDLookup)
			{
				// A row is created for every forest inventory record but is added to the table
				// only when it starts a new group; for records joining an existing group it is
				// discarded.
				DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblStandInitDistScenarioLookup].NewRow();
				// Non-forest records are left to the non-forest pass below.
				if (!projectCreationLookups.NonForestInventory.ContainsKey(pair.Key))
				{
					// A missing historic disturbance, or a name absent from the disturbance type
					// lookup, sets both historic and last-pass to the wildfire type.
					if (pair.Value.HistoricDisturbance == null || !this.projectCreationLookups.UserDistTypeNameToDistTypeIDLookup.ContainsKey(pair.Value.HistoricDisturbance))
					{
						newRow["HistoricDistTypeID"] = projectCreationLookups.WildFireDisturbanceTypeID;
						newRow["LastPassDistTypeID"] = projectCreationLookups.WildFireDisturbanceTypeID;
					}
					else
					{
						newRow["HistoricDistTypeID"] = this.projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[pair.Value.HistoricDisturbance];
						// The most recent disturbance is looked at only when the historic one
						// resolved; if it does not resolve, last-pass falls back to wildfire.
						if (pair.Value.MostRecentDisturbance != null && this.projectCreationLookups.UserDistTypeNameToDistTypeIDLookup.ContainsKey(pair.Value.MostRecentDisturbance))
						{
							newRow["LastPassDistTypeID"] = this.projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[pair.Value.MostRecentDisturbance];
						}
						else
						{
							newRow["LastPassDistTypeID"] = projectCreationLookups.WildFireDisturbanceTypeID;
						}
					}

					// With historic type 7 and last-pass type 1 the key is "7,1".
					string key = newRow["HistoricDistTypeID"].ToString() + "," + newRow["LastPassDistTypeID"];
					newRow["StandInitDistAssumptionID"] = projectCreationLookups.StandInitDistAssumptionID;
					// Only the first inventory record with a given key writes a lookup row. For
					// example, records 10 and 11 both keyed "7,1" give one row and one group whose
					// member list is [10, 11].
					if (!InventoryGroupKeyToInventoryGroupIDLookup.ContainsKey(key))
					{
						InventoryGroupKeyToInventoryGroupIDLookup.Add(key, CurrentInventoryGroupID);
						InventoryListByInventoryGroupID.Add(CurrentInventoryGroupID, new List<int>(new int[] { pair.Key }));
						InventoryGroupNameByInventoryGroupID.Add(CurrentInventoryGroupID, "HistoricDist " + newRow["HistoricDistTypeID"] + ", LastPassDist " + newRow["LastPassDistTypeID"]);
						newRow["InventoryGroupID"] = CurrentInventoryGroupID;
						ProjectDataset[ZENREMEXProjectTables.tblStandInitDistScenarioLookup].Rows.Add(newRow);
						CurrentInventoryGroupID++;
					}
					else
					{
						int ig = InventoryGroupKeyToInventoryGroupIDLookup[key];
						InventoryListByInventoryGroupID[ig].Add(pair.Key);
					}
				}

			}

			// .. GenerateGCAssociation            
			// Write Inventory Groups - remember to add those
			// that map from SpeciesClassifier
			// GC-To-InventoryGroup. If you've already got that GC, then
			// add this InventoryID to the InventoryList for that
			// InventoryGroup. If you don't, then create a new InventoryGroup

			// Match each Inventory Association with a GC and add it
			// to the group.
			Status.SetSubTask(GCAssociationTaskLabel, 0);
			// Inventory ID to GC ID map; inventory IDs absent from it are counted as missing
			// associations below.
			Dictionary<int, int> GCByInventoryID = this.GetGCIDByInventoryID();
			int missingAssociations = 0;
			// pair.Key is the classifier key of the grouped inventory IDs and is used here only in
			// the error message.
			foreach (KeyValuePair<string, List<int>> pair in
			  this.projectCreationLookups.InventoryIDsByClassifier)
			{
				// i want to find a GC row that matches
				foreach (int index in pair.Value)
				{
					if (!projectCreationLookups.NonForestInventory.ContainsKey(index))
					{
						if (GCByInventoryID.ContainsKey(index))
						{
							int GCID = GCByInventoryID[index];
							DataRow newRow = ProjectDataset[ZENREMEXProjectTables.tblStandInitHistoricGCLookup].NewRow();
							newRow["StandInitGCAssumptionID"] = projectCreationLookups.StandInitGCAssumptionID;
							newRow["HistoricGCID"] = GCID;
							newRow["LastPassGCID"] = GCID;
							// One tblStandInitHistoricGCLookup row per distinct GC ID, with the
							// historic and last-pass GC set to the same ID.
							if (!GCIDToInventoryGroupIDLookup.ContainsKey(GCID))
							{
								GCIDToInventoryGroupIDLookup.Add(GCID, CurrentInventoryGroupID);
								InventoryListByInventoryGroupID.Add(CurrentInventoryGroupID, new List<int>(new int[] { index }));
								InventoryGroupNameByInventoryGroupID.Add(CurrentInventoryGroupID, "HistoricGCID " + newRow["HistoricGCID"] + ", LastPassGCID " + newRow["LastPassGCID"]);
								newRow["InventoryGroupID"] = CurrentInventoryGroupID;
								ProjectDataset[ZENREMEXProjectTables.tblStandInitHistoricGCLookup].Rows.Add(newRow);
								CurrentInventoryGroupID++;
							}
							else
							{
								int InvGroupID = GCIDToInventoryGroupIDLookup[GCID];
								InventoryListByInventoryGroupID[InvGroupID].Add(index);
							}
						}
						else
						{
							// Each missing association is logged and counted, and the loop
							// continues so that every gap is written to the log before failing.
							string error = string.Format(MissingGCAssociationFound, pair.Key);
							missingAssociations += 1;
							this.Log.WriteLine(error);
						}
					}
				}
			}

			// Failure comes only after all forest records are checked, with the count and the log
			// path in the message; rows already added to the dataset stay there.
			if (missingAssociations > 0)
			{
				string error = string.Format(MissingGCAssociationsCount, missingAssociations, this.Log.Path);
				throw new ProjectCreationException(error);
			}


			// ....PopulateStandInitNonForestLookup

			// Generate the Non Forests. These are tricky. They represent locations
			// where the INVENTORY indicates that the location was non forest; type 1
			// that is. If those locations are to say af or de forest during a
			// simulation, that happens at a different level. What I have to do
			// to create initial conditions is to duplicate the Archive Index
			// rows just like I did for GC, but this time store a NonForest LUC
			// type in the Stand Init's NonForest Table. OK.
			foreach (KeyValuePair<int, UserData.Inventory> pair in projectCreationLookups.NonForestInventory)
			{
				// In the default SPU data list, index 1 holds the default admin boundary ID and
				// index 2 the default eco boundary ID.
				List<int> SPUData = this.projectCreationLookups.UserSPUIDToDefaultSPUDataLookup[this.projectCreationLookups.GetSPUID(pair.Value.ClassifierValues)];
				int DefaultAdminID = SPUData[1];
				int DefaultEcoID = SPUData[2];
				// Stays -1 when neither classifier option applies, so the archive query below then
				// filters on PreTypeID = -1.
				int preTypeID = -1;
				// The pre-type comes from chaining the record's non-forest classifier value, its
				// description, the mapped non-forest type name and the default non-forest row that
				// carries PreTypeID.
				if (mapping.NonForestOptions.HasClassifier)
				{
					UserData.Classifier nfclass = mapping.NonForestOptions.NonForestClassifier;
					string localclass = pair.Value.ClassifierValues[nfclass.ID];
					UserData.ClassifierValue NonForestClassifierValue = this.projectCreationLookups.NonForestClassifierLookup[localclass];
					string mappedNonForestType = mapping.NonForestOptions.NonForestTypeMapping[NonForestClassifierValue.Description];
					DataRow rowWithPreTypeID = this.defaultRowMapping.DefaultNonForestTypeRowsByName[mappedNonForestType];
					preTypeID = Convert.ToInt32(rowWithPreTypeID["PreTypeID"]);
				}
				else if (mapping.SpeciesOptions.SpeciesANDNonForestClassifier)
				{
					// When one classifier holds both species and non-forest values, the mapped
					// species type name is looked up in the default non-forest rows.
					UserData.Classifier nfclass = mapping.SpeciesOptions.SpeciesClassifier;
					string localclass = pair.Value.ClassifierValues[nfclass.ID];
					UserData.ClassifierValue SpeciesClassifierValue = this.projectCreationLookups.SpeciesClassifierLookup[localclass];
					string mappedSpeciesType = mapping.SpeciesOptions.SpeciesTypeMappings[SpeciesClassifierValue.Description];
					DataRow rowWithPreTypeID = this.defaultRowMapping.DefaultNonForestTypeRowsByName[mappedSpeciesType];
					preTypeID = Convert.ToInt32(rowWithPreTypeID["PreTypeID"]);
				}
				// locate the archive row
				DataRow[] foundThis =
				  this.lookup.tblSVLAttributesDefaultAfforestation.Select("EcoBoundaryID = " +
					DefaultEcoID
					+ " AND AdminBoundaryID = " + DefaultAdminID
					+ " AND PreTypeID = " + preTypeID);

				// Exactly one archive row must match; zero or several matches stop project
				// creation.
				if (foundThis.Length != 1)
				{
					throw new ProjectCreationException("Can not find a row in the Archive Index table tblSVLAttributesDefaultAfforestation for EcoBoundaryID = "
					+ DefaultEcoID
					+ " AND AdminBoundaryID = " + DefaultAdminID
					+ " AND PreTypeID = " + preTypeID);
				}
				DataRow arcIndexRow = foundThis[0];
				// With eco 5, admin 3 and pre-type 2 the key is "5, 3, 2".
				string InventoryGroupKey = DefaultEcoID + ", " + DefaultAdminID + ", " + preTypeID;
				DataRow nonForestLookup = ProjectDataset[ZENREMEXProjectTables.tblStandInitNonForestLookup].NewRow();
				nonForestLookup["StandInitNonForestAssumptionID"] = projectCreationLookups.StandInitNonForestAssumptionID;

				// The fields from here on are fixed values, apart from the pools and the land
				// class taken from the archive row and the inventory record.
				nonForestLookup["IsMappedPreType"] = true;
				nonForestLookup["YearsNonForest"] = 0;
				nonForestLookup["HistoricalForestClassifierSetID"] = 0;
				// The biomass, soil and snag pools are copied straight from the matched archive
				// row.
				nonForestLookup["SW_FoliageBiomassCarbon"] = arcIndexRow["SW_FoliageBiomassCarbon"];
				nonForestLookup["SW_MerchantableBiomassCarbon"] = arcIndexRow["SW_MerchantableBiomassCarbon"];
				nonForestLookup["SW_SubMerchantableBiomassCarbon"] = arcIndexRow["SW_SubMerchantableBiomassCarbon"];
				nonForestLookup["SW_OtherBiomassCarbon"] = arcIndexRow["SW_OtherBiomassCarbon"];
				nonForestLookup["SW_CoarseRootBiomassCarbon"] = arcIndexRow["SW_CoarseRootBiomassCarbon"];
				nonForestLookup["SW_FineRootBiomassCarbon"] = arcIndexRow["SW_FineRootBiomassCarbon"];

				nonForestLookup["HW_FoliageBiomassCarbon"] = arcIndexRow["HW_FoliageBiomassCarbon"];
				nonForestLookup["HW_MerchantableBiomassCarbon"] = arcIndexRow["HW_MerchantableBiomassCarbon"];
				nonForestLookup["HW_SubMerchantableBiomassCarbon"] = arcIndexRow["HW_SubMerchantableBiomassCarbon"];
				nonForestLookup["HW_OtherBiomassCarbon"] = arcIndexRow["HW_OtherBiomassCarbon"];
				nonForestLookup["HW_CoarseRootBiomassCarbon"] = arcIndexRow["HW_CoarseRootBiomassCarbon"];
				nonForestLookup["HW_FineRootBiomassCarbon"] = arcIndexRow["HW_FineRootBiomassCarbon"];
				nonForestLookup["VFSoilPoolC_AG"] = arcIndexRow["VFSoilPoolC_AG"];
				nonForestLookup["VFSoilPoolC_BG"] = arcIndexRow["VFSoilPoolC_BG"];
				nonForestLookup["FSoilPoolC_AG"] = arcIndexRow["FSoilPoolC_AG"];
				nonForestLookup["FSoilPoolC_BG"] = arcIndexRow["FSoilPoolC_BG"];
				nonForestLookup["MSoilPoolC"] = arcIndexRow["MSoilPoolC"];
				nonForestLookup["SSoilPoolC_AG"] = arcIndexRow["SSoilPoolC_AG"];
				nonForestLookup["SSoilPoolC_BG"] = arcIndexRow["SSoilPoolC_BG"];
				nonForestLookup["StemSnagPoolC_SW"] = arcIndexRow["StemSnagPoolC_SW"];
				nonForestLookup["BranchSnagPoolC_SW"] = arcIndexRow["BranchSnagPoolC_SW"];
				nonForestLookup["StemSnagPoolC_HW"] = arcIndexRow["StemSnagPoolC_HW"];
				nonForestLookup["BranchSnagPoolC_HW"] = arcIndexRow["BranchSnagPoolC_HW"];
				nonForestLookup["BlackCPool"] = arcIndexRow["BlackCPool"];
				nonForestLookup["PSoilPoolC"] = arcIndexRow["PSoilPoolC"];

				// The land class comes from the inventory record itself.
				nonForestLookup["UNFCCForestType"] = pair.Value.UNFCCCLandClass;
				nonForestLookup["isKF33"] = false;
				// Every non-forest row gets the fixed year 1990.
				nonForestLookup["UNFCCCYear"] = 1990;
				nonForestLookup["isKF34"] = false;
				nonForestLookup["UNFCCProjectType"] = 0;
				nonForestLookup["projectID"] = 0;

				// Unlike the forest pass, the fallback here is the literal type ID 1 rather than
				// WildFireDisturbanceTypeID.
				if (pair.Value.HistoricDisturbance == null || !this.projectCreationLookups.UserDistTypeNameToDistTypeIDLookup.ContainsKey(pair.Value.HistoricDisturbance))
				{
					nonForestLookup["CreationDisturbance"] = 1; // wildfire
				}
				else
				{
					nonForestLookup["CreationDisturbance"] = this.projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[pair.Value.HistoricDisturbance];
				}

				// Both the time since the last disturbance and the time since land-use change
				// start at zero.
				nonForestLookup["YearsSinceLastDist"] = 0;
				nonForestLookup["YearsSinceLUC"] = 0;
				// End set all the parameters in this row.
				if (!EcoAdminPreTypeGroup.ContainsKey(InventoryGroupKey))
				{
					// Then it does not have one. do the usual stuff. first map it.
					EcoAdminPreTypeGroup.Add(InventoryGroupKey, CurrentInventoryGroupID);
					// The first record with a new eco, admin and pre-type key creates the group;
					// later records with that key are only added to its member list, and their
					// lookup rows are discarded.
					InventoryListByInventoryGroupID.Add(CurrentInventoryGroupID, new List<int>(new int[] { pair.Key }));
					InventoryGroupNameByInventoryGroupID.Add(CurrentInventoryGroupID, "DefaultEco " + DefaultEcoID + ", DefaultAdmin " + DefaultAdminID + " , PreType " + preTypeID);
					nonForestLookup["InventoryGroupID"] = CurrentInventoryGroupID;
					ProjectDataset[ZENREMEXProjectTables.tblStandInitNonForestLookup].Rows.Add(nonForestLookup);
					// The counter is shared with the earlier passes, so non-forest group IDs
					// follow the forest ones without overlapping them.
					CurrentInventoryGroupID++;
				}
				else
				{
					int ig = EcoAdminPreTypeGroup[InventoryGroupKey];
					InventoryListByInventoryGroupID[ig].Add(pair.Key);
				}

			}

			// ....PopulateInventoryGroups
			// now populate the inventory group because all forest AND nonForest
			// collections are in the ListByInventoryGroupID, so iterate that.
			foreach (KeyValuePair<int, List<int>> pair in InventoryListByInventoryGroupID)
			{
				// add a new name field into the inventory group table.
				// add three records to the inventory group lookup tables.
				DataRow newRow = InventoryGroup.NewRow();
				// One tblInventoryGroup row per group from all three passes, written in the
				// dictionary's enumeration order.
				newRow["InventoryGroupID"] = pair.Key;
				newRow["Name"] = InventoryGroupNameByInventoryGroupID[pair.Key];
				InventoryGroup.Rows.Add(newRow);
				// Each member inventory ID gets its own tblInventoryGroupLookup row pointing at
				// the group.
				foreach (int index in pair.Value)
				{
					DataRow inventoryLookupRow = InventoryGroupLookup.NewRow();
					inventoryLookupRow["InventoryGroupID"] = pair.Key;
					inventoryLookupRow["InventoryID"] = index;
					InventoryGroupLookup.Rows.Add(inventoryLookupRow);
				}
			}

		}
	}
}
