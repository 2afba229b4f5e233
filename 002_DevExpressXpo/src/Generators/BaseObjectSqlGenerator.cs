/*
 * Builds parameterized SQL update and delete statements for persistent objects or whole classes,
 * one statement per table in the class hierarchy. The base generator walks from the given class up
 * through its base classes and, for each persistent class that has its own table, points ClassInfo
 * at it and asks the inherited single-query generator for that table's statement. Field lists come
 * from the properties mapped into the current table, with one parameter per column. The delete
 * generator splits large key lists in half and groups objects by class, then issues an update of
 * self-referencing properties before the delete.
 */
using System;
using System.Collections;
using System.Data;
using System.Globalization;
using System.Text;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Exceptions;

namespace DevExpress.Xpo.Generators {
    public abstract class BaseObjectSqlGenerator : BaseSqlGenerator {
        /// <summary>
        /// The object whose values feed the parameters; stays null when the generator is built from
        /// a class alone.
        /// </summary>
        protected IXPSimpleObject theObject;
        /// <summary>
        /// The members to write, stored by GenerateSql and read by GetFieldList while each table's
        /// query is built.
        /// </summary>
        protected MemberInfoCollection properties;

        protected override Parameter ProcessOperand(OperandValueBase theOperand) {
            // Wraps the operand's value in a query parameter instead of emitting it into the SQL
            // text.
            return new Parameter(theOperand.Value);
        }

        protected QueryCollection GenerateSql(CriteriaOperator criteria, MemberInfoCollection properties) {
            return GenerateSql(criteria, properties, true);
        }
        /// <summary>
        /// Null properties means all persistent properties of the starting class. The loop runs
        /// from the most derived class to the root. With reverse set, the root table's query comes
        /// first; delete passes false and keeps the derived-first order. A null query from a table
        /// with nothing to write is skipped.
        /// </summary>
        protected QueryCollection GenerateSql(CriteriaOperator criteria, MemberInfoCollection properties, bool reverse) {
            if (properties == null) {
                properties = new MemberInfoCollection();
                foreach (XPMemberInfo mi in ClassInfo.PersistentProperties) {
                    properties.Add(mi);
                }
            }
            this.properties = properties;
            QueryCollection result = new QueryCollection();
            for (XPClassInfo ci = ClassInfo; ci != null; ci = ci.BaseClass) {
                if (ci.IsPersistent && ci.TableMapType == MapInheritanceType.OwnTable) {
                    // InternalGenerateSql and GetFieldList read ClassInfo, so it must name the
                    // current table's class before the query is built.
                    ClassInfo = ci;
                    Query query = GenerateSql(criteria);
                    if (query != null)
                        result.Add(query);
                    if (ci.BaseClass != null)
                        ClassInfo = ci.BaseClass;
                }
            }
            if (reverse)
                result.Reverse();
            return result;
        }

        protected ArrayList GetFieldList() {
            ArrayList memberRecords = new ArrayList();
            Hashtable addedList = new Hashtable();
            foreach (XPMemberInfo mi in properties) {
                // Only members stored in the current table are taken, so each hierarchy level
                // writes its own columns.
                if (mi.IsMappingClass(ClassInfo)) {
                    object mr = GetSubMembers(mi);
                    if (mr is ArrayList) {
                        // A multi-column member yields a list of records. The source object is
                        // chosen once, from the first record, and used for every record in the
                        // list.
                        MemberRecord memberRecord = (MemberRecord)(((ArrayList)mr)[0]);
                        // A plain member, or a record for the member itself, reads from theObject.
                        // Otherwise the value comes from the referenced object, and is null when
                        // there is no object.
                        IXPSimpleObject value = (mi.ReferenceType == null) || (memberRecord.Member == mi) ? theObject : theObject != null ? (IXPSimpleObject)mi.GetValue(theObject) : null;
                        foreach (MemberRecord record in (ArrayList) mr) {
                            // The column name is the dedup key, so a column reached through two
                            // members gets one parameter and one placeholder. Parameters are added
                            // in the same order as the returned records, which keeps them aligned
                            // with the "?" marks.
                            if (!addedList.ContainsKey(record.MappingField)) {
                                Parameters.Add(new MemberParameter(record.Member, value));
                                addedList.Add(record.MappingField,null);
                                memberRecords.Add(record);
                            }
                        }
                    }
                    else {
                        MemberRecord memberRecord = (MemberRecord)mr;
                        if (!addedList.ContainsKey(memberRecord.MappingField)) {
                            IXPSimpleObject value = (mi.ReferenceType == null) || (memberRecord.Member == mi) ? theObject : theObject != null ? (IXPSimpleObject)mi.GetValue(theObject) : null;
                            Parameters.Add(new MemberParameter(memberRecord.Member, value));
                            addedList.Add(memberRecord.MappingField,null);
                            memberRecords.Add(memberRecord);
                        }
                    }
                }
            }
            return memberRecords;
        }
        protected static CriteriaOperator BuildKeyCriteria(IXPSimpleObject theObject) {
            // Matches rows whose key equals the given object; the object itself is the operand
            // value.
            return new BinaryOperator(theObject.ClassInfo.KeyProperty.Name, theObject);
        }
        protected override void InitData() {
            base.InitData();
            // Sets the alias to the same bracketed table name the update and delete text uses, so
            // conditions built from the tree name that table.
            Root.Alias = "[" + FormatTable(Root.NodeTableName) + "]";
        }
        protected BaseObjectSqlGenerator(ISqlGeneratorFormatter formatter, IXPSimpleObject theObject) : base(formatter, theObject.ClassInfo) { this.theObject = theObject; }
        protected BaseObjectSqlGenerator(IXPSimpleObject theObject) : base(theObject.ClassInfo) { this.theObject = theObject; }
        /// <summary>
        /// Has no object, for statements driven only by criteria over a class.
        /// </summary>
        protected BaseObjectSqlGenerator(ISqlGeneratorFormatter formatter, XPClassInfo classInfo) : base(formatter, classInfo) { }
    }

