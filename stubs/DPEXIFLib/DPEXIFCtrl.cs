// Stand-in for DPEXIFLib.DPEXIFCtrl, the maker's EXIF/IPTC COM control. It reads a JPEG's or a
// TIFF-based file's (TIFF, NEF) real EXIF structure and walks it tag by tag; reads, edits and
// writes the IPTC record (a JPEG's APP13, a TIFF's tag 33723) and a JPEG's ICC profile (APP2);
// changes a short tag in place (orientation); SaveAs writes the file with the changes.
// IFD numbers: 0 image (IFD0), 1 thumbnail (IFD1), 2 EXIF, 3 interoperability, 4 GPS,
// 5 maker note, 6 NEF raw sub-IFD, 7 Nikon maker-note preview, 8 NEF JPEG sub-IFD.
// Byte order values (GetTagByteOrder, GetMakerNoteByteOrder, the order argument of
// GetTagData*): 1 Motorola (big-endian), 0 Intel (little-endian).
// Open and SaveAs return nonzero on success. Colour: a colour transform that is set converts with
// Little CMS (LittleCms.cs); GetNEFBitmap gives the NEF's embedded JPEG.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Text;

namespace DPEXIFLib {
	public enum DP_COLORSPACE {
		dp_colorspace_none = 0,
		dp_colorspace_rgb24 = 1
	}

	public class DPEXIFCtrlClass : DPEXIFCtrl {
	}

	public class DPEXIFCtrl {
		class Entry {
			public int Tag, Type, Count, ValueAt, At;
			public bool Motorola;
		}
		class Dataset {
			public byte Record, Number;
			public byte[] Data;
		}
		class Segment {
			public int Marker, Start, Length;   // Start: the 0xFF of the marker; Length: whole segment
		}

		static readonly int[] TypeSize = { 0, 1, 1, 2, 4, 8, 1, 1, 2, 4, 8, 4, 8, 4 };
		static readonly Encoding Latin1 = Encoding.GetEncoding("iso-8859-1");
		static readonly byte[] PhotoshopId = Encoding.ASCII.GetBytes("Photoshop 3.0\0");
		static readonly byte[] IccId = Encoding.ASCII.GetBytes("ICC_PROFILE\0");

		byte[] file;
		bool isJpeg, isExif, mainMotorola, makerMotorola;
		int tiffIfd0;   // a TIFF file's first IFD
		int makerNoteOffset;
		readonly List<Segment> segments = new List<Segment>();
		int scanStart;
		readonly Dictionary<int, List<Entry>> ifds = new Dictionary<int, List<Entry>>();
		readonly Dictionary<int, int> tagCursor = new Dictionary<int, int>();
		int currentIfd = -1;
		List<Dataset> iptc;          // null: the file has no IPTC record
		bool iptcChanged;
		int iptcCursor = -1;
		byte[] photoshopResources;   // the APP13 8BIM resources other than IPTC and its digest
		byte[] icc;
		bool iccChanged;
		bool matrixEnabled;
		byte[] transformInput, transformProof, transformOutput;
		readonly double[,] matrix = new double[3, 3];

