/*
 * Holds localized message texts for problems found in imported data: undefined classifier values,
 * age classes or disturbance types in aggregates, disturbance events, inventory, transition rules
 * and yields, plus wrong column counts. Each text is read from the resources through
 * Global.StringUtilities.GetStringResource into a public static field when the class's static
 * fields are initialized, so each lookup happens once per run.
 */
namespace CBMSIT.DBImport
{
	/// <summary>
	/// Class that contains all the error strings localized for this 
	/// project.
	/// </summary>
	public class DBImportErrorStrings
	{
		/// <summary>
		/// Does nothing; the messages are static, so callers read them through the class name and
		/// never need an instance.
		/// </summary>
		public DBImportErrorStrings()
		{

		}

		/// <summary>
		/// The resource key passed in decides the text, and keys do not always match the field
		/// names, so change the key, not the field name, to load a different message.
		/// </summary>
		public static string UndefinedClassifierValueFromAggregate = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedClassifierValueInAggregate");
		public static string UndefinedClassifierValueFromDisturbanceEvents = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedClassifierValueInDistEvent");
		public static string UndefinedAgeClassID = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedAgeClassInDistEvent");
		public static string InvalidTargetTypeFromDistEvent = Global.StringUtilities.GetStringResource("CBMSIT_InvalidTargetTypeInDisturbanceEvent");
		public static string UndefinedDisturbanceTypeInDistEvent = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedDistTypeInDistEvents");
		public static string UndefinedClassifierValueInInventory = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedClassifierValueInInventory");
		public static string UndefinedAgeClassInInventory = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedAgeClassInInventory");
		public static string UndefinedDistTypeInInventory = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedDisturbanceTypeInInventory");
		public static string UndefinedClassifierValueInTransitionRules = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedClassiferValueInTransitionRules");
		public static string UndefinedAgeClassInTransitionRules = Global.StringUtilities.GetStringResource("CBMSIT_UndefineAgeClassInTransitionRule");
		public static string UndefinedDisturbanceTypeInTransitionRules = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedDistTypeInTransitionRule");
		public static string UndefinedClassifierValueInYield = Global.StringUtilities.GetStringResource("CBMSIT_UndefinedClassiferValueInYield");
		public static string TableColumnCountError = Global.StringUtilities.GetStringResource("CBMSIT_NumberOfColumnsIncorrect");
	}
}
