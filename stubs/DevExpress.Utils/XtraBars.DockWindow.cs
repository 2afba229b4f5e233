// Stand-in for DevExpress.XtraBars.BarDockWindow: a panel with a caption that its bar manager docks to a
// side of the form (or floats in a small tool window); ShowDockWindow/HideDockWindow show and hide it,
// and a window with inner windows shows them as tabs.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.XtraBars {
	public class BarDockWindow : Panel, ISupportInitialize {
		readonly Label caption = new Label();
		readonly List<BarDockWindow> innerWindows = new List<BarDockWindow>();
		BarManager manager;
		bool dockWindowVisible = true;
		string dockCaption = "";
		TabControl tabs;
		Form floatForm;
		/// <summary>The bar the user drags to resize the docked window; the manager docks it just inside the window.</summary>
		internal readonly Splitter Splitter = new Splitter();
		int selectedInnerWindowIndex;
		internal BarDockWindow TabHost;
		public BarDockStyle DockStyle {get; set;} = BarDockStyle.None;
		public BarCanDockStyle CanDockStyle = BarCanDockStyle.All;
		public int DockCol {get; set;}
		public int DockRow {get; set;}
		public Size DockedSize {get; set;} = new Size(200, 200);
		public Size FloatSize {get; set;} = new Size(300, 300);
		public Point FloatLocation {get; set;}
		public Color DockedBorderColor;
		public BarItemBorderStyle DockedBorderStyle;
		public Guid GroupId;
		public bool ShowCloseButton = true, UseWholeRow, StretchWhenDocked = true;
		public string TabCaption = "";
		public Image TabImage;

		public BarDockWindow() {
			caption.Dock = System.Windows.Forms.DockStyle.Top;
			caption.Height = 18;
			caption.TextAlign = ContentAlignment.MiddleLeft;
			caption.BackColor = SystemColors.ActiveCaption;
			caption.ForeColor = SystemColors.ActiveCaptionText;
			Controls.Add(caption);
			Splitter.SplitterMoved += delegate {
				if (Dock == System.Windows.Forms.DockStyle.Left || Dock == System.Windows.Forms.DockStyle.Right) DockedSize = new Size(Width, DockedSize.Height);
				else DockedSize = new Size(DockedSize.Width, Height);
			};
		}
		/// <summary>Keeps the caption docked first, above what the designer code adds.</summary>
		protected override void OnControlAdded(ControlEventArgs e) {
			base.OnControlAdded(e);
			if (e.Control != caption) caption.SendToBack();
		}
		public BarManager Manager {
			get {return manager;}
			set {
				manager = value;
				if (manager != null && !manager.DockWindows.Contains(this)) manager.DockWindows.Add(this);
			}
		}
		public string DockCaption {
			get {return dockCaption;}
			set {
				dockCaption = value ?? "";
				caption.Text = dockCaption;
				if (floatForm != null) floatForm.Text = dockCaption;
			}
		}
		public List<BarDockWindow> InnerWindows {get {return innerWindows;}}
		public int SelectedInnerWindowIndex {
			get {return selectedInnerWindowIndex;}
			set {selectedInnerWindowIndex = value; if (tabs != null && value < tabs.TabCount) tabs.SelectedIndex = value;}
		}
		/// <summary>Whether the window is shown (kept apart from Visible, which is false until the form shows).</summary>
		public bool DockWindowVisible {
			get {return TabHost != null && TabHost != this ? TabHost.DockWindowVisible : dockWindowVisible;}
			set {
				if (TabHost != null && TabHost != this) {TabHost.DockWindowVisible = value; return;}
				dockWindowVisible = value;
				if (floatForm != null && Parent == floatForm) {floatForm.Owner = value ? manager.Form as Form : null; if (value) floatForm.Show(); else floatForm.Hide();}
				else if (Parent != null) Visible = Splitter.Visible = value;
			}
		}
		public void ShowDockWindow() {
			if (TabHost != null && TabHost != this) TabHost.SelectedInnerWindowIndex = TabHost.innerWindows.IndexOf(this);
			DockWindowVisible = true;
		}
		public void HideDockWindow() {DockWindowVisible = false;}

		public void BeginInit() {}
		public void EndInit() {
			if (InnerWindows.Count > 0) TabHost = InnerWindows[0];
			if (manager != null) manager.PlaceDockWindow(this);
		}

		/// <summary>In a window whose first inner window is itself, shows each inner window's content on a tab.</summary>
		internal void BuildTabs() {
			if (tabs != null || innerWindows.Count < 2 || innerWindows[0] != this) return;
			tabs = new TabControl();
			tabs.Dock = System.Windows.Forms.DockStyle.Fill;
			foreach (BarDockWindow inner in innerWindows) {
				inner.TabHost = this;
				TabPage page = new TabPage(inner.TabCaption != "" ? inner.TabCaption : inner.DockCaption);
				if (inner == this) {
					List<Control> content = new List<Control>();
					foreach (Control c in Controls) if (c != caption) content.Add(c);
					foreach (Control c in content) page.Controls.Add(c);
				} else {
					inner.caption.Visible = false;
					inner.Dock = System.Windows.Forms.DockStyle.Fill;
					inner.Visible = true;
					page.Controls.Add(inner);
				}
				tabs.TabPages.Add(page);
			}
			Controls.Add(tabs);
			tabs.BringToFront();
			if (selectedInnerWindowIndex < tabs.TabCount) tabs.SelectedIndex = selectedInnerWindowIndex;
		}
		/// <summary>Shows the window in a tool window of its own over the form.</summary>
		internal void Float(Control form) {
			if (floatForm == null) {
				floatForm = new Form();
				floatForm.FormBorderStyle = FormBorderStyle.SizableToolWindow;
				floatForm.ShowInTaskbar = false;
				floatForm.StartPosition = FormStartPosition.Manual;
				floatForm.FormClosing += delegate(object s, FormClosingEventArgs e) {
					if (e.CloseReason == CloseReason.UserClosing) {e.Cancel = true; HideDockWindow();}
				};
			}
			floatForm.Text = dockCaption;
			floatForm.Location = FloatLocation;
			floatForm.ClientSize = FloatSize;
			// Owned only while shown: under Mono a form left owned is finalized at End by laying out
			// its owner over fonts already freed, which crashes the exit.
			floatForm.Owner = dockWindowVisible ? form as Form : null;
			caption.Visible = false;
			Dock = System.Windows.Forms.DockStyle.Fill;
			if (Splitter.Parent != null) Splitter.Parent.Controls.Remove(Splitter);
			if (Parent != floatForm) floatForm.Controls.Add(this);
			Visible = true;
			if (dockWindowVisible) floatForm.Show(); else floatForm.Hide();
		}
		internal void Unfloat() {
			caption.Visible = true;
			if (floatForm != null && Parent == floatForm) {floatForm.Controls.Remove(this); floatForm.Hide(); floatForm.Owner = null;}
		}
	}
}
