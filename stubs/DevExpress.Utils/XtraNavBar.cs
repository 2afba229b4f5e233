// Stand-in for DevExpress.XtraNavBar: a panel that paints its groups (headers that expand and collapse)
// and under each expanded group its links with their small images; clicking a link selects it and
// raises LinkClicked, and CalcHitInfo tells what lies under a point.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraNavBar {
	public enum NavBarGroupStyle {Default, SmallIconsText}
	public enum NavBarImage {Default, Large}

	public class NavBarItem : Component {
		string caption = "";
		internal NavBarControl NavBar;
		public object Tag;
		public int SmallImageIndex = -1;
		public string Caption {get {return caption;} set {caption = value ?? ""; if (NavBar != null) NavBar.LayoutChanged();}}
	}

	public class NavBarItemLink {
		readonly NavBarItem item;
		internal NavLinkCollection Owner;
		internal NavBarItemLink(NavBarItem item) {this.item = item;}
		public NavBarItem Item {get {return item;}}
		public string Caption {get {return item.Caption;}}
		/// <summary>Removes the link from its group.</summary>
		public void Dispose() {if (Owner != null) Owner.Remove(this);}
	}

	/// <summary>The links of a group; CollectionChanged tells of each link added or removed.</summary>
	public class NavLinkCollection : IEnumerable {
		readonly List<NavBarItemLink> links = new List<NavBarItemLink>();
		internal readonly NavBarGroup Group;
		public event CollectionChangeEventHandler CollectionChanged;
		internal NavLinkCollection(NavBarGroup group) {Group = group;}
		public int Count {get {return links.Count;}}
		public NavBarItemLink this[int index] {get {return links[index];}}
		public NavBarItemLink Add(NavBarItem item) {
			NavBarItemLink link = new NavBarItemLink(item);
			link.Owner = this;
			links.Add(link);
			if (Group.NavBar != null) item.NavBar = Group.NavBar;
			OnChanged(CollectionChangeAction.Add, link);
			return link;
		}
		internal void Remove(NavBarItemLink link) {
			if (!links.Remove(link)) return;
			link.Owner = null;
			OnChanged(CollectionChangeAction.Remove, link);
		}
		public void SortByCaption() {
			links.Sort(delegate(NavBarItemLink a, NavBarItemLink b) {return string.Compare(a.Caption, b.Caption, StringComparison.CurrentCultureIgnoreCase);});
			if (Group.NavBar != null) Group.NavBar.LayoutChanged();
		}
		public IEnumerator GetEnumerator() {return links.GetEnumerator();}
		void OnChanged(CollectionChangeAction action, object element) {
			if (Group.NavBar != null) Group.NavBar.LayoutChanged();
			if (CollectionChanged != null) CollectionChanged(this, new CollectionChangeEventArgs(action, element));
		}
	}

	public class NavBarGroup : Component {
		string caption = "";
		bool expanded;
		internal NavBarControl NavBar;
		readonly NavLinkCollection itemLinks;
		public string Name = "";
		public NavBarImage GroupCaptionUseImage;
		/// <summary>
		/// GroupStyle is never read in this stub. Every expanded group paints its links as a small
		/// icon beside the caption. In DevExpress that layout is what SmallIconsText selects, and
		/// other styles look different.
		/// </summary>
		public NavBarGroupStyle GroupStyle;
		public int SmallImageIndex = -1;
		public NavBarGroup() {itemLinks = new NavLinkCollection(this);}
		public NavLinkCollection ItemLinks {get {return itemLinks;}}
		public string Caption {get {return caption;} set {caption = value ?? ""; if (NavBar != null) NavBar.LayoutChanged();}}
		public bool Expanded {get {return expanded;} set {expanded = value; if (NavBar != null) NavBar.LayoutChanged();}}
	}

	public class NavBarGroupCollection : IEnumerable {
		readonly List<NavBarGroup> groups = new List<NavBarGroup>();
		readonly NavBarControl navBar;
		internal NavBarGroupCollection(NavBarControl navBar) {this.navBar = navBar;}
		public int Count {get {return groups.Count;}}
		public NavBarGroup this[int index] {get {return groups[index];}}
		public void Add(NavBarGroup group) {
			group.NavBar = navBar;
			foreach (NavBarItemLink link in group.ItemLinks) link.Item.NavBar = navBar;
			groups.Add(group);
			navBar.LayoutChanged();
		}
		public void AddRange(NavBarGroup[] range) {foreach (NavBarGroup g in range) Add(g);}
		public IEnumerator GetEnumerator() {return groups.GetEnumerator();}
	}

	public class NavBarItemCollection : List<NavBarItem> {}

	public class NavBarLinkEventArgs : EventArgs {
		readonly NavBarItemLink link;
		public NavBarLinkEventArgs(NavBarItemLink link) {this.link = link;}
		public NavBarItemLink Link {get {return link;}}
	}
	public delegate void NavBarLinkEventHandler(object sender, NavBarLinkEventArgs e);

	/// <summary>What lies under a point of the nav bar.</summary>
	public class NavBarHitInfo {
		/// <summary>
		/// Only the group and the link under the point are reported. DevExpress's hit info also
		/// tells what kind of element was hit, through HitTest and flags such as InGroupCaption,
		/// and this stub has neither.
		/// </summary>
		internal NavBarGroup group;
		internal NavBarItemLink link;
		public NavBarGroup Group {get {return group;}}
		public NavBarItemLink Link {get {return link;}}
		public bool InLink {get {return link != null;}}
	}

	public class NavBarControl : Panel, ISupportInitialize {
		const int HeaderHeight = 24, LinkHeight = 20;
		readonly NavBarGroupCollection groups;
		readonly NavBarItemCollection items = new NavBarItemCollection();
		readonly ViewStyleCollection styles = new ViewStyleCollection();
		readonly ViewStyleCollection viewStyles = new ViewStyleCollection();
		int updateCount;
		NavBarGroup activeGroup;
		NavBarItemLink selectedLink, hotLink;
		public ImageList SmallImages;
		public ImageList LargeImages;
		public ViewInfo.AdvExplorerBarViewInfoRegistrator View;
		public event NavBarLinkEventHandler LinkClicked;

		public NavBarControl() {
			groups = new NavBarGroupCollection(this);
			DoubleBuffered = true;
			AutoScroll = true;
			BackColor = SystemColors.Window;
		}
		public NavBarGroupCollection Groups {get {return groups;}}
		public NavBarItemCollection Items {get {return items;}}
		public ViewStyleCollection Styles {get {return styles;}}
		public ViewStyleCollection ViewStyles {get {return viewStyles;}}
		public NavBarGroup ActiveGroup {
			get {return activeGroup;}
			set {activeGroup = value; if (value != null) value.Expanded = true; LayoutChanged();}
		}
		public NavBarItemLink SelectedLink {get {return selectedLink;}}

		public void BeginInit() {updateCount++;}
		public void EndInit() {EndUpdate();}
		public void BeginUpdate() {updateCount++;}
		public void EndUpdate() {if (updateCount > 0) updateCount--; LayoutChanged();}
		internal void LayoutChanged() {
			if (updateCount > 0) return;
			if (InvokeRequired) {BeginInvoke((MethodInvoker)LayoutChanged); return;}
			int height = 0;
			foreach (NavBarGroup g in groups) height += HeaderHeight + (g.Expanded ? g.ItemLinks.Count * LinkHeight + 4 : 0);
			AutoScrollMinSize = new Size(0, height);
			Invalidate();
		}

		/// <summary>Calls back for each group header and each shown link with its rectangle (in client coordinates).</summary>
		void Walk(Action<NavBarGroup, NavBarItemLink, Rectangle> visit) {
			int y = AutoScrollPosition.Y;
			int width = ClientSize.Width;
			foreach (NavBarGroup g in groups) {
				visit(g, null, new Rectangle(0, y, width, HeaderHeight));
				y += HeaderHeight;
				if (!g.Expanded) continue;
				foreach (NavBarItemLink link in g.ItemLinks) {
					visit(g, link, new Rectangle(0, y + 2, width, LinkHeight));
					y += LinkHeight;
				}
				y += 4;
			}
		}
		public NavBarHitInfo CalcHitInfo(Point point) {
			NavBarHitInfo info = new NavBarHitInfo();
			Walk(delegate(NavBarGroup g, NavBarItemLink link, Rectangle r) {
				if (r.Contains(point)) {info.group = g; info.link = link;}
			});
			return info;
		}
		protected override void OnMouseClick(MouseEventArgs e) {
			base.OnMouseClick(e);
			if (e.Button != MouseButtons.Left) return;
			NavBarHitInfo hit = CalcHitInfo(e.Location);
			if (hit.InLink) {
				selectedLink = hit.Link;
				Invalidate();
				if (LinkClicked != null) LinkClicked(this, new NavBarLinkEventArgs(hit.Link));
			} else if (hit.Group != null) {
				activeGroup = hit.Group;
				hit.Group.Expanded = !hit.Group.Expanded;
			}
		}
		protected override void OnMouseMove(MouseEventArgs e) {
			base.OnMouseMove(e);
			NavBarItemLink hot = CalcHitInfo(e.Location).Link;
			if (hot != hotLink) {hotLink = hot; Cursor = hot != null ? Cursors.Hand : Cursors.Default; Invalidate();}
		}
		protected override void OnScroll(ScrollEventArgs se) {base.OnScroll(se); Invalidate();}
		protected override void OnResize(EventArgs eventargs) {base.OnResize(eventargs); Invalidate();}

		protected override void OnPaint(PaintEventArgs e) {
			base.OnPaint(e);
			ViewStyle header = styles[viewStyles.StyleNameOf("GroupHeader")];
			Font headerFont = header.Font ?? new Font(Font, FontStyle.Bold);
			Color headerBack = !header.BackColor.IsEmpty ? header.BackColor : SystemColors.ControlDark;
			Color headerFore = !header.ForeColor.IsEmpty ? header.ForeColor : SystemColors.ControlText;
			Graphics gr = e.Graphics;
			Walk(delegate(NavBarGroup g, NavBarItemLink link, Rectangle r) {
				if (link == null) {
					using (Brush b = new SolidBrush(headerBack)) gr.FillRectangle(b, Rectangle.Inflate(r, 0, -1));
					// With GroupCaptionUseImage set to Large, this stub still draws the header
					// image at 16 by 16 and picks it from LargeImages by SmallImageIndex, since
					// the stub has no LargeImageIndex. DevExpress draws the group's large image
					// from its own LargeImageIndex.
					ImageList images = g.GroupCaptionUseImage == NavBarImage.Large && LargeImages != null ? LargeImages : SmallImages;
					int x = 6;
					if (images != null && g.SmallImageIndex >= 0 && g.SmallImageIndex < images.Images.Count) {
						gr.DrawImage(images.Images[g.SmallImageIndex], new Rectangle(x, r.Y + 4, 16, 16));
						x += 20;
					}
					TextRenderer.DrawText(gr, (g.Expanded ? "- " : "+ ") + g.Caption, headerFont, new Rectangle(x, r.Y, r.Width - x, r.Height), headerFore,
						TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
				} else {
					if (link == selectedLink) gr.FillRectangle(SystemBrushes.Highlight, r);
					int x = 16;
					int index = link.Item.SmallImageIndex;
					if (SmallImages != null && index >= 0 && index < SmallImages.Images.Count) gr.DrawImage(SmallImages.Images[index], new Rectangle(x, r.Y + 2, 16, 16));
					x += 20;
					Font f = link == hotLink ? new Font(Font, FontStyle.Underline) : Font;
					TextRenderer.DrawText(gr, link.Caption, f, new Rectangle(x, r.Y, r.Width - x, r.Height),
						link == selectedLink ? SystemColors.HighlightText : SystemColors.HotTrack, TextFormatFlags.VerticalCenter | TextFormatFlags.Left | TextFormatFlags.EndEllipsis);
				}
			});
		}
	}
}

namespace DevExpress.XtraNavBar.ViewInfo {
	/// <summary>The explorer-bar look; the stand-in paints one look whatever the view.</summary>
	public class AdvExplorerBarViewInfoRegistrator {}
}
