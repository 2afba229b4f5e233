// Stand-in for DevExpress.XtraGrid (GridControl, GridColumn): a DataGridView that shows the rows of its
// data source (IList / ITypedList, e.g. XpoXtraDataAdapter or XPCollection) in the columns of its main
// view, writes edited cells back to the row objects and raises the view's events. A row handle is the
// row's index in the data source.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraGrid {
	public class GridControl : DataGridView, ISupportInitialize {
		object dataSource;
		IBindingList boundList;
		BaseView mainView;
		int initializing, focusedRowHandle = -1;
		bool pending, building, writing;
		readonly RepositoryItemCollection repositoryItems = new RepositoryItemCollection();
		readonly DevExpress.Utils.ViewStyleCollection styles = new DevExpress.Utils.ViewStyleCollection();
		/// <summary>
		/// This control is never added to the grid, so nothing set on it is shown, unlike
		/// DevExpress's embedded navigator bar.
		/// </summary>
		readonly Control embeddedNavigator = new Control();

		public GridControl() {
			AutoGenerateColumns = false;
			AllowUserToAddRows = false;
			AllowUserToDeleteRows = false;
			SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			MultiSelect = false;
			BackgroundColor = SystemColors.Window;
		}
		public new object DataSource {
			get {return dataSource;}
			set {
				if(boundList != null) boundList.ListChanged -= OnListChanged;
				dataSource = value;
				boundList = DataRows.List(value) as IBindingList;
				if(boundList != null) boundList.ListChanged += OnListChanged;
				focusedRowHandle = -1;
				// A view without columns gets one for each field of the data source it is bound to.
				if(mainView != null && mainView.Columns.Count == 0 && List != null) {
					initializing++;
					try {
						mainView.PopulateColumns();
					} finally {
						initializing--;
					}
				}
				RefreshData();
			}
		}
		public BaseView MainView {
			get {return mainView;}
			set {
				mainView = value;
				if(value != null && value.GridControl != this) value.GridControl = this;
				RefreshData();
			}
		}
		public RepositoryItemCollection RepositoryItems {get {return repositoryItems;}}
		public DevExpress.Utils.ViewStyleCollection Styles {get {return styles;}}
		public Control EmbeddedNavigator {get {return embeddedNavigator;}}
		internal IList List {get {return DataRows.List(dataSource);}}

		void ISupportInitialize.BeginInit() {initializing++;}
		void ISupportInitialize.EndInit() {
			if(initializing > 0) initializing--;
			if(initializing == 0 && pending) RefreshData();
		}
		void OnListChanged(object sender, ListChangedEventArgs e) {
			if(writing) return;
			if(e.ListChangedType == ListChangedType.ItemChanged && mainView != null && !InvokeRequired) {
				RefreshRow(e.NewIndex);
				return;
			}
			RefreshData();
		}
		/// <summary>Reads one data row into its grid row again.</summary>
		void RefreshRow(int rowHandle) {
			IList list = List;
			building = true;
			try {
				foreach(DataGridViewRow row in Rows) {
					if(!(row.Tag is int) || (int)row.Tag != rowHandle || list == null || rowHandle >= list.Count) continue;
					foreach(DataGridViewColumn column in Columns) row.Cells[column.Index].Value = DataRows.Value(DataRows.Properties(list), list[rowHandle], ((GridColumn)column.Tag).FieldName);
				}
			} finally {
				building = false;
			}
		}
		/// <summary>Lays out the main view's shown columns and fills one grid row per data row.</summary>
		internal void RefreshData() {
			if(initializing > 0) {
				pending = true;
				return;
			}
			if(IsHandleCreated && InvokeRequired) {
				BeginInvoke(new MethodInvoker(RefreshData));
				return;
			}
			pending = false;
			building = true;
			try {
				Rows.Clear();
				Columns.Clear();
				IList list = List;
				if(mainView == null) return;
				PropertyDescriptorCollection properties = DataRows.Properties(list);
				List<GridColumn> shown = mainView.ShownColumns();
				foreach(GridColumn column in shown) {
					PropertyDescriptor pd = properties.Find(column.FieldName, true);
					bool check = column.ColumnEdit is RepositoryItemCheckEdit || (pd != null && pd.PropertyType == typeof(bool));
					DataGridViewColumn gridColumn = check ? (DataGridViewColumn)new DataGridViewCheckBoxColumn() : new DataGridViewTextBoxColumn();
					gridColumn.Name = column.FieldName;
					gridColumn.HeaderText = column.Caption;
					gridColumn.Tag = column;
					gridColumn.ToolTipText = column.OwnerBand == null ? "" : column.OwnerBand.Caption;
					gridColumn.ReadOnly = (column.Options & (ColumnOptions.ReadOnly | ColumnOptions.NonEditable)) != 0 || pd == null || pd.IsReadOnly;
					gridColumn.SortMode = (column.Options & ColumnOptions.CanSorted) != 0 ? DataGridViewColumnSortMode.Automatic : DataGridViewColumnSortMode.NotSortable;
					gridColumn.Resizable = (column.Options & ColumnOptions.CanResized) != 0 ? DataGridViewTriState.True : DataGridViewTriState.False;
					Columns.Add(gridColumn);
				}
				// Row handle 0 is an even row; the grid's alternating rows are the odd ones.
				Color even = styles["EvenRow"].BackColor, odd = styles["OddRow"].BackColor;
				if(!even.IsEmpty) RowsDefaultCellStyle.BackColor = even;
				if(!odd.IsEmpty) AlternatingRowsDefaultCellStyle.BackColor = odd;
				if(list == null || shown.Count == 0) return;
				bool preview = mainView.ShowsPreview;
				DataGridViewRow[] rows = new DataGridViewRow[list.Count];
				for(int i = 0; i < list.Count; i++) {
					object[] values = new object[shown.Count];
					for(int c = 0; c < shown.Count; c++) values[c] = DataRows.Value(properties, list[i], shown[c].FieldName);
					DataGridViewRow row = rows[i] = new DataGridViewRow();
					row.CreateCells(this, values);
					// The handle is the data-source index and stays with the row when a header
					// click re-sorts the grid. In DevExpress a row handle follows the view's
					// sorted order and is mapped back with GetDataSourceRowIndex.
					row.Tag = i;
					if(mainView.RowHeight > 0) row.Height = mainView.RowHeight;
					if(preview) {
						row.DividerHeight = Font.Height + 4;
						row.Height += row.DividerHeight;
					}
				}
				Rows.AddRange(rows);
			} finally {
				building = false;
			}
			OnCurrentCellChanged(EventArgs.Empty);
		}
		internal int RowHandle(int rowIndex) {
			return rowIndex >= 0 && rowIndex < Rows.Count && Rows[rowIndex].Tag is int ? (int)Rows[rowIndex].Tag : -1;
		}
		protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e) {
			base.OnCellPainting(e);
			if(e.Handled || e.RowIndex < 0 || e.ColumnIndex < 0 || mainView == null) return;
			bool selected = (e.State & DataGridViewElementStates.Selected) != 0;
			DevExpress.Utils.ViewStyle style = new DevExpress.Utils.ViewStyle("Cell");
			style.Font = e.CellStyle.Font;
			style.ForeColor = selected ? e.CellStyle.SelectionForeColor : e.CellStyle.ForeColor;
			style.BackColor = selected ? e.CellStyle.SelectionBackColor : e.CellStyle.BackColor;
			// The cell without the preview line under it.
			Rectangle bounds = e.CellBounds;
			bounds.Height -= Rows[e.RowIndex].DividerHeight;
			object value = Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
			RowCellCustomDrawEventArgs args = new RowCellCustomDrawEventArgs(e.Graphics, bounds, value, (GridColumn)Columns[e.ColumnIndex].Tag, style);
			e.PaintBackground(e.CellBounds, selected);
			mainView.RaiseCustomDraw(args);
			if(!args.Handled && args.Column.ColumnEdit is RepositoryItemColorEdit && value is int) {
				// A colour column shows the colour it holds.
				Rectangle swatch = Rectangle.Inflate(bounds, -4, -4);
				using(Brush brush = new SolidBrush(Color.FromArgb((int)value))) e.Graphics.FillRectangle(brush, swatch);
				e.Graphics.DrawRectangle(Pens.Black, swatch);
				args.Handled = true;
			}
			if(args.Handled) {
				e.Paint(e.CellBounds, DataGridViewPaintParts.Border);
				e.Handled = true;
			}
		}
		/// <summary>A double click on a colour cell picks its colour in a colour dialog.</summary>
		protected override void OnCellDoubleClick(DataGridViewCellEventArgs e) {
			// DevExpress's colour editor opens as a drop-down within the cell. This stub instead
			// opens the standard ColorDialog on a double click.
			base.OnCellDoubleClick(e);
			if(e.RowIndex < 0 || e.ColumnIndex < 0 || Columns[e.ColumnIndex].ReadOnly) return;
			RepositoryItemColorEdit edit = ((GridColumn)Columns[e.ColumnIndex].Tag).ColumnEdit as RepositoryItemColorEdit;
			DataGridViewCell cell = Rows[e.RowIndex].Cells[e.ColumnIndex];
			if(edit == null) return;
			using(ColorDialog dialog = new ColorDialog()) {
				if(cell.Value is int) dialog.Color = Color.FromArgb((int)cell.Value);
				else if(cell.Value is Color) dialog.Color = (Color)cell.Value;
				if(dialog.ShowDialog(this) == DialogResult.OK) cell.Value = edit.StoreColorAsInteger ? (object)dialog.Color.ToArgb() : dialog.Color;
			}
		}
		protected override void OnRowPostPaint(DataGridViewRowPostPaintEventArgs e) {
			base.OnRowPostPaint(e);
			DataGridViewRow row = Rows[e.RowIndex];
			if(mainView == null || row.DividerHeight <= 0) return;
			object text = DataRows.Value(DataRows.Properties(List), mainView.GetRow(RowHandle(e.RowIndex)), mainView.PreviewFieldName);
			Rectangle bounds = new Rectangle(e.RowBounds.Left + RowHeadersWidth, e.RowBounds.Bottom - row.DividerHeight, e.RowBounds.Width - RowHeadersWidth, row.DividerHeight);
			e.Graphics.FillRectangle(SystemBrushes.Window, bounds);
			bounds.Offset(8, 2);
			e.Graphics.DrawString(DataRows.Text(text), Font, Brushes.Teal, bounds);
		}
		protected override void OnCurrentCellChanged(EventArgs e) {
			base.OnCurrentCellChanged(e);
			int handle = CurrentCell == null ? -1 : RowHandle(CurrentCell.RowIndex);
			if(building || handle == focusedRowHandle) return;
			focusedRowHandle = handle;
			if(mainView != null) mainView.RaiseFocusedRowChanged(new FocusedRowChangedEventArgs(handle));
		}
		protected override void OnCurrentCellDirtyStateChanged(EventArgs e) {
			base.OnCurrentCellDirtyStateChanged(e);
			if(IsCurrentCellDirty && CurrentCell is DataGridViewCheckBoxCell) CommitEdit(DataGridViewDataErrorContexts.Commit);
		}
		/// <summary>An edited cell goes into the row object before the view's CellValueChanged is raised.</summary>
		protected override void OnCellValueChanged(DataGridViewCellEventArgs e) {
			base.OnCellValueChanged(e);
			if(building || e.RowIndex < 0 || e.ColumnIndex < 0 || mainView == null) return;
			int handle = RowHandle(e.RowIndex);
			GridColumn column = (GridColumn)Columns[e.ColumnIndex].Tag;
			object value = Rows[e.RowIndex].Cells[e.ColumnIndex].Value;
			try {
				writing = true;
				DataRows.SetValue(List, mainView.GetRow(handle), column.FieldName, value);
			} catch(Exception ex) {
				MessageBox.Show(this, ex.Message, column.Caption);
				return;
			} finally {
				writing = false;
			}
			mainView.RaiseCellValueChanged(new CellValueChangedEventArgs(handle));
		}
		protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e) {
			// Data errors are dropped without any message, whereas a DataGridView with no handler
			// for this event shows its own error dialog.
			e.ThrowException = false;
		}
		protected override void OnDoubleClick(EventArgs e) {
			base.OnDoubleClick(e);
			if(mainView != null) mainView.RaiseDoubleClick(e);
		}
		protected override void Dispose(bool disposing) {
			if(disposing && boundList != null) boundList.ListChanged -= OnListChanged;
			base.Dispose(disposing);
		}
	}
}

