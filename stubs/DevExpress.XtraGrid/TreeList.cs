// Stand-in for DevExpress.XtraTreeList (TreeList, TreeListNode, TreeListColumn): a TreeView that builds
// its nodes from a data source (IList / ITypedList, e.g. XpoXtraDataAdapter) by KeyFieldName and
// ParentFieldName. Node Id is the row's index in the data source; a node whose parent value names no
// row is a root. State images are shown through the TreeView's image list.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList {
	[Flags]
	public enum BehaviorOptionsFlags {
		None = 0,
		FocusCellOnTab = 0x4,
		AllowExpandOnDblClick = 0x20
	}
	[Flags]
	public enum ViewOptionsFlags {
		None = 0,
		ShowButtons = 0x1,
		ShowHorizontalLines = 0x2,
		ShowVerticalLines = 0x4,
		ShowIndicator = 0x8,
		ShowPreview = 0x10,
		ShowCheckBoxes = 0x20,
		ShowIndentAsRowStyle = 0x40,
		ShowPreviewRowImage = 0x80
	}
	[Flags]
	public enum MenuOptionsFlags {
		None = 0
	}
	public enum ShowButtonModeEnum {
		Default,
		ShowAlways
	}
	/// <summary>Where a point falls in the tree: 14 is the node's state image (cTree toggles its mark there).</summary>
	public enum HitInfoType {
		None = 0,
		Cell = 1,
		Button = 2,
		Row = 3,
		StateImage = 14
	}
	public class TreeListHitInfo {
		internal TreeListHitInfo(TreeListNode node, HitInfoType hitInfoType) {
			Node = node;
			HitInfoType = hitInfoType;
		}
		public TreeListNode Node {get; private set;}
		public HitInfoType HitInfoType {get; private set;}
	}
	public class GetStateImageEventArgs : EventArgs {
		public GetStateImageEventArgs(TreeListNode node, int nodeImageIndex) {
			Node = node;
			NodeImageIndex = nodeImageIndex;
		}
		public TreeListNode Node {get; private set;}
		public int NodeImageIndex {get; set;}
	}
	public delegate void GetStateImageEventHandler(object sender, GetStateImageEventArgs e);

	public class TreeList : TreeView, ISupportInitialize {
		object dataSource;
		IBindingList boundList;
		string keyFieldName = "", parentFieldName = "";
		int initializing, updating;
		bool pending, building, writing, focusing;
		readonly Dictionary<object, TreeListNode> nodesByKey = new Dictionary<object, TreeListNode>();
		readonly TreeListColumnCollection columns;
		readonly DevExpress.Utils.ViewStyleCollection styles = new DevExpress.Utils.ViewStyleCollection();

		public TreeList() {
			columns = new TreeListColumnCollection(this);
			HideSelection = false;
		}
		public event GetStateImageEventHandler GetStateImage;

		public object DataSource {
			get {return dataSource;}
			set {
				if(boundList != null) boundList.ListChanged -= OnListChanged;
				dataSource = value;
				boundList = DataRows.List(value) as IBindingList;
				if(boundList != null) boundList.ListChanged += OnListChanged;
				RefreshDataSource();
			}
		}
		public string KeyFieldName {
			get {return keyFieldName;}
			set {keyFieldName = value ?? ""; RefreshDataSource();}
		}
		public string ParentFieldName {
			get {return parentFieldName;}
			set {parentFieldName = value ?? ""; RefreshDataSource();}
		}
		/// <summary>Parent value of the root nodes; a parent value that names no row also makes a root.</summary>
		public object RootValue {get; set;}
		/// <summary>
		/// PreviewFieldName is only stored: this stub draws no preview text, unlike DevExpress,
		/// where the field's text appears under each node when previews are shown.
		/// </summary>
		public string PreviewFieldName {get; set;}
		public TreeListColumnCollection Columns {get {return columns;}}
		public DevExpress.Utils.ViewStyleCollection Styles {get {return styles;}}
		/// <summary>
		/// The flags of BehaviorOptions, ViewOptions and MenuOptions are kept but never read here,
		/// so the lines, indicator, buttons and other options they name change nothing on screen,
		/// unlike DevExpress.
		/// </summary>
		public BehaviorOptionsFlags BehaviorOptions {get; set;}
		public ViewOptionsFlags ViewOptions {get; set;}
		public MenuOptionsFlags MenuOptions {get; set;}
		public ShowButtonModeEnum ShowButtonMode {get; set;}
		public bool BestFitVisibleOnly {get; set;}
		public int GroupButtonSize {get; set;}
		public ImageList SelectImageList {get; set;}
		/// <summary>The images of the node marks; each node shows the one its StateImageIndex names.</summary>
		public new ImageList StateImageList {
			get {return ImageList;}
			set {ImageList = value;}
		}
		public TreeListNode FocusedNode {
			get {return SelectedNode as TreeListNode;}
			set {SelectedNode = value;}
		}
		public virtual int SetFocusedNode(TreeListNode node) {
			FocusedNode = node;
			return node == null ? -1 : node.Id;
		}
		public TreeListNode FindNodeByKeyID(object keyID) {
			TreeListNode node;
			if(keyID == null) return null;
			if(nodesByKey.TryGetValue(keyID, out node)) return node;
			foreach(KeyValuePair<object, TreeListNode> entry in nodesByKey)
				if(entry.Key.ToString() == keyID.ToString()) return entry.Value;
			return null;
		}
		public object GetDataRecordByNode(TreeListNode node) {
			IList list = DataRows.List(dataSource);
			if(node == null || list == null || node.Id < 0 || node.Id >= list.Count) return null;
			return list[node.Id];
		}
		public TreeListHitInfo GetHitInfo(Point pt) {
			TreeListNode node = GetNodeAt(pt) as TreeListNode;
			if(node == null) return new TreeListHitInfo(null, HitInfoType.None);
			Rectangle bounds = node.Bounds;
			int imageWidth = ImageList == null ? 0 : ImageList.ImageSize.Width + 4;
			if(bounds.Contains(pt)) return new TreeListHitInfo(node, HitInfoType.Cell);
			if(imageWidth > 0 && pt.X < bounds.Left && pt.X >= bounds.Left - imageWidth) return new TreeListHitInfo(node, HitInfoType.StateImage);
			if(pt.X < bounds.Left) return new TreeListHitInfo(node, HitInfoType.Button);
			return new TreeListHitInfo(node, HitInfoType.Row);
		}
		/// <summary>The tree shows each node's whole text, so there is no column width to fit.</summary>
		public void BestFitColumns() {}
		public void MoveFirst() {
			if(Nodes.Count > 0) SelectedNode = Nodes[0];
		}
		public new void BeginUpdate() {
			updating++;
			base.BeginUpdate();
		}
		public new void EndUpdate() {
			if(updating > 0) updating--;
			base.EndUpdate();
			if(updating == 0) {
				if(pending) RefreshDataSource();
				else ApplyStateImages();
			}
		}
		/// <summary>Reads the data source again and redraws.</summary>
		public override void Refresh() {
			if(!building) RefreshDataSource();
			base.Refresh();
		}
		void ISupportInitialize.BeginInit() {initializing++;}
		void ISupportInitialize.EndInit() {
			if(initializing > 0) initializing--;
			if(initializing == 0 && pending) RefreshDataSource();
		}

		void OnListChanged(object sender, ListChangedEventArgs e) {
			if(!writing) RefreshDataSource();
		}
		internal void RefreshDataSource() {
			if(initializing > 0 || updating > 0) {
				pending = true;
				return;
			}
			if(IsHandleCreated && InvokeRequired) {
				BeginInvoke(new MethodInvoker(RefreshDataSource));
				return;
			}
			pending = false;
			// Marks, counts, expansion and focus survive a rebuild by key.
			Dictionary<object, TreeListNode> old = new Dictionary<object, TreeListNode>(nodesByKey);
			object focusedKey = FocusedNode == null ? null : FocusedNode.Key;
			building = true;
			base.BeginUpdate();
			try {
				Nodes.Clear();
				nodesByKey.Clear();
				IList list = DataRows.List(dataSource);
				if(list == null) return;
				PropertyDescriptorCollection props = DataRows.Properties(list);
				List<TreeListColumn> shown = columns.Visible();
				TreeListColumn checkColumn = shown.Find(c => c.ColumnEdit is RepositoryItemCheckEdit);
				if(checkColumn != null) shown.Remove(checkColumn);
				if(CheckBoxes != (checkColumn != null)) CheckBoxes = checkColumn != null;
				TreeListNode[] nodes = new TreeListNode[list.Count];
				for(int i = 0; i < list.Count; i++) {
					object row = list[i];
					TreeListNode node = new TreeListNode();
					node.Id = i;
					node.Key = keyFieldName.Length > 0 ? DataRows.Value(props, row, keyFieldName) : i;
					List<string> texts = new List<string>();
					foreach(TreeListColumn column in shown) texts.Add(DataRows.Text(DataRows.Value(props, row, column.FieldName)));
					node.Text = texts.Count > 0 ? string.Join("  ", texts.ToArray()) : DataRows.Text(node.Key);
					if(checkColumn != null) node.Checked = DataRows.Value(props, row, checkColumn.FieldName) as bool? == true;
					TreeListNode before;
					if(node.Key != null && old.TryGetValue(node.Key, out before)) node.Tag = before.Tag;
					if(node.Key != null && !nodesByKey.ContainsKey(node.Key)) nodesByKey.Add(node.Key, node);
					nodes[i] = node;
				}
				TreeListNode[] parents = new TreeListNode[nodes.Length];
				for(int i = 0; i < nodes.Length; i++) {
					object parentKey = parentFieldName.Length > 0 ? DataRows.Value(props, list[i], parentFieldName) : null;
					TreeListNode parent;
					if(parentKey != null && !object.Equals(parentKey, RootValue) && nodesByKey.TryGetValue(parentKey, out parent) && parent != nodes[i])
						parents[i] = parent;
				}
				// A chain of parents that comes back to the node puts it at the root.
				for(int i = 0; i < nodes.Length; i++) {
					TreeListNode p = parents[i];
					for(int steps = 0; p != null && steps <= nodes.Length; steps++) {
						if(p == nodes[i]) {parents[i] = null; break;}
						p = parents[p.Id];
					}
				}
				TreeListColumn sortColumn = columns.SortColumn();
				List<TreeListNode> ordered = new List<TreeListNode>(nodes);
				if(sortColumn != null) {
					object[] sortValues = Array.ConvertAll(nodes, n => DataRows.Value(props, list[n.Id], sortColumn.FieldName));
					Comparison<TreeListNode> byValue = (a, b) => DataRows.Compare(sortValues[a.Id], sortValues[b.Id]);
					ordered.Sort((a, b) => {
						int result = sortColumn.SortOrder == SortOrder.Descending ? byValue(b, a) : byValue(a, b);
						return result != 0 ? result : a.Id.CompareTo(b.Id);
					});
				}
				foreach(TreeListNode node in ordered) {
					if(parents[node.Id] == null) Nodes.Add(node);
					else parents[node.Id].Nodes.Add(node);
				}
				foreach(TreeListNode node in ordered) {
					TreeListNode before;
					if(node.Key != null && old.TryGetValue(node.Key, out before) && before.IsExpanded) node.Expand();
				}
				if(focusedKey != null) SelectedNode = FindNodeByKeyID(focusedKey);
			} finally {
				base.EndUpdate();
				building = false;
			}
			ApplyStateImages();
		}
		void ApplyStateImages() {
			foreach(TreeListNode node in AllNodes(Nodes)) {
				GetStateImageEventArgs e = new GetStateImageEventArgs(node, node.StateImageIndex);
				if(GetStateImage != null) GetStateImage(this, e);
				node.StateImageIndex = e.NodeImageIndex;
			}
		}
		internal static IEnumerable<TreeListNode> AllNodes(TreeNodeCollection nodes) {
			foreach(TreeNode node in nodes) {
				TreeListNode listNode = node as TreeListNode;
				if(listNode != null) yield return listNode;
				foreach(TreeListNode child in AllNodes(node.Nodes)) yield return child;
			}
		}
		/// <summary>A node the user selects is focused through SetFocusedNode, which a subclass may override.</summary>
		protected override void OnAfterSelect(TreeViewEventArgs e) {
			base.OnAfterSelect(e);
			if(building || focusing) return;
			focusing = true;
			try {
				SetFocusedNode(e.Node as TreeListNode);
			} finally {
				focusing = false;
			}
		}
		/// <summary>A node dragged with the left button travels as its TreeListNode.</summary>
		protected override void OnItemDrag(ItemDragEventArgs e) {
			base.OnItemDrag(e);
			if(e.Button == MouseButtons.Left && e.Item is TreeListNode) DoDragDrop(e.Item, DragDropEffects.Move);
		}
		/// <summary>A node of this tree can be moved onto another of its nodes that is not inside it.</summary>
		protected override void OnDragOver(DragEventArgs e) {
			base.OnDragOver(e);
			TreeListNode dragged = e.Data.GetData(typeof(TreeListNode)) as TreeListNode;
			if(dragged != null && dragged.TreeView == this) e.Effect = DropTarget(dragged, e) != null ? DragDropEffects.Move : DragDropEffects.None;
		}
		/// <summary>Once the drop's handlers have changed the rows, the tree shows them again.</summary>
		protected override void OnDragDrop(DragEventArgs e) {
			base.OnDragDrop(e);
			TreeListNode dragged = e.Data.GetData(typeof(TreeListNode)) as TreeListNode;
			if(dragged != null && dragged.TreeView == this) BeginInvoke(new MethodInvoker(RefreshDataSource));
		}
		TreeNode DropTarget(TreeNode dragged, DragEventArgs e) {
			TreeNode target = GetNodeAt(PointToClient(new Point(e.X, e.Y)));
			for(TreeNode n = target; n != null; n = n.Parent)
				if(n == dragged) return null;
			return target;
		}
		protected override void OnAfterCheck(TreeViewEventArgs e) {
			base.OnAfterCheck(e);
			TreeListColumn checkColumn = columns.Visible().Find(c => c.ColumnEdit is RepositoryItemCheckEdit);
			TreeListNode node = e.Node as TreeListNode;
			if(building || checkColumn == null || node == null) return;
			IList list = DataRows.List(dataSource);
			writing = true;
			try {
				DataRows.SetValue(list, list[node.Id], checkColumn.FieldName, node.Checked);
			} finally {
				writing = false;
			}
		}
		protected override void Dispose(bool disposing) {
			if(disposing && boundList != null) boundList.ListChanged -= OnListChanged;
			base.Dispose(disposing);
		}
	}
}

