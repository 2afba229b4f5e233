// Stand-in for the native shell folder tree (DorraFenShTreeClass, CLSID c8e24c07): a TreeView of the
// real file system below BaseFolder, with check boxes, the right-click menu the caller fills, file
// drops and new folders. Its events reach the wrapper through the wrapper's multicaster.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using EvreVan;

namespace EvreVanShell
{
    [Guid("c8e24c07-e2ca-11d1-81a0-000021559381")]
    public class ShTree : TreeView, DorraFenShTree, IEventSource
    {
        private readonly Sinks<IPTxShTreeEvents> sinks = new Sinks<IPTxShTreeEvents>();
        private readonly ShFolder baseFolder = new ShFolder();
        private readonly ShFolder selectedFolder = new ShFolder();
        private bool selecting;
        private ContextMenuStrip menuStrip;

        public ShTree()
        {
            HideSelection = false;
            AllowDrop = true;
            baseFolder.Changed += delegate { Fill(); };
            selectedFolder.Changed += delegate { if (!selecting) SelectPath(selectedFolder.PathName); };
            baseFolder.CSIDL = TPTxCSIDL.csidlDesktop;
        }

        void IEventSource.Advise(object sink) { sinks.Add((IPTxShTreeEvents)sink); }
        void IEventSource.Unadvise(object sink) { sinks.Remove((IPTxShTreeEvents)sink); }

        public IPTxShFolder BaseFolder
        {
            get { return baseFolder; }
            set { baseFolder.Set(value.CSIDL, value.PathName); Fill(); }
        }

        public IPTxShFolder SelectedFolder
        {
            get { return selectedFolder; }
            set { SelectPath(value.PathName); }
        }

        /// <summary>
        /// Enumeration covers only the nodes built so far: folders never expanded add no children,
        /// and the placeholder nodes, which are plain TreeNodes, are skipped.
        /// </summary>
        IPTxShTreeNodes IPTxShTree.Nodes { get { return new ShTreeNodes(this); } }

        IPTxShTreeNode IPTxShTree.HitTest(float x, float y)
        {
            return GetNodeAt((int)x, (int)y) as ShTreeNode;
        }

        public bool CreateNewFolder(bool aEditName)
        {
            ShTreeNode parent = SelectedNode as ShTreeNode;
            if (parent == null || parent.PathName == "") return false;
            string name = "New Folder";
            for (int i = 2; Directory.Exists(Path.Combine(parent.PathName, name)); i++) name = "New Folder (" + i + ")";
            string dir = Path.Combine(parent.PathName, name);
            try { Directory.CreateDirectory(dir); }
            catch (Exception) { return false; }
            parent.Reload();
            parent.Expand();
            ShTreeNode node = parent.Nodes.OfType<ShTreeNode>().First(n => n.PathName == dir);
            SelectedNode = node;
            if (aEditName)
            {
                LabelEdit = true;
                node.BeginEdit();
            }
            return true;
        }

        public void AboutBox() { ShFolder.About("Shell tree"); }

        private void Fill()
        {
            BeginUpdate();
            Nodes.Clear();
            ShTreeNode root;
            if (baseFolder.PathName == "")
            {
                // Drives, Network, ...: a folder with no path of its own.
                root = new ShTreeNode(baseFolder.CSIDL.ToString().Substring(5), "");
                if (baseFolder.CSIDL == TPTxCSIDL.csidlDrives)
                    foreach (string d in ShFolder.Drives()) root.Nodes.Add(new ShTreeNode(d, d));
            }
            else
            {
                root = new ShTreeNode(baseFolder.PathName, baseFolder.PathName);
            }
            Nodes.Add(root);
            root.Expand();
            EndUpdate();
        }

