using System;
using System.Collections.Generic;

namespace CBMSIT.Mapping {
    [Serializable]
    public class SpatialUnitOptions {
        public SpatialUnitClassifierMode ClassifierMode;
        public UserData.Classifier SPUClassifier;
        public UserData.Classifier EcoClassifier;
        public UserData.Classifier AdminClassifier;

        public static SpatialUnitOptions DefaultOptions {
            get { return new SpatialUnitOptions(); }
        }

        // This will be the name of a spatial unit that does not appear in the inventory
        public string SingleDefaultSpatialUnit = "";
        // These dictionaries contain mappings of
        // Inventory.SpatialUnitValue => SpatialUnitDataset.SpatialUnitName
        public Dictionary<string, string> SPUClassifierMapping = new Dictionary<string, string>();
        public Dictionary<string, string> EcoClassifierMapping = new Dictionary<string, string>();
        public Dictionary<string, string> AdminClassifierMapping = new Dictionary<string, string>();
    }
}
