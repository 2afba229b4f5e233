// Stand-in for the native open/save dialog (DorraFenShOpenSaveDlgClass, CLSID c8e24c0a): ShowOpen and
// ShowSave run the WinForms file dialogs with the filter, file name, folder and flags set, and leave
// the chosen file(s) in FileName/Files.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using EvreVan;

namespace EvreVanShell
{
    [Guid("c8e24c0a-e2ca-11d1-81a0-000021559381")]
    public class ShOpenSaveDlg : DorraFenShOpenSaveDlg, IEventSource
    {
        private readonly Sinks<IPTxShOpenSaveDlgEvents> sinks = new Sinks<IPTxShOpenSaveDlgEvents>();

        public ShOpenSaveDlg()
        {
            FileName = DefaultExt = Filter = InitialDir = Title = "";
            FilterIndex = 1;
            Files = new ShStrings(new string[0]);
        }

        void IEventSource.Advise(object sink) { sinks.Add((IPTxShOpenSaveDlgEvents)sink); }
        void IEventSource.Unadvise(object sink) { sinks.Remove((IPTxShOpenSaveDlgEvents)sink); }

        public bool ShowOpen()
        {
            using (OpenFileDialog dlg = new OpenFileDialog())
            {
                dlg.Multiselect = AllowMultiSelect;
                dlg.CheckFileExists = FileMustExist;
                dlg.ShowReadOnly = !HideReadOnly;
                dlg.ReadOnlyChecked = ReadOnly;
                bool ok = Run(dlg);
                if (ok) ReadOnly = dlg.ReadOnlyChecked;
                return ok;
            }
        }

        public bool ShowSave()
        {
            using (SaveFileDialog dlg = new SaveFileDialog())
            {
                dlg.OverwritePrompt = OverwritePrompt;
                dlg.CreatePrompt = CreatePrompt;
                return Run(dlg);
            }
        }

        private bool Run(FileDialog dlg)
        {
            dlg.Filter = Filter;
            dlg.FilterIndex = FilterIndex;
            dlg.FileName = FileName;
            dlg.InitialDirectory = InitialDir;
            dlg.Title = Title;
            dlg.DefaultExt = DefaultExt;
            dlg.AddExtension = DefaultExt != "";
            dlg.RestoreDirectory = NoChangeDir;
            dlg.DereferenceLinks = !NoDereferenceLinks;
            dlg.ValidateNames = !NoValidate;
            dlg.ShowHelp = ShowHelp;
            dlg.HelpRequest += delegate { sinks.Raise(s => s.OnHelp()); };
            Executing = true;
            sinks.Raise(s => s.OnFormShow());
            bool ok = dlg.ShowDialog() == DialogResult.OK;
            if (ok)
            {
                FileName = dlg.FileName;
                Files = new ShStrings(dlg.FileNames);
                FilterIndex = dlg.FilterIndex;
                sinks.Raise(s => s.OnSelectionChanged());
            }
            Executing = false;
            sinks.Raise(s => s.OnFormClose());
            return ok;
        }

        public object _ObjectDefault { get { return FileName; } }
        public string FileTitle { get { return Path.GetFileName(FileName); } }
        public bool ExtensionDifferent
        {
            get { return DefaultExt != "" && !string.Equals(Path.GetExtension(FileName).TrimStart('.'), DefaultExt.TrimStart('.'), StringComparison.OrdinalIgnoreCase); }
        }

        public void AboutBox() { ShFolder.About("Open/save dialog"); }

        public bool Executing { get; private set; }
        public int hWnd { get { return 0; } } // no native window
        public string DefaultExt { get; set; }
        public string FileName { get; set; }
        public IPTxStrings Files { get; set; }
        public string Filter { get; set; }
        public int FilterIndex { get; set; }
        public string InitialDir { get; set; }
        public string Title { get; set; }
        public int FormWidth { get; set; }
        public int FormHeight { get; set; }
        public int FormLeft { get; set; }
        public int FormTop { get; set; }
        public int FormWindowState { get; set; }
        public int FormSplitterPos { get; set; }
        public bool AllowMultiSelect { get; set; }
        public bool CreatePrompt { get; set; }
        public bool FileMustExist { get; set; }
        public bool HideReadOnly { get; set; }
        public bool NoChangeDir { get; set; }
        public bool NoDereferenceLinks { get; set; }
        public bool NoReadOnlyReturn { get; set; }
        public bool NoValidate { get; set; }
        public bool ReadOnly { get; set; }
        public bool ShowHelp { get; set; }
        public bool AllowTree { get; set; }
        public bool ShowTree { get; set; }
        public bool OleDrag { get; set; }
        public bool OleDrop { get; set; }
        public bool ShowHidden { get; set; }
        public bool OverwritePrompt { get; set; }
        public int OwnerHWND { get; set; }
        public stdole.StdFont FormFont { get; set; }
    }
}
