/*
 * Looks up the library's messages by key in a table that the static constructor fills once.
 * GetString formats a message with the arguments in the current culture. An unknown key comes back
 * as the key itself.
 */
using System.Collections;
using System.Globalization;

namespace DevExpress.Xpo.DB {
	/// <summary>
	/// The library's messages by key; the arguments fill the numbered places.
	/// </summary>
	public sealed class Res {
		static readonly Hashtable messages = new Hashtable();
		static Res() {
			// Placeholders index the arguments by position, so a caller must pass at least one
			// more argument than the highest number used. For example, UnableToCreateDBObject
			// needs four, and too few makes string.Format throw FormatException.
			messages["ConnectionProvider_KeysAutogenerationNonSupportedTypeException"] = "The key of {0} cannot be generated: only Int32 and Guid keys are.";
			messages["ConnectionProvider_SchemaCorrectionNeeded"] = "The database schema does not match the classes and may not be changed. Needed: {0}";
			messages["ConnectionProvider_SqlExecutionError"] = "Executing the SQL statement '{0}' failed: {1}";
			messages["ConnectionProvider_TypeMappingMissing"] = "No column type is mapped to the type {0}.";
			messages["ConnectionProvider_UnableToCreateDBObject"] = "Unable to create {0} '{1}' (parent '{2}'): {3}";
			messages["ConnectionProvider_UnableToFillRefType"] = "Unable to fill the reference {1} of {0}: {2}";
			messages["Generator_OneOfBinaryOperatorsOperandsIsNull"] = "An operand of a binary operator is null.";
			messages["Generator_UnknownCriteriaOperator"] = "Unknown criteria operator: {0}.";
			messages["MetaData_AssociationElementTypeMissing"] = "The association collection {0} does not name its element type.";
			messages["MetaData_CannotResolveClassInfo"] = "No class info for the type {1} of the assembly {0}.";
			messages["MetaData_DuplicateKeyProperty"] = "The class {0} has more than one key.";
			messages["MetaData_IncorrectPath"] = "The property path '{1}' of {0} is not valid.";
			messages["MetaData_KeyPropertyAbsent"] = "The class {0} has no {1} property.";
			messages["MetaData_NonPersistentReferenceFound"] = "A persistent member refers to the non-persistent class {0}.";
			messages["MetaData_PropertyMissing"] = "There is no property {0} in {1}.";
			messages["MetaData_PropertyNameMismatch"] = "The property {0} does not match its association.";
			messages["MetaData_PropertyTypeMismatch"] = "The type of the property {0} does not match the association {1}.";
			messages["MetaData_RequiredAttributeMissing"] = "The property {0} needs the attribute {1}.";
			messages["MetaData_RequiredInterfaceMissing"] = "The type {0} does not implement IXPSimpleObject.";
			messages["MetaData_SessionCtorAbsent"] = "The class {0} has no constructor taking a Session.";
			messages["Session_CannotLoadInvalidType"] = "Cannot load objects of the type {0}.";
			messages["Session_Locking"] = "{0} locking: the row was changed or deleted by someone else ({1}).";
			messages["Session_TypeFieldIsEmpty"] = "The {0} column of a row of {1} is empty.";
			messages["Session_TypeNotFound"] = "The stored type {0} is not found.";
		}
		/// <summary>
		/// Private, so the class is used only through the static GetString.
		/// </summary>
		Res() {}
		public static string GetString(string key, params object[] args) {
			string message = (string)messages[key];
			// A missing key returns the key text itself instead of throwing, so the caller still
			// gets a message to show.
			if(message == null)
				return key;
			// With no arguments the text comes back unformatted, braces and all. For example,
			// GetString("Generator_UnknownCriteriaOperator", "X") gives "Unknown criteria
			// operator: X.".
			return args.Length == 0 ? message : string.Format(CultureInfo.CurrentCulture, message, args);
		}
	}
}
