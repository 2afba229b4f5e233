using System;
using System.Collections;
using System.Collections.Specialized;
using System.Text;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Metadata;
using Mono.Data.Sqlite;

namespace DevExpress.Xpo.Tests {
	// Test-only provider over SQLite: the key is declared inside CREATE TABLE, foreign keys are
	// left out (SQLite cannot add them to a table), the schema is read from sqlite_master.
	public class SqliteProvider : ConnectionProviderSqlDefault {
		public SqliteProvider(XPDictionary dictionary, string file) : base(dictionary, new SqliteConnection("Data Source=" + file), AutoCreateOption.DatabaseAndSchema) {}
		protected override bool IsMemoField(XPMemberInfo mi) { return false; }
		/// <summary>
		/// Maps CLR types to SQLite column type names, so bools are stored as bit and enums as
		/// integer, like ints.
		/// </summary>
		protected override SqlTypeMapping[] GetMapping() {
			return new SqlTypeMapping[] {
				new SqlTypeMapping(typeof(LongString), "text"), new SqlTypeMapping(typeof(string), "varchar"),
				new SqlTypeMapping(typeof(bool), "bit"), new SqlTypeMapping(typeof(int), "integer"), new SqlTypeMapping(typeof(Enum), "integer"),
				new SqlTypeMapping(typeof(DateTime), "datetime"), new SqlTypeMapping(typeof(double), "float"), new SqlTypeMapping(typeof(float), "real"),
			};
		}
		protected override string AddAppendedParameter(int number) { return "@p" + number; }
		protected override bool ProviderSupportTopClause { get { return false; } }
		/// <summary>
		/// The Images table and its FullPath field give "iImagesFullPath". CollectIndexesForCreate
		/// looks indexes up by this same name.
		/// </summary>
		protected override string GetDefaultFieldIndexName(string tableName, string fieldName) { return "i" + tableName + fieldName; }
		/// <summary>
		/// The insert runs first, and last_insert_rowid then returns the key SQLite gave it on the
		/// same connection. This works because CreateTable declares the identity column as "integer
		/// primary key", which aliases the rowid.
		/// </summary>
		protected override int GetIdentity(Query sql) {
			ExecSql(sql);
			return Convert.ToInt32(GetScalar(new Query("select last_insert_rowid()")));
		}
		/// <summary>
		/// Runs sql with one parameter whose value is name, filling the single "?" placeholder in
		/// the Collect queries.
		/// </summary>
		object Scalar(string sql, string name) {
			ParameterCollection parameters = new ParameterCollection();
			parameters.Add(new Parameter(name));
			return GetScalar(new Query(sql, parameters));
		}
		public override void CreateTable(DBTable table) {
			StringBuilder columns = new StringBuilder();
			bool identity = false;
			foreach(DBColumn c in table.Columns) {
				// An identity column carries its own key declaration. Every other column gets its
				// mapped type.
				columns.Append(columns.Length == 0 ? "" : ",").Append("\"" + c.Name + "\" " + (c.Identity ? "integer primary key autoincrement" : GetSqlFieldTypeString(c)));
				identity |= c.Identity;
			}
			// Without an identity column, the key columns go into a table-level clause. A table
			// keyed by KeywordName gets: , primary key ("KeywordName").
			if(!identity)
				columns.Append(", primary key (\"" + string.Join("\",\"", new ArrayList(table.PrimaryKey.ColumnsNames).ToArray()) + "\")");
			ExecuteSqlSchemaUpdate("Table", table.Name, string.Empty, "create table \"" + table.Name + "\" (" + columns + ")");
		}
		/// <summary>
		/// Empty, because the key already sits in the column list that CreateTable writes.
		/// </summary>
		public override void CreatePrimaryKey(string tableName, string pkName, StringCollection columns) {}
		public override void CreateForeignKey(string tableName, string fkName, StringCollection columnsNames, string refTableName, StringCollection refColumnsNames) {}
		/// <summary>
		/// Keeps only the tables that sqlite_master does not list, so reopening an existing file
		/// adds no tables.
		/// </summary>
		public override ICollection CollectTablesForCreate(ICollection tables) {
			ArrayList result = new ArrayList();
			foreach(DBTable t in tables)
				if(Convert.ToInt32(Scalar("select count(*) from sqlite_master where type = 'table' and name = ?", t.Name)) == 0)
					result.Add(t);
			return result;
		}
		public override ICollection CollectColumnsForCreate(ICollection tables) {
			ArrayList result = new ArrayList();
			foreach(DBTable t in tables) {
				ArrayList names = new ArrayList();
				foreach(object[] row in GetData(new Query("pragma table_info(\"" + t.Name + "\")")))
					names.Add(row[1]);
				// Columns are compared by exact name, case included, and only the missing ones are
				// returned for adding.
				foreach(DBColumn c in t.Columns)
					if(!names.Contains(c.Name))
						result.Add(c);
			}
			return result;
		}
		public override ICollection CollectIndexesForCreate(ICollection tables) {
			ArrayList result = new ArrayList();
			// Each index is checked by the default name of its first column only.
			foreach(DBTable t in tables)
				foreach(DBIndex i in t.Indexes)
					if(Convert.ToInt32(Scalar("select count(*) from sqlite_master where type = 'index' and name = ?", GetDefaultFieldIndexName(t.Name, i.ColumnsNames[0]))) == 0)
						result.Add(i);
			return result;
		}
		/// <summary>
		/// The three empty answers mean no keys, uniques or foreign keys are created apart from
		/// what CreateTable writes.
		/// </summary>
		public override ICollection CollectPrimaryKeysForCreate(ICollection tables) { return new object[0]; }
		public override ICollection CollectUniquesForCreate(ICollection tables) { return new object[0]; }
		public override ICollection CollectForeignKeysForCreate(ICollection tables) { return new object[0]; }
	}
}
