// Stand-in part of DevExpress.XtraPrinting: draws the printing system's pages on a Graphics (preview and
// printer), and writes them as an HTML file or, through PDFsharp, as a PDF file. Coordinates are
// document units (1/300 inch).
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Net;
using System.Text;
using PdfSharp.Drawing;
using PdfSharp.Drawing.Layout;
using PdfSharp.Fonts;
using PdfSharp.Pdf;

namespace DevExpress.XtraPrinting {
	internal static class PageRenderer {
		/// <summary>Draws a page on a graphics whose world units are document units.</summary>
		public static void Draw(Graphics g, Page page) {
			foreach(KeyValuePair<Brick, RectangleF> item in page.Items) {
				Brick brick = item.Key;
				RectangleF r = item.Value;
				if(brick.BackColor.A > 0)
					using(Brush back = new SolidBrush(brick.BackColor)) g.FillRectangle(back, r);
				TextBrick text = brick as TextBrick;
				ImageBrick image = brick as ImageBrick;
				LineBrick line = brick as LineBrick;
				if(text != null && !string.IsNullOrEmpty(text.Text)) {
					using(Font font = BrickGraphics.WorldFont(text.Font))
					using(Brush fore = new SolidBrush(text.ForeColor))
						DrawText(g, text.Text, font, fore, r, text.StringFormat == null ? StringFormat.GenericDefault : text.StringFormat.Value);
				} else if(image != null && image.Image != null) {
					// The image is always stretched to fill the brick's rectangle, unlike
					// DevExpress, where an ImageBrick places its image as its SizeMode says.
					g.DrawImage(image.Image, r);
				} else if(line != null) {
					// Every line brick is drawn black and 3 document units thick across the middle
					// of its rectangle, unlike DevExpress, where a LineBrick has its own
					// ForeColor, LineWidth and direction.
					using(Pen pen = new Pen(Color.Black, 3)) g.DrawLine(pen, r.Left, r.Top + r.Height / 2, r.Right, r.Top + r.Height / 2);
				}
			}
		}

		/// <summary>
		/// Wraps the text at word breaks to the rectangle's width and draws it line by line, aligned as the format says.
		/// Mono's printer graphics draw nothing for text given a layout rectangle, so each line goes to a point.
		/// </summary>
		static void DrawText(Graphics g, string text, Font font, Brush brush, RectangleF r, StringFormat format) {
			List<string> lines = new List<string>();
			foreach(string paragraph in text.Replace("\r", "").Split('\n')) {
				string line = "";
				foreach(string word in paragraph.Split(' ')) {
					string longer = line.Length == 0 ? word : line + " " + word;
					// Widths measured on another graphics may differ by a few percent.
					if(line.Length > 0 && g.MeasureString(longer, font).Width > r.Width * 1.1f) {
						lines.Add(line);
						line = word;
					} else {
						line = longer;
					}
				}
				lines.Add(line);
			}
			float lineHeight = g.MeasureString("Wg", font).Height;
			float y = r.Top;
			if(format.LineAlignment == StringAlignment.Center) y += (r.Height - lines.Count * lineHeight) / 2;
			else if(format.LineAlignment == StringAlignment.Far) y = r.Bottom - lines.Count * lineHeight;
			foreach(string line in lines) {
				if(y > r.Top && y + lineHeight > r.Bottom + 1) break;
				float width = g.MeasureString(line, font).Width;
				float x = format.Alignment == StringAlignment.Center ? r.Left + (r.Width - width) / 2 : format.Alignment == StringAlignment.Far ? r.Right - width : r.Left;
				g.DrawString(line, font, brush, x, y);
				y += lineHeight;
			}
		}

		const float Px = 96f / 300f;
		static string Css(float value) {
			return (value * Px).ToString("0.#", System.Globalization.CultureInfo.InvariantCulture) + "px";
		}
		static string Css(Color color) {
			return color.A == 0 ? "transparent" : string.Format("#{0:x2}{1:x2}{2:x2}", color.R, color.G, color.B);
		}
		/// <summary>One absolutely placed block per page, holding the pages' texts and images.</summary>
		public static void WriteHtml(PrintingSystem printingSystem, string filePath) {
			StringBuilder html = new StringBuilder();
			html.Append("<!DOCTYPE html>\n<html>\n<head>\n<meta charset=\"utf-8\">\n<title>").Append(WebUtility.HtmlEncode(Path.GetFileNameWithoutExtension(filePath))).Append("</title>\n");
			html.Append("<style>.page{position:relative;margin:10px auto;border:1px solid #888;background:#fff;overflow:hidden}.page div{position:absolute;overflow:hidden}</style>\n</head>\n<body style=\"background:#ddd\">\n");
			foreach(Page page in printingSystem.Pages) {
				html.AppendFormat("<div class=\"page\" style=\"width:{0};height:{1}\">\n", Css(page.Size.Width), Css(page.Size.Height));
				foreach(KeyValuePair<Brick, RectangleF> item in page.Items) {
					Brick brick = item.Key;
					RectangleF r = item.Value;
					string place = string.Format("left:{0};top:{1};width:{2};height:{3};background:{4}", Css(r.X), Css(r.Y), Css(r.Width), Css(r.Height), Css(brick.BackColor));
					TextBrick text = brick as TextBrick;
					ImageBrick image = brick as ImageBrick;
					if(text != null) {
						float size;
						using(Font font = BrickGraphics.WorldFont(text.Font)) size = font.Size;
						StringAlignment align = text.StringFormat == null ? StringAlignment.Near : text.StringFormat.Alignment;
						html.AppendFormat("<div style=\"{0};font-family:'{1}';font-size:{2};color:{3};{4}{5}text-align:{6}\">{7}</div>\n", place, text.Font.FontFamily.Name, Css(size), Css(text.ForeColor),
							text.Font.Bold ? "font-weight:bold;" : "", text.Font.Italic ? "font-style:italic;" : "",
							align == StringAlignment.Center ? "center" : align == StringAlignment.Far ? "right" : "left", WebUtility.HtmlEncode(text.Text ?? "").Replace("\n", "<br>"));
					} else if(image != null && image.Image != null) {
						using(MemoryStream png = new MemoryStream()) {
							image.Image.Save(png, ImageFormat.Png);
							html.AppendFormat("<div style=\"{0}\"><img style=\"width:100%;height:100%\" src=\"data:image/png;base64,{1}\"></div>\n", place, Convert.ToBase64String(png.ToArray()));
						}
					} else if(brick is LineBrick) {
						html.AppendFormat("<div style=\"{0}\"><hr style=\"margin:0;position:relative;top:45%;border:0;border-top:1px solid #000\"></div>\n", place);
					} else {
						html.AppendFormat("<div style=\"{0}\"></div>\n", place);
					}
				}
				html.Append("</div>\n");
			}
			html.Append("</body>\n</html>\n");
			File.WriteAllText(filePath, html.ToString(), Encoding.UTF8);
		}

