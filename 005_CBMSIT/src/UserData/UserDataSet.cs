using System;
using System.Collections.Generic;

namespace CBMSIT.UserData
{
    /// <summary>
    /// The user's data for an import: the lists that the parsers and the DB importer fill
    /// and that the project writers read.
    /// </summary>
    [Serializable]
    public class UserDataSet
    {
        public List<Classifier> Classifiers = new List<Classifier>();
        public List<AgeClass> AgeClasses = new List<AgeClass>();
        public List<DisturbanceType> DisturbanceTypes = new List<DisturbanceType>();
        public List<DisturbanceEvent> DisturbanceEvents = new List<DisturbanceEvent>();
        public List<TransitionRule> TransitionRules = new List<TransitionRule>();
        public List<Inventory> Inventories;
        public List<InitializedInventory> InitializedInventory;
        public List<Yield> Yields = new List<Yield>();

        /// <summary>
        /// The classifier values of every inventory record, from the inventory or,
        /// when there is none, from the initialized inventory.
        /// </summary>
        public IEnumerable<Dictionary<int, string>> GetInventoryClassifierSets()
        {
            if (Inventories != null)
            {
                foreach (Inventory i in Inventories)
                {
                    yield return i.ClassifierValues;
                }
            }
            else if (InitializedInventory != null)
            {
                foreach (InitializedInventory i in InitializedInventory)
                {
                    yield return i.ClassifierValues;
                }
            }
        }
    }
}
