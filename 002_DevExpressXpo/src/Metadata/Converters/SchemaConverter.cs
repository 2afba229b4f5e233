/*
 * Writes an XML model of the persistent classes in a set of assemblies. Convert opens an
 * XmlTextWriter over the output and writes a Model root with two description elements naming
 * XPDataObjectClassInfo and XPDataObjectMemberInfo. It then passes every type of every assembly to
 * ConverType, which looks the type up in a ReflectionDictionary and writes a Class element. Each
 * Class element holds the members that IsConvertibleType and WriteMemberInfo accept, plus
 * attributes filtered by WriteAttributes.
 */
using System.Collections.Generic;
using System;
using System.IO;
using System.Xml;
using System.Reflection;
using System.Data;
using System.Text;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Helpers;
using System.ComponentModel;

namespace DevExpress.Xpo.Metadata.Converters {
    using DevExpress.Xpo.DataObject.Metadata;
    using DevExpress.Xpo.Metadata.Reflection;
    public class SchemaConverter {
        const string ClassInfoName = "DataObject";
        const string MemberInfoName = "DataMember";
        ReflectionDictionary dictionary = new ReflectionDictionary();
        XmlWriter writer;

        /// <summary>
        /// Accepts primitive, enum, string, Guid, decimal, DateTime, TimeSpan and byte[] members
        /// only when they are not collections and their member info is not a ServiceField. Any
        /// other member, such as a reference to another class, returns false and is left out of the
        /// model.
        /// </summary>
        bool IsConvertibleType(XPMemberInfo mi) {
            Type type = mi.MemberType;
            if (type.IsPrimitive || type.IsEnum || type == typeof(string) || type == typeof(Guid)
             || type == typeof(decimal) || type == typeof(DateTime) || type == typeof(TimeSpan)
             || (type.IsArray && type.GetElementType() == typeof(byte))) {
                if (!mi.IsCollection)
                    return !typeof(ServiceField).IsAssignableFrom(mi.GetType());
            }
            return false;
        }
        void WriteDescription(string tagName, string attribName, string name, Type descriptedType, XmlWriter writer) {
            writer.WriteStartElement(tagName);
            writer.WriteAttributeString(attribName, name);
            writer.WriteAttributeString("assembly", descriptedType.Assembly.GetName().Name);
            writer.WriteAttributeString("type", descriptedType.Name);
            writer.WriteEndElement();
        }
        void WriteAttributes(System.Collections.ICollection attributes, XmlWriter writer) {
            writer.WriteStartElement("Attributes");
            string s;
            foreach (Attribute attr in attributes) {
                // An attribute is written only if its type is defined in the same assembly as this
                // converter. NonPersistent attributes are always dropped, and Persistent ones are
                // kept only when MapTo is set.
                if (attr.GetType().Assembly.Equals(this.GetType().Assembly) && !(typeof(NonPersistentAttribute).IsAssignableFrom(attr.GetType())) &&
                    (!typeof(PersistentAttribute).IsAssignableFrom(attr.GetType()) || ((PersistentAttribute)attr).MapTo != null)) {

                    s = attr.GetType().Name;
                    // The element name is the attribute type name cut before its last "Attribute",
                    // so "SizeAttribute" becomes "Size".
                    writer.WriteStartElement(s.Substring(0, s.LastIndexOf("Attribute")));
                    foreach (PropertyInfo pi in attr.GetType().GetProperties(BindingFlags.Instance | BindingFlags.Public)) {
                        // Only properties declared by the attribute's own type are written, so
                        // inherited ones such as Attribute.TypeId are skipped. Each value is
                        // stored as its ToString text.
                        if (pi.DeclaringType == attr.GetType())
                            writer.WriteAttributeString(pi.Name, pi.GetValue(attr, null).ToString());
                    }
                    writer.WriteEndElement();
                }
            }
            writer.WriteEndElement();
        }
        void WriteMemberInfo(XPMemberInfo mi, XmlWriter writer) {
            if (IsConvertibleType(mi)) {
                // A convertible member is written if it is public or carries a Persistent
                // attribute, so private persistent fields are included too.
                if (mi.HasAttribute(typeof(PersistentAttribute)) || mi.IsPublic) {
                    writer.WriteStartElement("Member");
                    writer.WriteAttributeString("memberinfo", MemberInfoName);
                    writer.WriteAttributeString("name", mi.Name);
                    writer.WriteAttributeString("type", mi.MemberType.Name);
                    WriteAttributes(mi.Attributes, writer);
                    writer.WriteEndElement();
                }
            }
        }
        public void ConverType(XmlWriter writer, Type type) {
            XPClassInfo ti = dictionary.QueryClassInfo(type);
            if (ti == null || !ti.IsPersistent)
                return;
            writer.WriteStartElement("Class");
            writer.WriteAttributeString("classinfo", ClassInfoName);
            writer.WriteAttributeString("assembly", ti.ClassType.Assembly.GetName().Name);
            writer.WriteAttributeString("type", ti.ClassType.Name);
            // If the base class lies in another assembly, only its name is recorded as basetype.
            // Otherwise the base comes from this library, so the first key member found among its
            // members is copied into this class instead.
            if (!ti.BaseClass.ClassType.Assembly.Equals(this.GetType().Assembly))
                writer.WriteAttributeString("basetype", ti.BaseClass.ClassType.Name);
            else {
                foreach (XPMemberInfo mi in ti.BaseClass.Members) {
                    if (mi.IsKey) {
                        WriteMemberInfo(mi, writer);
                        break;
                    }
                }
            }
            // OwnMembers is used so inherited members are not repeated, since the base is covered
            // by basetype or the copied key above.
            foreach (XPMemberInfo mi in ti.OwnMembers)
                WriteMemberInfo(mi, writer);
            WriteAttributes(ti.Attributes, writer);
            writer.WriteEndElement();
        }
        public void Convert(string outputXmlFile, params Assembly[] assemblies) {
            // FileMode.Create overwrites an existing file. The stream is closed only when Convert
            // returns without throwing.
            FileStream fs = new FileStream(outputXmlFile, FileMode.Create);
            Convert(fs, assemblies);
            fs.Close();
        }
        public void Convert(Stream outputXmlFile, params Assembly[] assemblies) {
            // The writer is stored in the field and uses Encoding.Default. It does not close the
            // caller's stream; the Flush at the end makes sure all output reaches the stream.
            this.writer = new XmlTextWriter(outputXmlFile, System.Text.Encoding.Default);
            writer.WriteStartDocument();

            writer.WriteStartElement("Model", "http://www.devexpress.com/products/xpo/schemas/1.0/xpometadata.xsd\\");
            WriteDescription("ClassInfoDescription", "classinfo", ClassInfoName, typeof(XPDataObjectClassInfo), writer);
            WriteDescription("MemberInfoDescription", "memberinfo", MemberInfoName, typeof(XPDataObjectMemberInfo), writer);
            // Types that have no class info or are not persistent are silently skipped by
            // ConverType.
            foreach (Assembly assembly in assemblies)
                foreach (Type type in assembly.GetTypes())
                    ConverType(writer, type);

            writer.WriteEndElement();
            writer.WriteEndDocument();
            writer.Flush();
        }
    }
}
