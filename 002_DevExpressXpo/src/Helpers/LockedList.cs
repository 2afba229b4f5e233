/*
 * Hashtable keyed by each object to itself, with a nesting lock count; IsLast holds at depth one
 * and the final Unlock clears every entry.
 */
using DevExpress.Xpo;
using System.Collections;

namespace DevExpress.Xpo.Helpers {
	public class LockedList : Hashtable {
		private int lockedCount = 0;
		public void Add(IXPSimpleObject theObject) {
			base.Add(theObject, theObject);
		}
		public void Lock() {
			lockedCount ++;
		}
		public bool IsLast {
			get {return lockedCount == 1;}
		}
		public void Unlock() {
			lockedCount--;
			if(lockedCount == 0)
				Clear();
		}
	}
}
