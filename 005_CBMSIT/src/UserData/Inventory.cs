/*
 * Holds one inventory record: its classifier values, age or age class, area, delay, disturbance
 * history, land class and optional spatial reference. When the record uses an age class,
 * AgeClassInventory splits it into per-age records that copy all other fields.
 */
using System;
using System.Collections.Generic;

namespace CBMSIT.UserData {
    [Serializable]
	public class Inventory {
		private List<Inventory> ageClassInventory;

		public AgeClass ageClass;
		public bool UsingAgeClass;

		public int Age;
		public double Area;
		public int Delay;
        public string HistoricDisturbance;
        public string MostRecentDisturbance;

        /// <summary>
        /// Built on first read and cached, so later changes to this record are not reflected;
        /// records not using an age class return null. A class of Size 0 yields one record at age 0
        /// with the full area. Otherwise Size records at ages StartYear to StartYear + Size - 1
        /// share the area equally; for example, Area 90, StartYear 20, Size 3 gives ages 20, 21 and
        /// 22 with 30 each.
        /// </summary>
        public List<Inventory> AgeClassInventory {
            get {
                if (UsingAgeClass) {
                    if (ageClassInventory == null) {
                        ageClassInventory = new List<Inventory>();
						if (ageClass.Size == 0) {
							Inventory inventoryItem = new Inventory();
							inventoryItem.ageClass = this.ageClass;
							// Each generated record gets its own copy of the classifier values.
							foreach (var kvp in ClassifierValues) {
								inventoryItem.ClassifierValues.Add(kvp.Key, kvp.Value);
							}
							inventoryItem.UsingAgeClass = true;
							inventoryItem.Age = 0;
							inventoryItem.Area = this.Area;
							inventoryItem.Delay = this.Delay;
							inventoryItem.UNFCCCLandClass = this.UNFCCCLandClass;
                            inventoryItem.HistoricDisturbance = this.HistoricDisturbance;
                            inventoryItem.MostRecentDisturbance = this.MostRecentDisturbance;
                            ageClassInventory.Add(inventoryItem);
                        }
                        else {
							for (int i = 0; i < ageClass.Size; i++) {
								Inventory inventoryItem = new Inventory();
								inventoryItem.ageClass = this.ageClass;
								foreach (var kvp in ClassifierValues) {
									inventoryItem.ClassifierValues.Add(kvp.Key, kvp.Value);
								}
								inventoryItem.UsingAgeClass = true;
								inventoryItem.Age = ageClass.StartYear + i;
								inventoryItem.Area = this.Area / ageClass.Size;
								inventoryItem.Delay = this.Delay;
								inventoryItem.UNFCCCLandClass = this.UNFCCCLandClass;
                                inventoryItem.HistoricDisturbance = this.HistoricDisturbance;
                                inventoryItem.MostRecentDisturbance = this.MostRecentDisturbance;
                                ageClassInventory.Add(inventoryItem);
                            }
                        }
                    }
                    return ageClassInventory;
                }
                return null;
            }
        }

		public Dictionary<int, string> ClassifierValues = new Dictionary<int, string>(); // Key = ClassifierID, Value = ClassifierValueName

		//Optional spatial reference
		public int SpatialReference = -1;
		public int UNFCCCLandClass = -1;
	}
}
