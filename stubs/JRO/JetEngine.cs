// Stand-in for JRO (Jet and Replication Objects): JetEngine.CompactDatabase on the Jet stand-in's SQLite file,
// done as SQLite's VACUUM INTO. Like JRO it refuses an output file that already exists.
using System.Data;
using Jet.OleDb;

namespace JRO {
	public class JetEngine {
		/// <summary>Writes a compacted copy of the source database to the destination; the source is unchanged.</summary>
		public void CompactDatabase(string SourceConnection, string Destconnection) {
			string destination = new OleDbConnection(Destconnection).DataSource;
			using(OleDbConnection source = new OleDbConnection(SourceConnection)) {
				source.Open();
				using(IDbCommand command = source.CreateCommand()) {
					command.CommandText = "vacuum into @destination";
					IDbDataParameter parameter = command.CreateParameter();
					parameter.ParameterName = "@destination";
					parameter.Value = destination;
					command.Parameters.Add(parameter);
					command.ExecuteNonQuery();
				}
			}
		}
	}
}