namespace DevExpress.XtraTreeList.Nodes {
	public class TreeListNode : TreeNode {
		int stateImageIndex = -1;
		public int Id {get; internal set;}
		internal object Key {get; set;}
		/// <summary>The mark shown before the node, an index into the tree's StateImageList.</summary>
		public new int StateImageIndex {
			get {return stateImageIndex;}
			set {
				stateImageIndex = value;
				ImageIndex = value;
				SelectedImageIndex = value;
			}
		}
		public bool Expanded {
			get {return IsExpanded;}
			set {if(value) Expand(); else Collapse();}
		}
		public bool HasChildren {get {return Nodes.Count > 0;}}
	}
}

namespace DevExpress.XtraTreeList.Columns {
	[Flags]
	public enum ColumnOptions {
		None = 0,
		CanResized = 0x2,
		CanSorted = 0x4,
		CanFiltered = 0x8
	}
	public class TreeListColumn {
		readonly TreeList owner;
		int visibleIndex = -1;
		SortOrder sortOrder = SortOrder.None;
		internal TreeListColumn(TreeList owner, string fieldName) {
			this.owner = owner;
			FieldName = fieldName;
			Caption = fieldName;
			Options = ColumnOptions.CanResized | ColumnOptions.CanSorted;
		}
		public string FieldName {get; private set;}
		/// <summary>
		/// The TreeView draws no column headers, so Caption appears nowhere in this stub, while
		/// DevExpress shows it in the column's header.
		/// </summary>
		public string Caption {get; set;}
		public ColumnOptions Options {get; set;}
		/// <summary>
		/// Width is stored but never used here: a node's text joins the shown columns' values with
		/// two spaces, whatever their widths, unlike DevExpress, where it sets the column's width.
		/// </summary>
		public int Width {get; set;}
		public RepositoryItem ColumnEdit {get; set;}
		/// <summary>Shown columns have 0 or more; -1 hides the column.</summary>
		public int VisibleIndex {
			get {return visibleIndex;}
			set {visibleIndex = value; owner.RefreshDataSource();}
		}
		/// <summary>Orders sibling nodes by this column's value.</summary>
		public SortOrder SortOrder {
			get {return sortOrder;}
			set {sortOrder = value; owner.RefreshDataSource();}
		}
	}
	public class TreeListColumnCollection {
		readonly TreeList owner;
		readonly List<TreeListColumn> list = new List<TreeListColumn>();
		internal TreeListColumnCollection(TreeList owner) {this.owner = owner;}
		public TreeListColumn Add(string fieldName) {
			TreeListColumn column = new TreeListColumn(owner, fieldName);
			list.Add(column);
			return column;
		}
		public TreeListColumn ColumnByFieldName(string fieldName) {
			return list.Find(c => c.FieldName == fieldName);
		}
		internal List<TreeListColumn> Visible() {
			List<TreeListColumn> shown = list.FindAll(c => c.VisibleIndex >= 0);
			shown.Sort((a, b) => a.VisibleIndex.CompareTo(b.VisibleIndex));
			return shown;
		}
		internal TreeListColumn SortColumn() {
			// Only the first column with a sort order, in the order they were added, orders the
			// nodes in this stub, while DevExpress can sort by several columns at once.
			return list.Find(c => c.SortOrder != SortOrder.None && (c.Options & ColumnOptions.CanSorted) != 0);
		}
	}
}
