/*
 * Keeps a link row's values by member name in a hashtable, which IntermediateMemberInfo reads and
 * writes. Save, Delete and Reload are passed on to the owning session.
 */
using System;
using System.Collections;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo {
	/// <summary>
	/// One link row of a many-to-many association. Its collections create, save and delete it.
	/// </summary>
	public sealed class IntermediateObject : IXPSimpleObject {
		Session session;
		XPClassInfo classInfo;
		/// <summary>
		/// A name that was never set reads as null, because Hashtable returns null for a missing
		/// key.
		/// </summary>
		Hashtable values = new Hashtable();
		internal IntermediateObject(Session session, XPClassInfo classInfo) {
			this.session = session;
			this.classInfo = classInfo;
		}
		internal object this[string memberName] {
			get { return values[memberName]; }
			set { values[memberName] = value; }
		}
		public event ObjectChangeEventHandler Changed;
		public void Save() { session.Save(this); }
		public void Delete() {
			session.Delete(this);
			// Changed fires only after the session's Delete returns, so no event is raised when
			// Delete throws.
			if(Changed != null) Changed(this, new ObjectChangeEventArgs(ObjectChangeReason.Delete));
		}
		public void Reload() { session.Reload(this); }
		public Session Session { get { return session; } }
		public XPClassInfo ClassInfo { get { return classInfo; } }
	}
}
