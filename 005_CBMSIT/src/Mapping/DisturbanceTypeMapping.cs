namespace CBMSIT.Mapping
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Maps ZENREMEX disturbance type names from the user data to those in the default db
    /// </summary>
    [Serializable]
    public class DisturbanceTypeMapping
    {
        public static DisturbanceTypeMapping DefaultOptions
        {
            get
            {
                return new DisturbanceTypeMapping(); 
            }
        }

        /// <summary>
        /// The dictionary of user data disturbance types to ZENREMEX defaults
        /// </summary>
        public Dictionary<string, string> Mapping = new Dictionary<string, string>();

        public DisturbanceTypeMapping() { }
    }
}
