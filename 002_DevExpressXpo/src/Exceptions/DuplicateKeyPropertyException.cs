/*
 * Exception that keeps a class name, with its message built from the MetaData_DuplicateKeyProperty
 * resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class DuplicateKeyPropertyException : XpoException {
		string className;
		/// <summary>
		/// Restores the class name from the "ClassName" key of the serialized data.
		/// </summary>
		protected DuplicateKeyPropertyException(SerializationInfo info, StreamingContext context):base(info,context) {
			className = info.GetString("ClassName");
		}
		public DuplicateKeyPropertyException(string className) : base(Res.GetString("MetaData_DuplicateKeyProperty",className)) { this.className = className;}
		public string ClassName{ get { return className; }}
	}
}
