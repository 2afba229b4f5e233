/*
 * Maps .NET properties and fields onto XPO member metadata, and keeps a dictionary of class
 * metadata found by reflection. Each property or field member info copies the member's custom
 * attributes, calls Init and registers itself with its owner class. It decides whether it persists
 * from the member's type, its accessibility and the Persistent and NonPersistent attributes, and
 * it reads or writes values by reflection. The Emit variants instead route reads and writes
 * through an accessor built on first use. ReflectionDictionary caches class infos by
 * assembly-qualified name and by type, resolving misses under a lock, and DesignTimeReflection
 * rebuilds that cache from designer services.
 */
using System;
using System.Collections;
using System.Collections.Specialized;
using System.Globalization;
using System.Reflection;
using System.Reflection.Emit;
using System.ComponentModel;
using System.ComponentModel.Design;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using System.Xml.Schema;

namespace DevExpress.Xpo.Metadata.Reflection
{
	/// <summary>
	/// Member info for a property; the member counts as read-only when the property has no setter.
	/// </summary>
	[Serializable]
	public class ReflectionPropertyInfo : ReflectionMemberInfo		
	{
		PropertyInfo info;
		/// <summary>
		/// Virtual getters are called with Callvirt so that a subclass override is the one invoked;
		/// non-virtual ones use a plain Call.
		/// </summary>
		protected override void EmitGetter(ILGenerator ilGenerator) {
			MethodInfo getMethod = info.GetGetMethod();
			ilGenerator.Emit(getMethod.IsVirtual ? OpCodes.Callvirt : OpCodes.Call, getMethod);
		}
		protected override void EmitSetter(ILGenerator ilGenerator) {
			MethodInfo setMethod = info.GetSetMethod();
			ilGenerator.Emit(setMethod.IsVirtual ? OpCodes.Callvirt : OpCodes.Call, setMethod);
		}
		public ReflectionPropertyInfo(XPClassInfo owner, PropertyInfo pinfo, XPMemberInfo valueParent) : base(owner, pinfo, valueParent, !pinfo.CanWrite) {
			info = pinfo;
			// Attributes, inherited ones included, must be recorded before Init runs and before
			// CanPersist is consulted.
			foreach (Attribute at in info.GetCustomAttributes(true))
				AddAttribute(at);
			Init();
			Owner.AddMember(this);
		}
		/// <summary>
		/// GetAccessors() with no arguments returns only public accessors, so a property whose get
		/// and set are both non-public counts as non-public.
		/// </summary>
		public override bool IsPublic { get { return info.GetAccessors().Length != 0; } }
		protected override bool CanPersist {
			get {
				// A property persists when all of these hold: its type is storable, no property of
				// that name is found on the declaring type's base class, it is readable, and it is
				// not NonPersistent. It must also either have a public getter and be writable, or
				// carry Persistent. A Persistent struct member with no ValueParent persists
				// regardless.
				bool result = IsStorableType(StorageType) && info.DeclaringType.BaseType.GetProperty(Name) == null && info.CanRead && !HasAttribute(typeof(NonPersistentAttribute))
					&& ((info.GetGetMethod() != null && info.CanWrite) || HasAttribute(typeof(PersistentAttribute)));
				result = result || (ValueParent == null && HasAttribute(typeof(PersistentAttribute)) && IsStruct);
				return result;
			}
		}
		public override Type MemberType { get { return info.PropertyType; } }
		protected override object internalGetValue(object theObject) {
			return info.GetValue(theObject, null);
		}
		protected override void internalSetValue(object theObject, object theValue) {
			info.SetValue(theObject, theValue, null);
		}
	}
	/// <summary>
	/// Member info for a field; readonly fields are treated as read-only members.
	/// </summary>
	[Serializable]
	public class ReflectionFieldInfo : ReflectionMemberInfo {
		FieldInfo info;
		protected override void EmitGetter(ILGenerator ilGenerator) {
			// Ldfld and Stfld read and write the field directly.
			ilGenerator.Emit(OpCodes.Ldfld, info);
		}
		protected override void EmitSetter(ILGenerator ilGenerator) {
			ilGenerator.Emit(OpCodes.Stfld, info);
		}
		public ReflectionFieldInfo(XPClassInfo owner, FieldInfo finfo, XPMemberInfo valueParent) : base(owner, finfo, valueParent, finfo.IsInitOnly) {
			info = finfo;
			foreach (Attribute at in info.GetCustomAttributes(true))
				AddAttribute(at);
			Init();
			Owner.AddMember(this);
		}
		protected override bool CanPersist {
			get {
				// Public writable fields persist by default; non-public or readonly fields persist
				// only when marked Persistent.
				bool result = IsStorableType(StorageType) && !HasAttribute(typeof(NonPersistentAttribute))
					&& ((info.IsPublic && !info.IsInitOnly) || HasAttribute(typeof(PersistentAttribute)));
				result = result || (ValueParent == null && HasAttribute(typeof(PersistentAttribute)) && IsStruct);
				return result;
			}
		}
		public override bool IsPublic { get { return info.IsPublic; } }
		public override Type MemberType { get { return info.FieldType; } }
		protected override object internalGetValue(object theObject) {
			return info.GetValue(theObject);
		}
		protected override void internalSetValue(object theObject, object theValue) {
			info.SetValue(theObject, theValue);
		}
	}
    [Serializable]
    public class ReflectionEmitFieldInfo : ReflectionFieldInfo
    {
        /// <summary>
        /// Created by CreateAccessor on the first read or write and reused for every later call.
        /// </summary>
        IFieldAccessor fieldAccessor = null;
        public ReflectionEmitFieldInfo(XPClassInfo owner, FieldInfo pinfo, XPMemberInfo valueParent) : base(owner, pinfo, valueParent) { }
        IFieldAccessor Accessor
        {
            get
            {
                if (fieldAccessor == null) fieldAccessor = CreateAccessor();
                return fieldAccessor;
            }
        }
        protected override object internalGetValue(object theObject)
        {
            return Accessor.GetValue(theObject);
        }

