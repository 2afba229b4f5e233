/*
 * Exception that keeps an object type name, with its message built from the
 * MetaData_NonPersistentReferenceFound resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class NonPersistentReferenceFoundException : XpoException {
		string objectType;
		protected NonPersistentReferenceFoundException(SerializationInfo info, StreamingContext context):base(info,context) {
			// Restores the type name from the "ObjectType" key of the serialized data.
			objectType=info.GetString("ObjectType");
		}
		public NonPersistentReferenceFoundException(string  objectType) : base(Res.GetString("MetaData_NonPersistentReferenceFound", objectType)) { this.objectType = objectType; }
		public string ObjectType { get { return objectType; } }
	}
}
