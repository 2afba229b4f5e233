/*
 * Generates a SQL select for a class. Criteria become a where clause over an association tree,
 * requested member paths become aliased columns, sort properties become an order by list, and
 * query modificators form a prefix before the columns. The static GenerateSelect overloads fill in
 * a null formatter, criteria or modificators, and each ends in the private constructor followed by
 * GenerateSql. Every column and sort key is qualified by the alias of the tree node its path
 * resolves to.
 */
using System.Collections.Specialized;
using System.Globalization;

using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using System.Resources;
using System.Collections.Generic;

namespace DevExpress.Xpo.Generators {
    public sealed class SelectSqlGenerator : BaseSqlGenerator {
        private MemberPathCollection properties;
        private SortingCollection sorting;

        private MemberPathCollection Properties { get { return properties; } }

        /// <summary>
        /// Returns null rather than an empty string when there is nothing to sort, so
        /// InternalGenerateSql can omit the order by clause entirely.
        /// </summary>
        private string BuildAssociationBySorting() {
            if(sorting == null || sorting.Count == 0) {
                return null;
            }

            StringCollection pieces = new StringCollection();
            XPMemberInfo member;
            foreach(SortProperty sort in sorting) {
                AssociationNode node = GetPropertyNode(sort.PropertyName, false, out member);
                // Each entry has the form alias.[column] asc or desc, and entries are joined with
                // commas in the order of the sorting collection.
                StringListHelper.AddFormat(pieces, "{0}.[{1}] {2}", node.Alias, FormatColumn(member.MappingField), 
                    sort.Direction == DevExpress.Xpo.SortingDirection.Ascending ? "asc" : "desc");
            }
            return StringListHelper.DelimitedText(pieces, ",");
        }

        private string BuildAssociationByProperties(MemberPathCollection properties) {
            StringCollection pieces = new StringCollection();
            XPMemberInfo member;
            foreach(MemberInfoCollection path in properties) {
                AssociationNode node = GetPropertyNode(path, false, out member);
                string prefix = string.Empty;
                XPMemberInfo keyMember;

                // For a reference member the columns come from the referenced class's key, each
                // prefixed with the reference's mapping field.
                if(member.ReferenceType != null) {
                    prefix = member.MappingField;
                    keyMember = member.ReferenceType.KeyProperty;
                }
                else keyMember = member;

                // A compound key expands into one column per persistent sub-member. For example, a
                // reference mapped to Owner with key parts A and B yields alias.[OwnerA] and
                // alias.[OwnerB] before formatting.
                if(keyMember.SubMembers.Count > 0) {
                    foreach(XPMemberInfo submember in keyMember.SubMembers) {
                        if(submember.IsPersistent) {
                            pieces.Add(string.Format(CultureInfo.InvariantCulture, "{0}.[{1}]", node.Alias, FormatColumn(prefix + submember.MappingField)));
                        }
                    }
                }
                else {
                    // A simple key or a plain member contributes its own mapping field.
                    pieces.Add(string.Format(CultureInfo.InvariantCulture, "{0}.[{1}]", node.Alias, FormatColumn(member.MappingField)));
                }
            }
            return StringListHelper.DelimitedText(pieces, ",");
        }

        /// <summary>
        /// Modificator texts are concatenated in list order with no separator, and the result is
        /// placed right after select.
        /// </summary>
        private string BuildModificators() {
            string result = string.Empty;
            foreach(IQueryModificator modificator in QueryModificators) {
                result += modificator.GetStringRepresentation();
            }
            return result;
        }

        protected override string InternalGenerateSql(CriteriaOperator criteria) {
            // The criteria are built first. GetJoins runs only inside the final format call, after
            // columns and sorting have been resolved.
            string whereClause = BuildAssociationTree(criteria);
            string columns = BuildAssociationByProperties(Properties);
            string sortbymembers = BuildAssociationBySorting();
            string query_modificators = BuildModificators();
            // The first format only assembles a template whose optional parts depend on the null
            // checks. With no criteria and no sorting it is just select {0} {1} from {2}. The
            // second format fills the template, using {3} as a newline before where and before
            // order by.
            string sql = string.Format(CultureInfo.InvariantCulture, "{0}{1}{2}"
                , "select {0} {1} from {2}"
                , whereClause == null ? string.Empty : "{3}where {4}"
                , sortbymembers == null ? string.Empty : "{3}order by {5}"
            );
            return string.Format(CultureInfo.InvariantCulture, sql,
                    query_modificators, columns, GetJoins(), '\n', whereClause, sortbymembers);
        }

        private SelectSqlGenerator(ISqlGeneratorFormatter formatter, XPClassInfo objectInfo, MemberPathCollection properties, SortingCollection sorting, IQueryModificator[] modificators)
            : base(formatter, objectInfo) {
            // Any modificators held by the base are cleared before the given ones are added, so a
            // null array leaves the list empty.
            QueryModificators.Clear();
            if(modificators != null) {
                QueryModificators.AddRange(modificators);
            }
            this.sorting = sorting;
            this.properties = properties;
        }

        public static Query GenerateSelect(XPClassInfo objectInfo, CriteriaOperator criteria, string propertiesPath) {
            return GenerateSelect(null, objectInfo, criteria, propertiesPath);
        }
        public static Query GenerateSelect(ISqlGeneratorFormatter formatter, XPClassInfo objectInfo
            , CriteriaOperator criteria, string propertiesPath) {
            return GenerateSelect(formatter, objectInfo, criteria, propertiesPath, null);
        }
        public static Query GenerateSelect(XPClassInfo objectInfo, CriteriaOperator criteria
            , MemberPathCollection properties) {
            return GenerateSelect(null, objectInfo, criteria, properties);
        }
        public static Query GenerateSelect(ISqlGeneratorFormatter formatter, XPClassInfo objectInfo
            , CriteriaOperator criteria, MemberPathCollection properties) {
            return GenerateSelect(formatter, objectInfo, criteria, properties, null, null);
        }

        public static Query GenerateSelect(XPClassInfo objectInfo, CriteriaOperator criteria
            , string properties, SortingCollection sorting) {
            return GenerateSelect(null, objectInfo, criteria, properties, sorting);
        }
        public static Query GenerateSelect(ISqlGeneratorFormatter formatter, XPClassInfo objectInfo
            , CriteriaOperator criteria, string properties, SortingCollection sorting) {
            // The string form of the property list is parsed against objectInfo into member paths.
            return GenerateSelect(formatter, objectInfo, criteria
                , new MemberPathCollection(objectInfo, properties), sorting, null);
        }

        public static Query GenerateSelect(XPClassInfo objectInfo, CriteriaOperator criteria
            , MemberPathCollection properties, SortingCollection sorting, IQueryModificator[] modificators) {
            return GenerateSelect(null, objectInfo, criteria, properties, sorting, modificators);
        }
        public static Query GenerateSelect(ISqlGeneratorFormatter formatter, XPClassInfo objectInfo
            , CriteriaOperator criteria, MemberPathCollection properties, SortingCollection sorting
            , IQueryModificator[] modificators) {
            return new SelectSqlGenerator(formatter, objectInfo, properties, sorting, modificators).GenerateSql(criteria);
        }
    }
}