        protected override void internalSetValue(object theObject, object theValue)
        {
            Accessor.SetValue(theObject, theValue);
        }
    }
    [Serializable]
    public class ReflectionEmitPropertyInfo : ReflectionPropertyInfo
    {
        IFieldAccessor fieldAccessor = null;
        public ReflectionEmitPropertyInfo(XPClassInfo owner, PropertyInfo pinfo, XPMemberInfo valueParent) : base(owner, pinfo, valueParent) { }
        IFieldAccessor Accessor
        {
            get
            {
                if (fieldAccessor == null) fieldAccessor = CreateAccessor();
                return fieldAccessor;
            }
        }
        protected override object internalGetValue(object theObject)
        {
            return Accessor.GetValue(theObject);
        }

        protected override void internalSetValue(object theObject, object theValue)
        {
            Accessor.SetValue(theObject, theValue);
        }
    }    
	public class ReflectionDictionary : XPDictionary {
        protected IDictionary classesByName = new HybridDictionary();
        protected IDictionary classesByType = new HybridDictionary();
        /// <summary>
        /// Returns null for types that are not classes implementing IXPSimpleObject, and for
        /// XPDataObject and IntermediateObject. Any other type gets a new ReflectionClassInfo bound
        /// to this dictionary.
        /// </summary>
        protected XPClassInfo ResolveClassInfoByType(Type classType) {
			if(!typeof(IXPSimpleObject).IsAssignableFrom(classType) || !classType.IsClass || classType == typeof(DevExpress.Xpo.DataObject.XPDataObject) || classType == typeof(IntermediateObject))
				return null;
			return new ReflectionClassInfo(classType, this);
		}
		protected virtual XPClassInfo ResolveClassInfoByName(string assemblyName, string typeName) {
            // A null or empty assembly name yields null without attempting a type load.
            if(assemblyName == null || assemblyName == string.Empty) return null;
            Type classType = XPTypeActivator.GetType(assemblyName, typeName);
			if(classType == null) return null;
			return ResolveClassInfoByType(classType);
		}
		/// <summary>
		/// Only the assembly name is upper-cased: assembly "MyApp" with type "Ns.Order" gives
		/// "[MYAPP].Ns.Order", and a null assembly gives "[].Ns.Order".
		/// </summary>
		protected string ClassKeyString(string assemblyName, string typeName) {
			return String.Format(CultureInfo.InvariantCulture, "[{0}].{1}", assemblyName == null ? string.Empty : assemblyName.ToUpper(CultureInfo.InvariantCulture), typeName);
		}
        public override ICollection Classes { 
			get { 
                return classesByName.Values;
			} 
		}
		public override void AddClassInfo(XPClassInfo info) {
            // Add throws if the same key or type is already registered; a class without a
            // ClassType can be found only by name.
            classesByName.Add(ClassKeyString(info.AssemblyName, info.FullName), info);
            if(info.ClassType != null)
                classesByType.Add(info.ClassType, info);
		}
		public override XPClassInfo QueryClassInfo(Type classType) {
            XPClassInfo result;
            // Lookup and resolution share one lock on the dictionary; the lock is re-entrant, so
            // resolution may call back into QueryClassInfo.
            lock (this)
            {
                result = (XPClassInfo)classesByType[classType];
                if (result != null) return result;
                result = ResolveClassInfoByType(classType);
            }
            return result;
		}
		public override XPClassInfo QueryClassInfo(string assemblyName, string className) {
            XPClassInfo result;
            lock (this)
            {
                result = (XPClassInfo)classesByName[ClassKeyString(assemblyName, className)];
                if (result != null) return result;
                result = ResolveClassInfoByName(assemblyName, className);
            }
            return result;
		}
	}
	/// <summary>
	/// Design-time dictionary that finds classes through designer host services; inited records
	/// whether the cache still matches the host's types.
	/// </summary>
	public class DesignTimeReflection : ReflectionDictionary {
		IDesignerHost host;
		ITypeResolutionService res;
		/// <summary>
		/// Maps each visited assembly to whether it is, or references, the assembly that defines
		/// IXPSimpleObject.
		/// </summary>
		Hashtable list = new Hashtable();
		bool inited = false;
		public DesignTimeReflection(IServiceProvider provider) {
			host = (IDesignerHost)provider.GetService(typeof(IDesignerHost));
			res = (ITypeResolutionService)provider.GetService(typeof(ITypeResolutionService));
		}
		/// <summary>
		/// Walks assembly references depth-first, and marking the assembly false before recursing
		/// stops reference cycles. If the assembly qualifies, each of its types is resolved again
		/// through the type resolution service and then queried. An exception returns the result so
		/// far and leaves the assembly marked false.
		/// </summary>
		bool Init(AssemblyName name) {
			bool result = false;
			try {
				Assembly ass = res.GetAssembly(name);
				if(ass == null) return false;
				if(list.Contains(ass)) return (bool)list[ass];
				list.Add(ass, false);
				string xpoName = typeof(IXPSimpleObject).Assembly.GetName().Name;
				if(ass.GetName().Name == xpoName) result = true;
				else foreach(AssemblyName asName in ass.GetReferencedAssemblies()) {
					if(Init(asName)) result = true;
				}
				if(result) {
					foreach(Type t in ass.GetTypes()) {
						Type resType = res.GetType(t.FullName);
						if(resType != null) QueryClassInfo(resType);
					}
				}
				list[ass] = result;
				return result;
			} catch { 
				return result;
			}
		}
		/// <summary>
		/// The cache is checked and rebuilt if needed before classes are listed.
		/// </summary>
		public override ICollection Classes {
			get {
				Init();
				return base.Classes;
			}
		}
		void Init() {
			foreach(XPClassInfo ci in base.Classes)
				if(ci.ClassType != host.GetType(ci.ClassType.FullName)) {
					inited = false;
					break;
				}
			if(!inited) {
				classesByName.Clear();
				classesByType.Clear();

				// The discovery service type is looked up by name through reflection. GetTypes is
				// invoked with typeof(object) and excludeGlobalTypes set to true, and each
				// returned type is queried.
				Type t = typeof(System.ComponentModel.Design.IDesignerHost).Assembly.GetType("System.ComponentModel.Design.ITypeDiscoveryService");
				if(t != null) {
					object service = host.GetService(t);
					if(service != null) {
						System.Collections.ICollection types = (System.Collections.ICollection)t.InvokeMember("GetTypes", BindingFlags.InvokeMethod, null, service, new object[] { typeof(object), true });
						foreach(Type ty in types) QueryClassInfo(ty);
						inited = true;
						return;
					}
				}
				// Without a discovery service, scanning starts from the root component's assembly,
				// and list is cleared afterwards so the next rebuild visits assemblies afresh. If
				// the root type cannot be resolved, inited stays false and the next call retries.
				Type rootType = host.GetType(host.RootComponentClassName);
				if(rootType != null) {
					try {
						Init(rootType.Assembly.GetName());
					} finally {
						list.Clear(); 
					}
					inited = true;
				}
			}
		}
		/// <summary>
		/// The assemblyName argument is ignored: the type is found by name through the host and
		/// keyed by the assembly it actually came from.
		/// </summary>
		protected override XPClassInfo ResolveClassInfoByName(string assemblyName, string typeName) {
			Init();
			Type t = host.GetType(typeName);
			if(t == null) return null;
            XPClassInfo result = (XPClassInfo)classesByName[ClassKeyString(t.Assembly.GetName().Name, typeName)];
            if (result != null) return result;
            return ResolveClassInfoByType(t);
		}
	}
}
