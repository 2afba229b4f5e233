/*
 * Change reasons: property change, reset, delete, end edit or cancel edit.
 */
using DevExpress.Xpo.Exceptions;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo {
	public enum ObjectChangeReason { PropertyChanged, Reset, Delete, EndEdit, CancelEdit}
}
