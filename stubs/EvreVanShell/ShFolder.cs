// Stand-in for the native shell-controls server behind EvreVan: the folder object (a folder by path
// or by special folder) and the small helpers the managed controls share.
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using EvreVan;

namespace EvreVanShell
{
    public class ShFolder : IPTxShFolder
    {
        private string path = "";
        private TPTxCSIDL csidl = TPTxCSIDL.csidlNone;

        /// <summary>Raised when a caller sets the folder, so the owning control follows it.</summary>
        internal event EventHandler Changed;

        public string PathName
        {
            get { return path; }
            set { Set(TPTxCSIDL.csidlNone, value); Changed?.Invoke(this, EventArgs.Empty); }
        }

        /// <summary>csidlNone (28) means a folder given by path; Drives and Network have no path.</summary>
        public TPTxCSIDL CSIDL
        {
            get { return csidl; }
            set { Set(value, value == TPTxCSIDL.csidlNone ? path : PathOf(value)); Changed?.Invoke(this, EventArgs.Empty); }
        }

        public void Clear()
        {
            PathName = "";
        }

        internal void Set(TPTxCSIDL c, string p)
        {
            csidl = c;
            path = p ?? "";
        }

        internal static string PathOf(TPTxCSIDL c)
        {
            // The shell's desktop is the top of its namespace; here that is the file system root.
            if (c == TPTxCSIDL.csidlDesktop) return Path.GetPathRoot(Environment.CurrentDirectory);
            // Environment.SpecialFolder has the shell's CSIDL numbers.
            if (!Enum.IsDefined(typeof(Environment.SpecialFolder), (int)c)) return "";
            return Environment.GetFolderPath((Environment.SpecialFolder)(int)c);
        }

        /// <summary>The roots of the mounted file systems (the shell's "Drives").</summary>
        internal static IEnumerable<string> Drives()
        {
            return DriveInfo.GetDrives().Where(d => d.IsReady && d.DriveType != DriveType.Ram && d.DriveType != DriveType.Unknown).Select(d => d.Name);
        }

        /// <summary>A path compared the same way whatever separators and trailing separator it has.</summary>
        internal static string Norm(string p)
        {
            p = (p ?? "").Replace('\\', Path.DirectorySeparatorChar).Replace('/', Path.DirectorySeparatorChar);
            string t = p.TrimEnd(Path.DirectorySeparatorChar);
            return t == "" || t.EndsWith(":") ? t + Path.DirectorySeparatorChar : t;
        }

        internal static void About(string control)
        {
            MessageBox.Show(control + ": managed shell control (stand-in for the EvreVan ActiveX server).", "About");
        }

        internal static short Button(MouseButtons b)
        {
            return (short)(((b & MouseButtons.Left) != 0 ? 1 : 0) | ((b & MouseButtons.Right) != 0 ? 2 : 0) | ((b & MouseButtons.Middle) != 0 ? 4 : 0));
        }

        internal static short Shift()
        {
            Keys k = Control.ModifierKeys;
            return (short)(((k & Keys.Shift) != 0 ? 1 : 0) | ((k & Keys.Control) != 0 ? 2 : 0) | ((k & Keys.Alt) != 0 ? 4 : 0));
        }
    }

    /// <summary>A control that takes event sinks (the wrappers' multicasters) through AxHost.ConnectionPointCookie.</summary>
    public interface IEventSource
    {
        void Advise(object sink);
        void Unadvise(object sink);
    }

    internal sealed class Sinks<T> : List<T>
    {
        public void Raise(Action<T> call)
        {
            foreach (T sink in ToArray()) call(sink);
        }
    }

    public class ShStrings : IPTxStrings
    {
        private readonly string[] items;
        public ShStrings(IEnumerable<string> items) { this.items = items.ToArray(); }
        public IEnumerator GetEnumerator() { return items.GetEnumerator(); }
    }

    public class ShDataObject : IPTxDataObject
    {
        private readonly ShStrings files;
        public ShDataObject(IEnumerable<string> files) { this.files = new ShStrings(files); }
        public IPTxStrings Files { get { return files; } }
    }
}
