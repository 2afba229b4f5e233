/*
 * Compares an XPO schema description with the live database through OLE DB schema rowsets, so that
 * only missing tables, columns, primary keys, unique constraints, indexes and foreign keys are
 * returned for creation. Each Collect method walks the given DBTable objects, queries a schema
 * rowset through the connection passed to the constructor, and returns an ArrayList of the items
 * it could not match. CollectTablesForCreate also sets IsView on tables that already exist, so it
 * changes the objects it inspects.
 */
using DevExpress.Xpo.Metadata;
using System;
using System.Data;
using Jet.OleDb;
using System.Collections;
using System.Globalization;
namespace DevExpress.Xpo.DB {
    public abstract class OleDBConnectionProvider : ConnectionProviderSqlDefault {
        public OleDBConnectionProvider(XPDictionary dictionary, IDbConnection connection, AutoCreateOption autoCreateOption) : base(dictionary, connection, autoCreateOption) { }
        /// <summary>
        /// A direct cast on every access, so a connection of any other type throws
        /// InvalidCastException here.
        /// </summary>
        protected OleDbConnection OleDBConnection { get { return (OleDbConnection)Connection; } }
        /// <summary>
        /// Returns a set of the table's column names upper-cased with the invariant culture; only
        /// the keys matter and the values stay null. Hashtable.Add throws if two columns differ
        /// only in case.
        /// </summary>
        IDictionary SelectColumns(string tableName) {
            // Restrictions are catalog, schema, table and column, so only the table name filters
            // the rows.
            System.Data.DataTable columns = OleDBConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, new object[] { null, null, tableName, null });
            Hashtable result = new Hashtable();
            foreach(DataRow r in columns.Rows) {
                string columnName = ((string)(r["COLUMN_NAME"])).ToUpper(CultureInfo.InvariantCulture);
                result.Add(columnName, null);
            }
            return result;
        }
        protected override string GetForeignKeyName(string tableName, string firstColumnName) {
            string name = string.Format(CultureInfo.InvariantCulture, "FK_{0}_{1}", tableName, firstColumnName);
            // Over 64 characters the readable name is dropped for "FK_" plus 32 hex digits of a
            // new GUID, which differ on every call. For example, table "Order" and column
            // "Customer" give "FK_Order_Customer", which is kept.
            if (name.Length > 64) return "FK_" + Guid.NewGuid().ToString("N");
            return name;
        }
        /// <summary>
        /// Tables with no columns are skipped. A column is reported when its upper-cased name is
        /// not among the existing ones, so the comparison ignores case. For a table that does not
        /// exist yet, no rows come back and every column is reported.
        /// </summary>
        public override ICollection CollectColumnsForCreate(ICollection tables) {
            ArrayList result = new ArrayList();
            foreach(DBTable t in tables) {
                if (t.Columns.Count > 0) {
                    IDictionary cols = SelectColumns(t.Name);
                    foreach(DBColumn c in t.Columns) {
                        string colName = c.Name.ToUpper(CultureInfo.InvariantCulture);
                        if (!cols.Contains(colName)) {
                            result.Add(c);
                        }
                    }
                }
            }
            return result;
        }
        public override ICollection CollectPrimaryKeysForCreate(ICollection tables) {
            ArrayList result = new ArrayList();
            foreach(DBTable t in tables) {
                if (t.PrimaryKey != null) {
                    // Any primary-key row for the table counts as a match; the key's columns are
                    // not compared.
                    DataTable schema = OleDBConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Primary_Keys, new object[] { null, null, t.Name });
                    if (schema.Rows.Count == 0) {
                        result.Add(t.PrimaryKey);
                    }
                }
            }
            return result;
        }
        public override System.Collections.ICollection CollectTablesForCreate(ICollection tables) {
            ArrayList result = new ArrayList();
            foreach(DBTable t in tables) {
                DataTable table = OleDBConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, t.Name, null });
                if (table.Rows.Count == 0) {
                    result.Add(t);
                } else {
                    // The first matching row decides IsView; a table found here is never returned
                    // for creation.
                    t.IsView = (string)table.Rows[0]["TABLE_TYPE"] == "VIEW";
                }
            }
            return result;
        }
        public override System.Collections.ICollection CollectUniquesForCreate(ICollection tables) {
            ArrayList result = new ArrayList();
            foreach(DBTable t in tables) {
                foreach(DBUnique u in t.Uniques) {
                    // Restrictions are constraint catalog, schema and name, then table catalog,
                    // schema and name. Any constraint with this name on this table counts,
                    // whatever its type.
                    DataTable form = OleDBConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Table_Constraints, new object[] { null, null, u.Name, null, null, t.Name });
                    if (form.Rows.Count == 0) {
                        result.Add(u);
                    }
                }
            }
            return result;
        }
        /// <summary>
        /// An existing index is recognised by its row with ORDINAL_POSITION 1. The DBIndex matches
        /// it when its columns appear at positions 1, 2, and so on, in order and with the same
        /// case. For example, a DBIndex on (A, B) matches an index with rows A at 1 and B at 2, and
        /// also one that has C at 3, since extra columns are not checked. Index names are not
        /// compared.
        /// </summary>
        public override ICollection CollectIndexesForCreate(ICollection tables) {
            ArrayList result = new ArrayList();
            foreach(DBTable t in tables) {
                if (t.Indexes.Count > 0) {
                    DataTable indexes = OleDBConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Indexes, new object[] { null, null, null, null, t.Name });
                    foreach(DBIndex i in t.Indexes) {
                        bool isFound = false;
                        foreach(DataRow indexesRow in indexes.Rows) {
                            if ((long)indexesRow["ORDINAL_POSITION"] == 1) {
                                string indexName = (string)indexesRow["INDEX_NAME"];
                                isFound = true;
                                int column = 0;
                                foreach(DBColumn c in i.Columns) {
                                    bool isColunmFound = false;
                                    foreach(DataRow x in indexes.Rows) {
                                        if (indexName == (string)x["INDEX_NAME"] && column + 1 == (long)x["ORDINAL_POSITION"]) {
                                            // A different column at the expected position ends the
                                            // search, leaving this column unmatched.
                                            if (c.Name != (string)x["COLUMN_NAME"]) break;
                                            isColunmFound = true;
                                            break;
                                        }
                                    }
                                    if (!isColunmFound) {
                                        isFound = false;
                                        break;
                                    }
                                    column++;
                                }
                                // Stop at the first existing index whose columns all matched.
                                if (isFound) break;
                            }
                        }
                        if (!isFound) {
                            result.Add(i);
                        }
                    }
                }
            }
            return result;
        }
        public override ICollection CollectForeignKeysForCreate(ICollection tables) {
            ArrayList result = new ArrayList();
            foreach(DBTable t in tables) {
                if (t.ForeignKeys.Count > 0) {
                    // The sixth restriction is the foreign-key table name, so rows list keys
                    // defined on this table.
                    DataTable fk = OleDBConnection.GetOleDbSchemaTable(OleDbSchemaGuid.Foreign_Keys, new object[] { null, null, null, null, null, t.Name });
                    foreach(DBForeignKey f in t.ForeignKeys) {
                        bool isFound = false;
                        foreach(DataRow fkRow in fk.Rows) {
                            // Same matching as for indexes, using ORDINAL and FK_COLUMN_NAME. The
                            // referenced table and its columns are not compared.
                            if ((long)fkRow["ORDINAL"] == 1) {
                                string fkName = (string)fkRow["FK_NAME"];
                                isFound = true;
                                int column = 0;
                                foreach(DBColumn c in f.Columns) {
                                    bool isColunmFound = false;
                                    foreach(DataRow x in fk.Rows) {
                                        if (fkName == (string)x["FK_NAME"] && column + 1 == (long)x["ORDINAL"]) {
                                            if (c.Name != (string)x["FK_COLUMN_NAME"]) break;
                                            isColunmFound = true;
                                            break;
                                        }
                                    }
                                    if (!isColunmFound) {
                                        isFound = false;
                                        break;
                                    }
                                    column++;
                                }
                                if (isFound) break;
                            }
                        }
                        if (!isFound) {
                            result.Add(f);
                        }
                    }
                }
            }
            return result;
        }
    }
}
