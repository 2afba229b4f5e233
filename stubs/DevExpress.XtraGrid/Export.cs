// Stand-in for DevExpress.XtraExport (the Txt, Xls and Xml export providers) and DevExpress.XtraGrid.Export
// (the links that export a grid view): a link hands the view's shown columns and its rows to a provider,
// which writes the file it was given: tab-separated text, CSV that a spreadsheet opens, or a
// SpreadsheetML (XML spreadsheet) workbook.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Text;
using System.Xml;
using DevExpress.XtraExport;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;

namespace DevExpress.XtraExport {
	public interface IExportProvider {
		/// <summary>Writes a table: one caption per column, then the rows' cell texts.</summary>
		void Export(string[] captions, List<string[]> rows);
	}
	public class ExportTxtProvider : IExportProvider {
		readonly string fileName;
		public ExportTxtProvider(string fileName) {this.fileName = fileName;}
		public void Export(string[] captions, List<string[]> rows) {
			using(StreamWriter writer = new StreamWriter(fileName, false, Encoding.UTF8)) {
				writer.WriteLine(string.Join("\t", captions));
				foreach(string[] row in rows) writer.WriteLine(string.Join("\t", Array.ConvertAll(row, s => s.Replace('\t', ' ').Replace("\r", "").Replace('\n', ' '))));
			}
		}
	}
	/// <summary>Writes comma-separated values, quoted where needed, which spreadsheet programs open.</summary>
	public class ExportXlsProvider : IExportProvider {
		readonly string fileName;
		public ExportXlsProvider(string fileName) {this.fileName = fileName;}
		public void Export(string[] captions, List<string[]> rows) {
			using(StreamWriter writer = new StreamWriter(fileName, false, Encoding.UTF8)) {
				writer.WriteLine(Line(captions));
				foreach(string[] row in rows) writer.WriteLine(Line(row));
			}
		}
		static string Line(string[] cells) {
			return string.Join(",", Array.ConvertAll(cells, s => s.IndexOfAny(new[] {',', '"', '\r', '\n'}) < 0 ? s : "\"" + s.Replace("\"", "\"\"") + "\""));
		}
	}
	/// <summary>Writes an XML spreadsheet (SpreadsheetML) with one worksheet.</summary>
	public class ExportXmlProvider : IExportProvider {
		const string Ss = "urn:schemas-microsoft-com:office:spreadsheet";
		readonly string fileName;
		public ExportXmlProvider(string fileName) {this.fileName = fileName;}
		public void Export(string[] captions, List<string[]> rows) {
			XmlWriterSettings settings = new XmlWriterSettings();
			settings.Indent = true;
			using(XmlWriter writer = XmlWriter.Create(fileName, settings)) {
				writer.WriteStartDocument();
				writer.WriteProcessingInstruction("mso-application", "progid=\"Excel.Sheet\"");
				writer.WriteStartElement("Workbook", Ss);
				writer.WriteAttributeString("xmlns", "ss", null, Ss);
				writer.WriteStartElement("Worksheet", Ss);
				writer.WriteAttributeString("Name", Ss, "Sheet1");
				writer.WriteStartElement("Table", Ss);
				WriteRow(writer, captions);
				foreach(string[] row in rows) WriteRow(writer, row);
				writer.WriteEndElement();
				writer.WriteEndElement();
				writer.WriteEndElement();
			}
		}
		static void WriteRow(XmlWriter writer, string[] cells) {
			writer.WriteStartElement("Row", Ss);
			foreach(string cell in cells) {
				writer.WriteStartElement("Cell", Ss);
				writer.WriteStartElement("Data", Ss);
				writer.WriteAttributeString("Type", Ss, "String");
				writer.WriteString(cell);
				writer.WriteEndElement();
				writer.WriteEndElement();
			}
			writer.WriteEndElement();
		}
	}
}

namespace DevExpress.XtraGrid.Export {
	public class GridViewExportLink {
		readonly BaseView view;
		readonly IExportProvider provider;
		internal GridViewExportLink(BaseView view, IExportProvider provider) {
			this.view = view;
			this.provider = provider;
		}
		/// <summary>RalroMex always exports every row of the view.</summary>
		public bool ExportAll {get; set;}
		public void ExportTo(bool createExportFile) {
			if(provider == null) throw new ArgumentNullException("provider");
			List<GridColumn> columns = view.ShownColumns();
			string[] captions = columns.ConvertAll(c => c.Caption).ToArray();
			List<string[]> rows = new List<string[]>();
			IList list = view.GridControl == null ? null : view.GridControl.List;
			PropertyDescriptorCollection properties = DataRows.Properties(list);
			for(int handle = 0; list != null && handle < list.Count; handle++) {
				object row = list[handle];
				rows.Add(columns.ConvertAll(c => DataRows.Text(DataRows.Value(properties, row, c.FieldName))).ToArray());
			}
			provider.Export(captions, rows);
		}
	}
	public class AdvBandedViewExportLink : GridViewExportLink {
		internal AdvBandedViewExportLink(BaseView view, IExportProvider provider) : base(view, provider) {}
	}
}
