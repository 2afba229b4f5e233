/*
 * Exception that keeps the SQL text it is given and builds its message from the
 * ConnectionProvider_SchemaCorrectionNeeded resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;

	using DevExpress.Xpo.DB;

	[Serializable]
	public class SchemaCorrectionNeededException : XpoException {
		string sql;
		/// <summary>
		/// Restores the SQL text from the "Sql" key.
		/// </summary>
		protected SchemaCorrectionNeededException(SerializationInfo info, StreamingContext context):base(info, context) {
			sql=info.GetString("Sql");
		}
		public SchemaCorrectionNeededException(string sql) : base(Res.GetString("ConnectionProvider_SchemaCorrectionNeeded",sql)) { this.sql = sql; }
		public string Sql{ get { return sql; } }
	}
}
