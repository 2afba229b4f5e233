/*
 * Three member filters over one member list, each a MemberEnumeratorBase subclass that differs
 * only in its AcceptItem test: persistent members, collection members, or persistent members that
 * reference another type.
 */
using System;
using System.Collections;
namespace DevExpress.Xpo.Metadata.Helpers {
    [Serializable]
    public class PersistentMemberEnumerator : MemberEnumeratorBase {
        public PersistentMemberEnumerator(ICollection allMembers) : base(allMembers) {
        }
        protected override bool AcceptItem(XPMemberInfo subject) {
            // A persistent member is still skipped when it has a ValueParent.
            return subject.IsPersistent && subject.ValueParent == null;
        }
    }
    [Serializable]
    public class CollectionMemberEnumerator : MemberEnumeratorBase {
        public CollectionMemberEnumerator(ICollection allMembers) : base(allMembers) {
        }
        protected override bool AcceptItem(XPMemberInfo subject) {
            // Unlike the other two filters, this one does not check persistence.
            return subject.IsCollection;
        }
    }
    [Serializable]
    public class ObjectMemberEnumerator : MemberEnumeratorBase {
        public ObjectMemberEnumerator(ICollection allMembers) : base(allMembers) {
        }
        protected override bool AcceptItem(XPMemberInfo subject) {
            // A persistent member whose ReferenceType is null is rejected.
            return subject.IsPersistent && subject.ReferenceType != null;
        }
    }
}
