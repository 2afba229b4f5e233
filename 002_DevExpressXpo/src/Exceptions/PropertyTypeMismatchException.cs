/*
 * Exception that records a property name and an association name, with its message built from the
 * MetaData_PropertyTypeMismatch resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.Metadata;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class PropertyTypeMismatchException : XpoException {
		string propertyName;
		string associationName;
		protected PropertyTypeMismatchException(SerializationInfo info, StreamingContext context):base(info,context) {
			propertyName = info.GetString("PropertyName");
			associationName = info.GetString("AssociationName");
		}
		/// <summary>
		/// Only the member's Name is kept, not the XPMemberInfo itself, so the exception holds
		/// strings alone. A null propertyInfo throws NullReferenceException before the base
		/// constructor runs.
		/// </summary>
		public PropertyTypeMismatchException (XPMemberInfo propertyInfo, string associationName) 
			: base(Res.GetString("MetaData_PropertyTypeMismatch", propertyInfo.Name,associationName)) {
			this.propertyName = propertyInfo.Name;
			this.associationName = associationName;
		}
		public string PropertyName{ get { return propertyName; }} 
		public string AssociationName{ get { return associationName; }} 
	}
}
