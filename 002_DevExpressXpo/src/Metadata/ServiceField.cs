using System;

namespace DevExpress.Xpo.Metadata {
	/// <summary>
	/// A column the library keeps for itself, not declared by the class.
	/// </summary>
	[Serializable]
	public abstract class ServiceField : XPMemberInfo {
		protected ServiceField(XPClassInfo owner) : base(owner, false) {
			owner.AddMember(this);
		}
		public override bool IsPublic { get { return false; } }
		public override XPClassInfo ReferenceType { get { return null; } }
		public override string AssociationName { get { return null; } }
		public override bool IsStruct { get { return false; } }
		protected override bool CanPersist { get { return true; } }
		protected override string GetDefaultMappingField() { return Name; }
		public override object GetConst(object target, XPMemberInfo targetMember) { return target; }
	}
	/// <summary>
	/// The class of the stored object, by full name, so a query over a base class builds each
	/// object as its own class.
	/// </summary>
	[Serializable]
	public sealed class ObjectTypeField : ServiceField {
		public const string StaticName = "ObjectType";
		public ObjectTypeField(XPClassInfo owner) : base(owner) {}
		public override string Name { get { return StaticName; } }
		public override Type MemberType { get { return typeof(string); } }
		public override int MappingFieldSize { get { return 255; } }
		public override object GetValue(IXPSimpleObject theObject) { return theObject.ClassInfo.FullName; }
		public override void SetValue(IXPSimpleObject theObject, object theValue) {}
	}
	/// <summary>
	/// The version of the stored row, kept by the session: an update writes the next version where
	/// the row still has the one that was read.
	/// </summary>
	[Serializable]
	public sealed class OptimisticLockField : ServiceField {
		public const string StaticName = "OptimisticLockField";
		public OptimisticLockField(XPClassInfo owner) : base(owner) {}
		public override string Name { get { return StaticName; } }
		public override Type MemberType { get { return typeof(int); } }
		public override object GetValue(IXPSimpleObject theObject) { return theObject.Session.GetObjectVersion(theObject); }
		public override void SetValue(IXPSimpleObject theObject, object theValue) {
			theObject.Session.SetObjectVersion(theObject, theValue == null ? 0 : (int)theValue);
		}
	}
}