		#region open and close
		/// <summary>Reads the file's structure; nonzero for a JPEG or TIFF-based file, 0 otherwise.</summary>
		public int Open(string fileName) {
			Close();
			try {
				file = File.ReadAllBytes(fileName);
			} catch (Exception) {
				return 0;
			}
			if (file.Length > 3 && file[0] == 0xFF && file[1] == 0xD8) {
				isJpeg = true;
				ReadJpeg();
				return 1;
			}
			if (IsTiffHeader(0)) {
				ReadTiff(0);
				tiffIfd0 = (int)U32(4, mainMotorola);
				Entry e = Find(0, 33723);
				if (e != null) iptc = ReadIim(e.ValueAt, Size(e));
				e = Find(0, 34675);
				if (e != null) icc = Slice(e.ValueAt, Size(e));
				return 1;
			}
			file = null;
			return 0;
		}
		public void Close() {
			file = null;
			isJpeg = isExif = false;
			segments.Clear();
			ifds.Clear();
			tagCursor.Clear();
			currentIfd = -1;
			iptc = null;
			iptcChanged = false;
			iptcCursor = -1;
			photoshopResources = null;
			icc = null;
			iccChanged = false;
			makerNoteOffset = 0;
		}
		/// <summary>Nonzero when the file holds an EXIF/TIFF structure.</summary>
		public int IsEXIFFile() {
			return isExif ? 1 : 0;
		}
		void ReadJpeg() {
			int p = 2;
			List<byte> iccParts = null;
			while (p + 4 <= file.Length && file[p] == 0xFF) {
				int marker = file[p + 1];
				if (marker == 0xFF) { p++; continue; }
				if (marker == 0xD9 || marker == 0xDA) break;
				int len = U16(p + 2, true) + 2;
				if (len < 4 || p + len > file.Length) break;
				segments.Add(new Segment { Marker = marker, Start = p, Length = len });
				int data = p + 4, dataLen = len - 4;
				if (marker == 0xE1 && !isExif && StartsWith(data, Encoding.ASCII.GetBytes("Exif\0\0")) && IsTiffHeader(data + 6)) {
					ReadTiff(data + 6);
				} else if (marker == 0xED && iptc == null && StartsWith(data, PhotoshopId)) {
					ReadPhotoshop(data + PhotoshopId.Length, data + dataLen);
				} else if (marker == 0xE2 && StartsWith(data, IccId) && dataLen > IccId.Length + 2) {
					if (iccParts == null) iccParts = new List<byte>();
					iccParts.AddRange(Slice(data + IccId.Length + 2, dataLen - IccId.Length - 2));
				}
				p += len;
			}
			scanStart = p;
			if (iccParts != null) icc = iccParts.ToArray();
		}
		#endregion

