// Stand-in for the native shell folder combo (DorraFenShComboClass, CLSID c8e24c09): a drop-down of
// the desktop, the drives, the user's folder and any folder the caller sets; a change of selection
// raises OnAfterSelChange through the wrapper's multicaster.
using System;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using EvreVan;

namespace EvreVanShell
{
    [Guid("c8e24c09-e2ca-11d1-81a0-000021559381")]
    public class ShCombo : ComboBox, DorraFenShCombo, IEventSource
    {
        private readonly Sinks<IPTxShComboEvents> sinks = new Sinks<IPTxShComboEvents>();
        private readonly ShFolder selectedFolder = new ShFolder();
        private bool selecting;

        private sealed class Entry
        {
            public TPTxCSIDL CSIDL;
            public string Path;
            public override string ToString() { return Path != "" && CSIDL == TPTxCSIDL.csidlNone ? Path : CSIDL.ToString().Substring(5); }
        }

        public ShCombo()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            // The desktop entry holds the file system root of the current directory, which is what
            // ShFolder.PathOf gives for csidlDesktop, not the shell's desktop folder.
            Items.Add(new Entry { CSIDL = TPTxCSIDL.csidlDesktop, Path = ShFolder.PathOf(TPTxCSIDL.csidlDesktop) });
            Items.Add(new Entry { CSIDL = TPTxCSIDL.csidlDrives, Path = "" });
            foreach (string d in ShFolder.Drives()) Items.Add(new Entry { CSIDL = TPTxCSIDL.csidlNone, Path = d });
            Items.Add(new Entry { CSIDL = TPTxCSIDL.csidlPersonal, Path = ShFolder.PathOf(TPTxCSIDL.csidlPersonal) });
            selectedFolder.Changed += delegate { if (!selecting) Show(selectedFolder.CSIDL, selectedFolder.PathName); };
            SelectedIndex = 0; // the desktop, as the tree and the dialog start
        }

        void IEventSource.Advise(object sink) { sinks.Add((IPTxShComboEvents)sink); }
        void IEventSource.Unadvise(object sink) { sinks.Remove((IPTxShComboEvents)sink); }

        public IPTxShFolder SelectedFolder
        {
            get { return selectedFolder; }
            set { selectedFolder.Set(value.CSIDL, value.PathName); Show(value.CSIDL, value.PathName); }
        }

        public void AboutBox() { ShFolder.About("Shell combo"); }

        private void Show(TPTxCSIDL csidl, string path)
        {
            Entry entry = Items.Cast<Entry>().FirstOrDefault(e => csidl != TPTxCSIDL.csidlNone ? e.CSIDL == csidl
                : e.Path != "" && string.Equals(ShFolder.Norm(e.Path), ShFolder.Norm(path), StringComparison.OrdinalIgnoreCase));
            if (entry == null && csidl == TPTxCSIDL.csidlNone && path == "")
            {
                SelectedIndex = -1; // cleared
                return;
            }
            if (entry == null)
            {
                entry = new Entry { CSIDL = csidl, Path = path };
                Items.Add(entry);
            }
            SelectedItem = entry;
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            Entry entry = SelectedItem as Entry;
            if (entry == null) return;
            selecting = true;
            selectedFolder.Set(entry.CSIDL, entry.Path);
            selecting = false;
            sinks.Raise(s => s.OnAfterSelChange());
        }
    }
}
