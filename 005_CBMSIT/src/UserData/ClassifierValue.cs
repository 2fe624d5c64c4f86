using System;

namespace CBMSIT.UserData
{
	/// <summary>
	/// A single value of a classifier.
	/// </summary>
	[System.Serializable]
	public class ClassifierValue
	{
		private int id;
		private string name;
		private string description;

		/// <summary>
		/// Full Constructor version.
		/// </summary>
		/// <param name="ID">Identifier of the value.</param>
		/// <param name="Name">Name of the value.</param>
		/// <param name="Description">Description of the value.</param>
		public ClassifierValue(int ID, string Name, string Description)
		{
			id = ID;
			name = Name;
			description = Description;
		}

		/// <summary>
		/// Identifier of the value.
		/// </summary>
		public int ID
		{
			get
			{
				return id;
			}
			set
			{
				id = value;
			}
		}

		/// <summary>
		/// Name of the value.
		/// </summary>
		public string Name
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

		/// <summary>
		/// Description of the value.
		/// </summary>
		public string Description
		{
			get
			{
				return description;
			}
			set
			{
				description = value;
			}
		}

		public override string ToString()
		{
			return description;
		}
	}
}
