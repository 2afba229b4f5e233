/*
 * Translates an XPO criteria tree into SQL text and a matching ordered parameter list, building a
 * tree of table joins while it resolves property paths. BaseSqlGenerator is the criteria visitor.
 * Each Process call returns one of three things: a SQL fragment string, a Parameter for a
 * constant, or a PropertyAlias for a property path. Binary, In and Null operators combine these
 * into predicates. GenerateSql is the entry point: it resets the parameter list, the alias counter
 * and the root join node, then runs a subclass's InternalGenerateSql, which can visit the criteria
 * through BuildAssociationTree and render the collected joins through GetJoins. Contains and
 * aggregate operands recurse into sub-select generators and merge their parameters, and
 * ManySubSelectSqlGenerator rewrites paths for sub-selects over a many-to-many intermediate class.
 */
using System;
using System.Text;
using System.Collections;
using System.Collections.Specialized;
using System.Globalization;
using DevExpress.Xpo.DB;
using DevExpress.Xpo.DB.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Helpers;

namespace DevExpress.Xpo.Generators {
    #region BaseSqlGenerator
    /// <summary>
    /// Holds per-query state (join tree, parameters, alias counter, join-mode flag), so one
    /// instance produces one query at a time, and each GenerateSql call starts that state afresh.
    /// </summary>
    public abstract class BaseSqlGenerator : ICriteriaProcessor {
        XPClassInfo classInfo;
        public XPClassInfo ClassInfo {
            get { return classInfo; }
            set { classInfo = value; }
        }
        /// <summary>
        /// Root of the join tree for the current query, created by InitData and grown by
        /// GetPropertyNode; each node's Children are keyed so that repeated paths reuse one join
        /// instead of adding another.
        /// </summary>
        AssociationNode root;
        protected AssociationNode Root { get { return root; } }
        /// <summary>
        /// Optional; when null, FormatTable and FormatColumn emit table and column names unchanged.
        /// </summary>
        ISqlGeneratorFormatter formatter;
        public ISqlGeneratorFormatter Formatter { get { return formatter; } }
        /// <summary>
        /// Parameters in the order their "?" placeholders are written into the SQL text; replaced
        /// by a fresh collection on each GenerateSql call.
        /// </summary>
        ParameterCollection parameters;

        /// <summary>
        /// Result of visiting an OperandProperty: the join node whose alias qualifies the columns,
        /// the final member of the path, and one MemberRecord per column (several for a composite
        /// key).
        /// </summary>
        protected struct PropertyAlias {
            public MemberRecord this[int i] {
                get { return (MemberRecord)SubMembers[i]; }
            }
            public ArrayList SubMembers;
            public XPMemberInfo Member;
            public AssociationNode Node;
            public string MappingField;
            /// <summary>
            /// The argument is not read; the constructor builds a placeholder with one MemberRecord
            /// whose member is null, which GetParameter treats as a bare value slot rather than a
            /// column.
            /// </summary>
            public PropertyAlias(object obj) {
                SubMembers = new ArrayList(); SubMembers.Add(new MemberRecord(null, String.Empty));
                Member = null; Node = null; MappingField = String.Empty;
            }
        }

        /// <summary>
        /// One column taking part in a comparison: the member it comes from and the column name to
        /// write.
        /// </summary>
        protected struct MemberRecord {
            public XPMemberInfo Member;
            public string MappingField;
            public MemberRecord(XPMemberInfo member, string mappingField) {
                Member = member; MappingField = mappingField;
            }
        }

