/*
 * Builds persistence metadata for a CLR type by reflection and creates its instances. The
 * constructor resolves the base class info, copies the type's attributes, collects fields and
 * properties, registers itself with the dictionary and then chooses a constructor. Members of
 * persistent struct members are collected recursively, with the struct member as value parent.
 * CreateObject calls the chosen constructor through an emitted ICreator when the class and
 * constructor are public, and through reflection otherwise. Emitted types are created once per key
 * in one shared dynamic module, guarded by a lock.
 */
using System;
using System.Collections;
using System.Reflection;
using System.Reflection.Emit;
using DevExpress.Xpo.Exceptions;

namespace DevExpress.Xpo.Metadata.Reflection {
	[Serializable]
	public class ReflectionClassInfo : XPClassInfo {
		Type classType;
		XPClassInfo baseClass;
		IList ownMembers = new ArrayList();
		IDictionary membersCache = null;
		protected override void DropCache() {
			membersCache = null;
			base.DropCache();
		}
		private void InternalCollectMembers(Type currentType, XPMemberInfo currentValueParent) {
			foreach (FieldInfo info in currentType.GetFields(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.DeclaredOnly)) {
				// A name already registered as an own member is skipped, so the first declaration
				// found wins.
				if (GetOwnMember(info.Name) == null) {
					// Both the field and the class must be public to get the
					// ReflectionEmitFieldInfo variant; anything else gets ReflectionFieldInfo.
					bool isPublic = info.IsPublic && ClassType.IsPublic;
					XPMemberInfo newMember = isPublic ? new ReflectionEmitFieldInfo(this, info, currentValueParent) : new ReflectionFieldInfo(this, info, currentValueParent);
					if (newMember.IsStruct && newMember.HasAttribute(typeof(PersistentAttribute))) {
						InternalCollectMembers(newMember.MemberType, newMember);
					}
				}
			}
			foreach (PropertyInfo info in currentType.GetProperties(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.DeclaredOnly)) {
				try {
					MethodInfo getter = info.GetGetMethod(true);
					MethodInfo setter = info.GetSetMethod(true);
					// Indexers are skipped: a getter that takes parameters cannot back a single
					// persistent value.
					if (getter != null && getter.GetParameters().Length > 0)
						continue;
					// A virtual property that the base class info already knows is an override, so
					// it is not defined a second time here.
					if ((getter != null && getter.IsVirtual || setter != null && setter.IsVirtual) && BaseClass != null && BaseClass.GetMember(info.Name) != null)
						continue;
					if (GetOwnMember(info.Name) == null) {
						// GetAccessors() returns only public accessors and GetAccessors(true)
						// returns all of them, so equal counts mean no accessor is non-public.
						bool isPublic = info.GetAccessors().Length == info.GetAccessors(true).Length && ClassType.IsPublic;
						XPMemberInfo newMember = isPublic ? new ReflectionEmitPropertyInfo(this, info, currentValueParent) : new ReflectionPropertyInfo(this, info, currentValueParent);
						if (newMember.IsStruct && newMember.HasAttribute(typeof(PersistentAttribute))) {
							InternalCollectMembers(newMember.MemberType, newMember);
						}
					}
				} catch (System.Security.SecurityException) { }
			}
		}
		private void CollectMembers(Type currentType) {
			InternalCollectMembers(classType, null);
			// With no persistent base class info, members declared on the CLR ancestors are
			// collected into this class. Otherwise they are left to BaseClass.
			if (BaseClass == null) {
				for (Type t = classType.BaseType; t != null; t = t.BaseType) {
					InternalCollectMembers(t, null);
				}
			}
		}
		public override void AddMember(XPMemberInfo newMember) {
			ownMembers.Add(newMember);
			// Clearing the cache makes the next GetOwnMember rebuild it with the new member
			// included.
			membersCache = null;
			base.AddMember(newMember);
		}
		protected internal override XPMemberInfo GetOwnMember(string memberName) {
			// The name lookup is built lazily from OwnMembers. Two members with the same name
			// would make Hashtable.Add throw, and an unknown name returns null.
			if (membersCache == null) {
				membersCache = new Hashtable();
				foreach (XPMemberInfo info in OwnMembers) {
					membersCache.Add(info.Name, info);
				}
			}
			return (XPMemberInfo)membersCache[memberName];
		}
		public ReflectionClassInfo(Type classType, XPDictionary dictionary)
			: base(dictionary) {
			this.classType = classType;
			// BaseClass is set before members are collected because the property loop checks
			// overrides against it.
			baseClass = Dictionary.QueryClassInfo(classType.BaseType);
			foreach (Attribute attribute in classType.GetCustomAttributes(false)) {
				AddAttribute(attribute);
			}
			CollectMembers(classType);
			InitServiceMembers();
			CheckMembers();
			Dictionary.AddClassInfo(this);
			InitConstructors();
		}
		ConstructorInfo _constr;
		int _contrParamCount = -1;
		Type _sessionType;
		void InitConstructors() {
			if (!typeof(IXPSimpleObject).IsAssignableFrom(ClassType))
				throw new RequiredInterfaceMissingException(ClassType);
			// Abstract classes keep _contrParamCount at -1, so CreateObject reaches its default
			// case and throws.
			if (ClassType.IsAbstract) {
				return;
			}
			ConstructorInfo[] allConstructors = classType.GetConstructors(BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance);
			foreach (ConstructorInfo constr in allConstructors) {
				ParameterInfo[] parameters = constr.GetParameters();
				// The first choice is a (Session, class info) constructor whose second parameter
				// type accepts this class info object.
				if (parameters.Length == 2 && (typeof(Session).IsAssignableFrom(parameters[0].ParameterType)) && parameters[1].ParameterType.IsInstanceOfType(this)) {
					_constr = constr;
					_contrParamCount = 2;
					break;
				}
			}
			if (_constr == null) {
				foreach (ConstructorInfo constr in allConstructors) {
					ParameterInfo[] parameters = constr.GetParameters();
					if (parameters.Length == 1 && typeof(Session).IsAssignableFrom(parameters[0].ParameterType)) {
						_constr = constr;
						_contrParamCount = 1;
						// _sessionType is kept only for a Session subclass, so that CreateObject
						// can check the session and the emitted code can cast it.
						_sessionType = parameters[0].ParameterType == typeof(Session) ? null : parameters[0].ParameterType;
						break;
					}
				}
			}
			if (_constr == null) {
				foreach (ConstructorInfo constr in allConstructors) {
					ParameterInfo[] parameters = constr.GetParameters();
					if (parameters.Length == 0) {
						_constr = constr;
						_contrParamCount = 0;
						break;
					}
				}
			}
			// The emitted creator lives in a separate dynamic assembly, so it is built only for a
			// public constructor of a public class.
			if (_constr != null && _constr.IsPublic && ClassType.IsPublic)
				creator = (ICreator)CreateTypeInstance(CreateCreator, ClassType);
		}
		void CreateCreator(TypeBuilder RelType) {
			RelType.AddInterfaceImplementation(typeof(ICreator));
			MethodBuilder meth = RelType.DefineMethod("Create",
				MethodAttributes.Public | MethodAttributes.Virtual,
				typeof(IXPSimpleObject),
				new Type[] { typeof(Session), typeof(XPClassInfo) });
			ILGenerator ilGenerator = meth.GetILGenerator();
			// Argument 0 is the generated creator itself, so the session is argument 1 and the
			// class info is argument 2. A two-parameter constructor emits ldarg.1, ldarg.2,
			// newobj, ret.
			if (_contrParamCount > 0) {
				ilGenerator.Emit(OpCodes.Ldarg_1);
				if (_sessionType != null) {
					ilGenerator.Emit(OpCodes.Castclass, _sessionType);
				}
			}
			if (_contrParamCount > 1) {
				ilGenerator.Emit(OpCodes.Ldarg_2);
			}
			ilGenerator.Emit(OpCodes.Newobj, _constr);
			ilGenerator.Emit(OpCodes.Ret);
			RelType.DefineMethodOverride(meth, typeof(ICreator).GetMethod("Create"));
		}
		public override XPClassInfo BaseClass {
			get { return baseClass; }
		}
		public override ICollection OwnMembers {
			get { return ownMembers; }
		}
		public override string FullName {
			get { return classType.FullName; }
		}
		public override string AssemblyName {
			get { return ClassType.Assembly.GetName().Name; }
		}
		protected override string GetDefaultTableName() {
			return ClassType.Name;
		}
		protected override bool CanPersist {
			get { return typeof(IXPSimpleObject).IsAssignableFrom(classType) && !HasAttribute(typeof(NonPersistentAttribute)); }
		}
		public override Type ClassType {
			get { return classType; }
		}
		ICreator creator;
		public override IXPSimpleObject CreateObject(Session session) {
			IXPSimpleObject result = null;
			switch (_contrParamCount) {
				case 0:
					// A parameterless constructor cannot receive a session, so it is accepted only
					// for the default session.
					if (session != Session.DefaultSession)
						throw new SessionCtorAbsentException(this);
					if (creator != null) {
						result = creator.Create(session, this);
					} else {
						result = _constr.Invoke(null) as IXPSimpleObject;
					}
					break;
				case 1:
					if (_sessionType != null && !_sessionType.IsInstanceOfType(session))
						throw new SessionCtorAbsentException(this);
					if (creator != null) {
						result = creator.Create(session, this);
					} else {
						result = _constr.Invoke(new object[] { session }) as IXPSimpleObject;
					}
					break;
				case 2:
					if (creator != null) {
						result = creator.Create(session, this);
					} else {
						result = _constr.Invoke(new object[] { session, this }) as IXPSimpleObject;
					}
					break;
				default:
					throw new SessionCtorAbsentException(this);
			}
			// The new object must report the session it was created for, or SessionMixingException
			// is thrown.
			if (result.Session != session)
				throw new SessionMixingException(session, result);
			return result;
		}
		public interface ICreator {
			IXPSimpleObject Create(Session session, XPClassInfo ci);
		}
		static int num = 0;
		static ModuleBuilder moduleBuilder;
		static Hashtable types = new Hashtable();
		public delegate void CreateType(TypeBuilder builder);
		/// <summary>
		/// Generated instances are cached for the whole process in a static table keyed by an
		/// arbitrary object. Class types and MemberInfo keys share this table.
		/// </summary>
		internal static object CreateTypeInstance(CreateType typeCreator, object type) {
			lock (types) {
				if (moduleBuilder == null) {
					var an = new AssemblyName();
					an.Name = "XpoTempAssembly";
					var ab = AppDomain.CurrentDomain.DefineDynamicAssembly(an, AssemblyBuilderAccess.Run);
					moduleBuilder = ab.DefineDynamicModule("XpoTempModule");
				}
				object accessor = types[type];
				if (accessor == null) {
					// The counter gives each generated type a distinct name within the module.
					num++;
					TypeBuilder RelBuilder = moduleBuilder.DefineType(num.ToString("Type{0}"), TypeAttributes.NotPublic);
					typeCreator(RelBuilder);
					// The generated type defines no constructor of its own, so it is instantiated
					// through the default parameterless one.
					accessor = RelBuilder.CreateType().GetConstructor(new Type[0]).Invoke(null);
					types[type] = accessor;
				}
				return accessor;
			}
		}
	}
}
