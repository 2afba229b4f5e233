/*
 * Exception that records an object name and a member name, and wraps the exception that was raised
 * while filling a reference.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class UnableToFillRefTypeException : XpoException {
		string objectName;
		string memberName;
		protected UnableToFillRefTypeException(SerializationInfo info, StreamingContext context):base(info,context) {
			// Restores both names from the "ObjectName" and "MemberName" keys.
			objectName = info.GetString("ObjectName");
			memberName = info.GetString("MemberName");
		}
		public string ObjectName{ get { return objectName; } }
		public string MemberName{ get { return memberName; } }
		/// <summary>
		/// The message ends with innerException.Message, so a null innerException throws
		/// NullReferenceException before the fields are set.
		/// </summary>
		public UnableToFillRefTypeException(string objectName, string memberName, Exception innerException):base(Res.GetString("ConnectionProvider_UnableToFillRefType", objectName, memberName, innerException.Message), innerException) {
			this.objectName = objectName;
			this.memberName = memberName;
		}
	}
}
