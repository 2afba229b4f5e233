/*
 * Converts a constant used in a query into the value stored for one column. Object references
 * become their ids, one element is taken from a compound id, and the member's converter then maps
 * the result to its storage type.
 */
using System;
using System.Collections;

using DevExpress.Xpo;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Helpers;

namespace DevExpress.Xpo.Generators {
    public class ConstParameter : Parameter {
        private XPMemberInfo member;
        private XPMemberInfo targetMember;
        public ConstParameter(XPMemberInfo member, object value, XPMemberInfo targetMember) : base(value) {
            this.member = member;
            this.targetMember = targetMember;
        }
        public override object Value {
            get {
                object value = base.Value;
                IXPSimpleObject simpleObject = value as IXPSimpleObject;
                // Key members return the raw constant, skipping both the id lookup and the
                // converter.
                if(member.IsKey)
                    return value;
                if(simpleObject != null) {
                    value = ObjectCache.GetId(simpleObject);
                }
                // A list is a compound id. When targetMember is a reference, it is replaced by the
                // referenced key property, and this change stays in the field for later reads.
                if(value is ArrayList) {
                    if(targetMember.ReferenceType != null)
                        targetMember = targetMember.ReferenceType.KeyProperty;
                    ArrayList compoundIDValue = (ArrayList)value;
                    int index = 0;
                    // Only persistent sub-members are counted, so with persistent A and B and
                    // member B the index is 1. If none matches, the list itself is passed on to
                    // the converter.
                    foreach(XPMemberInfo subMember in targetMember.SubMembers) {
                        if(subMember.IsPersistent) {
                            if(subMember == member) {
                                value = compoundIDValue[index];
                                break;
                            }
                            index++;
                        }
                    }
                }
                else
                    value = member.GetConst(value, targetMember);
                DevExpress.Xpo.DB.ValueConverter converter = member.Converter;
                if(converter != null)
                    value = converter.ConvertToStorageType(value);
                return value;
            }
        }
    }
}
