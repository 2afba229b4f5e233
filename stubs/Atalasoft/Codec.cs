// Stand-in for the codecs of Atalasoft DotImage (Atalasoft.Imaging.Codec) as RalroMex calls them: decoders
// and encoders hand the work to System.Drawing (JPEG, TIFF, PNG, BMP, GIF); the JPEG encoder writes the
// quality asked and adds the image's colour profile (APP2) and the IPTC record (APP13) to the file.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Text;
using Atalasoft.Imaging.ColorManagement;
using Atalasoft.Imaging.ImageProcessing;
using Atalasoft.Imaging.Metadata;

namespace Atalasoft.Imaging.Codec
{
    /// <summary>File types an image is saved as. 6 is BMP: winCode.vb:613 saves the wallpaper BMP as CType(6, ImageType).</summary>
    public enum ImageType
    {
        Jpeg = 1,
        Bmp = 6
    }

    public enum JpegScaleFactor
    {
        None = 0,
        Full = 1,
        Half = 2,
        Quarter = 4
    }

    public enum RawInterpolationMethods
    {
        None = 0
    }

    public abstract class ImageDecoder
    {
        public abstract bool IsValidFormat(Stream stream);

        public virtual AtalaImage Read(Stream stream, object progress)
        {
            return Read(stream, 0, progress);
        }

        /// <summary>Decodes frame (page) number frame of the stream from its current position.</summary>
        public virtual AtalaImage Read(Stream stream, int frame, object progress)
        {
            MemoryStream copy = new MemoryStream();
            stream.CopyTo(copy);
            byte[] bytes = copy.ToArray();
            using (Bitmap b = new Bitmap(new MemoryStream(bytes)))
            {
                if (frame > 0) b.SelectActiveFrame(FrameDimension.Page, frame);
                AtalaImage image = AtalaImage.FromBitmap(b);
                image.ColorProfile = ColorProfile.FromJpeg(bytes);
                return image;
            }
        }

        /// <summary>Whether the stream starts with the given bytes; the stream is left where it was.</summary>
        internal static bool StartsWith(Stream stream, params byte[] signature)
        {
            long at = stream.Position;
            byte[] head = new byte[signature.Length];
            int n = stream.Read(head, 0, head.Length);
            stream.Position = at;
            return n == head.Length && head.SequenceEqual(signature);
        }
    }

    public class JpegDecoder : ImageDecoder
    {
        private readonly JpegScaleFactor scale;

        /// <summary>Decodes at full size, or at a half or a quarter of it.</summary>
        public JpegDecoder(JpegScaleFactor scaleFactor)
        {
            scale = scaleFactor;
        }

        public override bool IsValidFormat(Stream stream)
        {
            return StartsWith(stream, 0xFF, 0xD8);
        }

        public override AtalaImage Read(Stream stream, int frame, object progress)
        {
            AtalaImage image = base.Read(stream, frame, progress);
            int divisor = Math.Max(1, (int)scale);
            if (divisor == 1) return image;
            Size size = new Size(Math.Max(1, image.Width / divisor), Math.Max(1, image.Height / divisor));
            AtalaImage scaled = new ResampleCommand(size, ResampleMethod.Default).ApplyToImage(image);
            image.Dispose();
            return scaled;
        }
    }

    public class TiffDecoder : ImageDecoder
    {
        public override bool IsValidFormat(Stream stream)
        {
            return StartsWith(stream, 0x49, 0x49, 0x2A, 0x00) || StartsWith(stream, 0x4D, 0x4D, 0x00, 0x2A);
        }
    }

    /// <summary>Whatever System.Drawing reads (JPEG, TIFF, PNG, BMP, GIF).</summary>
    internal class SystemDrawingDecoder : ImageDecoder
    {
        public override bool IsValidFormat(Stream stream)
        {
            return true;
        }
    }

    /// <summary>Camera raw decoder. No raw decoding library is here, so it claims no file and the other decoders are asked.</summary>
    public class RawDecoder : ImageDecoder
    {
        public bool HalfScale { get; set; }
        public RawInterpolationMethods Interpolation { get; set; }

        public override bool IsValidFormat(Stream stream)
        {
            return false;
        }

        public override AtalaImage Read(Stream stream, int frame, object progress)
        {
            throw new NotSupportedException("Camera raw files cannot be decoded here.");
        }
    }

