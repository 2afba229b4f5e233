/*
 * Exception that keeps a type name, with its message built from the
 * ConnectionProvider_KeysAutogenerationNonSupportedTypeException resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class KeysAutogenerationNonSupportedTypeException : XpoException {
		/// <summary>
		/// Starts as empty rather than null, and both constructors overwrite it.
		/// </summary>
		string typeName = string.Empty;
		protected KeysAutogenerationNonSupportedTypeException(SerializationInfo info, StreamingContext context):base(info,context) {
			typeName=info.GetString("TypeName");
		}
		public KeysAutogenerationNonSupportedTypeException(string typeName) : base(Res.GetString("ConnectionProvider_KeysAutogenerationNonSupportedTypeException", typeName)) { 
			this.typeName=typeName;
		}
		public string TypeName { get{ return typeName; } }
	}
}
