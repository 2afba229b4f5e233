/*
 * Gives keys, unique constraints and indexes one shape: a table, an optional name and a list of
 * columns, whose names ColumnsNames reads in order. DBIndex adds whether the index is unique,
 * which GetTable takes from the member's Indexed attribute.
 */
namespace DevExpress.Xpo.DB {
	using System.Collections;
	using System.Collections.Specialized;

	/// <summary>
	/// A key, unique constraint, index or foreign key over some columns of a table. A null Name
	/// lets the provider choose the name.
	/// </summary>
	public abstract class DBTableMultiColumnGadget {
		DBTable table;
		string name;
		ArrayList columns;
		protected DBTableMultiColumnGadget(DBTable table, ICollection columns) : this(table, null, columns) {}
		protected DBTableMultiColumnGadget(DBTable table, string name, ICollection columns) {
			this.table = table;
			this.name = name;
			// The list is copied, so later changes to the caller's collection do not reach this
			// object.
			this.columns = new ArrayList(columns);
		}
		public DBTable Table { get { return table; } }
		public string Name { get { return name; } }
		public ICollection Columns { get { return columns; } }
		public StringCollection ColumnsNames {
			get {
				StringCollection result = new StringCollection();
				// Every entry must be a DBColumn, or the cast in the foreach throws
				// InvalidCastException.
				foreach(DBColumn column in columns)
					result.Add(column.Name);
				return result;
			}
		}
	}
	public class DBUnique : DBTableMultiColumnGadget {
		public DBUnique(DBTable table, string name, ICollection columns) : base(table, name, columns) { }
		public DBUnique(DBTable table, ICollection columns) : base(table, columns) { }
	}
	public class DBIndex : DBTableMultiColumnGadget {
		bool isUnique;
		public DBIndex(DBTable table, ICollection columns, bool isUnique) : base(table, columns) {
			this.isUnique = isUnique;
		}
		public bool IsUnique { get { return isUnique; } }
	}
}
