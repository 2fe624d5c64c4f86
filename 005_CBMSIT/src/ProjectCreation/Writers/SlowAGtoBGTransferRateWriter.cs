using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
	/// <summary>
	/// This is obsolete; no SlowAGtoBGTransferRate data is written.
	/// </summary>
	class SlowAGtoBGTransferRateWriter : AbstractWriter
	{
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="parent"></param>
		public SlowAGtoBGTransferRateWriter(AbstractWriter parent) : base(parent)
		{
		}

		/// <summary>
		/// Build the SlowAGtoBGTransferRate Table
		/// </summary>
		public void WriteSlowAGtoBGTransferRate()
		{
			Status.AppendStatus(GeneratingSlowAGToBGStatusString);
		}
	}
}
