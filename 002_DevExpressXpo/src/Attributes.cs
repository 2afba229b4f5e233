using System;

namespace DevExpress.Xpo {
	/// <summary>
	/// Stores a member that would not be stored otherwise (non-public, read-only, a struct). With a
	/// name, the class or member is mapped to that table or column.
	/// </summary>
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public class PersistentAttribute : Attribute {
		string mapTo;
		public PersistentAttribute() {}
		public PersistentAttribute(string mapTo) { this.mapTo = mapTo; }
		public string MapTo { get { return mapTo; } }
	}
	/// <summary>
	/// The table or column name of a class or member.
	/// </summary>
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class MapToAttribute : PersistentAttribute {
		public MapToAttribute(string mappingName) : base(mappingName) {}
	}
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class NonPersistentAttribute : Attribute {
	}
	/// <summary>
	/// Marks the key. AutoGenerate: an Int32 key is an identity column, an empty Guid key gets a new
	/// Guid.
	/// </summary>
	[AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class KeyAttribute : Attribute {
		bool autoGenerate;
		public KeyAttribute() {}
		public KeyAttribute(bool autoGenerate) { this.autoGenerate = autoGenerate; }
		public bool AutoGenerate { get { return autoGenerate; } set { autoGenerate = value; } }
	}
	[AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class IndexedAttribute : Attribute {
		bool unique;
		public bool Unique { get { return unique; } set { unique = value; } }
	}
	/// <summary>
	/// Column size of a string member; -1 is a memo, 0 leaves out the length.
	/// </summary>
	[AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class SizeAttribute : Attribute {
		int size;
		public SizeAttribute(int size) { this.size = size; }
		public int Size { get { return size; } }
	}
	/// <summary>
	/// Ties a reference and a collection (or two collections: many-to-many) of the same name. The
	/// collection side names its element type.
	/// </summary>
	[AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class AssociationAttribute : Attribute {
		string name;
		Type elementType;
		public AssociationAttribute(string name) { this.name = name; }
		public AssociationAttribute(string name, Type elementType) : this(name) { this.elementType = elementType; }
		public string Name { get { return name; } }
		public Type ElementType { get { return elementType; } }
	}
	/// <summary>
	/// The referenced object or the collection's elements belong to the owner and are deleted with
	/// it.
	/// </summary>
	[AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class AggregatedAttribute : Attribute {
	}
	/// <summary>
	/// The member is read from the database on first access, through the XPDelayedProperty field
	/// named here.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property, Inherited = true)]
	public sealed class DelayedAttribute : Attribute {
		string fieldName;
		public DelayedAttribute(string fieldName) { this.fieldName = fieldName; }
		public string FieldName { get { return fieldName; } }
	}
	[AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class ExplicitLoadingAttribute : Attribute {
	}
	/// <summary>
	/// A member value equal to Value is stored as null, and null is read back as Value.
	/// </summary>
	[AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class NullValueAttribute : Attribute {
		object value;
		public NullValueAttribute(object value) { this.value = value; }
		public object Value { get { return value; } }
	}
	[AttributeUsage(AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class DbTypeAttribute : Attribute {
		string dbColumnTypeName;
		public DbTypeAttribute(string dbColumnTypeName) { this.dbColumnTypeName = dbColumnTypeName; }
		public string DbColumnTypeName { get { return dbColumnTypeName; } }
	}
	/// <summary>
	/// Without it, or with true, a class keeps a version column that an update checks.
	/// </summary>
	[AttributeUsage(AttributeTargets.Class, Inherited = true)]
	public sealed class OptimisticLockingAttribute : Attribute {
		bool enabled;
		public OptimisticLockingAttribute(bool enabled) { this.enabled = enabled; }
		public bool Enabled { get { return enabled; } }
	}
	/// <summary>
	/// OwnTable: the class keeps its own members in its own table, joined by key to the base
	/// class's table. ParentTable: they go into the base class's table.
	/// </summary>
	[AttributeUsage(AttributeTargets.Class, Inherited = false)]
	public sealed class MapInheritanceAttribute : Attribute {
		MapInheritanceType mapType;
		public MapInheritanceAttribute(MapInheritanceType mapType) { this.mapType = mapType; }
		public MapInheritanceType MapType { get { return mapType; } }
	}
	[AttributeUsage(AttributeTargets.Class | AttributeTargets.Field | AttributeTargets.Property, Inherited = true)]
	public sealed class MemberDesignTimeVisibilityAttribute : Attribute {
		bool isVisible;
		public MemberDesignTimeVisibilityAttribute(bool isVisible) { this.isVisible = isVisible; }
		public bool IsVisible { get { return isVisible; } }
	}
}
