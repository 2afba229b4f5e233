/*
 * Column flags that combine: Fixed (1) plus Nullable (2) gives 3.
 */
using System;
namespace DevExpress.Xpo.DB {
	[Flags]
	public enum ColumnAttributes {
		Fixed = 1,
		Nullable = 2
	}
}
