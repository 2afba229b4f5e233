// Stand-in for DevExpress.XtraBars, the bar manager and what it places on its form: at EndInit it builds a
// MenuStrip (main menu bar), ToolStrips and a StatusStrip (status bar) from each bar's links into the bar
// dock controls, docks the dock windows (panels that show and hide; tabbed when they have inner windows,
// in a small tool window when floating), and saves and restores that layout as XML.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Windows.Forms;
using System.Xml;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars {
	public enum BarDockStyle {None, Left, Top, Right, Bottom}
	[Flags]
	public enum BarCanDockStyle {Bottom = 16, All = 31}

	public class BarManagerCategory {
		internal readonly string Name;
		internal readonly Guid Guid;
		public BarManagerCategory(string name, Guid guid) {Name = name; Guid = guid;}
	}

	public class BarOptions {
		public bool UseWholeRow, AllowQuickCustomization = true, RotateWhenVertical = true, DisableClose, DrawDragBorder = true,
			MultiLine, DisableCustomization, DrawSizeGrip;
	}

	/// <summary>A bar: a row of links shown as a menu bar, tool bar or status bar on one side of the form.</summary>
	public class Bar : Component {
		bool visible = true;
		internal ToolStrip Strip;
		public readonly BarOptions OptionsBar = new BarOptions();
		public readonly AppearanceObject Appearance = new AppearanceObject();
		public string BarName = "";
		public string Text = "";
		public int Offset;
		public int DockCol {get; set;}
		public int DockRow {get; set;}
		public BarDockStyle DockStyle {get; set;} = BarDockStyle.Top;
		public BarCanDockStyle CanDockStyle = BarCanDockStyle.All;
		public Size FloatSize;
		public Point FloatLocation;
		public BarManager Manager;
		readonly LinksInfo linksPersistInfo = new LinksInfo();
		public LinksInfo LinksPersistInfo {get {return linksPersistInfo;}}
		public bool Visible {
			get {return visible;}
			set {
				visible = value;
				if (Strip != null) {Strip.Visible = value; if (Manager != null) Manager.SizeDockControls();}
			}
		}
		public void BeginUpdate() {if (Strip != null) Strip.SuspendLayout();}
		public void EndUpdate() {if (Strip != null) Strip.ResumeLayout();}
	}

	/// <summary>One side of the form that holds bars; the manager docks it to its side by its place in DockControls (top, bottom, left, right).</summary>
	public class BarDockControl : Panel {
		public readonly AppearanceObject Appearance = new AppearanceObject();
		public BarDockControl() {
			Height = 0;
			Appearance.Changed += delegate {if (Appearance.Options.UseBackColor) BackColor = Appearance.BackColor;};
		}
	}

	public class BarAppearances {
		public readonly AppearanceObject MainMenu = new AppearanceObject();
	}
	/// <summary>Settings every bar manager uses: the main menu's appearance is applied to main menu bars.</summary>
	public class BarAndDockingController : Component, ISupportInitialize {
		internal static BarAndDockingController Default;
		public readonly BarAppearances AppearancesBar = new BarAppearances();
		public readonly UserLookAndFeel LookAndFeel = new UserLookAndFeel();
		public string PaintStyleName = "";
		public void BeginInit() {}
		public void EndInit() {}
	}
	public class DefaultBarAndDockingController : Component {
		readonly BarAndDockingController controller = new BarAndDockingController();
		public DefaultBarAndDockingController(IContainer container) {BarAndDockingController.Default = controller; container.Add(this);}
		public BarAndDockingController Controller {get {return controller;}}
	}

	/// <summary>A context menu of links; ShowPopup raises Popup and opens it at a screen point.</summary>
	public class PopupMenu : Component, ISupportInitialize {
		ContextMenuStrip menu;
		public string Name = "";
		public BarManager Manager;
		public event EventHandler Popup;
		readonly LinksInfo linksPersistInfo = new LinksInfo();
		public LinksInfo LinksPersistInfo {get {return linksPersistInfo;}}
		public void BeginInit() {}
		public void EndInit() {}
		public void ShowPopup(Point screenPoint) {
			if (Popup != null) Popup(this, EventArgs.Empty);
			if (menu != null) menu.Dispose();
			menu = new ContextMenuStrip();
			BarManager.AddLinks(menu.Items, linksPersistInfo.CreateLinks(), ViewPlace.Menu);
			menu.Show(screenPoint);
		}
	}

	public class BarManager : Component, ISupportInitialize, IMessageFilter {
		readonly List<Bar> bars = new List<Bar>();
		readonly List<BarItem> items = new List<BarItem>();
		readonly List<BarManagerCategory> categories = new List<BarManagerCategory>();
		readonly List<BarDockControl> dockControls = new List<BarDockControl>();
		readonly RepositoryItemCollection repositoryItems = new RepositoryItemCollection();
		internal readonly List<BarDockWindow> DockWindows = new List<BarDockWindow>();
		bool initializing, built, filtering;
		public Control Form;
		public Bar MainMenu;
		public Bar StatusBar;
		public ImageList Images;
		public ImageList LargeImages;
		public int MaxItemId;
		public string RegistryPath = "";
		public bool AllowMoveBarOnToolbar = true, AllowShowToolbarsPopup = true, CloseButtonAffectAllTabs = true;

		public List<Bar> Bars {get {return bars;}}
		public List<BarItem> Items {get {return items;}}
		public List<BarManagerCategory> Categories {get {return categories;}}
		public List<BarDockControl> DockControls {get {return dockControls;}}
		public RepositoryItemCollection RepositoryItems {get {return repositoryItems;}}

		public void BeginInit() {initializing = true;}
		public void EndInit() {
			initializing = false;
			foreach (BarItem item in items) item.Manager = this;
			foreach (Bar bar in bars) bar.Manager = this;
			RebuildBars();
			foreach (BarDockWindow w in DockWindows.ToArray()) PlaceDockWindow(w);
			if (Form != null && !filtering) {
				filtering = true;
				Application.AddMessageFilter(this);
				Form.Disposed += delegate {Application.RemoveMessageFilter(this);};
			}
		}

		/// <summary>
		/// Runs the item whose ItemShortcut was pressed in this manager's form (the one with the focus). A key
		/// without Ctrl or Alt (other than a function key) stays with a text box or combo box that has the focus.
		/// </summary>
		bool IMessageFilter.PreFilterMessage(ref Message m) {
			const int WM_KEYDOWN = 0x100, WM_SYSKEYDOWN = 0x104;
			if (m.Msg != WM_KEYDOWN && m.Msg != WM_SYSKEYDOWN) return false;
			Control target = Control.FromHandle(m.HWnd);
			System.Windows.Forms.Form top = Form == null ? null : Form.FindForm();
			if (target == null || top == null || target.FindForm() != top) return false;
			Keys key = (Keys)(int)(long)m.WParam & Keys.KeyCode;
			Keys keyData = key | Control.ModifierKeys;
			bool functionKey = key >= Keys.F1 && key <= Keys.F24;
			if ((Control.ModifierKeys & (Keys.Control | Keys.Alt)) == 0 && !functionKey && (target is TextBoxBase || target is ComboBox)) return false;
			foreach (BarItem item in items) {
				if (item.ItemShortcut != null && item.ItemShortcut.Key == keyData && item.IsShown) {
					item.OnViewClick();
					return true;
				}
			}
			return false;
		}

		/// <summary>Adds the views of links to a menu, tool bar or drop-down, with separators where groups begin.</summary>
		internal static void AddLinks(ToolStripItemCollection target, List<BarItemLink> links, ViewPlace place) {
			foreach (BarItemLink link in links) {
				ToolStripSeparator separator = null;
				if (link.BeginGroup && target.Count > 0) target.Add(separator = new ToolStripSeparator());
				ToolStripItem caption = link.Item.CreateCaptionView(place);
				if (caption != null) target.Add(caption);
				ToolStripItem view = link.Item.CreateView(place);
				if (separator != null) link.Item.SetGroupSeparator(view, separator);
				target.Add(view);
			}
		}

		/// <summary>Builds a strip for each bar into the dock control of its side.</summary>
		internal void RebuildBars() {
			if (initializing || Form == null) return;
			foreach (Bar bar in bars) {
				if (bar.Strip != null) {bar.Strip.Dispose(); bar.Strip = null;}
			}
			string[] sides = {"Top", "Bottom", "Left", "Right"};
			for (int i = 0; i < dockControls.Count && i < 4; i++)
				dockControls[i].Dock = (DockStyle)Enum.Parse(typeof(DockStyle), sides[i]);
			List<Bar> ordered = new List<Bar>(bars);
			// A side's bars stack in DockRow order; the last one added docks first (outermost).
			ordered.Sort(delegate(Bar a, Bar b) {return a.DockRow != b.DockRow ? b.DockRow - a.DockRow : b.DockCol - a.DockCol;});
			foreach (Bar bar in ordered) {
				BarDockControl side = DockControlFor(bar.DockStyle);
				if (side == null) continue;
				bool vertical = bar.DockStyle == BarDockStyle.Left || bar.DockStyle == BarDockStyle.Right;
				ToolStrip strip;
				ViewPlace place;
				if (bar == MainMenu) {strip = new MenuStrip(); place = ViewPlace.MenuBar;}
				else if (bar == StatusBar) {strip = new StatusStrip(); place = ViewPlace.StatusBar;}
				else {strip = new ToolStrip(); place = ViewPlace.ToolBar;}
				strip.Text = bar.Text;
				strip.GripStyle = ToolStripGripStyle.Hidden;
				if (vertical) strip.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow;
				strip.Dock = side.Dock;
				if (bar.Appearance.Options.UseBackColor) strip.BackColor = bar.Appearance.BackColor;
				else if (bar == MainMenu && BarAndDockingController.Default != null && BarAndDockingController.Default.AppearancesBar.MainMenu.Options.UseBackColor)
					strip.BackColor = BarAndDockingController.Default.AppearancesBar.MainMenu.BackColor;
				AddLinks(strip.Items, bar.LinksPersistInfo.CreateLinks(), place);
				strip.Visible = bar.Visible;
				strip.SizeChanged += delegate {SizeDockControls();};
				bar.Strip = strip;
				side.Controls.Add(strip);
			}
			built = true;
			foreach (BarDockControl side in dockControls) side.PerformLayout();
			SizeDockControls();
		}
		BarDockControl DockControlFor(BarDockStyle style) {
			int index = style == BarDockStyle.Top ? 0 : style == BarDockStyle.Bottom ? 1 : style == BarDockStyle.Left ? 2 : style == BarDockStyle.Right ? 3 : 0;
			return index < dockControls.Count ? dockControls[index] : null;
		}
		/// <summary>Makes each side as high (or wide) as the shown bars in it.</summary>
		internal void SizeDockControls() {
			int[] size = new int[4];
			foreach (Bar bar in bars) {
				if (bar.Strip == null || !bar.Visible || bar.Strip.Items.Count == 0) continue;
				int side = dockControls.IndexOf(DockControlFor(bar.DockStyle));
				if (side >= 0 && side < 4) size[side] += side < 2 ? bar.Strip.Height : bar.Strip.Width;
			}
			for (int i = 0; i < dockControls.Count && i < 4; i++) {
				if (i < 2) dockControls[i].Height = size[i]; else dockControls[i].Width = size[i];
				dockControls[i].PerformLayout();
			}
		}

		/// <summary>Puts a dock window on its side of the form (inside the bars), in its host's tabs, or in a floating tool window.</summary>
		internal void PlaceDockWindow(BarDockWindow w) {
			if (initializing || Form == null) return;
			if (w.TabHost != null && w.TabHost != w) return;
			w.BuildTabs();
			if (w.DockStyle == BarDockStyle.None) {
				w.Float(Form);
			} else {
				w.Unfloat();
				if (w.Parent != Form) Form.Controls.Add(w);
				if (w.Splitter.Parent != Form) Form.Controls.Add(w.Splitter);
				switch (w.DockStyle) {
					case BarDockStyle.Left: w.Dock = DockStyle.Left; w.Width = w.DockedSize.Width; break;
					case BarDockStyle.Right: w.Dock = DockStyle.Right; w.Width = w.DockedSize.Width; break;
					case BarDockStyle.Top: w.Dock = DockStyle.Top; w.Height = w.DockedSize.Height; break;
					case BarDockStyle.Bottom: w.Dock = DockStyle.Bottom; w.Height = w.DockedSize.Height; break;
				}
				w.Splitter.Dock = w.Dock;
				OrderDockedWindows();
				w.Visible = w.Splitter.Visible = w.DockWindowVisible;
			}
		}

		/// <summary>
		/// Puts the docked windows inside the bars and outside the rest of the form: the form docks its controls
		/// from the end of its list, so the list ends with the windows from the highest dock row (innermost) to
		/// row 0 (each after its splitter, which so docks just inside it), then the bars' dock controls.
		/// </summary>
		void OrderDockedWindows() {
			List<BarDockWindow> docked = DockWindows.FindAll(delegate(BarDockWindow w) {return w.Parent == Form;});
			docked.Sort(delegate(BarDockWindow a, BarDockWindow b) {return a.DockRow != b.DockRow ? b.DockRow - a.DockRow : b.DockCol - a.DockCol;});
			List<Control> sides = new List<Control>();
			foreach (Control c in Form.Controls) if (c is BarDockControl && dockControls.Contains((BarDockControl)c)) sides.Add(c);
			Form.SuspendLayout();
			foreach (BarDockWindow w in docked) {
				Form.Controls.SetChildIndex(w.Splitter, Form.Controls.Count - 1);
				Form.Controls.SetChildIndex(w, Form.Controls.Count - 1);
			}
			foreach (Control c in sides) Form.Controls.SetChildIndex(c, Form.Controls.Count - 1);
			Form.ResumeLayout();
		}

		/// <summary>Writes the bars' and dock windows' layout (visibility, side, row, size) as XML.</summary>
		public void SaveToXml(string fileName) {
			using (StreamWriter w = new StreamWriter(fileName)) WriteLayout(w);
		}
		public void RestoreFromXml(string fileName) {
			XmlDocument doc = new XmlDocument();
			doc.Load(fileName);
			ReadLayout(doc);
		}
		/// <summary>Keeps the layout XML in the registry key given (under the current user).</summary>
		public void SaveToRegistry(string path) {
			StringWriter sw = new StringWriter();
			WriteLayout(sw);
			using (Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(path)) key.SetValue("Layout", sw.ToString());
		}
		public void RestoreFromRegistry(string path) {
			using (Microsoft.Win32.RegistryKey key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(path)) {
				string xml = key == null ? null : key.GetValue("Layout") as string;
				if (xml == null) return;
				XmlDocument doc = new XmlDocument();
				doc.LoadXml(xml);
				ReadLayout(doc);
			}
		}
		void WriteLayout(TextWriter tw) {
			XmlWriterSettings settings = new XmlWriterSettings();
			settings.Indent = true;
			using (XmlWriter x = XmlWriter.Create(tw, settings)) {
				x.WriteStartElement("BarManagerLayout");
				foreach (Bar bar in bars) {
					x.WriteStartElement("Bar");
					x.WriteAttributeString("Name", bar.BarName);
					x.WriteAttributeString("Visible", bar.Visible.ToString());
					x.WriteAttributeString("DockStyle", bar.DockStyle.ToString());
					x.WriteAttributeString("DockRow", bar.DockRow.ToString());
					x.WriteAttributeString("DockCol", bar.DockCol.ToString());
					x.WriteEndElement();
				}
				foreach (BarDockWindow w in DockWindows) {
					x.WriteStartElement("DockWindow");
					x.WriteAttributeString("Name", w.Name);
					x.WriteAttributeString("Visible", w.DockWindowVisible.ToString());
					x.WriteAttributeString("DockStyle", w.DockStyle.ToString());
					x.WriteAttributeString("DockRow", w.DockRow.ToString());
					x.WriteAttributeString("DockCol", w.DockCol.ToString());
					x.WriteAttributeString("Width", w.DockedSize.Width.ToString());
					x.WriteAttributeString("Height", w.DockedSize.Height.ToString());
					x.WriteAttributeString("FloatX", w.FloatLocation.X.ToString());
					x.WriteAttributeString("FloatY", w.FloatLocation.Y.ToString());
					x.WriteEndElement();
				}
				x.WriteEndElement();
			}
		}
		void ReadLayout(XmlDocument doc) {
			bool moved = false;
			foreach (XmlElement e in doc.DocumentElement.SelectNodes("Bar")) {
				foreach (Bar bar in bars) {
					if (bar.BarName != e.GetAttribute("Name")) continue;
					BarDockStyle style = (BarDockStyle)Enum.Parse(typeof(BarDockStyle), e.GetAttribute("DockStyle"));
					int row = int.Parse(e.GetAttribute("DockRow")), col = int.Parse(e.GetAttribute("DockCol"));
					moved |= style != bar.DockStyle || row != bar.DockRow || col != bar.DockCol;
					bar.DockStyle = style;
					bar.DockRow = row;
					bar.DockCol = col;
					bar.Visible = bool.Parse(e.GetAttribute("Visible"));
				}
			}
			foreach (XmlElement e in doc.DocumentElement.SelectNodes("DockWindow")) {
				foreach (BarDockWindow w in DockWindows) {
					if (w.Name != e.GetAttribute("Name")) continue;
					w.DockStyle = (BarDockStyle)Enum.Parse(typeof(BarDockStyle), e.GetAttribute("DockStyle"));
					w.DockRow = int.Parse(e.GetAttribute("DockRow"));
					w.DockCol = int.Parse(e.GetAttribute("DockCol"));
					w.DockedSize = new Size(int.Parse(e.GetAttribute("Width")), int.Parse(e.GetAttribute("Height")));
					w.FloatLocation = new Point(int.Parse(e.GetAttribute("FloatX")), int.Parse(e.GetAttribute("FloatY")));
					w.DockWindowVisible = bool.Parse(e.GetAttribute("Visible"));
				}
			}
			if (built && moved) RebuildBars();
			foreach (BarDockWindow w in DockWindows) PlaceDockWindow(w);
		}
	}
}
