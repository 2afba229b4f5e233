/*
 * Gives relational databases a shared base provider that turns mapped class metadata into DDL,
 * runs queries, converts values between storage and object types, and persists batches of objects.
 * Each query runs under a lock on the connection through ExecuteDBProcedure. That method builds a
 * command from the query text, binding one parameter per '?' and swapping '[' and ']' for the
 * provider's brackets. It then runs one of three execution wrappers. During Save, Delete and Purge
 * of collected objects, one shared command is reused for every statement, and the inserted-object
 * table lives only for the duration of a save. Subclasses supply type mappings, memo detection,
 * parameter names, identity retrieval and the lists of schema objects to create.
 */
using System;
using System.Data;
using System.Globalization;
using System.Collections;
using DevExpress.Xpo.Generators;
using System.Collections.Specialized;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.DB.Helpers;
using System.Text;
using System.Data.Common;

namespace DevExpress.Xpo.DB{
    using System.Diagnostics;
    using DevExpress.Xpo.Exceptions;
    using DevExpress.Xpo.Metadata.Helpers;
    /// <summary>
    /// <para>Provides data access and manipulation capabilities for a concrete RDBMS that installs an OLE DB service.</para>
    /// </summary>
    public abstract class ConnectionProviderSqlDefault : ConnectionProvider, ISqlGeneratorFormatter {
        /// <summary>
        /// <para>Defines a standard name for a connection string parameter that specifies the concrete RDBMS.</para>
        /// </summary>
        public const string XpoProviderTypeParameterName = "XpoProvider";
        /// <summary>
        /// When this switch's level includes Info, CreateCommand writes each prepared command
        /// through Tracer.
        /// </summary>
        static TraceSwitch xpoSwitch = new TraceSwitch("XPO", "");
        /// <summary>
        /// Set by BeginTransaction and cleared by commit or rollback; CreateCommand attaches it to
        /// every new command so queries join the open transaction.
        /// </summary>
        IDbTransaction transaction;
        /// <summary>
        /// Non-null only inside SaveCollectedObjects, DeleteCollectedObjects and
        /// PurgeCollectedObjects; while set, ExecuteDBProcedure reuses it with cleared parameters
        /// instead of creating and disposing a command per query.
        /// </summary>
        IDbCommand tempCommand;
        /// <summary>
        /// Lets ExecuteDBProcedure share command building and error wrapping across the three ways
        /// of executing a command.
        /// </summary>
        interface IDBFunction {
            object Exec(IDbCommand command);
        }
        /// <summary>
        /// This wrapper and the two after it each forward Exec to one provider method: scalar, row
        /// list or affected-row count.
        /// </summary>
        class GetScalarFunc : IDBFunction {
            ConnectionProviderSqlDefault provider;
            public GetScalarFunc(ConnectionProviderSqlDefault provider) {
                this.provider = provider;
            }
            object IDBFunction.Exec(IDbCommand command) { return provider.InternalGetScalar(command); }
        }
        class GetDataFunc : IDBFunction {
            ConnectionProviderSqlDefault provider;
            public GetDataFunc(ConnectionProviderSqlDefault provider) {
                this.provider = provider;
            }
            object IDBFunction.Exec(IDbCommand command) { return provider.InternalGetData(command); }
        }
        class ExecSqlFunc : IDBFunction {
            ConnectionProviderSqlDefault provider;
            public ExecSqlFunc(ConnectionProviderSqlDefault provider) {
                this.provider = provider;
            }
            object IDBFunction.Exec(IDbCommand command) { return provider.InternalExecSql(command); }
        }
        /// <summary>
        /// Created once in the constructor and passed to ExecuteDBProcedure by GetScalar, GetData
        /// and ExecSql.
        /// </summary>
        IDBFunction getData;
        IDBFunction getScalar;
        IDBFunction execSql;
        /// <summary>
        /// Stores TimeSpan as whole seconds: 90.7 seconds is written as 90 because the cast
        /// truncates, and a stored 90 reads back as 00:01:30.
        /// </summary>
        class ConvertTimeSpan : IConvertValue {
            object IConvertValue.ConvertFromDB(object value) {
                return TimeSpan.FromSeconds(Convert.ToInt32(value));
            }
            object IConvertValue.ConvertToDB(object value) {
                return (int)((TimeSpan)value).TotalSeconds;
            }
        }
        /// <summary>
        /// Stores a char as a one-character string; reading "abc" yields 'a' and an empty string
        /// yields '\0'.
        /// </summary>
        class ConvertChar : IConvertValue {
            object IConvertValue.ConvertFromDB(object value) {
                return ((string)value).Length > 0 ? ((string)value)[0] : '\0';
            }
            object IConvertValue.ConvertToDB(object value) {
                return new string((char)value, 1);
            }
        }
        /// <summary>
        /// Converters are keyed by exact type, and both ConvertParameter and ReformatParameter look
        /// them up that way, so subclasses or derived types do not match these entries.
        /// </summary>
        public ConnectionProviderSqlDefault(XPDictionary dictionary, IDbConnection connection, AutoCreateOption autoCreateOption) : base(dictionary, connection, autoCreateOption) {
            converters[typeof(TimeSpan)] = new ConvertTimeSpan();
            converters[typeof(char)] = new ConvertChar();
            this.getData = new GetDataFunc(this);
            this.getScalar = new GetScalarFunc(this);
            this.execSql = new ExecSqlFunc(this);
        }
        string ISqlGeneratorFormatter.FormatTable(string tableName) {
            return GetSafeDBObjectName(tableName);
        }
        string ISqlGeneratorFormatter.FormatColumn(string columnName) {
            return GetSafeDBObjectName(columnName);
        }
        /// <summary>
        /// A reference member takes its storage type and size from the referenced class's key
        /// property, but a DbTypeAttribute on the member itself is returned verbatim. Strings
        /// flagged as memo or sized -1 switch to the LongString mapping, which then gets no size.
        /// Example: a 100-character string with a Nullable mapping named T gives "T(100) NULL" for
        /// a plain column and "T(100) NOT NULL" for a key; Fixed mappings get no suffix.
        /// </summary>
        public virtual string GetSqlFieldTypeString(DBColumn theColumn) {
            XPMemberInfo om = theColumn.MemberInfo;
            XPMemberInfo mi = om.ReferenceType != null ? om.ReferenceType.KeyProperty : om;
            if(om.HasAttribute(typeof(DbTypeAttribute)))
                return ((DbTypeAttribute)om.GetAttributeInfo(typeof(DbTypeAttribute))).DbColumnTypeName;
            Type objType = mi.StorageType;
            int size = mi.MappingFieldSize;
            objType = (objType == typeof(string) && (IsMemoField(mi) || size == -1)) ? typeof(LongString) : objType;
            SqlTypeMapping mapping = FindMapping(objType);
            string typeName = mapping.typeName;
            if(objType == typeof(string) && size != 0) {
                typeName = typeName + "(" + size.ToString() + ")";
            }
            if(mapping.attributes != ColumnAttributes.Fixed) {
                typeName += mapping.attributes == ColumnAttributes.Nullable && !theColumn.IsKey ? " NULL" : " NOT NULL";
            }
            return typeName;
        }
        protected abstract bool IsMemoField(XPMemberInfo mi);
        /// <summary>
        /// The default ignores tableName: column "Name" gives "iName", passed through
        /// GetSafeDBObjectName.
        /// </summary>
        protected virtual string GetDefaultFieldIndexName(string tableName, string fieldName) {
            return GetSafeDBObjectName("i" + fieldName);
        }
        /// <summary>
        /// Foreign key columns outside the primary key are collected once each and set to null in a
        /// single update. A foreign key column that is part of the primary key cannot be nulled, so
        /// the table is instead moved in the list to just before the first table it refers to, so
        /// that it is cleared earlier.
        /// </summary>
        protected override void ClearDatabaseUpdateTable(DBTable table, ArrayList tables) {
            StringCollection fieldsToNull = new StringCollection();
            string zeroFK;
            foreach(DBForeignKey fk in table.ForeignKeys) {
                foreach(DBColumn fkCol in fk.Columns) {
                    if(table.PrimaryKey.ColumnsNames.IndexOf(fkCol.Name) < 0) {
                        // Square brackets here are replaced by the provider's own brackets when
                        // CreateCommand builds the command.
                        zeroFK = string.Format(CultureInfo.InvariantCulture, "[{0}] = null", fkCol.Name);
                        if(fieldsToNull.IndexOf(zeroFK) < 0) {
                            fieldsToNull.Add(zeroFK);
                        }
                    } else {
                        tables.Remove(table);
                        foreach(DBTable search in tables) {
                            if(search.Name == fk.ReferredTableName) {
                                tables.Insert(tables.IndexOf(search), table);
                                break;
                            }
                        }
                    }
                }
            }
            // No update is issued when the table has no nullable foreign key columns.
            if(fieldsToNull.Count > 0) {
                ExecSql(new Query(string.Format(CultureInfo.InvariantCulture, "update [{0}] set {1}", GetSafeDBObjectName(table.Name), StringListHelper.DelimitedText(fieldsToNull, ","))));
            }
        }
        protected override void ClearDatabaseClearTable(DBTable table) {
            ExecSql(new Query(string.Format(CultureInfo.InvariantCulture, "delete from [{0}]", GetSafeDBObjectName(table.Name))));
        }
        /// <summary>
        /// When schema changes are not allowed, throws SchemaCorrectionNeededException carrying the
        /// SQL without running it; otherwise any execution failure is rewrapped with the object's
        /// kind, name and parent.
        /// </summary>
        protected void ExecuteSqlSchemaUpdate(string objectTypeName, string objectName, string parentObjectName, string textSql) {
            if(!CanCreateSchema) {
                throw new SchemaCorrectionNeededException(textSql);
            }
            try {
                ExecSql(new Query(textSql));
            } catch(Exception e) {
                throw new UnableToCreateDBObjectException(objectTypeName, objectName, parentObjectName, e);
            }
        }
        /// <summary>
        /// Table "Orders" and column "ID" give "Orders_ID_PK"; CreatePrimaryKey passes a null
        /// column, which concatenates as empty and gives "Orders__PK".
        /// </summary>
        protected string GetPrimaryKeyName(string tableName, string pkColumnName) {
            return GetSafeDBObjectName(tableName + "_" + pkColumnName + "_PK");
        }
        /// <summary>
        /// Returns the first entry in GetMapping order whose type equals or is a base of objType,
        /// so a general entry placed before a specific one hides it. Throws
        /// PropertyTypeMappingMissingException when nothing matches.
        /// </summary>
        protected SqlTypeMapping FindMapping(Type objType) {
            foreach(SqlTypeMapping mapping in GetMapping()) {
                if(objType == mapping.type || mapping.type.IsAssignableFrom(objType)) {
                    return mapping;
                }
            }
            throw new PropertyTypeMappingMissingException(objType);
        }
        protected abstract SqlTypeMapping[] GetMapping();
        /// <summary>
        /// When skipIfFirstTableNotExists is set and the first input table is the same object as
        /// the first table to create, returns true without creating anything. Otherwise, when
        /// schema changes are allowed, creates the missing tables, then the columns, primary keys,
        /// uniques, indexes and finally foreign keys. Foreign keys therefore come after every table
        /// and key they can refer to. Returns false in both remaining cases.
        /// </summary>
        protected override bool ProcessTables(ICollection tables, bool skipIfFirstTableNotExists) {
            ICollection filteredTables = CollectTablesForCreate(tables);
            if(skipIfFirstTableNotExists && filteredTables.Count > 0) {
                IEnumerator enumerator1 = tables.GetEnumerator();
                IEnumerator enumerator2 = filteredTables.GetEnumerator();
                enumerator1.MoveNext();
                enumerator2.MoveNext();
                if(enumerator1.Current == enumerator2.Current) {
                    return true;
                }
            }
            if(CanCreateSchema) {
                foreach(DBTable table in filteredTables) {
                    CreateTable(table);
                }
                // Views are excluded from the column, key, index and foreign key steps.
                ArrayList filtered = new ArrayList();
                foreach(DBTable table in tables) {
                    if(!table.IsView) {
                        filtered.Add(table);
                    }
                }
                tables = filtered;
                foreach(DBColumn column in CollectColumnsForCreate(tables)) {
                    CreateColumn(column.Table.Name, column.Name, GetSqlFieldTypeString(column));
                }
                foreach(DBPrimaryKey pkey in CollectPrimaryKeysForCreate(tables)) {
                    CreatePrimaryKey(pkey.Table.Name, pkey.Name, pkey.ColumnsNames);
                }
                foreach(DBUnique uniqey in CollectUniquesForCreate(tables)) {
                    CreateUnique(uniqey.Table.Name, uniqey.Name, uniqey.ColumnsNames);
                }
                foreach(DBIndex inx in CollectIndexesForCreate(tables)) {
                    CreateIndex(inx.Table.Name, inx.Name, inx.ColumnsNames, inx.IsUnique);
                }
                foreach(DBForeignKey fk in CollectForeignKeysForCreate(tables)) {
                    CreateForeignKey(fk.Table.Name, fk.Name, fk.ColumnsNames, fk.ReferredTableName, fk.ReferredTableKeyColumnsNames);
                }
            }
            return false;
        }
        public abstract ICollection CollectColumnsForCreate(ICollection tables);
        public abstract ICollection CollectPrimaryKeysForCreate(ICollection tables);
        public abstract ICollection CollectTablesForCreate(ICollection tables);
        public abstract ICollection CollectUniquesForCreate(ICollection tables);
        public abstract ICollection CollectIndexesForCreate(ICollection tables);
        public abstract ICollection CollectForeignKeysForCreate(ICollection tables);
        /// <summary>
        /// Used both to quote names in generated DDL and as replacements for '[' and ']' in query
        /// text.
        /// </summary>
        public virtual string DBObjectBracketOpen { get { return "\""; } }
        public virtual string DBObjectBracketClose { get { return "\""; } }
        /// <summary>
        /// Each declaration is prefixed with a comma except the first. Columns ID (identity) and
        /// Name give: create table "T" ("ID" &lt;type&gt; identity,"Name" &lt;type&gt; ), where a
        /// non-identity column keeps a trailing space.
        /// </summary>
        public virtual void CreateTable(DBTable table) {
            string fieldsDeclarationString = "";
            foreach(DBColumn column in table.Columns) {
                fieldsDeclarationString = fieldsDeclarationString + string.Format(CultureInfo.InvariantCulture, "{5}{0}{2}{1} {3} {4}",
                    DBObjectBracketOpen, DBObjectBracketClose, column.Name, GetSqlFieldTypeString(column), column.Identity ? "identity" : string.Empty,
                    fieldsDeclarationString == string.Empty ? "" : ","
                );
            }
            ExecuteSqlSchemaUpdate("Table", table.Name, string.Empty, string.Format(CultureInfo.InvariantCulture, "create table {0}{2}{1} ({3})", DBObjectBracketOpen, DBObjectBracketClose, table.Name, fieldsDeclarationString));
        }
        /// <summary>
        /// The table name goes through GetSafeDBObjectName, while pkName and the column names are
        /// quoted as given.
        /// </summary>
        public virtual void CreatePrimaryKey(string tableName, string pkName, StringCollection columns) {
            if(pkName == null) {
                pkName = GetPrimaryKeyName(tableName, null);
            }
            StringCollection brackettedColumns = new StringCollection();
            int i;
            for(i = 0; i < columns.Count; i++) {
                brackettedColumns.Add(DBObjectBracketOpen + columns[i] + DBObjectBracketClose);
            }
            ExecuteSqlSchemaUpdate("PrimaryKey", pkName, tableName, string.Format(
                CultureInfo.InvariantCulture, "alter table {0}{2}{1} add constraint {0}{3}{1} primary key ({4})",
                DBObjectBracketOpen, DBObjectBracketClose, GetSafeDBObjectName(tableName), pkName, StringListHelper.DelimitedText(brackettedColumns, ","))
            );
        }
        /// <summary>
        /// columnType comes from GetSqlFieldTypeString, so it already carries the NULL or NOT NULL
        /// suffix.
        /// </summary>
        public virtual void CreateColumn(string tableName, string columnName, string columnType) {
            ExecuteSqlSchemaUpdate("Column", columnName, tableName, string.Format(CultureInfo.InvariantCulture, "alter table {0}{2}{1} add {0}{3}{1} {4}",
                DBObjectBracketOpen, DBObjectBracketClose, GetSafeDBObjectName(tableName), columnName, columnType));
        }
        /// <summary>
        /// Without a name, the index is named from its first column. A non-unique index produces
        /// "create  index" with an empty slot, which SQL tolerates as whitespace.
        /// </summary>
        public virtual void CreateIndex(string tableName, string indexName, StringCollection columns, bool isUnique) {
            if(indexName == null) {
                indexName = GetDefaultFieldIndexName(tableName, columns[0]);
            }
            StringCollection brackettedColumns = new StringCollection();
            int i;
            for(i = 0; i < columns.Count; i++) {
                brackettedColumns.Add(DBObjectBracketOpen + columns[i] + DBObjectBracketClose);
            }
            ExecuteSqlSchemaUpdate("Index", indexName, tableName, string.Format(CultureInfo.InvariantCulture, "create {2} index {0}{3}{1} on {0}{4}{1}({5})",
                DBObjectBracketOpen, DBObjectBracketClose, isUnique ? "unique" : string.Empty, indexName, GetSafeDBObjectName(tableName), StringListHelper.DelimitedText(brackettedColumns, ","))
            );
        }
        /// <summary>
        /// Unlike keys and indexes, no default name is generated here, so uniqueName is used as
        /// given.
        /// </summary>
        public virtual void CreateUnique(string tableName, string uniqueName, StringCollection columns) {
            StringCollection brackettedColumns = new StringCollection();
            int i;
            for(i = 0; i < columns.Count; i++) {
                brackettedColumns.Add(DBObjectBracketOpen + columns[i] + DBObjectBracketClose);
            }
            ExecuteSqlSchemaUpdate("Unique", uniqueName, tableName, string.Format(
                CultureInfo.InvariantCulture, "alter table {0}{2}{1} add constraint {0}{3}{1} unique ({4})",
                DBObjectBracketOpen, DBObjectBracketClose, GetSafeDBObjectName(tableName), uniqueName, StringListHelper.DelimitedText(brackettedColumns, ","))
            );
        }
        /// <summary>
        /// Without a name, the key is named from the table and first column, e.g.
        /// "FK_Orders_CustomerID". Columns and referenced columns pair up by position.
        /// </summary>
        public virtual void CreateForeignKey(string tableName, string fkName, StringCollection columnsNames, string refTableName, StringCollection refColumnsNames) {
            if(fkName == null) {
                fkName = GetForeignKeyName(tableName, columnsNames[0]);
            }
            StringCollection brackettedColumns = new StringCollection();
            int i;
            for(i = 0; i < columnsNames.Count; i++) {
                brackettedColumns.Add(DBObjectBracketOpen + columnsNames[i] + DBObjectBracketClose);
            }
            StringCollection brackettedRefColumns = new StringCollection();
            int j;
            for(j = 0; j < refColumnsNames.Count; j++) {
                brackettedRefColumns.Add(DBObjectBracketOpen + refColumnsNames[j] + DBObjectBracketClose);
            }
            ExecuteSqlSchemaUpdate("ForeignKey", fkName, tableName, string.Format(
                CultureInfo.InvariantCulture, "alter table {0}{2}{1} add constraint {0}{3}{1} foreign key ({4}) references {0}{5}{1}({6})",
                DBObjectBracketOpen, DBObjectBracketClose, GetSafeDBObjectName(tableName), fkName, StringListHelper.DelimitedText(brackettedColumns, ","), GetSafeDBObjectName(refTableName), StringListHelper.DelimitedText(brackettedRefColumns, ","))
            );
        }
        protected virtual string GetForeignKeyName(string tableName, string firstColumnName) {
            return GetSafeDBObjectName(string.Format(CultureInfo.InvariantCulture, "FK_{0}_{1}", tableName, firstColumnName));
        }
        /// <summary>
        /// Returns the name unchanged by default; every generated key, index and table name passes
        /// through here, so subclasses can adapt names in one place.
        /// </summary>
        protected virtual string GetSafeDBObjectName(string name) {
            return name;
        }
        /// <summary>
        /// Called with the original exception before ExecuteDBProcedure wraps and rethrows it.
        /// </summary>
        protected virtual void OnException(Exception e) {
        }
        /// <summary>
        /// Accumulates the text of every failure since GetLastError last read and cleared it.
        /// </summary>
        string lastError = string.Empty;
        /// <summary>
        /// With tempCommand set, the shared command is reused and left for its owner to dispose;
        /// otherwise a fresh command is created and disposed here. Any failure, including while
        /// building the command, is appended to lastError, passed to OnException and rethrown as
        /// SqlExecutionErrorException with the SQL text.
        /// </summary>
        private object ExecuteDBProcedure(IDBFunction func, Query query) {
            try {
                if(tempCommand != null) {
                    return func.Exec(CreateCommand(query, tempCommand));
                } else {
                    using(IDbCommand command = CreateCommand(query, null)) {
                        return func.Exec(command);
                    }
                }
            } catch(Exception e) {
                lastError += e.ToString();
                OnException(e);
                throw new SqlExecutionErrorException(query.Sql, e);
            }
        }
        /// <summary>
        /// Returns the affected-row count boxed; ExecSql unboxes it as int.
        /// </summary>
        object InternalExecSql(IDbCommand command) {
            return command.ExecuteNonQuery();
        }
        /// <summary>
        /// Returns an ArrayList with one object[] per row, DBNull included; the values are
        /// converted later by ReformatParameter. GetValues reads columns in order, which suits
        /// sequential access.
        /// </summary>
        protected object InternalGetData(IDbCommand command) {
            using(IDataReader reader = command.ExecuteReader(CommandBehavior.SequentialAccess)) {
                ArrayList ret = new ArrayList();
                while(reader.Read()) {
                    object[] values = new object[reader.FieldCount];
                    reader.GetValues(values);
                    ret.Add(values);
                }
                return ret;
            }
        }
        protected virtual object InternalGetScalar(IDbCommand command) {
            return command.ExecuteScalar();
        }
        /// <summary>
        /// Returns the accumulated error text and resets it, so each error is reported once.
        /// </summary>
        public override string GetLastError() {
            string ret = lastError;
            lastError = string.Empty;
            return ret;
        }
        /// <summary>
        /// The connection lock keeps opening and starting the transaction from interleaving with
        /// queries on other threads.
        /// </summary>
        public override void BeginTransaction() {
            lock(Connection) {
                OpenConnection();
                transaction = Connection.BeginTransaction();
                base.BeginTransaction();
            }
        }
        public override void CommitTransaction() {
            if(transaction != null) {
                transaction.Commit();
            }
            transaction = null;
            base.CommitTransaction();
        }
        /// <summary>
        /// The finally block clears the transaction and notifies the base even if Rollback throws.
        /// </summary>
        public override void RollbackTransaction() {
            try {
                if(transaction != null) {
                    transaction.Rollback();
                }
            } finally {
                transaction = null;
                base.RollbackTransaction();
            }
        }
        public override IDbTransaction Transaction {
            get { return transaction; }
        }
        /// <summary>
        /// Opens the connection if it is closed or broken, enlists the current transaction if there
        /// is one, and allows 300 seconds per command.
        /// </summary>
        public override IDbCommand CreateCommand() {
            IDbCommand command = Connection.CreateCommand();
            OpenConnection();
            command.Connection = Connection;
            command.Transaction = Transaction;
            command.CommandTimeout = 300;
            return command;
        }
        /// <summary>
        /// Null becomes DBNull. A persistent object is replaced by its key value, which is
        /// converted again so that a key of a registered type such as char is also converted. Other
        /// values go through a converter registered for their exact runtime type.
        /// </summary>
        object ConvertParameter(object parameter) {
            if(parameter == null)
                return DBNull.Value;
            if(parameter is IXPSimpleObject) {
                return ConvertParameter(XPBaseObject.GetKeyValue((IXPSimpleObject)parameter));
            }
            IConvertValue cv = (IConvertValue)converters[parameter.GetType()];
            if(cv != null) parameter = cv.ConvertToDB(parameter);
            return parameter;
        }
        void ReformatParameter(ref object value, Type type, XPMemberInfo mi) {
            ReformatParameter(ref value, type, type.IsEnum, mi.Converter, (IConvertValue)converters[type]);
        }
        /// <summary>
        /// Order matters: DBNull becomes null; an enum is rebuilt from its integer, ahead of any
        /// registered converter; otherwise a registered converter runs. Then a value of a different
        /// runtime type is changed to the target type, e.g. a database Int64 5 becomes Int32 5.
        /// Last, the member's ValueConverter receives the result, null included.
        /// </summary>
        void ReformatParameter(ref object value, Type type, bool isEnum, ValueConverter converter, IConvertValue cv) {
            if(value == DBNull.Value) {
                value = null;
            } else if(isEnum) {
                value = Enum.ToObject(type, Convert.ToInt32(value, CultureInfo.InvariantCulture));
            } else if(cv != null) {
                value = cv.ConvertFromDB(value);
            }
            if(value != null && type != value.GetType()) {
                value = Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
            }
            if(converter != null) {
                value = converter.ConvertFromStorageType(value);
            }
        }
        /// <summary>
        /// When false, CreateCommand strips the "top N" clause from generated selects and GetData
        /// trims the rows instead.
        /// </summary>
        protected virtual bool ProviderSupportTopClause { get { return true; } }
        protected virtual IDataParameter CreateParameter(IDbCommand command) {
            return command.CreateParameter();
        }
        /// <summary>
        /// A null value is inlined as the literal null without a parameter. A persistent object
        /// already in parametersSubst reuses its parameter. Otherwise a new parameter named from
        /// the running index is added and the index advances. The returned text replaces the '?' in
        /// the SQL.
        /// </summary>
        protected virtual string PrepareParameter(Parameter p, IDbCommand command, Hashtable parametersSubst, ref int index) {
            object val = p.Value;
            if(val == null)
                return "null";
            IDataParameter res;
            if(val is IXPSimpleObject && parametersSubst != null && parametersSubst.Contains(val))
                res = (IDataParameter)parametersSubst[val];
            else
                command.Parameters.Add(res = CreateParameter(command, AddAppendedParameter(index++), ConvertParameter(val)));
            return GetParameterName(res);
        }
        protected abstract string AddAppendedParameter(int number);
        /// <summary>
        /// The query text needs exactly one '?' per parameter, since N placeholders split into N+1
        /// parts; any '?' inside a literal would split too. Numbering starts at the command's
        /// current parameter count, and a ';' separates this query from SQL already in the builder,
        /// so several queries can share one command. Example: "A = ? and B = ?" with values 5 and
        /// null gives "A = &lt;name 0&gt; and B = null" plus one parameter.
        /// </summary>
        protected void PrepareCommand(Query query, IDbCommand command, Hashtable parametersSubst, StringBuilder sql) {
            string[] parts = query.Sql.Split('?');
            if(sql.Length > 0)
                sql.Append(';');
            sql.Append(parts[0]);
            int index = command.Parameters.Count;
            int ix = 0;
            foreach(Parameter p in query.Parameters) {
                ix++;
                sql.Append(PrepareParameter(p, command, parametersSubst, ref index));
                sql.Append(parts[ix]);
            }
        }
        protected virtual string GetParameterName(IDataParameter parameter) {
            return parameter.ParameterName;
        }
        /// <summary>
        /// If the provider infers AnsiString from the value, the parameter is switched to
        /// DbType.String, the Unicode string type.
        /// </summary>
        protected virtual IDataParameter CreateParameter(IDbCommand command, string name, object value) {
            IDataParameter ret = CreateParameter(command);
            ret.Value = value;
            if(ret.DbType == DbType.AnsiString)
                ret.DbType = DbType.String;
            ret.ParameterName = name;
            return ret;
        }
        /// <summary>
        /// A reused command has its parameters cleared first. The substitution table passed to
        /// PrepareCommand is null, so every persistent-object value gets its own parameter.
        /// </summary>
        protected virtual IDbCommand CreateCommand(Query query, IDbCommand command) {
            if(command == null) {
                command = CreateCommand();
            } else {
                command.Parameters.Clear();
            }
            StringBuilder sb = new StringBuilder();
            PrepareCommand(query, command, null, sb);
            string commandText = sb.ToString();
            // "select  top 10 A from T" finds the space after "10" and becomes "select " plus " A
            // from T", leaving "select  A from T".
            if(!ProviderSupportTopClause && commandText.ToLower(CultureInfo.InvariantCulture).StartsWith("select  top ")) { //2 spaces!
                int pos = commandText.IndexOf(' ', "select  top ".Length);
                commandText = commandText.Substring(0, "select ".Length) + commandText.Substring(pos);
            }
            //Simple converter, does not support nested quatations
            commandText = commandText.Replace("[", this.DBObjectBracketOpen);
            commandText = commandText.Replace("]", this.DBObjectBracketClose);
            command.CommandText = commandText;
            // WriteLineIf calls Tracer.ToString only when the switch allows Info, so the message
            // text is built only then.
            Trace.WriteLineIf(xpoSwitch.TraceInfo, new Tracer(command));
            return command;
        }
        protected ArrayList GetData(Query query) {
            ArrayList ret;
            lock(Connection) {
                ret = (ArrayList)ExecuteDBProcedure(getData, query);
            }
            return ret;
        }
        /// <summary>
        /// Type, enum flag and converters are looked up once, then column i of every row is
        /// converted in place.
        /// </summary>
        void ReformatSimpleProperty(XPMemberInfo member, ArrayList data, int i) {
            Type propertyType = member.StorageType;
            bool isEnum = propertyType.IsEnum;
            IConvertValue cv = (IConvertValue)converters[propertyType];
            ValueConverter converter = member.Converter;
            foreach(object[] row in data) {
                ReformatParameter(ref row[i], propertyType, isEnum, converter, cv);
            }
        }
        /// <summary>
        /// A composite key's persistent sub-members occupy consecutive columns from i; each is
        /// converted first, then they are collapsed into one IdList in column i and later columns
        /// shift left by subCount−1. Row [A, k1, k2, B] with i=1 becomes [A, {k1,k2}, B, B]; the
        /// array keeps its length, so its last slots hold their old values. Because GetData
        /// reformats properties in order, index i always finds property i after earlier collapses.
        /// </summary>
        void ReformatSubProperty(XPMemberInfo member, ArrayList data, int i) {
            int subCount = 0;
            foreach(XPMemberInfo subMember in member.SubMembers) {
                if(subMember.IsPersistent) {
                    ReformatProperty(subMember, data, i + subCount);
                    subCount++;
                }
            }
            foreach(object[] row in data) {
                ArrayList keyProperty = new ObjectCache.IdList();
                for(int ix = i; ix < i + subCount; ix++) {
                    keyProperty.Add(row[ix]);
                }
                row[i] = keyProperty;
                for(int ix = i + subCount; ix < row.Length; ix++) {
                    row[ix - subCount + 1] = row[ix];
                }
            }
        }
        /// <summary>
        /// A reference column holds the referenced object's key, so it is converted with the key
        /// property's type.
        /// </summary>
        void ReformatProperty(XPMemberInfo member, ArrayList data, int i) {
            XPMemberInfo mi = member.ReferenceType == null ? member : member.ReferenceType.KeyProperty;
            if(mi.SubMembers.Count == 0) {
                ReformatSimpleProperty(mi, data, i);
            } else {
                ReformatSubProperty(mi, data, i);
            }
        }
        /// <summary>
        /// Returns an empty list without querying when EnsureTypeForGetData reports true. Only the
        /// first non-percentage TopRecordsModificator trims the rows, e.g. top 10 with 25 rows
        /// removes 15. Each column is converted by the last member in its property path.
        /// </summary>
        public override ArrayList GetData(XPClassInfo classInfo, CriteriaOperator criteria, MemberPathCollection properties, SortingCollection sorting, IQueryModificator[] modificators) {
            if(EnsureTypeForGetData(classInfo, null)) {
                return new ArrayList();
            }
            ArrayList ret = GetData(SelectSqlGenerator.GenerateSelect(this, classInfo, criteria, properties, sorting, modificators));
            if(modificators != null)
                foreach(IQueryModificator m in modificators) {
                    TopRecordsModificator trm = m as TopRecordsModificator;
                    if(trm != null && !trm.IsPercentage) {
                        int top = trm.TopRecords;
                        if(ret.Count <= top) break;
                        ret.RemoveRange(top, ret.Count - top);
                        break;
                    }
                }
            for(int i = 0; i < properties.Count; i++) {
                ReformatProperty(properties[i][properties[i].Count - 1], ret, i);
            }
            return ret;
        }
        protected object GetScalar(Query query) {
            object ret;
            lock(Connection) {
                ret = ExecuteDBProcedure(getScalar, query);
            }
            return ret;
        }
        /// <summary>
        /// The scalar is converted to the property's storage type, so DBNull comes back as null.
        /// </summary>
        public override object GetScalar(XPClassInfo classInfo, CriteriaOperator criteria, XPMemberInfo property) {
            object ret = GetScalar(SelectSqlGenerator.GenerateSelect(this, classInfo, criteria, new MemberPathCollection(property)));
            ReformatParameter(ref ret, property.StorageType, property);
            return ret;
        }
        public int ExecSql(Query query) {
            int ret;
            lock(Connection) {
                ret = (int)ExecuteDBProcedure(execSql, query);
            }
            return ret;
        }
        /// <summary>
        /// A query carrying an Object is an identity insert: GetIdentity executes it and the
        /// returned key is assigned through RegisterInsertedObject. Every other query must affect
        /// at least one row; zero rows raise an optimistic LockingException, which is what an
        /// update whose version condition no longer matches produces.
        /// </summary>
        protected virtual void ExecSql(QueryCollection queries) {
            foreach(Query q in queries) {
                if(q.Object != null) {
                    RegisterInsertedObject(q.Object, GetIdentity(q));
                } else {
                    int num = ExecSql(q);
                    if(num == 0) throw new LockingException(LockingOption.Optimistic, q.Sql);
                }
            }
        }
        protected abstract int GetIdentity(Query sql);
        /// <summary>
        /// A broken connection is closed and reopened; only the Closed state triggers Open, so a
        /// connection already open is left as is.
        /// </summary>
        protected void OpenConnection() {
            ConnectionState state = Connection.State;
            if(state == ConnectionState.Broken) {
                CloseConnection();
                state = ConnectionState.Closed;
            }
            if(state == ConnectionState.Closed)
                Connection.Open();
        }
        private void CloseConnection() {
            lock(Connection) {
                Connection.Close();
            }
        }
        /// <summary>
        /// One command serves the whole batch. Types are ensured before any statement is generated.
        /// Inserts are queued first, and all updates, including references to new objects that were
        /// deferred during inserts, run after every insert. The finally block clears the inserted
        /// table and disposes the shared command even on failure.
        /// </summary>
        public override void SaveCollectedObjects(Session session, IList objects) {
            tempCommand = CreateCommand();
            try {
                QueryCollection queriesCache = new QueryCollection();
                QueryCollection queriesUpdate = new QueryCollection();
                ArrayList tables = new ArrayList();
                foreach(IXPSimpleObject o in objects) {
                    tables.Add(o.ClassInfo);
                }
                this.EnsureTypes(tables, null);
                inserted = new Hashtable();
                foreach(IXPSimpleObject theObject in objects) {
                    if(session.IsNewObject(theObject)) {
                        InternalInsertObject(session, queriesCache, queriesUpdate, theObject);
                    } else {
                        InternalUpdateObject(session, queriesUpdate, theObject);
                    }
                }
                queriesCache.AddRange(queriesUpdate);
                ExecSql(queriesCache);
            } finally {
                inserted = null;
                tempCommand.Dispose();
                tempCommand = null;
            }
        }
        /// <summary>
        /// Objects implementing IXPObject and objects not yet saved are skipped; no delete runs
        /// when nothing is left.
        /// </summary>
        public override void DeleteCollectedObjects(Session session, IList objects) {
            tempCommand = CreateCommand();
            try {
                ArrayList list = new ArrayList();
                foreach(IXPSimpleObject theObject in objects) {
                    if(!(theObject is IXPObject) && !session.IsNewObject(theObject)) list.Add(theObject);
                }
                if(list.Count > 0)
                    ExecSql(DeleteSqlGenerator.GenerateDelete(this, list));
            } finally {
                tempCommand.Dispose();
                tempCommand = null;
            }
        }
        /// <summary>
        /// For each object, references to objects earlier in the list are set to null in memory and
        /// written with an update before the single delete of all objects runs. References to later
        /// objects are left untouched.
        /// </summary>
        public override void PurgeCollectedObjects(Session session, IList objects) {
            tempCommand = CreateCommand();
            try {
                MemberInfoCollection updatedMembers = new MemberInfoCollection();
                for(int i = 0; i < objects.Count; i++) {
                    foreach(XPMemberInfo prop in ((IXPSimpleObject)objects[i]).ClassInfo.ObjectProperties) {
                        IXPSimpleObject reference = (IXPSimpleObject)prop.GetValue(((IXPSimpleObject)objects[i]));
                        if(reference != null) {
                            for(int n = 0; n < i; n++) {
                                if(reference == objects[n]) {
                                    prop.SetValue(((IXPSimpleObject)objects[i]), null);
                                    updatedMembers.Add(prop);
                                    break;
                                }
                            }
                        }
                    }
                    if(updatedMembers.Count > 0) {
                        ExecSql(UpdateSqlGenerator.GenerateUpdate(this, ((IXPSimpleObject)objects[i]), updatedMembers));
                        updatedMembers.Clear();
                    }
                }
                ExecSql(DeleteSqlGenerator.GenerateDelete(this, (ICollection)objects));
            } finally {
                tempCommand.Dispose();
                tempCommand = null;
            }
        }
        enum GetPropertiesActionClass { Update, Insert }
        /// <summary>
        /// Updates skip key members and ObjectTypeField members; inserts take all persistent
        /// members. A delayed property is included only once its value is loaded.
        /// </summary>
        static MemberInfoCollection GetProperties(IXPSimpleObject theObject, GetPropertiesActionClass propertiesClass) {
            MemberInfoCollection members=new MemberInfoCollection();
            foreach(XPMemberInfo prop in theObject.ClassInfo.PersistentProperties) {
                if(propertiesClass != GetPropertiesActionClass.Update || !(prop is ObjectTypeField) && !prop.IsKey) {
                    if(!prop.IsDelayed || Session.GetDelayedPropertyContainer(theObject, prop).IsLoaded) {
                        members.Add(prop);
                    }
                }
            }
            return members;
        }
        /// <summary>
        /// The first insert query leaves out every member mapped to the key's column and is tagged
        /// with the object so that ExecSql(QueryCollection) fetches the generated identity. When
        /// the generator yields more than one query, the rest are regenerated from the full member
        /// list behind that first query.
        /// </summary>
        protected virtual QueryCollection GenerateIdentityInsert(MemberInfoCollection insertable, IXPSimpleObject theObject, XPMemberInfo key) {
            MemberInfoCollection properties = new MemberInfoCollection();
            foreach(XPMemberInfo member in insertable) {
                if(key.MappingField!=member.MappingField)
                    properties.Add(member);
            }
            QueryCollection sqlQueries = InsertSqlGenerator.GenerateInsert(this, theObject, properties);
            Query sqlQuery = sqlQueries[0];
            sqlQuery.Object = theObject;
            if(sqlQueries.Count > 1) {
                sqlQueries = InsertSqlGenerator.GenerateInsert(this, theObject, insertable);
                sqlQueries[0] = sqlQuery;
            }
            return sqlQueries;
        }
        /// <summary>
        /// Objects with Int32 identity keys inserted in the current save; non-null only during
        /// SaveCollectedObjects.
        /// </summary>
        Hashtable inserted;
        void InternalInsertObject(Session session, QueryCollection queriesCache, QueryCollection queriesUpdate, IXPSimpleObject theObject) {
            QueryCollection queries;
            XPMemberInfo key = theObject.ClassInfo.KeyProperty;
            MemberInfoCollection insertable = new MemberInfoCollection();
            MemberInfoCollection updatable = new MemberInfoCollection();
            foreach(XPMemberInfo mi in GetProperties(theObject, GetPropertiesActionClass.Insert)) {
                if(mi.ReferenceType != null) {
                    IXPSimpleObject obj = (IXPSimpleObject)mi.GetValue(theObject);
                    if(obj != null && session.IsNewObject(obj) && !inserted.Contains(obj)) {
                        updatable.Add(mi);
                    } else {
                        insertable.Add(mi);
                    }
                } else {
                    insertable.Add(mi);
                }
            }
            if(((KeyAttribute)key.GetAttributeInfo(typeof(KeyAttribute))).AutoGenerate) {
                if(key.MemberType == typeof(Guid)) {
                    if(Guid.Empty == ((Guid)key.GetValue(theObject))) {
                        key.SetValue(theObject, Guid.NewGuid());
                    }
                    session.RegisterInsertedObject(theObject);
                    queries = InsertSqlGenerator.GenerateInsert(this, theObject, insertable);
                } else if(key.MemberType == typeof(Int32)) {
                    queries = GenerateIdentityInsert(insertable, theObject, key);
                    inserted.Add(theObject, null);
                } else
                    throw new KeysAutogenerationNonSupportedTypeException(theObject.ClassInfo.FullName);
            } else {
                session.CheckDuplicateObjectInCache(theObject);
                session.RegisterInsertedObject(theObject);
                queries = InsertSqlGenerator.GenerateInsert(this, theObject, insertable);
            }
            queriesCache.AddRange(queries);
            if(updatable.Count > 0) {
                queriesUpdate.AddRange(UpdateSqlGenerator.GenerateUpdate(this, theObject, updatable));
            }
        }
        /// <summary>
        /// The caller passes its deferred-update list as queriesCache. With an optimistic lock
        /// field and optimistic locking, the update matches only rows whose lock field equals the
        /// version from IncrementObjectVersion or is null, so a zero-row result signals a conflict.
        /// References to new objects not yet inserted are updated separately afterwards.
        /// </summary>
        void InternalUpdateObject(Session session, QueryCollection queriesCache, IXPSimpleObject theObject) {
            session.CheckDuplicateObjectInCache(theObject);
            MemberInfoCollection updatable = new MemberInfoCollection();
            MemberInfoCollection updatableNew = new MemberInfoCollection();
            foreach(XPMemberInfo mi in GetProperties(theObject, GetPropertiesActionClass.Update)) {
                if(mi.ReferenceType != null) {
                    IXPSimpleObject obj = (IXPSimpleObject)mi.GetValue(theObject);
                    if(obj != null && session.IsNewObject(obj) && !inserted.Contains(obj)) {
                        updatableNew.Add(mi);
                    } else {
                        updatable.Add(mi);
                    }
                } else {
                    updatable.Add(mi);
                }
            }
            XPMemberInfo optimisticLockField = theObject.ClassInfo.GetMember(OptimisticLockField.StaticName);
            int version = optimisticLockField != null ? session.IncrementObjectVersion(theObject) : 0;
            QueryCollection queries = optimisticLockField != null && session.LockingOption == LockingOption.Optimistic
                ? UpdateSqlGenerator.GenerateUpdate(this, theObject, updatable, null, new GroupOperator(GroupOperatorType.Or,
                                                                                                new BinaryOperator(optimisticLockField.Name, version),
                                                                                                new NullOperator(optimisticLockField.Name))
                )
                : UpdateSqlGenerator.GenerateUpdate(this, theObject, updatable);
            queriesCache.AddRange(queries);
            queriesCache.AddRange(UpdateSqlGenerator.GenerateUpdate(this, theObject, updatableNew));
        }        
        /// <summary>
        /// Stores the database-generated identity in the key property and registers the object with
        /// its own session.
        /// </summary>
        protected void RegisterInsertedObject(IXPSimpleObject obj, int key) {
            obj.ClassInfo.KeyProperty.SetValue(obj, key);
            obj.Session.RegisterInsertedObject(obj);
        }
        /// <summary>
        /// Formats a command as "Executing sql '&lt;text&gt;' with parameters {v1},{v2}" with
        /// newlines flattened; a parameter value longer than 128 characters is cut to its first 64
        /// plus "...".
        /// </summary>
        class Tracer {
            IDbCommand command;
            public Tracer(IDbCommand command) { this.command = command; }
            public override string ToString() {
                string msg = string.Empty;
                foreach(IDataParameter param in command.Parameters) {
                    string paramMsg = param.Value == null ? "Null" : param.Value.ToString();
                    if(paramMsg.Length > 128) paramMsg = paramMsg.Substring(0, 64) + "...";
                    paramMsg = '{' + paramMsg + '}';
                    if(msg != string.Empty) msg += ',';
                    msg += paramMsg;
                }
                string res = "Executing sql '" + command.CommandText.Replace('\n', ' ');
                if(msg != string.Empty) res = res + "' with parameters " + msg;
                return res;
            }
        }
    }

}