		#region TIFF structure
		bool IsTiffHeader(int at) {
			if (at + 8 > file.Length) return false;
			if (file[at] == 'I' && file[at + 1] == 'I') return U16(at + 2, false) == 42;
			if (file[at] == 'M' && file[at + 1] == 'M') return U16(at + 2, true) == 42;
			return false;
		}
		void ReadTiff(int tiffBase) {
			isExif = true;
			mainMotorola = file[tiffBase] == 'M';
			HashSet<int> seen = new HashSet<int>();
			int next = ReadIfd(0, tiffBase, tiffBase + (int)U32(tiffBase + 4, mainMotorola), mainMotorola, seen);
			if (next > 0) ReadIfd(1, tiffBase, tiffBase + next, mainMotorola, seen);
			Entry e;
			if ((e = Find(0, 0x8769)) != null) ReadIfd(2, tiffBase, tiffBase + (int)Value(e, 0), mainMotorola, seen);
			if ((e = Find(0, 0x8825)) != null) ReadIfd(4, tiffBase, tiffBase + (int)Value(e, 0), mainMotorola, seen);
			if ((e = Find(2, 0xA005)) != null) ReadIfd(3, tiffBase, tiffBase + (int)Value(e, 0), mainMotorola, seen);
			if ((e = Find(0, 0x14A)) != null) {
				for (int i = 0; i < e.Count && i < 8; i++) {
					int at = tiffBase + (int)Value(e, i);
					List<Entry> sub = new List<Entry>();
					ParseEntries(sub, tiffBase, at, mainMotorola, seen);
					int kind = sub.Exists(x => x.Tag == 0x201) ? 8 : 6;
					if (sub.Count > 0 && !ifds.ContainsKey(kind)) ifds[kind] = sub;
				}
			}
			if ((e = Find(2, 0x927C)) != null) ReadMakerNote(e, tiffBase, seen);
		}
		void ReadMakerNote(Entry note, int tiffBase, HashSet<int> seen) {
			int mn = note.ValueAt;
			makerMotorola = mainMotorola;
			makerNoteOffset = tiffBase;
			int ifdAt = mn, offsetBase = tiffBase;
			bool nikonPreview = false;
			if (StartsWith(mn, Encoding.ASCII.GetBytes("Nikon\0\u0002")) && IsTiffHeader(mn + 10)) {
				nikonPreview = true;
				offsetBase = makerNoteOffset = mn + 10;
				makerMotorola = file[mn + 10] == 'M';
				ifdAt = offsetBase + (int)U32(offsetBase + 4, makerMotorola);
			} else if (StartsWith(mn, Encoding.ASCII.GetBytes("Nikon\0")) || StartsWith(mn, Encoding.ASCII.GetBytes("OLYMP\0"))) {
				ifdAt = mn + 8;
			} else if (StartsWith(mn, Encoding.ASCII.GetBytes("FUJIFILM"))) {
				offsetBase = makerNoteOffset = mn;
				makerMotorola = false;
				ifdAt = mn + (int)U32(mn + 8, false);
			}
			ReadIfd(5, offsetBase, ifdAt, makerMotorola, seen);
			Entry e = Find(5, 0x11);
			if (e != null && nikonPreview)
				ReadIfd(7, offsetBase, offsetBase + (int)Value(e, 0), makerMotorola, seen);
		}
		/// <summary>Reads one IFD into ifds[number]; returns the next-IFD offset (0 for none).</summary>
		int ReadIfd(int number, int offsetBase, int at, bool motorola, HashSet<int> seen) {
			List<Entry> list = new List<Entry>();
			int next = ParseEntries(list, offsetBase, at, motorola, seen);
			if (list.Count > 0 && !ifds.ContainsKey(number)) ifds[number] = list;
			return next;
		}
		int ParseEntries(List<Entry> list, int offsetBase, int at, bool motorola, HashSet<int> seen) {
			if (at < 0 || at + 2 > file.Length || !seen.Add(at)) return 0;
			int n = U16(at, motorola);
			if (n == 0 || n > 1000 || at + 2 + n * 12 > file.Length) return 0;
			for (int i = 0; i < n; i++) {
				int p = at + 2 + i * 12;
				Entry e = new Entry { At = p, Tag = U16(p, motorola), Type = U16(p + 2, motorola), Count = (int)Math.Min(int.MaxValue, U32(p + 4, motorola)), Motorola = motorola };
				long size = Size(e);
				e.ValueAt = size <= 4 ? p + 8 : offsetBase + (int)U32(p + 8, motorola);
				if (e.ValueAt < 0 || e.ValueAt + size > file.Length) e.Count = 0;
				list.Add(e);
			}
			int nextAt = at + 2 + n * 12;
			return nextAt + 4 <= file.Length ? (int)U32(nextAt, motorola) : 0;
		}
		Entry Find(int ifd, int tag) {
			List<Entry> list;
			return ifds.TryGetValue(ifd, out list) ? list.Find(e => e.Tag == tag && e.Count > 0) : null;
		}
		static int Size(Entry e) {
			long s = (long)(e.Type < TypeSize.Length ? TypeSize[e.Type] : 0) * e.Count;
			return (int)Math.Min(int.MaxValue, s);
		}
		/// <summary>Component i of an offset-like entry (SHORT or LONG).</summary>
		long Value(Entry e, int i) {
			return e.Type == 3 ? (long)U16(e.ValueAt + 2 * i, e.Motorola) : U32(e.ValueAt + 4 * i, e.Motorola);
		}
		#endregion

