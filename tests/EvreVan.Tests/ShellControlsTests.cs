// The shell-control jobs through the AxEvreVan wrappers and their event multicasters, as 004 uses
// them (folder tree ctlDirTree, drive combo ctlDrives, folder dialog ctlFolderBrowser).
using System;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using AxEvreVan;
using EvreVan;
using Xunit;

/// <summary>
/// Each test gets a shown form holding a folder tree rooted at a temporary folder with the two
/// subfolders Alps and Coast.
/// </summary>
public class ShellControlsTests : IDisposable
{
    private readonly string root = Path.Combine(Path.GetTempPath(), "evrevan-" + Guid.NewGuid().ToString("N"));
    private readonly Form form = new Form();
    private readonly AxDorraFenShTree tree = new AxDorraFenShTree();

    public ShellControlsTests()
    {
        Directory.CreateDirectory(Path.Combine(root, "Alps"));
        Directory.CreateDirectory(Path.Combine(root, "Coast"));
        tree.Dock = DockStyle.Fill;
        form.Controls.Add(tree);
        // Rooting the tree here makes Alps and Coast its top-level nodes.
        tree.BaseFolder.PathName = root;
        // The form is shown and the message queue pumped once before the tests look at the tree's
        // nodes.
        form.Show();
        Application.DoEvents();
    }

    public void Dispose()
    {
        // Disposing the form disposes the controls added to it, before the folders are deleted.
        form.Dispose();
        Directory.Delete(root, true);
    }

    [Fact]
    public void SelectingAFolderReachesTheHandlerWithItsPath()
    {
        string selected = null;
        tree.OnAfterSelChange += (s, e) => selected = e.aSelectedNode.PathName;
        // The assertion right after the assignment shows the handler ran before the setter
        // returned.
        tree.SelectedFolder.PathName = Path.Combine(root, "Coast");
        Assert.Equal(Path.Combine(root, "Coast"), selected);
        Assert.Equal(selected, tree.SelectedFolder.PathName);
    }

    [Fact]
    public void ShellMenuTakesTheCallersCommandAndReportsItsId()
    {
        IPTxShTreeNode node = tree.Nodes.Cast<IPTxShTreeNode>().First(n => n.DisplayName == "Alps");
        IPTxMenuItem item = null;
        int chosen = -1;
        // With 1000 passed as the next free id, the inserted item gets 1001, the id that the
        // selection below reports.
        tree.OnBeforeShellMenuPopup += (s, e) => item = e.aMenu.MenuItems.InsertItem(0, e.aNextCustomMenuId + 1, "Catalog Folder");
        tree.OnAfterShellMenuSelection += (s, e) => { chosen = e.aSelectedMenuId; e.aCancelDefaultBehaviour = true; };
        // The multicaster is called directly, standing where the shell control raises its events.
        // Its ref flags carry the handlers' answers back.
        var sink = new AxDorraFenShTreeEventMulticaster(tree);
        var menu = new EvreVanShell.ShContextMenu();
        bool cancelMenu = false, cancelDefault = false;
        sink.OnBeforeShellMenuPopup(menu, node, 1000, ref cancelMenu);
        sink.OnAfterShellMenuSelection(node, 1001, ref cancelDefault);
        Assert.Same(item, menu.MenuItems.Cast<IPTxMenuItem>().Single());
        Assert.Equal(1001, chosen);
        Assert.True(cancelDefault); // the handler's answer goes back to the control
    }

    [Fact]
    public void DropIsRefusedByTheHandlerWhichFindsTheTargetFolder()
    {
        IPTxShTreeNode alps = tree.Nodes.Cast<IPTxShTreeNode>().First(n => n.DisplayName == "Alps");
        // The drop point is 2 pixels inside the Alps node's top-left corner, so HitTest there
        // resolves to Alps.
        var bounds = ((TreeNode)alps).Bounds;
        string target = null, file = null;
        tree.OnOleDragDrop += (s, e) =>
        {
            e.aEffect = (int)DragDropEffects.None;
            file = e.aData.Files.Cast<string>().Single();
            target = tree.HitTest(e.ax, e.ay).PathName;
        };
        int effect = (int)DragDropEffects.Move;
        short button = 1, shift = 0;
        // The drop offers Move. The handler sets the effect to None, which is 0, as checked below.
        new AxDorraFenShTreeEventMulticaster(tree).OnOleDragDrop(new EvreVanShell.ShDataObject(new[] { "/tmp/a.jpg" }), ref effect, ref button, ref shift, bounds.X + 2, bounds.Y + 2);
        Assert.Equal(0, effect);
        Assert.Equal("/tmp/a.jpg", file);
        Assert.Equal(Path.Combine(root, "Alps"), target);
    }

    [Fact]
    public void DriveComboReportsTheFolderChosenInIt()
    {
        var combo = new AxDorraFenShCombo();
        form.Controls.Add(combo);
        string seen = null;
        combo.OnAfterSelChange += (s, e) => seen = combo.SelectedFolder.PathName;
        // Choosing the drives folder reaches the handler with an empty PathName.
        combo.SelectedFolder.CSIDL = TPTxCSIDL.csidlDrives;
        Assert.Equal("", seen);
        combo.SelectedFolder.PathName = root;
        Assert.Equal(root, seen);
        // Setting a path afterwards replaces the special-folder choice, so CSIDL reads csidlNone.
        Assert.Equal(TPTxCSIDL.csidlNone, combo.SelectedFolder.CSIDL);
    }

    [Fact]
    public void FolderDialogShowsAtTheGivenFolderAndReturnsTheChosenPath()
    {
        var dialog = new AxDorraFenShFolderBrowseDlg();
        form.Controls.Add(dialog);
        bool shown = false;
        dialog.OnFormShow += (s, e) =>
        {
            shown = true;
            // The dialog is modal, so a timer polls every 500 ms for the newest form other than
            // the test's own. It waits until that form has an OK button, then stops the timer and
            // clicks it.
            var timer = new Timer { Interval = 500 };
            timer.Tick += (t, a) =>
            {
                Form open = Application.OpenForms.Cast<Form>().LastOrDefault(f => f != form);
                Button ok = open == null ? null : open.Controls.OfType<Button>().FirstOrDefault(b => b.Text == "OK");
                if (ok == null) return;
                timer.Dispose();
                ok.PerformClick();
            };
            timer.Start();
        };
        dialog.BaseFolder.CSIDL = 0;
        dialog.Title = "Choose the destination folder";
        dialog.SelectedFolder.PathName = Path.Combine(root, "Alps");
        // The click on OK makes CtlShow return true. Because nothing else was picked, the preset
        // Alps folder comes back through both properties.
        Assert.True(dialog.CtlShow());
        Assert.True(shown);
        Assert.Equal(Path.Combine(root, "Alps"), dialog.SelectedFolder.PathName);
        Assert.Equal(Path.Combine(root, "Alps"), dialog.SelectedPathName);
    }
}
