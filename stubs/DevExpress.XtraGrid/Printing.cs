// Stand-in for DevExpress.XtraPrinting (PrintingSystem, BrickGraphics, bricks, PrintableComponentLink):
// BrickGraphics records the bricks a program draws, in document units (1/300 inch) unless PageUnit says
// otherwise; End() lays the detail bricks out on pages and repeats the marginal header and footer on
// each page, a page-info brick with that page's number. The pages are previewed with PrintPreviewDialog
// and printed through a PrintDocument; where no printer is installed (PrintDocument cannot run then) the
// preview shows the same pages in a form.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.XtraPrinting {
	public enum BrickModifier {
		Detail,
		MarginalHeader,
		MarginalFooter
	}
	public enum BrickAlignment {
		None,
		Near,
		Center,
		Far
	}
	public enum BorderSide {
		None
	}
	/// <summary>What a page-info brick shows besides its format text: Number puts the page's number in its {0}.</summary>
	public enum PageInfo {
		None,
		Number
	}

	public class BrickStringFormat {
		readonly StringFormat format;
		public BrickStringFormat() : this(new StringFormat()) {}
		BrickStringFormat(StringFormat format) {this.format = format;}
		internal StringFormat Value {get {return format;}}
		internal StringAlignment Alignment {get {return format.Alignment;}}
		public BrickStringFormat ChangeLineAlignment(StringAlignment lineAlignment) {
			StringFormat copy = (StringFormat)format.Clone();
			copy.LineAlignment = lineAlignment;
			return new BrickStringFormat(copy);
		}
	}

	/// <summary>A rectangle of a page; Rect is in document units (1/300 inch).</summary>
	public class Brick {
		public Brick() {BackColor = Color.Transparent;}
		public RectangleF Rect {get; set;}
		public Color BackColor {get; set;}
		internal BrickModifier Modifier {get; set;}
	}
	public class TextBrick : Brick {
		public TextBrick() {ForeColor = Color.Black;}
		public string Text {get; set;}
		public Font Font {get; set;}
		public Color ForeColor {get; set;}
		public BrickStringFormat StringFormat {get; set;}
	}
	/// <summary>Text in the page margins; Alignment places it across the page, AutoWidth sizes it to its text.</summary>
	public class PageInfoBrick : TextBrick {
		public BrickAlignment Alignment {get; set;}
		public BrickAlignment LineAlignment {get; set;}
		public bool AutoWidth {get; set;}
		internal PageInfo PageInfo {get; set;}
		/// <summary>The brick as it stands on the page of that number.</summary>
		internal Brick ForPage(int number) {
			if(PageInfo != PageInfo.Number) return this;
			PageInfoBrick copy = (PageInfoBrick)MemberwiseClone();
			copy.Text = Text.Replace("{0}", number.ToString());
			return copy;
		}
	}
	public class ImageBrick : Brick {
		public Image Image {get; set;}
	}
	/// <summary>An image in the page margins; Alignment places it across the page.</summary>
	public class PageImageBrick : ImageBrick {
		public BrickAlignment Alignment {get; set;}
		public BrickAlignment LineAlignment {get; set;}
	}
	internal class LineBrick : Brick {
	}

	public class Page {
		internal Page(int index, SizeF size) {
			Index = index;
			Size = size;
			Items = new List<KeyValuePair<Brick, RectangleF>>();
		}
		public int Index {get; private set;}
		/// <summary>Paper size in document units.</summary>
		internal SizeF Size {get; private set;}
		/// <summary>Each brick with its place on the paper, in document units.</summary>
		internal List<KeyValuePair<Brick, RectangleF>> Items {get; private set;}
	}

	/// <summary>Paper and margins in hundredths of an inch: the default printer's paper, else Letter.</summary>
	public class XtraPageSettings {
		public XtraPageSettings() {
			PaperSize = new Size(850, 1100);
			LeftMargin = RightMargin = TopMargin = BottomMargin = 100;
			if(PrintingSystem.PrinterInstalled) {
				System.Drawing.Printing.PaperSize paper = new PrinterSettings().DefaultPageSettings.PaperSize;
				PaperSize = new Size(paper.Width, paper.Height);
			}
		}
		public Size PaperSize {get; set;}
		public bool Landscape {get; set;}
		public int LeftMargin {get; set;}
		public int RightMargin {get; set;}
		public int TopMargin {get; set;}
		public int BottomMargin {get; set;}
		internal Size PageSize {get {return Landscape ? new Size(PaperSize.Height, PaperSize.Width) : PaperSize;}}
		public SizeF UsefulPageSize {get {return new SizeF(PageSize.Width - LeftMargin - RightMargin, PageSize.Height - TopMargin - BottomMargin);}}
	}

	public class BrickGraphics {
		readonly PrintingSystem printingSystem;
		internal readonly List<Brick> Bricks = new List<Brick>();
		static readonly Graphics measure = Graphics.FromImage(new Bitmap(1, 1));
		internal BrickGraphics(PrintingSystem printingSystem) {
			this.printingSystem = printingSystem;
			Modifier = BrickModifier.Detail;
			PageUnit = GraphicsUnit.Document;
			Font = new Font("Arial", 8);
			BackColor = Color.Transparent;
			StringFormat = new BrickStringFormat();
		}
		public BrickModifier Modifier {get; set;}
		public GraphicsUnit PageUnit {get; set;}
		public Font Font {get; set;}
		public Color BackColor {get; set;}
		public Color BorderColor {get; set;}
		public BrickStringFormat StringFormat {get; set;}
		/// <summary>The page inside the margins, in PageUnit.</summary>
		public SizeF ClientPageSize {
			get {
				SizeF useful = printingSystem.PageSettings.UsefulPageSize;
				float scale = 3f / UnitFactor(PageUnit);
				return new SizeF(useful.Width * scale, useful.Height * scale);
			}
		}
		/// <summary>Document units per unit; the printing system draws at 300 dots an inch, so a pixel is a document unit.</summary>
		internal static float UnitFactor(GraphicsUnit unit) {
			switch(unit) {
				case GraphicsUnit.Display: return 3f;
				case GraphicsUnit.Inch: return 300f;
				case GraphicsUnit.Point: return 300f / 72f;
				case GraphicsUnit.Millimeter: return 300f / 25.4f;
				default: return 1f;
			}
		}
		/// <summary>The font at its size in document units, which the page graphics use as world units.</summary>
		internal static Font WorldFont(Font font) {
			float size = font.Unit == GraphicsUnit.Pixel || font.Unit == GraphicsUnit.Document || font.Unit == GraphicsUnit.World ? font.Size : font.SizeInPoints * 300f / 72f;
			return new Font(font.FontFamily, size, font.Style, GraphicsUnit.World);
		}
		internal static SizeF MeasureDocument(string text, Font font, float width, StringFormat format) {
			lock(measure) {
				measure.PageUnit = GraphicsUnit.Document;
				using(Font world = WorldFont(font))
					return measure.MeasureString(text ?? "", world, width > 0 ? new SizeF(width, float.MaxValue) : new SizeF(float.MaxValue, float.MaxValue), format);
			}
		}
		public SizeF MeasureString(string text) {
			return MeasureString(text, Font, 0, StringFormat.Value, PageUnit);
		}
		public SizeF MeasureString(string text, int width) {
			return MeasureString(text, Font, width, StringFormat.Value, PageUnit);
		}
		public SizeF MeasureString(string text, Font font, int width, StringFormat stringFormat, GraphicsUnit pageUnit) {
			float factor = UnitFactor(pageUnit);
			SizeF size = MeasureDocument(text, font, width * factor, stringFormat);
			return new SizeF(size.Width / factor, size.Height / factor);
		}
		public TextBrick DrawString(string text, RectangleF rect) {
			TextBrick brick = new TextBrick();
			brick.Text = text;
			brick.Font = Font;
			brick.StringFormat = StringFormat;
			return (TextBrick)Add(brick, rect);
		}
		public ImageBrick DrawImage(Image image, RectangleF rect) {
			ImageBrick brick = new ImageBrick();
			brick.Image = image;
			return (ImageBrick)Add(brick, rect);
		}
		public PageInfoBrick DrawPageInfo(PageInfo pageInfo, string format, Color foreColor, RectangleF rect, BorderSide sides) {
			PageInfoBrick brick = new PageInfoBrick();
			brick.PageInfo = pageInfo;
			brick.Text = format;
			brick.Font = Font;
			brick.ForeColor = foreColor;
			brick.StringFormat = StringFormat;
			return (PageInfoBrick)Add(brick, rect);
		}
		public PageImageBrick DrawPageImage(Image image, RectangleF rect, BorderSide sides, Color backColor) {
			PageImageBrick brick = new PageImageBrick();
			brick.Image = image;
			Add(brick, rect);
			brick.BackColor = backColor;
			return brick;
		}
		Brick Add(Brick brick, RectangleF rect) {
			float factor = UnitFactor(PageUnit);
			brick.Rect = new RectangleF(rect.X * factor, rect.Y * factor, rect.Width * factor, rect.Height * factor);
			brick.Modifier = Modifier;
			brick.BackColor = BackColor;
			ImageBrick image = brick as ImageBrick;
			// A photo far larger than its place on a 300 dpi page is kept at that size.
			if(image != null && image.Image != null && image.Image.Width > brick.Rect.Width * 1.5f && brick.Rect.Width >= 1 && brick.Rect.Height >= 1)
				image.Image = new Bitmap(image.Image, (int)Math.Ceiling(brick.Rect.Width), (int)Math.Ceiling(brick.Rect.Height));
			Bricks.Add(brick);
			return brick;
		}
	}

	public class PrintDocumentEventArgs : EventArgs {
		public PrintDocumentEventArgs(PrintDocument printDocument) {PrintDocument = printDocument;}
		public PrintDocument PrintDocument {get; private set;}
	}
	public delegate void PrintDocumentEventHandler(object sender, PrintDocumentEventArgs e);
	public class PageEventArgs : EventArgs {
		public PageEventArgs(Page page) {Page = page;}
		public Page Page {get; private set;}
	}
	public delegate void PageEventHandler(object sender, PageEventArgs e);

	public class PrintingSystem : Component {
		internal readonly List<Page> Pages = new List<Page>();
		public PrintingSystem() {
			PageSettings = new XtraPageSettings();
			Graph = new BrickGraphics(this);
			Links = new LinkCollection();
		}
		public event PrintDocumentEventHandler StartPrint;
		public event PageEventHandler BeforePagePaint;
		public XtraPageSettings PageSettings {get; private set;}
		public BrickGraphics Graph {get; private set;}
		public LinkCollection Links {get; private set;}

		/// <summary>Starts a new document: the bricks and pages drawn before are dropped.</summary>
		public void Begin() {
			Graph.Bricks.Clear();
			Pages.Clear();
		}
		/// <summary>Lays the recorded bricks out on pages.</summary>
		public void End() {
			Pages.Clear();
			XtraPageSettings settings = PageSettings;
			float left = settings.LeftMargin * 3f, top = settings.TopMargin * 3f;
			float width = settings.UsefulPageSize.Width * 3f, height = settings.UsefulPageSize.Height * 3f;
			IEnumerable<Brick> ordered = Graph.Bricks.Where(b => b.Modifier == BrickModifier.Detail).OrderBy(b => b.Rect.Top);
			// A brick that would cross the foot of a page starts the next page, and what follows moves down with it.
			float offset = 0;
			AddPage();
			foreach(Brick brick in ordered) {
				float y = brick.Rect.Top + offset;
				int page = Math.Max(0, (int)(y / height));
				if(y + brick.Rect.Height > (page + 1) * height && brick.Rect.Height <= height && y > page * height + 0.5f) {
					offset += (page + 1) * height - y;
					y = (page + 1) * height;
					page++;
				}
				while(Pages.Count <= page) AddPage();
				Pages[page].Items.Add(new KeyValuePair<Brick, RectangleF>(brick, new RectangleF(left + brick.Rect.X, top + y - page * height, brick.Rect.Width, brick.Rect.Height)));
			}
			List<Brick> header = Graph.Bricks.FindAll(b => b.Modifier == BrickModifier.MarginalHeader);
			float headerHeight = 0;
			foreach(Brick brick in header) headerHeight = Math.Max(headerHeight, brick.Rect.Bottom);
			foreach(Page page in Pages) {
				foreach(Brick brick in header) AddMarginal(page, brick, left, top - headerHeight, width);
				foreach(Brick brick in Graph.Bricks)
					if(brick.Modifier == BrickModifier.MarginalFooter) AddMarginal(page, brick, left, top + height, width);
			}
		}
		static void AddMarginal(Page page, Brick brick, float left, float top, float width) {
			PageInfoBrick info = brick as PageInfoBrick;
			if(info != null) brick = info.ForPage(page.Index + 1);
			page.Items.Add(new KeyValuePair<Brick, RectangleF>(brick, Marginal(brick, left, top, width)));
		}
		static RectangleF Marginal(Brick brick, float left, float top, float width) {
			RectangleF rect = brick.Rect;
			PageInfoBrick info = brick as PageInfoBrick;
			if(info != null && info.AutoWidth) rect.Width = BrickGraphics.MeasureDocument(info.Text, info.Font, 0, info.StringFormat.Value).Width + 1;
			BrickAlignment alignment = info != null ? info.Alignment : brick is PageImageBrick ? ((PageImageBrick)brick).Alignment : BrickAlignment.Near;
			float x = alignment == BrickAlignment.Center ? (width - rect.Width) / 2 : alignment == BrickAlignment.Far ? width - rect.Width : rect.X;
			return new RectangleF(left + x, top + rect.Y, rect.Width, rect.Height);
		}
		internal Page AddPage() {
			Size size = PageSettings.PageSize;
			Page page = new Page(Pages.Count, new SizeF(size.Width * 3f, size.Height * 3f));
			Pages.Add(page);
			return page;
		}

		/// <summary>A print preview of the pages, ready for ShowDialog.</summary>
		public Form PreviewForm {
			get {
				if(!PrinterInstalled) return new PagesPreviewForm(this);
				PrintPreviewDialog dialog = new PrintPreviewDialog();
				dialog.Document = CreatePrintDocument();
				dialog.Size = new Size(900, 700);
				return dialog;
			}
		}
		internal void ShowPreview() {
			using(Form form = PreviewForm) form.ShowDialog();
		}
		/// <summary>Asks for a printer and prints the pages on it.</summary>
		public void PrintDlg() {
			using(PrintDialog dialog = new PrintDialog()) {
				PrintDocument document = CreatePrintDocument();
				dialog.Document = document;
				if(dialog.ShowDialog() == DialogResult.OK) document.Print();
			}
		}
		internal static bool PrinterInstalled {
			get {
				try {return PrinterSettings.InstalledPrinters.Count > 0;} catch(Exception) {return false;}
			}
		}
		internal PrintDocument CreatePrintDocument() {
			PrintDocument document = new PrintDocument();
			int next = 0;
			document.DefaultPageSettings.Landscape = PageSettings.Landscape;
			document.DefaultPageSettings.Margins = new Margins(PageSettings.LeftMargin, PageSettings.RightMargin, PageSettings.TopMargin, PageSettings.BottomMargin);
			document.BeginPrint += delegate {
				next = 0;
				if(StartPrint != null) StartPrint(this, new PrintDocumentEventArgs(document));
			};
			document.PrintPage += delegate(object sender, PrintPageEventArgs e) {
				if(next < Pages.Count) {
					if(BeforePagePaint != null) BeforePagePaint(this, new PageEventArgs(Pages[next]));
					// Page units scaled down to document units: Mono places text right only in hundredths of an inch on
					// its preview and only in points on its printers. The printer's graphics may serve the next page too.
					bool preview = document.PrintController.IsPreview;
					float perInch = preview ? 100f : 72f;
					System.Drawing.Drawing2D.GraphicsState state = e.Graphics.Save();
					e.Graphics.PageUnit = preview ? GraphicsUnit.Display : GraphicsUnit.Point;
					if(!preview) e.Graphics.TranslateTransform(-e.PageSettings.HardMarginX * perInch / 100f, -e.PageSettings.HardMarginY * perInch / 100f);
					e.Graphics.ScaleTransform(perInch / 300f, perInch / 300f);
					PageRenderer.Draw(e.Graphics, Pages[next]);
					e.Graphics.Restore(state);
				}
				next++;
				e.HasMorePages = next < Pages.Count;
			};
			return document;
		}
		internal void ExportToHtml(string filePath) {
			PageRenderer.WriteHtml(this, filePath);
		}
		internal void ExportToPdf(string filePath) {
			PageRenderer.WritePdf(this, filePath);
		}

		/// <summary>The pages drawn in a scrolling form, with a Print command.</summary>
		class PagesPreviewForm : Form {
			readonly PrintingSystem printingSystem;
			readonly Panel view = new DoubleBufferedPanel();
			float zoom = 1f;
			public PagesPreviewForm(PrintingSystem printingSystem) {
				this.printingSystem = printingSystem;
				Text = "Print preview";
				Size = new Size(900, 700);
				StartPosition = FormStartPosition.CenterParent;
				ToolStrip tools = new ToolStrip();
				tools.Items.Add("Print...", null, delegate {
					try {printingSystem.PrintDlg();} catch(Exception ex) {MessageBox.Show(this, ex.Message, Text);}
				});
				tools.Items.Add("Zoom in", null, delegate {zoom *= 1.25f; LayoutPages();});
				tools.Items.Add("Zoom out", null, delegate {zoom /= 1.25f; LayoutPages();});
				tools.Items.Add("Close", null, delegate {Close();});
				view.Dock = DockStyle.Fill;
				view.AutoScroll = true;
				view.BackColor = Color.Gray;
				view.Paint += PaintPages;
				Controls.Add(view);
				Controls.Add(tools);
				LayoutPages();
			}
			float Scale {get {return zoom * 96f / 300f;}}
			void LayoutPages() {
				float height = 10, width = 0;
				foreach(Page page in printingSystem.Pages) {
					height += page.Size.Height * Scale + 10;
					width = Math.Max(width, page.Size.Width * Scale + 20);
				}
				view.AutoScrollMinSize = new Size((int)width, (int)height);
				view.Invalidate();
			}
			void PaintPages(object sender, PaintEventArgs e) {
				float y = 10 + view.AutoScrollPosition.Y;
				foreach(Page page in printingSystem.Pages) {
					RectangleF paper = new RectangleF(10 + view.AutoScrollPosition.X, y, page.Size.Width * Scale, page.Size.Height * Scale);
					e.Graphics.FillRectangle(Brushes.White, paper);
					e.Graphics.DrawRectangle(Pens.Black, paper.X, paper.Y, paper.Width, paper.Height);
					System.Drawing.Drawing2D.GraphicsState state = e.Graphics.Save();
					e.Graphics.TranslateTransform(paper.X, paper.Y);
					e.Graphics.ScaleTransform(Scale, Scale);
					e.Graphics.SetClip(new RectangleF(0, 0, page.Size.Width, page.Size.Height));
					PageRenderer.Draw(e.Graphics, page);
					e.Graphics.Restore(state);
					y += paper.Height + 10;
				}
			}
			class DoubleBufferedPanel : Panel {
				public DoubleBufferedPanel() {DoubleBuffered = true;}
			}
		}
	}

	public class LinkCollection : List<PrintableComponentLink> {
	}
	/// <summary>Prints a component: a tree list prints its shown nodes, indented by level.</summary>
	public class PrintableComponentLink : Component {
		readonly PrintingSystem printingSystem;
		public PrintableComponentLink(PrintingSystem printingSystem) {this.printingSystem = printingSystem;}
		public IComponent Component {get; set;}
		public void CreateDocument() {
			printingSystem.Begin();
			BrickGraphics graph = printingSystem.Graph;
			graph.Modifier = BrickModifier.Detail;
			graph.PageUnit = GraphicsUnit.Document;
			TreeView tree = Component as TreeView;
			if(tree != null) {
				graph.Font = tree.Font;
				float width = graph.ClientPageSize.Width, line = graph.MeasureString("Wg").Height + 6, y = 0;
				foreach(TreeNode node in ShownNodes(tree.Nodes)) {
					float indent = node.Level * 60f;
					graph.DrawString(node.Text, new RectangleF(indent, y, width - indent, line));
					y += line;
				}
			}
			printingSystem.End();
		}
		static IEnumerable<TreeNode> ShownNodes(TreeNodeCollection nodes) {
			foreach(TreeNode node in nodes) {
				yield return node;
				if(node.IsExpanded) foreach(TreeNode child in ShownNodes(node.Nodes)) yield return child;
			}
		}
		public void ShowPreview() {
			printingSystem.ShowPreview();
		}
	}
}
