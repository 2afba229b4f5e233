/*
 * Static helpers for StringCollection that add formatted lines, build a collection from strings,
 * and join the items with a delimiter.
 */
namespace DevExpress.Xpo.Helpers {
    using System.Collections.Specialized;
    using System.Globalization;
	using System.Text;

    public sealed class StringListHelper {
		/// <summary>
		/// The private constructor prevents instances, so only the static members are used.
		/// </summary>
		private StringListHelper() {}
        public static void AddFormat(StringCollection collection, string s, params object[] parameters) {
            // Formatting uses the invariant culture, so numbers and dates come out the same on
            // every machine; for example, "{0}" with 1.5 always gives "1.5".
            collection.Add(string.Format(CultureInfo.InvariantCulture, s, parameters));
        }
        public static StringCollection CreateStringCollection(params string[] strings) {
			StringCollection result = new StringCollection();
			// With no arguments, params gives an empty array, which results in an empty
			// collection.
			result.AddRange(strings);
			return result;
		}
        public static string DelimitedText(StringCollection collection, string delimiter) {
			StringBuilder result = new StringBuilder();
			for(int i = 0; i < collection.Count; i++) {
				result.Append(collection[i]);
				// The delimiter goes only between items; for example, "a", "b" and "c" joined with
				// ", " give "a, b, c". An empty collection gives an empty string.
				if(i != collection.Count - 1) result.Append(delimiter);
			}
			return result.ToString();
		}
    }
}
