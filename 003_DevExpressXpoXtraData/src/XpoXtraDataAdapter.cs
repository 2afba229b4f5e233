using System;
using DevExpress.Data;
using System.Collections;
using DevExpress.Xpo;
using DevExpress.Xpo.Metadata;
using DevExpress.Xpo.Helpers;
using System.Reflection;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;
using System.Globalization;
using DevExpress.Xpo.XtraData.Helpers;

namespace DevExpress.Xpo.XtraData {
#region XpoXtraDataAdapter
	[ToolboxBitmap(typeof(XpoXtraDataAdapter),"dxCollectionAdapter.bmp")]
	[DefaultEvent("ListChanged")]
	[DefaultProperty("Collection")]
	public partial class XpoXtraDataAdapter : Component, IRelationList, IXtraRowFilter, IXtraSortable, IList, IBindingList, ITypedList, ISupportInitialize {

		public XpoXtraDataAdapter() {}
		public XpoXtraDataAdapter(XPCollection collection) {Collection = collection;}
		/// <summary>
		/// Used for detail lists: prefix is prepended to relation names and depth limits nesting at
		/// design time.
		/// </summary>
		private XpoXtraDataAdapter(XPCollection collection, string prefix, int depth) {
			this.Collection = collection;
			this.depth = depth;
			this.prefix = prefix;
		}

		private XPCollection collection;
		private ListChangedEventHandler listChangedHandler;
		private XPPropertyDescriptorCollection relations;
		private string filter = "";
		private bool loading = false;
		private ArrayList events = new ArrayList();
		private int depth = 0;
		private string prefix = "";
		/// <summary>
		/// Placeholder collection used while Collection is null, so the list members always have a
		/// target.
		/// </summary>
		private XPCollection coll = new XPCollection();

		/// <summary>
		/// Between BeginInit and EndInit change events are queued instead of raised, then replayed
		/// in order.
		/// </summary>
		void ISupportInitialize.BeginInit() {
			loading = true;
		}
		void ISupportInitialize.EndInit() {
			coll.Site = Site;
			loading = false;
			foreach(ListChangedEventArgs args in events) OnListChanged(args);
		}

		private XPCollection InternalCollection {get {return collection == null ? coll : collection;}}
		[DefaultValue(null)][Description("Gets or sets the XPCollection used as a data source for a bound control")]
		public XPCollection Collection {
			get {return collection;}
			set {
				if(collection != value) {
					// Unhooks the old collection before switching, so events from it no longer
					// reach this adapter.
					if(collection != null) collection.ListChanged -= new ListChangedEventHandler(DoListChanged);
					collection = value;
					if(collection != null) collection.ListChanged += new ListChangedEventHandler(DoListChanged);
					// Relations are built lazily from the item type; clearing them forces a
					// rebuild for the new collection.
					relations = null;
					// Schema change first, then Reset, so bound grids reread columns before rows.
					OnListChanged(new ListChangedEventArgs(ListChangedType.PropertyDescriptorChanged, null));
					OnListChanged(new ListChangedEventArgs(ListChangedType.Reset, 0));
				}
			}
		}

		/// <summary>
		/// Relations are the item properties whose type is an XPCollection; they become
		/// master-detail links.
		/// </summary>
		private void FillRelations(XPClassInfo classType) {
			relations = new XPPropertyDescriptorCollection(InternalCollection.Session, InternalCollection.ObjectClassInfo, new PropertyDescriptor[] {});
			if(classType != null)
			foreach(XPPropertyDescriptor pd in ((ITypedList)Collection).GetItemProperties(null)) 
				if(typeof(XPCollection).IsAssignableFrom(pd.PropertyType)) relations.Add(pd);
		}

