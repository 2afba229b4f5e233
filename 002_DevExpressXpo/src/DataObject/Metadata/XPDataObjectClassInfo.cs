using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.DataObject.Metadata {
	/// <summary>
	/// Class metadata of data objects; SchemaConverter names it in the schema it writes.
	/// </summary>
	public abstract class XPDataObjectClassInfo : XPClassInfo {
		protected XPDataObjectClassInfo(XPDictionary dictionary) : base(dictionary) {}
	}
	/// <summary>
	/// Member metadata of data objects; SchemaConverter names it in the schema it writes.
	/// </summary>
	public abstract class XPDataObjectMemberInfo : XPMemberInfo {
		protected XPDataObjectMemberInfo(XPClassInfo owner, bool isReadOnly) : base(owner, isReadOnly) {}
	}
}
