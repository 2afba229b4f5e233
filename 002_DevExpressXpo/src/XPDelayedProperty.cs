using System;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo {
	/// <summary>
	/// Holder of a Delayed member's value. For an object the session loaded, the value is read
	/// from the database on first access; a value set is kept and saved.
	/// </summary>
	public sealed class XPDelayedProperty {
		object value;
		bool isLoaded;
		IXPSimpleObject owner;
		XPMemberInfo member;
		public XPDelayedProperty() {}
		internal void Init(IXPSimpleObject owner, XPMemberInfo member) {
			this.owner = owner;
			this.member = member;
			this.value = null;
			this.isLoaded = false;
		}
		public bool IsLoaded { get { return isLoaded; } }
		public object Value {
			get {
				if(!isLoaded && owner != null)
					value = owner.Session.LoadDelayedValue(owner, member);
				isLoaded = true;
				return value;
			}
			set {
				this.value = value;
				isLoaded = true;
			}
		}
	}
}
