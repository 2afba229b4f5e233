/*
 * Exception that records an object type and a property path. It either formats its message from
 * the MetaData_IncorrectPath resource text or accepts message text supplied by the caller.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;


	using DevExpress.Xpo.DB;


	[Serializable]
	public class InvalidPropertyPathException : XpoException {
		string propertyPath;
		string objectType;
		protected InvalidPropertyPathException(SerializationInfo info, StreamingContext context):base(info,context) {
			propertyPath = info.GetString("PropertyPath");
			// Reads the type name through GetValue typed as string, while the path is read with
			// GetString.
			objectType = (string)info.GetValue("ObjectType", typeof(string));
		}
		/// <summary>
		/// Formats the resource text with the object type first and the path second. It then hands
		/// that text to the three-argument constructor, so the fields are set in only one place.
		/// </summary>
		public InvalidPropertyPathException(string objectType, string propertyPath) : this(Res.GetString("MetaData_IncorrectPath",new object[] {objectType,propertyPath}), objectType, propertyPath) { }
		/// <summary>
		/// Lets a caller supply its own message while still keeping the type and the path.
		/// </summary>
		public InvalidPropertyPathException(string messageText, string objectType, string propertyPath) : base(messageText) { 
			this.objectType = objectType;
			this.propertyPath = propertyPath;
		}
		public string PropertyPath{ get { return propertyPath;}} 
		public string ObjectType{ get { return objectType;}} 
	}
}
