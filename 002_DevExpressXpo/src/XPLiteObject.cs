/*
 * Abstract base for lightweight persistent objects, with optimistic locking turned off; the
 * parameterless constructor binds the object to Session.DefaultSession.
 */
using System.ComponentModel.Design.Serialization;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Xpo.DB.Helpers;

namespace DevExpress.Xpo {
	using DevExpress.Xpo.DB;

	[OptimisticLocking(false), MemberDesignTimeVisibility(false), NonPersistent]
	public abstract class XPLiteObject : XPBaseObject {
		protected XPLiteObject() : this(Session.DefaultSession) {}
		protected XPLiteObject(Session session) : base(session) {}
	}
}
