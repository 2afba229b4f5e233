// Stand-in for AxIMGLISTLib.AxImgList, the maker's light-table thumbnail grid ActiveX (the main
// window's light table). An owner-drawn WinForms control: cells with a thumbnail, caption lines,
// glyphs, user data and a user string, selection, scrolling, lazy filling through CellRequest /
// CellFilenameRequest / SupplyCellFilename, and the cell events on mouse clicks.
// The Set*/Get*/HasImage/CellTotal members may be called from worker threads (Background.vb calls
// them through reflection): cell data is kept under a lock, and repaints are posted to the thread
// that owns the control. Events are raised on that thread only.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace AxIMGLISTLib {
	public class _DImgListEvents_CellRequestEvent {
		public short cell;
		public _DImgListEvents_CellRequestEvent(short cell) { this.cell = cell; }
	}
	public class _DImgListEvents_CellFilenameRequestEvent {
		public short cell;
		public _DImgListEvents_CellFilenameRequestEvent(short cell) { this.cell = cell; }
	}
	public class _DImgListEvents_CellLMouseUpEvent {
		public short cell;
		public _DImgListEvents_CellLMouseUpEvent(short cell) { this.cell = cell; }
	}
	public class _DImgListEvents_CellRMouseUpEvent {
		public short cell;
		public _DImgListEvents_CellRMouseUpEvent(short cell) { this.cell = cell; }
	}
	public class _DImgListEvents_CellLMouseDblClkEvent {
		public short cell;
		/// <summary>Key state: 4 Shift, 8 Ctrl, 32 Alt.</summary>
		public short flags;
		public _DImgListEvents_CellLMouseDblClkEvent(short cell, short flags) { this.cell = cell; this.flags = flags; }
	}
	public class _DImgListEvents_CellGlyphHitEvent {
		public short cell;
		/// <summary>The user data given to SetGlyph for the glyph that was clicked.</summary>
		public int userData;
		public _DImgListEvents_CellGlyphHitEvent(short cell, int userData) { this.cell = cell; this.userData = userData; }
	}
	public delegate void _DImgListEvents_CellRequestEventHandler(object sender, _DImgListEvents_CellRequestEvent e);
	public delegate void _DImgListEvents_CellFilenameRequestEventHandler(object sender, _DImgListEvents_CellFilenameRequestEvent e);
	public delegate void _DImgListEvents_CellLMouseUpEventHandler(object sender, _DImgListEvents_CellLMouseUpEvent e);
	public delegate void _DImgListEvents_CellRMouseUpEventHandler(object sender, _DImgListEvents_CellRMouseUpEvent e);
	public delegate void _DImgListEvents_CellLMouseDblClkEventHandler(object sender, _DImgListEvents_CellLMouseDblClkEvent e);
	public delegate void _DImgListEvents_CellGlyphHitEventHandler(object sender, _DImgListEvents_CellGlyphHitEvent e);

	public class AxImgList : Control, ISupportInitialize {
		class Cell {
			public Bitmap Image;
			public string Caption = "";
			public int UserData;
			public string UserString = "";
			public int TextBackground;          // COLORREF (red in the low byte); 0 = none
			public readonly List<short[]> Glyphs = new List<short[]>();   // {glyph, position}
			public bool Selected;
			public bool Requested;
		}
		class Glyph {
			public Bitmap Image;
			public string ToolTip;
			public short UserData;
		}

		const int GlyphSize = 16;
		readonly object sync = new object();
		readonly List<Cell> cells = new List<Cell>();
		readonly Dictionary<short, Glyph> glyphs = new Dictionary<short, Glyph>();
		readonly VScrollBar scrollBar = new VScrollBar();
		readonly ToolTip toolTip = new ToolTip();
		int cellWidth = 120, cellHeight = 90, cellSpacing = 4;
		short captionLines = 1, captionFontSize = 8, displayStyle, scrollIncrement = -1, scrollControl = 1;
		string captionFont = "Microsoft Sans Serif";
		Font font;
		bool mooseMode, enableCellRequests, asynchCellRequests, enableRedraw = true;
		int repaintPosted, requestsPosted;
		int selectionWalk = -1, anchor = -1, glyphDownCell = -1, glyphDownUser;
		string lastTip;

		public AxImgList() {
			SetStyle(ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.OptimizedDoubleBuffer |
				ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
			BackColor = Color.Gray;
			scrollBar.Dock = DockStyle.Right;
			scrollBar.Scroll += (s, e) => Invalidate();
			scrollBar.ValueChanged += (s, e) => Invalidate();
			Controls.Add(scrollBar);
			font = new Font(captionFont, captionFontSize);
		}

		#region designer and host properties
		/// <summary>
		/// This stub only stores OcxState; nothing here reads it back. In an AxHost wrapper, the
		/// persisted state set by the designer is applied to the ActiveX control when the control
		/// is created.
		/// </summary>
		public AxHost.State OcxState { get; set; }
		public ContainerControl ContainingControl { get; set; }
		/// <summary>
		/// BeginInit and EndInit do nothing here. AxHost uses this pair to bracket initialization
		/// and finishes setting up the control in EndInit.
		/// </summary>
		public void BeginInit() { }
		public void EndInit() { }
		#endregion

		#region events
		public event _DImgListEvents_CellRequestEventHandler CellRequest;
		public event _DImgListEvents_CellFilenameRequestEventHandler CellFilenameRequest;
		public event _DImgListEvents_CellLMouseUpEventHandler CellLMouseUp;
		public event _DImgListEvents_CellRMouseUpEventHandler CellRMouseUp;
		public event _DImgListEvents_CellLMouseDblClkEventHandler CellLMouseDblClk;
		public event _DImgListEvents_CellGlyphHitEventHandler CellGlyphHit;
		public event EventHandler SelectionChanged;
		#endregion

		#region appearance
		public Color BackgroundColor {
			get { return BackColor; }
			set { BackColor = value; Repaint(); }
		}
		/// <summary>0 plain, 1 3D, 2 slide mounts.</summary>
		public short DisplayStyle {
			get { return displayStyle; }
			set { displayStyle = value; Repaint(); }
		}
		public short CaptionLines {
			get { return captionLines; }
			set { captionLines = Math.Max((short)0, value); Relayout(); }
		}
		public string CaptionFont {
			get { return captionFont; }
			set { captionFont = value; MakeFont(); }
		}
		public short CaptionFontSize {
			get { return captionFontSize; }
			set { captionFontSize = value; MakeFont(); }
		}
		void MakeFont() {
			float size = captionFontSize > 0 ? captionFontSize : 8;
			font = new Font(string.IsNullOrEmpty(captionFont) ? FontFamily.GenericSansSerif.Name : captionFont, size);
			Relayout();
		}
		public int CellWidth {
			get { return cellWidth; }
			set { cellWidth = Math.Max(8, value); Relayout(); }
		}
		public int CellHeight {
			get { return cellHeight; }
			set { cellHeight = Math.Max(8, value); Relayout(); }
		}
		public int CellSpacing {
			get { return cellSpacing; }
			set { cellSpacing = Math.Max(0, value); Relayout(); }
		}
		public void SetDimensions(int width, int height) {
			cellWidth = Math.Max(8, width);
			cellHeight = Math.Max(8, height);
			Relayout();
		}
		/// <summary>With MooseMode on, a plain click adds a cell to the selection or takes it out.</summary>
		public bool MooseMode {
			get { return mooseMode; }
			set { mooseMode = value; }
		}
		public bool EnableRedraw {
			get { return enableRedraw; }
			set { enableRedraw = value; if (value) Repaint(); }
		}
		/// <summary>Pixels per scroll step; -1 is one row.</summary>
		public short ScrollIncrement {
			get { return scrollIncrement; }
			set { scrollIncrement = value; }
		}
		/// <summary>Nonzero shows the grid's own scroll bar.</summary>
		public short ScrollControl {
			get { return scrollControl; }
			set { scrollControl = value; Relayout(); }
		}
		#endregion

		#region cells (any thread)
		public int CellTotal {
			get { lock (sync) return cells.Count; }
			set {
				lock (sync) {
					int n = Math.Max(0, value);
					if (n < cells.Count) cells.RemoveRange(n, cells.Count - n);
					while (cells.Count < n) cells.Add(new Cell());
				}
				Relayout();
			}
		}
		/// <summary>Empties every cell (image, caption, data, glyphs, selection); the number of cells stays.</summary>
		public void Clear() {
			lock (sync) {
				for (int i = 0; i < cells.Count; i++) cells[i] = new Cell();
				anchor = -1;
			}
			if (InvokeRequired) PostToOwner(() => scrollBar.Value = 0); else scrollBar.Value = 0;
			Relayout();
		}
		public void RemoveCell(short cell) {
			lock (sync) {
				if (cell < 0 || cell >= cells.Count) return;
				cells.RemoveAt(cell);
			}
			Relayout();
		}
		/// <summary>Sets a cell's thumbnail (a GDI bitmap handle, copied; the caller keeps it), caption and user data.
		/// A zero handle leaves the cell without a thumbnail.</summary>
		public void SetCell(short cell, int hBitmap, string caption, int userData) {
			Bitmap copy = BitmapHandle.ToBitmap(hBitmap);
			lock (sync) {
				if (cell < 0 || cell >= cells.Count) return;
				Cell c = cells[cell];
				c.Image = copy;
				c.Caption = caption ?? "";
				c.UserData = userData;
				c.Requested = copy != null;
			}
			Repaint();
		}
		public bool HasImage(short cell) {
			lock (sync) return cell >= 0 && cell < cells.Count && cells[cell].Image != null;
		}
		/// <summary>A new GDI bitmap handle of the cell's thumbnail that the caller owns, or 0.</summary>
		public int GetCellBitmap(short cell) {
			Bitmap copy;
			lock (sync) {
				if (cell < 0 || cell >= cells.Count || cells[cell].Image == null) return 0;
				copy = new Bitmap(cells[cell].Image);
			}
			using (copy) return copy.GetHbitmap().ToInt32();
		}
		public int GetCellUserData(short cell) {
			lock (sync) return cell >= 0 && cell < cells.Count ? cells[cell].UserData : 0;
		}
		public string GetCellUserString(short cell) {
			lock (sync) return cell >= 0 && cell < cells.Count ? cells[cell].UserString : "";
		}
		public void SetCellUserString(short cell, string value) {
			lock (sync) if (cell >= 0 && cell < cells.Count) cells[cell].UserString = value ?? "";
		}
		/// <summary>Colour behind the caption as an RGB value (red in the low byte); 0 takes it away.</summary>
		public void SetCellTextBackgroundColor(short cell, int color) {
			lock (sync) if (cell >= 0 && cell < cells.Count) cells[cell].TextBackground = color;
			Repaint();
		}
		/// <summary>Registers glyph number index (a GDI bitmap handle, copied) with its tool tip and user data.</summary>
		public void SetGlyph(short index, int hBitmap, string toolTip, short userData) {
			Bitmap copy = BitmapHandle.ToBitmap(hBitmap);
			lock (sync) glyphs[index] = new Glyph { Image = copy, ToolTip = toolTip, UserData = userData };
			Repaint();
		}
		/// <summary>onOff 1 shows glyph on the cell at the given position, 0 takes it off; onOff -1 with glyph -1
		/// takes all glyphs off the cell.</summary>
		public void SetCellGlyph(short cell, short onOff, short glyph, short position) {
			lock (sync) {
				if (cell < 0 || cell >= cells.Count) return;
				List<short[]> list = cells[cell].Glyphs;
				if (glyph < 0) {
					if (onOff <= 0) list.Clear();
				} else {
					list.RemoveAll(g => g[0] == glyph);
					if (onOff > 0) {
						list.Add(new short[] { glyph, position });
						list.Sort((a, b) => a[1].CompareTo(b[1]));
					}
				}
			}
			Repaint();
		}
		#endregion

		#region selection
		/// <summary>Selects (value nonzero) or unselects a cell, or every cell for -1. Raises no event.</summary>
		public bool SelectCell(short cell, short value) {
			lock (sync) {
				if (cell == -1) {
					foreach (Cell c in cells) c.Selected = value != 0;
				} else if (cell >= 0 && cell < cells.Count) {
					cells[cell].Selected = value != 0;
					anchor = cell;
				} else {
					return false;
				}
			}
			Repaint();
			return true;
		}
		public short NumSelectedCells {
			get {
				lock (sync) {
					short n = 0;
					foreach (Cell c in cells) if (c.Selected) n++;
					return n;
				}
			}
		}
		/// <summary>The lowest selected cell, or -1; starts the walk that NextSelectedCell continues.</summary>
		public short FirstSelectedCell() {
			selectionWalk = -1;
			return NextSelectedCell();
		}
		public short NextSelectedCell() {
			lock (sync) {
				for (int i = selectionWalk + 1; i < cells.Count; i++) {
					if (cells[i].Selected) {
						selectionWalk = i;
						return (short)i;
					}
				}
				selectionWalk = cells.Count;
				return -1;
			}
		}
		#endregion

		#region scrolling and layout
		int CaptionHeight { get { return captionLines > 0 ? captionLines * font.Height + 4 : 0; } }
		int ColumnWidth { get { return cellWidth + cellSpacing; } }
		int RowHeight { get { return cellHeight + CaptionHeight + cellSpacing; } }
		int Columns {
			get {
				int w = ClientSize.Width - (scrollBar.Visible ? scrollBar.Width : 0);
				return Math.Max(1, w / Math.Max(1, ColumnWidth));
			}
		}
		int Rows { get { return (CellTotal + Columns - 1) / Columns; } }
		int StepSize { get { return scrollIncrement > 0 ? scrollIncrement : RowHeight; } }

		public void ScrollView(IMGLISTLib.ScrollConstants how) {
			if (InvokeRequired) { PostToOwner(() => ScrollView(how)); return; }
			int page = Math.Max(StepSize, ClientSize.Height - RowHeight);
			switch (how) {
				case IMGLISTLib.ScrollConstants.dpScrollTop: ScrollTo(0); break;
				case IMGLISTLib.ScrollConstants.dpScrollBottom: ScrollTo(int.MaxValue); break;
				case IMGLISTLib.ScrollConstants.dpScrollPageUp: ScrollTo(scrollBar.Value - page); break;
				case IMGLISTLib.ScrollConstants.dpScrollPageDown: ScrollTo(scrollBar.Value + page); break;
				case IMGLISTLib.ScrollConstants.dpScrollLineUp: ScrollTo(scrollBar.Value - StepSize); break;
				case IMGLISTLib.ScrollConstants.dpScrollLineDown: ScrollTo(scrollBar.Value + StepSize); break;
			}
		}
		/// <summary>Scrolls the cell into view; 0 when done, -1 for a cell that does not exist.</summary>
		public int GoToCell(short cell) {
			if (cell < 0 || cell >= CellTotal) return -1;
			if (InvokeRequired) { PostToOwner(() => GoToCell(cell)); return 0; }
			int top = (cell / Columns) * RowHeight;
			if (top < scrollBar.Value || top + RowHeight > scrollBar.Value + ClientSize.Height) ScrollTo(top);
			return 0;
		}
		void ScrollTo(int y) {
			int max = Math.Max(0, scrollBar.Maximum - scrollBar.LargeChange + 1);
			scrollBar.Value = Math.Max(0, Math.Min(max, y));
		}
		void Relayout() {
			if (InvokeRequired) { PostToOwner(Relayout); return; }
			int content = Rows * RowHeight + cellSpacing;
			scrollBar.Visible = scrollControl != 0;
			scrollBar.Minimum = 0;
			scrollBar.LargeChange = Math.Max(1, ClientSize.Height);
			scrollBar.SmallChange = Math.Max(1, StepSize);
			scrollBar.Maximum = Math.Max(0, content - 1);
			scrollBar.Enabled = content > ClientSize.Height;
			ScrollTo(scrollBar.Value);
			Invalidate();
		}
		protected override void OnHandleCreated(EventArgs e) {
			base.OnHandleCreated(e);
			Relayout();
		}
		protected override void OnSizeChanged(EventArgs e) {
			base.OnSizeChanged(e);
			Relayout();
		}
		Rectangle CellBounds(int i) {
			int cols = Columns;
			return new Rectangle(cellSpacing / 2 + (i % cols) * ColumnWidth, cellSpacing / 2 + (i / cols) * RowHeight - scrollBar.Value,
				cellWidth, cellHeight + CaptionHeight);
		}
		int HitCell(Point p) {
			int cols = Columns;
			int col = (p.X - cellSpacing / 2) / ColumnWidth, row = (p.Y + scrollBar.Value - cellSpacing / 2) / RowHeight;
			if (p.X < cellSpacing / 2 || col >= cols || p.Y + scrollBar.Value < cellSpacing / 2) return -1;
			int i = row * cols + col;
			if (i >= CellTotal || !CellBounds(i).Contains(p)) return -1;
			return i;
		}
		/// <summary>The glyph under p on cell i, as its registered user data, or -1.</summary>
		int HitGlyph(int i, Point p, out string tip) {
			tip = null;
			Rectangle r = CellBounds(i);
			lock (sync) {
				int x = r.X + 2;
				foreach (short[] g in cells[i].Glyphs) {
					Glyph gl;
					if (!glyphs.TryGetValue(g[0], out gl) || gl.Image == null) continue;
					if (new Rectangle(x, r.Y + 2, GlyphSize, GlyphSize).Contains(p)) {
						tip = gl.ToolTip;
						return gl.UserData;
					}
					x += GlyphSize + 1;
				}
			}
			return -1;
		}
		#endregion

		#region painting
		void Repaint() {
			if (!enableRedraw || !IsHandleCreated) return;
			if (!InvokeRequired) { Invalidate(); return; }
			if (Interlocked.Exchange(ref repaintPosted, 1) == 0)
				PostToOwner(() => { repaintPosted = 0; Invalidate(); });
		}
		void PostToOwner(Action a) {
			if (IsHandleCreated) {
				try { BeginInvoke(a); } catch (InvalidOperationException) { }
			}
		}
		protected override void OnPaint(PaintEventArgs e) {
			Graphics g = e.Graphics;
			g.Clear(BackColor);
			if (!enableRedraw) return;
			g.InterpolationMode = InterpolationMode.HighQualityBilinear;
			int total = CellTotal, cols = Columns;
			int first = Math.Max(0, (scrollBar.Value / RowHeight) * cols);
			int last = Math.Min(total - 1, ((scrollBar.Value + ClientSize.Height) / RowHeight + 1) * cols - 1);
			bool wanted = false;
			for (int i = first; i <= last; i++) {
				Rectangle r = CellBounds(i);
				if (!r.IntersectsWith(e.ClipRectangle)) continue;
				lock (sync) {
					if (i >= cells.Count) break;
					Cell c = cells[i];
					PaintCell(g, r, c);
					if (c.Image == null && !c.Requested && enableCellRequests) wanted = true;
				}
			}
			if (wanted && Interlocked.Exchange(ref requestsPosted, 1) == 0) PostToOwner(RaiseCellRequests);
		}
		void PaintCell(Graphics g, Rectangle r, Cell c) {
			Rectangle pic = new Rectangle(r.X, r.Y, cellWidth, cellHeight);
			switch (displayStyle) {
				case 1:
					using (Brush b = new SolidBrush(ControlPaint.Light(BackColor))) g.FillRectangle(b, r);
					ControlPaint.DrawBorder3D(g, r, Border3DStyle.Raised);
					pic.Inflate(-4, -4);
					break;
				case 2:
					using (Brush b = new SolidBrush(Color.FromArgb(235, 235, 228))) g.FillRectangle(b, r);
					g.DrawRectangle(Pens.DimGray, r.X, r.Y, r.Width - 1, r.Height - 1);
					pic.Inflate(-cellWidth / 10, -cellHeight / 10);
					g.FillRectangle(Brushes.Black, pic);
					break;
			}
			if (c.Image != null) {
				float scale = Math.Min((float)pic.Width / c.Image.Width, (float)pic.Height / c.Image.Height);
				if (scale > 1) scale = 1;
				int w = (int)(c.Image.Width * scale), h = (int)(c.Image.Height * scale);
				g.DrawImage(c.Image, pic.X + (pic.Width - w) / 2, pic.Y + (pic.Height - h) / 2, w, h);
			} else {
				using (Pen p = new Pen(ControlPaint.Dark(BackColor))) g.DrawRectangle(p, pic.X + 2, pic.Y + 2, pic.Width - 5, pic.Height - 5);
			}
			int x = r.X + 2;
			foreach (short[] gl in c.Glyphs) {
				Glyph glyph;
				if (!glyphs.TryGetValue(gl[0], out glyph) || glyph.Image == null) continue;
				g.DrawImage(glyph.Image, x, r.Y + 2, GlyphSize, GlyphSize);
				x += GlyphSize + 1;
			}
			if (captionLines > 0) {
				Rectangle cap = new Rectangle(r.X, r.Y + cellHeight, r.Width, CaptionHeight);
				Color back = displayStyle == 2 ? Color.FromArgb(235, 235, 228) : BackColor;
				if (c.TextBackground != 0) {
					back = ColorTranslator.FromWin32(c.TextBackground);
					using (Brush b = new SolidBrush(back)) g.FillRectangle(b, cap);
				}
				string[] lines = c.Caption.Split(new[] { "\r\n", "\r", "\n" }, StringSplitOptions.None);
				string text = string.Join("\n", lines, 0, Math.Min(lines.Length, (int)captionLines));
				Color fore = back.R * 299 + back.G * 587 + back.B * 114 > 140000 ? Color.Black : Color.White;
				TextRenderer.DrawText(g, text, font, cap, fore, TextFormatFlags.HorizontalCenter | TextFormatFlags.Top | TextFormatFlags.EndEllipsis);
			}
			if (c.Selected) {
				using (Pen p = new Pen(SystemColors.Highlight, 3)) g.DrawRectangle(p, r.X + 1, r.Y + 1, r.Width - 3, r.Height - 3);
			}
		}
		#endregion

		#region lazy filling
		/// <summary>Cell requests are raised for visible cells without a thumbnail.</summary>
		public bool EnableCellRequests {
			get { return enableCellRequests; }
			set { enableCellRequests = value; Repaint(); }
		}
		/// <summary>With this on, a file named through SupplyCellFilename is read on a worker thread.</summary>
		public bool AsynchCellRequests {
			get { return asynchCellRequests; }
			set { asynchCellRequests = value; }
		}
		void RaiseCellRequests() {
			requestsPosted = 0;
			if (!enableCellRequests) return;
			int cols = Columns;
			int first = Math.Max(0, (scrollBar.Value / RowHeight) * cols);
			int last = Math.Min(CellTotal - 1, ((scrollBar.Value + ClientSize.Height) / RowHeight + 1) * cols - 1);
			for (int i = first; i <= last && enableCellRequests; i++) {
				lock (sync) {
					if (i >= cells.Count || cells[i].Image != null || cells[i].Requested) continue;
					cells[i].Requested = true;
				}
				CellRequest?.Invoke(this, new _DImgListEvents_CellRequestEvent((short)i));
				if (!HasImage((short)i)) CellFilenameRequest?.Invoke(this, new _DImgListEvents_CellFilenameRequestEvent((short)i));
			}
		}
		/// <summary>The answer to CellFilenameRequest: the grid reads the file and makes the cell's thumbnail.</summary>
		public void SupplyCellFilename(short cell, string fileName) {
			int w = cellWidth, h = cellHeight;
			WaitCallback load = _ => {
				Bitmap thumb = Thumbnail(fileName, w, h);
				if (thumb == null) return;
				lock (sync) {
					if (cell >= cells.Count || cells[cell].Image != null) { thumb.Dispose(); return; }
					cells[cell].Image = thumb;
					if (cells[cell].Caption == "") cells[cell].Caption = Path.GetFileName(fileName);
				}
				Repaint();
			};
			if (asynchCellRequests) ThreadPool.QueueUserWorkItem(load); else load(null);
		}
		static Bitmap Thumbnail(string fileName, int w, int h) {
			try {
				using (FileStream fs = File.OpenRead(fileName))
				using (Image img = Image.FromStream(fs)) {
					float scale = Math.Min(1f, Math.Min((float)w / img.Width, (float)h / img.Height));
					Bitmap b = new Bitmap(Math.Max(1, (int)(img.Width * scale)), Math.Max(1, (int)(img.Height * scale)));
					using (Graphics g = Graphics.FromImage(b)) {
						g.InterpolationMode = InterpolationMode.HighQualityBicubic;
						g.DrawImage(img, 0, 0, b.Width, b.Height);
					}
					return b;
				}
			} catch (Exception) {
				return null;
			}
		}
		#endregion

		#region mouse and keys
		protected override void OnMouseDown(MouseEventArgs e) {
			base.OnMouseDown(e);
			Focus();
			if (e.Button != MouseButtons.Left) return;
			int i = HitCell(e.Location);
			glyphDownCell = -1;
			if (i >= 0) {
				string tip;
				int user = HitGlyph(i, e.Location, out tip);
				if (user >= 0) {
					glyphDownCell = i;
					glyphDownUser = user;
					return;
				}
			}
			bool changed;
			if (i < 0) {
				changed = SetSelection(c => false);
			} else if ((ModifierKeys & Keys.Shift) != 0 && anchor >= 0) {
				int a = Math.Min(anchor, i), b = Math.Max(anchor, i);
				bool add = (ModifierKeys & Keys.Control) != 0;
				changed = SetSelection(c => (c >= a && c <= b) || (add && IsSelected(c)));
			} else if ((ModifierKeys & Keys.Control) != 0 || mooseMode) {
				bool was = IsSelected(i);
				changed = SetSelection(c => c == i ? !was : IsSelected(c));
				anchor = i;
			} else {
				changed = SetSelection(c => c == i);
				anchor = i;
			}
			if (changed) {
				Invalidate();
				SelectionChanged?.Invoke(this, EventArgs.Empty);
			}
		}
		protected override void OnMouseUp(MouseEventArgs e) {
			base.OnMouseUp(e);
			int i = HitCell(e.Location);
			if (i < 0) return;
			if (e.Button == MouseButtons.Left) {
				if (glyphDownCell == i) {
					string tip;
					if (HitGlyph(i, e.Location, out tip) == glyphDownUser)
						CellGlyphHit?.Invoke(this, new _DImgListEvents_CellGlyphHitEvent((short)i, glyphDownUser));
				} else {
					CellLMouseUp?.Invoke(this, new _DImgListEvents_CellLMouseUpEvent((short)i));
				}
			} else if (e.Button == MouseButtons.Right) {
				CellRMouseUp?.Invoke(this, new _DImgListEvents_CellRMouseUpEvent((short)i));
			}
			glyphDownCell = -1;
		}
		protected override void OnMouseDoubleClick(MouseEventArgs e) {
			base.OnMouseDoubleClick(e);
			int i = HitCell(e.Location);
			if (e.Button != MouseButtons.Left || i < 0) return;
			short flags = 0;
			if ((ModifierKeys & Keys.Shift) != 0) flags |= 4;
			if ((ModifierKeys & Keys.Control) != 0) flags |= 8;
			if ((ModifierKeys & Keys.Alt) != 0) flags |= 32;
			CellLMouseDblClk?.Invoke(this, new _DImgListEvents_CellLMouseDblClkEvent((short)i, flags));
		}
		protected override void OnMouseMove(MouseEventArgs e) {
			base.OnMouseMove(e);
			int i = HitCell(e.Location);
			string tip = null;
			if (i >= 0) HitGlyph(i, e.Location, out tip);
			if (tip != lastTip) {
				lastTip = tip;
				toolTip.SetToolTip(this, tip);
			}
		}
		protected override void OnMouseWheel(MouseEventArgs e) {
			base.OnMouseWheel(e);
			ScrollView(e.Delta < 0 ? IMGLISTLib.ScrollConstants.dpScrollLineDown : IMGLISTLib.ScrollConstants.dpScrollLineUp);
		}
		protected override bool IsInputKey(Keys keyData) {
			switch (keyData & Keys.KeyCode) {
				case Keys.Left: case Keys.Right: case Keys.Up: case Keys.Down: return true;
			}
			return base.IsInputKey(keyData);
		}
		protected override void OnKeyDown(KeyEventArgs e) {
			base.OnKeyDown(e);
			int total = CellTotal, cols = Columns, cur = anchor >= 0 ? anchor : -1, next;
			switch (e.KeyCode) {
				case Keys.Left: next = cur - 1; break;
				case Keys.Right: next = cur + 1; break;
				case Keys.Up: next = cur - cols; break;
				case Keys.Down: next = cur < 0 ? 0 : cur + cols; break;
				case Keys.Home: next = 0; break;
				case Keys.End: next = total - 1; break;
				case Keys.PageUp: ScrollView(IMGLISTLib.ScrollConstants.dpScrollPageUp); return;
				case Keys.PageDown: ScrollView(IMGLISTLib.ScrollConstants.dpScrollPageDown); return;
				default: return;
			}
			if (next < 0 || next >= total) return;
			anchor = next;
			GoToCell((short)next);
			if (SetSelection(c => c == next)) {
				Invalidate();
				SelectionChanged?.Invoke(this, EventArgs.Empty);
			}
			e.Handled = true;
		}
		bool IsSelected(int i) {
			lock (sync) return i >= 0 && i < cells.Count && cells[i].Selected;
		}
		bool SetSelection(Func<int, bool> selected) {
			bool changed = false;
			lock (sync) {
				for (int i = 0; i < cells.Count; i++) {
					bool s = selected(i);
					if (cells[i].Selected != s) {
						cells[i].Selected = s;
						changed = true;
					}
				}
			}
			return changed;
		}
		#endregion
	}
}
