/*
 * Persistent object contract adding a deleted flag and a settable XPDeletedObject GCRecord.
 */
using DevExpress.Xpo;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Helpers;

namespace DevExpress.Xpo {
	public interface IXPObject : IXPComplexObject, IXPSimpleObject {
		bool IsDeleted {get;}
		XPDeletedObject GCRecord { get;set;}
	}
}