		static readonly object fontResolverLock = new object();
		public static void WritePdf(PrintingSystem printingSystem, string filePath) {
			lock(fontResolverLock)
				if(GlobalFontSettings.FontResolver == null) GlobalFontSettings.FontResolver = new SystemFontResolver();
			using(PdfDocument document = new PdfDocument()) {
				foreach(Page source in printingSystem.Pages) {
					PdfPage page = document.AddPage();
					page.Width = XUnit.FromPoint(source.Size.Width * 72 / 300);
					page.Height = XUnit.FromPoint(source.Size.Height * 72 / 300);
					using(XGraphics g = XGraphics.FromPdfPage(page)) {
						g.ScaleTransform(72.0 / 300.0);
						foreach(KeyValuePair<Brick, RectangleF> item in source.Items) {
							Brick brick = item.Key;
							XRect r = new XRect(item.Value.X, item.Value.Y, item.Value.Width, item.Value.Height);
							if(brick.BackColor.A > 0) g.DrawRectangle(new XSolidBrush(XColor.FromArgb(brick.BackColor.ToArgb())), r);
							TextBrick text = brick as TextBrick;
							ImageBrick image = brick as ImageBrick;
							if(text != null && !string.IsNullOrEmpty(text.Text)) {
								float size;
								using(Font world = BrickGraphics.WorldFont(text.Font)) size = world.Size;
								XFontStyleEx style = (text.Font.Bold ? XFontStyleEx.Bold : XFontStyleEx.Regular) | (text.Font.Italic ? XFontStyleEx.Italic : XFontStyleEx.Regular);
								XFont font = new XFont(text.Font.FontFamily.Name, size, style);
								XBrush brush = new XSolidBrush(XColor.FromArgb(text.ForeColor.ToArgb()));
								StringAlignment align = text.StringFormat == null ? StringAlignment.Near : text.StringFormat.Alignment;
								// A line that the page measured as fitting stays one line, though this font may be a little wider.
								if(text.Text.IndexOf('\n') < 0 && g.MeasureString(text.Text, font).Width <= r.Width * 1.2) {
									g.DrawString(text.Text, font, brush, r, align == StringAlignment.Center ? XStringFormats.TopCenter : align == StringAlignment.Far ? XStringFormats.TopRight : XStringFormats.TopLeft);
								} else {
									XTextFormatter formatter = new XTextFormatter(g);
									formatter.Alignment = align == StringAlignment.Center ? XParagraphAlignment.Center : align == StringAlignment.Far ? XParagraphAlignment.Right : XParagraphAlignment.Left;
									formatter.DrawString(text.Text, font, brush, r, XStringFormats.TopLeft);
								}
							} else if(image != null && image.Image != null) {
								MemoryStream png = new MemoryStream();
								image.Image.Save(png, ImageFormat.Png);
								png.Position = 0;
								g.DrawImage(XImage.FromStream(png), r);
							} else if(brick is LineBrick) {
								g.DrawLine(new XPen(XColors.Black, 3), r.Left, r.Top + r.Height / 2, r.Right, r.Top + r.Height / 2);
							}
						}
					}
				}
				if(document.PageCount == 0) document.AddPage();
				document.Save(filePath);
			}
		}

		/// <summary>Finds a TrueType file for a family through fontconfig (fc-match), the nearest the system has.</summary>
		class SystemFontResolver : IFontResolver {
			public FontResolverInfo ResolveTypeface(string familyName, bool bold, bool italic) {
				string pattern = familyName + ":weight=" + (bold ? "bold" : "regular") + ":slant=" + (italic ? "italic" : "roman") + ":fontformat=TrueType";
				string file = null;
				try {
					ProcessStartInfo start = new ProcessStartInfo("fc-match", "-f \"%{file}\" \"" + pattern.Replace("\"", "") + "\"");
					start.UseShellExecute = false;
					start.RedirectStandardOutput = true;
					using(Process process = Process.Start(start)) {
						file = process.StandardOutput.ReadToEnd().Trim();
						process.WaitForExit();
					}
				} catch(Exception) {
				}
				if(string.IsNullOrEmpty(file) || !File.Exists(file)) {
					string[] found = Directory.Exists("/usr/share/fonts") ? Directory.GetFiles("/usr/share/fonts", "*.ttf", SearchOption.AllDirectories) : new string[0];
					if(found.Length == 0) return null;
					file = found[0];
				}
				return new FontResolverInfo(file);
			}
			public byte[] GetFont(string faceName) {
				return File.ReadAllBytes(faceName);
			}
		}
	}
}
