/*
 * Plain data record for one entry of an initialized inventory: classifier values keyed by int,
 * age, area, creation disturbance, a list of flags, a spatial reference, YearsSinceLUC, float
 * fields named as soil, snag and softwood and hardwood biomass carbon pools, and management and
 * maturity type IDs.
 */
using System.Collections.Generic;

namespace CBMSIT.UserData
{
    /// <summary>
    /// Represents a single entry in the inventory file.
    /// </summary>
    public class InitializedInventory
    {
        public Dictionary<int, string> ClassifierValues = new Dictionary<int, string>();
        public int Age;
        public float Area;
        public string CreationDisturbance;
        public List<int> KyotoFlags = new List<int>();
        /// <summary>
        /// Defaults to -1 until a reader assigns a value.
        /// </summary>
        public int SpatialReference = -1;

        public int YearsSinceLUC;

        public float VFSoilPoolC_AG;
        public float VFSoilPoolC_BG;
        public float FSoilPoolC_AG;
        public float FSoilPoolC_BG;
        public float MSoilPoolC;
        public float SSoilPoolC_AG;
        public float SSoilPoolC_BG;
        public float StemSnagPoolC_SW;
        public float BranchSnagPoolC_SW;
        public float StemSnagPoolC_HW;
        public float BranchSnagPoolC_HW;
        public float BlackCPool;
        public float PSoilPoolC;
        public int ManagementTypeID;
        public int MaturityTypeID;
        /// <summary>
        /// Starts at 0, as the other numeric fields do by C# default.
        /// </summary>
        public int YearsInState = 0;

        public float SWMerchantableBiomassCarbon;
        public float SWFoliageBiomassCarbon;
        public float SWSubMerchantableBiomassCarbon;
        public float SWOtherBiomassCarbon;
        public float SWCoarseRootBiomassCarbon;
        public float SWFineRootBiomassCarbon;

        public float HWMerchantableBiomassCarbon;
        public float HWFoliageBiomassCarbon;
        public float HWSubMerchantableBiomassCarbon;
        public float HWOtherBiomassCarbon;
        public float HWCoarseRootBiomassCarbon;
        public float HWFineRootBiomassCarbon;
    }
}
