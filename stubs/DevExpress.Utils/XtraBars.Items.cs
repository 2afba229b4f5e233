// Stand-in for DevExpress.XtraBars, the bar items: commands that the bar manager shows as Windows Forms
// menu, tool bar and status bar items (one per link). Clicking one raises ItemClick; check-style buttons
// keep Down and raise DownChanged; sub items open sub menus; list items list their Strings; edit items
// host their repository item's editor.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars {
	public enum BarButtonStyle {Default, Check}
	public enum BarItemPaintStyle {Standard, Caption, CaptionGlyph}
	public enum BarItemVisibility {Always, Never, OnlyInCustomizing}
	public enum BarItemBorderStyle {None, Raised}
	public enum BarStaticItemSize {None, Spring}
	public enum BarLinkUserDefines {None}

	/// <summary>The keys that run an item.</summary>
	public class BarShortcut {
		internal readonly Keys Key;
		public BarShortcut(Keys key) {Key = key;}
	}

	public class ItemClickEventArgs : EventArgs {
		readonly BarItem item;
		public ItemClickEventArgs(BarItem item) {this.item = item;}
		public BarItem Item {get {return item;}}
	}
	public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

	/// <summary>One place where an item is shown: in a bar, a sub menu or a popup menu.</summary>
	public class BarItemLink {
		readonly BarItem item;
		readonly string caption;
		internal readonly bool BeginGroup;
		internal BarItemLink(BarItem item, bool beginGroup) : this(item, beginGroup, null) {}
		internal BarItemLink(BarItem item, bool beginGroup, string caption) {this.item = item; BeginGroup = beginGroup; this.caption = caption;}
		public BarItem Item {get {return item;}}
		public string Caption {get {return caption ?? item.Caption;}}
	}
	public class BarItemLinkCollection : IEnumerable {
		readonly List<BarItemLink> links;
		internal BarItemLinkCollection(List<BarItemLink> links) {this.links = links;}
		public int Count {get {return links.Count;}}
		public BarItemLink this[int index] {get {return links[index];}}
		public IEnumerator GetEnumerator() {return links.GetEnumerator();}
	}

	/// <summary>A link as the designer code writes it: the item, and whether a separator goes before it.</summary>
	public class LinkPersistInfo {
		internal readonly BarItem Item;
		internal readonly bool BeginGroup;
		public LinkPersistInfo(BarItem item) : this(item, false) {}
		public LinkPersistInfo(BarItem item, bool beginGroup) {Item = item; BeginGroup = beginGroup;}
		/// <summary>With user-defined link settings; the link is shown whatever the settings flag says.</summary>
		public LinkPersistInfo(BarLinkUserDefines userDefines, bool userFlag, BarItem item, bool beginGroup) : this(item, beginGroup) {}
	}
	public class LinksInfo : List<LinkPersistInfo> {
		internal List<BarItemLink> CreateLinks() {
			List<BarItemLink> links = new List<BarItemLink>();
			foreach (LinkPersistInfo info in this) if (info.Item != null) links.Add(new BarItemLink(info.Item, info.BeginGroup));
			return links;
		}
	}

	/// <summary>Where an item's view goes.</summary>
	internal enum ViewPlace {MenuBar, Menu, ToolBar, StatusBar}

	public class BarItem : Component {
		string caption = "", hint = "", description = "";
		Image glyph, largeGlyph;
		int imageIndex = -1;
		BarItemVisibility visibility = BarItemVisibility.Always;
		BarShortcut itemShortcut;
		internal readonly List<ToolStripItem> Views = new List<ToolStripItem>();
		readonly Dictionary<ToolStripItem, ToolStripSeparator> groupSeparators = new Dictionary<ToolStripItem, ToolStripSeparator>();
		public Guid CategoryGuid;
		public int Id;
		public string Name = "";
		public object Tag;
		public BarItemPaintStyle PaintStyle = BarItemPaintStyle.Standard;
		public event ItemClickEventHandler ItemClick;
		public event ItemClickEventHandler ItemPress;

		/// <summary>The manager whose Items hold this item (set when the manager ends its init).</summary>
		internal BarManager Manager;
		public string Caption {get {return caption;} set {caption = value ?? ""; UpdateViews();}}
		public string Hint {get {return hint;} set {hint = value ?? ""; UpdateViews();}}
		public string Description {get {return description;} set {description = value ?? ""; UpdateViews();}}
		public Image Glyph {get {return glyph;} set {glyph = value; UpdateViews();}}
		public Image LargeGlyph {get {return largeGlyph;} set {largeGlyph = value; UpdateViews();}}
		public int ImageIndex {get {return imageIndex;} set {imageIndex = value; UpdateViews();}}
		public BarItemVisibility Visibility {get {return visibility;} set {visibility = value; UpdateViews();}}
		public BarShortcut ItemShortcut {get {return itemShortcut;} set {itemShortcut = value; UpdateViews();}}

		internal bool IsShown {get {return visibility == BarItemVisibility.Always;}}

		internal Image SmallImage {
			get {
				if (glyph != null) return glyph;
				ImageList images = Manager == null ? null : Manager.Images;
				return images != null && imageIndex >= 0 && imageIndex < images.Images.Count ? images.Images[imageIndex] : null;
			}
		}
		internal Image LargeImage {get {return largeGlyph ?? SmallImage;}}

		/// <summary>An item shown before the link's view (a caption), or null.</summary>
		internal virtual ToolStripItem CreateCaptionView(ViewPlace place) {return null;}
		/// <summary>Makes the Windows Forms item that shows this link.</summary>
		internal virtual ToolStripItem CreateView(ViewPlace place) {
			ToolStripItem view;
			// On a bar (the menu bar too) a command is a button, which shows when it is down.
			if (place == ViewPlace.Menu) view = new ToolStripMenuItem();
			else view = new ToolStripButton();
			view.Click += delegate {OnViewClick();};
			return Register(view, place);
		}
		/// <summary>The separator before a view that begins a group is shown and hidden with it.</summary>
		internal void SetGroupSeparator(ToolStripItem view, ToolStripSeparator separator) {
			groupSeparators[view] = separator;
			separator.Visible = IsShown;
		}
		internal ToolStripItem Register(ToolStripItem view, ViewPlace place) {
			view.Tag = place;
			Views.Add(view);
			view.Disposed += delegate {Views.Remove(view); groupSeparators.Remove(view);};
			ApplyTo(view);
			return view;
		}
		/// <summary>Shows the item's caption, image, shortcut and visibility on one of its views.</summary>
		internal virtual void ApplyTo(ToolStripItem view) {
			ViewPlace place = (ViewPlace)view.Tag;
			view.Text = caption;
			view.AutoToolTip = false;
			if (place == ViewPlace.ToolBar || place == ViewPlace.StatusBar) view.ToolTipText = hint != "" ? hint : description;
			ApplyVisibility(view);
			bool large = place != ViewPlace.Menu && this is BarLargeButtonItem;
			Image image = large ? LargeImage : SmallImage;
			if (!(view is ToolStripControlHost)) view.Image = image;
			if (large && image != null) {
				view.ImageScaling = ToolStripItemImageScaling.None;
				view.TextImageRelation = TextImageRelation.ImageAboveText;
			}
			if (place == ViewPlace.ToolBar || place == ViewPlace.StatusBar)
				view.DisplayStyle = image == null ? ToolStripItemDisplayStyle.Text
					: PaintStyle == BarItemPaintStyle.Standard && !large ? ToolStripItemDisplayStyle.Image : ToolStripItemDisplayStyle.ImageAndText;
			ToolStripMenuItem mi = view as ToolStripMenuItem;
			// The manager runs shortcuts itself (BarManager.PreFilterMessage); a menu only shows them.
			if (mi != null && itemShortcut != null) mi.ShortcutKeyDisplayString = new KeysConverter().ConvertToString(itemShortcut.Key);
		}
		internal void ApplyVisibility(ToolStripItem view) {
			view.Visible = IsShown;
			ToolStripSeparator separator;
			if (groupSeparators.TryGetValue(view, out separator)) separator.Visible = IsShown;
		}
		/// <summary>Brings every view up to date (on the thread that owns it).</summary>
		internal void UpdateViews() {
			foreach (ToolStripItem view in Views.ToArray()) {
				ToolStrip owner = view.Owner;
				ToolStripItem v = view;
				if (owner != null && owner.IsHandleCreated && owner.InvokeRequired) owner.BeginInvoke((MethodInvoker)delegate {ApplyTo(v);});
				else ApplyTo(view);
			}
		}
		internal virtual void OnViewClick() {
			RaiseItemPress();
			RaiseItemClick();
		}
		internal void RaiseItemPress() {if (ItemPress != null) ItemPress(this, new ItemClickEventArgs(this));}
		internal void RaiseItemClick() {if (ItemClick != null) ItemClick(this, new ItemClickEventArgs(this));}
	}

	/// <summary>A command button; with ButtonStyle Check it stays down, and GroupIndex makes a radio group.</summary>
	public class BarButtonItem : BarItem {
		bool down;
		public BarButtonStyle ButtonStyle = BarButtonStyle.Default;
		public int GroupIndex;
		public bool AllowAllUp;
		public event ItemClickEventHandler DownChanged;
		public bool Down {
			get {return down;}
			set {
				if (down == value) return;
				down = value;
				if (down && GroupIndex != 0 && Manager != null) {
					foreach (BarItem other in Manager.Items) {
						BarButtonItem b = other as BarButtonItem;
						if (b != null && b != this && b.GroupIndex == GroupIndex) b.Down = false;
					}
				}
				UpdateViews();
				if (DownChanged != null) DownChanged(this, new ItemClickEventArgs(this));
			}
		}
		internal override void ApplyTo(ToolStripItem view) {
			base.ApplyTo(view);
			if (view is ToolStripMenuItem) ((ToolStripMenuItem)view).Checked = down;
			else if (view is ToolStripButton) ((ToolStripButton)view).Checked = down;
		}
		internal override void OnViewClick() {
			RaiseItemPress();
			if (ButtonStyle == BarButtonStyle.Check) {
				if (GroupIndex == 0 || !down) Down = !down;
				else if (AllowAllUp) Down = false;
			}
			RaiseItemClick();
		}
	}

	public class BarLargeButtonItem : BarButtonItem {}

	/// <summary>A sub menu: its links open as a drop-down; on a tool bar its button part raises ItemClick.</summary>
	public class BarSubItem : BarItem {
		readonly LinksInfo linksPersistInfo = new LinksInfo();
		public LinksInfo LinksPersistInfo {get {return linksPersistInfo;}}
		public BarItemLinkCollection ItemLinks {get {return new BarItemLinkCollection(linksPersistInfo.CreateLinks());}}
		internal override ToolStripItem CreateView(ViewPlace place) {
			ToolStripDropDownItem view;
			if (place == ViewPlace.Menu || place == ViewPlace.MenuBar) view = new ToolStripMenuItem();
			else {
				ToolStripSplitButton split = new ToolStripSplitButton();
				split.ButtonClick += delegate {OnViewClick();};
				view = split;
			}
			List<BarItemLink> children = linksPersistInfo.CreateLinks();
			children.RemoveAll(delegate(BarItemLink child) {return child.Item == this;});
			BarManager.AddLinks(view.DropDownItems, children, ViewPlace.Menu);
			return Register(view, place);
		}
	}

	/// <summary>The list of a list item, one entry for each string.</summary>
	public class Strings : IEnumerable {
		readonly List<string> list = new List<string>();
		internal event EventHandler Changed;
		public int Count {get {return list.Count;}}
		public string this[int index] {get {return list[index];}}
		public int Add(string s) {list.Add(s); OnChanged(); return list.Count - 1;}
		public void AddRange(object[] items) {foreach (object o in items) list.Add(Convert.ToString(o)); OnChanged();}
		public IEnumerator GetEnumerator() {return list.GetEnumerator();}
		void OnChanged() {if (Changed != null) Changed(this, EventArgs.Empty);}
	}

	/// <summary>A list of strings shown as a sub menu; choosing one sets ItemIndex and raises ItemClick.</summary>
	public class BarListItem : BarItem {
		readonly Strings strings = new Strings();
		public int ItemIndex = -1;
		public bool ShowNumbers;
		public BarListItem() {strings.Changed += delegate {UpdateViews();};}
		public Strings Strings {get {return strings;}}
		internal override ToolStripItem CreateView(ViewPlace place) {
			ToolStripDropDownItem view;
			if (place == ViewPlace.Menu || place == ViewPlace.MenuBar) {
				view = new ToolStripMenuItem();
				// With no strings the item is a plain command; with strings it only opens the list.
				view.Click += delegate {if (strings.Count == 0) {ItemIndex = -1; OnViewClick();}};
			} else {
				ToolStripSplitButton split = new ToolStripSplitButton();
				split.ButtonClick += delegate {ItemIndex = -1; OnViewClick();};
				view = split;
			}
			return Register(view, place);
		}
		internal override void ApplyTo(ToolStripItem view) {
			base.ApplyTo(view);
			ToolStripDropDownItem dd = (ToolStripDropDownItem)view;
			dd.DropDownItems.Clear();
			for (int i = 0; i < strings.Count; i++) {
				int index = i;
				ToolStripMenuItem entry = new ToolStripMenuItem(ShowNumbers ? "&" + (i + 1) + " " + strings[i] : strings[i]);
				entry.Click += delegate {ItemIndex = index; OnViewClick();};
				dd.DropDownItems.Add(entry);
			}
		}
	}

	/// <summary>A caption on a status bar or tool bar.</summary>
	public class BarStaticItem : BarItem {
		public StringAlignment TextAlignment = StringAlignment.Center;
		public BarStaticItemSize AutoSize = BarStaticItemSize.None;
		public int LeftIndent, RightIndent, Width;
		public BarItemBorderStyle Border = BarItemBorderStyle.None;
		public int Height {get {return Views.Count > 0 ? Views[0].Height : 20;}}
		internal override ToolStripItem CreateView(ViewPlace place) {
			ToolStripItem view;
			if (place == ViewPlace.Menu) {
				view = new ToolStripMenuItem();
				view.Click += delegate {OnViewClick();};
			} else {
				ToolStripStatusLabel label = new ToolStripStatusLabel();
				label.Spring = AutoSize == BarStaticItemSize.Spring;
				label.TextAlign = TextAlignment == StringAlignment.Near ? ContentAlignment.MiddleLeft
					: TextAlignment == StringAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleCenter;
				label.Padding = new Padding(LeftIndent, 0, RightIndent, 0);
				if (Border != BarItemBorderStyle.None) {
					label.BorderSides = ToolStripStatusLabelBorderSides.All;
					label.BorderStyle = Border == BarItemBorderStyle.Raised ? Border3DStyle.Raised : Border3DStyle.SunkenOuter;
				}
				if (!label.Spring && Width > 0 && AutoSize == BarStaticItemSize.None) {label.AutoSize = false; label.Width = Width;}
				label.Click += delegate {OnViewClick();};
				view = label;
			}
			return Register(view, place);
		}
	}

	/// <summary>An editor on a bar: the Edit repository item's editor control, hosted with the caption before it.</summary>
	public class BarEditItem : BarItem {
		RepositoryItem edit;
		object editValue;
		readonly Dictionary<ToolStripItem, IEditValueControl> editors = new Dictionary<ToolStripItem, IEditValueControl>();
		bool pushing;
		public event EventHandler EditValueChanged;
		public RepositoryItem Edit {get {return edit;} set {edit = value; if (Manager != null) Manager.RebuildBars();}}
		public object EditValue {
			get {return editValue;}
			set {
				if (Equals(editValue, value)) return;
				editValue = value;
				pushing = true;
				try {
					foreach (IEditValueControl ev in editors.Values) ev.EditValue = value;
				} finally {pushing = false;}
				if (EditValueChanged != null) EditValueChanged(this, EventArgs.Empty);
			}
		}
		internal override ToolStripItem CreateView(ViewPlace place) {
			Control editor = edit != null ? edit.CreateEditor() : new TextEdit();
			editor.Width = 150;
			IEditValueControl ev = editor as IEditValueControl;
			if (ev != null) {
				if (editValue != null) ev.EditValue = editValue;
				ev.EditValueChanged += delegate {if (!pushing) EditValue = ev.EditValue;};
			}
			ToolStripControlHost view = new ToolStripControlHost(editor);
			if (ev != null) editors[view] = ev;
			view.Disposed += delegate {editors.Remove(view);};
			return Register(view, place);
		}
		/// <summary>The caption shown before the editor, unless the paint style is Standard.</summary>
		internal override ToolStripItem CreateCaptionView(ViewPlace place) {
			return Caption == "" || PaintStyle == BarItemPaintStyle.Standard ? null : Register(new ToolStripLabel(), place);
		}
		internal override void ApplyTo(ToolStripItem view) {
			ApplyVisibility(view);
			if (view is ToolStripLabel) view.Text = Caption;
			view.ToolTipText = Description;
		}
	}

	/// <summary>A menu of the manager's dock windows (and bars) with a check for each one shown; choosing one shows or hides it.</summary>
	public class BarToolbarsListItem : BarItem {
		public bool ShowDockWindows = true;
		public bool ShowToolbars = true;
		internal override ToolStripItem CreateView(ViewPlace place) {
			ToolStripDropDownItem view = place == ViewPlace.Menu || place == ViewPlace.MenuBar ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton();
			view.DropDownItems.Add(new ToolStripMenuItem("..."));
			view.DropDownOpening += delegate {FillList(view);};
			return Register(view, place);
		}
		void FillList(ToolStripDropDownItem view) {
			view.DropDownItems.Clear();
			if (Manager == null) return;
			if (ShowDockWindows) {
				foreach (BarDockWindow w in Manager.DockWindows) {
					BarDockWindow window = w;
					ToolStripMenuItem entry = new ToolStripMenuItem(w.TabCaption != "" ? w.TabCaption : w.DockCaption);
					entry.Checked = w.DockWindowVisible;
					entry.Click += delegate {if (window.DockWindowVisible) window.HideDockWindow(); else window.ShowDockWindow();};
					view.DropDownItems.Add(entry);
				}
			}
			if (ShowToolbars) {
				foreach (Bar b in Manager.Bars) {
					Bar bar = b;
					ToolStripMenuItem entry = new ToolStripMenuItem(b.Text);
					entry.Checked = b.Visible;
					entry.Click += delegate {bar.Visible = !bar.Visible;};
					view.DropDownItems.Add(entry);
				}
			}
		}
	}
}
