/*
 * Turns table and column names into the text an SQL generator writes.
 */
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Generators;

namespace DevExpress.Xpo.Generators {
	public interface ISqlGeneratorFormatter {
		string FormatTable(string tableName);
		string FormatColumn(string columnName);
	}
}
