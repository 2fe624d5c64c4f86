using System;
using System.Collections.Generic;
using CBMSIT.Controllers;

namespace CBMSIT.DBImport
{
	/// <summary>
	/// Single shared collection of the errors found during a database import.
	/// </summary>
	public class DBImportErrors
	{
		/// <summary>
		/// Add an error to the log
		/// </summary>
		/// <param name="Error">This is the error message that you want to add to the errors collection.</param>
		public void InsertError(string Error)
		{
			errors.Add(Error);
		}
		/// <summary>
		/// Clear all errors
		/// </summary>
		public void ClearErrors()
		{
			errors.Clear();
		}

		/// <summary>
		/// The collected error messages.
		/// </summary>

		public List<string> Errors
		{
			get
			{
				return errors;
			}
		}

		private static readonly object padlock = new object();
		private static DBImportErrors Importerrors = null;

		/// <summary>
		/// The shared instance, created on first use.
		/// </summary>

		public static DBImportErrors Instance
		{
			get
			{
				lock (padlock)
				{
					if (Importerrors == null)
					{
						Importerrors = new DBImportErrors();
					}
					return Importerrors;
				}
			}
		}

		private List<string> errors = new List<string>();

	}


	/// <summary>
	/// Exception raised when a database import fails.
	/// </summary>
	public class DBImportException : Exception
	{
		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="Message"></param>

		public DBImportException(string Message) : base(Message)
		{

		}
	}

}