		#region tag walking
		public int FirstTag(short ifd) {
			List<Entry> list;
			if (!ifds.TryGetValue(ifd, out list) || list.Count == 0) return 0;
			tagCursor[ifd] = 0;
			currentIfd = ifd;
			return 1;
		}
		public int NextTag(short ifd) {
			List<Entry> list;
			int i;
			if (!ifds.TryGetValue(ifd, out list) || !tagCursor.TryGetValue(ifd, out i)) return 0;
			currentIfd = ifd;
			tagCursor[ifd] = Math.Min(list.Count, i + 1);
			return i + 1 < list.Count ? 1 : 0;
		}
		Entry Current {
			get {
				List<Entry> list;
				int i;
				if (currentIfd < 0 || !ifds.TryGetValue(currentIfd, out list) || !tagCursor.TryGetValue(currentIfd, out i) || i >= list.Count)
					throw new InvalidOperationException("No current tag: call FirstTag first.");
				return list[i];
			}
		}
		public int GetTagCode() { return Current.Tag; }
		public int GetTagType() { return Current.Type; }
		/// <summary>Number of components.</summary>
		public int GetTagLength() { return Current.Count; }
		/// <summary>Size of the tag's data in bytes.</summary>
		public int GetTagSize() { return Size(Current); }
		public short GetTagByteOrder() { return (short)(Current.Motorola ? 1 : 0); }
		public short GetMakerNoteByteOrder() { return (short)(makerMotorola ? 1 : 0); }
		/// <summary>The file offset that the maker note's own offsets count from.</summary>
		public int MakerNoteOffset { get { return makerNoteOffset; } }
		/// <summary>The 16-bit value at byte 2 x index of the tag's data, read in the given byte order.</summary>
		public short GetTagDataShort(short index, short order) {
			Entry e = Current;
			int at = e.ValueAt + 2 * index;
			if (index < 0 || 2 * index + 2 > Size(e)) return 0;
			return unchecked((short)U16(at, order != 0));
		}
		/// <summary>The 32-bit value at byte 4 x index of the tag's data (a rational is two of them).</summary>
		public int GetTagDataLong(short index, short order) {
			Entry e = Current;
			if (index < 0 || 4 * index + 4 > Size(e)) return 0;
			return unchecked((int)U32(e.ValueAt + 4 * index, order != 0));
		}
		/// <summary>Copies up to size bytes of the tag's data; returns the number copied.</summary>
		public int GetTagData(byte[] buffer, int size) {
			Entry e = Current;
			int n = Math.Min(Math.Min(size, buffer.Length), Size(e));
			Array.Copy(file, e.ValueAt, buffer, 0, n);
			return n;
		}
		/// <summary>The tag's data as a string, one character per byte; ASCII tags end at their first NUL.</summary>
		public string GetTagDataVBString() {
			Entry e = Current;
			int n = Size(e);
			if (e.Type == 2) {
				int end = Array.IndexOf(file, (byte)0, e.ValueAt, n);
				if (end >= 0) n = end - e.ValueAt;
			}
			return Latin1.GetString(file, e.ValueAt, n);
		}
		/// <summary>Writes value over the current SHORT tag's first component (SaveAs keeps it).</summary>
		public int ModifyTagShort(short value) {
			Entry e = Current;
			if ((e.Type != 3 && e.Type != 8) || e.Count < 1) return 0;
			Put16(file, e.ValueAt, value, e.Motorola);
			return 1;
		}
		#endregion

