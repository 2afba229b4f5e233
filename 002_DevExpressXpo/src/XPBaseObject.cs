/*
 * Gives each persistent object a reference to its session, and forwards Save, Delete and Reload to
 * that session. Delete and Reload then raise Changed with the matching reason. Association
 * collections are created on demand, one per property name, and kept for the object's lifetime;
 * the internal Collections view lets other code walk all of them. The explicit IXPComplexObject
 * members set and clear the loading flag and pass BeforeSave and AfterLoad on to overridable
 * hooks. The ICustomTypeDescriptor members hand off to TypeDescriptor, except GetProperties, which
 * adds the persistent members.
 */
using System;
using System.Collections;
using System.ComponentModel;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo {
	/// <summary>
	/// Base of persistent classes that declare their own key. A new object (not one the session
	/// is loading) gets AfterConstruction from this constructor.
	/// </summary>
	[NonPersistent, MemberDesignTimeVisibility(false)]
	public abstract class XPBaseObject : IXPComplexObject, ICustomTypeDescriptor {
		Session session;
		bool loading;
		Hashtable collections;
		protected XPBaseObject(Session session) {
			this.session = session;
			// This check runs inside the base constructor, before any derived constructor body. An
			// AfterConstruction override therefore sees the derived class's fields before that
			// body has run.
			if(!session.IsObjectsLoading)
				AfterConstruction();
		}
		public Session Session { get { return session; } }
		/// <summary>
		/// Looked up again on every access by the runtime type, so a derived class gets its own
		/// class info, not XPBaseObject's.
		/// </summary>
		public XPClassInfo ClassInfo { get { return session.Dictionary.GetClassInfo(GetType()); } }
		public event ObjectChangeEventHandler Changed;
		protected void OnChanged(ObjectChangeReason reason) {
			if(Changed != null) Changed(this, new ObjectChangeEventArgs(reason));
		}
		public virtual void Save() { session.Save(this); }
		public virtual void Delete() {
			// Changed is raised only after the session call returns; if session.Delete throws, no
			// event is raised.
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
			// The table is created on first use, so an object that never asks for a collection
			// allocates none.
			if(collections == null)
				collections = new Hashtable();
			XPCollection result = (XPCollection)collections[propertyName];
			if(result == null) {
				// The new collection is stored under its name, so a later call with the same name
				// returns the same instance, with its pending Add and Remove changes intact.
				result = new XPCollection(session, this, ClassInfo.GetMember(propertyName));
				collections[propertyName] = result;
			}
			return result;
		}
		/// <summary>
		/// Returns an empty array when no collection was ever created, so callers can enumerate
		/// without a null check.
		/// </summary>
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
		/// <summary>
		/// Bound on its own (DataBindings.Add("Text", obj, "Field")), an object shows its public
		/// persistent members as properties beside its declared ones.
		/// </summary>
		PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties(Attribute[] attributes) {
			// Passing true skips the custom type descriptor, so this call does not re-enter this
			// GetProperties method.
			PropertyDescriptorCollection own = TypeDescriptor.GetProperties(this, attributes, true);
			ArrayList descriptors = new ArrayList(own);
			// A persistent member whose name matches a declared property is skipped; e.g. a
			// declared Name and a persistent Name give one entry, the declared one.
			foreach(XPMemberInfo mi in ClassInfo.Members)
				if(mi.IsPublic && mi.IsPersistent && own.Find(mi.Name, false) == null)
					descriptors.Add(new XPPropertyDescriptor(session, ClassInfo, mi.Name));
			return new PropertyDescriptorCollection((PropertyDescriptor[])descriptors.ToArray(typeof(PropertyDescriptor)));
		}
		PropertyDescriptorCollection ICustomTypeDescriptor.GetProperties() { return ((ICustomTypeDescriptor)this).GetProperties(null); }
		AttributeCollection ICustomTypeDescriptor.GetAttributes() { return TypeDescriptor.GetAttributes(this, true); }
		string ICustomTypeDescriptor.GetClassName() { return TypeDescriptor.GetClassName(this, true); }
		string ICustomTypeDescriptor.GetComponentName() { return TypeDescriptor.GetComponentName(this, true); }
		TypeConverter ICustomTypeDescriptor.GetConverter() { return TypeDescriptor.GetConverter(this, true); }
		EventDescriptor ICustomTypeDescriptor.GetDefaultEvent() { return TypeDescriptor.GetDefaultEvent(this, true); }
		PropertyDescriptor ICustomTypeDescriptor.GetDefaultProperty() { return TypeDescriptor.GetDefaultProperty(this, true); }
		object ICustomTypeDescriptor.GetEditor(Type editorBaseType) { return TypeDescriptor.GetEditor(this, editorBaseType, true); }
		EventDescriptorCollection ICustomTypeDescriptor.GetEvents() { return TypeDescriptor.GetEvents(this, true); }
		EventDescriptorCollection ICustomTypeDescriptor.GetEvents(Attribute[] attributes) { return TypeDescriptor.GetEvents(this, attributes, true); }
		/// <summary>
		/// Each descriptor acts on this object itself.
		/// </summary>
		object ICustomTypeDescriptor.GetPropertyOwner(PropertyDescriptor pd) { return this; }
	}
}
