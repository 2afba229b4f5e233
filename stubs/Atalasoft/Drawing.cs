// Stand-in for Atalasoft DotImage's drawing types (Atalasoft.Imaging.Drawing) as RalroMex calls them:
// a canvas draws on an AtalaImage with System.Drawing.
using System;
using System.Drawing;

namespace Atalasoft.Imaging.Drawing
{
    public class AtalaPen
    {
        public AtalaPen(Color color)
        {
            Color = color;
        }

        public Color Color { get; }
    }

    /// <summary>A fill of one colour; black unless told otherwise.</summary>
    public class SolidFill
    {
        public SolidFill()
        {
            Color = Color.Black;
        }

        public Color Color { get; }
    }

    public class Canvas
    {
        private readonly AtalaImage image;

        public Canvas(AtalaImage image)
        {
            this.image = image;
        }

        public void DrawRectangle(Rectangle rectangle, AtalaPen pen, SolidFill fill)
        {
            Draw(g =>
            {
                using (SolidBrush brush = new SolidBrush(fill.Color)) g.FillRectangle(brush, rectangle);
                using (Pen p = new Pen(pen.Color)) g.DrawRectangle(p, rectangle);
            });
        }

        public void DrawLine(Point start, Point end, AtalaPen pen)
        {
            Draw(g => { using (Pen p = new Pen(pen.Color)) g.DrawLine(p, start, end); });
        }

        // GDI+ draws on no indexed bitmap, so gray and indexed images are drawn on a copy that is put back.
        private void Draw(Action<Graphics> draw)
        {
            if (image.BytesPerPixel > 1 && !image.IsIndexed)
                using (Graphics g = image.GetGraphics()) draw(g);
            else
                using (Bitmap copy = new Bitmap(image.Width, image.Height))
                {
                    using (Graphics g = Graphics.FromImage(copy))
                    {
                        g.DrawImage(image.Bitmap, 0, 0, image.Width, image.Height);
                        draw(g);
                    }
                    image.CopyFrom(copy);
                }
            image.OnChanged();
        }
    }
}
