/*
 * Adds member value get and set to IXPObject, by member name or by XPMemberInfo metadata.
 */
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.DataObject {
	public interface IXPDataObject : IXPObject {
		object GetMemberValue(string propertyName);
		void SetMemberValue(string propertyName, object propertyValue);
		object GetMemberValue(XPMemberInfo property);
		void SetMemberValue(XPMemberInfo property, object propertyValue);
	}
}
