/*
 * Declares the contracts of the shell controls. Control interfaces carry properties and methods;
 * sink interfaces have one method per event; coclass interfaces pair a control interface with an
 * event interface. Events reach code that implements a sink interface. A ref parameter carries a
 * value in and back out, while an out parameter must be assigned by the handler before it returns.
 * The node, menu-item and string collections expose their items only through IEnumerable, so each
 * element arrives as object and must be cast.
 */
namespace EvreVan {
    using System.Collections;

    /// <summary>
    /// The interfaces of the shell-controls type library that the coclasses in EvreVan.cs implement
    /// or return. Each holds the members the AxEvreVan wrappers and the program call.
    /// </summary>
    public interface IPTxShFolder {
        /// <summary>
        /// PathName and CSIDL are both read-write on the same folder object.
        /// </summary>
        string PathName { get; set; }
        TPTxCSIDL CSIDL { get; set; }
        void Clear();
    }

    /// <summary>
    /// Selected and Checked can be set; PathName and DisplayName are read-only, so a node's path
    /// and label cannot be changed through this interface.
    /// </summary>
    public interface IPTxShTreeNode {
        bool Selected { get; set; }
        string PathName { get; }
        string DisplayName { get; }
        bool Checked { get; set; }
    }

    /// <summary>
    /// The nodes of a tree, enumerated as IPTxShTreeNode.
    /// </summary>
    public interface IPTxShTreeNodes : IEnumerable {
    }

    /// <summary>
    /// Declares no members, so the item InsertItem returns can be kept or compared but not queried
    /// through this interface.
    /// </summary>
    public interface IPTxMenuItem {
    }

    /// <summary>
    /// The items of a context menu, enumerated as IPTxMenuItem. InsertItem puts a command with
    /// the given id and caption at aPosition; the caption "-" is a separator.
    /// </summary>
    public interface IPTxMenuItems : IEnumerable {
        /// <summary>
        /// Returns the inserted item typed as IPTxMenuItem.
        /// </summary>
        IPTxMenuItem InsertItem(int aPosition, int aId, string aCaption);
    }

    public interface DorraFenContextMenu {
        /// <summary>
        /// Read-only: handlers change the menu through the returned item list, not by replacing it.
        /// </summary>
        IPTxMenuItems MenuItems { get; }
    }

    /// <summary>
    /// A list of strings, enumerated as String.
    /// </summary>
    public interface IPTxStrings : IEnumerable {
    }

    public interface IPTxDataObject {
        /// <summary>
        /// Read-only here, unlike the read-write Files of IPTxShOpenSaveDlg.
        /// </summary>
        IPTxStrings Files { get; }
    }

    /// <summary>
    /// This interface and the four that follow declare no members; their values reach event
    /// handlers only to be held or passed on.
    /// </summary>
    public interface IPTxShListItem {
    }

    public interface IPTxShListSearch {
    }

    public interface IPTxShComboItem {
    }

    public interface IPTxShComboItems {
    }

    public interface IPTxShHitTestInfo {
    }

    /// <summary>
    /// Both folders can be read and set; Nodes is read-only.
    /// </summary>
    public interface IPTxShTree {
        IPTxShFolder BaseFolder { get; set; }
        IPTxShFolder SelectedFolder { get; set; }
        IPTxShTreeNodes Nodes { get; }
        bool CheckBoxes { get; set; }
        /// <summary>
        /// Takes float coordinates, the same type as the ax and ay of the tree's mouse and drag
        /// events, and returns a node.
        /// </summary>
        IPTxShTreeNode HitTest(float x, float y);
        bool CreateNewFolder(bool aEditName);
        void AboutBox();
    }

    /// <summary>
    /// Apart from AboutBox, the combo exposes only its selected folder.
    /// </summary>
    public interface IPTxShCombo {
        IPTxShFolder SelectedFolder { get; set; }
        void AboutBox();
    }

    public interface IPTxShList {
        void AboutBox();
    }

    public interface IPTxGroup {
        void AboutBox();
    }

