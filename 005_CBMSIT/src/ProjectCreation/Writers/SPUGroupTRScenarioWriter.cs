using System.Collections.Generic;
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
	/// <summary>
	/// Writes the SPUGroupTRScenarioWriter and SPUGroupTRScenarioLookup tables.
	/// </summary>
	public class SPUGroupTRScenarioWriter : AbstractWriter
	{
		private SpatialUnitWriter SPUWriter;
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="parent"></param>
		/// <param name="SPUWriter">the SPUWriter needs to have been called before this constructor is called</param>
		public SPUGroupTRScenarioWriter(AbstractWriter parent, SpatialUnitWriter SPUWriter) : base(parent)
		{
			this.SPUWriter = SPUWriter;
		}
		/// <summary>
		/// Writes the SPUGroupTRScenarioWriter and SPUGroupTRScenarioLookup tables.
		/// </summary>
		public void WriteSPUGroupTRScenarios()
		{
			Status.AppendStatus(GenerationgSPUGroupTransitionRulesStatusString);
			// Generate the tblSPUGroupTRScenarios entries 
			// , combos of spugroupid and disturbance type id
			int SPUGroupTRScenarioID
			   = this.ProjectDataset.GetMaxValue("SPUGroupTRScenarioID",
				  ZENREMEXProjectTables.tblSPUGroupTRScenario) + 1;

			// First walk through Disturbance Events - one for every year that there is a disturbance.
			foreach (UserData.DisturbanceEvent de in this.userdata.DisturbanceEvents)
			{
				int SPUGroupID = this.SPUWriter.GetSPUGroupID(de.ClassifierValues);
				int DistTypeID = this.projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[de.DisturbanceType];
				string GroupKey = this.projectCreationLookups.GetSPUGroupDistTypeKey(SPUGroupID, DistTypeID);

				// If this SPUGroup - DistType record does not exist...
				if (!this.projectCreationLookups.SPUGroupTRScenarioIDbySPUGroupAndDistTypeID.ContainsKey(GroupKey))
				{
					// Create one in the table.
					System.Data.DataRow newRow =
						this.ProjectDataset[ZENREMEXProjectTables.tblSPUGroupTRScenario].NewRow();
					newRow["SPUGroupTRScenarioID"] = SPUGroupTRScenarioID;
					newRow["Name"] = string.Format(tblSPUGroupTRScenarioName, SPUGroupID, de.DisturbanceType, SPUGroupTRScenarioID);
					newRow["Description"] = string.Format(tblSPUGroupTRScenarioDescription, SPUGroupID, de.DisturbanceType);
					newRow["SPUGroupID"] = SPUGroupID;
					newRow["DistTypeID"] = DistTypeID;
					this.ProjectDataset[ZENREMEXProjectTables.tblSPUGroupTRScenario].Rows.Add(newRow);

					this.projectCreationLookups.SPUGroupTRScenarioIDbySPUGroupAndDistTypeID.Add(GroupKey, SPUGroupTRScenarioID);

					// Increment the Unique SPUGroupTRScenario IDs
					SPUGroupTRScenarioID++;
				}
			}

			// Then walk through Transition Rules - there may be one for every year there is a
			// disturbance - but wait, if there are transition rules, then don't use them,
			// because they are source to source. 
			{
				bool SS = false;
				if (userdata.TransitionRules != null)
				{
					foreach (UserData.TransitionRule tr in userdata.TransitionRules)
					{
						if (tr.SpatialReference != -1)
						{
							SS = true;
							break;
						}


						int SPUGroupID = this.SPUWriter.GetSPUGroupID(tr.SourceClassifierValues);
						int DistTypeID = this.projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[tr.DisturbanceType];
						string GroupKey = this.projectCreationLookups.GetSPUGroupDistTypeKey(SPUGroupID, DistTypeID);

						// If this SPUGroup - DistType record does not exist...
						if (!this.projectCreationLookups.SPUGroupTRScenarioIDbySPUGroupAndDistTypeID.ContainsKey(GroupKey))
						{
							// Create one in the table.
							System.Data.DataRow newRow =
								this.ProjectDataset[ZENREMEXProjectTables.tblSPUGroupTRScenario].NewRow();
							newRow["SPUGroupTRScenarioID"] = SPUGroupTRScenarioID;
							newRow["Name"] = string.Format(tblSPUGroupTRScenarioName, SPUGroupID, tr.DisturbanceType, SPUGroupTRScenarioID);
							newRow["Description"] = string.Format(tblSPUGroupTRScenarioDescription, SPUGroupID, tr.DisturbanceType);
							newRow["SPUGroupID"] = SPUGroupID;
							newRow["DistTypeID"] = DistTypeID;
							this.ProjectDataset[ZENREMEXProjectTables.tblSPUGroupTRScenario].Rows.Add(newRow);
							this.projectCreationLookups.SPUGroupTRScenarioIDbySPUGroupAndDistTypeID.Add(GroupKey, SPUGroupTRScenarioID);

							// Increment the Unique SPUGroupTRScenario IDs
							SPUGroupTRScenarioID++;
						}
					}
				}

				// Next do the TR Lookup in the dataset. tblSPUGroupTRScenarioLookup

				if (!SS)
				{
					foreach (KeyValuePair<UserData.TransitionRule, System.Collections.Generic.List<UserData.TransitionRule>> pair in this.projectCreationLookups.TransitionSourceDestinationsCollection)
					{
						int SPUGroupID = this.SPUWriter.GetSPUGroupID(pair.Key.SourceClassifierValues);
						int ClassifierSetID = this.projectCreationLookups.ClassifierSetIDsByName[this.classifierIndexing.GetClassifierSetName(pair.Key.SourceClassifierValues)];
						int DistTypeID = this.projectCreationLookups.UserDistTypeNameToDistTypeIDLookup[pair.Key.DisturbanceType];
						string GroupKey = this.projectCreationLookups.GetSPUGroupDistTypeKey(SPUGroupID, DistTypeID);

						SPUGroupTRScenarioID = this.projectCreationLookups.SPUGroupTRScenarioIDbySPUGroupAndDistTypeID[GroupKey];
						int OptionID = this.projectCreationLookups.OptionIDsByTransitionRule[pair.Key];

						System.Data.DataRow newRow =
						  this.ProjectDataset[ZENREMEXProjectTables.tblSPUGroupTRScenarioLookup].NewRow();
						newRow["SPUGroupTRScenarioID"] = SPUGroupTRScenarioID;
						newRow["ClassifierSetID"] = ClassifierSetID;
						newRow["OptionID"] = OptionID;
						newRow["BeginSWAge"] = pair.Key.AgeClasses[0];
						newRow["EndSWAge"] = pair.Key.AgeClasses[1];
						newRow["BeginHWAge"] = pair.Key.AgeClasses[2];
						newRow["EndHWAge"] = pair.Key.AgeClasses[3];
						this.ProjectDataset[ZENREMEXProjectTables.tblSPUGroupTRScenarioLookup].Rows.Add(newRow);
					}
				}
			}
		}
	}
}
