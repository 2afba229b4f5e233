using System;
using System.Data;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.DB.Helpers;
namespace DevExpress.Xpo.DB {
    /// <summary>
    /// <para>Provider for Microsoft Access databases (.mdb) through the Jet OLE DB provider.</para>
    /// </summary>
    public class AccessConnectionProvider : OleDBConnectionProvider {
        public AccessConnectionProvider(XPDictionary dictionary, IDbConnection connection, AutoCreateOption autoCreateOption) : base(dictionary, connection, autoCreateOption) { }
        // Jet text columns hold at most 255 characters; longer strings go to memo (LongString).
        protected override bool IsMemoField(XPMemberInfo mi) {
            return mi.MappingFieldSize > 255;
        }
        static SqlTypeMapping[] mapping = new SqlTypeMapping[] {
            new SqlTypeMapping(typeof(LongString), "longtext"),
            new SqlTypeMapping(typeof(string), "varchar"),
            new SqlTypeMapping(typeof(char), "char(1)"),
            new SqlTypeMapping(typeof(bool), "bit", ColumnAttributes.Fixed),
            new SqlTypeMapping(typeof(byte), "byte"),
            new SqlTypeMapping(typeof(short), "smallint"),
            new SqlTypeMapping(typeof(int), "int"),
            new SqlTypeMapping(typeof(Enum), "int"),
            new SqlTypeMapping(typeof(TimeSpan), "int"),
            new SqlTypeMapping(typeof(float), "real"),
            new SqlTypeMapping(typeof(double), "double"),
            new SqlTypeMapping(typeof(decimal), "currency"),
            new SqlTypeMapping(typeof(DateTime), "datetime"),
            new SqlTypeMapping(typeof(Guid), "guid"),
            new SqlTypeMapping(typeof(byte[]), "image"),
        };
        protected override SqlTypeMapping[] GetMapping() {
            return mapping;
        }
        // Jet takes parameters by position; the names only have to be distinct.
        protected override string AddAppendedParameter(int number) {
            return "@p" + number.ToString(System.Globalization.CultureInfo.InvariantCulture);
        }
        // The insert runs alone, then @@IDENTITY gives the counter value it generated on this connection.
        protected override int GetIdentity(Query sql) {
            ExecSql(sql);
            return Convert.ToInt32(GetScalar(new Query("select @@IDENTITY")));
        }
        public override string DBObjectBracketOpen { get { return "["; } }
        public override string DBObjectBracketClose { get { return "]"; } }
        // The engine behind the Jet connection here (SQLite) has no TOP; the base class cuts the clause
        // and trims the rows.
        protected override bool ProviderSupportTopClause { get { return false; } }
    }
}
