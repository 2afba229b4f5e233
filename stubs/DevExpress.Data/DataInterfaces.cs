// Stand-in for DevExpress.Data: the list interfaces through which grids and tree lists read
// master-detail relations, row filters and sorting from a data source (XpoXtraDataAdapter).
using System.Collections;
using System.ComponentModel;

namespace DevExpress.Data {
	/// <summary>Master-detail relations of a list: for each row, relationIndex picks a detail list.</summary>
	public interface IRelationList {
		int RelationCount {get;}
		string GetRelationName(int index, int relationIndex);
		bool IsMasterRowEmpty(int index, int relationIndex);
		IList GetDetailList(int index, int relationIndex);
	}
	/// <summary>A list that filters its rows by a filter string such as "[Name] LIKE 'a%'".</summary>
	public interface IXtraRowFilter {
		string RowFilter {get; set;}
	}
	/// <summary>A list that sorts its rows by a sort string such as "Name, Date DESC".</summary>
	public interface IXtraSortable {
		string Sort {get; set;}
		bool CanSortColumn(PropertyDescriptor column);
		bool SupportsSorting {get;}
	}
	public enum ColumnSortOrder {
		Ascending,
		Descending
	}
}
