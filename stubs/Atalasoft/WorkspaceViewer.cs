// Stand-in for Atalasoft DotImage's WorkspaceViewer and Magnifier (Atalasoft.Imaging.WinControls) as RalroMex
// calls them: a scrolling control that paints its image at the zoom asked (or fitted), reports the image pixel
// under the mouse (MouseMovePixel) and shows a magnifier loupe while the left button is down. With ColorManage it
// paints the image converted by Little CMS from its profile to the display's, soft-proofed through OutputProfile.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Atalasoft.Imaging.ColorManagement;
using ImageCommand = Atalasoft.Imaging.ImageProcessing.ImageCommand;

namespace Atalasoft.Imaging.WinControls
{
    public enum AutoZoomMode
    {
        None = 0,
        BestFit = 1
    }

    public enum MouseToolType
    {
        None,
        Magnifier
    }

    public enum AntialiasDisplayMode
    {
        None,
        Antialias
    }

    public enum ScrollBarVisibility
    {
        Standard
    }

    /// <summary>The loupe: Size on screen, Zoom times the view's zoom.</summary>
    public class Magnifier
    {
        public Size Size { get; set; } = new Size(100, 100);
        public double Zoom { get; set; } = 2;
        public Color BackColor { get; set; } = Color.White;
        public Color BorderColor { get; set; } = Color.Black;
        public int BorderWidth { get; set; } = 1;
        public Image BackgroundImage { get; set; }
    }

    public class WorkspaceViewer : ScrollableControl
    {
        private AtalaImage image;
        private double zoom = 1;
        private AutoZoomMode autoZoom;
        private bool centered;
        private Point? loupeAt;
        private bool colorManage;
        private ColorProfile displayProfile, outputProfile;
        private RenderingIntent renderingIntent;
        private Bitmap managed;

        public WorkspaceViewer()
        {
            DoubleBuffered = true;
            ResizeRedraw = true;
            AutoScroll = true;
        }

        /// <summary>Raised on mouse moves over the image, with X and Y in image pixels.</summary>
        public event MouseEventHandler MouseMovePixel;

        public AtalaImage Image
        {
            get { return image; }
            set
            {
                if (image != null) image.Changed -= ImageChanged;
                image = value;
                if (image != null) image.Changed += ImageChanged;
                Unmanage();
                Relayout();
            }
        }

        /// <summary>Screen pixels per image pixel; while AutoZoom fits the image, the fitted zoom.</summary>
        public double Zoom
        {
            get { return autoZoom == AutoZoomMode.BestFit && HasImage ? Math.Min((double)ClientSize.Width / image.Width, (double)ClientSize.Height / image.Height) : zoom; }
            set { zoom = value; Relayout(); }
        }

        public AutoZoomMode AutoZoom
        {
            get { return autoZoom; }
            set { autoZoom = value; Relayout(); }
        }

        /// <summary>Centres an image smaller than the view.</summary>
        public bool Centered
        {
            get { return centered; }
            set { centered = value; Invalidate(); }
        }

        // The forms only ever clear these (set them to Nothing), so neither is shown.
        public Rectangle Selection { get; set; }
        public Rectangle ZoomRectangle { get; set; }

        public Point ScrollPosition
        {
            get { return new Point(-AutoScrollPosition.X, -AutoScrollPosition.Y); }
            set { AutoScrollPosition = value; Invalidate(); }
        }

        public Size ScrollSize
        {
            get { return AutoScrollMinSize; }
            set { AutoScrollMinSize = value; }
        }

        public Magnifier Magnifier { get; } = new Magnifier();
        public MouseToolType MouseTool { get; set; }
        public AntialiasDisplayMode AntialiasDisplay { get; set; } = AntialiasDisplayMode.Antialias;
        public ScrollBarVisibility ScrollBarStyle { get; set; }
        public bool SmoothScroll { get; set; }
        public bool AutoDispose { get; set; }
        /// <summary>Repaints when the image's pixels change in place.</summary>
        public bool AutoUpdate { get; set; } = true;

        // With ColorManage the image is painted converted from its profile (sRGB without one) to DisplayProfile (the
        // screen's when none is set), through OutputProfile where one is set, with RenderingIntent.
        public bool ColorManage
        {
            get { return colorManage; }
            set { colorManage = value; Unmanage(); }
        }

        public ColorProfile DisplayProfile
        {
            get { return displayProfile; }
            set { displayProfile = value; Unmanage(); }
        }

        public ColorProfile OutputProfile
        {
            get { return outputProfile; }
            set { outputProfile = value; Unmanage(); }
        }

        public RenderingIntent RenderingIntent
        {
            get { return renderingIntent; }
            set { renderingIntent = value; Unmanage(); }
        }

        public void ApplyCommand(ImageCommand command)
        {
            Image = command.ApplyToImage(image);
        }

        private void ImageChanged(object sender, EventArgs e)
        {
            Unmanage(AutoUpdate);
        }

