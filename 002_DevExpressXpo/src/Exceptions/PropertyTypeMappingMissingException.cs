/*
 * Exception that keeps the Type object itself rather than its name, with its message built from
 * the ConnectionProvider_TypeMappingMissing resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;

	using DevExpress.Xpo.DB;


	[Serializable]
	public class PropertyTypeMappingMissingException : XpoException {
		System.Type propertyType;
		protected PropertyTypeMappingMissingException(SerializationInfo info, StreamingContext context):base(info,context) {
			// The Type is read back as an object through GetValue.
			propertyType=(Type)info.GetValue("PropertyType", typeof(Type));
		}
		/// <summary>
		/// A null objtype throws NullReferenceException while the base arguments are evaluated,
		/// before any field is set.
		/// </summary>
		public PropertyTypeMappingMissingException(System.Type objtype) : base(Res.GetString("ConnectionProvider_TypeMappingMissing", objtype.ToString())) { 
			propertyType = objtype;
		}
		public System.Type PropertyType{ get { return propertyType;}} 
	}
}