		#region IPTC
		void ReadPhotoshop(int p, int end) {
			MemoryStream others = new MemoryStream();
			while (p + 12 <= end && file[p] == '8' && file[p + 1] == 'B' && file[p + 2] == 'I' && file[p + 3] == 'M') {
				int start = p, id = U16(p + 4, true);
				int nameLen = file[p + 6];
				int q = p + 6 + ((nameLen + 2) & ~1);
				if (q + 4 > end) break;
				int size = (int)U32(q, true);
				int data = q + 4;
				if (data + size > end) break;
				int next = data + ((size + 1) & ~1);
				if (id == 0x0404) iptc = ReadIim(data, size);
				else if (id != 0x0425) others.Write(file, start, Math.Min(next, end) - start);
				p = next;
			}
			photoshopResources = others.ToArray();
		}
		List<Dataset> ReadIim(int p, int length) {
			List<Dataset> list = new List<Dataset>();
			int end = p + length;
			while (p + 5 <= end && file[p] == 0x1C) {
				int len = U16(p + 3, true), data = p + 5;
				if ((len & 0x8000) != 0) {
					int n = len & 0x7FFF;
					len = 0;
					for (int i = 0; i < n && i < 4; i++) len = (len << 8) | file[data + i];
					data += n;
				}
				if (data + len > end) break;
				list.Add(new Dataset { Record = file[p + 1], Number = file[p + 2], Data = Slice(data, len) });
				p = data + len;
			}
			return list;
		}
		bool Visible(int i) {
			return iptc[i].Record == 2 && iptc[i].Number != 0;
		}
		int NextVisible(int from) {
			if (iptc == null) return -1;
			for (int i = Math.Max(0, from); i < iptc.Count; i++) if (Visible(i)) return i;
			return -1;
		}
		Dataset CurrentDataset {
			get {
				if (iptc == null || iptcCursor < 0 || iptcCursor >= iptc.Count) throw new InvalidOperationException("No current IPTC tag: call IPTCFirstTag first.");
				return iptc[iptcCursor];
			}
		}
		Encoding IptcEncoding {
			get {
				Dataset charset = iptc == null ? null : iptc.Find(d => d.Record == 1 && d.Number == 90);
				bool utf8 = charset != null && charset.Data.Length >= 3 && charset.Data[0] == 0x1B && charset.Data[1] == 0x25 && charset.Data[2] == 0x47;
				return utf8 ? Encoding.UTF8 : Latin1;
			}
		}
		/// <summary>Moves to the first application-record (2:xx) tag; 0 when the file has none.</summary>
		public int IPTCFirstTag() {
			iptcCursor = NextVisible(0);
			return iptcCursor >= 0 ? 1 : 0;
		}
		public int IPTCNextTag() {
			if (iptcCursor < 0) return 0;
			iptcCursor = NextVisible(iptcCursor + 1);
			return iptcCursor >= 0 ? 1 : 0;
		}
		public int IPTCGetTagCode() { return CurrentDataset.Number; }
		public int IPTCGetTagLength() { return CurrentDataset.Data.Length; }
		public string IPTCGetTagDataVBString() { return IptcEncoding.GetString(CurrentDataset.Data); }
		/// <summary>Replaces the current tag's text when it is a tag of that code; 0 otherwise.</summary>
		public int IPTCUpdateTag(short code, string value) {
			if (iptc == null || iptcCursor < 0 || iptcCursor >= iptc.Count || iptc[iptcCursor].Number != code) return 0;
			iptc[iptcCursor].Data = IptcEncoding.GetBytes(value ?? "");
			iptcChanged = true;
			return 1;
		}
		/// <summary>Adds a 2:code tag after the tags of the same or lower code; 0 when the file has no IPTC record
		/// (IPTCCreate makes one).</summary>
		public int IPTCInsertTag(short code, string value) {
			if (iptc == null || code < 0 || code > 255) return 0;
			int at = iptc.Count;
			for (int i = 0; i < iptc.Count; i++) {
				if (iptc[i].Record > 2 || (iptc[i].Record == 2 && iptc[i].Number > code)) { at = i; break; }
			}
			iptc.Insert(at, new Dataset { Record = 2, Number = (byte)code, Data = IptcEncoding.GetBytes(value ?? "") });
			if (iptcCursor >= at) iptcCursor++;
			iptcChanged = true;
			return 1;
		}
		/// <summary>Deletes the current tag and moves to the next; 0 when no tag follows.</summary>
		public int IPTCDeleteTag() {
			if (iptc == null || iptcCursor < 0 || iptcCursor >= iptc.Count) return 0;
			iptc.RemoveAt(iptcCursor);
			iptcChanged = true;
			iptcCursor = NextVisible(iptcCursor);
			return iptcCursor >= 0 ? 1 : 0;
		}
		/// <summary>Gives the file an (empty) IPTC record if it has none; nonzero when the file then has one.</summary>
		public int IPTCCreate() {
			if (file == null || (!isJpeg && !isExif)) return 0;
			if (iptc == null) {
				iptc = new List<Dataset> { new Dataset { Record = 2, Number = 0, Data = new byte[] { 0, 4 } } };
				iptcChanged = true;
			}
			return 1;
		}
		byte[] IimBytes() {
			MemoryStream iim = new MemoryStream();
			foreach (Dataset d in iptc) {
				iim.WriteByte(0x1C);
				iim.WriteByte(d.Record);
				iim.WriteByte(d.Number);
				if (d.Data.Length < 0x8000) {
					iim.WriteByte((byte)(d.Data.Length >> 8));
					iim.WriteByte((byte)d.Data.Length);
				} else {
					iim.Write(new byte[] { 0x80, 0x04 }, 0, 2);
					iim.Write(BigEndian(d.Data.Length), 0, 4);
				}
				iim.Write(d.Data, 0, d.Data.Length);
			}
			return iim.ToArray();
		}
		byte[] PhotoshopSegment() {
			byte[] iim = IimBytes();
			MemoryStream seg = new MemoryStream();
			seg.Write(PhotoshopId, 0, PhotoshopId.Length);
			if (photoshopResources != null) seg.Write(photoshopResources, 0, photoshopResources.Length);
			seg.Write(Encoding.ASCII.GetBytes("8BIM"), 0, 4);
			seg.Write(new byte[] { 0x04, 0x04, 0, 0 }, 0, 4);
			seg.Write(BigEndian(iim.Length), 0, 4);
			seg.Write(iim, 0, iim.Length);
			if ((iim.Length & 1) != 0) seg.WriteByte(0);
			return seg.ToArray();
		}
		#endregion

