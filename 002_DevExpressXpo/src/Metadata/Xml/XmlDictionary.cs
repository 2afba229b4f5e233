/*
 * Kept as an empty, obsolete subclass of ReflectionDictionary, so it behaves exactly like it, and
 * any use draws a compiler warning.
 */
using System;
using System.Xml;
using System.Xml.Schema;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Reflection;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.Helpers;
using System.ComponentModel.Design;

namespace DevExpress.Xpo.Metadata.Xml {
    [Obsolete("Use ReflectionDictionary instead")]
    public class XmlDictionary : DevExpress.Xpo.Metadata.Reflection.ReflectionDictionary {
    }
}
