// Stand-in for Scripting.FileSystemObject (the scripting runtime's drive list), used for card detection,
// card formatting and offline media. Drives are this machine's mounted file systems from System.IO.DriveInfo:
// Path is the mount point, VolumeName its last part (removable media are mounted under their label), and
// SerialNumber the file system id. There are no drive letters.
using System;
using System.Collections;
using System.IO;
using System.Linq;
using Mono.Unix.Native;

namespace Scripting
{
    public enum DriveTypeConst { Removable = 1, Fixed = 2, CDRom = 4 }

    public class FileSystemObject
    {
        public Drives Drives { get { return new Drives(); } }

        // The drive holding the path.
        public Drive GetDrive(string DriveSpec)
        {
            var full = System.IO.Path.GetFullPath(DriveSpec);
            return Drives.Cast<Drive>().Where(d => IsUnder(full, d.Info.RootDirectory.FullName))
                .OrderByDescending(d => d.Info.RootDirectory.FullName.Length).FirstOrDefault();
        }

        static bool IsUnder(string path, string root)
        {
            root = root.TrimEnd('/') + "/";
            return (path.TrimEnd('/') + "/").StartsWith(root, StringComparison.Ordinal);
        }
    }

    public class Drives : IEnumerable
    {
        readonly Drive[] drives = DriveInfo.GetDrives().Select(d => new Drive(d)).ToArray();

        public IEnumerator GetEnumerator() { return drives.GetEnumerator(); }
    }

    public class Drive
    {
        internal readonly DriveInfo Info;

        internal Drive(DriveInfo info) { Info = info; }

        public string Path { get { var r = Info.RootDirectory.FullName; return r.Length > 1 ? r.TrimEnd('/') : r; } }
        public string DriveLetter { get { return ""; } }
        public string VolumeName { get { return System.IO.Path.GetFileName(Path.TrimEnd('/')); } }
        public long AvailableSpace { get { return Info.AvailableFreeSpace; } }
        public long TotalSize { get { return Info.TotalSize; } }

        public int SerialNumber
        {
            get
            {
                Statvfs s;
                return Syscall.statvfs(Path, out s) == 0 ? unchecked((int)s.f_fsid) : 0;
            }
        }

        public DriveTypeConst DriveType
        {
            get
            {
                switch (Info.DriveType)
                {
                    case System.IO.DriveType.CDRom: return DriveTypeConst.CDRom;
                    case System.IO.DriveType.Removable: return DriveTypeConst.Removable;
                }
                // Desktops mount cards and sticks under /media or /run/media.
                var p = Path + "/";
                return p.StartsWith("/media/") || p.StartsWith("/run/media/") ? DriveTypeConst.Removable : DriveTypeConst.Fixed;
            }
        }
    }
}