    /// <summary>
    /// Show returns a bool, while Executing and hWnd are read-only. Size, position, window state
    /// and OwnerHWND are plain ints that can be set.
    /// </summary>
    public interface IPTxShFolderBrowseDlg {
        bool Executing { get; }
        bool Show();
        int FormWidth { get; set; }
        int FormHeight { get; set; }
        void AboutBox();
        int FormLeft { get; set; }
        int FormTop { get; set; }
        int FormWindowState { get; set; }
        string Title { get; set; }
        bool OkEnabled { get; set; }
        string StatusText { get; set; }
        string SelectedPathName { get; set; }
        IPTxShFolder SelectedFolder { get; set; }
        IPTxShFolder BaseFolder { get; set; }
        int hWnd { get; }
        bool CreateDeleteButtons { get; set; }
        bool ContextMenus { get; set; }
        bool ReadOnly { get; set; }
        bool IncludeNonFolders { get; set; }
        bool OleDrag { get; set; }
        bool OleDrop { get; set; }
        bool CreateFolderIcon { get; set; }
        bool DeleteFolderIcon { get; set; }
        bool VirtualFolders { get; set; }
        bool ShowHidden { get; set; }
        int OwnerHWND { get; set; }
        /// <summary>
        /// Uses the StdFont type from the OLE automation library, as IPTxShOpenSaveDlg does.
        /// </summary>
        stdole.StdFont FormFont { get; set; }
    }

    /// <summary>
    /// ShowSave and ShowOpen each return a bool. FileTitle, ExtensionDifferent, Executing, hWnd and
    /// _ObjectDefault are read-only; the rest can be set.
    /// </summary>
    public interface IPTxShOpenSaveDlg {
        object _ObjectDefault { get; }
        string DefaultExt { get; set; }
        bool Executing { get; }
        string FileName { get; set; }
        string FileTitle { get; }
        IPTxStrings Files { get; set; }
        string Filter { get; set; }
        int FilterIndex { get; set; }
        int hWnd { get; }
        int FormWidth { get; set; }
        int FormHeight { get; set; }
        int FormLeft { get; set; }
        int FormTop { get; set; }
        int FormWindowState { get; set; }
        int FormSplitterPos { get; set; }
        string InitialDir { get; set; }
        string Title { get; set; }
        bool AllowMultiSelect { get; set; }
        bool CreatePrompt { get; set; }
        bool ExtensionDifferent { get; }
        bool FileMustExist { get; set; }
        bool HideReadOnly { get; set; }
        bool NoChangeDir { get; set; }
        bool NoDereferenceLinks { get; set; }
        bool NoReadOnlyReturn { get; set; }
        bool NoValidate { get; set; }
        bool ReadOnly { get; set; }
        bool ShowHelp { get; set; }
        bool AllowTree { get; set; }
        bool ShowTree { get; set; }
        bool OleDrag { get; set; }
        bool OleDrop { get; set; }
        bool ShowHidden { get; set; }
        bool OverwritePrompt { get; set; }
        int OwnerHWND { get; set; }
        stdole.StdFont FormFont { get; set; }
        bool ShowSave();
        bool ShowOpen();
        void AboutBox();
    }

    public interface IPTxShLink {
    }

    public interface IPTxShUtils {
    }

