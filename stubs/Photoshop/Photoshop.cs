// Stand-in for the Photoshop scripting object (ProgId "Photoshop.Application") that PS.vb drives to convert
// images: it opens what System.Drawing reads, resizes and rotates the image, and saves it as JPEG or TIFF as
// the save options say (libgdiplus writes TIFF uncompressed, so tiffcp of Debian's libtiff-tools packs LZW).
// ExecuteAction knows only the open event ("Opn " with the path under "null").
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Photoshop
{
    public enum PsDialogModes { psDisplayAllDialogs = 1, psDisplayNoDialogs = 3 }
    public enum PsFormatOptionsType { psStandardBaseline = 1 }
    public enum PsResampleMethod { psBicubic = 4 }
    public enum PsSaveOptions { psDoNotSaveChanges = 2 }
    public enum PsTiffEncodingType { psNoTIFFCompression = 1, psTiffLZW = 2 }
    public enum PsUnits { psPixels = 1, psInches = 2, psCM = 3 }

    public class Preferences
    {
        public PsUnits RulerUnits { get; set; } = PsUnits.psPixels;
    }

    public class RawFormatOpenOptions
    {
        public int BitsPerChannel { get; set; }
    }

    public class JPEGSaveOptions
    {
        public bool EmbedColorProfile { get; set; }
        public PsFormatOptionsType FormatOptions { get; set; }
        // 0 to 12.
        public int Quality { get; set; } = 8;
    }

    public class TiffSaveOptions
    {
        public bool EmbedColorProfile { get; set; }
        public bool Layers { get; set; }
        public PsTiffEncodingType ImageCompression { get; set; } = PsTiffEncodingType.psNoTIFFCompression;
    }

    public class ActionDescriptor
    {
        internal readonly Dictionary<int, object> Values = new Dictionary<int, object>();

        public void PutPath(int key, string path) { Values[key] = path; }
        /// <summary>
        /// classID is not kept in this stub, whereas Photoshop stores the object's class along with
        /// it.
        /// </summary>
        public void PutObject(int key, int classID, ActionDescriptor value) { Values[key] = value; }
        public bool HasKey(int key) { return Values.ContainsKey(key); }
        public ActionDescriptor GetObjectValue(int key) { return (ActionDescriptor)Values[key]; }
    }

    [ProgId("Photoshop.Application")]
    public class Application
    {
        readonly List<Document> documents = new List<Document>();
        readonly Dictionary<string, int> stringIDs = new Dictionary<string, int>();

        public Application() { Preferences = new Preferences(); }

        /// <summary>
        /// A fixed value in this stub, whereas Photoshop reports the version of the running
        /// application.
        /// </summary>
        public string Version { get { return "8.0"; } }
        /// <summary>
        /// Only stored here; in Photoshop, setting it shows or hides the application window.
        /// </summary>
        public bool Visible { get; set; }
        public Preferences Preferences { get; set; }

        public Document ActiveDocument
        {
            get
            {
                if (documents.Count == 0) throw new InvalidOperationException("No document is open.");
                return documents[documents.Count - 1];
            }
        }

        // Four characters packed into one number, first character highest.
        public int CharIDToTypeID(string charID)
        {
            return charID.PadRight(4).Take(4).Aggregate(0, (n, c) => (n << 8) | (c & 0xFF));
        }

        public int StringIDToTypeID(string stringID)
        {
            int id;
            // Each new string gets the next number from 0x10000, in order of first request, so
            // these IDs depend on call order, unlike Photoshop's.
            if (!stringIDs.TryGetValue(stringID, out id)) stringIDs[stringID] = id = 0x10000 + stringIDs.Count;
            return id;
        }

        public Document Open(string path)
        {
            var doc = new Document(this, path);
            documents.Add(doc);
            return doc;
        }

        // The open event: opens the file named under "null" (asking for one when dialogs are allowed and none
        // is given) and answers with the descriptor it was given.
        public ActionDescriptor ExecuteAction(int eventID, ActionDescriptor descriptor, PsDialogModes displayDialogs)
        {
            if (eventID != CharIDToTypeID("Opn ")) throw new NotSupportedException("Only the open event is supported.");
            object path;
            descriptor.Values.TryGetValue(CharIDToTypeID("null"), out path);
            if (string.IsNullOrEmpty(path as string) && displayDialogs == PsDialogModes.psDisplayAllDialogs)
                using (var dlg = new OpenFileDialog())
                    path = dlg.ShowDialog() == DialogResult.OK ? dlg.FileName : null;
            if (string.IsNullOrEmpty(path as string)) throw new ArgumentException("No file to open.");
            Open((string)path);
            var result = new ActionDescriptor();
            foreach (var kv in descriptor.Values) result.Values[kv.Key] = kv.Value;
            return result;
        }

        internal void Closed(Document doc) { documents.Remove(doc); }
    }

    public class Document
    {
        readonly Application app;
        Bitmap bitmap;

        internal Document(Application app, string path)
        {
            this.app = app;
            using (var img = Image.FromFile(path))
            {
                bitmap = new Bitmap(img);
                // A file that gives no resolution opens at 72 pixels an inch.
                if (img.HorizontalResolution > 0 && img.VerticalResolution > 0) bitmap.SetResolution(img.HorizontalResolution, img.VerticalResolution);
                else bitmap.SetResolution(72, 72);
            }
        }

        // Sizes in the application's ruler units.
        public double Width { get { return FromPixels(bitmap.Width, bitmap.HorizontalResolution); } }
        public double Height { get { return FromPixels(bitmap.Height, bitmap.VerticalResolution); } }

        double FromPixels(int pixels, float resolution)
        {
            switch (app.Preferences.RulerUnits)
            {
                case PsUnits.psInches: return pixels / resolution;
                case PsUnits.psCM: return pixels / resolution * 2.54;
                default: return pixels;
            }
        }

        int ToPixels(double size, double resolution)
        {
            switch (app.Preferences.RulerUnits)
            {
                case PsUnits.psInches: return (int)Math.Round(size * resolution);
                case PsUnits.psCM: return (int)Math.Round(size / 2.54 * resolution);
                default: return (int)Math.Round(size);
            }
        }

        public void ResizeImage(double width, double height, double resolution, PsResampleMethod resampleMethod)
        {
            var w = Math.Max(1, ToPixels(width, resolution));
            var h = Math.Max(1, ToPixels(height, resolution));
            // resampleMethod is ignored and bicubic is always used, whereas Photoshop resamples
            // with the method passed.
            Replace(w, h, g => { g.InterpolationMode = InterpolationMode.HighQualityBicubic; g.DrawImage(bitmap, 0, 0, w, h); });
            bitmap.SetResolution((float)resolution, (float)resolution);
        }

        // Degrees clockwise; the uncovered corners take the white background.
        public void RotateCanvas(double angle)
        {
            var r = angle * Math.PI / 180;
            double cos = Math.Abs(Math.Cos(r)), sin = Math.Abs(Math.Sin(r));
            int w = (int)Math.Round(bitmap.Width * cos + bitmap.Height * sin), h = (int)Math.Round(bitmap.Width * sin + bitmap.Height * cos);
            float dpiX = bitmap.HorizontalResolution, dpiY = bitmap.VerticalResolution;
            Replace(w, h, g =>
            {
                g.Clear(Color.White);
                g.InterpolationMode = InterpolationMode.HighQualityBicubic;
                g.TranslateTransform(w / 2f, h / 2f);
                g.RotateTransform((float)angle);
                g.DrawImage(bitmap, -bitmap.Width / 2f, -bitmap.Height / 2f, bitmap.Width, bitmap.Height);
            });
            bitmap.SetResolution(dpiX, dpiY);
        }

        void Replace(int w, int h, Action<Graphics> draw)
        {
            var next = new Bitmap(w, h, PixelFormat.Format24bppRgb);
            using (var g = Graphics.FromImage(next)) draw(g);
            bitmap.Dispose();
            bitmap = next;
        }

        public void SaveAs(string path, object options)
        {
            var jpeg = options as JPEGSaveOptions;
            var tiff = options as TiffSaveOptions;
            if (jpeg == null && tiff == null) throw new NotSupportedException("Only JPEG and TIFF save options are supported.");
            var format = jpeg != null ? ImageFormat.Jpeg : ImageFormat.Tiff;
            var codec = ImageCodecInfo.GetImageEncoders().First(c => c.FormatID == format.Guid);
            var p = new EncoderParameters(1);
            if (jpeg != null)
                p.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, (long)Math.Max(0, Math.Min(100, Math.Round(jpeg.Quality * 100 / 12.0))));
            else
                p.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Compression,
                    (long)(tiff.ImageCompression == PsTiffEncodingType.psTiffLZW ? EncoderValue.CompressionLZW : EncoderValue.CompressionNone));
            bitmap.Save(path, codec, p);
            if (tiff != null && tiff.ImageCompression == PsTiffEncodingType.psTiffLZW) PackLzw(path);
        }

        static void PackLzw(string path)
        {
            string packed = path + ".lzw";
            ProcessStartInfo start = new ProcessStartInfo("tiffcp", "-c lzw \"" + path + "\" \"" + packed + "\"")
            {
                UseShellExecute = false,
                RedirectStandardError = true,
                CreateNoWindow = true
            };
            using (Process tiffcp = Process.Start(start))
            {
                string error = tiffcp.StandardError.ReadToEnd();
                tiffcp.WaitForExit();
                if (tiffcp.ExitCode != 0) throw new IOException("tiffcp failed on " + path + ": " + error);
            }
            File.Delete(path);
            File.Move(packed, path);
        }

        /// <summary>
        /// saving is ignored and the image is dropped unsaved, whereas Photoshop saves first when
        /// given psSaveChanges.
        /// </summary>
        public void Close(PsSaveOptions saving)
        {
            bitmap.Dispose();
            app.Closed(this);
        }
    }
}
