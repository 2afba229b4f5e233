/*
 * Exception that keeps the name of a type, with its message built from the
 * Session_CannotLoadInvalidType resource text and that name.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;

	using DevExpress.Xpo.DB;
	using DevExpress.Xpo;
	[Serializable]
	public class CannotLoadInvalidType : XpoException {
		/// <summary>
		/// Starts as empty rather than null, and both constructors then overwrite it.
		/// </summary>
		string typeName = string.Empty;
		protected CannotLoadInvalidType(SerializationInfo info, StreamingContext context):base(info,context) {
			typeName=info.GetString("TypeName");
		}
		public CannotLoadInvalidType(string typeName) : base(Res.GetString("Session_CannotLoadInvalidType",typeName)) { 
			this.typeName=typeName;
		}
		public string TypeName{ get{ return typeName; } }
	}
}
