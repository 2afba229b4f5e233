/*
 * Follows a property path from a bound object through each member but the last, then reads or
 * writes that last member on the object it reaches. The descriptor collection class only passes
 * the descriptors on.
 */
using System;
using System.ComponentModel;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo {
	/// <summary>
	/// A property path of a persistent class as a bindable property named by the path; a null
	/// step on the way gives null.
	/// </summary>
	public class XPPropertyDescriptor : PropertyDescriptor {
		XPClassInfo classInfo;
		MemberInfoCollection path;
		public XPPropertyDescriptor(Session session, XPClassInfo classInfo, string propertyPath) : base(propertyPath, null) {
			this.classInfo = classInfo;
			this.path = new MemberInfoCollection(classInfo, propertyPath);
		}
		/// <summary>
		/// The path's last member supplies the type, read-only flag and value; e.g. for "EXIF.Make"
		/// it is Make.
		/// </summary>
		XPMemberInfo Member { get { return path[path.Count - 1]; } }
		public override Type ComponentType { get { return classInfo.ClassType; } }
		public override Type PropertyType { get { return Member.MemberType; } }
		public override bool IsReadOnly { get { return Member.IsReadOnly; } }
		object GetOwner(object component) {
			object value = component;
			// Walks every member but the last, stopping at the first null it meets.
			for(int i = 0; i < path.Count - 1 && value != null; i++)
				value = path[i].GetValue((IXPSimpleObject)value);
			return value;
		}
		public override object GetValue(object component) {
			object owner = GetOwner(component);
			return owner == null ? null : Member.GetValue((IXPSimpleObject)owner);
		}
		public override void SetValue(object component, object value) {
			object owner = GetOwner(component);
			// When a step on the path is null, the value is dropped and no ValueChanged is raised.
			if(owner != null) {
				Member.SetValue((IXPSimpleObject)owner, value);
				OnValueChanged(component, EventArgs.Empty);
			}
		}
		/// <summary>
		/// Values cannot be reset and are never serialized.
		/// </summary>
		public override bool CanResetValue(object component) { return false; }
		public override void ResetValue(object component) {}
		public override bool ShouldSerializeValue(object component) { return false; }
	}
	public class XPPropertyDescriptorCollection : PropertyDescriptorCollection {
		public XPPropertyDescriptorCollection(Session session, XPClassInfo classInfo, PropertyDescriptor[] descriptors) : base(descriptors) {}
	}
}