		#region IList realization
		int IList.Add(object value) {return InnerList.Add(value);}
		bool IList.Contains(object value) {return InnerList.Contains(value);}
		bool IList.IsFixedSize {get {return InnerList.IsFixedSize;}}
		bool IList.IsReadOnly {get {return InnerList.IsReadOnly;}}
		object IList.this[int index] {
			get {return InnerList[index];}
			set {}
		}
		int IList.IndexOf(object value) {return InnerList.IndexOf(value);}
		void IList.Insert(int index, object value) {InnerList.Insert(index, value);}
		void IList.Remove(object value) {InnerList.Remove(value);}
		void IList.Clear() {InnerList.Clear();}
		void IList.RemoveAt(int index) {InnerList.RemoveAt(index);}
		#endregion

		#region ICollection realization
		IEnumerator IEnumerable.GetEnumerator() {return InnerList.GetEnumerator();}
		void ICollection.CopyTo(Array array, int index) {InnerList.CopyTo(array, index);}
		bool ICollection.IsSynchronized {get {return InnerList.IsSynchronized;}}
		object ICollection.SyncRoot {get {return InnerList.SyncRoot;}}
		int ICollection.Count {get {return InnerList.Count;}}
		#endregion

		#region IBindingList realization
		[Browsable(false)]
		private IBindingList BindingList {get {return InternalCollection;}}
		object IBindingList.AddNew() {return BindingList.AddNew();}
		bool IBindingList.AllowEdit {get {return BindingList.AllowEdit;}}
		bool IBindingList.AllowNew {get {return BindingList.AllowNew;}}
		bool IBindingList.AllowRemove {get {return BindingList.AllowRemove;}}
		[Description("Occurs when the collection used as a data source changes or an object in the collection changes")]
		public event ListChangedEventHandler ListChanged {
			add {listChangedHandler += value;}
			remove {listChangedHandler -= value;}
		}
		/// <summary>
		/// A change to property descriptors can add or remove collection properties, so the cached
		/// relations are dropped.
		/// </summary>
		private void DoListChanged(object source, ListChangedEventArgs args) {
			switch(args.ListChangedType) {
				case ListChangedType.PropertyDescriptorChanged:
				case ListChangedType.PropertyDescriptorAdded:
				case ListChangedType.PropertyDescriptorDeleted:
					relations = null;
					break;
			}
			OnListChanged(args);
		}
		private void OnListChanged(ListChangedEventArgs args){
			if(loading) {
				events.Add(args);
				return;
			}
			if(listChangedHandler != null) listChangedHandler(this, args);
		}
		void IBindingList.AddIndex(PropertyDescriptor pd) {throw new NotSupportedException();}
		void IBindingList.ApplySort(PropertyDescriptor pd, ListSortDirection dir) {throw new NotSupportedException();}
		int IBindingList.Find(PropertyDescriptor property, object key) {throw new NotSupportedException();}
		bool IBindingList.IsSorted {get {return false;}}
		void IBindingList.RemoveIndex(PropertyDescriptor pd) {throw new NotSupportedException();}
		void IBindingList.RemoveSort() {throw new NotSupportedException();}
		ListSortDirection IBindingList.SortDirection {get {throw new NotSupportedException();}}
		PropertyDescriptor IBindingList.SortProperty {get {throw new NotSupportedException();}}
		bool IBindingList.SupportsChangeNotification {get {return true;}}
		bool IBindingList.SupportsSearching {get {return false;}}
		bool IBindingList.SupportsSorting {get {return false;}}
		#endregion

		#region ITypedList realization
		PropertyDescriptorCollection ITypedList.GetItemProperties(PropertyDescriptor[] listAccessors) {return ((ITypedList)InternalCollection).GetItemProperties(listAccessors);}
		string ITypedList.GetListName(PropertyDescriptor[] listAccessors) {return ((ITypedList)InternalCollection).GetListName(listAccessors);}
		#endregion