        /// <summary>
        /// The counter is reset before the root is created, so the root's alias is always N0 and
        /// later joins get N1, N2 and so on.
        /// </summary>
        protected virtual void InitData() {
            indexCount = 0;
            root = new AssociationNode(classInfo.TableName, GetIndex(), true, classInfo.KeyProperty, null);
        }
        protected abstract string InternalGenerateSql(CriteriaOperator criteria);
        protected BaseSqlGenerator(ISqlGeneratorFormatter formatter, XPClassInfo objectInfo) {
            this.classInfo = objectInfo;
            this.formatter = formatter;
        }
        protected BaseSqlGenerator(XPClassInfo objectInfo) {
            this.classInfo = objectInfo;
        }
        /// <summary>
        /// The order matters because InternalGenerateSql relies on the fresh parameter list and
        /// root node; a null SQL result yields a null Query.
        /// </summary>
        protected DevExpress.Xpo.DB.Helpers.Query GenerateSql(CriteriaOperator criteria) {
            parameters = new DevExpress.Xpo.DB.Helpers.ParameterCollection();
            InitData();
            string sql = InternalGenerateSql(criteria);
            if(sql == null) return null;
            return new DevExpress.Xpo.DB.Helpers.Query(sql, parameters);
        }
        int indexCount = 0;
        /// <summary>
        /// Each call consumes one number: after InitData the first joined node gets "N1" and the
        /// next "N2".
        /// </summary>
        protected internal virtual string GetIndex() {
            return "N" + (indexCount++).ToString();
        }
        protected string FormatTable(string tableName) {
            if(formatter != null) return formatter.FormatTable(tableName);
            else return tableName;
        }
        protected string FormatColumn(string columnName) {
            if(formatter != null) return formatter.FormatColumn(columnName);
            else return columnName;
        }
        /// <summary>
        /// Returns null for null criteria; otherwise it visits the tree, which adds join nodes and
        /// parameters as a side effect, so it must run before GetJoins renders the joins.
        /// </summary>
        protected string BuildAssociationTree(CriteriaOperator criteria) {
            if(criteria == null) return null;
            return (string)criteria.Process(this);
        }
        /// <summary>
        /// Depth-first: every child prepends "(" and appends its own join clause ending in ")", so
        /// joins nest from left to right. With root N0 and one weak child N1 the text becomes
        /// "([T0] N0\nleft join [T1] N1 on N0.[Ref] = N1.[Key])".
        /// </summary>
        void AppendJoins(StringBuilder builder, AssociationNode prevnode) {
            foreach(AssociationNode nd in prevnode.Children.Values) {
                builder.Insert(0, "(");
                builder.AppendFormat(CultureInfo.InvariantCulture, "{3}{4} join [{0}] {1} on {2})", FormatTable(nd.NodeTableName), nd.Alias,
                    GetJoinCondition(prevnode.Alias, nd.Alias, nd.ParentJoinProperty, nd.OwnKeyProperty), '\n', nd.Strong ? "inner" : "left");
                AppendJoins(builder, nd);
            }
        }
        protected string GetJoins() {
            StringBuilder joins = new StringBuilder();
            joins.AppendFormat(CultureInfo.InvariantCulture, "[{0}] {1}", FormatTable(root.NodeTableName), root.Alias);
            AppendJoins(joins, root);
            return joins.ToString();
        }
        /// <summary>
        /// Walks the path from the query's class. For each reference step except the last it adds a
        /// join, and whenever a member is stored in another table of the class hierarchy it adds an
        /// inheritance join. It returns the node owning the last member and leaves that member in
        /// member. A collection member is accepted only as the final step; a collection in the
        /// middle of the path leaves the loop and reaches the throw.
        /// </summary>
        protected AssociationNode GetPropertyNode(MemberInfoCollection propertyPath, bool strong, out XPMemberInfo member) {
            AssociationNode nd = root;
            int max = propertyPath.Count - 1;
            XPClassInfo ci = classInfo;
            for(int i = 0; i <= max; i++) {
                member = propertyPath[i];
                if(member.IsCollection) {
                    if(i == max) {
                        return nd;
                    }
                    break;
                }
                if(!member.IsMappingClass(ci))
                    nd = AppendInheritanceJoinNode(ci, member, nd);
                if(i != max) {
                    nd = AppendJoinNode(member, nd, strong);
                    ci = member.ReferenceType;
                } else return nd;
            }
            throw new Exception();
        }
        /// <summary>
        /// invert flips ordering comparisons for operands swapped in
        /// ProcessOperator(BinaryOperator), so Less with invert gives "&gt;". Equal, NotEqual and
        /// Like are symmetric and ignore it.
        /// </summary>
        string GetBinaryOpName(BinaryOperator op, bool invert) {
            switch(op.OperatorType) {
                case BinaryOperatorType.Equal:
                    return "=";
                case BinaryOperatorType.Less:
                    if(!invert) return "<"; else return ">";
                case BinaryOperatorType.Greater:
                    if(!invert) return ">"; else return "<";
                case BinaryOperatorType.LessOrEqual:
                    if(!invert) return "<="; else return ">=";
                case BinaryOperatorType.GreaterOrEqual:
                    if(!invert) return ">="; else return "<=";
                case BinaryOperatorType.NotEqual:
                    return "<>";
                case BinaryOperatorType.Like:
                    return "like";
                default:
                    throw new UnknownCriteriaOperatorException(op.OperatorType.ToString());
            }
        }
        string GetGroupOpName(GroupOperatorType type) {
            switch(type) {
                case GroupOperatorType.And:
                    return "and";
                case GroupOperatorType.Or:
                    return "or";
                default:
                    throw new UnknownCriteriaOperatorException(type.ToString());
            }
        }
        /// <summary>
        /// With a simple key, the parent's reference column is compared to the child's key column.
        /// With a composite key, one equality is written per persistent sub-member, joined by " and
        /// ", using the same column name on both sides.
        /// </summary>
        string GetJoinCondition(string leftAlias, string rightAlias, XPMemberInfo leftMember, XPMemberInfo rightMember) {
            string result;
            if(rightMember.SubMembers.Count == 0)
                result = String.Format(CultureInfo.InvariantCulture, "{0}.[{2}] = {1}.[{3}]", leftAlias, rightAlias, FormatColumn(leftMember.MappingField), FormatColumn(rightMember.MappingField));
            else {
                result = "";
                foreach(XPMemberInfo subProperty in rightMember.SubMembers) {
                    if(subProperty.IsPersistent) {
                        result += String.Format(CultureInfo.InvariantCulture, "{3}{0}.[{2}] = {1}.[{2}]", leftAlias, rightAlias, FormatColumn(subProperty.MappingField),
                            result == string.Empty ? "" : " and ");
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// Joins another table of the class hierarchy on the key property at both ends. The node is
        /// keyed by table name, so each table joins once per parent node, and its join type follows
        /// the parent.
        /// </summary>
        AssociationNode AppendInheritanceJoinNode(XPClassInfo branch, XPMemberInfo property, AssociationNode prevnode) {
            string name = property.GetMappingTable(branch);
            AssociationNode nd = (AssociationNode)prevnode.Children[name];
            if(nd != null) return nd;
            nd = new AssociationNode(name, GetIndex(), prevnode.Strong, branch.KeyProperty, branch.KeyProperty);
            prevnode.Children.Add(name, nd);
            return nd;
        }
        /// <summary>
        /// Applies the join type to the node and to its whole subtree.
        /// </summary>
        void SetJoinTypeWithSubNodes(AssociationNode node, bool strong) {
            node.Strong = strong;
            foreach(AssociationNode child in node.Children.Values) {
                SetJoinTypeWithSubNodes(child, strong);
            }
        }
        /// <summary>
        /// A join can be inner only if its parent is inner. A node already present for the same
        /// mapping field is reused. If a left join is now requested for an inner node, that node
        /// and its subtree switch to left joins; a left join is never turned back into inner. For
        /// example, path A.B used first in an And branch and later inside an Or ends with both A
        /// and B as left joins.
        /// </summary>
        AssociationNode AppendJoinNode(XPMemberInfo property, AssociationNode prevnode, bool strong) {
            strong = prevnode.Strong ? strong : false;
            AssociationNode nd = (AssociationNode)prevnode.Children[property.MappingField];
            if(nd != null) {
                if(!strong && nd.Strong != strong) SetJoinTypeWithSubNodes(nd, strong);
                return nd;
            }
            nd = new AssociationNode(property.ReferenceType.TableName, GetIndex(), strong, property.ReferenceType.KeyProperty, property);
            prevnode.Children.Add(property.MappingField, nd);
            return nd;
        }
        /// <summary>
        /// Set while visiting Or groups and In operators so that every join created or reused there
        /// is a left join. An inner join would drop rows lacking the referenced object even when
        /// another branch of the Or could match them.
        /// </summary>
        bool forceLeftJoin = false;
        protected ParameterCollection Parameters { get { return parameters; } }
        /// <summary>
        /// Constants become plain parameters; a subclass can override this to build them
        /// differently.
        /// </summary>
        protected virtual DevExpress.Xpo.DB.Helpers.Parameter ProcessOperand(OperandValueBase theOperand) {
            return new DevExpress.Xpo.DB.Helpers.Parameter(theOperand.Value);
        }
        protected QueryModificatorCollection QueryModificators { get { return modificators; } }
        QueryModificatorCollection modificators = new QueryModificatorCollection();
        object ICriteriaProcessor.ProcessOperand(OperandValueBase theOperand) {
            return ProcessOperand(theOperand);
        }
        protected internal virtual AssociationNode GetPropertyNode(string propertyPath, bool strong, out XPMemberInfo member) {
            return GetPropertyNode(new MemberInfoCollection(this.ClassInfo, propertyPath), strong, out member);
        }
        /// <summary>
        /// The path requests inner joins unless an enclosing Or or In has set forceLeftJoin.
        /// </summary>
        object ICriteriaProcessor.ProcessOperand(OperandProperty theOperand) {
            PropertyAlias pa;
            pa.Node = GetPropertyNode(theOperand.PropertyName, !forceLeftJoin, out pa.Member);
            pa.MappingField = pa.Member.MappingField;
            pa.SubMembers = GetMembers(pa.Member);
            return pa;
        }
        object ICriteriaProcessor.ProcessOperator(NotOperator theOperator) {
            return String.Format(CultureInfo.InvariantCulture, "not ({0})", theOperator.Operand.Process(this));
        }
        /// <summary>
        /// GetPropertyNode is called here only to get the collection member m and register its
        /// joins. The sub-select links its rows back to the owner key through "^."; for
        /// many-to-many the other side is "!", which ManySubSelectSqlGenerator maps to the related
        /// property. The sub-query's parameters are appended at this point because its "?" marks
        /// sit at this position in the text.
        /// </summary>
        object ICriteriaProcessor.ProcessOperator(ContainsOperator theOperator) {
            XPMemberInfo m;
	        GetPropertyNode(theOperator.Property.PropertyName, true, out m);

            DevExpress.Xpo.DB.Helpers.Query q;
            if(m.IsManyToMany) {
                ManySubSelectSqlGenerator gen = new ManySubSelectSqlGenerator(m, this, theOperator.Property.PropertyName, null, Aggregate.None);
                q = gen.GenerateSelect(new GroupOperator(GroupOperatorType.And,
                    new BinaryOperator(new OperandProperty("^." + m.Owner.KeyProperty.Name), new OperandProperty("!"), BinaryOperatorType.Equal),
                    theOperator.Operand));
            } else {
                SubSelectSqlGenerator gen = new SubSelectSqlGenerator(this, theOperator.Property.PropertyName, m.CollectionElementType, null, Aggregate.None);
                q = gen.GenerateSelect(new GroupOperator(GroupOperatorType.And,
                    new BinaryOperator(new OperandProperty("^." + m.Owner.KeyProperty.Name), new OperandProperty(m.GetAssociatedProperty().Name), BinaryOperatorType.Equal),
                    theOperator.Operand));
            }
            foreach(DevExpress.Xpo.DB.Helpers.Parameter p in q.Parameters) parameters.Add(p);
            return String.Format(CultureInfo.InvariantCulture, "exists ({0})", q.Sql);
        }
        /// <summary>
        /// Builds the same sub-select as Contains, but passes the aggregate property and type to
        /// the generator and wraps the result as "any (...)".
        /// </summary>
        object ICriteriaProcessor.ProcessOperand(AggregateOperand theOperator) {
            XPMemberInfo m;
            GetPropertyNode(theOperator.Property.PropertyName, true, out m);

            DevExpress.Xpo.DB.Helpers.Query q;
            if(m.IsManyToMany) {
                ManySubSelectSqlGenerator gen = new ManySubSelectSqlGenerator(m, this, theOperator.Property.PropertyName, theOperator.AggregateProperty, theOperator.AggregateType);
                q = gen.GenerateSelect(new GroupOperator(GroupOperatorType.And,
                    new BinaryOperator(new OperandProperty("^." + m.Owner.KeyProperty.Name), new OperandProperty("!"), BinaryOperatorType.Equal),
                    theOperator.Operand));
            } else {
                SubSelectSqlGenerator gen = new SubSelectSqlGenerator(this, theOperator.Property.PropertyName, m.CollectionElementType, theOperator.AggregateProperty, theOperator.AggregateType);
                q = gen.GenerateSelect(new GroupOperator(GroupOperatorType.And,
                    new BinaryOperator(new OperandProperty("^." + m.Owner.KeyProperty.Name), new OperandProperty(m.GetAssociatedProperty().Name), BinaryOperatorType.Equal),
                    theOperator.Operand));
            }
            foreach(DevExpress.Xpo.DB.Helpers.Parameter p in q.Parameters) parameters.Add(p);
            return String.Format(CultureInfo.InvariantCulture, "any ({0})", q.Sql);
        }
        /// <summary>
        /// Rewritten as LeftOperand &lt;= Property and Property &lt;= RightOperand and visited
        /// again, so both bounds are inclusive.
        /// </summary>
        object ICriteriaProcessor.ProcessOperator(BetweenOperator theOperator) {
            return new GroupOperator(GroupOperatorType.And,
                new BinaryOperator(theOperator.LeftOperand, theOperator.Property, BinaryOperatorType.LessOrEqual),
                new BinaryOperator(theOperator.Property, theOperator.RightOperand, BinaryOperatorType.LessOrEqual)
                ).Process(this);
        }
        object ICriteriaProcessor.ProcessOperator(BinaryOperator theOperator) {
            if(theOperator.LeftOperand == null || theOperator.RightOperand == null) {
                throw new ArgumentNullException("theOperator", Res.GetString("Generator_OneOfBinaryOperatorsOperandsIsNull"));
            }

            ICriteria first, second;
            bool invert;
            // An aggregate on the left is moved to the right and the comparison inverted:
            // "aggregate < 5" is emitted as "? > any (...)" with 5 as the parameter.
            if(theOperator.LeftOperand is AggregateOperand) {
                first = theOperator.RightOperand;
                second = theOperator.LeftOperand;
                invert = true;
            } else {
                first = theOperator.LeftOperand;
                second = theOperator.RightOperand;
                invert = false;
            }
            object left = first.Process(this);
            // When a constant is compared with an aggregate, the sub-select adds its parameters
            // before GetParameter adds the constant, yet the constant's "?" comes first in the
            // text, so its proper index is recorded here. For example, with 2 parameters already
            // present and a sub-select adding 3, the constant lands at index 5 and is later moved
            // back to index 2.
            int fixIndex = second is AggregateOperand && left is DevExpress.Xpo.DB.Helpers.Parameter ? parameters.Count : -1;
            object right = second.Process(this);
            // def gives the column shape for both sides. The right alias wins when both sides are
            // properties; with no property on either side it stays the single null-member
            // placeholder.
            PropertyAlias def = new PropertyAlias(null);
            if(left is PropertyAlias)
                def = (PropertyAlias)left;
            if(right is PropertyAlias)
                def = (PropertyAlias)right;
            PropertyAlias pa = left is PropertyAlias ? (PropertyAlias)left : def;
            string result = "";
            for(int i = 0; i < def.SubMembers.Count; i++) {//we must inverse only one of these two branches, so DON'T write "if(left is PropertyAlias) .." here
                result += String.Format(CultureInfo.InvariantCulture, "{3}{0} {2} {1}", GetParameter(left, pa[i], pa.Member), GetParameter(right, def[i], def.Member), GetBinaryOpName(theOperator, invert), result == string.Empty ? "" : " and ");
            }
            if(fixIndex >= 0) {
                // The constant is the last parameter added, because its GetParameter call ran
                // after the sub-select had been processed.
                DevExpress.Xpo.DB.Helpers.Parameter lastp = parameters[parameters.Count - 1];
                parameters.RemoveAt(parameters.Count - 1);
                parameters.Insert(fixIndex, lastp);
            }
            // Composite comparisons are parenthesized so that their "and" terms stay together
            // inside an outer "or".
            return def.SubMembers.Count > 1 ? String.Format(CultureInfo.InvariantCulture, "({0})", result) : result;
        }
        /// <summary>
        /// Visits each In operand into values and returns the last PropertyAlias seen, or the
        /// placeholder when every operand is a constant.
        /// </summary>
        PropertyAlias CollectInValues(ICollection operands, ArrayList values) {
            PropertyAlias collected = new PropertyAlias(null);
            foreach(ICriteria operand in operands) {
                object val = operand.Process(this);
                values.Add(val);
                if(val is PropertyAlias)
                    collected = (PropertyAlias)val;
            }
            return collected;
        }
        /// <summary>
        /// C# evaluates format arguments left to right, so calling this while building text keeps
        /// the parameter order equal to the placeholder order. With a null member, a Parameter is
        /// added as-is, and any other value, such as an already built fragment, is returned
        /// unchanged. With a member, a constant is wrapped in a ConstParameter carrying the column
        /// member and the target member, and a PropertyAlias is written as "alias.[column]".
        /// </summary>
        protected object GetParameter(object param, MemberRecord mr, XPMemberInfo targetMember) {
            if((object)mr.Member == null) {
                if(param is DevExpress.Xpo.DB.Helpers.Parameter) {
                    parameters.Add((DevExpress.Xpo.DB.Helpers.Parameter)param);
                    return "?";
                }
                return param;
            }
            if(param is DevExpress.Xpo.DB.Helpers.Parameter) {
                ConstParameter con = new ConstParameter(mr.Member, ((DevExpress.Xpo.DB.Helpers.Parameter)param).Value, targetMember);
                parameters.Add(con);
                return "?";
            }
            return String.Format(CultureInfo.InvariantCulture, "{0}.[{1}]", ((PropertyAlias)param).Node.Alias, FormatColumn(mr.MappingField));
        }
        /// <summary>
        /// The left side's alias decides the column shape, falling back to the last property among
        /// the operands. For a single column the result is "x in (?,?,...)". For a composite key
        /// each operand becomes "(c1 = ? and c2 = ?)", and these are joined by " or " inside
        /// parentheses.
        /// </summary>
        object ProcessIn(InOperator theOperator) {
            object left = theOperator.LeftOperand.Process(this);
            ArrayList operands = new ArrayList();
            PropertyAlias pa = CollectInValues(theOperator.Operands, operands);
            if(left is PropertyAlias)
                pa = (PropertyAlias)left;
            string orClause = "";
            foreach(object arParam in operands) {
                PropertyAlias paParam = arParam is PropertyAlias ? (PropertyAlias)arParam : pa;
                if(pa.SubMembers.Count > 1) {
                    string andClause = "";
                    for(int i = 0; i < pa.SubMembers.Count; i++) {
                        andClause += String.Format(CultureInfo.InvariantCulture, "{2}{0} = {1}", GetParameter(left, pa[i], pa.Member), GetParameter(arParam, paParam[i], paParam.Member), andClause == string.Empty ? "" : " and ");
                    }
                    orClause += String.Format(CultureInfo.InvariantCulture, "{1}({0})", andClause, orClause == string.Empty ? "" : " or ");
                }
                else {
                    orClause += String.Format(CultureInfo.InvariantCulture, "{1}{0}", GetParameter(arParam, paParam[0], paParam.Member), orClause == string.Empty ? "" : ",");
                }
            }

            if(pa.SubMembers.Count > 1) {
                return String.Format(CultureInfo.InvariantCulture, "({0})", orClause);
            }
            return String.Format(CultureInfo.InvariantCulture, "{0} in ({1})", GetParameter(left, pa[0], pa.Member), orClause);
        }
        /// <summary>
        /// Only the In or Or that set the flag clears it on exit, so nested ones leave the
        /// enclosing setting in place.
        /// </summary>
        object ICriteriaProcessor.ProcessOperator(InOperator theOperator) {
            if(!forceLeftJoin) {
                forceLeftJoin = true;
                object result = ProcessIn(theOperator);
                forceLeftJoin = false;
                return result;
            }
            return ProcessIn(theOperator);
        }
        /// <summary>
        /// Null operands are skipped. A group with nothing left becomes "1=1"; otherwise the
        /// operands are joined by " and " or " or " inside parentheses.
        /// </summary>
        object ProcessGroup(GroupOperator theOperator) {
            StringCollection results = new StringCollection();
            foreach(ICriteria op in theOperator.Operands) {
                if(op == null) continue;
                results.Add((string)op.Process(this));
            }
            if(results.Count == 0) return "1=1";
            return "(" + StringListHelper.DelimitedText(results, " " + GetGroupOpName(theOperator.OperatorType) + " ") + ")";
        }
        /// <summary>
        /// Only Or groups force left joins; And groups keep the current join mode.
        /// </summary>
        object ICriteriaProcessor.ProcessOperator(GroupOperator theOperator) {
            if(!forceLeftJoin && theOperator.OperatorType == GroupOperatorType.Or) {
                forceLeftJoin = true;
                object result = ProcessGroup(theOperator);
                forceLeftJoin = false;
                return result;
            }
            return ProcessGroup(theOperator);
        }
        /// <summary>
        /// Wraps the single-record case in a one-element list so that callers can always iterate.
        /// </summary>
        protected ArrayList GetMembers(XPMemberInfo member) {
            object info = GetSubMembers(member);
            if(info is ArrayList)
                return (ArrayList)info;
            ArrayList list = new ArrayList();
            list.Add(info);
            return list;
        }
        /// <summary>
        /// For a reference member, the columns come from the referenced class's key, prefixed with
        /// the reference's mapping field: a composite key with persistent sub-members A and B under
        /// reference column R gives "RA" and "RB". A simple key, or a non-reference member without
        /// sub-members, yields one record with the member's own mapping field. Non-persistent
        /// sub-members are skipped.
        /// </summary>
        protected object GetSubMembers(XPMemberInfo member) {
            string prefix = string.Empty;
            XPMemberInfo mi;
            if(member.ReferenceType != null) {
                prefix = member.MappingField;
                mi = member.ReferenceType.KeyProperty;
            } else {
                mi = member;
            }
            if(mi.SubMembers.Count > 0) {
                ArrayList mmi = new ArrayList();
                foreach(XPMemberInfo subProperty in mi.SubMembers) {
                    if(subProperty.IsPersistent) {
                        mmi.Add(new MemberRecord(subProperty, prefix + subProperty.MappingField));
                    }
                }
                return mmi;
            }
            return new MemberRecord(member, member.MappingField);
        }
        /// <summary>
        /// Requests a left join so that rows with no related row still reach the test, and writes
        /// one "alias.[column] is null" per column, joined by " and ".
        /// </summary>
        object ICriteriaProcessor.ProcessOperator(NullOperator theOperator) {
            XPMemberInfo m;
            AssociationNode nd = GetPropertyNode(theOperator.Operand.PropertyName, false, out m);
            string result = string.Empty;
            foreach(MemberRecord property in GetMembers(m))
                result += String.Format(CultureInfo.InvariantCulture, "{2}{0}.[{1}] is null", nd.Alias, FormatColumn(property.MappingField),
                        result == string.Empty ? "" : " and ");
            return result;
        }
    }
    #endregion

    #region Many2ManySubSelectSqlGenerator
    /// <summary>
    /// Sub-select over the intermediate class of a many-to-many member.
    /// </summary>
    public class ManySubSelectSqlGenerator : SubSelectSqlGenerator {
        XPMemberInfo refProperty;

        /// <summary>
        /// "!" becomes the related property of the many-to-many pair, and a path starting with "^."
        /// passes through unchanged. Any other path is prefixed with refProperty's name, so "Name"
        /// becomes "&lt;ref&gt;.Name" before the base class resolves it.
        /// </summary>
        protected internal override AssociationNode GetPropertyNode(string propertyPath, bool strong, out XPMemberInfo member) {
            if(propertyPath == "!") {
                propertyPath = refProperty.ManyToManyRelatedProperty.Name;
            } else if(!propertyPath.StartsWith("^.")) {
                propertyPath = refProperty.Name + '.' + propertyPath;
            }
            return base.GetPropertyNode(propertyPath, strong, out member);
        }

        public ManySubSelectSqlGenerator(XPMemberInfo refProperty, BaseSqlGenerator parent, string propertyName, OperandProperty aggregateProperty, Aggregate aggregate)
            : base(parent, propertyName, refProperty.IntermediateClass, aggregateProperty, aggregate) {
            this.refProperty = refProperty;
        }
    }
    #endregion
}
