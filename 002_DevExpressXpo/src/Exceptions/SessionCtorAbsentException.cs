/*
 * Exception that keeps a class's full name, with its message built from the
 * MetaData_SessionCtorAbsent resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.Metadata;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class SessionCtorAbsentException : XpoException {
		string objectType;
		protected SessionCtorAbsentException(SerializationInfo info, StreamingContext context):base(info,context) {
			objectType=info.GetString("ObjectType");
		}
		/// <summary>
		/// Only classInfo.FullName is kept, as a string, so the exception holds no reference to the
		/// XPClassInfo.
		/// </summary>
		public SessionCtorAbsentException(XPClassInfo classInfo) : base(Res.GetString("MetaData_SessionCtorAbsent", classInfo.FullName)){objectType=classInfo.FullName;}
		public string ObjectType { get { return objectType; } }
	}
}
