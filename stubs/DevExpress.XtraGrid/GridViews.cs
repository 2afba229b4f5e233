// Stand-in for the DevExpress.XtraGrid views (Views.Base, Views.Grid.GridView,
// Views.BandedGrid.AdvBandedGridView/GridBand, Views.Card.CardView): components that hold the columns
// and options a GridControl shows and raise the events of its rows and cells.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using DevExpress.XtraExport;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Export;

namespace DevExpress.XtraGrid.Views.Base {
	public class RowCellCustomDrawEventArgs : EventArgs {
		public RowCellCustomDrawEventArgs(Graphics graphics, Rectangle bounds, object cellValue, GridColumn column, DevExpress.Utils.ViewStyle style) {
			Graphics = graphics;
			Bounds = bounds;
			CellValue = cellValue;
			Column = column;
			Style = style;
		}
		public Graphics Graphics {get; private set;}
		public Rectangle Bounds {get; private set;}
		public object CellValue {get; private set;}
		public GridColumn Column {get; private set;}
		public DevExpress.Utils.ViewStyle Style {get; private set;}
		/// <summary>True when the handler has drawn the cell, so the grid draws no text of its own.</summary>
		public bool Handled {get; set;}
	}
	public delegate void RowCellCustomDrawEventHandler(object sender, RowCellCustomDrawEventArgs e);
	/// <summary>
	/// Carries only the new focused handle, unlike DevExpress, whose arguments also give the
	/// previous one as PrevFocusedRowHandle.
	/// </summary>
	public class FocusedRowChangedEventArgs : EventArgs {
		public FocusedRowChangedEventArgs(int focusedRowHandle) {
			FocusedRowHandle = focusedRowHandle;
		}
		public int FocusedRowHandle {get; private set;}
	}
	public delegate void FocusedRowChangedEventHandler(object sender, FocusedRowChangedEventArgs e);
	/// <summary>
	/// Carries only the row handle, unlike DevExpress, whose arguments also give the changed Column
	/// and its Value.
	/// </summary>
	public class CellValueChangedEventArgs : EventArgs {
		public CellValueChangedEventArgs(int rowHandle) {
			RowHandle = rowHandle;
		}
		public int RowHandle {get; private set;}
	}
	public delegate void CellValueChangedEventHandler(object sender, CellValueChangedEventArgs e);

	public class ViewOptions {
		readonly BaseView view;
		bool showPreview;
		internal ViewOptions(BaseView view) {this.view = view;}
		/// <summary>Shows the view's PreviewFieldName under each row.</summary>
		public bool ShowPreview {
			get {return showPreview;}
			set {showPreview = value; view.LayoutChanged();}
		}
		public bool AutoCalcPreviewLineCount {get; set;}
		public bool ShowGroupedColumns {get; set;}
		public bool ShowDetailButtons {get; set;}
		public bool ShowFilterPanel {get; set;}
		public bool ShowGroupPanel {get; set;}
		public bool ShowVertLines {get; set;}
	}
	public class ViewMenuOptions {
		public bool EnableColumnMenu {get; set;}
		public bool EnableFooterMenu {get; set;}
		public bool EnableGroupPanelMenu {get; set;}
	}
	public class ViewPrintOptions {
		public bool PrintDetails {get; set;}
	}

	/// <summary>A view of a GridControl: its columns, options and the events of its rows.</summary>
	public abstract class BaseView : Component, ISupportInitialize {
		GridControl gridControl;
		string previewFieldName;
		readonly GridColumnCollection columns;
		protected BaseView() {
			columns = new GridColumnCollection(this);
			OptionsView = new ViewOptions(this);
			OptionsMenu = new ViewMenuOptions();
			OptionsPrint = new ViewPrintOptions();
		}
		public event FocusedRowChangedEventHandler FocusedRowChanged;
		public event CellValueChangedEventHandler CellValueChanged;
		public event EventHandler DoubleClick;

		public string Name {get; set;}
		public GridControl GridControl {
			get {return gridControl;}
			set {
				gridControl = value;
				if(value != null && value.MainView == null) value.MainView = this;
			}
		}
		public GridColumnCollection Columns {get {return columns;}}
		public ViewOptions OptionsView {get; private set;}
		public ViewMenuOptions OptionsMenu {get; private set;}
		public ViewPrintOptions OptionsPrint {get; private set;}
		public string PreviewFieldName {
			get {return previewFieldName;}
			set {previewFieldName = value; LayoutChanged();}
		}
		public int FilterPopupMaxRecordsCount {get; set;}
		public int FilterPopupRowCount {get; set;}

