/*
 * Exception that records a locking option and the SQL text involved, and builds its message from
 * the Session_Locking resource text.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.ComponentModel;
	using System.Runtime.Serialization;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class LockingException : XpoException {
		private LockingOption lockingOption;
		private string        sql;
		protected LockingException(SerializationInfo info, StreamingContext context):base(info,context) {
			// The option is stored as text and parsed back into the enum by its type converter,
			// which uses the member name.
			lockingOption = (LockingOption)TypeDescriptor.GetConverter(typeof(LockingOption)).ConvertFromString(info.GetString("LockingOption"));
			sql=info.GetString("Sql");
		}
		/// <summary>
		/// The option reaches the message by its enum name, followed by the SQL text.
		/// </summary>
		public LockingException(LockingOption lockingOption, string sql) : base(Res.GetString("Session_Locking",lockingOption.ToString(), sql)) { 
			this.lockingOption = lockingOption;
			this.sql = sql;
		}
		public LockingOption LockingOption{ get { return lockingOption; } }
		public string Sql{ get { return sql; } }
	}
}