        private void SelectPath(string path)
        {
            string target = ShFolder.Norm(path);
            TreeNodeCollection level = Nodes;
            while (level != null)
            {
                TreeNodeCollection next = null;
                foreach (ShTreeNode n in level.OfType<ShTreeNode>())
                {
                    string p = ShFolder.Norm(n.PathName);
                    if (n.PathName != "" && string.Equals(p, target, StringComparison.OrdinalIgnoreCase))
                    {
                        SelectedNode = n;
                        return;
                    }
                    string prefix = p.EndsWith(Path.DirectorySeparatorChar.ToString()) ? p : p + Path.DirectorySeparatorChar;
                    if (n.PathName == "" || target.StartsWith(prefix, StringComparison.OrdinalIgnoreCase))
                    {
                        n.Load();
                        n.Expand();
                        next = n.Nodes;
                        break;
                    }
                }
                level = next;
            }
            selecting = true;
            selectedFolder.PathName = path; // outside the tree: kept as given
            selecting = false;
        }

        protected override void OnBeforeExpand(TreeViewCancelEventArgs e)
        {
            ShTreeNode node = e.Node as ShTreeNode;
            if (node != null) node.Load();
            base.OnBeforeExpand(e);
        }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            ShTreeNode node = e.Node as ShTreeNode;
            if (node == null) return;
            selecting = true;
            if (node.PathName == "") selectedFolder.Set(baseFolder.CSIDL, "");
            else selectedFolder.PathName = node.PathName;
            selecting = false;
            sinks.Raise(s => s.OnAfterSelChange(node));
        }

        protected override void OnAfterLabelEdit(NodeLabelEditEventArgs e)
        {
            base.OnAfterLabelEdit(e);
            LabelEdit = false;
            ShTreeNode node = e.Node as ShTreeNode;
            if (e.Label == null || node == null || node.PathName == "") return;
            string dir = Path.Combine(Path.GetDirectoryName(node.PathName.TrimEnd(Path.DirectorySeparatorChar)), e.Label);
            try { Directory.Move(node.PathName, dir); }
            catch (Exception) { e.CancelEdit = true; return; }
            node.Rename(dir);
            if (node.IsSelected) OnAfterSelect(new TreeViewEventArgs(node));
        }

        protected override void OnNodeMouseDoubleClick(TreeNodeMouseClickEventArgs e)
        {
            base.OnNodeMouseDoubleClick(e);
            sinks.Raise(s => s.OnDblClick());
        }

        protected override void OnNodeMouseClick(TreeNodeMouseClickEventArgs e)
        {
            base.OnNodeMouseClick(e);
            if (e.Button == MouseButtons.Right) ShowMenu((ShTreeNode)e.Node, e.Location);
        }

        /// <summary>The shell menu of a node: the caller adds its commands in OnBeforeShellMenuPopup.</summary>
        internal void ShowMenu(ShTreeNode node, Point at)
        {
            bool cancel = false;
            ShContextMenu menu = new ShContextMenu();
            sinks.Raise(s => s.OnBeforeShellMenuPopup(menu, node, ShContextMenu.FirstCustomId, ref cancel));
            // ShContextMenu starts empty, so when no handler adds items, no menu appears at all.
            if (cancel || menu.Items.Count == 0) return;
            if (menuStrip != null) menuStrip.Dispose();
            menuStrip = new ContextMenuStrip();
            foreach (ShMenuItem item in menu.Items)
            {
                if (item.Caption == "-")
                {
                    menuStrip.Items.Add(new ToolStripSeparator());
                    continue;
                }
                int id = item.Id;
                menuStrip.Items.Add(item.Caption, null, delegate
                {
                    bool cancelDefault = false;
                    // cancelDefault is not read afterwards, because no default shell command runs
                    // after the caller's handler.
                    sinks.Raise(s => s.OnAfterShellMenuSelection(node, id, ref cancelDefault));
                });
            }
            menuStrip.Show(this, at);
        }

        protected override void OnDragOver(DragEventArgs e)
        {
            base.OnDragOver(e);
            e.Effect = e.Data.GetDataPresent(DataFormats.FileDrop) ? e.AllowedEffect & (DragDropEffects.Copy | DragDropEffects.Move) : DragDropEffects.None;
        }