    /// <summary>
    /// Event sink interfaces: a control calls these on each connected sink.
    /// </summary>
    public interface IPTxShTreeEvents {
        /// <summary>
        /// The handler receives the check state the node had before the change.
        /// </summary>
        void OnAfterCheck(IPTxShTreeNode aCheckNode, bool aOldCheckState);
        /// <summary>
        /// In the OLE drag events, the ref int effect and flag parameters let the handler change
        /// those values; OnOleDragOver adds a short aState.
        /// </summary>
        void OnOleCompleteDrag(ref int aEffect);
        void OnOleGiveFeedback(ref int aEffect, ref bool aDefaultCursors);
        void OnOleStartDrag(IPTxDataObject aData, ref int aAllowedEffects);
        void OnOleDragDrop(IPTxDataObject aData, ref int aEffect, ref short aButton, ref short aShift, float ax, float ay);
        void OnOleDragOver(IPTxDataObject aData, ref int aEffect, ref short aButton, ref short aShift, float ax, float ay, short aState);
        /// <summary>
        /// Setting aCancelDefaultMenu, a ref parameter, lets the handler change the value the
        /// control passed in.
        /// </summary>
        void OnNodeContextMenu(IPTxShTreeNode aNode, float ax, float ay, ref bool aCancelDefaultMenu);
        void OnAfterShellMenuSelection(IPTxShTreeNode aSelectedNode, int aSelectedMenuId, ref bool aCancelDefaultBehaviour);
        /// <summary>
        /// The handler receives the menu, whose MenuItems it can insert into, together with an int
        /// id and a ref flag to cancel the popup.
        /// </summary>
        void OnBeforeShellMenuPopup(DorraFenContextMenu aMenu, IPTxShTreeNode aSelectedNode, int aNextCustomMenuId, ref bool aCancelMenu);
        void OnAfterFill();
        void OnBeforeFill();
        void OnAfterSelChange(IPTxShTreeNode aSelectedNode);
        /// <summary>
        /// aCancel is out here, so every handler must assign it; the list's OnBeforeSelectionChange
        /// takes a ref flag, which a handler may leave as passed in.
        /// </summary>
        void OnBeforeSelChange(IPTxShTreeNode aNodeToSelect, out bool aCancel);
        void OnPopupHint(string aHint);
        void OnAfterAddItem(IPTxShTreeNode aNode);
        void OnBeforeAddItem(IPTxShTreeNode aNode, out bool aCancel);
        void OnDblClick();
        void OnClick();
        void OnMouseUp(short aButton, short aShift, float ax, float ay);
        void OnMouseMove(short aButton, short aShift, float ax, float ay);
        void OnMouseDown(short aButton, short aShift, float ax, float ay);
        /// <summary>
        /// The key values are ref, so a handler can change the key the control goes on to use.
        /// </summary>
        void OnKeyPress(ref short aKeyAscii);
        void OnKeyUp(ref short aKeyCode, short aShift);
        void OnKeyDown(ref short aKeyCode, short aShift);
        void OnDeleteNode(IPTxShTreeNode aNode);
        void OnAfterExpand(IPTxShTreeNode aNode);
        void OnBeforeExpand(IPTxShTreeNode aNode, out bool aCancel);
        void OnAfterCollapse(IPTxShTreeNode aNode);
        void OnBeforeCollapse(IPTxShTreeNode aNode, out bool aCancel);
        /// <summary>
        /// The parameter order is out cancel, then ref new string; the list's version puts the ref
        /// label first and takes a ref cancel, so handlers for the two do not line up.
        /// </summary>
        void OnAfterLabelEdit(IPTxShTreeNode aNode, out bool aCancel, ref string aNewString);
        void OnBeforeLabelEdit(IPTxShTreeNode aNode, out bool aCancel);
    }

    public interface IPTxShListEvents {
        void OnAfterCheck(IPTxShListItem aCheckItem, bool aOldCheckState);
        /// <summary>
        /// Unlike the tree, the list also has a before-check event, with the new state and a ref
        /// flag named for allowing rather than cancelling.
        /// </summary>
        void OnBeforeCheck(IPTxShListItem aCheckItem, bool aNewCheckState, ref bool aAllowCheck);
        void OnOleCompleteDrag(ref int aEffect);
        void OnOleGiveFeedback(ref int aEffect, ref bool aDefaultCursors);
        void OnOleStartDrag(IPTxDataObject aData, ref int aAllowedEffects);
        void OnOleDragDrop(IPTxDataObject aData, ref int aEffect, ref short aButton, ref short aShift, float ax, float ay);
        void OnOleDragOver(IPTxDataObject aData, ref int aEffect, ref short aButton, ref short aShift, float ax, float ay, short aState);
        void OnItemContextMenu(IPTxShListItem aItem, float ax, float ay, ref bool aCancelDefaultMenu);
        /// <summary>
        /// The list's shell-menu events pass an IPTxShListSearch for the selection, where the tree
        /// passes a single node.
        /// </summary>
        void OnAfterShellMenuSelection(IPTxShListSearch aSelectedItems, int aSelectedMenuItemId, ref bool aCancelDefaultBehaviour);
        void OnBeforeShellMenuPopup(DorraFenContextMenu aMenu, IPTxShListSearch aSelectedItems, int aNextCustomMenuId, ref bool aCancelMenu);
        void OnAfterFill();
        void OnBeforeFill();
        /// <summary>
        /// The only event here with a ref flag named aHandled.
        /// </summary>
        void OnBeforeOpen(ref bool aHandled);
        void OnAfterStateChange(IPTxShListItem aItem);
        void OnBeforeStateChange(IPTxShListItem aItem, ref bool aCancel);
        void OnAfterSelectionChange(IPTxShListItem aItem);
        void OnBeforeSelectionChange(IPTxShListItem aItem, ref bool aCancel);
        void OnFolderChanged();
        void OnPopupHint(string aHint);
        void OnDeleteItem(IPTxShListItem aItem);
        void OnMouseUp(short aButton, short aShift, float ax, float ay);
        void OnMouseMove(short aButton, short aShift, float ax, float ay);
        void OnMouseDown(short aButton, short aShift, float ax, float ay);
        void OnAfterLabelEdit(IPTxShListItem aItem, ref string aNewLabel, ref bool aCancel);
        void OnBeforeLabelEdit(IPTxShListItem aItem, ref bool aCancel);
        void OnKeyPress(ref short aKeyAscii);
        void OnKeyUp(ref short aKeyCode, short aShift);
        void OnKeyDown(ref short aKeyCode, short aShift);
        void OnDblClick();
        void OnClick();
        void OnAfterAddItem(IPTxShListItem aItem);
        void OnBeforeAddItem(IPTxShListItem aItem, ref bool aCancel);
    }

