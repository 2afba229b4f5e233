/*
 * Callback signature receiving class metadata and an IDbCommand.
 */
using System.Data;
using DevExpress.Xpo;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo {
	public delegate void SchemaInitEventHandler(XPClassInfo classInfo,IDbCommand command);
}
