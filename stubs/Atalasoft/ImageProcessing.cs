// Stand-in for Atalasoft DotImage's image processing (Atalasoft.Imaging.ImageProcessing and its Channels,
// Filters and Transforms namespaces) as RalroMex calls it. Commands change the pixels as named: resampling and
// rotation are drawn by System.Drawing, the channel, table and sharpening commands work on the pixel bytes.
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using GdiInterpolation = System.Drawing.Drawing2D.InterpolationMode;

namespace Atalasoft.Imaging.ImageProcessing
{
    public enum InterpolationMode
    {
        Bicubic = 2
    }

    /// <summary>Resampling methods. Values with no name here (imgCode.vb:200 asks 13 for Lanczos) resample bicubic.</summary>
    public enum ResampleMethod
    {
        Default = 0,
        NearestNeighbor = 1,
        BiCubic = 2
    }

    public abstract class ImageCommand
    {
        /// <summary>True when ApplyToImage changes the image it is given (and returns it); else it returns a new image.</summary>
        public virtual bool InPlaceProcessing { get { return false; } }

        public AtalaImage ApplyToImage(AtalaImage image)
        {
            return Apply(image);
        }

        internal abstract AtalaImage Apply(AtalaImage image);

        /// <summary>The image's bytes changed by change(bytes, stride, bytesPerPixel) and written back.</summary>
        internal static AtalaImage ChangeBytes(AtalaImage image, Action<byte[], int, int> change)
        {
            if (image.IsIndexed)
                throw new NotSupportedException("Not supported for " + image.PixelFormat + " images.");
            byte[] bytes = image.ReadBytes();
            change(bytes, image.Stride, image.BytesPerPixel);
            image.WriteBytes(bytes);
            image.OnChanged();
            return image;
        }

        /// <summary>The image drawn into a new bitmap of the given size by System.Drawing.</summary>
        internal static AtalaImage Redraw(AtalaImage image, Size size, GdiInterpolation quality, Action<Graphics> transform)
        {
            PixelFormat target = image.IsIndexed ? PixelFormat.Pixel24bppBgr : image.PixelFormat;
            using (Bitmap b = new Bitmap(size.Width, size.Height, image.PixelFormat == PixelFormat.Pixel32bppBgra ? System.Drawing.Imaging.PixelFormat.Format32bppArgb : System.Drawing.Imaging.PixelFormat.Format24bppRgb))
            {
                AtalaImage.KeepResolution(image.Bitmap, b);
                using (Graphics g = Graphics.FromImage(b))
                using (ImageAttributes edges = new ImageAttributes())
                {
                    edges.SetWrapMode(WrapMode.TileFlipXY);
                    g.InterpolationMode = quality;
                    g.PixelOffsetMode = PixelOffsetMode.Half;
                    transform(g);
                    g.DrawImage(image.Bitmap, new Rectangle(0, 0, image.Width, image.Height), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, edges);
                }
                AtalaImage result = AtalaImage.Create(b, target);
                result.ColorProfile = image.ColorProfile;
                return result;
            }
        }
    }

    public class ChangePixelFormatCommand : ImageCommand
    {
        private readonly PixelFormat format;

        public ChangePixelFormatCommand(PixelFormat pixelFormat)
        {
            format = pixelFormat;
        }

        internal override AtalaImage Apply(AtalaImage image)
        {
            return image.GetChangedPixelFormat(format);
        }
    }

    public class ResampleCommand : ImageCommand
    {
        private readonly Size size;
        private readonly int longSide;
        private readonly ResampleMethod method;

        /// <summary>Resamples to exactly this size.</summary>
        public ResampleCommand(Size size, ResampleMethod method)
        {
            this.size = size;
            this.method = method;
        }

        /// <summary>Resamples so that the longer side has this many pixels, keeping the proportions.</summary>
        public ResampleCommand(int longSide, ResampleMethod method)
        {
            this.longSide = longSide;
            this.method = method;
        }

        internal override AtalaImage Apply(AtalaImage image)
        {
            Size target = size;
            if (longSide > 0)
            {
                double scale = (double)longSide / Math.Max(image.Width, image.Height);
                target = new Size(Math.Max(1, (int)Math.Round(image.Width * scale)), Math.Max(1, (int)Math.Round(image.Height * scale)));
            }
            GdiInterpolation quality = method == ResampleMethod.NearestNeighbor ? GdiInterpolation.NearestNeighbor
                : method == ResampleMethod.Default ? GdiInterpolation.HighQualityBilinear : GdiInterpolation.HighQualityBicubic;
            return Redraw(image, target, quality, g => g.ScaleTransform((float)target.Width / image.Width, (float)target.Height / image.Height));
        }
    }

