namespace DevExpress.Xpo.Exceptions {
	using System;
	using System.Runtime.Serialization;

	/// <summary>
	/// An object created for one session belongs to another.
	/// </summary>
	[Serializable]
	public class SessionMixingException : XpoException {
		protected SessionMixingException(SerializationInfo info, StreamingContext context) : base(info, context) {}
		public SessionMixingException(Session session, IXPSimpleObject theObject)
			: base(string.Format("The {0} created for a session belongs to another session.", theObject.GetType().FullName)) {}
	}
}
