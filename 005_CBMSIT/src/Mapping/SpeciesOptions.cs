/*
 * Serializable set of species options whose defaults are false, a null classifier and an empty
 * string-to-string map.
 */
using System;
using System.Collections.Generic;
using CBMSIT.UserData;

namespace CBMSIT.Mapping
{
    /// <summary>
    /// Holds user options for species processing.
    /// </summary>
    [Serializable]
    public class SpeciesOptions
    {
		public bool SpeciesANDNonForestClassifier = false;
        public Classifier SpeciesClassifier = null;
		public Dictionary<string, string> SpeciesTypeMappings = new Dictionary<string, string>();

        /// <summary>
        /// Builds a fresh instance on every read, so changing one copy never alters another.
        /// </summary>
        public static SpeciesOptions DefaultOptions
        {
            get
            {
                return new SpeciesOptions();
            }
        }
    }
}
