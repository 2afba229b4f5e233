/*
 * Identity cache mapping each persistent object's key to a record that holds a weak reference,
 * version numbers and a deleted flag. Records live in three places: a per-class id-to-record
 * dictionary, the records list, and keyRecords, which finds a record from the live object by
 * reference identity. Add registers or rebinds a record, then Compact drops records whose objects
 * were collected. Versions move in pairs: IncrementVersion changes the current value,
 * UpdateVersions commits it and CancelVersions restores the committed one.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using DevExpress.Xpo;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Metadata;


namespace DevExpress.Xpo.Helpers {
	public sealed class ObjectCache {
		/// <summary>
		/// Composite key: lists are equal when counts match and each element Equals its
		/// counterpart, and a null element in this list makes it unequal. The hash XORs the
		/// non-null elements, so [1,2] and [2,1] share a hash.
		/// </summary>
		public class IdList : ArrayList, IComparable {
			public IdList() {}
			public IdList(ICollection list) : base(list) {}
			public override bool Equals(object anotherObject) {
				IdList id = anotherObject as IdList;
				if(id == null) {
					return false;
				}
				if(Count != id.Count) {
					return false;
				}
				for(int i = 0;i < Count;i ++) {
					if(this[i] == null || this[i].Equals(id[i]) == false) {
						return false;
					}
				}
				return true;
			}
			public override int GetHashCode() {
				int result = 0;
				foreach(object obj in this) {
					if(obj != null) {
						result ^= obj.GetHashCode();
					}
				}
				return result;
			}
			#region IComparable Members
			/// <summary>
			/// Returns the first nonzero Comparer.Default result, element by element; it loops over
			/// this list's count, so the other list needs at least as many elements.
			/// </summary>
			int IComparable.CompareTo(object anotherObject) {
				IdList id = anotherObject as IdList;
				if(anotherObject == null) {
					throw new ArgumentException("Argument is null", "anotherObject");
				}
				int result = 0;
				for(int i = 0;i < Count;i ++) {
					result = Comparer.Default.Compare(this[i], id[i]);
					if(result != 0) {
						break;
					}
				}
				return result;
			}
			#endregion
		}
		/// <summary>
		/// Every record in insertion order; Compact and the version methods walk it.
		/// </summary>
		private ArrayList records = new ArrayList();
		/// <summary>
		/// Maps each record to itself; lookups use the object's hash and instance identity, so
		/// GetRecord can probe with a temporary ObjectRef.
		/// </summary>
		private Hashtable keyRecords = new Hashtable();
		private HybridDictionary classes = new HybridDictionary();
		/// <summary>
		/// Weakly holds a boxed 0; once it is no longer alive, a garbage collection has run since
		/// the marker was set.
		/// </summary>
		private WeakReference collectIndicator = new WeakReference(0);
		/// <summary>
		/// Record count after the last compaction or low point; a rebuild needs more than twice
		/// this.
		/// </summary>
		private int minCacheSize = 0;
		/// <summary>
		/// Hash key that equals another ObjectRef only when both resolve to the same instance,
		/// using that object's GetHashCode as the hash.
		/// </summary>
		private class ObjectRef {
			protected int hash;
			private IXPSimpleObject obj;
			public override int GetHashCode() {
				return hash;
			}
			protected virtual object GetObject() {
				return obj;
			}
			public override bool Equals(object obj) {
				if(!(obj is ObjectRef))
					return false;
				return ((ObjectRef)obj).GetObject() == GetObject();
			}
			protected ObjectRef(int hash) {
				this.hash = hash;
				this.obj = null;
			}
			public ObjectRef(IXPSimpleObject obj) {
				this.obj = obj;
				hash = obj.GetHashCode();
			}
		}
		/// <summary>
		/// Cache entry whose identity comes from the weakly held object, so after collection
		/// GetObject returns null and it matches nothing.
		/// </summary>
		private class ObjectRecord : ObjectRef {
			public WeakReference reference;
			public int oldVersion;
			public int version;
			public object id;
			public IDictionary objects;
			public bool Deleted;
			public ObjectRecord(IXPSimpleObject theObject, object id, IDictionary objects) : base(theObject.GetHashCode()) {
				this.reference = new WeakReference(theObject);
				this.id = id;
				this.version = 0;
				this.oldVersion = 0;
				Deleted = false;
				this.objects = objects;
			}
			protected override object GetObject() {
				return reference.Target;
			}
			/// <summary>
			/// Rebinds a record to a new instance and takes its hash; Add then re-indexes it in
			/// keyRecords.
			/// </summary>
			public void SetObject(IXPSimpleObject theObject) {
				reference.Target = theObject;
				hash = theObject.GetHashCode();
			}
		}
		/// <summary>
		/// Creates the id dictionary for a class on first request; Get and Add pass IdClass, so
		/// classes with the same IdClass share one.
		/// </summary>
		public IDictionary GetObjects(XPClassInfo classInfo) {
			Hashtable result = (Hashtable)classes[classInfo];
			if(result == null) {
				result = new Hashtable();
				classes[classInfo] = result;
			}
			return result;
		}
		public object GetKey(IXPSimpleObject obj) {
			ObjectRecord rec = GetRecord(obj);
			if(rec != null)
				return rec.id;
			return null;
		}
		/// <summary>
		/// The object must be cached, because GetRecord returns null otherwise and the field access
		/// throws.
		/// </summary>
		public void UndoMarkDeleted(IXPSimpleObject obj) {
			GetRecord(obj).Deleted = false;
		}
		public void MarkDeleted(IXPSimpleObject obj) {
			GetRecord(obj).Deleted =  true;
		}
		public bool IsDeleted(IXPSimpleObject obj) {
			ObjectRecord rec = GetRecord(obj);
			return rec != null ? rec.Deleted : false;
		}
		public static object GetId(IXPSimpleObject obj) {
			return GetId(obj.ClassInfo.KeyProperty, obj.ClassInfo.KeyProperty.GetValue(obj));
		}
		/// <summary>
		/// Normalizes a key for lookup. A composite key becomes an IdList of its persistent
		/// sub-members' ids, computed recursively, and an ArrayList is wrapped as is. A reference
		/// key becomes the referenced object's own id, or null. Any other value is returned
		/// unchanged.
		/// </summary>
		public static object GetId(XPMemberInfo key, object id) {
			if(key.SubMembers.Count > 0 /* complex object */) {
				if(id is ArrayList) {
					return new IdList((ArrayList)id);
				}
				IdList list = new IdList();
				foreach(XPMemberInfo field in key.SubMembers) {
					if(!field.IsPersistent)
						continue;
					list.Add(GetId(field, field.GetConst(id, key)));
				}
				return list;
			} else if(key.ReferenceType != null) {
				IXPSimpleObject obj = id as IXPSimpleObject;
				if(obj != null) {
					return GetId(obj);
				}
				return null;
			} else
				return id;
		}
		public IXPSimpleObject Get(XPClassInfo objectClass, object id) {
			return Get(GetObjects(objectClass.IdClass), id);
		}
		/// <summary>
		/// Returns null for a null id, an unknown id or a collected object.
		/// </summary>
		public IXPSimpleObject Get(IDictionary objects, object id) {
			if(id == null) return null;
			ObjectRecord rec = (ObjectRecord)objects[id];
			if(rec == null)
				return null;
			return (IXPSimpleObject)rec.reference.Target;
		}
		/// <summary>
		/// Commit point: current versions become the saved ones.
		/// </summary>
		public void UpdateVersions() {
			foreach(ObjectRecord rec in records) {
				rec.oldVersion = rec.version;
			}
		}
		/// <summary>
		/// Rollback to the versions saved by the last UpdateVersions or SetVersion.
		/// </summary>
		public void CancelVersions() {
			foreach(ObjectRecord rec in records) {
				rec.version = rec.oldVersion;
			}
		}
		public void IncrementVersion(IXPSimpleObject theObject) {
			ObjectRecord rec = GetRecord(theObject);
			if(rec != null)
				rec.version ++;
		}
		/// <summary>
		/// Sets both values, so SetVersion(o, 5), IncrementVersion and CancelVersions leave 5.
		/// </summary>
		public void SetVersion(IXPSimpleObject theObject, int version) {
			ObjectRecord rec = GetRecord(theObject);
			rec.version = rec.oldVersion = version;
		}
		private ObjectRecord GetRecord(IXPSimpleObject theObject) {
			ObjectRef ok = new ObjectRef(theObject);
			object result = keyRecords[ok];
			if(result != null)
				return (ObjectRecord)result;
			return null;
		}
		public int GetVersion(IXPSimpleObject theObject) {
			ObjectRecord rec = GetRecord(theObject);
			return rec != null ? rec.version : 0;
		}
		public void Add(IXPSimpleObject theObject, object id) {
			Add(GetObjects(theObject.ClassInfo.IdClass), theObject, id);
		}
		/// <summary>
		/// A new id gets a record in all three stores. An existing id whose object is still alive
		/// throws. A dead one is rebound to this instance. Every exception inside, including that
		/// duplicate check's own one, leaves wrapped in a new ObjectCacheException.
		/// </summary>
		public void Add(IDictionary objects, IXPSimpleObject theObject, object id) {
			try {
				ObjectRecord rec = (ObjectRecord)objects[id];
				if(rec == null) {
					rec = new ObjectRecord(theObject, id, objects);
					objects.Add(id, rec);
					records.Add(rec);
				} else {
					if(rec.reference.IsAlive) {
						throw new ObjectCacheException(theObject, null);
					}
					rec.SetObject(theObject);
				}
				// Indexes the record under its current object so GetRecord can find it.
				keyRecords[rec] = rec;
				Compact();
			}
			catch(Exception e) {
				throw new ObjectCacheException(theObject, e);
			}
		}
		/// <summary>
		/// The object must be cached; rec is used without a null check.
		/// </summary>
		public void Remove(IXPSimpleObject theObject) {
			if(theObject == null)return; 
			IDictionary objects = GetObjects(theObject.ClassInfo.IdClass);
			ObjectRecord rec = GetRecord(theObject);
			records.Remove(rec);
			objects.Remove(rec.id);
			keyRecords.Remove(rec);
		}

		public void Clear() {
			classes.Clear();
			records.Clear();
			keyRecords.Clear();
		}
		/// <summary>
		/// Acts only when the count is a multiple of 100 and a collection has run since the marker
		/// was set. At or below the previous low, it only records the count. Otherwise, with at
		/// least 256 records and more than twice minCacheSize, it rebuilds the list and keyRecords
		/// from live entries and removes dead ids from their class dictionary. Example: a low of
		/// 150 and 400 records gives 400 / 2 = 200 &gt; 150, so it compacts.
		/// </summary>
		private void Compact() {
			if(records.Count % 100 != 0) return;
			if(!collectIndicator.IsAlive) {
				if(records.Count <= minCacheSize) {
					minCacheSize = records.Count;
				} else if(records.Count >= 256 && records.Count / 2 > minCacheSize) {
					ArrayList newRecords = new ArrayList();
					keyRecords.Clear();
					foreach(ObjectRecord rec in this.records) {
						if(rec.reference.IsAlive) {
							newRecords.Add(rec);
							keyRecords.Add(rec, rec);
						} else {
							rec.objects.Remove(rec.id);
						}
					}
					this.records = newRecords;
					minCacheSize = records.Count;
				}
				// Re-arms the marker with a fresh boxed value held only weakly, so the next pass
				// waits for another collection.
				collectIndicator.Target = 1;
			}
		}
	}
}
