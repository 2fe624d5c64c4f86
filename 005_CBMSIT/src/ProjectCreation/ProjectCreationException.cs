/*
 * Exception whose text sits in a public field that hides the inherited Message property.
 */
using System;

namespace CBMSIT.ProjectCreation
{
	public class ProjectCreationException:Exception 
	{
		public string Message;

		public ProjectCreationException(string Message)
		{
			this.Message = Message;
		}
	}
}
