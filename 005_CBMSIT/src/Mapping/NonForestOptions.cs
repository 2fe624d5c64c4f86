/*
 * Serializable settings for mapping inventory non-forest types to default non-forest types,
 * optionally through a user classifier.
 */
using System;
using System.Collections.Generic;

namespace CBMSIT.Mapping {
    [Serializable]
    public class NonForestOptions {
        public bool HasClassifier;
        public UserData.Classifier NonForestClassifier;

        /// <summary>
        /// Returns a new, empty instance on each read.
        /// </summary>
        public static NonForestOptions DefaultOptions {
            get { return new NonForestOptions(); }
        }

        // Inventory.NonForestType => Default ZENREMEX Non-Forest Type
        public Dictionary<string, string> NonForestTypeMapping = new Dictionary<string, string>();
    }
}
