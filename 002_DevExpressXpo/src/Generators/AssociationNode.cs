/*
 * One node in a tree of joined tables. It holds an alias, a strength flag and two member infos as
 * public fields, plus a fixed table name and a child table that is created only when first read.
 */
namespace DevExpress.Xpo.Generators {
	using System.Collections;
	using DevExpress.Xpo.Metadata;

	public sealed class AssociationNode {
		public string Alias;
		public bool Strong;
		public XPMemberInfo OwnKeyProperty;
		public XPMemberInfo ParentJoinProperty;
		private string nodeTableName;
		/// <summary>
		/// Stays null until Children is first read, so a node whose children are never read
		/// allocates no table.
		/// </summary>
		private Hashtable children;
		public Hashtable Children {
			get {
				// The getter creates the table on first access, so callers never receive null.
				if(children == null) {
					children = new Hashtable();
				}
				return children;
			}
		}
		public AssociationNode(string nodeTableName, string alias, bool strong, XPMemberInfo ownKeyProperty, XPMemberInfo parentJoinProperty) {
			this.Strong = strong;
			this.nodeTableName = nodeTableName;
			this.Alias = alias;
			this.OwnKeyProperty = ownKeyProperty;
			this.ParentJoinProperty = parentJoinProperty;
		}
		/// <summary>
		/// Set only by the constructor, unlike the public fields above, which anyone can reassign.
		/// </summary>
		public string NodeTableName { get { return nodeTableName; } }
	}
}
