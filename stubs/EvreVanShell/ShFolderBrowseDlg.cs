// Stand-in for the native folder-browse dialog (DorraFenShFolderBrowseDlgClass, CLSID c8e24c0b):
// Show() runs the WinForms folder dialog from BaseFolder with Title, starting at SelectedFolder, and
// leaves the chosen path in SelectedFolder; OnFormShow/OnSelectionChanged/OnFormClose go to the sinks.
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using EvreVan;

namespace EvreVanShell
{
    [Guid("c8e24c0b-e2ca-11d1-81a0-000021559381")]
    public class ShFolderBrowseDlg : DorraFenShFolderBrowseDlg, IEventSource
    {
        private readonly Sinks<IPTxShFolderBrowseDlgEvents> sinks = new Sinks<IPTxShFolderBrowseDlgEvents>();
        private readonly ShFolder baseFolder = new ShFolder();
        private readonly ShFolder selectedFolder = new ShFolder();

        public ShFolderBrowseDlg()
        {
            baseFolder.CSIDL = TPTxCSIDL.csidlDesktop;
            Title = "";
            StatusText = "";
            OkEnabled = true;
            CreateDeleteButtons = true;
        }

        void IEventSource.Advise(object sink) { sinks.Add((IPTxShFolderBrowseDlgEvents)sink); }
        void IEventSource.Unadvise(object sink) { sinks.Remove((IPTxShFolderBrowseDlgEvents)sink); }

        public bool Show()
        {
            bool ok;
            Executing = true;
            sinks.Raise(s => s.OnFormShow());
            using (FolderBrowserDialog dlg = new FolderBrowserDialog())
            {
                dlg.Description = Title;
                dlg.ShowNewFolderButton = CreateDeleteButtons && !ReadOnly;
                // A base folder given only by path is not applied, because
                // FolderBrowserDialog.RootFolder takes only Environment.SpecialFolder values, so
                // the dialog keeps its default desktop root and the path only goes into
                // SelectedPath.
                if (baseFolder.CSIDL != TPTxCSIDL.csidlNone && Enum.IsDefined(typeof(Environment.SpecialFolder), (int)baseFolder.CSIDL))
                    dlg.RootFolder = (Environment.SpecialFolder)(int)baseFolder.CSIDL;
                dlg.SelectedPath = selectedFolder.PathName != "" ? selectedFolder.PathName : baseFolder.PathName;
                ok = dlg.ShowDialog() == DialogResult.OK;
                if (ok)
                {
                    selectedFolder.PathName = dlg.SelectedPath;
                    // FolderBrowserDialog reports nothing while it is open, so OnSelectionChanged
                    // is raised only once, after OK, and not as the user moves between folders.
                    sinks.Raise(s => s.OnSelectionChanged());
                }
            }
            Executing = false;
            sinks.Raise(s => s.OnFormClose());
            return ok;
        }

        public IPTxShFolder BaseFolder
        {
            get { return baseFolder; }
            set { baseFolder.Set(value.CSIDL, value.PathName); }
        }

        public IPTxShFolder SelectedFolder
        {
            get { return selectedFolder; }
            set { selectedFolder.Set(value.CSIDL, value.PathName); }
        }

        public string SelectedPathName
        {
            get { return selectedFolder.PathName; }
            set { selectedFolder.PathName = value; }
        }

        public void AboutBox() { ShFolder.About("Folder browse dialog"); }

        public bool Executing { get; private set; }
        public int hWnd { get { return 0; } } // no native window
        public string Title { get; set; }
        /// <summary>
        /// Show reads only Title, CreateDeleteButtons, ReadOnly and the two folders; StatusText and
        /// every property below it are only stored, and FolderBrowserDialog has no setting for the
        /// form's size, position, font or owner.
        /// </summary>
        public string StatusText { get; set; }
        public bool OkEnabled { get; set; }
        public int FormWidth { get; set; }
        public int FormHeight { get; set; }
        public int FormLeft { get; set; }
        public int FormTop { get; set; }
        public int FormWindowState { get; set; }
        public bool CreateDeleteButtons { get; set; }
        public bool ContextMenus { get; set; }
        public bool ReadOnly { get; set; }
        public bool IncludeNonFolders { get; set; }
        public bool OleDrag { get; set; }
        public bool OleDrop { get; set; }
        public bool CreateFolderIcon { get; set; }
        public bool DeleteFolderIcon { get; set; }
        public bool VirtualFolders { get; set; }
        public bool ShowHidden { get; set; }
        public int OwnerHWND { get; set; }
        public stdole.StdFont FormFont { get; set; }
    }
}
