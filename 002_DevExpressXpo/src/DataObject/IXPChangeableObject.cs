/*
 * Contract for data objects that track edits: callers ask whether the object or one member
 * changed, list changed members, read a member's initial value and reset the change status.
 */
using System;
using System.Collections;
using DevExpress.Xpo;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Helpers;

namespace DevExpress.Xpo.DataObject {
	public interface IXPChangeableObject : IXPDataObject {
		bool IsChanged(IXPChangeableObjectChangesArea area);
		bool IsChanged();
		bool IsMemberChanged(XPMemberInfo member);
		ICollection ChangedMembers { get; }
		object GetMemberInitialValue(XPMemberInfo member);
		object GetMemberInitialValue(string memberName);
		void ResetChangedStatus();
	}
	/// <summary>
	/// Scope for IsChanged: the object alone, or the object with its aggregates.
	/// </summary>
	public enum IXPChangeableObjectChangesArea { Object, ObjectWithAggregates };
}
