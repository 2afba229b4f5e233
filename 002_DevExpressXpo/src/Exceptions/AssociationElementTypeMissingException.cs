/*
 * Exception that carries a property name. Its message is built from the
 * MetaData_AssociationElementTypeMissing resource text, and the name stays available through
 * PropertyName.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class AssociationElementTypeMissingException : XpoException {
		string propertyName;
		/// <summary>
		/// Restores the name from the "PropertyName" key, so that key is part of the serialized
		/// form.
		/// </summary>
		protected AssociationElementTypeMissingException(SerializationInfo info, StreamingContext context):base(info,context) {
			propertyName = info.GetString("PropertyName");
		}
		public AssociationElementTypeMissingException(string propertyName) : base(Res.GetString("MetaData_AssociationElementTypeMissing", propertyName)) { 
			this.propertyName = propertyName;
		}
		public string PropertyName{ get { return propertyName;}} 
	}
}
