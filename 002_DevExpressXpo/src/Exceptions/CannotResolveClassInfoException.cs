/*
 * Exception that records the assembly name and the type name given to it, and builds its message
 * from the MetaData_CannotResolveClassInfo resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class CannotResolveClassInfoException : XpoException {
		private string typeName;
		private string assemblyName;
		protected CannotResolveClassInfoException(SerializationInfo info, StreamingContext context):base(info,context) {
			typeName = info.GetString("TypeName");
			assemblyName = info.GetString("AssemblyName");
		}
		/// <summary>
		/// The resource text receives the assembly name first and the type name second, which
		/// matches the order of the parameters.
		/// </summary>
		public CannotResolveClassInfoException(string assemblyName, string typeName):base(Res.GetString("MetaData_CannotResolveClassInfo",assemblyName,typeName)) { 
			this.typeName = typeName;
			this.assemblyName = assemblyName;
		}
		public string TypeName{ get { return typeName; }} 
		/// <summary>
		/// This property has no access modifier, so it is private and readable only inside this
		/// class.
		/// </summary>
		string AssemblyName{ get { return assemblyName; }} 
	}
}
