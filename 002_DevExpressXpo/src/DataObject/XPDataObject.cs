namespace DevExpress.Xpo.DataObject {
	/// <summary>
	/// Base of objects described by data-object metadata instead of their class.
	/// </summary>
	[NonPersistent]
	public abstract class XPDataObject : XPCustomObject {
		protected XPDataObject(Session session) : base(session) {}
	}
}
