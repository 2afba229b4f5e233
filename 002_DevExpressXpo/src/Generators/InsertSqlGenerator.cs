/*
 * Builds the SQL insert statement for one persisted object from the fields the base generator
 * collects. Each value is a positional ? placeholder, except that the key column may take a
 * sequence expression when one is supplied.
 */
using System;
using System.Text;
using System.Collections;
using System.Globalization;

using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo.Generators {
    public sealed class InsertSqlGenerator : BaseObjectSqlGenerator {
        private string seqName;
        protected override string InternalGenerateSql(CriteriaOperator criteria) {
            ArrayList fields = GetFieldList();
            // With no fields to write, the statement inserts a row of column defaults.
            if(fields.Count == 0) {
                return string.Format(CultureInfo.InvariantCulture, "insert into [{0}] default values", FormatTable(Root.NodeTableName));
            }

            StringBuilder columnList = new StringBuilder();
            StringBuilder valueList = new StringBuilder();
            for(int i = 0; i < fields.Count; i++) {
                BaseSqlGenerator.MemberRecord record = (BaseSqlGenerator.MemberRecord)fields[i];
                columnList.AppendFormat(CultureInfo.InvariantCulture, "[{0}],", FormatColumn(record.MappingField));
                // When a sequence name is set and the key lives in this class's own table, the
                // sequence text is written inline. The parameter at index i is then dropped, since
                // nothing is bound for that column.
                if(seqName != string.Empty && record.Member.IsKey && ClassInfo.IdClass.TableName == ClassInfo.TableName) {
                    valueList.Append(seqName + ",");
                    Parameters.RemoveAt(i);
                } else {
                    valueList.Append("?,");
                }
            }
            //RemoveTrailingSymbol
            columnList.Remove(columnList.Length - 1, 1);
            valueList.Remove(valueList.Length - 1, 1);

            // For example, fields Id and Name with sequence text S yield insert into
            // [table]([Id],[Name])values(S,?), with the table and column names as formatted.
            return string.Format(CultureInfo.InvariantCulture, "insert into [{0}]({1})values({2})", FormatTable(Root.NodeTableName), columnList.ToString(), valueList.ToString());
        }
        /// <summary>
        /// Without a formatter the sequence name is empty, so every column gets a placeholder.
        /// </summary>
        private InsertSqlGenerator(IXPSimpleObject theObject) : base(theObject) { seqName = string.Empty; }
        private InsertSqlGenerator(ISqlGeneratorFormatter formatter, IXPSimpleObject theObject,string seqName) : base(formatter,theObject) { this.seqName = seqName; }
        public static QueryCollection GenerateInsert(IXPSimpleObject theObject, MemberInfoCollection properties) {
            return new InsertSqlGenerator(theObject).GenerateSql(null, properties);
        }
        public static QueryCollection GenerateInsert(ISqlGeneratorFormatter formatter, IXPSimpleObject theObject, MemberInfoCollection properties) {
            return GenerateInsert(formatter, theObject, properties,String.Empty);
        }
        public static QueryCollection GenerateInsert(ISqlGeneratorFormatter formatter, IXPSimpleObject theObject, MemberInfoCollection properties,string seqName) {
            return new InsertSqlGenerator(formatter,theObject,seqName).GenerateSql(null, properties);
        }
    }
}
