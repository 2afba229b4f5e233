// Stand-in for Atalasoft DotImage's AtalaImage, PixelFormat, AtalaFileStream and ImageMemory, as RalroMex
// calls them. An image owns its pixel buffer (ImageData points at it) and a System.Drawing Bitmap over that
// buffer, which does the decoding, drawing and encoding.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Runtime.InteropServices;
using Atalasoft.Imaging.Codec;
using Atalasoft.Imaging.ColorManagement;
using GdiFormat = System.Drawing.Imaging.PixelFormat;

namespace Atalasoft.Imaging
{
    /// <summary>Pixel layouts. Those GDI+ has take its values; Code.vb:382 creates 133248 for its gray histogram image.</summary>
    public enum PixelFormat
    {
        Pixel1bppIndexed = GdiFormat.Format1bppIndexed,
        Pixel4bppIndexed = GdiFormat.Format4bppIndexed,
        Pixel8bppGrayscale = 133248,
        Pixel16bppGrayscale = GdiFormat.Format16bppGrayScale,
        Pixel24bppBgr = GdiFormat.Format24bppRgb,
        Pixel32bppBgr = GdiFormat.Format32bppRgb,
        Pixel32bppBgra = GdiFormat.Format32bppArgb,
        // GDI+ holds no CMYK; libgdiplus hands CMYK files over as RGB, so no image here has this format.
        Pixel32bppCmyk = 0x10220
    }

    public class AtalaImage : ICloneable, IDisposable
    {
        private Bitmap bmp;
        private IntPtr data;
        private int stride;
        private long size;
        private PixelFormat format;

        public AtalaImage() { }

        public AtalaImage(int width, int height, PixelFormat pixelFormat)
        {
            Allocate(width, height, pixelFormat);
        }

        public AtalaImage(int width, int height, PixelFormat pixelFormat, Color color) : this(width, height, pixelFormat)
        {
            using (Bitmap fill = new Bitmap(width, height, GdiFormat.Format32bppArgb))
            {
                using (Graphics g = Graphics.FromImage(fill)) g.Clear(color);
                CopyFrom(fill);
            }
        }

        public AtalaImage(string fileName) : this(new MemoryStream(File.ReadAllBytes(fileName))) { }

        public AtalaImage(Stream stream) : this(stream, 0, null, null) { }

        public AtalaImage(Stream stream, int frame, ImageDecoder decoder, object progress)
        {
            AtalaImage read = (decoder ?? RegisteredDecoders.Find(stream)).Read(stream, frame, progress);
            TakeOver(read);
        }

        public static AtalaImage FromBitmap(Bitmap bitmap)
        {
            return Create(bitmap, NativeFormat(bitmap));
        }

        /// <summary>RalroMex passes GetHbitmap().ToInt32() handles; their full pointer is found as the light table finds it.</summary>
        public static AtalaImage FromHBitmap(IntPtr hBitmap)
        {
            using (Bitmap b = AxIMGLISTLib.BitmapHandle.ToBitmap(unchecked((int)hBitmap.ToInt64())))
            {
                if (b == null) throw new ArgumentException("Not a bitmap handle.", "hBitmap");
                return FromBitmap(b);
            }
        }

        public int Width { get { return bmp == null ? 0 : bmp.Width; } }
        public int Height { get { return bmp == null ? 0 : bmp.Height; } }
        public PixelFormat PixelFormat { get { return format; } }
        public IntPtr ImageData { get { return data; } }
        public ColorProfile ColorProfile { get; set; }

        public object Clone()
        {
            AtalaImage copy = new AtalaImage(Width, Height, format);
            Marshal.Copy(ReadBytes(), 0, copy.data, (int)size);
            if (bmp.Palette.Entries.Length > 0) copy.bmp.Palette = bmp.Palette;
            KeepResolution(bmp, copy.bmp);
            copy.ColorProfile = ColorProfile;
            return copy;
        }

        /// <summary>A Bitmap of its own (not tied to this image's buffer), in the image's GDI+ format.</summary>
        public Bitmap GetBitmap()
        {
            return bmp.Clone(new Rectangle(0, 0, Width, Height), format == PixelFormat.Pixel24bppBgr ? GdiFormat.Format24bppRgb : bmp.PixelFormat);
        }

        public Color GetPixelColor(int x, int y)
        {
            if (IsIndexed) return bmp.GetPixel(x, y);
            if (x < 0 || y < 0 || x >= Width || y >= Height) throw new ArgumentOutOfRangeException(x < 0 || x >= Width ? "x" : "y");
            if (BytesPerPixel == 1)
            {
                byte level = Marshal.ReadByte(data, y * stride + x);
                return Color.FromArgb(level, level, level);
            }
            Color c = Color.FromArgb(Marshal.ReadInt32(data, y * stride + x * 4));
            if (format != PixelFormat.Pixel32bppBgra) return Color.FromArgb(255, c);
            return c.A == 0 ? Color.Transparent : Color.FromArgb(c.A, c.R * 255 / c.A, c.G * 255 / c.A, c.B * 255 / c.A);
        }

