using System;
using System.Collections;
using DevExpress.Data;

namespace DevExpress.Xpo.XtraData {
	public partial class XpoXtraDataAdapter {
		/// <summary>
		/// The detail list of a row is the row's collection property for the relation, wrapped in an
		/// adapter one level deeper whose relation names carry this relation's name as prefix. A row
		/// whose property holds no collection has no detail list.
		/// </summary>
		IList IRelationList.GetDetailList(int index, int relationIndex) {
			XPCollection detail = (XPCollection)Relations[relationIndex].GetValue(InnerList[index]);
			if(detail == null) return null;
			return new XpoXtraDataAdapter(detail, ((IRelationList)this).GetRelationName(index, relationIndex) + ".", depth + 1);
		}
	}
}
