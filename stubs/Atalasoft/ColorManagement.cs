// Stand-in for Atalasoft DotImage's colour management (Atalasoft.Imaging.ColorManagement) as RalroMex calls it.
// A profile keeps the bytes of an ICC profile (read from a profile file or from a JPEG's APP2 segments);
// a transform converts the pixels with Little CMS (LittleCms.cs), an image without a profile taken as sRGB.
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;

namespace Atalasoft.Imaging.ColorManagement
{
    public enum RenderingIntent
    {
        Perceptual,
        RelativeColorimetric
    }

    public class ColorProfile
    {
        private readonly byte[] bytes;

        /// <summary>Reads an ICC profile file, or the profile embedded in a JPEG file.</summary>
        public ColorProfile(string fileName)
        {
            byte[] file = File.ReadAllBytes(fileName);
            if (file.Length >= 40 && Encoding.ASCII.GetString(file, 36, 4) == "acsp")
                bytes = file;
            else
                bytes = Embedded(file) ?? throw new ArgumentException("No ICC profile in " + fileName);
        }

        private ColorProfile(byte[] profile)
        {
            bytes = profile;
        }

        public byte[] GetProfileBytes()
        {
            return (byte[])bytes.Clone();
        }

        public void Save(string fileName)
        {
            File.WriteAllBytes(fileName, bytes);
        }

        /// <summary>The display's profile: sRGB, as for a display that was never calibrated; null without that file.</summary>
        public static ColorProfile GetProfileFromScreen()
        {
            string name = GetScreenProfileName();
            return name == "" ? null : new ColorProfile(name);
        }

        /// <summary>The path of the display's profile: the sRGB profile in the profiles folder beside the program (where
        /// Windows would answer its own sRGB profile for an uncalibrated display), or "" when it is missing.</summary>
        public static string GetScreenProfileName()
        {
            string name = Path.Combine(Path.GetDirectoryName(typeof(ColorProfile).Assembly.Location), "profiles", "sRGB Color Space Profile.icm");
            return File.Exists(name) ? name : "";
        }

        /// <summary>The profile of a JPEG file's APP2 ICC_PROFILE segments, or Nothing.</summary>
        internal static ColorProfile FromJpeg(byte[] jpeg)
        {
            byte[] profile = Embedded(jpeg);
            return profile == null ? null : new ColorProfile(profile);
        }

        private static byte[] Embedded(byte[] jpeg)
        {
            if (jpeg.Length < 4 || jpeg[0] != 0xFF || jpeg[1] != 0xD8) return null;
            SortedDictionary<int, byte[]> chunks = new SortedDictionary<int, byte[]>();
            int at = 2;
            while (at + 4 <= jpeg.Length && jpeg[at] == 0xFF && jpeg[at + 1] != 0xDA)
            {
                int length = jpeg[at + 2] << 8 | jpeg[at + 3];
                if (jpeg[at + 1] == 0xE2 && length > 16 && Encoding.ASCII.GetString(jpeg, at + 4, 12) == "ICC_PROFILE\0")
                    chunks[jpeg[at + 16]] = jpeg.Skip(at + 18).Take(length - 16).ToArray();
                at += 2 + length;
            }
            return chunks.Count == 0 ? null : chunks.Values.SelectMany(c => c).ToArray();
        }
    }

    public class ColorTransform
    {
        private readonly ColorProfile source, target;

        public ColorTransform(ColorProfile source, ColorProfile destination)
        {
            this.source = source;
            target = destination;
        }

        /// <summary>A copy of the image in the pixel format asked, its pixels converted from the source profile (the
        /// screen's sRGB when it has none) to the destination, and tagged with the destination.</summary>
        public AtalaImage ConvertColorSpace(AtalaImage image, PixelFormat pixelFormat)
        {
            AtalaImage converted = image.GetChangedPixelFormat(pixelFormat);
            ColorProfile from = source ?? ColorProfile.GetProfileFromScreen();
            if (from != null)
                LittleCms.Transform(converted.Bitmap, from.GetProfileBytes(), null, target.GetProfileBytes(), (int)RenderingIntent.Perceptual);
            converted.ColorProfile = target;
            return converted;
        }
    }
}
