// Stand-in for AxDPSYNCLib.AxDPSync, the maker's folder synchroniser ActiveX (Travel & Return,
// and the preview cache in Options). It walks the source tree, creates missing folders in the
// target, copies or moves new and changed files, and raises Notify for each folder and file step.
// A Notify handler may call ChangeDestination: "" skips the file (the handler has dealt with it),
// a path sends it there instead.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace AxDPSYNCLib {
	public class _DDPSyncEvents_NotifyEvent {
		public string pSrc;
		public string pDest;
		/// <summary>0 dir entered, 1 dir exited, 2 dir created, 3 file move, 4 file copy, 5 conflict.</summary>
		public int type;
		public _DDPSyncEvents_NotifyEvent(string pSrc, string pDest, int type) {
			this.pSrc = pSrc;
			this.pDest = pDest;
			this.type = type;
		}
	}
	public delegate void _DDPSyncEvents_NotifyEventHandler(object sender, _DDPSyncEvents_NotifyEvent e);

	public class AxDPSync : Control, ISupportInitialize {
		const int DirEnter = 0, DirExit = 1, DirCreate = 2, FileMove = 3, FileCopy = 4, FileConflict = 5;
		string source = "", target = "";
		string changedDestination;

		public AxHost.State OcxState { get; set; }
		public ContainerControl ContainingControl { get; set; }
		public void BeginInit() { }
		public void EndInit() { }

		public event _DDPSyncEvents_NotifyEventHandler Notify;

		public void SetSourcePath(string path) { source = path ?? ""; }
		public void SetTargetPath(string path) { target = path ?? ""; }
		/// <summary>Called from a Notify handler: the file goes to this path instead, or nowhere for "".</summary>
		public void ChangeDestination(string path) { changedDestination = path ?? ""; }

		/// <summary>Creates in the target every folder of the source tree that it lacks; copies no files.</summary>
		public bool Replicate() {
			try {
				Walk(source, target, -1);
				return true;
			} catch (Exception) {
				return false;
			}
		}
		/// <summary>Copies (mode 0) or moves (mode 1) the source tree's new and changed files into the target.
		/// A target file that is newer, or as new but different, is a conflict: Notify is raised and the
		/// source stays (the handler files it itself).</summary>
		public bool Synchronize(int mode) {
			try {
				return Walk(source, target, mode == 1 ? FileMove : FileCopy);
			} catch (Exception) {
				return false;
			}
		}
		bool Walk(string src, string dest, int fileAction) {
			bool ok = true;
			Raise(src, dest, DirEnter);
			if (!Directory.Exists(dest)) {
				Raise(src, dest, DirCreate);
				Directory.CreateDirectory(dest);
			}
			if (fileAction >= 0) {
				foreach (string file in Directory.GetFiles(src).OrderBy(f => f, StringComparer.OrdinalIgnoreCase)) {
					string to = Path.Combine(dest, Path.GetFileName(file));
					try {
						SyncFile(file, to, fileAction);
					} catch (IOException) {
						ok = false;
					} catch (UnauthorizedAccessException) {
						ok = false;
					}
				}
			}
			foreach (string dir in Directory.GetDirectories(src).OrderBy(d => d, StringComparer.OrdinalIgnoreCase))
				ok &= Walk(dir, Path.Combine(dest, Path.GetFileName(dir)), fileAction);
			Raise(src, dest, DirExit);
			return ok;
		}
		void SyncFile(string from, string to, int action) {
			FileInfo s = new FileInfo(from), d = new FileInfo(to);
			// A source the handler has already taken (a sidecar moved with its image) is still notified.
			if (d.Exists && s.Exists) {
				if (d.Length == s.Length && d.LastWriteTimeUtc == s.LastWriteTimeUtc) return;
				if (d.LastWriteTimeUtc >= s.LastWriteTimeUtc) {
					Raise(from, to, FileConflict);
					return;
				}
			}
			string changed = Raise(from, to, action);
			if (changed == "") return;
			Transfer(from, changed ?? to, action);
		}
		static void Transfer(string from, string to, int action) {
			if (!File.Exists(from)) return;
			Directory.CreateDirectory(Path.GetDirectoryName(to));
			if (action == FileMove) {
				if (File.Exists(to)) File.Delete(to);
				File.Move(from, to);
			} else {
				File.Copy(from, to, true);
				File.SetLastWriteTimeUtc(to, File.GetLastWriteTimeUtc(from));
			}
		}
		/// <summary>Raises Notify; returns the destination the handler set with ChangeDestination, or null.</summary>
		string Raise(string src, string dest, int type) {
			changedDestination = null;
			Notify?.Invoke(this, new _DDPSyncEvents_NotifyEvent(src, dest, type));
			return changedDestination;
		}

		/// <summary>Total bytes of the files in folder (and below) whose extension is ext.</summary>
		public int CheckCache(string folder, string ext) {
			long total = CacheFiles(folder, ext).Sum(f => f.Length);
			return (int)Math.Min(int.MaxValue, total);
		}
		/// <summary>Deletes the least recently used cache files until the total is at most maxBytes;
		/// returns the number of files deleted. The last three arguments are not used here (004 passes 0).</summary>
		public int MaintainCache(string folder, string ext, long maxBytes, int reserved1, int reserved2, int reserved3) {
			List<FileInfo> files = CacheFiles(folder, ext).OrderBy(f => f.LastAccessTimeUtc > f.LastWriteTimeUtc ? f.LastAccessTimeUtc : f.LastWriteTimeUtc).ToList();
			long total = files.Sum(f => f.Length);
			int deleted = 0;
			foreach (FileInfo f in files) {
				if (total <= maxBytes) break;
				try {
					f.Delete();
					total -= f.Length;
					deleted++;
				} catch (IOException) {
				} catch (UnauthorizedAccessException) {
				}
			}
			return deleted;
		}
		static IEnumerable<FileInfo> CacheFiles(string folder, string ext) {
			if (!Directory.Exists(folder)) return Enumerable.Empty<FileInfo>();
			string e = (ext ?? "").StartsWith(".") ? ext : "." + ext;
			return new DirectoryInfo(folder).GetFiles("*", SearchOption.AllDirectories)
				.Where(f => string.Equals(f.Extension, e, StringComparison.OrdinalIgnoreCase));
		}
	}
}
