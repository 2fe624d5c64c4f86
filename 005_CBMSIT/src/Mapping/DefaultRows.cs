using System.Collections.Generic;
using System.Data;
using CBMSIT.Controllers;

namespace CBMSIT.Mapping
{
	/// <summary>
	/// Summary description for DefaultRows.
	/// </summary>
	public class DefaultRows
	{
		/// <summary>
		/// Collection of the default disturbance type rows mapped by name.
		/// </summary>

		public Dictionary<string, DataRow> DefaultDisturbanceTypeRowsByName = new Dictionary<string, DataRow>();
		/// <summary>
		/// Collection of the default species type rows mapped by name.
		/// </summary>
		public SortedDictionary<string, DataRow> DefaultSpeciesTypeRowsByName = new SortedDictionary<string, DataRow>();
		/// <summary>
		/// Collection of the default non forest type rows mapped by name.
		/// </summary>
		public SortedDictionary<string, DataRow> DefaultNonForestTypeRowsByName = new SortedDictionary<string, DataRow>();
		/// <summary>
		/// Collection of the default spatial unit to name.
		/// </summary>
		public SortedDictionary<string, DataRow> DefaultSPUsByName = new SortedDictionary<string, DataRow>();
		/// <summary>
		/// Collection of the default admin boundaries rows mapped by name.
		/// </summary>
		public SortedDictionary<string, DataRow> DefaultAdminBoundaryRowsByName = new SortedDictionary<string, DataRow>();
		/// <summary>
		/// Collection of the default eco boundaries rows mapped by name.
		/// </summary>
		public SortedDictionary<string, DataRow> DefaultEcoBoundaryRowsByName = new SortedDictionary<string, DataRow>();
		/// <summary>
		/// Collection of the default eco boundaries rows mapped by default eco boundary id.
		/// </summary>
		public SortedDictionary<int, DataRow> DefaultEcoBoundaryRowsByDefaultEcoBoundaryID = new SortedDictionary<int, DataRow>();
		/// <summary>
		/// Default constructor
		/// </summary>
		public DefaultRows()
		{
		}
	}
}