        public AtalaImage GetChangedPixelFormat(PixelFormat pixelFormat)
        {
            AtalaImage changed = Create(bmp, pixelFormat);
            changed.ColorProfile = ColorProfile;
            return changed;
        }

        public Graphics GetGraphics()
        {
            return Graphics.FromImage(bmp);
        }

        public void Draw(Graphics g, Rectangle destination)
        {
            g.DrawImage(bmp, destination);
        }

        /// <summary>Flips the pixels in place: 0 top to bottom, 1 left to right (frmMain.MenuBarProcedures.vb:183-185).</summary>
        public void Flip(int direction)
        {
            using (Bitmap b = GetBitmap())
            {
                b.RotateFlip(direction == 0 ? RotateFlipType.RotateNoneFlipY : RotateFlipType.RotateNoneFlipX);
                CopyFrom(b);
            }
            OnChanged();
        }

        public void Dispose()
        {
            Free();
            GC.SuppressFinalize(this);
        }

        ~AtalaImage() { Free(); }

        // ---- shared with the codecs and commands ----

        internal Bitmap Bitmap { get { return bmp; } }
        internal int Stride { get { return stride; } }
        internal int BytesPerPixel { get { return format == PixelFormat.Pixel8bppGrayscale ? 1 : 4; } }
        internal int Channels { get { return format == PixelFormat.Pixel8bppGrayscale ? 1 : format == PixelFormat.Pixel24bppBgr ? 3 : 4; } }
        internal bool IsIndexed { get { return format == PixelFormat.Pixel1bppIndexed || format == PixelFormat.Pixel4bppIndexed; } }

        /// <summary>Raised when the pixels change in place (a viewer showing the image repaints).</summary>
        internal event EventHandler Changed;

        internal void OnChanged()
        {
            Changed?.Invoke(this, EventArgs.Empty);
        }

        internal byte[] ReadBytes()
        {
            byte[] bytes = new byte[size];
            Marshal.Copy(data, bytes, 0, bytes.Length);
            return bytes;
        }

        internal void WriteBytes(byte[] bytes)
        {
            Marshal.Copy(bytes, 0, data, bytes.Length);
        }

        /// <summary>The format an image read from this bitmap gets: its own where one matches, else 24 or 32 bit.</summary>
        internal static PixelFormat NativeFormat(Bitmap b)
        {
            switch (b.PixelFormat)
            {
                case GdiFormat.Format1bppIndexed: return PixelFormat.Pixel1bppIndexed;
                case GdiFormat.Format4bppIndexed: return PixelFormat.Pixel4bppIndexed;
                case GdiFormat.Format8bppIndexed:
                    return Array.TrueForAll(b.Palette.Entries, c => c.R == c.G && c.G == c.B) ? PixelFormat.Pixel8bppGrayscale : PixelFormat.Pixel24bppBgr;
                case GdiFormat.Format24bppRgb: return PixelFormat.Pixel24bppBgr;
                case GdiFormat.Format32bppRgb: return PixelFormat.Pixel32bppBgr;
                default: return Image.IsAlphaPixelFormat(b.PixelFormat) && HasTransparency(b) ? PixelFormat.Pixel32bppBgra : PixelFormat.Pixel24bppBgr;
            }
        }

        internal static void KeepResolution(System.Drawing.Image from, Bitmap to)
        {
            if (from.HorizontalResolution > 0 && from.VerticalResolution > 0) to.SetResolution(from.HorizontalResolution, from.VerticalResolution);
        }

        // libgdiplus reads every PNG as 32-bit with alpha; only those with a pixel not opaque keep it.
        private static bool HasTransparency(Bitmap b)
        {
            byte[] bgra = Bgra(b);
            for (int i = 3; i < bgra.Length; i += 4)
                if (bgra[i] != 255) return true;
            return false;
        }

        /// <summary>A new image of the given format holding the pixels of source.</summary>
        internal static AtalaImage Create(Bitmap source, PixelFormat pixelFormat)
        {
            AtalaImage image = new AtalaImage(source.Width, source.Height, pixelFormat);
            KeepResolution(source, image.bmp);
            image.CopyFrom(source);
            return image;
        }