		#region IXtraRowFilter realization
		/// <summary>
		/// A new filter string is parsed and set straight on the collection's Filter; an empty
		/// string gives a null criteria.
		/// </summary>
		string IXtraRowFilter.RowFilter {
			get {return filter;}
			set {
				if(filter != value) {
					filter = value;
					InternalCollection.Filter = GetFilter(new Parser(filter));
				}
			}
		}
		/// <summary>
		/// Evaluates the postfix Destination with a stack: each comparison is pushed, each AND/OR
		/// replaces the top two with a group. Example: a b AND c OR becomes Or(c, And(b, a)).
		/// </summary>
		private CriteriaOperator GetFilter(Parser p){
			ArrayList destination = new ArrayList();
			ExpressionParser exParser=null;
			foreach(object op in p.Destination) 
				if(p.IsOperation(op.ToString())) {
					int n=destination.Count;
					if(n > 1) {
						CriteriaOperator o = ValueCombine((CriteriaOperator)destination[n-1],(CriteriaOperator)destination[n-2],op.ToString());
						destination.RemoveAt(n-1);
						destination.RemoveAt(n-2);
						destination.Add(o);
					}
				} else {
					p.CreateExpression(ref exParser,op.ToString());
					destination.Add(GetSimpleOperator(exParser.Left,exParser.Right,exParser.ExpressionOperator));
				}

			return destination.Count == 0 ? null : (CriteriaOperator)destination[0];
		}
		private CriteriaOperator ValueCombine(CriteriaOperator b1, CriteriaOperator b2, string op) {
			return new GroupOperator(op.ToUpper()=="OR" ? GroupOperatorType.Or : GroupOperatorType.And,new CriteriaOperator[2]{b1,b2});
		}
		/// <summary>
		/// Literal rules: [Name] is a property, 'text' a string with '' as one quote, #..# a date
		/// or else a time span. Anything starting with a digit, '.', '-' or '+' is a number, tried
		/// as int, then double for an exponent, decimal with a dot, else long and then ulong.
		/// Anything else is kept as raw text.
		/// </summary>
		private CriteriaOperand GetOperand(string operand) {
			if(operand == null || operand.Length == 0) throw new ArgumentNullException("operand");
			char c0 = operand[0];
			char c1 = operand[operand.Length - 1];
			string val = operand.Length > 1 ? operand.Substring(1, operand.Length - 2) : null;
			if(c0 == '[' && c1 == ']') return new OperandProperty(val);
			if((val != null) && (c0 == '\'') && (c1 == '\'')) return new OperandValue(val.Replace("''","'"));
			if(operand.Length > 1 && c0 == '#' && c1 == '#') {
				// Dates use the invariant culture, so "#12/31/2020#" reads month first whatever
				// the user's locale.
				try { return new OperandValue(DateTime.Parse(val, CultureInfo.InvariantCulture)); }
				catch {
					return new OperandValue(TimeSpan.Parse(val));
				}
			}
			if((c0 >= '0' && c0 <= '9') || c0 == '.' || c0 == '-' || c0 == '+') {
				try {
					return new OperandValue(Int32.Parse(operand, CultureInfo.InvariantCulture));
				}
				catch {
					if(operand.IndexOfAny(new char[]{'e','E'}) >= 0)
						return new OperandValue(Double.Parse(operand, CultureInfo.InvariantCulture));
					else if(operand.IndexOf('.') >= 0)
						return new OperandValue(Decimal.Parse(operand, CultureInfo.InvariantCulture));
					else {
						try {
							return new OperandValue(Int32.Parse(operand, CultureInfo.InvariantCulture));
						}
						catch {
							try {
								return new OperandValue(Int64.Parse(operand, CultureInfo.InvariantCulture));
							}
							catch {
								return new OperandValue(UInt64.Parse(operand, CultureInfo.InvariantCulture));
							}
						}
					}
				}
			}
			return new OperandValue(operand);
		}
		private CriteriaOperator GetSimpleOperator(string left, string right, ExpressionOperators op) {
			switch(op) {
				// Blanks and NonBlanks take only the left side, which must be a [property] or the
				// cast throws.
				case ExpressionOperators.Blanks: return new NullOperator((OperandProperty)GetOperand(left));
				case ExpressionOperators.NonBlanks: return new NotOperator(new NullOperator((OperandProperty)GetOperand(left)));
				case ExpressionOperators.NotLike: 
					return new NotOperator(new BinaryOperator(GetOperand(left),GetOperand(right),BinaryOperatorType.Like));
			}
			
			BinaryOperatorType opType;
			switch(op) {
				case ExpressionOperators.Equals: opType = BinaryOperatorType.Equal; break;
				case ExpressionOperators.NotEquals: opType = BinaryOperatorType.NotEqual; break;
				case ExpressionOperators.Greater: opType = BinaryOperatorType.Greater; break;
				case ExpressionOperators.GreaterOrEqual: opType = BinaryOperatorType.GreaterOrEqual; break;
				case ExpressionOperators.Less: opType = BinaryOperatorType.Less; break;
				case ExpressionOperators.LessOrEqual: opType = BinaryOperatorType.LessOrEqual; break;
				case ExpressionOperators.Like: opType = BinaryOperatorType.Like; break;
				default: return null;
			}
			return new BinaryOperator(GetOperand(left),GetOperand(right),opType);
		}
		#endregion

