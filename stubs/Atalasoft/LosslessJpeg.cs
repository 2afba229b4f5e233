// Stand-in for Atalasoft DotImage's LosslessJpeg as RalroMex calls it. The JPEG is turned or flipped without
// decoding it by jpegtran (Debian package libjpeg-turbo-progs), keeping every marker; partial edge blocks,
// which cannot be moved losslessly, are trimmed.
using System.Diagnostics;
using System.IO;

namespace Atalasoft.Imaging
{
    /// <summary>Quarter turns are clockwise.</summary>
    public enum JpegTransformType
    {
        Rotate90 = 1,
        Rotate180 = 2,
        Rotate270 = 3,
        FlipHorizontal = 4,
        FlipVertical = 5
    }

    public static class LosslessJpeg
    {
        public static void Transform(string source, string destination, JpegTransformType transform)
        {
            string operation;
            switch (transform)
            {
                case JpegTransformType.Rotate90: operation = "-rotate 90"; break;
                case JpegTransformType.Rotate180: operation = "-rotate 180"; break;
                case JpegTransformType.Rotate270: operation = "-rotate 270"; break;
                case JpegTransformType.FlipHorizontal: operation = "-flip horizontal"; break;
                case JpegTransformType.FlipVertical: operation = "-flip vertical"; break;
                default: throw new System.ArgumentException("Unknown transform " + transform);
            }
            ProcessStartInfo start = new ProcessStartInfo("jpegtran", "-copy all -trim " + operation + " -outfile \"" + destination + "\" \"" + source + "\"")
            {
                UseShellExecute = false,
                RedirectStandardError = true,
                CreateNoWindow = true
            };
            using (Process jpegtran = Process.Start(start))
            {
                string error = jpegtran.StandardError.ReadToEnd();
                jpegtran.WaitForExit();
                if (jpegtran.ExitCode != 0) throw new IOException("jpegtran failed on " + source + ": " + error);
            }
        }
    }
}
