// Part of the stand-in for AxIMGLISTLib.AxImgList: turns the Integer bitmap handles that the
// program passes (GetHbitmap().ToInt32) back into images (linked into the Atalasoft and DPEXIFLib stand-ins too). Under Mono a handle is a GDI+ image
// pointer, and on a 64-bit process ToInt32 keeps only its low 32 bits; the full pointer is found
// again among this process's writable memory mappings (/proc/self/maps) as the one address with
// those low bits that holds a GDI+ bitmap (its first field, the image type, is 1). A handle that
// cannot be found gives no image instead of a crash.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Globalization;
using System.IO;
using System.Runtime.InteropServices;

namespace AxIMGLISTLib {
	static class BitmapHandle {

		/// <summary>A copy of the bitmap behind the handle, or null.</summary>
		public static Bitmap ToBitmap(int handle) {
			IntPtr full = Resolve(handle);
			if (full == IntPtr.Zero) return null;
			using (Image img = Image.FromHbitmap(full)) return new Bitmap(img);
		}
		static IntPtr Resolve(int handle) {
			if (handle == 0) return IntPtr.Zero;
			if (IntPtr.Size == 4 || !File.Exists("/proc/self/maps")) return new IntPtr(handle);
			long low = (uint)handle;
			foreach (long[] m in ReadMappings()) {
				for (long high = m[0] >> 32; high <= (m[1] - 1) >> 32; high++) {
					long address = (high << 32) | low;
					if (address >= m[0] && address + 8 <= m[1] && Marshal.ReadInt32(new IntPtr(address)) == 1)
						return new IntPtr(address);
				}
			}
			return IntPtr.Zero;
		}
		static List<long[]> ReadMappings() {
			List<long[]> list = new List<long[]>();
			foreach (string line in File.ReadAllLines("/proc/self/maps")) {
				string[] parts = line.Split(new[] { ' ' }, StringSplitOptions.RemoveEmptyEntries);
				if (parts.Length < 2 || !parts[1].StartsWith("rw") || parts[1][3] != 'p') continue;
				string[] range = parts[0].Split('-');
				list.Add(new[] { long.Parse(range[0], NumberStyles.HexNumber), long.Parse(range[1], NumberStyles.HexNumber) });
			}
			return list;
		}
	}
}
