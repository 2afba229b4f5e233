/*
 * Supplies the value of one member of a persisted object as a query parameter, converted to its
 * storage type.
 */
using System;
using DevExpress.Xpo;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.Generators {
    public class MemberParameter : DevExpress.Xpo.DB.Helpers.Parameter {
        private DevExpress.Xpo.Metadata.XPMemberInfo member;
        public MemberParameter(XPMemberInfo member, IXPSimpleObject theObject) : base(theObject) {
            this.member = member;
        }
        public override object Value {
            get {
                object result = base.Value;
                IXPSimpleObject simpleObject = (base.Value as IXPSimpleObject);
                // A wrapped value that is not a persisted object yields null. For a key member the
                // object itself is returned, without reading the member or converting it.
                if(simpleObject == null)
                    return null;

                if(member.IsKey)
                    return result;

                result = member.GetValue(simpleObject);
                DevExpress.Xpo.DB.ValueConverter converter = member.Converter;
                if(converter != null)
                    result = converter.ConvertToStorageType(result);
                return result;
            }
        }
    }
}
