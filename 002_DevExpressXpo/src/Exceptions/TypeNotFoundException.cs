/*
 * Exception that keeps an integer type id, with its message built from the Session_TypeNotFound
 * resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;

	using DevExpress.Xpo.DB;


	[Serializable]
	public class TypeNotFoundException : XpoException {
		int typeId;
		protected TypeNotFoundException(SerializationInfo info, StreamingContext context):base(info,context) {
			// The id is read back as a 32-bit integer with GetInt32.
			typeId = info.GetInt32("TypeId");
		}
		public TypeNotFoundException(int typeId) : base(Res.GetString("Session_TypeNotFound", typeId)) {
			this.typeId = typeId;
		}
		public int TypeId{ get { return typeId;}} 
	}
}
