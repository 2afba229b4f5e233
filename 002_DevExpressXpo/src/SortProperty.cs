using System;
using System.Collections;

namespace DevExpress.Xpo {
	/// <summary>
	/// A property path to sort by and its direction.
	/// </summary>
	[Serializable]
	public class SortProperty {
		string propertyName;
		SortingDirection direction;
		public SortProperty(string propertyName, SortingDirection direction) {
			this.propertyName = propertyName;
			this.direction = direction;
		}
		public string PropertyName { get { return propertyName; } }
		public SortingDirection Direction { get { return direction; } }
	}
	/// <summary>
	/// The sort order of a collection, first property first; a change makes the collection load
	/// again in the new order.
	/// </summary>
	public class SortingCollection : CollectionBase {
		XPCollection owner;
		public SortingCollection(XPCollection owner) { this.owner = owner; }
		public SortingCollection(XPCollection owner, SortProperty[] sortProperties) : this(owner) {
			InnerList.AddRange(sortProperties);
		}
		public int Add(SortProperty sortProperty) { return List.Add(sortProperty); }
		public SortProperty this[int index] { get { return (SortProperty)InnerList[index]; } }
		protected override void OnClearComplete() { Changed(); }
		protected override void OnInsertComplete(int index, object value) { Changed(); }
		protected override void OnRemoveComplete(int index, object value) { Changed(); }
		void Changed() {
			if(owner != null) owner.Reset();
		}
	}
}
