using System;
using System.Collections.Generic;

namespace CBMSIT.UserData
{
	/// <summary>
	/// The structure that holds a user disturbance event.
	/// </summary>
	[System.Serializable]
	public class DisturbanceEvent
    {
		/// <summary>
		/// True if disturbance events are aged.
		/// </summary>
        public bool UsingAgeClass;
		/// <summary>
		/// Target indicator.
		/// </summary>
        public TargetType target;
		/// <summary>
		/// Efficiency
		/// </summary>
        public Double Efficiency;
		/// <summary>
		/// Sort
		/// </summary>
        public SortType Sort;
		/// <summary>
		/// TargetSum 
		/// </summary>
        public Double TargetSum;
		/// <summary>
		/// Dictionary of classifier values keyed by classifier system ID.
		/// </summary>
        public Dictionary<int, String> ClassifierValues = new Dictionary<int, string>();
		/// <summary>
		/// Array of ages classes.
		/// </summary>
        public int[] AgeClasses = new int[4];
		/// <summary>
		/// Disturbance type string.
		/// </summary>
        public String DisturbanceType;
		/// <summary>
		/// Disturbance year.
		/// </summary>
        public int DisturbanceYear;
		/// <summary>
		/// An array of eligibility parameters.
		/// </summary>
        public double[] EligibilityParameters = new double[21];
		/// <summary>
		/// Canfire parameter which indicates the rate of spread for wildfires.
		/// </summary>
        public CanFireParameter CanFire;
		/// <summary>
		/// Set if spatial references apply to the disturbance event.
		/// </summary>
        public int SpatialReference = -1;
    }
}
