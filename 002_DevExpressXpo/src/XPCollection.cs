/*
 * Presents persistent objects to data binding as a list that loads on first access. Objects loads
 * and caches the list, and Reset drops it and raises ListChanged Reset, so changing Session,
 * ObjectType, Filter, Sorting or TopReturnedObjects reloads on the next access. For an owner's
 * association, Add and Remove also edit the element's owner reference or its link objects. They
 * record the work to be saved in changed, newLinks and deletedLinks; CollectChanges hands that
 * work to the session and AcceptChanges forgets it. Between BeginInit and EndInit nothing loads,
 * and IBindingList sorting, searching and indexing throw NotSupportedException.
 */
using System;
using System.Collections;
using System.ComponentModel;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo {
	/// <summary>
	/// The objects of a class that meet Filter, in the Sorting order, loaded on first access; or
	/// the collection side of an association of one owner object, whose changes are saved with
	/// the owner. Bound controls see the members DisplayableProperties names.
	/// </summary>
	public class XPCollection : Component, IList, IBindingList, ITypedList, ISupportInitialize {
		/// <summary>
		/// May stay null; the Session property then reads as Session.DefaultSession.
		/// </summary>
		Session session;
		XPClassInfo objectClassInfo;
		CriteriaOperator filter;
		SortingCollection sorting;
		int topReturnedObjects;
		string displayableProperties;
		/// <summary>
		/// Null means not loaded yet; Objects fills it, and Reset sets it back to null.
		/// </summary>
		ArrayList objects;
		/// <summary>
		/// While true, Objects returns a fresh empty list and caches nothing, so properties set
		/// before EndInit trigger no load.
		/// </summary>
		bool initializing;
		IXPSimpleObject owner;
		XPMemberInfo ownerMember;
		/// <summary>
		/// One-to-many elements whose owner reference Add or Remove changed, each listed once, to
		/// be saved with the owner.
		/// </summary>
		ArrayList changed = new ArrayList();
		/// <summary>
		/// Many-to-many: maps each element to its link object. LoadObjects rebuilds it, and Remove
		/// uses it to find the link to delete.
		/// </summary>
		Hashtable links = new Hashtable();
		/// <summary>
		/// Links that Add created and that have not been saved; Remove drops them here instead of
		/// scheduling a delete.
		/// </summary>
		ArrayList newLinks = new ArrayList();
		/// <summary>
		/// Stored links removed since the last AcceptChanges, keyed by element so that adding the
		/// element again restores the same link.
		/// </summary>
		Hashtable deletedLinks = new Hashtable();
		/// <summary>
		/// Session, class and filter stay null, so the list reads as empty until ObjectType is set;
		/// the sorting is built with this as owner, so editing it resets.
		/// </summary>
		public XPCollection() {
			sorting = new SortingCollection(this);
		}
		public XPCollection(Type objType) : this(Session.DefaultSession, objType, null) {}
		public XPCollection(Type objType, CriteriaOperator criteria, params SortProperty[] sortProperties) : this(Session.DefaultSession, objType, criteria, sortProperties) {}
		public XPCollection(Session session, Type objType, CriteriaOperator criteria, params SortProperty[] sortProperties) {
			this.session = session;
			this.objectClassInfo = session.Dictionary.GetClassInfo(objType);
			this.filter = criteria;
			// The sort properties go in through InnerList.AddRange, which fires no insert
			// callback, so constructing does not call Reset.
			this.sorting = new SortingCollection(this, sortProperties);
		}
		internal XPCollection(Session session, IXPSimpleObject owner, XPMemberInfo ownerMember) {
			this.session = session;
			this.owner = owner;
			this.ownerMember = ownerMember;
			// The element class comes from the association member, and the filter stays null, so
			// only the owner condition applies when loading.
			this.objectClassInfo = ownerMember.CollectionElementType;
			this.sorting = new SortingCollection(this);
		}
		public Session Session {
			get { return session != null ? session : Session.DefaultSession; }
			set { session = value; Reset(); }
		}
		public Type ObjectType {
			get { return objectClassInfo == null ? null : objectClassInfo.ClassType; }
			set {
				// Looked up in the Session property's dictionary, which is the default session's
				// when none was set.
				objectClassInfo = value == null ? null : Session.Dictionary.GetClassInfo(value);
				Reset();
				// Raised after Reset so that bound controls rebuild their columns for the new
				// class.
				OnListChanged(new ListChangedEventArgs(ListChangedType.PropertyDescriptorChanged, null));
			}
		}
		public XPClassInfo ObjectClassInfo { get { return objectClassInfo; } }
		public CriteriaOperator Filter {
			get { return filter; }
			set { filter = value; Reset(); }
		}
		public SortingCollection Sorting {
			get { return sorting; }
			// The replacement resets this collection on later edits only if it was built with this
			// collection as its owner.
			set { sorting = value; Reset(); }
		}
		/// <summary>
		/// At most this many objects are loaded; 0 loads all.
		/// </summary>
		public int TopReturnedObjects {
			get { return topReturnedObjects; }
			set { topReturnedObjects = value; Reset(); }
		}
		/// <summary>
		/// Property paths separated by ';', e.g. "FileTitle;EXIF.Make".
		/// </summary>
		public string DisplayableProperties {
			get { return displayableProperties; }
			set {
				displayableProperties = value;
				// Only the columns change, so the loaded objects are kept and no Reset happens.
				OnListChanged(new ListChangedEventArgs(ListChangedType.PropertyDescriptorChanged, null));
			}
		}
		ArrayList Objects {
			get {
				if(objects == null) {
					// Without a class there is nothing to load; the empty list returned is not
					// cached, so anything added to it is lost.
					if(objectClassInfo == null || initializing)
						return new ArrayList();
					objects = LoadObjects();
				}
				return objects;
			}
		}
		/// <summary>
		/// An association collection holds the elements that refer to the owner, or, many-to-many,
		/// the elements of the owner's link rows. A new owner has none stored.
		/// </summary>
		ArrayList LoadObjects() {
			if(owner == null)
				return Session.LoadObjects(objectClassInfo, filter, sorting, topReturnedObjects, false);
			// Cleared before either return, so a reload rebuilds the element-to-link map; newLinks
			// and deletedLinks are not touched.
			links.Clear();
			if(Session.IsNewObject(owner))
				return new ArrayList();
			if(!ownerMember.IsManyToMany)
				return Session.LoadObjects(objectClassInfo, new GroupOperator(filter, new BinaryOperator(ownerMember.GetAssociatedProperty().Name, owner)), sorting, topReturnedObjects, false);
			// The member of the link class that has the collection property's name holds the
			// element each link points to.
			XPMemberInfo toElement = ownerMember.IntermediateClass.GetMember(ownerMember.Name);
			ArrayList result = new ArrayList();
			// Loads every link whose related property is this owner, with no sort and no limit, so
			// Filter, Sorting and TopReturnedObjects do not apply here; the elements come in link
			// order.
			foreach(IXPSimpleObject link in Session.LoadObjects(ownerMember.IntermediateClass, new BinaryOperator(ownerMember.ManyToManyRelatedProperty.Name, owner), null, 0, true)) {
				object element = toElement.GetValue(link);
				// Null elements are skipped, and for two links to the same element the first link
				// is kept and the element is listed once.
				if(element != null && !links.Contains(element)) {
					links[element] = link;
					result.Add(element);
				}
			}
			return result;
		}
		public void Load() {
			// Reading Objects is what triggers the load.
			object loaded = Objects;
		}
		/// <summary>
		/// Forgets the loaded objects and unsaved changes; the next access loads again.
		/// </summary>
		public void Reload() {
			// Pending changes are dropped, but owner references that Add or Remove already set on
			// elements keep their in-memory values.
			AcceptChanges();
			Reset();
		}
		internal void Reset() {
			// Pending association changes are kept; only the loaded list is dropped, and -1 marks
			// the Reset event as applying to no single row.
			objects = null;
			OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, -1));
		}
		public int Count { get { return Objects.Count; } }
		/// <summary>
		/// Items cannot be replaced by index; use Add and Remove.
		/// </summary>
		public object this[int index] { get { return Objects[index]; } set { throw new NotSupportedException(); } }
		public object Object(int index) { return this[index]; }
		/// <summary>
		/// Added to an association collection, the element refers to the owner (one-to-many) or
		/// gets a link row (many-to-many); both are saved with the owner.
		/// </summary>
		public int Add(object newObject) {
			ArrayList list = Objects;
			int index = list.IndexOf(newObject);
			// An element already present is not added twice; its current index is returned and no
			// event is raised.
			if(index >= 0)
				return index;
			if(owner != null && ownerMember.IsManyToMany) {
				// Adding back an element removed since the last save restores its stored link, so
				// that link is neither deleted nor duplicated.
				IntermediateObject link = (IntermediateObject)deletedLinks[newObject];
				if(link != null) {
					deletedLinks.Remove(newObject);
				} else {
					// A new link gets both ends set, the owner and the element, and waits in
					// newLinks until the owner is saved.
					link = (IntermediateObject)ownerMember.IntermediateClass.CreateObject(Session);
					ownerMember.ManyToManyRelatedProperty.SetValue(link, owner);
					ownerMember.IntermediateClass.GetMember(ownerMember.Name).SetValue(link, newObject);
					newLinks.Add(link);
				}
				links[newObject] = link;
			} else if(owner != null) {
				// The element's reference to the owner is set at once, in memory, and the element
				// is queued once for saving.
				ownerMember.GetAssociatedProperty().SetValue((IXPSimpleObject)newObject, owner);
				if(!changed.Contains(newObject))
					changed.Add(newObject);
			}
			// Appended at the end whatever Sorting says, and ItemAdded reports that position.
			index = list.Add(newObject);
			OnListChanged(new ListChangedEventArgs(ListChangedType.ItemAdded, index));
			return index;
		}
		/// <summary>
		/// Removed from an association collection, the element no longer refers to the owner, or
		/// its link row is deleted, when the owner is saved.
		/// </summary>
		public void Remove(object theObject) {
			ArrayList list = Objects;
			int index = list.IndexOf(theObject);
			// Removing an object that is not in the list does nothing and raises no event.
			if(index < 0)
				return;
			if(owner != null && ownerMember.IsManyToMany) {
				IntermediateObject link = (IntermediateObject)links[theObject];
				links.Remove(theObject);
				// A link created since the last save is simply dropped; a stored one is kept in
				// deletedLinks so that saving deletes it.
				if(newLinks.Contains(link))
					newLinks.Remove(link);
				else
					deletedLinks[theObject] = link;
			} else if(owner != null) {
				XPMemberInfo reference = ownerMember.GetAssociatedProperty();
				// The reference is cleared only if it still points to this owner, so an element
				// already moved to another owner keeps its new reference.
				if(reference.GetValue((IXPSimpleObject)theObject) == owner)
					reference.SetValue((IXPSimpleObject)theObject, null);
				if(!changed.Contains(theObject))
					changed.Add(theObject);
			}
			list.RemoveAt(index);
			OnListChanged(new ListChangedEventArgs(ListChangedType.ItemDeleted, index));
		}
		internal void CollectChanges(ArrayList visited, ArrayList toSave, ArrayList toDelete, ArrayList collections) {
			// Changed elements and new links pass through the session's CollectForSave with the
			// caller's shared lists; deleted links go straight into toDelete.
			foreach(IXPSimpleObject element in changed)
				Session.CollectForSave(element, visited, toSave, toDelete, collections);
			foreach(IntermediateObject link in newLinks)
				Session.CollectForSave(link, visited, toSave, toDelete, collections);
			toDelete.AddRange(deletedLinks.Values);
		}
		internal void AcceptChanges() {
			// Clears only the pending work; links and the loaded list stay as they are.
			changed.Clear();
			newLinks.Clear();
			deletedLinks.Clear();
		}
		/// <summary>
		/// Goes over a copy, so the loop may remove what it visits.
		/// </summary>
		public IEnumerator GetEnumerator() { return new ArrayList(Objects).GetEnumerator(); }
		public event ListChangedEventHandler ListChanged;
		protected virtual void OnListChanged(ListChangedEventArgs e) {
			if(ListChanged != null) ListChanged(this, e);
		}
		bool IList.Contains(object value) { return Objects.Contains(value); }
		int IList.IndexOf(object value) { return Objects.IndexOf(value); }
		/// <summary>
		/// The index is ignored: the object is appended, or its existing index is kept.
		/// </summary>
		void IList.Insert(int index, object value) { Add(value); }
		/// <summary>
		/// Looks the item up by position, then removes it by value, so association bookkeeping
		/// still runs.
		/// </summary>
		void IList.RemoveAt(int index) { Remove(this[index]); }
		void IList.Clear() {
			// Each element is removed on its own, so association bookkeeping runs and ItemDeleted
			// is raised for every element.
			foreach(object theObject in this)
				Remove(theObject);
		}
		bool IList.IsReadOnly { get { return false; } }
		bool IList.IsFixedSize { get { return false; } }
		void ICollection.CopyTo(Array array, int index) { Objects.CopyTo(array, index); }
		bool ICollection.IsSynchronized { get { return false; } }
		object ICollection.SyncRoot { get { return this; } }
		object IBindingList.AddNew() {
			// Created in this collection's session, with the class set by ObjectType or the
			// association, then added through Add.
			object newObject = objectClassInfo.CreateObject(Session);
			Add(newObject);
			return newObject;
		}
		bool IBindingList.AllowEdit { get { return true; } }
		bool IBindingList.AllowNew { get { return true; } }
		bool IBindingList.AllowRemove { get { return true; } }
		bool IBindingList.SupportsChangeNotification { get { return true; } }
		bool IBindingList.SupportsSearching { get { return false; } }
		/// <summary>
		/// The order is set only by the Sorting property; the IBindingList sort members below
		/// throw.
		/// </summary>
		bool IBindingList.SupportsSorting { get { return false; } }
		bool IBindingList.IsSorted { get { return false; } }
		PropertyDescriptor IBindingList.SortProperty { get { throw new NotSupportedException(); } }
		ListSortDirection IBindingList.SortDirection { get { throw new NotSupportedException(); } }
		void IBindingList.AddIndex(PropertyDescriptor property) { throw new NotSupportedException(); }
		void IBindingList.ApplySort(PropertyDescriptor property, ListSortDirection direction) { throw new NotSupportedException(); }
		int IBindingList.Find(PropertyDescriptor property, object key) { throw new NotSupportedException(); }
		void IBindingList.RemoveIndex(PropertyDescriptor property) { throw new NotSupportedException(); }
		void IBindingList.RemoveSort() { throw new NotSupportedException(); }
		/// <summary>
		/// The DisplayableProperties paths, else every public member that is stored or is a
		/// collection, unless it is marked invisible.
		/// </summary>
		PropertyDescriptorCollection ITypedList.GetItemProperties(PropertyDescriptor[] listAccessors) {
			ArrayList descriptors = new ArrayList();
			if(objectClassInfo != null) {
				if(displayableProperties != null && displayableProperties.Length > 0) {
					// Each segment becomes one column; e.g. "FileTitle;EXIF.Make" gives two
					// descriptors, named by those paths.
					foreach(string path in displayableProperties.Split(';'))
						descriptors.Add(new XPPropertyDescriptor(Session, objectClassInfo, path));
				} else {
					// Collection members are included as well, so a bound grid can show them as
					// detail lists.
					foreach(XPMemberInfo mi in objectClassInfo.Members)
						if(mi.IsPublic && (mi.IsPersistent || mi.IsCollection) && !IsHidden(mi))
							descriptors.Add(new XPPropertyDescriptor(Session, objectClassInfo, mi.Name));
				}
			}
			// With no class set, the result is an empty collection.
			return new XPPropertyDescriptorCollection(Session, objectClassInfo, (PropertyDescriptor[])descriptors.ToArray(typeof(PropertyDescriptor)));
		}
		static bool IsHidden(XPMemberInfo mi) {
			MemberDesignTimeVisibilityAttribute visibility = (MemberDesignTimeVisibilityAttribute)mi.GetAttributeInfo(typeof(MemberDesignTimeVisibilityAttribute));
			// A member with no visibility attribute counts as visible.
			return visibility != null && !visibility.IsVisible;
		}
		string ITypedList.GetListName(PropertyDescriptor[] listAccessors) {
			return objectClassInfo == null ? string.Empty : objectClassInfo.FullName;
		}
		void ISupportInitialize.BeginInit() { initializing = true; }
		void ISupportInitialize.EndInit() {
			initializing = false;
			// Reset after the flag is cleared, so the next access loads with the settings made
			// during initialization.
			Reset();
		}
	}
}
