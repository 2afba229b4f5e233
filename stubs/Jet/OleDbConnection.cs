// Stand-in for the Jet engine reached through OLE DB (Provider=Microsoft.Jet.OLEDB.4.0): the .mdb named by
// Data Source is an SQLite file opened through Mono.Data.Sqlite, created when absent. It keeps the OLE DB
// names its callers use (OleDbConnection, GetOleDbSchemaTable, OleDbSchemaGuid) in its own namespace,
// since System.Data.OleDb does not run on Mono.
using System;
using System.Data;
using System.Data.Common;
using System.IO;
using Mono.Data.Sqlite;

namespace Jet.OleDb {
	/// <summary>The schema rowsets GetOleDbSchemaTable answers.</summary>
	public sealed class OleDbSchemaGuid {
		public static readonly Guid Tables = new Guid("c8b52211-5cf3-11ce-ade5-00aa0044773d");
		public static readonly Guid Table_Constraints = new Guid("c8b52213-5cf3-11ce-ade5-00aa0044773d");
		public static readonly Guid Columns = new Guid("c8b52214-5cf3-11ce-ade5-00aa0044773d");
		public static readonly Guid Indexes = new Guid("c8b5221e-5cf3-11ce-ade5-00aa0044773d");
		public static readonly Guid Foreign_Keys = new Guid("c8b522c4-5cf3-11ce-ade5-00aa0044773d");
		public static readonly Guid Primary_Keys = new Guid("c8b522c5-5cf3-11ce-ade5-00aa0044773d");
	}

	public class OleDbConnection : DbConnection {
		internal readonly SqliteConnection Inner = new SqliteConnection();
		string connectionString = "";
		string dataSource = "";

		public OleDbConnection(string connectionString) { ConnectionString = connectionString; }

		/// <summary>
		/// Only Data Source is used; Provider, User ID and Mode have no meaning for the SQLite file. The path
		/// may be written with backslashes.
		/// </summary>
		public override string ConnectionString {
			get { return connectionString; }
			set {
				DbConnectionStringBuilder jet = new DbConnectionStringBuilder();
				jet.ConnectionString = value;
				dataSource = ((string)jet["Data Source"]).Replace('\\', Path.DirectorySeparatorChar);
				SqliteConnectionStringBuilder sqlite = new SqliteConnectionStringBuilder();
				sqlite.DataSource = dataSource;
				Inner.ConnectionString = sqlite.ConnectionString;
				connectionString = value;
			}
		}
		public override string DataSource { get { return dataSource; } }
		public override string Database { get { return Inner.Database; } }
		public override string ServerVersion { get { return Inner.ServerVersion; } }
		public override ConnectionState State { get { return Inner.State; } }
		public override void ChangeDatabase(string databaseName) { Inner.ChangeDatabase(databaseName); }
		public override void Open() { Inner.Open(); }
		public override void Close() { Inner.Close(); }
		protected override DbTransaction BeginDbTransaction(IsolationLevel isolationLevel) { return Inner.BeginTransaction(isolationLevel); }
		protected override DbCommand CreateDbCommand() { return new OleDbCommand(this); }
		protected override void Dispose(bool disposing) {
			if(disposing) Inner.Dispose();
			base.Dispose(disposing);
		}

		const string AllTables = " from sqlite_master m where m.type in ('table','view') and m.name not like 'sqlite!_%' escape '!'";
		/// <summary>
		/// Answers a schema rowset from SQLite's catalog. Restrictions are matched by position against the
		/// rowset's columns, ignoring case as Jet does; catalog and schema restrictions have no column here.
		/// Ordinals are Int64 and 1-based. SQLite keeps no foreign key names, so a key is named
		/// FK_table_firstcolumn.
		/// </summary>
		public DataTable GetOleDbSchemaTable(Guid schema, object[] restrictions) {
			string sql;
			string[] keys;
			if(schema == OleDbSchemaGuid.Tables) {
				sql = "select m.name TABLE_NAME, upper(m.type) TABLE_TYPE" + AllTables;
				keys = new string[] { null, null, "TABLE_NAME", "TABLE_TYPE" };
			} else if(schema == OleDbSchemaGuid.Columns) {
				sql = "select m.name TABLE_NAME, c.name COLUMN_NAME, c.cid + 1 ORDINAL_POSITION" + AllTables.Replace(" where", ", pragma_table_info(m.name) c where");
				keys = new string[] { null, null, "TABLE_NAME", "COLUMN_NAME" };
			} else if(schema == OleDbSchemaGuid.Primary_Keys) {
				sql = "select m.name TABLE_NAME, c.name COLUMN_NAME, c.pk ORDINAL" + AllTables.Replace(" where", ", pragma_table_info(m.name) c where c.pk > 0 and");
				keys = new string[] { null, null, "TABLE_NAME" };
			} else if(schema == OleDbSchemaGuid.Table_Constraints) {
				sql = "select i.name CONSTRAINT_NAME, m.name TABLE_NAME, 'UNIQUE' CONSTRAINT_TYPE" + AllTables.Replace(" where", ", pragma_index_list(m.name) i where i.[unique] and");
				keys = new string[] { null, null, "CONSTRAINT_NAME", null, null, "TABLE_NAME", "CONSTRAINT_TYPE" };
			} else if(schema == OleDbSchemaGuid.Indexes) {
				sql = "select m.name TABLE_NAME, i.name INDEX_NAME, c.name COLUMN_NAME, c.seqno + 1 ORDINAL_POSITION" + AllTables.Replace(" where", ", pragma_index_list(m.name) i, pragma_index_info(i.name) c where");
				keys = new string[] { null, null, "INDEX_NAME", null, "TABLE_NAME" };
			} else if(schema == OleDbSchemaGuid.Foreign_Keys) {
				sql = "select 'FK_' || m.name || '_' || (select f0.[from] from pragma_foreign_key_list(m.name) f0 where f0.id = f.id and f0.seq = 0) FK_NAME, " +
					"m.name FK_TABLE_NAME, f.[from] FK_COLUMN_NAME, f.[table] PK_TABLE_NAME, f.[to] PK_COLUMN_NAME, f.seq + 1 ORDINAL" + AllTables.Replace(" where", ", pragma_foreign_key_list(m.name) f where");
				keys = new string[] { null, null, "PK_TABLE_NAME", null, null, "FK_TABLE_NAME" };
			} else throw new ArgumentException("Schema rowset not supported: " + schema, "schema");
			DataTable result = new DataTable();
			using(SqliteCommand command = Inner.CreateCommand()) {
				command.CommandText = sql;
				using(IDataReader reader = command.ExecuteReader()) {
					for(int i = 0; i < reader.FieldCount; i++)
						result.Columns.Add(reader.GetName(i), reader.GetName(i).StartsWith("ORDINAL") ? typeof(long) : typeof(string));
					object[] values = new object[reader.FieldCount];
					while(reader.Read()) {
						reader.GetValues(values);
						bool match = true;
						for(int i = 0; restrictions != null && i < restrictions.Length && i < keys.Length; i++)
							if(restrictions[i] != null && keys[i] != null)
								match &= string.Compare(Convert.ToString(values[result.Columns.IndexOf(keys[i])]), Convert.ToString(restrictions[i]), StringComparison.OrdinalIgnoreCase) == 0;
						if(match) result.Rows.Add(values);
					}
				}
			}
			return result;
		}
	}
}