		#region ICC profile
		public bool ICCProfileExists() { return icc != null; }
		public int ICCProfileCreate() {
			if (!isJpeg) return 0;
			if (icc == null) {
				icc = new byte[0];
				iccChanged = true;
			}
			return 1;
		}
		/// <summary>The embedded profile, one character per byte.</summary>
		public string ICCProfileGetDataVBString() {
			return icc == null ? "" : Latin1.GetString(icc);
		}
		/// <summary>Stores the first length characters (one byte each) as the profile; returns the bytes stored.</summary>
		public int ICCProfileSetDataVBString(string data, int length) {
			if (icc == null || data == null) return 0;
			length = Math.Max(0, Math.Min(length, data.Length));
			icc = Latin1.GetBytes(data.Substring(0, length));
			iccChanged = true;
			return icc.Length;
		}
		#endregion

		#region saving
		/// <summary>Writes the opened file with its changes to fileName; nonzero on success.</summary>
		public int SaveAs(string fileName) {
			if (file == null) return 0;
			try {
				byte[] output;
				if (isJpeg) {
					output = JpegWithChanges();
					if (output == null) return 0;
				} else {
					if (iccChanged) return 0;
					output = iptcChanged ? TiffWithIptc() : file;
				}
				File.WriteAllBytes(fileName, output);
				return 1;
			} catch (IOException) {
				return 0;
			} catch (UnauthorizedAccessException) {
				return 0;
			}
		}
		byte[] JpegWithChanges() {
			MemoryStream o = new MemoryStream();
			o.Write(file, 0, 2);
			bool iptcDone = !iptcChanged, iccDone = !iccChanged;
			foreach (Segment s in segments) {
				bool appHead = s.Marker == 0xE0 || s.Marker == 0xE1;
				if (!appHead && !iccDone) iccDone = WriteIcc(o);
				if (!appHead && !iptcDone) iptcDone = WriteSegment(o, 0xED, PhotoshopSegment());
				bool photoshop = s.Marker == 0xED && StartsWith(s.Start + 4, PhotoshopId);
				bool profile = s.Marker == 0xE2 && StartsWith(s.Start + 4, IccId);
				if ((photoshop && iptcChanged) || (profile && iccChanged)) continue;
				o.Write(file, s.Start, s.Length);
			}
			if (!iccDone) iccDone = WriteIcc(o);
			if (!iptcDone) iptcDone = WriteSegment(o, 0xED, PhotoshopSegment());
			if (!iccDone || !iptcDone) return null;
			o.Write(file, scanStart, file.Length - scanStart);
			return o.ToArray();
		}
		/// <summary>A TIFF keeps its IPTC record in IFD0 tag 33723: the new record is added at the end of the
		/// file, and the tag is pointed at it (IFD0 is written anew at the end when it lacks the tag).</summary>
		byte[] TiffWithIptc() {
			MemoryStream o = new MemoryStream();
			o.Write(file, 0, file.Length);
			if ((o.Length & 1) != 0) o.WriteByte(0);
			byte[] iim = IimBytes();
			int dataAt = (int)o.Length;
			o.Write(iim, 0, iim.Length);
			if ((o.Length & 1) != 0) o.WriteByte(0);
			bool m = mainMotorola;
			byte[] entry = new byte[12];
			Put16(entry, 0, 33723, m);
			Put16(entry, 2, 7, m);
			Put32(entry, 4, iim.Length, m);
			Put32(entry, 8, dataAt, m);
			byte[] output;
			Entry old = Find(0, 33723) ?? (ifds.ContainsKey(0) ? ifds[0].Find(e => e.Tag == 33723) : null);
			if (old != null) {
				output = o.ToArray();
				Array.Copy(entry, 0, output, old.At, 12);
				return output;
			}
			int n = U16(tiffIfd0, m), ifdAt = (int)o.Length;
			List<byte[]> entries = new List<byte[]>();
			for (int i = 0; i < n; i++) entries.Add(Slice(tiffIfd0 + 2 + 12 * i, 12));
			entries.Add(entry);
			entries.Sort((a, b) => (m ? (a[0] << 8) | a[1] : a[0] | (a[1] << 8)).CompareTo(m ? (b[0] << 8) | b[1] : b[0] | (b[1] << 8)));
			byte[] count = new byte[2];
			Put16(count, 0, entries.Count, m);
			o.Write(count, 0, 2);
			foreach (byte[] e in entries) o.Write(e, 0, 12);
			o.Write(file, tiffIfd0 + 2 + 12 * n, 4);
			output = o.ToArray();
			Put32(output, 4, ifdAt, m);
			return output;
		}
		static void Put16(byte[] b, int at, int v, bool motorola) {
			b[at] = (byte)(motorola ? v >> 8 : v);
			b[at + 1] = (byte)(motorola ? v : v >> 8);
		}
		static void Put32(byte[] b, int at, int v, bool motorola) {
			for (int i = 0; i < 4; i++) b[at + i] = (byte)(v >> (motorola ? 24 - 8 * i : 8 * i));
		}
		bool WriteIcc(MemoryStream o) {
			const int chunk = 65519 - 14;
			int parts = Math.Max(1, (icc.Length + chunk - 1) / chunk);
			if (parts > 255) return false;
			for (int i = 0; i < parts; i++) {
				int n = Math.Min(chunk, icc.Length - i * chunk);
				byte[] data = new byte[IccId.Length + 2 + n];
				IccId.CopyTo(data, 0);
				data[IccId.Length] = (byte)(i + 1);
				data[IccId.Length + 1] = (byte)parts;
				Array.Copy(icc, i * chunk, data, IccId.Length + 2, n);
				WriteSegment(o, 0xE2, data);
			}
			return true;
		}
		static bool WriteSegment(MemoryStream o, int marker, byte[] data) {
			if (data.Length + 2 > 0xFFFF) return false;
			o.WriteByte(0xFF);
			o.WriteByte((byte)marker);
			o.WriteByte((byte)((data.Length + 2) >> 8));
			o.WriteByte((byte)(data.Length + 2));
			o.Write(data, 0, data.Length);
			return true;
		}
		#endregion

