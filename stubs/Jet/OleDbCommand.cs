// Stand-in for the Jet engine's SQL through OLE DB: runs the Jet SQL of the catalog on SQLite, rewriting what
// SQLite refuses. An identity column becomes SQLite's autoincrement key, @@IDENTITY becomes
// last_insert_rowid(), and ALTER TABLE ... ADD CONSTRAINT, which SQLite lacks, becomes a unique index or
// a rebuild of the table with the new primary or foreign key.
using System;
using System.Collections;
using System.Data;
using System.Data.Common;
using System.Text.RegularExpressions;
using Mono.Data.Sqlite;

namespace Jet.OleDb {
	public class OleDbCommand : DbCommand {
		const string Name = @"(\[[^\]]+\]|""[^""]+""|\w+)";
		static readonly Regex identity = new Regex(@"([(,]\s*)" + Name + @"\s[^,]*?\sidentity\b", RegexOptions.IgnoreCase);
		// Jet compares text without regard to case; SQLite does so for columns declared NOCASE.
		static readonly Regex text = new Regex(@"(?<=[\]""]\s)(varchar|char|longtext)\b(\(\d+\))?", RegexOptions.IgnoreCase);
		static readonly Regex addConstraint = new Regex(@"^\s*alter\s+table\s+" + Name + @"\s+add\s+constraint\s+" + Name + @"\s+(primary\s+key|foreign\s+key|unique)\s*(.*)$", RegexOptions.IgnoreCase | RegexOptions.Singleline);
		readonly SqliteCommand inner = new SqliteCommand();
		OleDbConnection connection;
		string commandText = "";
		Match constraint = Match.Empty;

		public OleDbCommand(OleDbConnection connection) { Connection = connection; }

		public override string CommandText {
			get { return commandText; }
			set {
				commandText = value == null ? "" : value;
				string sql = Regex.Replace(commandText, "@@identity", "last_insert_rowid()", RegexOptions.IgnoreCase);
				if(Regex.IsMatch(sql, @"^\s*(create\s+table|alter\s+table\s+\S+\s+add\s)", RegexOptions.IgnoreCase))
					sql = text.Replace(identity.Replace(sql, "$1$2 integer primary key autoincrement"), "$0 collate nocase");
				constraint = addConstraint.Match(sql);
				if(constraint.Success && constraint.Groups[3].Value.ToLowerInvariant() == "unique")
					sql = "create unique index " + constraint.Groups[2].Value + " on " + constraint.Groups[1].Value + constraint.Groups[4].Value;
				inner.CommandText = sql;
			}
		}
		public override int CommandTimeout { get { return inner.CommandTimeout; } set { inner.CommandTimeout = value; } }
		public override CommandType CommandType { get { return inner.CommandType; } set { inner.CommandType = value; } }
		public override bool DesignTimeVisible { get { return false; } set {} }
		public override UpdateRowSource UpdatedRowSource { get { return inner.UpdatedRowSource; } set { inner.UpdatedRowSource = value; } }
		protected override DbConnection DbConnection {
			get { return connection; }
			set {
				connection = (OleDbConnection)value;
				inner.Connection = connection == null ? null : connection.Inner;
			}
		}
		protected override DbTransaction DbTransaction { get { return inner.Transaction; } set { inner.Transaction = (SqliteTransaction)value; } }
		protected override DbParameterCollection DbParameterCollection { get { return inner.Parameters; } }
		protected override DbParameter CreateDbParameter() { return inner.CreateParameter(); }
		public override void Cancel() { inner.Cancel(); }
		public override void Prepare() { inner.Prepare(); }
		public override object ExecuteScalar() { return inner.ExecuteScalar(); }
		protected override DbDataReader ExecuteDbDataReader(CommandBehavior behavior) { return inner.ExecuteReader(behavior); }
		public override int ExecuteNonQuery() {
			if(!constraint.Success || constraint.Groups[3].Value.ToLowerInvariant() == "unique") return inner.ExecuteNonQuery();
			RebuildTable(constraint.Groups[1].Value.Trim('[', ']', '"'), "constraint " + constraint.Groups[2].Value + " " + constraint.Groups[3].Value + " " + constraint.Groups[4].Value);
			return 0;
		}
		/// <summary>
		/// SQLite's way to change a table's constraints: a new table with the old columns plus the constraint,
		/// the rows copied over, the old table dropped, the new one renamed and the old indexes made again,
		/// all or nothing.
		/// </summary>
		void RebuildTable(string table, string tableConstraint) {
			string create = (string)Run("select sql from sqlite_master where type = 'table' and name = @table collate nocase", table, true);
			if(create == null) throw new SqliteException("no such table: " + table);
			ArrayList indexes = new ArrayList();
			using(SqliteCommand c = Sub("select sql from sqlite_master where type = 'index' and tbl_name = @table collate nocase and sql is not null", table))
			using(IDataReader r = c.ExecuteReader())
				while(r.Read()) indexes.Add(r.GetString(0));
			string columns = create.Substring(create.IndexOf('('), create.LastIndexOf(')') - create.IndexOf('('));
			Run("savepoint jet", null, false);
			try {
				Run("create table [" + table + "__jet] " + columns + ", " + tableConstraint + ")", null, false);
				Run("insert into [" + table + "__jet] select * from [" + table + "]", null, false);
				Run("drop table [" + table + "]", null, false);
				Run("alter table [" + table + "__jet] rename to [" + table + "]", null, false);
				foreach(string index in indexes) Run(index, null, false);
				Run("release jet", null, false);
			} catch {
				Run("rollback to jet", null, false);
				Run("release jet", null, false);
				throw;
			}
		}
		SqliteCommand Sub(string sql, string table) {
			SqliteCommand c = connection.Inner.CreateCommand();
			c.Transaction = inner.Transaction;
			c.CommandText = sql;
			if(table != null) c.Parameters.Add(new SqliteParameter("@table", table));
			return c;
		}
		object Run(string sql, string table, bool scalar) {
			using(SqliteCommand c = Sub(sql, table)) return scalar ? c.ExecuteScalar() : c.ExecuteNonQuery();
		}
		protected override void Dispose(bool disposing) {
			if(disposing) inner.Dispose();
			base.Dispose(disposing);
		}
	}
}
