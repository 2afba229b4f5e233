// Stand-in for Word automation (ProgId "Word.Application"), used by dpOffice for the stock file list and the
// delivery memo. A document is a list of paragraphs of plain text. A template is a plain text file, one
// paragraph a line, in which <<Name>> marks the bookmark Name; filling a bookmark's range puts its text there.
// SaveAs writes the document as a plain text file. A document made visible (Word left open for the user) is
// saved as DocumentN.txt in ~/Documents (or home) and saved again on each change. Character and
// paragraph formatting are kept but not written.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Text;
using System.Text.RegularExpressions;

namespace Microsoft.Office.Interop.Word
{
    public enum WdParagraphAlignment { wdAlignParagraphLeft = 0, wdAlignParagraphCenter = 1, wdAlignParagraphRight = 2 }

    public enum WdViewType { wdNormalView = 1, wdPrintView = 3 }

    [ProgId("Word.Application")]
    public class Application
    {
        public Application() { Documents = new Documents(); }

        public Documents Documents { get; private set; }
        public bool Visible { get; set; }

        public void Quit(object SaveChanges = null) { Documents.Clear(); }
    }

    public class Documents : IEnumerable
    {
        readonly List<Document> docs = new List<Document>();

        public int Count { get { return docs.Count; } }

        // A new document, from the template file when one is given.
        public Document Add(object Template = null)
        {
            var doc = new Document(this, Template as string, null);
            docs.Add(doc);
            return doc;
        }

        public Document Open(object FileName)
        {
            var doc = new Document(this, (string)FileName, (string)FileName);
            docs.Add(doc);
            return doc;
        }

        internal void Remove(Document doc) { docs.Remove(doc); }
        internal void Clear() { docs.Clear(); }

        public IEnumerator GetEnumerator() { return docs.GetEnumerator(); }
    }

    public class Document
    {
        static readonly Regex Mark = new Regex("<<(\\w+)>>");
        readonly Documents owner;
        internal readonly List<Paragraph> Paras = new List<Paragraph>();

        internal Document(Documents owner, string template, string fullName)
        {
            this.owner = owner;
            FullName = fullName;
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

        public string FullName { get; private set; }
        public Window ActiveWindow { get; set; }
        public Paragraphs Paragraphs { get; private set; }
        public Bookmarks Bookmarks { get; private set; }

        // The whole document; text inserted after it joins the last paragraph.
        public Range Range() { return new Range(this, null); }
        public Range Content { get { return Range(); } }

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

        public void SaveAs(object FileName, object FileFormat = null)
        {
            FullName = (string)FileName;
            Save();
        }

        public void Save() { File.WriteAllText(FullName, Text); }

        // A visible document is kept saved; it gets a file the first time.
        internal void Changed()
        {
            if (ActiveWindow == null || !ActiveWindow.Visible) return;
            if (FullName == null)
            {
                var dir = Environment.GetFolderPath(Environment.SpecialFolder.Personal);
                if (Directory.Exists(Path.Combine(dir, "Documents"))) dir = Path.Combine(dir, "Documents");
                int n = 1;
                while (File.Exists(FullName = Path.Combine(dir, "Document" + n + ".txt"))) n++;
            }
            Save();
        }

        public void Close(object SaveChanges = null)
        {
            if (SaveChanges is bool && (bool)SaveChanges && FullName != null) Save();
            owner.Remove(this);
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

    public class Paragraphs : IEnumerable
    {
        readonly Document doc;

        internal Paragraphs(Document doc) { this.doc = doc; }

        public int Count { get { return doc.Paras.Count; } }
        public Paragraph First { get { return doc.Paras[0]; } }
        public Paragraph Last { get { return doc.Paras[doc.Paras.Count - 1]; } }

        // A new empty paragraph at the end of the document.
        public Paragraph Add(object Range = null)
        {
            var p = new Paragraph(doc);
            doc.Paras.Add(p);
            doc.Changed();
            return p;
        }

        public IEnumerator GetEnumerator() { return doc.Paras.GetEnumerator(); }
    }

    public class Paragraph
    {
        internal Paragraph(Document doc) { Range = new Range(doc, new StringBuilder()) { EndsParagraph = true }; }
        public Range Range { get; set; }
    }

    public class Bookmarks : IEnumerable
    {
        readonly Dictionary<string, Bookmark> marks = new Dictionary<string, Bookmark>(StringComparer.OrdinalIgnoreCase);

        readonly Document doc;

        internal Bookmarks(Document doc) { this.doc = doc; }

        internal void Define(string name) { if (!marks.ContainsKey(name)) marks[name] = new Bookmark(doc, name); }

        public int Count { get { return marks.Count; } }
        public bool Exists(string Name) { return marks.ContainsKey(Name); }
        public Bookmark this[object Index] { get { return marks[(string)Index]; } }

        public IEnumerator GetEnumerator() { return marks.Values.GetEnumerator(); }
    }

    public class Bookmark
    {
        internal Bookmark(Document doc, string name) { Name = name; Range = new Range(doc, new StringBuilder()); }
        public string Name { get; private set; }
        public Range Range { get; private set; }
    }

    // Text held by a paragraph or a bookmark, or the whole document (then inserts go to its first or last paragraph).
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
            if (text == null) doc.Paragraphs.First.Range.InsertBefore(Text); else { text.Insert(0, Text); doc.Changed(); }
        }

        public object Bold { get; set; }
        public Font Font { get; private set; }
        public ParagraphFormat ParagraphFormat { get; private set; }
    }

    public class Font
    {
        public float Size { get; set; }
        public object Bold { get; set; }
        public string Name { get; set; }
    }

    public class ParagraphFormat
    {
        public WdParagraphAlignment Alignment { get; set; }
    }
}
