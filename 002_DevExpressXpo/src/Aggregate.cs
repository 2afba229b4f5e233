/*
 * Enumerates aggregate kinds: None, plus count, maximum, minimum, average and sum.
 */
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Helpers;

namespace DevExpress.Xpo {
	public enum Aggregate { None, Count, Max, Min, Avg, Sum }
}
