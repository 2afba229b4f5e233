/*
 * Marks a unique constraint as the table's primary key, with one constructor that takes an
 * explicit name and one that leaves it out.
 */
namespace DevExpress.Xpo.DB {
    using System.Collections;



    public class DBPrimaryKey : DBUnique {
		public DBPrimaryKey(DBTable table, string name, ICollection columns) : base(table, name, columns) { }
		public DBPrimaryKey(DBTable table, ICollection columns) : base(table, columns) { }
	}
}
