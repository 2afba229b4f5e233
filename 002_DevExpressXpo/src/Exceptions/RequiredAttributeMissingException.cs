/*
 * Exception that records a property name and an attribute name, with its message built from the
 * MetaData_RequiredAttributeMissing resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class RequiredAttributeMissingException : XpoException {
		string propertyName;
		string attributeName;
		protected RequiredAttributeMissingException(SerializationInfo info, StreamingContext context):base(info,context) {
			propertyName=info.GetString("PropertyName");
			attributeName=info.GetString("AttributeName");
		}
		/// <summary>
		/// The resource text receives the property name first and the attribute name second, which
		/// matches the parameter order.
		/// </summary>
		public RequiredAttributeMissingException(string propertyName, string attributeName) : base(Res.GetString("MetaData_RequiredAttributeMissing", propertyName,attributeName)) { 
			this.propertyName =propertyName;
			this.attributeName = attributeName;
		}
		public string PropertyName{ get { return propertyName;}} 
		public string AttributeName{ get { return attributeName;}}
	}
}
