/*
 * Builds the class metadata for a many-to-many link table from the two collections of an
 * association. The constructor creates three IntermediateMemberInfo objects. Each one registers
 * itself through AddMember, so ownMembers holds the key first, then one reference per side. Member
 * values live in the IntermediateObject that CreateObject returns, and are read and written by
 * name.
 */
using System;
using System.Collections;

namespace DevExpress.Xpo.Metadata {
	/// <summary>
	/// The link class of a many-to-many association, stored in a table named after the
	/// association: an auto-generated OID and one reference column per side, named after that
	/// side's collection and pointing at that collection's element class.
	/// </summary>
	public class IntermediateClassInfo : XPClassInfo {
		string associationName;
		ArrayList ownMembers = new ArrayList();
		public IntermediateClassInfo(XPDictionary dictionary, XPMemberInfo collection, XPMemberInfo otherCollection) : base(dictionary) {
			// Set before the members are made, because FullName and the default table name both
			// return it.
			associationName = collection.AssociationName;
			// OID is an int key whose KeyAttribute asks for generation, which GetTable can turn
			// into an identity column.
			IntermediateMemberInfo oid = new IntermediateMemberInfo(this, "OID", typeof(int), null);
			oid.AddKey();
			// Each side's column takes that collection's name and refers to its element class; for
			// example, collections Tags and Photos give columns Tags and Photos. If both names are
			// equal, GetOwnMember finds only the first.
			new IntermediateMemberInfo(this, collection.Name, collection.CollectionElementType.ClassType, collection.CollectionElementType);
			new IntermediateMemberInfo(this, otherCollection.Name, otherCollection.CollectionElementType.ClassType, otherCollection.CollectionElementType);
		}
		/// <summary>
		/// No base class, so the base-class walk in CollectTables stops here.
		/// </summary>
		public override XPClassInfo BaseClass { get { return null; } }
		public override ICollection OwnMembers { get { return ownMembers; } }
		public override string FullName { get { return associationName; } }
		public override string AssemblyName { get { return string.Empty; } }
		public override Type ClassType { get { return typeof(IntermediateObject); } }
		public override IXPSimpleObject CreateObject(Session session) { return new IntermediateObject(session, this); }
		protected override string GetDefaultTableName() { return associationName; }
		protected override bool CanPersist { get { return true; } }
		/// <summary>
		/// Kept in the local list as well as by the base, because OwnMembers and GetOwnMember read
		/// only this list.
		/// </summary>
		public override void AddMember(XPMemberInfo newMember) {
			ownMembers.Add(newMember);
			base.AddMember(newMember);
		}
		/// <summary>
		/// A linear search by exact name that returns null when no member matches.
		/// </summary>
		protected internal override XPMemberInfo GetOwnMember(string memberName) {
			foreach(XPMemberInfo mi in ownMembers)
				if(mi.Name == memberName)
					return mi;
			return null;
		}
	}
	/// <summary>
	/// A column of a link row; the value is kept in the IntermediateObject by name.
	/// </summary>
	class IntermediateMemberInfo : XPMemberInfo {
		string name;
		Type memberType;
		XPClassInfo referenceType;
		public IntermediateMemberInfo(IntermediateClassInfo owner, string name, Type memberType, XPClassInfo referenceType) : base(owner, false) {
			this.name = name;
			this.memberType = memberType;
			this.referenceType = referenceType;
			// Registering here means that creating a member is enough to list it on its owner.
			owner.AddMember(this);
		}
		internal void AddKey() { AddAttribute(new KeyAttribute(true)); }
		public override string Name { get { return name; } }
		public override Type MemberType { get { return memberType; } }
		public override bool IsPublic { get { return true; } }
		public override XPClassInfo ReferenceType { get { return referenceType; } }
		public override string AssociationName { get { return null; } }
		public override bool IsStruct { get { return false; } }
		protected override bool CanPersist { get { return true; } }
		protected override string GetDefaultMappingField() { return name; }
		/// <summary>
		/// theObject must be an IntermediateObject, or the cast throws InvalidCastException.
		/// </summary>
		public override object GetValue(IXPSimpleObject theObject) { return ((IntermediateObject)theObject)[name]; }
		public override void SetValue(IXPSimpleObject theObject, object theValue) { ((IntermediateObject)theObject)[name] = theValue; }
		public override object GetConst(object target, XPMemberInfo targetMember) { return target; }
	}
}
