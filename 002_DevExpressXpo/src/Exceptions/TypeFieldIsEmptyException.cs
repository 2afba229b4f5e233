/*
 * Exception that keeps a base type name, with its message built from the Session_TypeFieldIsEmpty
 * resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class TypeFieldIsEmptyException : XpoException {
		string baseType;
		protected TypeFieldIsEmptyException(SerializationInfo info, StreamingContext context):base(info,context) {
			baseType = info.GetString("BaseType");
		}
		/// <summary>
		/// The first format argument is the literal text "ObjectType", and the stored base type
		/// name comes second.
		/// </summary>
		public TypeFieldIsEmptyException(string baseType) : base(Res.GetString("Session_TypeFieldIsEmpty", "ObjectType", baseType)) {
			this.baseType = baseType;
		}
		public string BaseType{ get { return baseType;}} 
	}
}
