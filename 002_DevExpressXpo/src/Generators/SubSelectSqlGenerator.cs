using System;
using System.Globalization;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Metadata;

namespace DevExpress.Xpo.Generators {
	/// <summary>
	/// A correlated sub-select over the elements of a collection. Paths starting with "^." are
	/// resolved in the outer query, and aliases are numbered on from the outer query's so they
	/// never clash.
	/// </summary>
	public class SubSelectSqlGenerator : BaseSqlGenerator {
		BaseSqlGenerator parent;
		OperandProperty aggregateProperty;
		Aggregate aggregate;
		public SubSelectSqlGenerator(BaseSqlGenerator parent, string collectionProperty, XPClassInfo elementClass, OperandProperty aggregateProperty, Aggregate aggregate)
			: base(parent.Formatter, elementClass) {
			this.parent = parent;
			this.aggregateProperty = aggregateProperty;
			this.aggregate = aggregate;
		}
		protected internal override string GetIndex() {
			return parent.GetIndex();
		}
		protected internal override AssociationNode GetPropertyNode(string propertyPath, bool strong, out XPMemberInfo member) {
			if(propertyPath.StartsWith("^."))
				return parent.GetPropertyNode(propertyPath.Substring(2), strong, out member);
			return base.GetPropertyNode(propertyPath, strong, out member);
		}
		/// <summary>
		/// "*" without an aggregate, "count(*)" for Count, else the aggregate of the property's
		/// column, e.g. "max(N1.[Value])".
		/// </summary>
		protected override string InternalGenerateSql(CriteriaOperator criteria) {
			string where = BuildAssociationTree(criteria);
			string what = "*";
			if(aggregate == Aggregate.Count) {
				what = "count(*)";
			} else if(aggregate != Aggregate.None) {
				XPMemberInfo member;
				AssociationNode node = GetPropertyNode(aggregateProperty.PropertyName, true, out member);
				what = String.Format(CultureInfo.InvariantCulture, "{0}({1}.[{2}])", aggregate.ToString().ToLower(CultureInfo.InvariantCulture), node.Alias, FormatColumn(member.MappingField));
			}
			return String.Format(CultureInfo.InvariantCulture, "select {0} from {1}{2}", what, GetJoins(), where == null ? string.Empty : " where " + where);
		}
		public Query GenerateSelect(CriteriaOperator criteria) {
			return GenerateSql(criteria);
		}
	}
}
