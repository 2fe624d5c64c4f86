/*
 * Entry point the host calls through IDBCreate: Run shows the import form modally and returns
 * whether the user closed it with OK.
 */
using System;
using System.Windows.Forms;
using System.Xml.Serialization;

using Interfaces;
using CBMSIT;
using CBMSIT.Views;
using CBMSIT.Controllers;
using CBMSIT.ProjectCreation;
using CBMSIT.ProjectCreation.Writers;

namespace CBMSIT{
	// Summary: CBMSIT - ZENREMEX Standard Import Tool.

	[DBC("ZENREMEX Standard Import Tool", "2.00", @"CBMSIT.Views.CBMGIT.ico")]
	public class MDIInterface:IDBCreate{
		internal frmCBMSIT newForm;
		/// <summary>
		/// An empty Parameters array means normal mode. A single element must be "AddDataMode" or
		/// an ArgumentException is thrown. Two or more elements are not checked and leave normal
		/// mode.
		/// </summary>
		public bool Run(string DBPath, string AIDBPath, ref ILog log,params string[] Parameters){
			bool AddDataMode=false;
			if (Parameters.Length == 1){
				if (Parameters[0] == "AddDataMode"){
					AddDataMode = true;
				}else{
					throw new ArgumentException("Expected \"AddDataMode\" as first parmameter argument.");
				}
			}
			newForm = new frmCBMSIT(DBPath, AIDBPath, AddDataMode);
			DialogResult dr = newForm.ShowDialog();
			if (dr == DialogResult.OK)
			{                
				return true;
			}
			else{
				return false;
			}
		}

	}
}