		IList List {get {return gridControl == null ? null : gridControl.List;}}
		/// <summary>Number of data rows; row handles run from 0 to RowCount - 1.</summary>
		public int RowCount {
			get {
				IList list = List;
				return list == null ? 0 : list.Count;
			}
		}
		public object GetRow(int rowHandle) {
			IList list = List;
			return list == null || rowHandle < 0 || rowHandle >= list.Count ? null : list[rowHandle];
		}
		/// <summary>Ends the cell edit in progress, which writes its value into the row.</summary>
		public void CloseEditor() {
			if(gridControl != null) gridControl.EndEdit();
		}
		public void UpdateCurrentRow() {
			if(gridControl == null || gridControl.CurrentRow == null) return;
			IEditableObject row = GetRow(gridControl.RowHandle(gridControl.CurrentRow.Index)) as IEditableObject;
			if(row != null) row.EndEdit();
		}
		/// <summary>One shown column for each field the data source describes.</summary>
		public void PopulateColumns() {
			Columns.Clear();
			int index = 0;
			foreach(PropertyDescriptor pd in DataRows.Properties(List)) {
				if(!pd.IsBrowsable) continue;
				GridColumn column = Columns.Add(pd.Name);
				column.Caption = pd.DisplayName;
				column.VisibleIndex = index++;
			}
		}
		/// <summary>Takes the columns of another view.</summary>
		public void Assign(BaseView source, bool copyEvents) {
			// copyEvents is ignored, so no event handlers are copied, unlike DevExpress, where
			// true copies the source's handlers.
			Columns.Clear();
			foreach(GridColumn column in source.Columns) {
				GridColumn copy = Columns.Add(column.FieldName);
				copy.Caption = column.Caption;
				copy.Options = column.Options;
				copy.ColumnEdit = column.ColumnEdit;
				copy.VisibleIndex = column.VisibleIndex;
			}
			previewFieldName = source.previewFieldName;
			LayoutChanged();
		}
		public virtual GridViewExportLink CreateExportLink(IExportProvider provider) {
			return new GridViewExportLink(this, provider);
		}
		internal virtual int RowHeight {get {return 0;}}
		internal bool ShowsPreview {get {return OptionsView.ShowPreview && !string.IsNullOrEmpty(previewFieldName);}}
		internal virtual List<GridColumn> ShownColumns() {
			List<GridColumn> shown = new List<GridColumn>();
			foreach(GridColumn column in columns) if(column.VisibleIndex >= 0) shown.Add(column);
			shown.Sort((a, b) => a.VisibleIndex.CompareTo(b.VisibleIndex));
			return shown;
		}
		internal void LayoutChanged() {
			if(gridControl != null && gridControl.MainView == this) gridControl.RefreshData();
		}
		internal abstract void RaiseCustomDraw(RowCellCustomDrawEventArgs e);
		internal void RaiseFocusedRowChanged(FocusedRowChangedEventArgs e) {
			if(FocusedRowChanged != null) FocusedRowChanged(this, e);
		}
		internal void RaiseCellValueChanged(CellValueChangedEventArgs e) {
			if(CellValueChanged != null) CellValueChanged(this, e);
		}
		internal void RaiseDoubleClick(EventArgs e) {
			if(DoubleClick != null) DoubleClick(this, e);
		}
		/// <summary>
		/// BeginInit does nothing here, so each setting made during initialization refreshes the
		/// grid at once, unlike DevExpress, which holds layout updates back until EndInit.
		/// </summary>
		void ISupportInitialize.BeginInit() {}
		void ISupportInitialize.EndInit() {LayoutChanged();}
	}
}

namespace DevExpress.XtraGrid.Views.Grid {
	using DevExpress.XtraGrid.Views.Base;
	public class GridView : BaseView {
		public event RowCellCustomDrawEventHandler CustomDrawCell;
		internal override void RaiseCustomDraw(RowCellCustomDrawEventArgs e) {
			if(CustomDrawCell != null) CustomDrawCell(this, e);
		}
	}
}

namespace DevExpress.XtraGrid.Views.BandedGrid {
	using DevExpress.XtraGrid.Views.Base;
	using DevExpress.XtraGrid.Views.Grid;
	public class GridBand : Component {
		bool visible = true;
		internal AdvBandedGridView View {get; set;}
		public GridBand() {Columns = new GridBandColumnCollection(this);}
		public string Caption {get; set;}
		public string Name {get; set;}
		public int Width {get; set;}
		/// <summary>A hidden band hides its columns.</summary>
		public bool Visible {
			get {return visible;}
			set {visible = value; if(View != null) View.LayoutChanged();}
		}
		public GridBandColumnCollection Columns {get; private set;}
	}
	public class GridBandColumnCollection {
		readonly GridBand band;
		internal GridBandColumnCollection(GridBand band) {this.band = band;}
		/// <summary>
		/// Add keeps no list and only sets the column's OwnerBand, unlike DevExpress, where the
		/// band's Columns collection holds the column.
		/// </summary>
		public void Add(GridColumn column) {
			column.OwnerBand = band;
			column.Changed();
		}
	}
	public class GridBandCollection {
		readonly AdvBandedGridView view;
		internal GridBandCollection(AdvBandedGridView view) {this.view = view;}
		/// <summary>
		/// The bands are not stored; AddRange only links each one to the view, unlike DevExpress,
		/// whose Bands collection keeps them.
		/// </summary>
		public void AddRange(GridBand[] bands) {
			foreach(GridBand band in bands) band.View = view;
			view.LayoutChanged();
		}
	}
	/// <summary>A grid view whose columns stand in bands; the columns of hidden bands are not shown.</summary>
	public class AdvBandedGridView : GridView {
		public AdvBandedGridView() {Bands = new GridBandCollection(this);}
		public GridBandCollection Bands {get; private set;}
		internal override List<GridColumn> ShownColumns() {
			List<GridColumn> shown = base.ShownColumns();
			shown.RemoveAll(c => c.OwnerBand != null && !c.OwnerBand.Visible);
			return shown;
		}
		public override GridViewExportLink CreateExportLink(DevExpress.XtraExport.IExportProvider provider) {
			return new AdvBandedViewExportLink(this, provider);
		}
	}
}

namespace DevExpress.XtraGrid.Views.Card {
	using DevExpress.XtraGrid.Views.Base;
	/// <summary>One card per row; each field is drawn through CustomDrawCardField (the thumbnails of Find).</summary>
	public class CardView : BaseView {
		public CardView(GridControl gridControl) {GridControl = gridControl;}
		public event RowCellCustomDrawEventHandler CustomDrawCardField;
		internal override int RowHeight {get {return 120;}}
		internal override void RaiseCustomDraw(RowCellCustomDrawEventArgs e) {
			if(CustomDrawCardField != null) CustomDrawCardField(this, e);
		}
	}
}
