/*
 * Three auto-create levels: database and schema, schema only, or none.
 */
namespace DevExpress.Xpo {
	public enum AutoCreateOption {
		DatabaseAndSchema,
		SchemaOnly,
		None
	}
}