		#region colour and NEF
		/// <summary>Nonzero for a space other than 0 with existing input and output profiles, which (with
		/// the proof profile where that exists) ConvertColor then converts through.</summary>
		public int SetColorTransform(DP_COLORSPACE space, string inputProfile, string proofProfile, string outputProfile) {
			bool set = space != DP_COLORSPACE.dp_colorspace_none && File.Exists(inputProfile ?? "") && File.Exists(outputProfile ?? "");
			transformInput = set ? File.ReadAllBytes(inputProfile) : null;
			transformProof = set && File.Exists(proofProfile ?? "") ? File.ReadAllBytes(proofProfile) : null;
			transformOutput = set ? File.ReadAllBytes(outputProfile) : null;
			return set ? 1 : 0;
		}
		/// <summary>A new bitmap, the one behind the handle converted by the transform set (perceptual), or 0
		/// when no transform is set or it fails.</summary>
		public int ConvertColor(int hBitmap, string inputProfile, string proofProfile, string outputProfile) {
			if (transformInput == null) return 0;
			using (Bitmap bitmap = AxIMGLISTLib.BitmapHandle.ToBitmap(hBitmap)) {
				if (bitmap == null) return 0;
				try {
					Atalasoft.Imaging.ColorManagement.LittleCms.Transform(bitmap, transformInput, transformProof, transformOutput, 0);
				} catch (Exception) {
					return 0;
				}
				return bitmap.GetHbitmap().ToInt32();
			}
		}
		public void SetDisplayProfilePaths(string monitorProfile, string workingProfile) {
		}
		public void SetNEFColorMapVBString(string map, int length) {
		}
		public void EnableMatrix(int enable) {
			matrixEnabled = enable != 0;
		}
		public void SetMatrixValue(int row, int column, int numerator, int denominator) {
			if (row >= 0 && row < 3 && column >= 0 && column < 3 && denominator != 0) matrix[row, column] = (double)numerator / denominator;
		}
		/// <summary>A GDI bitmap handle of the NEF's largest embedded JPEG, the colour matrix applied when enabled; 0 when there is none.</summary>
		public int GetNEFBitmap(int maxValue, int red, int green, int blue, int mode) {
			Entry best = null, bestLength = null;
			foreach (int ifd in new[] { 8, 1, 7, 0 }) {
				Entry off = Find(ifd, 0x201), len = Find(ifd, 0x202);
				if (off == null || len == null) continue;
				if (bestLength == null || Value(len, 0) > Value(bestLength, 0)) { best = off; bestLength = len; }
			}
			if (best == null) return 0;
			int at = (int)Value(best, 0), length = (int)Value(bestLength, 0);
			if (best == Find(7, 0x201)) at += makerNoteOffset;
			if (at < 0 || length <= 0 || at + length > file.Length) return 0;
			try {
				using (MemoryStream ms = new MemoryStream(file, at, length))
				using (Bitmap img = new Bitmap(ms))
				using (Bitmap rgb = new Bitmap(img.Width, img.Height)) {
					using (Graphics g = Graphics.FromImage(rgb)) {
						System.Drawing.Imaging.ImageAttributes attr = null;
						if (matrixEnabled) {
							attr = new System.Drawing.Imaging.ImageAttributes();
							float[][] m = new float[5][];
							for (int i = 0; i < 5; i++) m[i] = new float[5];
							for (int r = 0; r < 3; r++) for (int c = 0; c < 3; c++) m[c][r] = (float)matrix[r, c];
							m[3][3] = m[4][4] = 1;
							attr.SetColorMatrix(new System.Drawing.Imaging.ColorMatrix(m));
						}
						g.DrawImage(img, new Rectangle(0, 0, img.Width, img.Height), 0, 0, img.Width, img.Height, GraphicsUnit.Pixel, attr);
					}
					return rgb.GetHbitmap().ToInt32();
				}
			} catch (ArgumentException) {
				return 0;
			}
		}
		#endregion

		#region bytes
		int U16(int at, bool motorola) {
			return motorola ? (file[at] << 8) | file[at + 1] : file[at] | (file[at + 1] << 8);
		}
		uint U32(int at, bool motorola) {
			if (at < 0 || at + 4 > file.Length) return 0;
			return motorola
				? (uint)((file[at] << 24) | (file[at + 1] << 16) | (file[at + 2] << 8) | file[at + 3])
				: (uint)(file[at] | (file[at + 1] << 8) | (file[at + 2] << 16) | (file[at + 3] << 24));
		}
		bool StartsWith(int at, byte[] prefix) {
			if (at < 0 || at + prefix.Length > file.Length) return false;
			for (int i = 0; i < prefix.Length; i++) if (file[at + i] != prefix[i]) return false;
			return true;
		}
		byte[] Slice(int at, int length) {
			byte[] b = new byte[Math.Max(0, Math.Min(length, file.Length - at))];
			Array.Copy(file, at, b, 0, b.Length);
			return b;
		}
		static byte[] BigEndian(int v) {
			return new[] { (byte)(v >> 24), (byte)(v >> 16), (byte)(v >> 8), (byte)v };
		}
		#endregion
	}
}
