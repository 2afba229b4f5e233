/*
 * Exception that records the kind, the name and the parent name of an object that could not be
 * created. It wraps the underlying exception and adds that exception's message to its own.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;


	using DevExpress.Xpo.DB;


	[Serializable]
	public class UnableToCreateDBObjectException : XpoException {
		string objectTypeName;
		string objectName;
		string parentObjectName;
		/// <summary>
		/// Restores the three names from the "ObjectTypeName", "ObjectName" and "ParentObjectName"
		/// keys.
		/// </summary>
		protected UnableToCreateDBObjectException(SerializationInfo info, StreamingContext context):base(info, context) {
			objectTypeName = info.GetString("ObjectTypeName");
			objectName = info.GetString("ObjectName");
			parentObjectName = info.GetString("ParentObjectName");
		}
		/// <summary>
		/// Formats the resource text with the kind, the name, the parent name and then
		/// innerException.Message, the short message without a stack trace. A null innerException
		/// throws NullReferenceException.
		/// </summary>
		public UnableToCreateDBObjectException(string objectTypeName, string objectName, string parentObjectName, Exception innerException) : base(Res.GetString("ConnectionProvider_UnableToCreateDBObject", objectTypeName,objectName,parentObjectName,innerException.Message), innerException) { 
			this.objectTypeName = objectTypeName;
			this.objectName = objectName;
			this.parentObjectName = parentObjectName;
		}
		public string ObjectTypeName { get { return objectTypeName;}} 
		public string ObjectName { get { return objectName;}} 
		public string ParentObjectName { get { return parentObjectName;}} 
	}
}