    /// <summary>Counts the pixels of each level (0-255) of a channel or of the brightness.</summary>
    public class Histogram
    {
        private readonly byte[] bytes;
        private readonly int stride, bpp, channels, width, height;

        public Histogram(AtalaImage image)
        {
            AtalaImage counted = image.IsIndexed ? image.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr) : image;
            bytes = counted.ReadBytes();
            stride = counted.Stride;
            bpp = counted.BytesPerPixel;
            channels = counted.Channels;
            width = counted.Width;
            height = counted.Height;
            if (counted != image) counted.Dispose();
        }

        /// <summary>Channel 0 is blue (or gray), 1 green, 2 red, 3 alpha, as the bytes lie.</summary>
        public int[] GetChannelHistogram(int channel)
        {
            if (channel >= channels) throw new ArgumentOutOfRangeException("channel");
            int[] counts = new int[256];
            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++) counts[bytes[y * stride + x * bpp + channel]]++;
            return counts;
        }

        /// <summary>Brightness is 0.3 red + 0.59 green + 0.11 blue, rounded.</summary>
        public int[] GetBrightnessHistogram()
        {
            int[] counts = new int[256];
            for (int y = 0; y < height; y++)
                for (int x = 0; x < width; x++)
                {
                    int i = y * stride + x * bpp;
                    counts[bpp == 1 ? bytes[i] : (int)Math.Round(bytes[i + 2] * 0.3 + bytes[i + 1] * 0.59 + bytes[i] * 0.11)]++;
                }
            return counts;
        }
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Transforms
{
    /// <summary>Turns the image clockwise by the angle in degrees; quarter turns move the pixels exactly.</summary>
    public class RotateCommand : ImageCommand
    {
        private readonly double angle;

        public RotateCommand(double angle)
        {
            this.angle = angle;
        }

        /// <summary>
        /// The interpolation argument is ignored in this stub, which draws every angle other than a
        /// quarter turn with high-quality bicubic; DotImage's RotateCommand uses the interpolation
        /// it is given.
        /// </summary>
        public RotateCommand(double angle, InterpolationMode interpolation) : this(angle) { }

        internal override AtalaImage Apply(AtalaImage image)
        {
            double turn = ((angle % 360) + 360) % 360;
            if (turn % 90 == 0)
            {
                using (Bitmap b = image.GetBitmap())
                {
                    b.RotateFlip(turn == 90 ? RotateFlipType.Rotate90FlipNone : turn == 180 ? RotateFlipType.Rotate180FlipNone : turn == 270 ? RotateFlipType.Rotate270FlipNone : RotateFlipType.RotateNoneFlipNone);
                    AtalaImage result = AtalaImage.Create(b, image.PixelFormat);
                    result.ColorProfile = image.ColorProfile;
                    return result;
                }
            }
            double r = turn * Math.PI / 180;
            Size size = new Size((int)Math.Ceiling(Math.Abs(image.Width * Math.Cos(r)) + Math.Abs(image.Height * Math.Sin(r))),
                                 (int)Math.Ceiling(Math.Abs(image.Width * Math.Sin(r)) + Math.Abs(image.Height * Math.Cos(r))));
            return Redraw(image, size, GdiInterpolation.HighQualityBicubic, g =>
            {
                g.TranslateTransform(size.Width / 2f, size.Height / 2f);
                g.RotateTransform((float)turn);
                g.TranslateTransform(-image.Width / 2f, -image.Height / 2f);
            });
        }
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Channels
{
    /// <summary>Changes the red, green and blue channels by a percentage of their value (or by an amount).</summary>
    public class AdjustChannelCommand : ImageCommand
    {
        private readonly bool percent;
        private readonly double[] change;

        public AdjustChannelCommand(bool percentage, double red, double green, double blue)
        {
            percent = percentage;
            change = new[] { blue, green, red };
        }

        public override bool InPlaceProcessing { get { return true; } }

        internal override AtalaImage Apply(AtalaImage image)
        {
            if (image.Channels < 3) throw new NotSupportedException("Not supported for " + image.PixelFormat + " images.");
            return ChangeBytes(image, (bytes, stride, bpp) =>
            {
                for (int y = 0; y < image.Height; y++)
                    for (int x = 0; x < image.Width; x++)
                        for (int c = 0; c < 3; c++)
                        {
                            int i = y * stride + x * bpp + c;
                            double v = percent ? bytes[i] * (1 + change[c] / 100) : bytes[i] + change[c];
                            bytes[i] = (byte)Math.Max(0, Math.Min(255, Math.Round(v)));
                        }
            });
        }
    }

    /// <summary>Maps each level through a table: one table for every colour channel, or one per channel (0 blue, 1 green, 2 red, 3).</summary>
    public class ApplyLutCommand : ImageCommand
    {
        private readonly byte[][] tables;

        public ApplyLutCommand(byte[] table)
        {
            tables = new[] { table, table, table };
        }

        public ApplyLutCommand(byte[] channel0, byte[] channel1, byte[] channel2)
        {
            tables = new[] { channel0, channel1, channel2 };
        }

        public ApplyLutCommand(byte[] channel0, byte[] channel1, byte[] channel2, byte[] channel3)
        {
            tables = new[] { channel0, channel1, channel2, channel3 };
        }

        public override bool InPlaceProcessing { get { return true; } }

        internal override AtalaImage Apply(AtalaImage image)
        {
            return ChangeBytes(image, (bytes, stride, bpp) =>
            {
                int channels = Math.Min(image.Channels, tables.Length);
                for (int y = 0; y < image.Height; y++)
                    for (int x = 0; x < image.Width; x++)
                        for (int c = 0; c < channels; c++)
                        {
                            int i = y * stride + x * bpp + c;
                            bytes[i] = tables[c][bytes[i]];
                        }
            });
        }
    }
}

namespace Atalasoft.Imaging.ImageProcessing.Filters
{
    /// <summary>Sharpens by adding amount times the difference between each pixel and its blurred surroundings.</summary>
    public class UnsharpMaskCommand : ImageCommand
    {
        private readonly int threshold;
        private readonly double amount;
        private readonly int radius;

        /// <summary>Differences below threshold are left alone; radius is that of the blur, in pixels.</summary>
        public UnsharpMaskCommand(int threshold, double amount, double radius)
        {
            this.threshold = threshold;
            this.amount = amount;
            this.radius = Math.Max(1, (int)Math.Round(radius));
        }

        public override bool InPlaceProcessing { get { return true; } }

        internal override AtalaImage Apply(AtalaImage image)
        {
            return Sharpen(image, threshold, amount, radius);
        }

        internal static AtalaImage Sharpen(AtalaImage image, int threshold, double amount, int radius)
        {
            return ChangeBytes(image, (bytes, stride, bpp) =>
            {
                int w = image.Width, h = image.Height, channels = Math.Min(bpp, 3);
                double[] across = new double[bytes.Length];
                for (int y = 0; y < h; y++)
                    for (int x = 0; x < w; x++)
                        for (int c = 0; c < channels; c++)
                        {
                            int sum = 0, n = 0;
                            for (int k = Math.Max(0, x - radius); k <= Math.Min(w - 1, x + radius); k++, n++) sum += bytes[y * stride + k * bpp + c];
                            across[y * stride + x * bpp + c] = (double)sum / n;
                        }
                byte[] original = (byte[])bytes.Clone();
                for (int y = 0; y < h; y++)
                    for (int x = 0; x < w; x++)
                        for (int c = 0; c < channels; c++)
                        {
                            double sum = 0; int n = 0;
                            for (int k = Math.Max(0, y - radius); k <= Math.Min(h - 1, y + radius); k++, n++) sum += across[k * stride + x * bpp + c];
                            int i = y * stride + x * bpp + c;
                            double difference = original[i] - sum / n;
                            if (Math.Abs(difference) >= threshold)
                                bytes[i] = (byte)Math.Max(0, Math.Min(255, Math.Round(original[i] + amount * difference)));
                        }
            });
        }
    }

    /// <summary>Sharpens over a size x size neighbourhood by amount percent.</summary>
    public class SharpenCommand : ImageCommand
    {
        private readonly int amount;
        private readonly int size;

        public SharpenCommand(int amount, int size)
        {
            this.amount = amount;
            this.size = size;
        }

        public override bool InPlaceProcessing { get { return true; } }

        internal override AtalaImage Apply(AtalaImage image)
        {
            return UnsharpMaskCommand.Sharpen(image, 0, amount / 100.0, Math.Max(1, size / 2));
        }
    }
}
