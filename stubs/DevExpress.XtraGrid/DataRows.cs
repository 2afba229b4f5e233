// Stand-in helper for the tree list, grid and report stand-ins: reads the rows and fields of a data
// source (IList, IListSource, ITypedList such as XpoXtraDataAdapter or XPCollection) by field name.
using System;
using System.Collections;
using System.ComponentModel;

namespace DevExpress.XtraGrid {
	internal static class DataRows {
		public static IList List(object dataSource) {
			IListSource source = dataSource as IListSource;
			if(source != null) return source.GetList();
			return dataSource as IList;
		}
		public static PropertyDescriptorCollection Properties(IList list) {
			ITypedList typed = list as ITypedList;
			if(typed != null) return typed.GetItemProperties(null);
			if(list != null && list.Count > 0 && list[0] != null) return TypeDescriptor.GetProperties(list[0]);
			return new PropertyDescriptorCollection(null);
		}
		/// <summary>Reads a field of a row: a property the list describes, else a dotted path ("IPTC.Caption") walked member by member.</summary>
		public static object Value(PropertyDescriptorCollection properties, object row, string field) {
			if(row == null || string.IsNullOrEmpty(field)) return null;
			PropertyDescriptor pd = properties.Find(field, true);
			if(pd != null) return pd.GetValue(row);
			object value = row;
			foreach(string part in field.Split('.')) {
				if(value == null) return null;
				pd = TypeDescriptor.GetProperties(value).Find(part, true);
				if(pd == null) return null;
				value = pd.GetValue(value);
			}
			return value;
		}
		public static void SetValue(IList list, object row, string field, object value) {
			PropertyDescriptor pd = Properties(list).Find(field, true);
			int dot = field.LastIndexOf('.');
			if(pd == null && dot > 0) {
				row = Value(Properties(list), row, field.Substring(0, dot));
				if(row != null) pd = TypeDescriptor.GetProperties(row).Find(field.Substring(dot + 1), true);
			}
			if(pd == null || pd.IsReadOnly) return;
			if(value != null && value != DBNull.Value && !pd.PropertyType.IsInstanceOfType(value)) {
				Type type = Nullable.GetUnderlyingType(pd.PropertyType) ?? pd.PropertyType;
				TypeConverter converter = TypeDescriptor.GetConverter(type);
				value = converter.CanConvertFrom(value.GetType()) ? converter.ConvertFrom(value) : Convert.ChangeType(value, type);
			}
			if(value == DBNull.Value) value = null;
			pd.SetValue(row, value);
		}
		public static string Text(object value) {
			return value == null || value == DBNull.Value ? "" : value.ToString();
		}
		public static int Compare(object a, object b) {
			if(a == null || a == DBNull.Value) return b == null || b == DBNull.Value ? 0 : -1;
			if(b == null || b == DBNull.Value) return 1;
			if(a is string || b is string) return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCultureIgnoreCase);
			try { return Comparer.Default.Compare(a, b); } catch(ArgumentException) { return string.Compare(a.ToString(), b.ToString(), StringComparison.CurrentCulture); }
		}
	}
}
