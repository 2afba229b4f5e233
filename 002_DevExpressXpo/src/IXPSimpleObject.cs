/*
 * Minimal persistent object: a change event, save, delete and reload, plus its Session and class
 * metadata.
 */
using DevExpress.Xpo;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Exceptions;

namespace DevExpress.Xpo {
	public interface IXPSimpleObject {
		event ObjectChangeEventHandler Changed;
		void Save();
		void Delete();
		void Reload();
		Session Session {get;}
		XPClassInfo ClassInfo {get;}
	}
}
