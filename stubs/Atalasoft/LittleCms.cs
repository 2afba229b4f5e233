// Part of the imaging and EXIF-control stand-ins (linked into DPEXIFLib too): their colour transforms, handed to
// Little CMS 2 (Debian's liblcms2-2, found by its file name) through the few calls they need.
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Runtime.InteropServices;

namespace Atalasoft.Imaging.ColorManagement
{
    internal static class LittleCms
    {
        private const string Library = "liblcms2.so.2";
        // TYPE_BGRA_8 (B, G, R and a fourth byte left as it is) and cmsFLAGS_SOFTPROOFING, from lcms2.h.
        private const uint Bgra8 = 0x44499;
        private const uint SoftProofing = 0x4000;
        private const uint RelativeColorimetric = 1;

        [DllImport(Library)] private static extern IntPtr cmsOpenProfileFromMem(byte[] data, uint size);
        [DllImport(Library)] private static extern int cmsCloseProfile(IntPtr profile);
        [DllImport(Library)] private static extern IntPtr cmsCreateTransform(IntPtr input, uint inputFormat, IntPtr output, uint outputFormat, uint intent, uint flags);
        [DllImport(Library)] private static extern IntPtr cmsCreateProofingTransform(IntPtr input, uint inputFormat, IntPtr output, uint outputFormat, IntPtr proofing, uint intent, uint proofingIntent, uint flags);
        [DllImport(Library)] private static extern void cmsDoTransform(IntPtr transform, IntPtr input, IntPtr output, uint pixels);
        [DllImport(Library)] private static extern void cmsDeleteTransform(IntPtr transform);

        /// <summary>Converts the 32-bit bitmap's pixels in place from the source profile to the destination, through the
        /// proof profile (a soft proof) when one is given. The intent is 0 perceptual, 1 relative colorimetric.</summary>
        public static void Transform(Bitmap bitmap, byte[] source, byte[] proof, byte[] destination, int intent)
        {
            IntPtr input = Open(source), output = Open(destination), proofing = proof == null ? IntPtr.Zero : Open(proof);
            IntPtr transform = IntPtr.Zero;
            try
            {
                if (input == IntPtr.Zero || output == IntPtr.Zero || (proof != null && proofing == IntPtr.Zero))
                    throw new ArgumentException("Not a usable ICC profile.");
                transform = proofing == IntPtr.Zero
                    ? cmsCreateTransform(input, Bgra8, output, Bgra8, (uint)intent, 0)
                    : cmsCreateProofingTransform(input, Bgra8, output, Bgra8, proofing, (uint)intent, RelativeColorimetric, SoftProofing);
                if (transform == IntPtr.Zero) throw new ArgumentException("Little CMS could not join these profiles.");
                BitmapData bd = bitmap.LockBits(new Rectangle(0, 0, bitmap.Width, bitmap.Height), ImageLockMode.ReadWrite, bitmap.PixelFormat);
                for (int y = 0; y < bitmap.Height; y++)
                    cmsDoTransform(transform, bd.Scan0 + y * bd.Stride, bd.Scan0 + y * bd.Stride, (uint)bitmap.Width);
                bitmap.UnlockBits(bd);
            }
            finally
            {
                if (transform != IntPtr.Zero) cmsDeleteTransform(transform);
                foreach (IntPtr profile in new[] { input, output, proofing })
                    if (profile != IntPtr.Zero) cmsCloseProfile(profile);
            }
        }

        private static IntPtr Open(byte[] profile)
        {
            return profile == null ? IntPtr.Zero : cmsOpenProfileFromMem(profile, (uint)profile.Length);
        }
    }
}