    public sealed class UpdateSqlGenerator : BaseObjectSqlGenerator {
        /// <summary>
        /// Optional extra condition, added only for the table that the IdClass maps to.
        /// </summary>
        readonly CriteriaOperator idClassCriteria;
        protected override string InternalGenerateSql(CriteriaOperator criteria) {
            // The key is never assigned; it is only used in the condition.
            properties.Remove(ClassInfo.KeyProperty);
            ArrayList fieldList = GetFieldList();
            // Returning null tells GenerateSql to skip this table.
            if (fieldList.Count == 0)
                return null;
            StringBuilder fieldsString = new StringBuilder();
            foreach (MemberRecord info in fieldList) {
                fieldsString.AppendFormat(CultureInfo.InvariantCulture, "[{0}]=?,", FormatColumn(info.MappingField));
            }
            // Drops the trailing comma. For fields A and B the text is "[A]=?,[B]=?".
            fieldsString.Remove(fieldsString.Length - 1, 1);
            string conditionString = BuildAssociationTree(GetFeaturedCriteria(criteria));
            return string.Format(CultureInfo.InvariantCulture,
                "update [{0}] set {1} where {2}",
                FormatTable(Root.NodeTableName),
                fieldsString.ToString(),
                conditionString);
        }
        CriteriaOperator GetFeaturedCriteria(CriteriaOperator criteria) {
            // The condition passes through unchanged unless an IdClass criterion exists and the
            // current table is the IdClass table.
            if (idClassCriteria == null || ClassInfo.IdClass.TableName != ClassInfo.TableName)
                return criteria;
            if (criteria == null)
                return idClassCriteria;
            return new GroupOperator(criteria, idClassCriteria);
        }

        UpdateSqlGenerator(IXPSimpleObject theObject, CriteriaOperator idClassCriteria)
            : base(theObject) {
            this.idClassCriteria = idClassCriteria;
        }
        UpdateSqlGenerator(ISqlGeneratorFormatter formatter, IXPSimpleObject theObject, CriteriaOperator idClassCriteria)
            : base(formatter, theObject) {
            this.idClassCriteria = idClassCriteria;
        }

        UpdateSqlGenerator(ISqlGeneratorFormatter formatter, XPClassInfo classInfo)
            : base(formatter, classInfo) {
        }
        public static QueryCollection GenerateUpdate(IXPSimpleObject theObject, MemberInfoCollection properties, CriteriaOperator criteria, CriteriaOperator idClassCriteria) {
            // The key match is always applied; any extra criteria are ANDed with it.
            return new UpdateSqlGenerator(theObject, idClassCriteria)
                .GenerateSql(criteria != null ? new GroupOperator(GroupOperatorType.And, BuildKeyCriteria(theObject), criteria) : BuildKeyCriteria(theObject), properties);
        }
        public static QueryCollection GenerateUpdate(ISqlGeneratorFormatter formatter, IXPSimpleObject theObject, MemberInfoCollection properties, CriteriaOperator criteria, CriteriaOperator idClassCriteria) {
            return new UpdateSqlGenerator(formatter, theObject, idClassCriteria)
                .GenerateSql(criteria != null ? new GroupOperator(GroupOperatorType.And, BuildKeyCriteria(theObject), criteria) : BuildKeyCriteria(theObject), properties);
        }
        public static QueryCollection GenerateUpdate(ISqlGeneratorFormatter formatter, XPClassInfo classInfo, MemberInfoCollection properties, CriteriaOperator criteria) {
            // Class-level update, limited only by the caller's criteria, with no key match.
            return new UpdateSqlGenerator(formatter, classInfo)
                .GenerateSql(criteria, properties);
        }
        public static QueryCollection GenerateUpdate(XPClassInfo classInfo, MemberInfoCollection properties, CriteriaOperator criteria) {
            return GenerateUpdate(null, classInfo, properties, criteria);
        }
        public static QueryCollection GenerateUpdate(IXPSimpleObject theObject, MemberInfoCollection properties, CriteriaOperator criteria) {
            return GenerateUpdate(theObject, properties, criteria, null);
        }
        public static QueryCollection GenerateUpdate(ISqlGeneratorFormatter formatter, IXPSimpleObject theObject, MemberInfoCollection properties, CriteriaOperator criteria) {
            return GenerateUpdate(formatter, theObject, properties, criteria, null);
        }
        public static QueryCollection GenerateUpdate(IXPSimpleObject theObject, MemberInfoCollection properties) {
            return GenerateUpdate(theObject, properties, null);
        }
        public static QueryCollection GenerateUpdate(ISqlGeneratorFormatter formatter, IXPSimpleObject theObject, MemberInfoCollection properties) {
            return GenerateUpdate(formatter, theObject, properties, null);
        }
    }

