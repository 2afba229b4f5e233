namespace DevExpress.Xpo.DB {
	/// <summary>
	/// Turns a member's value into the value stored and back.
	/// </summary>
	public abstract class ValueConverter {
		public abstract object ConvertToStorageType(object value);
		public abstract object ConvertFromStorageType(object value);
	}
	/// <summary>
	/// A provider's conversion of values of one type to and from what the database holds.
	/// </summary>
	public interface IConvertValue {
		object ConvertFromDB(object value);
		object ConvertToDB(object value);
	}
	/// <summary>
	/// Stands for a string too long for a sized column; a provider maps it to its memo type.
	/// </summary>
	public sealed class LongString {
		LongString() {}
	}
}
