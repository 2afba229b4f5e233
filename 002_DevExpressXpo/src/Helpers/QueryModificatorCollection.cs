/*
 * Holds query modifiers in an untyped list, appended in array order.
 */
using System.Collections;

namespace DevExpress.Xpo.Helpers {
	public class QueryModificatorCollection : CollectionBase {
		public void AddRange(IQueryModificator[] modificators) { InnerList.AddRange(modificators); }
	}
}
