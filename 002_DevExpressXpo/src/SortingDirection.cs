/*
 * Sort order choice: ascending or descending.
 */
namespace DevExpress.Xpo {
	public enum SortingDirection { Ascending, Descending }
}
