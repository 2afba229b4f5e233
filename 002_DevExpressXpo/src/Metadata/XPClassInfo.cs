using System;
using System.Collections;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo.Metadata {
	/// <summary>
	/// Metadata of a persistent class: its members (own and inherited), key, table and place in
	/// the class hierarchy.
	/// </summary>
	[Serializable]
	public abstract class XPClassInfo : XPTypeInfo {
		XPDictionary dictionary;
		ArrayList members;
		XPMemberInfo keyProperty;
		protected XPClassInfo(XPDictionary dictionary) {
			this.dictionary = dictionary;
		}
		public XPDictionary Dictionary { get { return dictionary; } }
		public abstract XPClassInfo BaseClass { get; }
		public abstract ICollection OwnMembers { get; }
		public abstract string FullName { get; }
		public abstract string AssemblyName { get; }
		public abstract Type ClassType { get; }
		public abstract IXPSimpleObject CreateObject(Session session);
		protected abstract string GetDefaultTableName();
		protected internal abstract XPMemberInfo GetOwnMember(string memberName);
		public virtual void AddMember(XPMemberInfo newMember) {
			members = null;
			keyProperty = null;
		}
		/// <summary>
		/// Own members first, then the base class's; an own member hides a base member of the same
		/// name.
		/// </summary>
		public XPMemberInfo GetMember(string memberName) {
			XPMemberInfo result = GetOwnMember(memberName);
			if(result == null && BaseClass != null)
				result = BaseClass.GetMember(memberName);
			return result;
		}
		public ICollection Members {
			get {
				if(members == null) {
					ArrayList list = new ArrayList(OwnMembers);
					if(BaseClass != null)
						list.AddRange(BaseClass.Members);
					members = list;
				}
				return members;
			}
		}
		public XPMemberInfo KeyProperty {
			get {
				if(keyProperty == null) {
					foreach(XPMemberInfo mi in Members) {
						if(mi.IsKey) {
							keyProperty = mi;
							break;
						}
					}
				}
				return keyProperty;
			}
		}
		public IEnumerable PersistentProperties { get { return new PersistentMemberEnumerator(Members); } }
		public IEnumerable ObjectProperties { get { return new ObjectMemberEnumerator(Members); } }
		/// <summary>
		/// The topmost persistent class of the hierarchy: its table owns the key, and objects of the
		/// whole hierarchy share one key space.
		/// </summary>
		public XPClassInfo IdClass {
			get {
				XPClassInfo result = this;
				while(result.BaseClass != null && result.BaseClass.IsPersistent)
					result = result.BaseClass;
				return result;
			}
		}
		public MapInheritanceType TableMapType {
			get {
				MapInheritanceAttribute attribute = (MapInheritanceAttribute)GetAttributeInfo(typeof(MapInheritanceAttribute));
				return attribute != null ? attribute.MapType : MapInheritanceType.OwnTable;
			}
		}
		/// <summary>
		/// The MapTo name, else the class name. A ParentTable class uses its base class's table.
		/// </summary>
		public string TableName {
			get {
				if(TableMapType == MapInheritanceType.ParentTable && BaseClass != null && BaseClass.IsPersistent)
					return BaseClass.TableName;
				PersistentAttribute attribute = (PersistentAttribute)GetAttributeInfo(typeof(PersistentAttribute));
				return attribute != null && attribute.MapTo != null ? attribute.MapTo : GetDefaultTableName();
			}
		}
		public bool IsAssignableTo(XPClassInfo classInfo) {
			for(XPClassInfo ci = this; ci != null; ci = ci.BaseClass)
				if(ci == classInfo)
					return true;
			return false;
		}
		/// <summary>
		/// The root persistent class of a hierarchy gets the type column, and the version column
		/// unless optimistic locking is switched off on the class or one of its bases.
		/// </summary>
		protected void InitServiceMembers() {
			if(!IsPersistent || BaseClass != null && BaseClass.IsPersistent)
				return;
			object[] locking = ClassType.GetCustomAttributes(typeof(OptimisticLockingAttribute), true);
			if(locking.Length == 0 || ((OptimisticLockingAttribute)locking[0]).Enabled)
				new OptimisticLockField(this);
			new ObjectTypeField(this);
		}
		/// <summary>
		/// A persistent class needs exactly one key.
		/// </summary>
		protected void CheckMembers() {
			if(!IsPersistent)
				return;
			int keys = 0;
			foreach(XPMemberInfo mi in Members)
				if(mi.IsKey) keys++;
			if(keys == 0)
				throw new KeyPropertyAbsentException(FullName, KeyPropertyAbsentException.KeyPropertyType.Key);
			if(keys > 1)
				throw new DuplicateKeyPropertyException(FullName);
		}
	}
}
