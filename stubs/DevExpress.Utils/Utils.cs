// Stand-in for DevExpress.Utils: the wait dialog (a small form with its caption), the appearance and
// view-style value holders that the designer code fills in, and the alignment/format enums.
using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils {
	public enum HorzAlignment {Default, Near, Center, Far}
	public enum VertAlignment {Default, Top, Center, Bottom}
	[Flags]
	public enum StyleOptions {StyleEnabled = 1, UseBackColor = 2, UseDrawFocusRect = 4, UseFont = 8, UseForeColor = 16, UseImage = 64}
	public enum FormatType {None, Numeric}

	/// <summary>How a value is shown as text.</summary>
	public class FormatInfo {
		public FormatType FormatType = FormatType.None;
	}

	public class AppearanceOptions {
		public bool UseBackColor;
	}

	/// <summary>The back colour of a part of a control; Changed tells the owner to repaint.</summary>
	public class AppearanceObject {
		Color backColor = Color.Empty;
		public readonly AppearanceOptions Options = new AppearanceOptions();
		internal event EventHandler Changed;
		public Color BackColor {get {return backColor;} set {backColor = value; Options.UseBackColor = true; if (Changed != null) Changed(this, EventArgs.Empty);}}
	}

	/// <summary>
	/// A named style: font and colours. The designer code passes its values positionally
	/// (name, parent, Font, ..., StyleOptions, flags, HorzAlignment, VertAlignment, image, back colour, fore colour[, ...]);
	/// the font, the first colour (back) and the second colour (fore) are kept.
	/// </summary>
	public class ViewStyle {
		public Font Font;
		public Color BackColor = Color.Empty;
		public Color ForeColor = Color.Empty;
		internal HorzAlignment HAlignment;
		internal VertAlignment VAlignment;
		public StyleOptions Options = StyleOptions.StyleEnabled;
		public ViewStyle(params object[] values) {
			int colours = 0;
			foreach (object v in values) {
				if (v is Font && Font == null) Font = (Font)v;
				else if (v is HorzAlignment) HAlignment = (HorzAlignment)v;
				else if (v is VertAlignment) VAlignment = (VertAlignment)v;
				else if (v is StyleOptions) Options = (StyleOptions)v;
				else if (v is Color) {
					if (colours == 0) BackColor = (Color)v; else if (colours == 1) ForeColor = (Color)v;
					colours++;
				}
			}
		}
		/// <summary>Paints text in a cell: the back colour, then the text in the style's font, colour and alignment.</summary>
		public void DrawString(Graphics graphics, string text, Rectangle bounds) {
			if (!BackColor.IsEmpty) using (Brush b = new SolidBrush(BackColor)) graphics.FillRectangle(b, bounds);
			TextFormatFlags flags = TextFormatFlags.EndEllipsis | TextFormatFlags.SingleLine
				| (HAlignment == HorzAlignment.Far ? TextFormatFlags.Right : HAlignment == HorzAlignment.Center ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left)
				| (VAlignment == VertAlignment.Top ? TextFormatFlags.Top : VAlignment == VertAlignment.Bottom ? TextFormatFlags.Bottom : TextFormatFlags.VerticalCenter);
			TextRenderer.DrawText(graphics, text ?? "", Font ?? Control.DefaultFont, bounds, ForeColor.IsEmpty ? SystemColors.ControlText : ForeColor, flags);
		}
		/// <summary>Gives a control this style's font and colours.</summary>
		internal void ApplyTo(Control c) {
			if (Font != null) c.Font = Font;
			if (!BackColor.IsEmpty && BackColor.A == 255) c.BackColor = BackColor;
			if (!ForeColor.IsEmpty) c.ForeColor = ForeColor;
		}
	}
	/// <summary>A style with a gradient; the stand-in paints it with its back colour.</summary>
	public class ViewStyleEx : ViewStyle {
		public ViewStyleEx(params object[] values) : base(values) {}
	}
	/// <summary>The styles of a control by name; AddReplace(name, style) or AddReplace(element, styleName) to point an element at a named style.</summary>
	public class ViewStyleCollection {
		readonly Hashtable styles = new Hashtable(StringComparer.OrdinalIgnoreCase);
		internal event EventHandler Changed;
		public void AddReplace(string name, ViewStyle style) {styles[name] = style; OnChanged();}
		public void AddReplace(string element, string styleName) {styles[element] = styleName; OnChanged();}
		/// <summary>The style for a name or element, following an element's pointer to its named style; a new one if there is none yet.</summary>
		public ViewStyle this[string name] {
			get {
				string styleName = StyleNameOf(name);
				ViewStyle style = styles[styleName] as ViewStyle;
				if (style == null) {
					style = new ViewStyle(styleName);
					styles[styleName] = style;
				}
				return style;
			}
		}
		/// <summary>The name of the style an element points at (or the element itself).</summary>
		internal string StyleNameOf(string element) {return styles[element] as string ?? element;}
		void OnChanged() {if (Changed != null) Changed(this, EventArgs.Empty);}
	}

	/// <summary>A small borderless-looking form that shows a caption while the caller works.</summary>
	public class WaitDialogForm : Form {
		readonly Label label;
		public WaitDialogForm(string caption) : this(caption, "Loading...", new Size(260, 50)) {}
		public WaitDialogForm(string caption, string title, Size size) {
			Text = title;
			FormBorderStyle = FormBorderStyle.FixedToolWindow;
			StartPosition = FormStartPosition.CenterScreen;
			ShowInTaskbar = false;
			TopMost = true;
			ControlBox = false;
			ClientSize = size;
			label = new Label();
			label.Dock = DockStyle.Fill;
			label.TextAlign = ContentAlignment.MiddleCenter;
			label.UseMnemonic = false;
			label.Text = caption;
			Controls.Add(label);
		}
		public string Caption { get { return label.Text; } set { SetCaption(value); } }
		public void SetCaption(string caption) {
			label.Text = caption;
			if (Visible) Paint();
		}
		public new void Show() {
			base.Show();
			Paint();
		}
		/// <summary>The caller goes on working on this thread, so the dialog's pending window events are handled now (under Mono a shown window appears only then).</summary>
		void Paint() {
			Application.DoEvents();
			Refresh();
		}
	}
}
