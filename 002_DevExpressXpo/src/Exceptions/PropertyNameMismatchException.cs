/*
 * Exception that keeps a property name, with its message built from the
 * MetaData_PropertyNameMismatch resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class PropertyNameMismatchException : XpoException {
		string propertyName;
		protected PropertyNameMismatchException(SerializationInfo info, StreamingContext context):base(info,context) {
			// Restores the name from the "PropertyName" key of the serialized data.
			propertyName=info.GetString("PropertyName");
		}
		public PropertyNameMismatchException(string propertyName) : base(Res.GetString("MetaData_PropertyNameMismatch", propertyName)) { 
			this.propertyName =propertyName;
		}
		public string PropertyName{ get { return propertyName;}} 
	}
}
