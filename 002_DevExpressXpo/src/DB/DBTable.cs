/*
 * Holds the schema model that ConnectionProvider.GetTable builds from class metadata. A table owns
 * lists of its columns, indexes, unique constraints and foreign keys, plus one primary key. Each
 * column points back to its table and to the member whose value it stores.
 */
namespace DevExpress.Xpo.DB {
	using System.Collections;
	using DevExpress.Xpo.Metadata;

	/// <summary>
	/// A table of the schema model, built from class metadata.
	/// </summary>
	public class DBTable {
		string name;
		bool isView;
		/// <summary>
		/// The lists are created once and handed out by the getters, so callers add to them in
		/// place; GetTable fills Columns, Indexes and ForeignKeys this way.
		/// </summary>
		ArrayList columns = new ArrayList();
		ArrayList indexes = new ArrayList();
		ArrayList uniques = new ArrayList();
		ArrayList foreignKeys = new ArrayList();
		/// <summary>
		/// Null until set; GetTable sets it last, over the key columns it gathered in member order.
		/// </summary>
		DBPrimaryKey primaryKey;
		public DBTable(string name) { this.name = name; }
		public string Name { get { return name; } }
		public ArrayList Columns { get { return columns; } }
		public ArrayList Indexes { get { return indexes; } }
		public ArrayList Uniques { get { return uniques; } }
		public ArrayList ForeignKeys { get { return foreignKeys; } }
		public DBPrimaryKey PrimaryKey { get { return primaryKey; } set { primaryKey = value; } }
		public bool IsView { get { return isView; } set { isView = value; } }
	}
	/// <summary>
	/// A column and the member it stores; an identity column numbers new rows itself.
	/// </summary>
	public class DBColumn {
		DBTable table;
		string name;
		XPMemberInfo memberInfo;
		bool isKey;
		bool identity;
		public DBColumn(DBTable table, string name, XPMemberInfo memberInfo, bool isKey, bool identity) {
			this.table = table;
			this.name = name;
			this.memberInfo = memberInfo;
			this.isKey = isKey;
			this.identity = identity;
		}
		public DBTable Table { get { return table; } }
		public string Name { get { return name; } }
		public XPMemberInfo MemberInfo { get { return memberInfo; } }
		public bool IsKey { get { return isKey; } }
		public bool Identity { get { return identity; } }
	}
}