        protected override void OnDragDrop(DragEventArgs e)
        {
            base.OnDragDrop(e);
            string[] files = e.Data.GetData(DataFormats.FileDrop) as string[];
            if (files == null) return;
            Point at = PointToClient(new Point(e.X, e.Y));
            Drop(files, at, ShFolder.Button(MouseButtons), (int)e.Effect);
        }

        /// <summary>Files dropped at a point: the caller's handler decides (HitTest gives the folder).
        /// The drop effect it leaves is returned; the shell's own copy/move is not done here.</summary>
        internal int Drop(IEnumerable<string> files, Point at, short button, int effect)
        {
            ShDataObject data = new ShDataObject(files);
            short shift = ShFolder.Shift();
            sinks.Raise(s => s.OnOleDragDrop(data, ref effect, ref button, ref shift, at.X, at.Y));
            return effect;
        }
    }

    public class ShTreeNode : TreeNode, IPTxShTreeNode
    {
        private bool loaded;

        public ShTreeNode(string text, string path) : base(text)
        {
            PathName = path;
            loaded = path == "";
            if (!loaded && HasFolders(path)) Nodes.Add(new TreeNode()); // shows the expander until loaded
        }

        public string PathName { get; private set; }

        public string DisplayName { get { return Text; } }

        public bool Selected
        {
            get { return IsSelected; }
            set { if (value && TreeView != null) TreeView.SelectedNode = this; }
        }

        internal void Load()
        {
            if (loaded) return;
            loaded = true;
            Nodes.Clear();
            foreach (string dir in Folders(PathName)) Nodes.Add(new ShTreeNode(Path.GetFileName(dir), dir));
        }

        internal void Reload()
        {
            loaded = false;
            Load();
        }

        internal void Rename(string path)
        {
            PathName = path;
            Text = Path.GetFileName(path);
            Collapse();
            loaded = false;
            Nodes.Clear();
            if (HasFolders(path)) Nodes.Add(new TreeNode());
        }

        private static IEnumerable<string> Folders(string path)
        {
            try
            {
                // Folders whose names start with a dot, and folders with the Hidden attribute, are
                // always left out; this control has no setting to show them.
                return Directory.GetDirectories(path).Where(d => !Path.GetFileName(d).StartsWith(".") && (File.GetAttributes(d) & FileAttributes.Hidden) == 0)
                    .OrderBy(d => d, StringComparer.CurrentCultureIgnoreCase).ToArray();
            }
            catch (Exception) { return new string[0]; } // unreadable folder: no children
        }

        private static bool HasFolders(string path)
        {
            return Folders(path).Any();
        }
    }

    /// <summary>All nodes of the tree, depth first.</summary>
    public class ShTreeNodes : IPTxShTreeNodes
    {
        private readonly TreeView tree;
        public ShTreeNodes(TreeView tree) { this.tree = tree; }

        public IEnumerator GetEnumerator() { return All(tree.Nodes).GetEnumerator(); }

        private static IEnumerable<ShTreeNode> All(TreeNodeCollection nodes)
        {
            foreach (ShTreeNode n in nodes.OfType<ShTreeNode>())
            {
                yield return n;
                foreach (ShTreeNode c in All(n.Nodes)) yield return c;
            }
        }
    }

    public class ShContextMenu : DorraFenContextMenu
    {
        /// <summary>The menu has no shell commands of its own, so custom ids start at 1 (0 is a separator's).</summary>
        internal const int FirstCustomId = 1;
        internal readonly ShMenuItems Items = new ShMenuItems();
        public IPTxMenuItems MenuItems { get { return Items; } }
    }

    public class ShMenuItems : List<ShMenuItem>, IPTxMenuItems
    {
        public IPTxMenuItem InsertItem(int aPosition, int aId, string aCaption)
        {
            ShMenuItem item = new ShMenuItem(aId, aCaption);
            Insert(Math.Max(0, Math.Min(aPosition, Count)), item);
            return item;
        }
    }

    public class ShMenuItem : IPTxMenuItem
    {
        public readonly int Id;
        public readonly string Caption;
        public ShMenuItem(int id, string caption) { Id = id; Caption = caption; }
    }
}
