using System;
using System.Collections;

namespace DevExpress.Xpo.Metadata {
	/// <summary>
	/// What classes and members share: their attributes and whether they are stored.
	/// </summary>
	[Serializable]
	public abstract class XPTypeInfo {
		ArrayList attributes = new ArrayList();
		object isPersistent;
		public ICollection Attributes { get { return attributes; } }
		protected void AddAttribute(Attribute attribute) {
			attributes.Add(attribute);
			isPersistent = null;
		}
		/// <summary>
		/// Attributes of a derived attribute type count too, so MapTo answers for Persistent.
		/// </summary>
		public Attribute GetAttributeInfo(Type attributeType) {
			foreach(Attribute attribute in attributes)
				if(attributeType.IsInstanceOfType(attribute))
					return attribute;
			return null;
		}
		public bool HasAttribute(Type attributeType) {
			return GetAttributeInfo(attributeType) != null;
		}
		protected virtual void DropCache() {
			isPersistent = null;
		}
		protected abstract bool CanPersist { get; }
		public bool IsPersistent {
			get {
				if(isPersistent == null)
					isPersistent = CanPersist;
				return (bool)isPersistent;
			}
		}
	}
}
