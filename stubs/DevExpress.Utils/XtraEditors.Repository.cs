// Stand-in for DevExpress.XtraEditors.Repository: the editors' Properties objects. Each carries what the
// designer code sets (caption, check style, buttons, items, look-up data source, ...) and tells the editors
// that use it when the designer's init or an update ends, or a look-up's data changes; CreateEditor makes the
// matching editor control for bar edit items.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;

namespace DevExpress.XtraEditors.Repository {
	public class RepositoryItem : Component, ISupportInitialize {
		int lockCount;
		bool? enabled;
		public string Name = "";
		public bool AllowFocused = true;
		public bool AutoHeight = true;
		public BorderStyles BorderStyle = BorderStyles.Default;
		/// <summary>Raised after a change, once the designer's BeginInit/EndInit or BeginUpdate/EndUpdate is over.</summary>
		internal event EventHandler PropertiesChanged;
		public bool Enabled {get {return enabled ?? true;} set {enabled = value; OnPropertiesChanged();}}
		public bool ReadOnly;
		public ViewStyle Style;
		public void BeginInit() {lockCount++;}
		public void EndInit() {EndUpdate();}
		public void BeginUpdate() {lockCount++;}
		public void EndUpdate() {if (lockCount > 0) lockCount--; OnPropertiesChanged();}
		protected void OnPropertiesChanged() {
			if (lockCount == 0 && PropertiesChanged != null) PropertiesChanged(this, EventArgs.Empty);
		}
		/// <summary>A new editor control that uses these properties.</summary>
		internal virtual Control CreateEditor() {return new TextEdit();}
		/// <summary>Applies what every editor shares: enabled state and style.</summary>
		internal void ApplyCommon(Control c) {
			if (enabled.HasValue) c.Enabled = enabled.Value;
			if (Style != null) Style.ApplyTo(c);
		}
	}

	public class RepositoryItemTextEdit : RepositoryItem {}

	public class RepositoryItemButtonEdit : RepositoryItemTextEdit {
		readonly EditorButtonCollection buttons = new EditorButtonCollection();
		public EditorButtonCollection Buttons {get {return buttons;}}
		internal override Control CreateEditor() {return new ButtonEdit(this);}
	}

	public class RepositoryItemCheckEdit : RepositoryItem {
		public bool AllowGrayed;
		public string Caption = "";
		public CheckStyles CheckStyle;
		/// <summary>Radio-style check edits with the same index in the same container exclude each other.</summary>
		public int RadioGroupIndex = -1;
	}

	public class RepositoryItemColorEdit : RepositoryItemButtonEdit {
		public bool StoreColorAsInteger;
		public readonly FormatInfo EditFormat = new FormatInfo();
	}

	public class ComboBoxItemCollection : ArrayList {}

	public class RepositoryItemComboBox : RepositoryItemButtonEdit {
		readonly ComboBoxItemCollection items = new ComboBoxItemCollection();
		public ComboBoxItemCollection Items {get {return items;}}
	}

	public class RepositoryItemDateEdit : RepositoryItemButtonEdit {}

	public class RepositoryItemProgressBar : RepositoryItem {}

	/// <summary>
	/// A look-up: a list of rows from DataSource, shown by DisplayMember, whose edit value is ValueMember.
	/// Any IList, IListSource or plain collection (copied into a list) can be the data source.
	/// </summary>
	public class RepositoryItemLookUpEdit : RepositoryItemButtonEdit {
		object dataSource;
		string displayMember = "", valueMember = "";
		int popupWidth;
		readonly LookUpColumnInfoCollection columns = new LookUpColumnInfoCollection();
		public TextEditStyles TextEditStyle = TextEditStyles.Standard;
		/// <summary>The rows; a bindable list's changes (a reloaded collection) refill the editor.</summary>
		public object DataSource {
			get {return dataSource;}
			set {
				if (dataSource is IBindingList) ((IBindingList)dataSource).ListChanged -= DataSourceListChanged;
				dataSource = value;
				if (dataSource is IBindingList) ((IBindingList)dataSource).ListChanged += DataSourceListChanged;
				OnPropertiesChanged();
			}
		}
		void DataSourceListChanged(object sender, ListChangedEventArgs e) {OnPropertiesChanged();}
		public string DisplayMember {get {return displayMember;} set {displayMember = value ?? ""; OnPropertiesChanged();}}
		public string ValueMember {get {return valueMember;} set {valueMember = value ?? ""; OnPropertiesChanged();}}
		public string NullText = "";
		public int PopupWidth {get {return popupWidth;} set {popupWidth = value; OnPropertiesChanged();}}
		public LookUpColumnInfoCollection Columns {get {return columns;}}
		internal override Control CreateEditor() {return new LookUpEdit(this);}

		/// <summary>The rows of the data source as a list.</summary>
		internal IList GetRows() {
			object ds = dataSource;
			if (ds is IListSource) ds = ((IListSource)ds).GetList();
			if (ds is IList) return (IList)ds;
			if (ds is IEnumerable) {
				ArrayList rows = new ArrayList();
				foreach (object o in (IEnumerable)ds) rows.Add(o);
				return rows;
			}
			return new ArrayList();
		}
		/// <summary>The value of a row's property or public field (the row itself when field is empty).</summary>
		internal static object GetFieldValue(object row, string field) {
			if (row == null || field == "") return row;
			PropertyDescriptor pd = TypeDescriptor.GetProperties(row).Find(field, true);
			if (pd != null) return pd.GetValue(row);
			System.Reflection.FieldInfo fi = row.GetType().GetField(field, System.Reflection.BindingFlags.Public | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.IgnoreCase);
			return fi == null ? null : fi.GetValue(row);
		}
		/// <summary>One column for each property of the rows.</summary>
		public void PopulateColumns() {
			columns.Clear();
			IList rows = GetRows();
			PropertyDescriptorCollection props = rows is ITypedList ? ((ITypedList)rows).GetItemProperties(null)
				: rows.Count > 0 ? TypeDescriptor.GetProperties(rows[0]) : PropertyDescriptorCollection.Empty;
			foreach (PropertyDescriptor pd in props) columns.Add(new LookUpColumnInfo(pd.Name));
		}
		/// <summary>Widens the list to its longest display text.</summary>
		public void BestFit() {
			int width = popupWidth;
			foreach (object row in GetRows()) {
				object v = GetFieldValue(row, displayMember);
				if (v != null) width = Math.Max(width, TextRenderer.MeasureText(v.ToString(), Control.DefaultFont).Width + 20);
			}
			PopupWidth = width;
		}
		/// <summary>The first row whose display field shows the given value, or null.</summary>
		public object GetDataSourceRowByDisplayValue(object displayValue) {
			if (displayValue == null) return null;
			string s = displayValue.ToString();
			foreach (object row in GetRows()) {
				object v = GetFieldValue(row, displayMember);
				if (v != null && v.ToString() == s) return row;
			}
			return null;
		}
	}

	/// <summary>The repository items of a bar manager, grid or persistent repository.</summary>
	public class RepositoryItemCollection : List<RepositoryItem> {
		/// <summary>Adds a new repository item of the editor named: a colour edit for "ColorEdit" (the one RalroMex asks for), else a text edit.</summary>
		public RepositoryItem Add(string editorName) {
			RepositoryItem item = editorName == "ColorEdit" ? new RepositoryItemColorEdit() : new RepositoryItemTextEdit();
			Add(item);
			return item;
		}
	}

	/// <summary>Repository items shared by several controls; the forms declare one but give it none.</summary>
	public class PersistentRepository : Component {}
}