    /// <summary>
    /// The group reports only mouse and click events.
    /// </summary>
    public interface IPTxGroupEvents {
        void OnMouseUp(short aButton, short aShift, float ax, float ay);
        void OnMouseMove(short aButton, short aShift, float ax, float ay);
        void OnMouseDown(short aButton, short aShift, float ax, float ay);
        void OnDblClick();
        void OnClick();
    }

    public interface IPTxShComboEvents {
        void OnAfterSelChange();
        /// <summary>
        /// The combo's before-add event takes a ref flag named for allowing, where the tree and
        /// list use cancel flags.
        /// </summary>
        void OnBeforeAddItem(IPTxShComboItem aItem, ref bool aAllowAdd);
        void OnDeleteItem(IPTxShComboItem aItem);
        void OnMouseUp(short aButton, short aShift, float ax, float ay);
        void OnMouseMove(short aButton, short aShift, float ax, float ay);
        void OnMouseDown(short aButton, short aShift, float ax, float ay);
        void OnKeyPress(ref short aKeyAscii);
        void OnKeyUp(ref short aKeyCode, short aShift);
        void OnKeyDown(ref short aKeyCode, short aShift);
    }

    public interface IPTxShFolderBrowseDlgEvents {
        /// <summary>
        /// The dialog events take no arguments, so a handler reads any state from the dialog
        /// itself.
        /// </summary>
        void OnSelectionChanged();
        void OnFormClose();
        void OnFormShow();
    }

    public interface IPTxShOpenSaveDlgEvents {
        void OnHelp();
        void OnTypeChanged();
        void OnSelectionChanged();
        void OnFolderChanged();
        void OnFormClose();
        void OnFormShow();
    }

    /// <summary>
    /// The event side of each event source, and the coclass interfaces that join a control's
    /// interface with it.
    /// </summary>
    public interface IPTxGroupEvents_Event {
    }

    /// <summary>
    /// Declares no members; a coclass interface inherits it alongside its control interface.
    /// </summary>
    public interface IPTxShComboEvents_Event {
    }

    public interface IPTxShFolderBrowseDlgEvents_Event {
    }

    public interface IPTxShListEvents_Event {
    }

    public interface IPTxShOpenSaveDlgEvents_Event {
    }

    public interface IPTxShTreeEvents_Event {
    }

    /// <summary>
    /// Each of these coclass interfaces joins a control interface with that control's event
    /// interface and adds no members of its own.
    /// </summary>
    public interface DorraFenGroup : IPTxGroup, IPTxGroupEvents_Event {
    }

    public interface DorraFenShCombo : IPTxShCombo, IPTxShComboEvents_Event {
    }

    public interface DorraFenShFolderBrowseDlg : IPTxShFolderBrowseDlg, IPTxShFolderBrowseDlgEvents_Event {
    }

    /// <summary>
    /// The Link and Utils coclass interfaces join no event interface.
    /// </summary>
    public interface DorraFenShLink : IPTxShLink {
    }

    public interface DorraFenShList : IPTxShList, IPTxShListEvents_Event {
    }

    public interface DorraFenShOpenSaveDlg : IPTxShOpenSaveDlg, IPTxShOpenSaveDlgEvents_Event {
    }

    public interface DorraFenShTree : IPTxShTree, IPTxShTreeEvents_Event {
    }

    public interface DorraFenShUtils : IPTxShUtils {
    }
}