		#region IRelationList realization
		protected IList InnerList {get {return Values;}}
		private IList Values {get  {return InternalCollection;}}

		private XPPropertyDescriptorCollection Relations {
			get {
				if(relations == null) FillRelations(InternalCollection.ObjectClassInfo);
				return relations;
			}
		}
		string IRelationList.GetRelationName(int index, int relationIndex) {
			return prefix + Relations[relationIndex].Name;
		}
		/// <summary>
		/// At design time, detail levels deeper than 2 report no relations, which stops endless
		/// nesting in the designer.
		/// </summary>
		int IRelationList.RelationCount {get {return base.DesignMode && depth > 2 ? 0 : Relations.Count;}}
		bool IRelationList.IsMasterRowEmpty(int index, int relationIndex) {
			return ((IRelationList)this).GetDetailList(index, relationIndex) == null;
		}
		#endregion

		#region IXtraSortable realization
		private string sort = string.Empty;
		/// <summary>
		/// The sort string is a comma-separated list of names, each with an optional " DESC";
		/// anything else after the space counts as ascending. Example: "Name, Date DESC".
		/// </summary>
		string IXtraSortable.Sort {
			get {return sort;}
			set {
				if(sort != value) {
					sort = value;
					SortingCollection col = new SortingCollection(InternalCollection);
					foreach (object[] values in ParseColumnSortString(sort))
						col.Add(new SortProperty(((XPPropertyDescriptor)values[0]).Name, ((ColumnSortOrder)values[1]).Equals(ColumnSortOrder.Ascending) ?
							SortingDirection.Ascending : SortingDirection.Descending));
					InternalCollection.Sorting = col;
				}
			}
		}
		bool IXtraSortable.CanSortColumn(PropertyDescriptor p) {return true;}
		bool IXtraSortable.SupportsSorting {get {return true;}}
		/// <summary>
		/// The loop ends when no comma remains, since pos then becomes -1 + 1 = 0. Empty entries
		/// such as "a,,b" are skipped.
		/// </summary>
		private ArrayList ParseColumnSortString(string sortStr) {
			ArrayList res = new ArrayList();
			int pos = 0;
			if (sortStr.Length == 0) return res;
			do {
				int p = sortStr.IndexOf(',', pos);
				string s;
				if (p == -1) s = sortStr.Substring(pos);
				else {
					s = sortStr.Substring(pos, p - pos);
				}
				pos = p + 1;
				s = s.Trim();
				if (s != "") {
					ColumnSortOrder order = ColumnSortOrder.Ascending;
					p = s.IndexOf(' ');
					if (p != -1) {
						if (s.Substring(p + 1).ToUpper() == "DESC")
							order = ColumnSortOrder.Descending;
						s = s.Substring(0, p);
					}
					res.Add(new object[] { new XPPropertyDescriptor(InternalCollection.Session, InternalCollection.ObjectClassInfo, s), order });
				}
			}
			while (pos != 0);
			return res;
		}
		#endregion
	}
#endregion
}
