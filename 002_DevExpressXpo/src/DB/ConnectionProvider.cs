using System;
using System.Collections;
using System.Collections.Specialized;
using System.Data;
using DevExpress.Xpo.Helpers;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Metadata.Helpers;

namespace DevExpress.Xpo.DB {
	/// <summary>
	/// Data access for a session over one connection. The base turns class metadata into the
	/// schema model and makes sure the tables exist before they are read or written; a derived
	/// provider speaks the database's SQL.
	/// </summary>
	public abstract class ConnectionProvider {
		XPDictionary dictionary;
		IDbConnection connection;
		AutoCreateOption autoCreateOption;
		Hashtable ensuredClasses = new Hashtable();
		protected Hashtable converters = new Hashtable();
		protected ConnectionProvider(XPDictionary dictionary, IDbConnection connection, AutoCreateOption autoCreateOption) {
			this.dictionary = dictionary;
			this.connection = connection;
			this.autoCreateOption = autoCreateOption;
		}
		public XPDictionary Dictionary { get { return dictionary; } }
		public IDbConnection Connection { get { return connection; } }
		public AutoCreateOption AutoCreateOption { get { return autoCreateOption; } }
		public bool CanCreateSchema { get { return autoCreateOption != AutoCreateOption.None; } }
		/// <summary>
		/// The table of classInfo: the columns of the members it stores (a reference stores the
		/// referenced key), the key, an index per Indexed member and a foreign key per reference.
		/// </summary>
		public DBTable GetTable(XPClassInfo classInfo) {
			DBTable table = new DBTable(classInfo.TableName);
			ArrayList keyColumns = new ArrayList();
			foreach(XPMemberInfo mi in classInfo.PersistentProperties) {
				if(!mi.IsMappingClass(classInfo))
					continue;
				ArrayList columns = new ArrayList();
				XPMemberInfo keyMember = mi.ReferenceType != null ? mi.ReferenceType.KeyProperty : mi;
				if(keyMember.SubMembers.Count > 0) {
					string prefix = mi.ReferenceType != null ? mi.MappingField : string.Empty;
					foreach(XPMemberInfo sub in keyMember.SubMembers)
						if(sub.IsPersistent)
							columns.Add(new DBColumn(table, prefix + sub.MappingField, sub, mi.IsKey, false));
				} else {
					bool identity = mi.IsKey && ((KeyAttribute)mi.GetAttributeInfo(typeof(KeyAttribute))).AutoGenerate
						&& mi.MemberType == typeof(int) && classInfo.IdClass == classInfo;
					columns.Add(new DBColumn(table, mi.MappingField, mi, mi.IsKey, identity));
				}
				table.Columns.AddRange(columns);
				if(mi.IsKey)
					keyColumns.AddRange(columns);
				IndexedAttribute indexed = (IndexedAttribute)mi.GetAttributeInfo(typeof(IndexedAttribute));
				if(indexed != null)
					table.Indexes.Add(new DBIndex(table, columns, indexed.Unique));
				if(mi.ReferenceType != null)
					table.ForeignKeys.Add(new DBForeignKey(table, columns, mi.ReferenceType.TableName, GetKeyColumnsNames(mi.ReferenceType)));
			}
			table.PrimaryKey = new DBPrimaryKey(table, keyColumns);
			return table;
		}
		static StringCollection GetKeyColumnsNames(XPClassInfo classInfo) {
			StringCollection result = new StringCollection();
			XPMemberInfo key = classInfo.KeyProperty;
			if(key.SubMembers.Count == 0)
				result.Add(key.MappingField);
			foreach(XPMemberInfo sub in key.SubMembers)
				if(sub.IsPersistent)
					result.Add(sub.MappingField);
			return result;
		}
		/// <summary>
		/// The tables of the classes, their stored base classes, every class they refer to and the
		/// tables of their collections (the link table of a many-to-many one), each once, the first
		/// class's own table first, so that a query can join or sub-select any of them.
		/// </summary>
		ArrayList GetTables(ICollection classInfos) {
			ArrayList tables = new ArrayList();
			Hashtable names = new Hashtable();
			foreach(XPClassInfo ci in classInfos)
				CollectTables(ci, tables, names);
			return tables;
		}
		void CollectTables(XPClassInfo classInfo, ArrayList tables, Hashtable names) {
			for(XPClassInfo ci = classInfo; ci != null; ci = ci.BaseClass) {
				if(!ci.IsPersistent || ci.TableMapType != MapInheritanceType.OwnTable || names.Contains(ci.TableName))
					continue;
				names.Add(ci.TableName, null);
				tables.Add(GetTable(ci));
				foreach(XPMemberInfo mi in ci.ObjectProperties)
					CollectTables(mi.ReferenceType, tables, names);
				foreach(XPMemberInfo mi in ci.OwnMembers)
					if(mi.IsCollection)
						CollectTables(mi.IsManyToMany ? mi.IntermediateClass : mi.CollectionElementType, tables, names);
			}
		}
		/// <summary>
		/// True when the class's table does not exist yet: there is nothing to read, and nothing is
		/// created. Otherwise what is missing of the schema is added.
		/// </summary>
		public bool EnsureTypeForGetData(XPClassInfo classInfo, SchemaInitEventHandler schemaInit) {
			lock(ensuredClasses) {
				if(ensuredClasses.Contains(classInfo))
					return false;
				if(ProcessTables(GetTables(new object[] { classInfo }), true))
					return true;
				ensuredClasses.Add(classInfo, null);
			}
			if(schemaInit != null)
				schemaInit(classInfo, CreateCommand());
			return false;
		}
		/// <summary>
		/// Creates what is missing of the tables of the classes before they are written.
		/// </summary>
		public void EnsureTypes(ICollection classInfos, SchemaInitEventHandler schemaInit) {
			ArrayList classes = new ArrayList();
			lock(ensuredClasses) {
				foreach(XPClassInfo ci in classInfos)
					if(!ensuredClasses.Contains(ci) && !classes.Contains(ci))
						classes.Add(ci);
				if(classes.Count == 0)
					return;
				ProcessTables(GetTables(classes), false);
				foreach(XPClassInfo ci in classes)
					ensuredClasses.Add(ci, null);
			}
			if(schemaInit != null)
				foreach(XPClassInfo ci in classes)
					schemaInit(ci, CreateCommand());
		}
		protected abstract bool ProcessTables(ICollection tables, bool skipIfFirstTableNotExists);
		protected abstract void ClearDatabaseUpdateTable(DBTable table, ArrayList tables);
		protected abstract void ClearDatabaseClearTable(DBTable table);
		public abstract string GetLastError();
		public virtual void BeginTransaction() {}
		public virtual void CommitTransaction() {}
		public virtual void RollbackTransaction() {}
		public abstract IDbTransaction Transaction { get; }
		public abstract IDbCommand CreateCommand();
		/// <summary>
		/// One row per object found, each holding the values of the properties in their order.
		/// </summary>
		public abstract ArrayList GetData(XPClassInfo classInfo, CriteriaOperator criteria, MemberPathCollection properties, SortingCollection sorting, IQueryModificator[] modificators);
		public abstract object GetScalar(XPClassInfo classInfo, CriteriaOperator criteria, XPMemberInfo property);
		public abstract void SaveCollectedObjects(Session session, IList objects);
		public abstract void DeleteCollectedObjects(Session session, IList objects);
		public abstract void PurgeCollectedObjects(Session session, IList objects);
	}
}
