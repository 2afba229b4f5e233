using System.Globalization;

namespace DevExpress.Xpo.Helpers {
	/// <summary>
	/// Limits a select to its first rows: "select  top N ...".
	/// </summary>
	public class TopRecordsModificator : IQueryModificator {
		int topRecords;
		public TopRecordsModificator(int topRecords) {
			this.topRecords = topRecords;
		}
		public int TopRecords { get { return topRecords; } }
		public bool IsPercentage { get { return false; } }
		public string GetStringRepresentation() {
			return string.Format(CultureInfo.InvariantCulture, " top {0}", topRecords);
		}
	}
}
