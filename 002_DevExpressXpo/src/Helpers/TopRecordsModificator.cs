using System.Globalization;

namespace DevExpress.Xpo.Helpers {
	/// <summary>
	/// Limits a select to its first rows (or percent of rows): "select  top N ...".
	/// </summary>
	public class TopRecordsModificator : IQueryModificator {
		int topRecords;
		bool isPercentage;
		public TopRecordsModificator(int topRecords) : this(topRecords, false) {}
		public TopRecordsModificator(int topRecords, bool isPercentage) {
			this.topRecords = topRecords;
			this.isPercentage = isPercentage;
		}
		public int TopRecords { get { return topRecords; } }
		public bool IsPercentage { get { return isPercentage; } }
		public string GetStringRepresentation() {
			return string.Format(CultureInfo.InvariantCulture, " top {0}{1}", topRecords, isPercentage ? " percent" : string.Empty);
		}
	}
}
