/*
 * Exception that wraps a failure together with the SQL text that was being run, keeping that text
 * for callers.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class SqlExecutionErrorException : XpoException {
		string sql;
		protected SqlExecutionErrorException(SerializationInfo info, StreamingContext context):base(info,context) {
			sql = info.GetString("Sql");
		}
		/// <summary>
		/// The message embeds innerException.ToString(), which includes the type and stack trace,
		/// not just Message. A null innerException therefore throws NullReferenceException.
		/// </summary>
		public SqlExecutionErrorException(string sql, Exception innerException) : base(Res.GetString("ConnectionProvider_SqlExecutionError", sql, innerException.ToString()), innerException) { this.sql = sql; }
		public string Sql{ get { return sql;}} 
	}
}
