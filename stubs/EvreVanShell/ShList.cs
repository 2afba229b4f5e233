// Stand-in for the native shell file list (DorraFenShListClass, CLSID c8e24c08) and group control
// (DorraFenGroupClass, CLSID c8e24c06). Their wrappers forward only AboutBox and events: the list
// shows the entries of the current folder and reports clicks and selection; the group is a panel
// that reports clicks and mouse actions.
using System;
using System.IO;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using EvreVan;

namespace EvreVanShell
{
    [Guid("c8e24c08-e2ca-11d1-81a0-000021559381")]
    public class ShList : ListView, DorraFenShList, IEventSource
    {
        private readonly Sinks<IPTxShListEvents> sinks = new Sinks<IPTxShListEvents>();

        private sealed class Item : ListViewItem, IPTxShListItem
        {
            public Item(string path) : base(Path.GetFileName(path)) { }
        }

        public ShList()
        {
            View = View.List;
            MultiSelect = false;
            foreach (string entry in Directory.GetFileSystemEntries(Environment.CurrentDirectory)) Items.Add(new Item(entry));
        }

        void IEventSource.Advise(object sink) { sinks.Add((IPTxShListEvents)sink); }
        void IEventSource.Unadvise(object sink) { sinks.Remove((IPTxShListEvents)sink); }

        public void AboutBox() { ShFolder.About("Shell list"); }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            IPTxShListItem item = SelectedItems.Count > 0 ? (Item)SelectedItems[0] : null;
            sinks.Raise(s => s.OnAfterSelectionChange(item));
        }

        protected override void OnClick(EventArgs e) { base.OnClick(e); sinks.Raise(s => s.OnClick()); }

        protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); sinks.Raise(s => s.OnDblClick()); }
    }

    [Guid("c8e24c06-e2ca-11d1-81a0-000021559381")]
    public class Group : Panel, DorraFenGroup, IEventSource
    {
        private readonly Sinks<IPTxGroupEvents> sinks = new Sinks<IPTxGroupEvents>();

        void IEventSource.Advise(object sink) { sinks.Add((IPTxGroupEvents)sink); }
        void IEventSource.Unadvise(object sink) { sinks.Remove((IPTxGroupEvents)sink); }

        public void AboutBox() { ShFolder.About("Group"); }

        protected override void OnClick(EventArgs e) { base.OnClick(e); sinks.Raise(s => s.OnClick()); }

        protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); sinks.Raise(s => s.OnDblClick()); }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            base.OnMouseDown(e);
            sinks.Raise(s => s.OnMouseDown(ShFolder.Button(e.Button), ShFolder.Shift(), e.X, e.Y));
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            sinks.Raise(s => s.OnMouseMove(ShFolder.Button(e.Button), ShFolder.Shift(), e.X, e.Y));
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            base.OnMouseUp(e);
            sinks.Raise(s => s.OnMouseUp(ShFolder.Button(e.Button), ShFolder.Shift(), e.X, e.Y));
        }
    }
}
