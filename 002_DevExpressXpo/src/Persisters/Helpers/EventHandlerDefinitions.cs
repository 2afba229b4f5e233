/*
 * Callback signatures for persister passes: over a collection member, an object's member, a single
 * object, or a list of collected objects.
 */
using DevExpress.Xpo.Helpers;

namespace DevExpress.Xpo.Persisters.Helpers {
	public delegate void ProcessCollectionMember(XPRefCollection collection, Metadata.XPMemberInfo m_);
	public delegate void ProcessMember(IXPSimpleObject theObject, Metadata.XPMemberInfo m);
	public delegate void ProcessObjectMember(IXPSimpleObject theObject);
	public delegate void ProcessCollectedObjects(System.Collections.IList objects);
}
