using System;
using System.Collections;
using DevExpress.Xpo.Exceptions;

namespace DevExpress.Xpo.Metadata {
	/// <summary>
	/// Registry of class infos. Link classes of many-to-many associations are kept apart, by
	/// association name, since they all share one object type.
	/// </summary>
	public abstract class XPDictionary {
		Hashtable intermediateClasses = new Hashtable();
		public abstract ICollection Classes { get; }
		public abstract void AddClassInfo(XPClassInfo info);
		public abstract XPClassInfo QueryClassInfo(Type classType);
		public abstract XPClassInfo QueryClassInfo(string assemblyName, string className);
		public XPClassInfo GetClassInfo(Type classType) {
			XPClassInfo result = QueryClassInfo(classType);
			if(result == null)
				throw new CannotResolveClassInfoException(classType.Assembly.GetName().Name, classType.FullName);
			return result;
		}
		internal IntermediateClassInfo GetIntermediateClassInfo(XPMemberInfo collection) {
			lock(intermediateClasses) {
				IntermediateClassInfo result = (IntermediateClassInfo)intermediateClasses[collection.AssociationName];
				if(result == null) {
					result = new IntermediateClassInfo(this, collection, collection.GetAssociatedProperty());
					intermediateClasses[collection.AssociationName] = result;
				}
				return result;
			}
		}
	}
}
