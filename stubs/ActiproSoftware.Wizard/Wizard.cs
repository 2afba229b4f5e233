// Stand-in for ActiproSoftware.Wizard, the wizard control of frmLoadCardWiz, frmConvertRaw and frmSetup:
// a Panel that shows one page at a time, paints the interior pages' caption and description in a header,
// and has Help, Back, Next, Finish and Cancel buttons that raise the page and wizard events.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace ActiproSoftware.Wizard
{
    public enum WizardAcceptButtonDefault { None, NextButton, FinishButton }

    public enum WizardCancelButtonDefault { None, CancelButton }

    public class WizardPageCancelEventArgs : EventArgs
    {
        public bool Cancel { get; set; }
    }

    public delegate void WizardPageCancelEventHandler(object sender, WizardPageCancelEventArgs e);

    public class WizardPage : Panel
    {
        string caption = "", description = "";

        public WizardPage() { IsInteriorPage = true; }

        public string PageCaption { get { return caption; } set { caption = value ?? ""; if (Parent != null) Parent.Invalidate(); } }
        public string PageDescription { get { return description; } set { description = value ?? ""; if (Parent != null) Parent.Invalidate(); } }
        // Interior pages sit under the wizard's header; exterior ones (welcome, end) fill the wizard above the buttons.
        public bool IsInteriorPage { get; set; }
        // Shown as the form's title while the page is selected.
        public string PageTitleBarText { get; set; }

        public event WizardPageCancelEventHandler NextButtonClick;
        public event EventHandler FinishButtonClick;
        public event EventHandler HelpButtonClick;
        // Raised each time the page is shown.
        public event EventHandler Load;

        internal bool RaiseNext()
        {
            var e = new WizardPageCancelEventArgs();
            if (NextButtonClick != null) NextButtonClick(this, e);
            return !e.Cancel;
        }
        internal void RaiseFinish() { if (FinishButtonClick != null) FinishButtonClick(this, EventArgs.Empty); }
        internal void RaiseHelp() { if (HelpButtonClick != null) HelpButtonClick(this, EventArgs.Empty); }
        internal void RaiseLoad() { if (Load != null) Load(this, EventArgs.Empty); }
    }

    public class WizardWelcomePage : WizardPage
    {
        Image watermark;

        public WizardWelcomePage() { IsInteriorPage = false; }

        // Painted down the page's left side.
        public Image WatermarkImage { get { return watermark; } set { watermark = value; Invalidate(); } }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (watermark != null) e.Graphics.DrawImage(watermark, new Rectangle(0, 0, watermark.Width, Height));
        }
    }

    public class WizardPageCollection : IEnumerable
    {
        readonly Wizard owner;
        readonly List<WizardPage> pages = new List<WizardPage>();

        internal WizardPageCollection(Wizard owner) { this.owner = owner; }

        public int Count { get { return pages.Count; } }
        public WizardPage this[int index] { get { return pages[index]; } }
        public int IndexOf(WizardPage page) { return pages.IndexOf(page); }

        public void Add(WizardPage page)
        {
            pages.Add(page);
            if (!owner.Controls.Contains(page)) owner.Controls.Add(page);
            owner.PageAdded(page);
        }

        public void AddRange(WizardPage[] pages) { foreach (var p in pages) Add(p); }

        public IEnumerator GetEnumerator() { return pages.GetEnumerator(); }
    }

    public class Wizard : Panel
    {
        readonly Panel buttonBar = new Panel();
        readonly Button help = new Button(), back = new Button(), next = new Button(), finish = new Button(), cancel = new Button();
        readonly Stack<WizardPage> history = new Stack<WizardPage>();
        WizardPage current;
        bool started;
        Image headerImage;
        Font captionFont;

        public Wizard()
        {
            Pages = new WizardPageCollection(this);
            PageCaptionOffset = 13;
            PageDescriptionOffset = 27;
            help.Text = "Help"; back.Text = "< Back"; next.Text = "Next >"; finish.Text = "Finish"; cancel.Text = "Cancel";
            help.Click += delegate { if (current != null) current.RaiseHelp(); };
            back.Click += delegate { GoBack(); };
            next.Click += delegate { GoNext(); };
            finish.Click += delegate { DoFinish(); };
            cancel.Click += delegate { if (CancelButtonClick != null) CancelButtonClick(this, EventArgs.Empty); };
            foreach (var b in new[] { help, back, next, finish, cancel }) { b.Width = 75; b.Height = 23; buttonBar.Controls.Add(b); }
            buttonBar.Dock = DockStyle.Bottom;
            buttonBar.Height = 40;
            buttonBar.Resize += delegate { LayoutButtons(); };
            buttonBar.Paint += (s, e) => e.Graphics.DrawLine(SystemPens.ControlDark, 0, 0, buttonBar.Width, 0);
            Controls.Add(buttonBar);
            UpdateButtons();
        }

        public WizardPageCollection Pages { get; private set; }

        public event EventHandler CancelButtonClick;
        public event EventHandler FinishButtonClick;

        public WizardAcceptButtonDefault FormAcceptButton { get; set; }
        public WizardCancelButtonDefault FormCancelButton { get; set; }

        public Image HeaderImage { get { return headerImage; } set { headerImage = value; Invalidate(); } }
        public Font PageCaptionFont { get { return captionFont ?? new Font(Font, FontStyle.Bold); } set { captionFont = value; Invalidate(); } }
        // Distances of the caption and the description from the top of the header.
        public int PageCaptionOffset { get; set; }
        public int PageDescriptionOffset { get; set; }

        public string FinishButtonText { get { return finish.Text; } set { finish.Text = value; } }
        public FlatStyle ButtonFlatStyle { get { return next.FlatStyle; } set { foreach (var b in new[] { help, back, next, finish, cancel }) b.FlatStyle = value; } }
        public int HelpButtonWidth { get { return help.Width; } set { help.Width = value; LayoutButtons(); } }
        public int BackButtonWidth { get { return back.Width; } set { back.Width = value; LayoutButtons(); } }
        public int NextButtonWidth { get { return next.Width; } set { next.Width = value; LayoutButtons(); } }
        public int FinishButtonWidth { get { return finish.Width; } set { finish.Width = value; LayoutButtons(); } }
        public int CancelButtonWidth { get { return cancel.Width; } set { cancel.Width = value; LayoutButtons(); } }
        public Color HelpButtonBackColor { get { return help.BackColor; } set { help.BackColor = value; } }
        public Color BackButtonBackColor { get { return back.BackColor; } set { back.BackColor = value; } }
        public Color NextButtonBackColor { get { return next.BackColor; } set { next.BackColor = value; } }
        public Color FinishButtonBackColor { get { return finish.BackColor; } set { finish.BackColor = value; } }
        public Color CancelButtonBackColor { get { return cancel.BackColor; } set { cancel.BackColor = value; } }

        public WizardPage SelectedPage
        {
            get { return current; }
            set { if (value != null) Show(value, true); }
        }

        internal void PageAdded(WizardPage page)
        {
            if (current == null) current = page;
            page.Visible = page == current;
            UpdateButtons();
        }

        void Show(WizardPage page, bool remember)
        {
            if (page == current) return;
            if (remember && current != null) history.Push(current);
            current = page;
            foreach (WizardPage p in Pages) p.Visible = p == page;
            UpdateButtons();
            Invalidate();
            if (started) Loaded();
        }

        void Loaded()
        {
            var form = FindForm();
            if (form != null && !string.IsNullOrEmpty(current.PageTitleBarText)) form.Text = current.PageTitleBarText;
            current.RaiseLoad();
        }

        protected override void OnCreateControl()
        {
            base.OnCreateControl();
            if (started || DesignMode) return;
            started = true;
            var form = FindForm();
            if (form != null)
            {
                if (FormAcceptButton == WizardAcceptButtonDefault.NextButton) form.AcceptButton = next;
                if (FormAcceptButton == WizardAcceptButtonDefault.FinishButton) form.AcceptButton = finish;
                if (FormCancelButton == WizardCancelButtonDefault.CancelButton) { form.CancelButton = cancel; cancel.DialogResult = DialogResult.None; }
            }
            if (current != null) Loaded();
        }

        // Next moves on to the following page unless the page's handler cancelled or chose another page itself.
        void GoNext()
        {
            var page = current;
            if (page == null || !page.RaiseNext() || IsDisposed || current != page) return;
            int i = Pages.IndexOf(page);
            if (i + 1 < Pages.Count) Show(Pages[i + 1], true);
        }

        void GoBack()
        {
            if (history.Count > 0) { Show(history.Pop(), false); return; }
            int i = Pages.IndexOf(current);
            if (i > 0) Show(Pages[i - 1], false);
        }

        void DoFinish()
        {
            if (current != null) current.RaiseFinish();
            if (!IsDisposed && FinishButtonClick != null) FinishButtonClick(this, EventArgs.Empty);
        }

        void UpdateButtons()
        {
            int i = current == null ? -1 : Pages.IndexOf(current);
            back.Enabled = history.Count > 0 || i > 0;
            next.Enabled = i >= 0 && i < Pages.Count - 1;
            finish.Enabled = i >= 0 && i == Pages.Count - 1;
        }

        // Buttons keep room for a line of their font, which Mono does not draw when it does not fit.
        void LayoutButtons()
        {
            int h = Math.Max(23, Font.Height + 8);
            foreach (var b in new[] { help, back, next, finish, cancel }) b.Height = h;
            if (buttonBar.Height != h + 16) buttonBar.Height = h + 16;
            int x = buttonBar.Width - 8;
            foreach (var b in new[] { cancel, finish, next, back })
            {
                x -= b.Width;
                b.Location = new Point(x, 8);
                x -= b == next ? 0 : 6;
            }
            help.Location = new Point(8, 8);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (current == null || !current.IsInteriorPage) return;
            int h = Math.Max(current.Top - 8, PageDescriptionOffset + 20);
            var g = e.Graphics;
            g.FillRectangle(SystemBrushes.Window, 0, 0, Width, h);
            g.DrawLine(SystemPens.ControlDark, 0, h, Width, h);
            int right = Width;
            if (headerImage != null)
            {
                right = Width - headerImage.Width - 4;
                g.DrawImage(headerImage, right, Math.Max(0, (h - headerImage.Height) / 2));
            }
            // The pages' texts write && for an ampersand, as a label's text does.
            var format = new StringFormat { HotkeyPrefix = System.Drawing.Text.HotkeyPrefix.Hide };
            g.DrawString(current.PageCaption, PageCaptionFont, SystemBrushes.WindowText, new RectangleF(16, PageCaptionOffset, right - 16, h - PageCaptionOffset), format);
            g.DrawString(current.PageDescription, Font, SystemBrushes.WindowText, new RectangleF(32, PageDescriptionOffset, right - 32, h - PageDescriptionOffset), format);
        }
    }
}
