using System;

namespace CBMSIT.UserData
{
	/// <summary>
	/// Definition of an age class object.
	/// </summary>
	[System.Serializable]
	public class AgeClass
	{
		private string name;
		private int size;
		private int startyear;

		/// <summary>
		/// Default constructor.
		/// </summary>
		/// <param name="Name">Name of the age class.</param>
		/// <param name="Size">Size of the age class.</param>
		/// <param name="StartYear">Start year of the age class.</param>
		public AgeClass(string Name, int Size, int StartYear)
		{
			name = Name;
			size = Size;
			startyear = StartYear;
		}
		/// <summary>
		/// The size of some feature in years.
		/// </summary>
		public int Size
		{
			get
			{
				return size;
			}
			set
			{
				size = value;
			}
		}
		/// <summary>
		/// The year an feature was created.
		/// </summary>
		public int StartYear
		{
			get
			{
				return startyear;
			}
			set
			{
				startyear = value;
			}
		}
		/// <summary>
		/// The year the feature ended.
		/// </summary>
		public int EndYear
		{
			get
			{
				int temp = startyear + size - 1;
				if( temp >= 0 )
					return temp; 
				
				return 0;
			}
		}
		/// <summary>
		/// Display name
		/// </summary>
		public String Name
		{ 
			get
			{
				return name;
			}
			set
			{
				name = value;
			}
		}

		public override string ToString()
		{
			return this.name;
		}
	}
}
