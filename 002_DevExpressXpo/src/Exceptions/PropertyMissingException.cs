/*
 * Exception that records an object type and a property name, with its message built from the
 * MetaData_PropertyMissing resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class PropertyMissingException : XpoException {
		string objectType;
		string propertyName;
		protected PropertyMissingException(SerializationInfo info, StreamingContext context):base(info,context) {
			propertyName=info.GetString("PropertyName");
			// Reads the type name through GetValue typed as string, unlike the property name,
			// which is read with GetString.
			objectType=(string)info.GetValue("ObjectType", typeof(string));
		}
		/// <summary>
		/// The resource text receives the property name first and the object type second, which is
		/// the reverse of the parameter order.
		/// </summary>
		public PropertyMissingException(string objectType, string propertyName) : base(Res.GetString("MetaData_PropertyMissing", propertyName, objectType)){ 
			this.objectType = objectType;
			this.propertyName = propertyName;
		}
		public string ObjectType{ get { return objectType;}} 
		public string PropertyName{ get { return propertyName;}} 
	}
}
