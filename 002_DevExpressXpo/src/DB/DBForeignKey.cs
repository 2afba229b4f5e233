/*
 * Describes a foreign key on a table. The referencing columns go to the multi-column base class,
 * and this class keeps the referred table's name and its key column names exactly as given.
 */
namespace DevExpress.Xpo.DB {
    using System.Collections;
    using System.Collections.Specialized;
    public class DBForeignKey : DBTableMultiColumnGadget {
        private string referredTableName;
        private StringCollection referredTableKeyColumnsNames;
#pragma warning disable 1591
        public string ReferredTableName {
            get { return referredTableName; }
        }
        public StringCollection ReferredTableKeyColumnsNames {
            get { return referredTableKeyColumnsNames; }
        }
#pragma warning restore 1591
        public DBForeignKey(DBTable table, ICollection columns, string referredTableName, StringCollection referredTableKeyColumnsNames) : base(table, columns) {
            this.referredTableName = referredTableName;
            // The caller's collection reference is stored as it is, so later changes to that
            // collection show through ReferredTableKeyColumnsNames.
            this.referredTableKeyColumnsNames = referredTableKeyColumnsNames;
        }
    }
}
