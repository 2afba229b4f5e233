/*
 * Exception that keeps the Type object whose interface is reported, with its message built from
 * the MetaData_RequiredInterfaceMissing resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class RequiredInterfaceMissingException : XpoException {
		Type objectType;
		protected RequiredInterfaceMissingException(SerializationInfo info, StreamingContext context):base(info,context) {
			objectType=(Type)info.GetValue("ObjectType", typeof(Type));
		}
		/// <summary>
		/// The message uses objectType.ToString(), so a null type throws NullReferenceException
		/// before the base constructor runs.
		/// </summary>
		public RequiredInterfaceMissingException(Type objectType) : base(Res.GetString("MetaData_RequiredInterfaceMissing", objectType.ToString())) { 
			this.objectType= objectType;
		}
		public Type ObjectType{ get { return objectType;}} 
	}
}
