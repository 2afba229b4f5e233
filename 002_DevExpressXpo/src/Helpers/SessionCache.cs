/*
 * Groups a session's working lists for saved, deleted and new objects and for collections with its
 * identity cache; Clear empties all five together.
 */
using System.Collections;

namespace DevExpress.Xpo.Helpers {
	public sealed class SessionCache {
		public ArrayList savedInTransaction = new ArrayList();
		public ArrayList deletedInTransaction = new ArrayList();
		public ArrayList newObjects = new ArrayList();	
		public ArrayList collections = new ArrayList();
		public ObjectCache loadedObjects = new ObjectCache();
		public void Clear() {
			savedInTransaction.Clear();
			deletedInTransaction.Clear();
			newObjects.Clear();
			collections.Clear();
			loadedObjects.Clear();
		}
	}
}
