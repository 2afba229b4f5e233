/*
 * Iterates a member collection lazily, yielding only the members a subclass's AcceptItem approves.
 * Each instance is both the enumerable and its own enumerator, so every foreach shares one cursor,
 * and a second pass yields nothing until Reset rewinds the wrapped enumerator.
 */
using System;
using System.Collections;
namespace DevExpress.Xpo.Metadata.Helpers {
    [Serializable]
    public abstract class MemberEnumeratorBase : IEnumerable, IEnumerator {
        IEnumerator allMembers;
        protected abstract bool AcceptItem(XPMemberInfo subject);
        IEnumerator IEnumerable.GetEnumerator() {      // interface for foreach
            return this;
        }
        protected MemberEnumeratorBase(ICollection allMembers) {
            this.allMembers = allMembers.GetEnumerator();
        }
        void IEnumerator.Reset() {
            allMembers.Reset();
        }
        object IEnumerator.Current {
            get { return allMembers.Current; }
        }
        /// <summary>
        /// Skips rejected items in a loop and returns false once the wrapped enumerator runs out,
        /// including at once for an empty collection. Every item must be an XPMemberInfo, since the
        /// cast runs before AcceptItem.
        /// </summary>
        bool IEnumerator.MoveNext() {
            while(true) {
                if(!allMembers.MoveNext()) {
                    return false;
                }
                if(AcceptItem((XPMemberInfo)allMembers.Current)) {
                    return true;
                }
            }
        }
    }
}
