// Stand-in for DevExpress.XtraReports.UI (XtraReport, bands, XRLabel, XRPictureBox, XRLine, XRBinding):
// CreateDocument lays the bands out over the rows of the report's data source (page header at the top
// of each page, group header once before the rows, one detail band per row, page footer at the foot of
// each page) onto a PrintingSystem, which previews, prints and writes the HTML and PDF files.
// Report coordinates are hundredths of an inch.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using DevExpress.XtraPrinting;

namespace DevExpress.XtraReports.UI {
	public class XRBinding {
		public XRBinding(string propertyName, object dataSource, string dataMember, string formatString) {
			PropertyName = propertyName;
			DataSource = dataSource;
			DataMember = dataMember;
			FormatString = formatString;
		}
		public string PropertyName {get; private set;}
		public object DataSource {get; private set;}
		public string DataMember {get; private set;}
		public string FormatString {get; private set;}
	}
	public class XRBindingCollection : List<XRBinding> {
	}
	/// <summary>Which of the parent band's style values a control takes instead of its own.</summary>
	public class StyleUsing {
		public bool UseBackColor {get; set;}
		public bool UseFont {get; set;}
	}

	public class XRControl : Component {
		public XRControl() {
			DataBindings = new XRBindingCollection();
			ParentStyleUsing = new StyleUsing();
			BackColor = Color.Transparent;
		}
		/// <summary>Raised for each printed row before the control is drawn; the handler may change Text.</summary>
		public event PrintEventHandler BeforePrint;
		public string Name {get; set;}
		public Point Location {get; set;}
		public Size Size {get; set;}
		public string Text {get; set;}
		public Font Font {get; set;}
		public Color BackColor {get; set;}
		public StyleUsing ParentStyleUsing {get; private set;}
		public XRBindingCollection DataBindings {get; private set;}
		internal void OnBeforePrint() {
			if(BeforePrint != null) BeforePrint(this, new PrintEventArgs());
		}
		internal virtual Brick CreateBrick(Font reportFont) {
			TextBrick brick = new TextBrick();
			brick.Text = Text;
			brick.Font = Font ?? reportFont;
			brick.BackColor = BackColor;
			return brick;
		}
	}
	public class XRLabel : XRControl {
	}
	public class XRPictureBox : XRControl {
	}
	/// <summary>A horizontal line across the control.</summary>
	public class XRLine : XRControl {
		internal override Brick CreateBrick(Font reportFont) {
			LineBrick brick = new LineBrick();
			brick.BackColor = BackColor;
			return brick;
		}
	}
	public class XRControlCollection : List<XRControl> {
	}

	public class Band : Component {
		public Band() {Controls = new XRControlCollection();}
		public string Name {get; set;}
		/// <summary>Height in hundredths of an inch.</summary>
		public int Height {get; set;}
		public XRControlCollection Controls {get; private set;}
	}
	public class DetailBand : Band {
	}
	public class PageHeaderBand : Band {
	}
	public class PageFooterBand : Band {
	}
	public class GroupHeaderBand : Band {
	}
	public class BandCollection : List<Band> {
	}

	public class XtraReport : Component, ISupportInitialize {
		IList rows;
		int currentRow = -1;
		public XtraReport() {
			Bands = new BandCollection();
			PrintingSystem = new PrintingSystem();
		}
		public BandCollection Bands {get; private set;}
		public object DataSource {get; set;}
		static readonly Font defaultFont = new Font("Times New Roman", 9.75f);
		internal PrintingSystem PrintingSystem {get; private set;}
		void ISupportInitialize.BeginInit() {}
		void ISupportInitialize.EndInit() {}

		/// <summary>A field of the row being printed.</summary>
		public object GetCurrentColumnValue(string columnName) {
			if(rows == null || currentRow < 0 || currentRow >= rows.Count) return null;
			return DevExpress.XtraGrid.DataRows.Value(DevExpress.XtraGrid.DataRows.Properties(rows), rows[currentRow], columnName);
		}
		/// <summary>Lays the report out on pages, one detail band per row of the data source.</summary>
		public void CreateDocument() {
			PrintingSystem ps = PrintingSystem;
			ps.Begin();
			XtraPageSettings settings = ps.PageSettings;
			float height = settings.UsefulPageSize.Height;
			Band pageHeader = Bands.Find(b => b is PageHeaderBand), pageFooter = Bands.Find(b => b is PageFooterBand);
			Band detail = Bands.Find(b => b is DetailBand);
			float bottom = height - (pageFooter == null ? 0 : pageFooter.Height);
			Page page = null;
			float y = 0;
			Action newPage = () => {
				if(page != null && pageFooter != null) Place(page, pageFooter, bottom);
				page = ps.AddPage();
				y = 0;
				if(pageHeader != null) y += Place(page, pageHeader, y);
			};
			newPage();
			rows = DevExpress.XtraGrid.DataRows.List(DataSource);
			currentRow = rows != null && rows.Count > 0 ? 0 : -1;
			foreach(Band group in Bands.FindAll(b => b is GroupHeaderBand)) {
				if(y + group.Height > bottom && y > 0) newPage();
				y += Place(page, group, y);
			}
			int count = rows == null ? 1 : rows.Count;
			for(int i = 0; detail != null && i < count; i++) {
				currentRow = rows == null ? -1 : i;
				if(y + detail.Height > bottom && y > (pageHeader == null ? 0 : pageHeader.Height)) newPage();
				y += Place(page, detail, y);
			}
			if(page != null && pageFooter != null) Place(page, pageFooter, bottom);
			currentRow = -1;
		}
		float Place(Page page, Band band, float top) {
			XtraPageSettings settings = PrintingSystem.PageSettings;
			foreach(XRControl control in band.Controls) {
				foreach(XRBinding binding in control.DataBindings) {
					if(binding.PropertyName != "Text") continue;
					IList list = DevExpress.XtraGrid.DataRows.List(binding.DataSource) ?? rows;
					object value = list == null || currentRow < 0 || currentRow >= list.Count ? null : DevExpress.XtraGrid.DataRows.Value(DevExpress.XtraGrid.DataRows.Properties(list), list[currentRow], binding.DataMember);
					control.Text = string.IsNullOrEmpty(binding.FormatString) ? DevExpress.XtraGrid.DataRows.Text(value) : string.Format(binding.FormatString, value);
				}
				control.OnBeforePrint();
				Brick brick = control.CreateBrick(defaultFont);
				RectangleF rect = new RectangleF((settings.LeftMargin + control.Location.X) * 3f, (settings.TopMargin + top + control.Location.Y) * 3f, control.Size.Width * 3f, control.Size.Height * 3f);
				brick.Rect = rect;
				page.Items.Add(new KeyValuePair<Brick, RectangleF>(brick, rect));
			}
			return band.Height;
		}
		void EnsureDocument() {
			if(PrintingSystem.Pages.Count == 0) CreateDocument();
		}
		public void ShowPreview() {
			EnsureDocument();
			PrintingSystem.ShowPreview();
		}
		public void CreateHtmlDocument(string filePath) {
			EnsureDocument();
			PrintingSystem.ExportToHtml(filePath);
		}
		public void CreatePdfDocument(string filePath) {
			EnsureDocument();
			PrintingSystem.ExportToPdf(filePath);
		}
	}
}