        /// <summary>Replaces the pixels with those of a bitmap of the same size, converting them to this image's format.</summary>
        internal void CopyFrom(Bitmap source)
        {
            if (IsIndexed)
            {
                if (source.PixelFormat != bmp.PixelFormat) throw new NotSupportedException("Cannot convert to " + format);
                BitmapData bd = source.LockBits(new Rectangle(0, 0, Width, Height), ImageLockMode.ReadOnly, source.PixelFormat);
                byte[] row = new byte[Math.Min(stride, Math.Abs(bd.Stride))];
                for (int y = 0; y < Height; y++)
                {
                    Marshal.Copy(bd.Scan0 + y * bd.Stride, row, 0, row.Length);
                    Marshal.Copy(row, 0, data + y * stride, row.Length);
                }
                source.UnlockBits(bd);
                bmp.Palette = source.Palette;
            }
            else if (format == PixelFormat.Pixel8bppGrayscale)
            {
                byte[] bgra = Bgra(source);
                byte[] gray = new byte[size];
                for (int y = 0; y < Height; y++)
                    for (int x = 0; x < Width; x++)
                    {
                        int i = (y * Width + x) * 4;
                        gray[y * stride + x] = (byte)Math.Round(bgra[i + 2] * 0.3 + bgra[i + 1] * 0.59 + bgra[i] * 0.11);
                    }
                WriteBytes(gray);
            }
            else
            {
                using (Graphics g = Graphics.FromImage(bmp))
                {
                    g.CompositingMode = System.Drawing.Drawing2D.CompositingMode.SourceCopy;
                    g.DrawImage(source, new Rectangle(0, 0, Width, Height), 0, 0, source.Width, source.Height, GraphicsUnit.Pixel);
                }
            }
        }

        /// <summary>The pixels of a bitmap as 32-bit B, G, R, A, row after row.</summary>
        internal static byte[] Bgra(Bitmap source)
        {
            using (Bitmap b = new Bitmap(source.Width, source.Height, GdiFormat.Format32bppArgb))
            {
                using (Graphics g = Graphics.FromImage(b))
                    g.DrawImage(source, new Rectangle(0, 0, b.Width, b.Height), 0, 0, source.Width, source.Height, GraphicsUnit.Pixel);
                BitmapData bd = b.LockBits(new Rectangle(0, 0, b.Width, b.Height), ImageLockMode.ReadOnly, GdiFormat.Format32bppArgb);
                byte[] bytes = new byte[b.Width * b.Height * 4];
                for (int y = 0; y < b.Height; y++) Marshal.Copy(bd.Scan0 + y * bd.Stride, bytes, y * b.Width * 4, b.Width * 4);
                b.UnlockBits(bd);
                return bytes;
            }
        }

        /// <summary>Takes over the buffer, bitmap and profile of another image (which is left empty).</summary>
        internal void TakeOver(AtalaImage other)
        {
            Free();
            bmp = other.bmp; data = other.data; stride = other.stride; size = other.size; format = other.format;
            ColorProfile = other.ColorProfile;
            other.bmp = null; other.data = IntPtr.Zero; other.size = 0;
            GC.SuppressFinalize(other);
        }

        private void Allocate(int width, int height, PixelFormat pixelFormat)
        {
            // Kept as libgdiplus keeps them, so that it draws on this buffer: 24-bit with 4 bytes a pixel,
            // alpha premultiplied.
            GdiFormat gdi = pixelFormat == PixelFormat.Pixel8bppGrayscale ? GdiFormat.Format8bppIndexed
                : pixelFormat == PixelFormat.Pixel24bppBgr ? GdiFormat.Format32bppRgb
                : pixelFormat == PixelFormat.Pixel32bppBgra ? GdiFormat.Format32bppPArgb : (GdiFormat)pixelFormat;
            if (pixelFormat == PixelFormat.Pixel32bppCmyk || pixelFormat == PixelFormat.Pixel16bppGrayscale || !Enum.IsDefined(typeof(PixelFormat), pixelFormat))
                throw new NotSupportedException("Pixel format " + pixelFormat + " is not supported.");
            format = pixelFormat;
            stride = ((width * Image.GetPixelFormatSize(gdi) + 31) / 32) * 4;
            size = (long)stride * height;
            data = Marshal.AllocHGlobal(new IntPtr(size));
            GC.AddMemoryPressure(size);
            byte[] zero = new byte[size];
            Marshal.Copy(zero, 0, data, zero.Length);
            bmp = new Bitmap(width, height, stride, gdi, data);
            if (pixelFormat == PixelFormat.Pixel8bppGrayscale)
            {
                ColorPalette palette = bmp.Palette;
                for (int i = 0; i < 256; i++) palette.Entries[i] = Color.FromArgb(i, i, i);
                bmp.Palette = palette;
            }
        }

        private void Free()
        {
            if (bmp != null) bmp.Dispose();
            bmp = null;
            if (data != IntPtr.Zero)
            {
                Marshal.FreeHGlobal(data);
                GC.RemoveMemoryPressure(size);
            }
            data = IntPtr.Zero;
            size = 0;
        }
    }

    /// <summary>A file stream images are read from.</summary>
    public class AtalaFileStream : FileStream
    {
        public AtalaFileStream(string path, FileMode mode, FileAccess access) : base(path, mode, access, FileShare.Read) { }
    }

    /// <summary>Memory settings. Images here always live in process memory, whatever these say.</summary>
    public static class ImageMemory
    {
        public static bool EnableMemoryFileMapping { get; set; }
        public static int MemoryMapThreshold { get; set; }
    }
}
