/*
 * Callback signature receiving an XPClassInfo and returning nothing.
 */
namespace DevExpress.Xpo.Metadata {
	public delegate void ClassInfoEventHandler(XPClassInfo classInfo);
}
