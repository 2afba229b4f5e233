namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;

	/// <summary>
	/// A second live object with the key of one the session already holds.
	/// </summary>
	[Serializable]
	public class ObjectCacheException : XpoException {
		protected ObjectCacheException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		public ObjectCacheException(IXPSimpleObject theObject, Exception innerException)
			: base(string.Format("The session already holds another {0} with the same key.", theObject.GetType().FullName), innerException) {}
	}
}
