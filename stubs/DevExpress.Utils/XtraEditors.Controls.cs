// Stand-in for DevExpress.XtraEditors.Controls: editor buttons, look-up columns, the editors' event
// arguments and the style enums the designers set.
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.Utils;

namespace DevExpress.XtraEditors.Controls {
	public enum BorderStyles {Default, NoBorder, Simple, Flat, UltraFlat}
	public enum CheckStyles {Standard, Radio}
	public enum TextEditStyles {Standard}
	public enum ButtonPredefines {Close, Right, Combo, Delete, Ellipsis}

	/// <summary>A button of a button editor; Kind decides what it shows.</summary>
	public class EditorButton {
		public ButtonPredefines Kind;
		public EditorButton() : this(ButtonPredefines.Ellipsis) {}
		public EditorButton(ButtonPredefines kind) {Kind = kind;}
		/// <summary>The text shown on the button for its kind.</summary>
		internal string Text {
			get {
				switch (Kind) {
					case ButtonPredefines.Close: case ButtonPredefines.Delete: return "x";
					case ButtonPredefines.Right: return ">";
					case ButtonPredefines.Combo: return "v";
					default: return "...";
				}
			}
		}
	}
	public class EditorButtonCollection : List<EditorButton> {}

	public class ButtonPressedEventArgs : EventArgs {
		readonly EditorButton button;
		public ButtonPressedEventArgs(EditorButton button) {this.button = button;}
		public EditorButton Button {get {return button;}}
	}
	public delegate void ButtonPressedEventHandler(object sender, ButtonPressedEventArgs e);

	/// <summary>Raised when the user enters text that no row of a look-up's list shows.</summary>
	public class ProcessNewValueEventArgs : EventArgs {
		public object DisplayValue;
		public ProcessNewValueEventArgs(object displayValue) {DisplayValue = displayValue;}
	}
	public delegate void ProcessNewValueEventHandler(object sender, ProcessNewValueEventArgs e);

	/// <summary>A column of a look-up's list: the field it shows (the stand-in's list shows the display member only).</summary>
	public class LookUpColumnInfo {
		public string FieldName = "";
		public string FormatString = "";
		public FormatType FormatType = FormatType.None;
		public LookUpColumnInfo() {}
		public LookUpColumnInfo(string fieldName) {FieldName = fieldName;}
		public LookUpColumnInfo(string fieldName, int width, string caption) {FieldName = fieldName;}
	}
	public class LookUpColumnInfoCollection : List<LookUpColumnInfo> {}
}
