/*
 * Holds member paths, each entry a MemberInfoCollection, built from one member or parsed from a
 * semicolon-separated string against a class description.
 */
using System;
using System.Collections;
namespace DevExpress.Xpo.Metadata.Helpers {
    [Serializable]
    public sealed class MemberPathCollection : CollectionBase {
        public void Insert(int index, MemberInfoCollection mic) { InnerList.Insert(index, mic); }
        public void Remove(MemberInfoCollection mic) { InnerList.Remove(mic); }
        /// <summary>
        /// Add, Insert and Remove go straight to InnerList, so CollectionBase's OnInsert, OnRemove
        /// and OnValidate hooks do not run.
        /// </summary>
        public void Add(MemberInfoCollection mic) { InnerList.Add(mic); }
        public void AddRange(ICollection range) { InnerList.AddRange(range); }
        public MemberInfoCollection this[int index] { get { return ((MemberInfoCollection) (List[index])); } }

        public MemberPathCollection() : base() {
        }
        public MemberPathCollection(XPMemberInfo member) {
            Add(new MemberInfoCollection(new XPMemberInfo[] { member }));
        }
        /// <summary>
        /// Each ';' segment becomes one entry, in order: "A.B;C" gives two entries. An empty string
        /// still gives one entry, because Split returns one empty segment.
        /// </summary>
        public MemberPathCollection(XPClassInfo classInfo, string pathes) {
            string[] p = pathes.Split(';');
            for(int i = 0; i < p.Length; i++) {
                Add(new MemberInfoCollection(classInfo, p[i]));
            }
        }
    }
}
