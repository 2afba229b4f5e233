/*
 * Pairs a CLR type with a column type name and column attributes, as a public mutable struct.
 */
#pragma warning disable 1591
namespace DevExpress.Xpo.DB {
	using System;
	public struct SqlTypeMapping {
		public Type type;
		public string typeName;
		public ColumnAttributes attributes;
		public SqlTypeMapping(Type theType, string typeName, ColumnAttributes attributes) { 
			type = theType; 
			this.typeName = typeName; 
			this.attributes = attributes;
		}
		/// <summary>
		/// When no attributes are given, they default to ColumnAttributes.Nullable.
		/// </summary>
		public SqlTypeMapping(Type theType, string typeName) : this(theType,typeName,ColumnAttributes.Nullable) {}
	}
}
