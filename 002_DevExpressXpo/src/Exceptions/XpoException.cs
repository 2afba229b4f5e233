/*
 * Base of the library's exceptions, such as ObjectCacheException and SessionMixingException; the
 * protected constructor rebuilds an exception from serialized data.
 */
namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;

	/// <summary>
	/// Base of the library's exceptions.
	/// </summary>
	[Serializable]
	public class XpoException : Exception {
		public XpoException(string message) : base(message) {}
		public XpoException(string message, Exception innerException) : base(message, innerException) {}
		protected XpoException(SerializationInfo info, StreamingContext context) : base(info, context) {}
	}
}
