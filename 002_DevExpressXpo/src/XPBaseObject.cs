using System;
using System.Collections;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo {
	/// <summary>
	/// Base of persistent classes that declare their own key. A new object (not one the session
	/// is loading) gets AfterConstruction from this constructor.
	/// </summary>
	[NonPersistent, MemberDesignTimeVisibility(false)]
	public abstract class XPBaseObject : IXPComplexObject {
		Session session;
		bool loading;
		Hashtable collections;
		protected XPBaseObject(Session session) {
			this.session = session;
			if(!session.IsObjectsLoading)
				AfterConstruction();
		}
		public Session Session { get { return session; } }
		public XPClassInfo ClassInfo { get { return session.Dictionary.GetClassInfo(GetType()); } }
		public event ObjectChangeEventHandler Changed;
		protected void OnChanged(ObjectChangeReason reason) {
			if(Changed != null) Changed(this, new ObjectChangeEventArgs(reason));
		}
		public virtual void Save() { session.Save(this); }
		public virtual void Delete() {
			session.Delete(this);
			OnChanged(ObjectChangeReason.Delete);
		}
		public virtual void Reload() {
			session.Reload(this);
			OnChanged(ObjectChangeReason.Reset);
		}
		/// <summary>
		/// The collection of the association property of that name, one per object and property.
		/// </summary>
		protected XPCollection GetCollection(string propertyName) {
			if(collections == null)
				collections = new Hashtable();
			XPCollection result = (XPCollection)collections[propertyName];
			if(result == null) {
				result = new XPCollection(session, this, ClassInfo.GetMember(propertyName));
				collections[propertyName] = result;
			}
			return result;
		}
		internal ICollection Collections { get { return collections == null ? (ICollection)new object[0] : collections.Values; } }
		public virtual void AfterConstruction() {}
		protected virtual void BeforeSave() {}
		protected virtual void AfterLoad() {}
		void IXPComplexObject.BeforeSave() { BeforeSave(); }
		void IXPComplexObject.AfterLoad() { AfterLoad(); }
		bool IXPComplexObject.Loading { get { return loading; } }
		void IXPComplexObject.BeginLoad() { loading = true; }
		void IXPComplexObject.EndLoad() { loading = false; }
		/// <summary>
		/// A persistent object's key, as a parameter stands for the object.
		/// </summary>
		public static object GetKeyValue(IXPSimpleObject theObject) {
			return ObjectCache.GetId(theObject);
		}
	}
}