    /// <summary>The decoders images are opened with: the first registered one that knows the data, else System.Drawing.</summary>
    public static class RegisteredDecoders
    {
        public static Collection<ImageDecoder> Decoders { get; } = new Collection<ImageDecoder>();

        internal static ImageDecoder Find(Stream stream)
        {
            lock (Decoders)
                return Decoders.FirstOrDefault(d => d.IsValidFormat(stream)) ?? new SystemDrawingDecoder();
        }
    }

    public abstract class ImageEncoder
    {
        internal abstract void Save(AtalaImage image, Stream stream);

        internal static ImageEncoder For(ImageType type)
        {
            switch (type)
            {
                case ImageType.Jpeg: return new JpegEncoder(75);
                case ImageType.Bmp: return new GdiEncoder(ImageFormat.Bmp);
                default: throw new NotSupportedException("Saving as " + type + " is not supported.");
            }
        }
    }

    internal class GdiEncoder : ImageEncoder
    {
        private readonly ImageFormat fileFormat;

        internal GdiEncoder(ImageFormat fileFormat)
        {
            this.fileFormat = fileFormat;
        }

        internal override void Save(AtalaImage image, Stream stream)
        {
            using (Bitmap b = image.GetBitmap()) b.Save(stream, fileFormat);
        }
    }

    public class JpegEncoder : ImageEncoder
    {
        public JpegEncoder(int quality)
        {
            Quality = quality;
        }

        /// <summary>JPEG quality, 0 to 100.</summary>
        public int Quality { get; set; }

        /// <summary>The IPTC record written into the file (APP13), or Nothing.</summary>
        public IptcCollection Iptc { get; set; }

        /// <summary>The EXIF record written into the file (APP1, after "Exif\0\0": a TIFF header and its IFDs), or Nothing.</summary>
        public byte[] Exif { get; set; }

        internal override void Save(AtalaImage image, Stream stream)
        {
            ImageCodecInfo codec = ImageCodecInfo.GetImageEncoders().First(c => c.FormatID == ImageFormat.Jpeg.Guid);
            EncoderParameters parameters = new EncoderParameters(1);
            parameters.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)Quality);
            MemoryStream encoded = new MemoryStream();
            if (image.PixelFormat == PixelFormat.Pixel24bppBgr)
                image.Bitmap.Save(encoded, codec, parameters);
            else
                using (AtalaImage rgb = image.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)) rgb.Bitmap.Save(encoded, codec, parameters);
            byte[] jpeg = encoded.ToArray();

            // The segments go after SOI and the JFIF APP0 segment.
            int at = 2;
            if (jpeg[2] == 0xFF && jpeg[3] == 0xE0) at += 2 + (jpeg[4] << 8 | jpeg[5]);
            stream.Write(jpeg, 0, at);
            if (Exif != null)
                WriteSegment(stream, 0xE1, Encoding.ASCII.GetBytes("Exif\0\0"), Exif);
            if (image.ColorProfile != null)
            {
                byte[] profile = image.ColorProfile.GetProfileBytes();
                const int chunk = 65519;
                int count = (profile.Length + chunk - 1) / chunk;
                for (int i = 0; i < count; i++)
                {
                    byte[] head = Encoding.ASCII.GetBytes("ICC_PROFILE\0").Concat(new[] { (byte)(i + 1), (byte)count }).ToArray();
                    WriteSegment(stream, 0xE2, head, profile.Skip(i * chunk).Take(chunk).ToArray());
                }
            }
            if (Iptc != null)
            {
                byte[] record = Iptc.ToBytes();
                List<byte> block = new List<byte>(Encoding.ASCII.GetBytes("8BIM"));
                block.AddRange(new byte[] { 0x04, 0x04, 0, 0, (byte)(record.Length >> 24), (byte)(record.Length >> 16), (byte)(record.Length >> 8), (byte)record.Length });
                block.AddRange(record);
                if (record.Length % 2 == 1) block.Add(0);
                WriteSegment(stream, 0xED, Encoding.ASCII.GetBytes("Photoshop 3.0\0"), block.ToArray());
            }
            stream.Write(jpeg, at, jpeg.Length - at);
        }

        private static void WriteSegment(Stream stream, byte marker, byte[] head, byte[] body)
        {
            int length = 2 + head.Length + body.Length;
            stream.Write(new byte[] { 0xFF, marker, (byte)(length >> 8), (byte)length }, 0, 4);
            stream.Write(head, 0, head.Length);
            stream.Write(body, 0, body.Length);
        }
    }
}