namespace DevExpress.XtraGrid.Columns {
	[Flags]
	public enum ColumnOptions {
		None = 0,
		CanResized = 0x2,
		CanSorted = 0x4,
		CanFiltered = 0x8,
		ReadOnly = 0x10,
		NonEditable = 0x20
	}
	public class GridColumn {
		string caption;
		int visibleIndex = -1;
		ColumnOptions options = ColumnOptions.CanResized | ColumnOptions.CanSorted | ColumnOptions.CanFiltered;
		RepositoryItem columnEdit;
		internal BaseView View {get; set;}
		internal DevExpress.XtraGrid.Views.BandedGrid.GridBand OwnerBand {get; set;}
		/// <summary>
		/// The only constructor is internal, so columns come from GridColumnCollection.Add.
		/// DevExpress's GridColumn has a public parameterless constructor.
		/// </summary>
		internal GridColumn(string fieldName) {FieldName = fieldName;}
		public string FieldName {get; set;}
		public string Caption {
			get {return caption ?? FieldName;}
			set {caption = value; Changed();}
		}
		/// <summary>Shown columns have 0 or more, in that order; -1 hides the column.</summary>
		public int VisibleIndex {
			get {return visibleIndex;}
			set {visibleIndex = value; Changed();}
		}
		public ColumnOptions Options {
			get {return options;}
			set {options = value; Changed();}
		}
		public RepositoryItem ColumnEdit {
			get {return columnEdit;}
			set {columnEdit = value; Changed();}
		}
		public string StyleName {get; set;}
		internal void Changed() {
			if(View != null) View.LayoutChanged();
		}
	}
	public class GridColumnCollection : IEnumerable {
		readonly BaseView view;
		readonly List<GridColumn> list = new List<GridColumn>();
		internal GridColumnCollection(BaseView view) {this.view = view;}
		public GridColumn Add(string fieldName) {
			GridColumn column = new GridColumn(fieldName);
			Add(column);
			return column;
		}
		public void Add(GridColumn column) {
			column.View = view;
			list.Add(column);
			view.LayoutChanged();
		}
		public void Clear() {
			list.Clear();
			view.LayoutChanged();
		}
		public int Count {get {return list.Count;}}
		public GridColumn this[string fieldName] {get {return list.Find(c => c.FieldName == fieldName);}}
		public IEnumerator GetEnumerator() {return list.GetEnumerator();}
	}
}
