// Stand-in for Word automation (ProgId "Word.Application"), used by dpOffice for the stock file list and the
// delivery memo. A document is a list of paragraphs of plain text. A template is a plain text file, one
// paragraph a line, in which <<Name>> marks the bookmark Name; filling a bookmark's range puts its text there.
// A document made visible (Word left open for the user) is
// saved as DocumentN.txt in ~/Documents (or home) and saved again on each change. Character and
// paragraph formatting are kept but not written.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Word
{
    public enum WdParagraphAlignment { wdAlignParagraphLeft = 0, wdAlignParagraphCenter = 1 }

    public enum WdViewType { wdNormalView = 1 }

    [ProgId("Word.Application")]
    public class Application
    {
        public Application() { Documents = new Documents(); }

        public Documents Documents { get; private set; }
    }

    public class Documents
    {
        // A new document, from the template file when one is given.
        public Document Add(object Template = null) { return new Document(Template as string); }
    }

    public class Document
    {
        static readonly Regex Mark = new Regex("<<(\\w+)>>");
        string fullName;
        internal readonly List<Paragraph> Paras = new List<Paragraph>();

        internal Document(string template)
        {
            ActiveWindow = new Window(this);
            Paragraphs = new Paragraphs(this);
            Bookmarks = new Bookmarks(this);
            var lines = template == null ? new[] { "" } : File.ReadAllText(template).Split('\n').Select(l => l.TrimEnd('\r'));
            foreach (var line in lines)
            {
                var p = Paragraphs.Add();
                p.Range.Text = line;
                foreach (Match m in Mark.Matches(line)) Bookmarks.Define(m.Groups[1].Value);
            }
        }

        public Window ActiveWindow { get; set; }
        public Paragraphs Paragraphs { get; private set; }
        public Bookmarks Bookmarks { get; private set; }

        // The whole document; text inserted after it joins the last paragraph.
        public Range Range() { return new Range(this, null); }

        public void Activate() { }

        internal string Text
        {
            get
            {
                var text = string.Join("\n", Paras.Select(p => p.Range.Text));
                text = Mark.Replace(text, m => Bookmarks.Exists(m.Groups[1].Value) ? Bookmarks[m.Groups[1].Value].Range.Text : m.Value);
                return Regex.Replace(text, "\r\n?|\n", Environment.NewLine);
            }
        }


        // A visible document is kept saved; it gets a file the first time.
        internal void Changed()
        {
            if (ActiveWindow == null || !ActiveWindow.Visible) return;
            if (fullName == null)
            {
                var dir = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
                if (Directory.Exists(Path.Combine(dir, "Documents"))) dir = Path.Combine(dir, "Documents");
                int n = 1;
                while (File.Exists(fullName = Path.Combine(dir, "Document" + n + ".txt"))) n++;
            }
            File.WriteAllText(fullName, Text);
        }
    }

    public class Window
    {
        readonly Document doc;
        bool visible;

        internal Window(Document doc) { this.doc = doc; View = new View(); }

        public bool Visible { get { return visible; } set { visible = value; doc.Changed(); } }
        public View View { get; set; }
    }

    public class View
    {
        public WdViewType Type { get; set; }
    }

    public class Paragraphs
    {
        readonly Document doc;

        internal Paragraphs(Document doc) { this.doc = doc; }

        public Paragraph Last { get { return doc.Paras[doc.Paras.Count - 1]; } }

        // A new empty paragraph at the end of the document.
        public Paragraph Add(object Range = null)
        {
            var p = new Paragraph(doc);
            doc.Paras.Add(p);
            doc.Changed();
            return p;
        }
    }

    public class Paragraph
    {
        internal Paragraph(Document doc) { Range = new Range(doc, new StringBuilder()) { EndsParagraph = true }; }
        public Range Range { get; private set; }
    }

    public class Bookmarks
    {
        readonly Dictionary<string, Bookmark> marks = new Dictionary<string, Bookmark>(StringComparer.OrdinalIgnoreCase);

        readonly Document doc;

        internal Bookmarks(Document doc) { this.doc = doc; }

        internal void Define(string name) { if (!marks.ContainsKey(name)) marks[name] = new Bookmark(doc); }

        public bool Exists(string Name) { return marks.ContainsKey(Name); }
        public Bookmark this[object Index] { get { return marks[(string)Index]; } }
    }

    public class Bookmark
    {
        internal Bookmark(Document doc) { Range = new Range(doc, new StringBuilder()); }
        public Range Range { get; private set; }
    }

    // Text held by a paragraph or a bookmark, or the whole document (then text inserted after it goes to its last paragraph).
    public class Range
    {
        readonly StringBuilder text;
        readonly Document doc;
        // A paragraph's range ends with its paragraph mark, so text inserted after it starts a new line.
        internal bool EndsParagraph;

        // text is null for the whole document.
        internal Range(Document doc, StringBuilder text)
        {
            this.text = text;
            this.doc = doc;
            Font = new Font();
            ParagraphFormat = new ParagraphFormat();
        }

        public string Text
        {
            get { return text == null ? doc.Text : text.ToString(); }
            set
            {
                if (text == null) throw new NotSupportedException("Set the text of a paragraph or bookmark.");
                text.Clear().Append(value);
                doc.Changed();
            }
        }

        public void InsertAfter(string Text)
        {
            if (text == null) { doc.Paragraphs.Last.Range.text.Append(Text); doc.Changed(); }
            else { text.Append(EndsParagraph ? "\r" + Text : Text); doc.Changed(); }
        }

        public void InsertBefore(string Text)
        {
            text.Insert(0, Text);
            doc.Changed();
        }

        public object Bold { get; set; }
        public Font Font { get; private set; }
        public ParagraphFormat ParagraphFormat { get; private set; }
    }

    public class Font
    {
        public float Size { get; set; }
    }

    public class ParagraphFormat
    {
        public WdParagraphAlignment Alignment { get; set; }
    }
}