    public sealed class DeleteSqlGenerator : BaseObjectSqlGenerator {
        protected override string InternalGenerateSql(CriteriaOperator criteria) {
            string queriesString = BuildAssociationTree(criteria);
            return string.Format(CultureInfo.InvariantCulture,
                "delete from [{0}] where {1}",
                FormatTable(Root.NodeTableName),
                queriesString);
        }

        DeleteSqlGenerator(ISqlGeneratorFormatter formatter, XPClassInfo classInfo)
            : base(formatter, classInfo) {
        }
        public static QueryCollection GenerateDelete(IXPSimpleObject theObject) {
            return GenerateDelete(null, theObject);
        }
        public static QueryCollection GenerateDelete(ISqlGeneratorFormatter formatter, IXPSimpleObject theObject) {
            // Passing null properties fills them with all persistent properties. Passing false
            // keeps the derived-table-first order.
            return new DeleteSqlGenerator(formatter, theObject.ClassInfo)
                .GenerateSql(BuildKeyCriteria(theObject), null, false);
        }
        public static QueryCollection GenerateDelete(XPClassInfo classInfo, IList keys) {
            return GenerateDelete(null, classInfo, keys);
        }
        public static QueryCollection GenerateDelete(ISqlGeneratorFormatter formatter, XPClassInfo classInfo, IList keys) {
            // Keys are objects, not raw key values: a single key is cast and deleted through the
            // per-object path.
            if (keys.Count == 1)
                return GenerateDelete(formatter, (IXPSimpleObject) keys[0]);

            QueryCollection result = new QueryCollection();
            // Lists over 256 are split in half and each half recurses. For 513 keys the halves are
            // 256 and 257; 257 splits again into 128 and 129, so every IN list holds at most 256
            // entries.
            if (keys.Count > 256) {
                ArrayList arrayList = new ArrayList(keys);
                int count = keys.Count / 2;
                arrayList.RemoveRange(count, arrayList.Count - count);
                result.AddRange(GenerateDelete(formatter, classInfo, arrayList));
                arrayList = new ArrayList(keys);
                arrayList.RemoveRange(0, count);
                result.AddRange(GenerateDelete(formatter, classInfo, arrayList));
            }
            else {
                MemberInfoCollection properties = new MemberInfoCollection();
                // Collects object properties whose referenced type this class can be assigned to,
                // meaning references between objects of this hierarchy.
                foreach (XPMemberInfo mi in classInfo.ObjectProperties) {
                    if (classInfo.IsAssignableTo(mi.ReferenceType))
                        properties.Add(mi);
                }

                CriteriaOperator criteria = new InOperator(classInfo.KeyProperty.Name, keys);
                // The update for those references runs on the same key set before the rows are
                // deleted.
                if (properties.Count > 0)
                    result.AddRange(UpdateSqlGenerator.GenerateUpdate(formatter, classInfo, properties, criteria));
                result.AddRange(new DeleteSqlGenerator(formatter, classInfo).GenerateSql(criteria, null, false));
            }
            return result;
        }
        public static QueryCollection GenerateDelete(ICollection objects) {
            return GenerateDelete(null, objects);
        }
        public static QueryCollection GenerateDelete(ISqlGeneratorFormatter formatter, ICollection objects) {
            QueryCollection result = new QueryCollection();
            // Consecutive objects of the same class form one batch; a change of class flushes the
            // current batch. Objects of one class that are separated by another class end up in
            // separate batches.
            XPClassInfo mainClassInfo = null;
            ArrayList keys = new ArrayList();
            foreach (IXPSimpleObject obj in objects) {
                if (mainClassInfo == null) {
                    mainClassInfo = obj.ClassInfo;
                }
                if (obj.ClassInfo != mainClassInfo) {
                    result.AddRange(GenerateDelete(formatter, mainClassInfo, keys));
                    mainClassInfo = obj.ClassInfo;
                    keys.Clear();
                }
                keys.Add(obj);
            }
            // Stays null for an empty collection, which then gives an empty result.
            if (mainClassInfo != null)
                result.AddRange(GenerateDelete(formatter, mainClassInfo, keys));
            return result;
        }
    }
}
