using System;
using System.Collections.Generic;
using System.Text;

namespace CBMSIT.UserData
{	
	/// <summary>
	/// Transition Rule definition.
	/// </summary>
	[System.Serializable]
	public class TransitionRule
	{
		/// <summary>
		/// True if the Transition rule uses age ranges.
		/// </summary>
		public bool				UsingAgeClass;
		/// <summary>
		/// Collection of key value pairs that store classifiers submitted for source transitions
		/// </summary>
		public Dictionary<int,String> SourceClassifierValues = new Dictionary<int,string>();
		/// <summary>
		/// Collection of key value pairs that store classifiers that represent the target of a transition.
		/// </summary>
		public Dictionary<int,String> TargetClassifierValues = new Dictionary<int,string>();
		/// <summary>
		/// Collection of age class tuples.
		/// </summary>
		public int[]			AgeClasses = new int[4];
		/// <summary>
		/// Disturbance Types
		/// </summary>
		public String			DisturbanceType;
		/// <summary>
		/// Regeneration delay.
		/// </summary>
		public Double			RegenDelay;
		/// <summary>
		/// Age when the feature starts.
		/// </summary>
		public Double			ResetAge;
		/// <summary>
		/// Percentage
		/// </summary>
		public Double			Percent;
		/// <summary>
		/// id of source to source raster
		/// </summary>
		public int				SpatialReference = -1;

		public class EqualityComparer : IEqualityComparer<TransitionRule>
		{
			public bool Equals(TransitionRule lh, TransitionRule rh)
			{
				if (lh.SpatialReference != -1 && rh.SpatialReference != -1)//source to source option
				{
					bool refEquals = lh.SpatialReference.Equals(rh.SpatialReference);
					bool distTypeEquals = lh.DisturbanceType == rh.DisturbanceType;
					if (refEquals)
					{
						return distTypeEquals;
					}
					return false;
				}
				if (lh.ToString() == rh.ToString())
				{
					return true;
				}
				return false;
			}
			public int GetHashCode(TransitionRule x)
			{
				if (x.SpatialReference != -1) //source to source option
				{
					return (x.DisturbanceType + x.SpatialReference).GetHashCode();
				}
				return x.ToString().GetHashCode();
			}
		}

		public override string ToString()
		{
			StringBuilder sb = new StringBuilder();
			foreach (KeyValuePair<int, string> value in SourceClassifierValues)
			{
				sb.Append(value.Value + " ");
			}
			foreach (int age in AgeClasses)
			{
				sb.Append(age + " ");
			}
			sb.Append(this.DisturbanceType);
			return sb.ToString();
		}
	}
}
