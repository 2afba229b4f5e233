/*
 * Supplies reflection-backed member metadata and value access, including members nested inside
 * persistent structs. Each member records its value parent. Its name and default mapping field are
 * composed from the parent's, and it registers itself in every ancestor's sub-member list. A lazy
 * Init computes the null-value sentinel, the mapping field and whether the member is a reference.
 * GetValue and SetValue walk the parent chain and translate between null and the sentinel.
 * CreateAccessor emits an IFieldAccessor through the shared type cache, and subclasses supply the
 * getter and setter IL.
 */
using System;
using System.Reflection;
using DevExpress.Xpo.Metadata.Helpers;
using System.Reflection.Emit;

namespace DevExpress.Xpo.Metadata.Reflection {
	[Serializable]
	public abstract class ReflectionMemberInfo : XPMemberInfo {
		string name;
		string defaultMappingField;
		protected override void DropCache() {
			// Resetting inited makes the next Init recompute the sentinel, mapping field and
			// reference flag.
			inited = false;
			base.DropCache();
		}
		MemberInfo info;
		bool isReference;
		XPClassInfo referenceType;
		object nullValue;
		bool inited = false;
		private object NullValue {
			get {
				Init();
				return nullValue;
			}
		}
		protected ReflectionMemberInfo(XPClassInfo owner, MemberInfo info, XPMemberInfo valueParent, bool isReadOnly)
			: base(owner, isReadOnly) {
			this.info = info;
			this.valueParent = valueParent;
			ReflectionMemberInfo rParent = valueParent as ReflectionMemberInfo;
			// A member nested as A.B.C adds itself to the sub-member lists of both B and A.
			while (rParent != null) {
				rParent.subMembersArray.Add(this);
				rParent = rParent.valueParent as ReflectionMemberInfo;
			}
			// The parent's name is already composed, so a "City" field under "Address" becomes
			// "Address.City".
			name = valueParent != null ? this.valueParent.Name + '.' + info.Name : info.Name;
		}
		protected void Init() {
			if (inited) return;
			if (HasAttribute(typeof(NullValueAttribute))) {
				nullValue = ((NullValueAttribute)GetAttributeInfo(typeof(NullValueAttribute))).Value;
			} else {
				// Without NullValueAttribute, DateTime members use new DateTime(0) as the
				// sentinel, so a zero-tick date reads back as null.
				nullValue = MemberType == typeof(System.DateTime) ? new System.DateTime(0) : null;
			}
			// Mapping fields are concatenated without a separator, so "Address" plus "City" gives
			// "AddressCity".
			defaultMappingField = valueParent != null ? valueParent.MappingField + info.Name : info.Name;
			isReference = typeof(IXPSimpleObject).IsAssignableFrom(MemberType) && MemberType.IsClass;
			inited = true;
		}
		public override string Name { get { return name; } }
		public override string AssociationName {
			get {
				return ((AssociationAttribute)GetAttributeInfo(typeof(AssociationAttribute))).Name;
			}
		}
		public override XPClassInfo ReferenceType {
			get {
				Init();
				if (isReference && referenceType == null)
					referenceType = Owner.Dictionary.GetClassInfo(MemberType);
				return referenceType;
			}
		}
		/// <summary>
		/// Returns target when asked for this member. Otherwise it extracts this member from the
		/// value the parent extracts, and maps the sentinel to null.
		/// </summary>
		public override object GetConst(object target, XPMemberInfo targetMember) {
			if (this == targetMember)
				return target;
			object result = valueParent != null ? internalGetValue(valueParent.GetConst(target, targetMember)) : target;
			if (result != null && result.Equals(NullValue)) {
				result = null;
			}
			return result;
		}
		public override object GetValue(IXPSimpleObject theObject) {
			object value = internalGetValue(valueParent != null ? valueParent.GetValue(theObject) : theObject);
			if (NullValue == null || !NullValue.Equals(value))
				return value;
			return null;
		}
		public override void SetValue(IXPSimpleObject theObject, object theValue) {
			if (!IsReadOnly) {
				if (theValue == null)
					theValue = NullValue;
				// The parent is a struct, so the value read is a copy. The change is made on that
				// copy and then written back through the parent, or it would be lost.
				if (valueParent != null) {
					Object theParent = valueParent.GetValue(theObject);
					internalSetValue(theParent, theValue);
					valueParent.SetValue(theObject, theParent);
				} else {
					internalSetValue(theObject, theValue);
				}
			}
		}
		protected abstract void EmitGetter(ILGenerator ilGenerator);
		protected abstract void EmitSetter(ILGenerator ilGenerator);
		public interface IFieldAccessor {
			void SetValue(object theObject, object value);
			object GetValue(object theObject);
		}
		protected IFieldAccessor CreateAccessor() {
			return (IFieldAccessor)ReflectionClassInfo.CreateTypeInstance(CreateAcc, info);
		}
		void CreateAcc(TypeBuilder RelType) {
			RelType.AddInterfaceImplementation(typeof(IFieldAccessor));
			MethodBuilder meth = RelType.DefineMethod("GetValue",
				MethodAttributes.Public | MethodAttributes.Virtual,
				typeof(object),
				new Type[] { typeof(object) });
			ILGenerator ilGenerator = meth.GetILGenerator();
			ilGenerator.Emit(OpCodes.Ldarg_1);
			// Members of an IntermediateClassInfo owner are accessed on IntermediateObject instead
			// of the owner's class type.
			Type parentClassType = Owner is IntermediateClassInfo ? typeof(IntermediateObject) : Owner.ClassType;
			if (valueParent != null) {
				// A struct parent arrives boxed. It is copied into a local, and the local's
				// address is passed so that EmitGetter can read the field from a managed pointer.
				LocalBuilder local1 = ilGenerator.DeclareLocal(valueParent.MemberType);
				ilGenerator.Emit(OpCodes.Unbox, valueParent.MemberType);
				ilGenerator.Emit(OpCodes.Ldobj, valueParent.MemberType);
				ilGenerator.Emit(OpCodes.Stloc_0, local1);
				ilGenerator.Emit(OpCodes.Ldloca_S, local1);
			} else {
				ilGenerator.Emit(OpCodes.Castclass, parentClassType);
			}
			EmitGetter(ilGenerator);
			// Value-type results are boxed to match the object return type.
			if (MemberType.IsValueType) {
				ilGenerator.Emit(OpCodes.Box, MemberType);
			}
			ilGenerator.Emit(OpCodes.Ret);
			RelType.DefineMethodOverride(meth, typeof(IFieldAccessor).GetMethod("GetValue"));
			meth = RelType.DefineMethod("SetValue",
				MethodAttributes.Public | MethodAttributes.Virtual,
				null,
				new Type[] { typeof(object), typeof(object) });
			ilGenerator = meth.GetILGenerator();
			Label continueDefaultBranch = ilGenerator.DefineLabel();
			// For read-only members the emitted SetValue is just a return.
			if (!IsReadOnly) {
				if (MemberType.IsValueType) {
					ilGenerator.Emit(OpCodes.Ldarg_2);
					// A null value for a value-type member jumps straight to the return and leaves
					// the member unchanged.
					ilGenerator.Emit(OpCodes.Brfalse_S, continueDefaultBranch);
				}
				ilGenerator.Emit(OpCodes.Ldarg_1);
				if (valueParent != null) {
					// Unbox yields a pointer into the boxed struct, so the setter writes into that
					// box in place.
					ilGenerator.Emit(OpCodes.Unbox, valueParent.MemberType);
				} else {
					ilGenerator.Emit(OpCodes.Castclass, parentClassType);
				}
				ilGenerator.Emit(OpCodes.Ldarg_2);
				if (MemberType.IsValueType) {
					ilGenerator.Emit(OpCodes.Unbox, MemberType);
					ilGenerator.Emit(OpCodes.Ldobj, MemberType);
				} else {
					ilGenerator.Emit(OpCodes.Castclass, MemberType);
				}
				EmitSetter(ilGenerator);
			}
			ilGenerator.MarkLabel(continueDefaultBranch);
			ilGenerator.Emit(OpCodes.Ret);
			RelType.DefineMethodOverride(meth, typeof(IFieldAccessor).GetMethod("SetValue"));
		}
		protected abstract object internalGetValue(object theObject);
		protected abstract void internalSetValue(object theObject, object theValue);
		protected override string GetDefaultMappingField() {
			Init();
			return defaultMappingField;
		}
		public override bool IsStruct {
			// Only value types that IsStorableType rejects count as structs, and only those have
			// their members collected as sub-members.
			get { return MemberType.IsValueType && !XPMemberInfo.IsStorableType(MemberType); }
		}
	}
}