        /// <summary>Drops the converted copy, so that the next paint makes it again.</summary>
        private void Unmanage(bool repaint = true)
        {
            if (managed != null) managed.Dispose();
            managed = null;
            if (repaint) Invalidate();
        }

        /// <summary>What is painted: the image, or with ColorManage its converted copy (as it is where the profiles can't be joined).</summary>
        private Bitmap Shown()
        {
            if (!colorManage) return image.Bitmap;
            if (managed == null)
            {
                ColorProfile from = image.ColorProfile ?? ColorProfile.GetProfileFromScreen(), to = displayProfile ?? ColorProfile.GetProfileFromScreen();
                managed = new Bitmap(image.Bitmap);
                try
                {
                    LittleCms.Transform(managed, from.GetProfileBytes(), outputProfile?.GetProfileBytes(), to.GetProfileBytes(), (int)renderingIntent);
                }
                catch (Exception)
                {
                }
            }
            return managed;
        }

        private bool HasImage
        {
            get { return image != null && image.ImageData != IntPtr.Zero && image.Width > 0; }
        }

        private void Relayout()
        {
            AutoScrollMinSize = autoZoom == AutoZoomMode.BestFit || !HasImage ? Size.Empty : new Size((int)(image.Width * zoom), (int)(image.Height * zoom));
            Invalidate();
        }

        /// <summary>Where the image lies in client coordinates.</summary>
        private RectangleF ImageBounds()
        {
            double z = Zoom;
            float w = (float)(image.Width * z), h = (float)(image.Height * z);
            float x = AutoScrollPosition.X, y = AutoScrollPosition.Y;
            if (centered || autoZoom == AutoZoomMode.BestFit)
            {
                if (w < ClientSize.Width) x = (ClientSize.Width - w) / 2;
                if (h < ClientSize.Height) y = (ClientSize.Height - h) / 2;
            }
            return new RectangleF(x, y, w, h);
        }

        private PointF ToImage(Point client)
        {
            RectangleF bounds = ImageBounds();
            double z = Zoom;
            return new PointF((float)((client.X - bounds.X) / z), (float)((client.Y - bounds.Y) / z));
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (!HasImage) return;
            RectangleF bounds = ImageBounds();
            Graphics g = e.Graphics;
            g.InterpolationMode = AntialiasDisplay == AntialiasDisplayMode.None ? InterpolationMode.NearestNeighbor : InterpolationMode.HighQualityBicubic;
            g.PixelOffsetMode = PixelOffsetMode.Half;
            g.DrawImage(Shown(), bounds, new RectangleF(0, 0, image.Width, image.Height), GraphicsUnit.Pixel);
            if (loupeAt.HasValue) PaintLoupe(g, loupeAt.Value);
        }

        private void PaintLoupe(Graphics g, Point at)
        {
            Size size = Magnifier.Size;
            Rectangle loupe = new Rectangle(at.X - size.Width / 2, at.Y - size.Height / 2, size.Width, size.Height);
            double scale = Zoom * Magnifier.Zoom;
            PointF centre = ToImage(at);
            float w = (float)(size.Width / scale), h = (float)(size.Height / scale);
            using (SolidBrush back = new SolidBrush(Magnifier.BackColor)) g.FillRectangle(back, loupe);
            g.InterpolationMode = InterpolationMode.NearestNeighbor;
            g.DrawImage(Shown(), loupe, new RectangleF(centre.X - w / 2, centre.Y - h / 2, w, h), GraphicsUnit.Pixel);
            if (Magnifier.BorderWidth > 0)
                using (Pen border = new Pen(Magnifier.BorderColor, Magnifier.BorderWidth)) g.DrawRectangle(border, loupe);
        }

        /// <summary>The arrow keys are the viewer's own, so they reach KeyDown (and a form's KeyPreview).</summary>
        protected override bool IsInputKey(Keys keyData)
        {
            switch (keyData & Keys.KeyCode)
            {
                case Keys.Left: case Keys.Right: case Keys.Up: case Keys.Down: return true;
            }
            return base.IsInputKey(keyData);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (MouseTool == MouseToolType.Magnifier && e.Button == MouseButtons.Left && HasImage)
            {
                loupeAt = e.Location;
                Invalidate();
            }
            base.OnMouseDown(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            if (!HasImage) return;
            if (loupeAt.HasValue)
            {
                loupeAt = e.Location;
                Invalidate();
            }
            PointF pixel = ToImage(e.Location);
            if (pixel.X >= 0 && pixel.Y >= 0 && pixel.X < image.Width && pixel.Y < image.Height && MouseMovePixel != null)
                MouseMovePixel(this, new MouseEventArgs(e.Button, e.Clicks, (int)pixel.X, (int)pixel.Y, e.Delta));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            if (loupeAt.HasValue)
            {
                loupeAt = null;
                Invalidate();
            }
            base.OnMouseUp(e);
        }

        protected override void OnScroll(ScrollEventArgs se)
        {
            base.OnScroll(se);
            Invalidate();
        }
    }
}
