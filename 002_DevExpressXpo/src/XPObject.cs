using System;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo {
	/// <summary>
	/// Base of persistent classes with their own key whose Delete only marks the object deleted
	/// (GCRecord); PurgeDeletedObjects removes such rows.
	/// </summary>
	[NonPersistent, MemberDesignTimeVisibility(false)]
	public abstract class XPCustomObject : XPBaseObject, IXPObject {
		XPDeletedObject gcRecord;
		protected XPCustomObject(Session session) : base(session) {}
		[MemberDesignTimeVisibility(false)]
		public XPDeletedObject GCRecord { get { return gcRecord; } set { gcRecord = value; } }
		public bool IsDeleted { get { return gcRecord != null; } }
	}
	/// <summary>
	/// XPCustomObject with an auto-generated integer key, Oid.
	/// </summary>
	[NonPersistent, MemberDesignTimeVisibility(false)]
	public abstract class XPObject : XPCustomObject {
		int oid;
		protected XPObject(Session session) : base(session) {}
		[Key(true)]
		public int Oid { get { return oid; } set { oid = value; } }
	}
	/// <summary>
	/// The record that an object marked deleted refers to through GCRecord.
	/// </summary>
	[OptimisticLocking(false)]
	public sealed class XPDeletedObject : XPBaseObject {
		[Key(true)]
		public int OID;
		public XPDeletedObject(Session session) : base(session) {}
	}
}
