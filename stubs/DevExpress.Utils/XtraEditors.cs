// Stand-in for DevExpress.XtraEditors: the editors, each derived from the Windows Forms control that does
// the work, with EditValue, EditValueChanged and a Properties object (a repository item) carrying what
// the designer code sets.
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors {
	/// <summary>Raises EditValueChanged only when the value really changed.</summary>
	sealed class EditValueTracker {
		object last;
		public void Check(object sender, object value, EventHandler handler) {
			if (Equals(value, last)) return;
			last = value;
			if (handler != null) handler(sender, EventArgs.Empty);
		}
	}

	/// <summary>What a bar edit item needs of the editor it hosts.</summary>
	interface IEditValueControl {
		object EditValue {get; set;}
		event EventHandler EditValueChanged;
	}

	public class TextEdit : TextBox, IEditValueControl {
		readonly RepositoryItemTextEdit properties;
		readonly EditValueTracker tracker = new EditValueTracker();
		public event EventHandler EditValueChanged;
		public TextEdit() : this(new RepositoryItemTextEdit()) {}
		internal TextEdit(RepositoryItemTextEdit properties) {
			this.properties = properties;
			properties.PropertiesChanged += delegate {ApplyProperties();};
		}
		public RepositoryItemTextEdit Properties {get {return properties;}}
		protected virtual void ApplyProperties() {properties.ApplyCommon(this);}
		public virtual object EditValue {
			// EditValue reads back as the text, so a number that was assigned comes back as a
			// string in this stub, unlike DevExpress, whose TextEdit keeps the object that was
			// assigned and shows its text.
			get {return Text;}
			set {Text = value == null ? "" : value.ToString();}
		}
		protected override void OnTextChanged(EventArgs e) {
			base.OnTextChanged(e);
			tracker.Check(this, EditValue, EditValueChanged);
		}
	}

	/// <summary>A text box with buttons at its right end; a click raises ButtonClick with the button.</summary>
	public class ButtonEdit : TextEdit {
		readonly Panel buttonPanel = new Panel();
		public event ButtonPressedEventHandler ButtonClick;
		public ButtonEdit() : this(new RepositoryItemButtonEdit()) {}
		internal ButtonEdit(RepositoryItemButtonEdit properties) : base(properties) {
			buttonPanel.Dock = DockStyle.Right;
			buttonPanel.Width = 0;
			Controls.Add(buttonPanel);
		}
		public new RepositoryItemButtonEdit Properties {get {return (RepositoryItemButtonEdit)base.Properties;}}
		protected override void ApplyProperties() {
			base.ApplyProperties();
			buttonPanel.Controls.Clear();
			int width = 0;
			foreach (EditorButton eb in Properties.Buttons) {
				EditorButton pressed = eb;
				EditorButtonControl b = new EditorButtonControl();
				b.Text = eb.Text;
				b.Width = 20;
				b.Dock = DockStyle.Right;
				b.Click += delegate {OnButtonClick(new ButtonPressedEventArgs(pressed));};
				buttonPanel.Controls.Add(b);
				width += b.Width;
			}
			buttonPanel.Width = width;
		}
		protected virtual void OnButtonClick(ButtonPressedEventArgs e) {
			if (ButtonClick != null) ButtonClick(this, e);
		}
	}

	/// <summary>A small push button drawn to fit inside a one-line editor.</summary>
	sealed class EditorButtonControl : Control {
		bool pressed;
		public EditorButtonControl() {
			BackColor = SystemColors.Control;
			ForeColor = SystemColors.ControlText;
			SetStyle(ControlStyles.Selectable, false);
		}
		protected override void OnMouseDown(MouseEventArgs e) {base.OnMouseDown(e); pressed = true; Invalidate();}
		protected override void OnMouseUp(MouseEventArgs e) {base.OnMouseUp(e); pressed = false; Invalidate();}
		protected override void OnPaint(PaintEventArgs e) {
			ControlPaint.DrawButton(e.Graphics, ClientRectangle, pressed ? ButtonState.Pushed : ButtonState.Normal);
			TextRenderer.DrawText(e.Graphics, Text, Font, ClientRectangle, ForeColor,
				TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.NoPadding | TextFormatFlags.SingleLine);
		}
	}

	/// <summary>Shows a colour; a click on it or on one of its buttons opens the colour dialog.</summary>
	public class ColorEdit : ButtonEdit {
		Color color = Color.Empty;
		public ColorEdit() : base(new RepositoryItemColorEdit()) {
			ReadOnly = true;
		}
		public new RepositoryItemColorEdit Properties {get {return (RepositoryItemColorEdit)base.Properties;}}
		public Color Color {
			get {return color;}
			set {
				color = value;
				BackColor = value.IsEmpty ? SystemColors.Window : value;
				ForeColor = value.GetBrightness() < 0.5 ? Color.White : Color.Black;
				Text = value.IsEmpty ? "" : value.IsNamedColor ? value.Name : value.R + ", " + value.G + ", " + value.B;
			}
		}
		public override object EditValue {
			get {return Properties.StoreColorAsInteger ? (object)color.ToArgb() : color;}
			set {
				if (value is Color) Color = (Color)value;
				else if (value is int) Color = Color.FromArgb((int)value);
				else if (value == null) Color = Color.Empty;
				else Color = Color.FromName(value.ToString());
			}
		}
		/// <summary>
		/// The colour is picked in the Windows colour dialog in this stub, whereas the DevExpress
		/// ColorEdit opens its own drop-down colour palette.
		/// </summary>
		void PickColor() {
			using (ColorDialog dlg = new ColorDialog()) {
				dlg.Color = color;
				if (dlg.ShowDialog(FindForm()) == DialogResult.OK) Color = dlg.Color;
			}
		}
		protected override void OnClick(EventArgs e) {
			base.OnClick(e);
			PickColor();
		}
		protected override void OnButtonClick(ButtonPressedEventArgs e) {
			PickColor();
			base.OnButtonClick(e);
		}
	}

	/// <summary>A check box; with CheckStyle Radio, checking it clears the others of its RadioGroupIndex in the same container.</summary>
	public class CheckEdit : CheckBox {
		static readonly ToolTip toolTips = new ToolTip();
		readonly RepositoryItemCheckEdit properties = new RepositoryItemCheckEdit();
		string toolTip = "";
		public CheckEdit() {
			properties.PropertiesChanged += delegate {ApplyProperties();};
		}
		public RepositoryItemCheckEdit Properties {get {return properties;}}
		bool IsRadio {get {return properties.CheckStyle == CheckStyles.Radio;}}
		void ApplyProperties() {
			properties.ApplyCommon(this);
			Text = properties.Caption;
		}
		public string ToolTip {
			get {return toolTip;}
			set {toolTip = value ?? ""; toolTips.SetToolTip(this, toolTip);}
		}
		public object EditValue {
			get {return Checked;}
			set {Checked = value is bool ? (bool)value : value != null && value != DBNull.Value && Convert.ToBoolean(value);}
		}
		protected override void OnClick(EventArgs e) {
			// A radio-style edit that is checked stays checked when clicked again.
			if (IsRadio && Checked) return;
			base.OnClick(e);
		}
		protected override void OnCheckedChanged(EventArgs e) {
			if (Checked && IsRadio && Parent != null) {
				foreach (Control c in Parent.Controls) {
					CheckEdit other = c as CheckEdit;
					if (other != null && other != this && other.IsRadio && other.properties.RadioGroupIndex == properties.RadioGroupIndex)
						other.Checked = false;
				}
			}
			base.OnCheckedChanged(e);
		}
	}

	/// <summary>A combo box whose list comes from Properties.Items; ReadOnly keeps the text to the list.</summary>
	public class ComboBoxEdit : ComboBox {
		readonly RepositoryItemComboBox properties = new RepositoryItemComboBox();
		public ComboBoxEdit() {
			properties.PropertiesChanged += delegate {ApplyProperties();};
		}
		public RepositoryItemComboBox Properties {get {return properties;}}
		void ApplyProperties() {
			properties.ApplyCommon(this);
			string text = Text;
			Items.Clear();
			Items.AddRange(properties.Items.ToArray());
			// ReadOnly here only limits the text to the list, so a choice can still be made,
			// whereas a read-only DevExpress editor does not let the user change its value.
			DropDownStyle = properties.ReadOnly ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown;
			EditValue = text;
		}
		public object EditValue {
			get {return SelectedItem ?? Text;}
			set {
				int i = value == null ? -1 : Items.IndexOf(value);
				if (i < 0 && value != null) i = FindStringExact(value.ToString());
				if (i >= 0 || DropDownStyle == ComboBoxStyle.DropDownList) SelectedIndex = i;
				else Text = value == null ? "" : value.ToString();
			}
		}
	}

	public class DateEdit : DateTimePicker {
		readonly RepositoryItemDateEdit properties = new RepositoryItemDateEdit();
		public DateEdit() {
			Format = DateTimePickerFormat.Short;
			properties.PropertiesChanged += delegate {properties.ApplyCommon(this);};
		}
		public RepositoryItemDateEdit Properties {get {return properties;}}
		public object EditValue {
			get {return Value;}
			// A null or DBNull value leaves the shown date as it was in this stub, whereas the
			// DevExpress DateEdit takes null as an empty value and shows no date.
			set {
				if (value is DateTime) Value = (DateTime)value;
				else if (value != null && value != DBNull.Value) Value = Convert.ToDateTime(value);
			}
		}
	}

	/// <summary>
	/// A combo box listing the rows of Properties.DataSource by DisplayMember; EditValue is the chosen row's
	/// ValueMember, or the typed text. Typed text is taken on Enter or on leaving; text that no row shows
	/// raises ProcessNewValue first.
	/// </summary>
	public class LookUpEdit : ComboBox, IEditValueControl {
		sealed class Row {
			public readonly object Data;
			readonly string text;
			public Row(object data, string text) {Data = data; this.text = text;}
			public override string ToString() {return text;}
		}
		readonly RepositoryItemLookUpEdit properties;
		readonly EditValueTracker tracker = new EditValueTracker();
		public event EventHandler EditValueChanged;
		public event ProcessNewValueEventHandler ProcessNewValue;
		public LookUpEdit() : this(new RepositoryItemLookUpEdit()) {}
		internal LookUpEdit(RepositoryItemLookUpEdit properties) {
			this.properties = properties;
			properties.PropertiesChanged += delegate {ApplyProperties();};
			ApplyProperties();
		}
		public RepositoryItemLookUpEdit Properties {get {return properties;}}
		void ApplyProperties() {
			properties.ApplyCommon(this);
			string text = Text;
			BeginUpdate();
			Items.Clear();
			foreach (object data in properties.GetRows()) {
				object shown = RepositoryItemLookUpEdit.GetFieldValue(data, properties.DisplayMember);
				Items.Add(new Row(data, shown == null ? "" : shown.ToString()));
			}
			EndUpdate();
			DropDownStyle = properties.TextEditStyle == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
			if (properties.PopupWidth > 0) DropDownWidth = Math.Max(Width, properties.PopupWidth);
			if (DropDownStyle == ComboBoxStyle.DropDown) Text = text;
		}
		public object EditValue {
			get {
				Row row = SelectedItem as Row;
				if (row != null) return RepositoryItemLookUpEdit.GetFieldValue(row.Data, properties.ValueMember);
				return Text == "" ? null : Text;
			}
			set {
				for (int i = 0; i < Items.Count; i++) {
					if (Equals(RepositoryItemLookUpEdit.GetFieldValue(((Row)Items[i]).Data, properties.ValueMember), value)) {
						SelectedIndex = i;
						return;
					}
				}
				SelectedIndex = -1;
				if (DropDownStyle == ComboBoxStyle.DropDown) Text = value == null ? "" : value.ToString();
				tracker.Check(this, EditValue, EditValueChanged);
			}
		}
		protected override void OnSelectedIndexChanged(EventArgs e) {
			base.OnSelectedIndexChanged(e);
			tracker.Check(this, EditValue, EditValueChanged);
		}
		/// <summary>Takes the typed text: selects the row that shows it, or offers it as a new value.</summary>
		void CommitText() {
			if (SelectedIndex >= 0 || Text == "") {
				tracker.Check(this, EditValue, EditValueChanged);
				return;
			}
			int i = FindStringExact(Text);
			if (i >= 0) {SelectedIndex = i; return;}
			if (ProcessNewValue != null) ProcessNewValue(this, new ProcessNewValueEventArgs(Text));
			tracker.Check(this, EditValue, EditValueChanged);
		}
		protected override void OnKeyDown(KeyEventArgs e) {
			base.OnKeyDown(e);
			if (e.KeyCode == Keys.Enter) CommitText();
		}
		protected override void OnValidated(EventArgs e) {
			base.OnValidated(e);
			CommitText();
		}
	}

	public class ListBoxControl : ListBox, ISupportInitialize {
		public void BeginInit() {BeginUpdate();}
		public void EndInit() {EndUpdate();}
	}

	public class ProgressBarControl : ProgressBar {
		readonly RepositoryItemProgressBar properties = new RepositoryItemProgressBar();
		public ProgressBarControl() {
			properties.PropertiesChanged += delegate {properties.ApplyCommon(this);};
		}
		public RepositoryItemProgressBar Properties {get {return properties;}}
		public object EditValue {
			get {return Value;}
			set {
				int v = value == null ? Minimum : Convert.ToInt32(value);
				Value = Math.Max(Minimum, Math.Min(Maximum, v));
			}
		}
	}
}
