using System;

namespace CBMSIT.UserData
{
	/// <summary>
	/// This indicates whether or not there are any eligibility parameters set or not.
	/// </summary>
	[System.Serializable]
    public class Eligibility
    {
		/// <summary>
		/// Eligibility constructor (does nothing yet).
		/// </summary>
        public Eligibility()
        {
        }
    }
}
