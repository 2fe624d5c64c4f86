/*
 * Writer built on a parent writer's shared state; writing the scenario only appends a status
 * message.
 */
using CBMSIT.Controllers;

namespace CBMSIT.ProjectCreation.Writers
{
	public class SPUGroupErScenarioWriter : AbstractWriter
	{
		public SPUGroupErScenarioWriter(AbstractWriter parent) : base(parent) { }

		public void WriteSPUGroupERScenario()
		{
			Status.AppendStatus(GeneratingEligibilityStatusString);
		}
	}
}
