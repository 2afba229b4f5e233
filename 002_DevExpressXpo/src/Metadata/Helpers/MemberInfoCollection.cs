using System;
using System.Collections;
using DevExpress.Xpo.Exceptions;

namespace DevExpress.Xpo.Metadata.Helpers {
	/// <summary>
	/// A list of members; built from a path such as "EXIF.Make" it holds one member per step.
	/// </summary>
	[Serializable]
	public sealed class MemberInfoCollection : CollectionBase {
		public MemberInfoCollection() {}
		public MemberInfoCollection(XPMemberInfo[] members) {
			InnerList.AddRange(members);
		}
		/// <summary>
		/// Each step is looked up in the class the previous step refers to (its reference type or
		/// its collection's element class). Names of flattened struct members contain a dot
		/// themselves, so a step takes as many parts as it needs to name a member.
		/// </summary>
		public MemberInfoCollection(XPClassInfo classInfo, string path) {
			string[] parts = path.Split('.');
			XPClassInfo ci = classInfo;
			for(int i = 0; i < parts.Length; i++) {
				if(ci == null)
					throw new InvalidPropertyPathException(classInfo.FullName, path);
				string name = parts[i];
				XPMemberInfo member = ci.GetMember(name);
				while(member == null && i + 1 < parts.Length) {
					name += "." + parts[++i];
					member = ci.GetMember(name);
				}
				if(member == null)
					throw new PropertyMissingException(ci.FullName, name);
				Add(member);
				ci = member.IsCollection ? member.CollectionElementType : member.ReferenceType;
			}
		}
		public int Add(XPMemberInfo member) { return InnerList.Add(member); }
		public void Remove(XPMemberInfo member) { InnerList.Remove(member); }
		public XPMemberInfo this[int index] { get { return (XPMemberInfo)InnerList[index]; } }
	}
}
