/*
 * Exception that records a class name and the kind of key property involved. The kind is written
 * into the message by its enum name.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;
	using System.ComponentModel;
	using DevExpress.Xpo.DB;

	[Serializable]
	public class KeyPropertyAbsentException : XpoException {
#pragma warning disable 1591
		/// <summary>
		/// Key is this enum's only member, and its name is what ToString places into the message.
		/// </summary>
		public enum KeyPropertyType{Key}
#pragma warning restore 1591
		string className;
		KeyPropertyType keyType;
		protected KeyPropertyAbsentException(SerializationInfo info, StreamingContext context):base(info,context) {
			className = info.GetString("ClassName");
			// The kind is stored as text and turned back into the enum by its type converter,
			// which parses the member name; for example, "Key" becomes KeyPropertyType.Key.
			keyType = (KeyPropertyType)TypeDescriptor.GetConverter(typeof(KeyPropertyType)).ConvertFromString(info.GetString("KeyType"));
		}
		public KeyPropertyAbsentException(string className,KeyPropertyType keyType) : base(Res.GetString("MetaData_KeyPropertyAbsent",className,keyType.ToString())) {
			this.keyType = keyType;
			this.className = className;
		}
		public string ClassName{ get { return className; }}
		public KeyPropertyType KeyType { get {return keyType;  }}
	}
}
