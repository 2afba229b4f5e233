using System;
using System.Collections;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;

namespace DevExpress.Xpo.Metadata {
	/// <summary>
	/// Metadata of one member: its value access, column, and the association it takes part in.
	/// </summary>
	[Serializable]
	public abstract class XPMemberInfo : XPTypeInfo {
		XPClassInfo owner;
		bool isReadOnly;
		protected XPMemberInfo valueParent;
		protected IList subMembersArray = new ArrayList();
		protected XPMemberInfo(XPClassInfo owner, bool isReadOnly) {
			this.owner = owner;
			this.isReadOnly = isReadOnly;
		}
		public XPClassInfo Owner { get { return owner; } }
		public XPMemberInfo ValueParent { get { return valueParent; } }
		public ICollection SubMembers { get { return subMembersArray; } }
		public bool IsReadOnly { get { return isReadOnly; } }
		public abstract string Name { get; }
		public abstract Type MemberType { get; }
		public abstract bool IsPublic { get; }
		public abstract XPClassInfo ReferenceType { get; }
		public abstract string AssociationName { get; }
		public abstract bool IsStruct { get; }
		public abstract object GetValue(IXPSimpleObject theObject);
		public abstract void SetValue(IXPSimpleObject theObject, object theValue);
		public abstract object GetConst(object target, XPMemberInfo targetMember);
		protected abstract string GetDefaultMappingField();
		public virtual Type StorageType { get { return MemberType; } }
		public virtual ValueConverter Converter { get { return null; } }
		public string MappingField {
			get {
				PersistentAttribute attribute = (PersistentAttribute)GetAttributeInfo(typeof(PersistentAttribute));
				return attribute != null && attribute.MapTo != null ? attribute.MapTo : GetDefaultMappingField();
			}
		}
		/// <summary>
		/// The Size attribute's value, else 100.
		/// </summary>
		public virtual int MappingFieldSize {
			get {
				SizeAttribute attribute = (SizeAttribute)GetAttributeInfo(typeof(SizeAttribute));
				return attribute != null ? attribute.Size : 100;
			}
		}
		public bool IsKey { get { return HasAttribute(typeof(KeyAttribute)); } }
		public bool IsDelayed { get { return HasAttribute(typeof(DelayedAttribute)); } }
		public bool IsAggregated { get { return HasAttribute(typeof(AggregatedAttribute)); } }
		public bool IsCollection { get { return typeof(XPCollection).IsAssignableFrom(MemberType); } }
		/// <summary>
		/// The element class named by the collection's Association attribute.
		/// </summary>
		public XPClassInfo CollectionElementType {
			get {
				AssociationAttribute attribute = (AssociationAttribute)GetAttributeInfo(typeof(AssociationAttribute));
				return attribute == null || attribute.ElementType == null ? null : Owner.Dictionary.GetClassInfo(attribute.ElementType);
			}
		}
		/// <summary>
		/// The member on the other side of the association: the back reference of a collection, the
		/// collection of a reference, or the other collection of a many-to-many association.
		/// </summary>
		public XPMemberInfo GetAssociatedProperty() {
			if(!HasAttribute(typeof(AssociationAttribute)))
				return null;
			XPClassInfo other = IsCollection ? CollectionElementType : ReferenceType;
			if(other == null)
				return null;
			foreach(XPMemberInfo mi in other.Members)
				if(mi != this && mi.HasAttribute(typeof(AssociationAttribute)) && mi.AssociationName == AssociationName)
					return mi;
			return null;
		}
		public bool IsManyToMany {
			get {
				if(!IsCollection)
					return false;
				XPMemberInfo other = GetAssociatedProperty();
				return other != null && other.IsCollection;
			}
		}
		/// <summary>
		/// The link class of a many-to-many association: one row per pair, a column per side named
		/// after that side's collection and holding the key of that collection's element.
		/// </summary>
		public XPClassInfo IntermediateClass {
			get { return IsManyToMany ? Owner.Dictionary.GetIntermediateClassInfo(this) : null; }
		}
		/// <summary>
		/// The column of the link class that refers back to this collection's owner.
		/// </summary>
		public XPMemberInfo ManyToManyRelatedProperty {
			get { return IntermediateClass.GetMember(GetAssociatedProperty().Name); }
		}
		/// <summary>
		/// The class whose table stores this member for objects of branch: the key is in every
		/// table, a member of a non-persistent base class is in the topmost persistent class, and a
		/// ParentTable class stores its members in its base's table.
		/// </summary>
		XPClassInfo GetMappingClass(XPClassInfo branch) {
			XPClassInfo ci = Owner;
			if(!ci.IsPersistent) {
				ci = branch.IdClass;
			}
			while(ci.TableMapType == MapInheritanceType.ParentTable && ci.BaseClass != null && ci.BaseClass.IsPersistent)
				ci = ci.BaseClass;
			return ci;
		}
		public string GetMappingTable(XPClassInfo branch) {
			return GetMappingClass(branch).TableName;
		}
		public bool IsMappingClass(XPClassInfo classInfo) {
			return IsKey || GetMappingTable(classInfo) == classInfo.TableName;
		}
		/// <summary>
		/// Types a column holds; other value types are structs whose members are stored instead.
		/// </summary>
		public static bool IsStorableType(Type type) {
			return type.IsPrimitive || type.IsEnum || type == typeof(string) || type == typeof(DateTime) || type == typeof(Guid)
				|| type == typeof(decimal) || type == typeof(TimeSpan) || type == typeof(byte[])
				|| type.IsClass && typeof(IXPSimpleObject).IsAssignableFrom(type);
		}
	}
}
