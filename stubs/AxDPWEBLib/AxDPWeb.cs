// Stand-in for AxDPWEBLib.AxDPWeb, the maker's web-gallery generator ActiveX (Submission).
// Generate writes the gallery into the destination folder from a template pair:
//   the table template -> the light-table pages: the start page (string 5, e.g. index.htm), then
//                         <start>2.htm, <start>3.htm ..., each holding columns x rows thumbnails;
//   the page template  -> one page per image, <image file name>.htm.
// Templates name keys as %KEY%. Every key given with AddKey works in both templates (e.g.
// %COPYRIGHT%, %LIGHTTABLEATTR%); the control adds:
//   both:        %GALLERY% (string 0), %PAGE%, %PAGES%, %PREVIOUS%, %NEXT% (links, empty at the
//                ends), %PREVIOUSURL%, %NEXTURL%
//   table pages: %TABLE% (the thumbnail table, <table LIGHTTABLEATTR>, each thumbnail linked to its page)
//   image pages: the image's keys from AddItemKeys (%CAPTION%, %FILENAME%, %TFILENAME%, %IPTC_CAPTION%,
//                ...), %IMAGE% (the <img> of FILENAME), %GALLERYURL% and %GALLERYLINK% (back to its table page)
// Link texts: strings 1/2 for table pages, 3/4 for image pages (next/previous).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace AxDPWEBLib {
	public class AxDPWeb : Control, ISupportInitialize {
		readonly Dictionary<string, string> keys = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
		readonly List<Dictionary<string, string>> items = new List<Dictionary<string, string>>();
		readonly string[] strings = new string[6];
		int columns = 4, rows = 4, imageWidth = 200, imageHeight = 200;

		public AxDPWeb() {
			Reset();
		}

		public AxHost.State OcxState { get; set; }
		public ContainerControl ContainingControl { get; set; }
		public void BeginInit() { }
		public void EndInit() { }

		/// <summary>Forgets the keys, items and strings of an earlier gallery.</summary>
		public void Reset() {
			keys.Clear();
			items.Clear();
			string[] defaults = { "Gallery", "Next", "Previous", "Next", "Previous", "index.htm" };
			defaults.CopyTo(strings, 0);
			columns = 4;
			rows = 4;
		}
		/// <summary>Thumbnails per table page: columns x rows.</summary>
		public void SetDimensions(short cols, short rowCount) {
			columns = Math.Max((short)1, cols);
			rows = Math.Max((short)1, rowCount);
		}
		/// <summary>Thumbnail size used where an item gives none.</summary>
		public void SetImageDimensions(int width, int height) {
			imageWidth = width;
			imageHeight = height;
		}
		/// <summary>0 gallery name, 1/2 table next/previous, 3/4 image next/previous, 5 start page file.</summary>
		public void SetString(short index, string value) {
			if (index < 0 || index >= strings.Length) throw new ArgumentOutOfRangeException("index");
			strings[index] = value ?? "";
		}
		public void AddKey(string key, string value) {
			keys[key] = value ?? "";
		}
		/// <summary>One image: "KEY:value||KEY:value||...".</summary>
		public void AddItemKeys(string keyValues) {
			Dictionary<string, string> item = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
			foreach (string pair in (keyValues ?? "").Split(new[] { "||" }, StringSplitOptions.RemoveEmptyEntries)) {
				int colon = pair.IndexOf(':');
				if (colon > 0) item[pair.Substring(0, colon).Trim()] = pair.Substring(colon + 1);
			}
			items.Add(item);
		}

		/// <summary>Writes the table pages and image pages; False when a template or the destination is missing.</summary>
		public bool Generate(string destination, string tableTemplate, string pageTemplate) {
			try {
				if (!Directory.Exists(destination) || !File.Exists(tableTemplate) || !File.Exists(pageTemplate)) return false;
				string table = File.ReadAllText(tableTemplate), page = File.ReadAllText(pageTemplate);
				int perPage = columns * rows;
				int pages = Math.Max(1, (items.Count + perPage - 1) / perPage);
				for (int p = 0; p < pages; p++) {
					Dictionary<string, string> k = Common(p + 1, pages, TablePage(p - 1, pages), TablePage(p + 1, pages), strings[2], strings[1]);
					k["TABLE"] = ThumbnailTable(p * perPage, Math.Min(items.Count, (p + 1) * perPage));
					Write(Path.Combine(destination, TablePage(p, pages)), table, k);
				}
				for (int i = 0; i < items.Count; i++) {
					string prev = i > 0 ? ImagePage(i - 1) : null, next = i < items.Count - 1 ? ImagePage(i + 1) : null;
					Dictionary<string, string> k = Common(i + 1, items.Count, prev, next, strings[4], strings[3]);
					foreach (KeyValuePair<string, string> kv in items[i]) k[kv.Key] = Html(kv.Value);
					k["IMAGE"] = "<img src=\"" + Url(Item(i, "FILENAME")) + "\" alt=\"" + Html(Item(i, "CAPTION")) + "\">";
					k["GALLERYURL"] = TablePage(i / perPage, pages);
					k["GALLERYLINK"] = Link(k["GALLERYURL"], strings[0]);
					Write(Path.Combine(destination, ImagePage(i)), page, k);
				}
				return true;
			} catch (IOException) {
				return false;
			} catch (UnauthorizedAccessException) {
				return false;
			}
		}
		Dictionary<string, string> Common(int number, int count, string prevUrl, string nextUrl, string prevText, string nextText) {
			Dictionary<string, string> k = new Dictionary<string, string>(keys, StringComparer.OrdinalIgnoreCase);
			k["GALLERY"] = Html(strings[0]);
			k["PAGE"] = number.ToString();
			k["PAGES"] = count.ToString();
			k["PREVIOUSURL"] = prevUrl ?? "";
			k["NEXTURL"] = nextUrl ?? "";
			k["PREVIOUS"] = prevUrl == null ? "" : Link(prevUrl, prevText);
			k["NEXT"] = nextUrl == null ? "" : Link(nextUrl, nextText);
			return k;
		}
		string ThumbnailTable(int from, int to) {
			StringBuilder sb = new StringBuilder();
			string attr = keys.ContainsKey("LIGHTTABLEATTR") ? " " + keys["LIGHTTABLEATTR"] : "";
			sb.Append("<table").Append(attr).Append(">\n");
			for (int i = from; i < to; i += columns) {
				sb.Append("<tr>\n");
				for (int c = i; c < i + columns; c++) {
					if (c >= to) { sb.Append("<td></td>\n"); continue; }
					string w = Item(c, "IMAGEWIDTH"), h = Item(c, "IMAGEHEIGHT");
					sb.Append("<td align=\"center\"><a href=\"").Append(Url(ImagePage(c))).Append("\"><img src=\"").Append(Url(Item(c, "TFILENAME")))
						.Append("\" width=\"").Append(w == "" ? imageWidth.ToString() : w).Append("\" height=\"").Append(h == "" ? imageHeight.ToString() : h)
						.Append("\" alt=\"").Append(Html(Item(c, "TCAPTION"))).Append("\"></a><br>").Append(Html(Item(c, "TCAPTION"))).Append("</td>\n");
				}
				sb.Append("</tr>\n");
			}
			return sb.Append("</table>").ToString();
		}
		string Item(int i, string key) {
			string v;
			return items[i].TryGetValue(key, out v) ? v : "";
		}
		string TablePage(int p, int pages) {
			if (p < 0 || p >= pages) return null;
			string start = strings[5] == "" ? "index.htm" : strings[5];
			return p == 0 ? start : Path.GetFileNameWithoutExtension(start) + (p + 1) + Path.GetExtension(start);
		}
		string ImagePage(int i) {
			string name = Item(i, "FILENAME");
			return (name == "" ? "image" + (i + 1) : Path.GetFileNameWithoutExtension(name)) + ".htm";
		}
		static string Link(string url, string text) {
			return "<a href=\"" + Url(url) + "\">" + Html(text) + "</a>";
		}
		static string Html(string s) { return WebUtility.HtmlEncode(s ?? ""); }
		static string Url(string s) { return Uri.EscapeUriString(s ?? "").Replace("#", "%23"); }
		static void Write(string file, string template, Dictionary<string, string> k) {
			string html = Regex.Replace(template, "%([A-Za-z0-9_]+)%", m => {
				string v;
				return k.TryGetValue(m.Groups[1].Value, out v) ? v : m.Value;
			});
			File.WriteAllText(file, html);
		}
	}
}
