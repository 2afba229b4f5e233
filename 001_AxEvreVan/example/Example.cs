// A form with the shell folder tree and the folder-browse dialog: the selected folder shows in the
// title, a right-click on a folder offers "Browse from here...", which opens the dialog there and
// selects the chosen folder in the tree.
using System;
using System.Windows.Forms;
using AxEvreVan;

class Example : Form
{
    private readonly AxDorraFenShTree tree = new AxDorraFenShTree();
    private readonly AxDorraFenShFolderBrowseDlg dialog = new AxDorraFenShFolderBrowseDlg();
    private int browseId;

    public Example()
    {
        Text = "Shell tree";
        Width = 400;
        Height = 500;
        tree.Dock = DockStyle.Fill;
        Controls.Add(tree);
        Controls.Add(dialog);
        tree.BaseFolder.CSIDL = EvreVan.TPTxCSIDL.csidlPersonal;
        tree.OnAfterSelChange += (s, e) => Text = e.aSelectedNode.PathName;
        tree.OnBeforeShellMenuPopup += (s, e) =>
        {
            browseId = e.aNextCustomMenuId;
            e.aMenu.MenuItems.InsertItem(0, browseId, "Browse from here...");
        };
        tree.OnAfterShellMenuSelection += (s, e) =>
        {
            if (e.aSelectedMenuId != browseId) return;
            dialog.Title = "Choose a folder";
            dialog.SelectedFolder.PathName = e.aSelectedNode.PathName;
            if (dialog.CtlShow()) tree.SelectedFolder.PathName = dialog.SelectedFolder.PathName;
        };
    }

    [STAThread]
    static void Main()
    {
        Application.Run(new Example());
    }
}
