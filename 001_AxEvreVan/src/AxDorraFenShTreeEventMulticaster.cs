/*
 * Receives the callbacks of the EvreVan.IPTxShTreeEvents interface and forwards each one to the
 * owning AxDorraFenShTree. Each method wraps its arguments in an event-args object and calls the
 * matching RaiseOnOn... method on the parent, passing the parent as the sender. Methods with ref
 * or out parameters copy the values back from the event-args object after the raise returns, so
 * handlers can change effects, keys or label text, or cancel an action. Callbacks without
 * arguments pass a plain System.EventArgs. The only state is the parent reference given to the
 * constructor.
 */
using System;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using System.Security.Permissions;


namespace AxEvreVan {
    /// <summary>
    ///A multicasting event sink. 
    /// </summary>
    [ClassInterface(ClassInterfaceType.None)]
    [CLSCompliant(false), PermissionSet(SecurityAction.InheritanceDemand, Name="FullTrust")]
    public class AxDorraFenShTreeEventMulticaster : EvreVan.IPTxShTreeEvents {
        /// <summary>
        /// Receiver and sender of every forwarded event; each callback dereferences it, so it must
        /// be non-null before the first callback arrives.
        /// </summary>
        private AxDorraFenShTree parent;
        
        ///<summary>
        ///Initializes a new instance of <see cref="AxDorraFenShTreeEventMulticaster"/>.
        ///</summary>
        public AxDorraFenShTreeEventMulticaster(AxDorraFenShTree parent) {
            // Stored as given and never reassigned, so one instance always forwards to the same
            // control.
            this.parent = parent;
        }
        
        public virtual void OnAfterCheck(EvreVan.IPTxShTreeNode aCheckNode, bool aOldCheckState) {
            // The check state is passed by value, so nothing is read back after handlers run.
            IPTxShTreeEvents_OnAfterCheckEvent e = new IPTxShTreeEvents_OnAfterCheckEvent(aCheckNode, aOldCheckState);
            this.parent.RaiseOnOnAfterCheck(this.parent, e);
        }

        public virtual void OnOleCompleteDrag(ref int aEffect) {
            IPTxShTreeEvents_OnOleCompleteDragEvent e = new IPTxShTreeEvents_OnOleCompleteDragEvent(aEffect);
            this.parent.RaiseOnOnOleCompleteDrag(this.parent, e);
            // The copy back must follow the raise: a handler that sets e.aEffect to 2 makes the
            // caller see aEffect == 2 through the ref parameter.
            aEffect = e.aEffect;
        }

        public virtual void OnOleGiveFeedback(ref int aEffect, ref bool aDefaultCursors) {
            IPTxShTreeEvents_OnOleGiveFeedbackEvent e = new IPTxShTreeEvents_OnOleGiveFeedbackEvent(aEffect, aDefaultCursors);
            this.parent.RaiseOnOnOleGiveFeedback(this.parent, e);
            aEffect = e.aEffect;
            // Both ref values are written back, so a handler may change the effect and the
            // default-cursor flag independently.
            aDefaultCursors = e.aDefaultCursors;
        }

        public virtual void OnOleStartDrag(EvreVan.IPTxDataObject aData, ref int aAllowedEffects) {
            IPTxShTreeEvents_OnOleStartDragEvent e = new IPTxShTreeEvents_OnOleStartDragEvent(aData, aAllowedEffects);
            this.parent.RaiseOnOnOleStartDrag(this.parent, e);
            // aData is only handed to handlers; only aAllowedEffects returns to the caller.
            aAllowedEffects = e.aAllowedEffects;
        }

        public virtual void OnOleDragDrop(EvreVan.IPTxDataObject aData, ref int aEffect, ref short aButton, ref short aShift, float ax, float ay) {
            IPTxShTreeEvents_OnOleDragDropEvent e = new IPTxShTreeEvents_OnOleDragDropEvent(aData, aEffect, aButton, aShift, ax, ay);
            this.parent.RaiseOnOnOleDragDrop(this.parent, e);
            // Only the three ref values go back; ax and ay are by-value coordinates, so handler
            // changes to them stay in the event object.
            aEffect = e.aEffect;
            aButton = e.aButton;
            aShift = e.aShift;
        }

        public virtual void OnOleDragOver(EvreVan.IPTxDataObject aData, ref int aEffect, ref short aButton, ref short aShift, float ax, float ay, short aState) {
            // aState is by value and only informs handlers; it is not returned.
            IPTxShTreeEvents_OnOleDragOverEvent e = new IPTxShTreeEvents_OnOleDragOverEvent(aData, aEffect, aButton, aShift, ax, ay, aState);
            this.parent.RaiseOnOnOleDragOver(this.parent, e);
            aEffect = e.aEffect;
            aButton = e.aButton;
            aShift = e.aShift;
        }

        public virtual void OnNodeContextMenu(EvreVan.IPTxShTreeNode aNode, float ax, float ay, ref bool aCancelDefaultMenu) {
            IPTxShTreeEvents_OnNodeContextMenuEvent e = new IPTxShTreeEvents_OnNodeContextMenuEvent(aNode, ax, ay, aCancelDefaultMenu);
            this.parent.RaiseOnOnNodeContextMenu(this.parent, e);
            // A handler sets e.aCancelDefaultMenu to pass its decision back through the ref flag.
            aCancelDefaultMenu = e.aCancelDefaultMenu;
        }

        public virtual void OnAfterShellMenuSelection(EvreVan.IPTxShTreeNode aSelectedNode, int aSelectedMenuId, ref bool aCancelDefaultBehaviour) {
            IPTxShTreeEvents_OnAfterShellMenuSelectionEvent e = new IPTxShTreeEvents_OnAfterShellMenuSelectionEvent(aSelectedNode, aSelectedMenuId, aCancelDefaultBehaviour);
            this.parent.RaiseOnOnAfterShellMenuSelection(this.parent, e);
            // The selected node and menu id are inputs only; the cancel flag is the single value
            // returned.
            aCancelDefaultBehaviour = e.aCancelDefaultBehaviour;
        }

        public virtual void OnBeforeShellMenuPopup(EvreVan.DorraFenContextMenu aMenu, EvreVan.IPTxShTreeNode aSelectedNode, int aNextCustomMenuId, ref bool aCancelMenu) {
            IPTxShTreeEvents_OnBeforeShellMenuPopupEvent e = new IPTxShTreeEvents_OnBeforeShellMenuPopupEvent(aMenu, aSelectedNode, aNextCustomMenuId, aCancelMenu);
            this.parent.RaiseOnOnBeforeShellMenuPopup(this.parent, e);
            // aNextCustomMenuId is passed in by value; only the cancel decision flows back.
            aCancelMenu = e.aCancelMenu;
        }

        public virtual void OnAfterFill() {
            // No arguments exist for this callback, so a fresh empty EventArgs is sent.
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnAfterFill(this.parent, e);
        }

        public virtual void OnBeforeFill() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnBeforeFill(this.parent, e);
        }

        public virtual void OnAfterSelChange(EvreVan.IPTxShTreeNode aSelectedNode) {
            IPTxShTreeEvents_OnAfterSelChangeEvent e = new IPTxShTreeEvents_OnAfterSelChangeEvent(aSelectedNode);
            this.parent.RaiseOnOnAfterSelChange(this.parent, e);
        }

        public virtual void OnBeforeSelChange(EvreVan.IPTxShTreeNode aNodeToSelect, out bool aCancel) {
            // The out parameter has no incoming value, so only the node goes into the event
            // object; aCancel is taken entirely from e.aCancel once handlers have run.
            IPTxShTreeEvents_OnBeforeSelChangeEvent e = new IPTxShTreeEvents_OnBeforeSelChangeEvent(aNodeToSelect);
            this.parent.RaiseOnOnBeforeSelChange(this.parent, e);
            aCancel = e.aCancel;
        }

        public virtual void OnPopupHint(string aHint) {
            // The hint text is one-way; no value is returned.
            IPTxShTreeEvents_OnPopupHintEvent e = new IPTxShTreeEvents_OnPopupHintEvent(aHint);
            this.parent.RaiseOnOnPopupHint(this.parent, e);
        }

        public virtual void OnAfterAddItem(EvreVan.IPTxShTreeNode aNode) {
            // Notification only; there is no cancel flag, unlike the before-add callback.
            IPTxShTreeEvents_OnAfterAddItemEvent e = new IPTxShTreeEvents_OnAfterAddItemEvent(aNode);
            this.parent.RaiseOnOnAfterAddItem(this.parent, e);
        }

        public virtual void OnBeforeAddItem(EvreVan.IPTxShTreeNode aNode, out bool aCancel) {
            // Same pattern as the selection callback: the out flag is filled from e.aCancel after
            // the raise.
            IPTxShTreeEvents_OnBeforeAddItemEvent e = new IPTxShTreeEvents_OnBeforeAddItemEvent(aNode);
            this.parent.RaiseOnOnBeforeAddItem(this.parent, e);
            aCancel = e.aCancel;
        }

        public virtual void OnDblClick() {
            // Click and double-click carry no data, so both send an empty EventArgs.
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnDblClick(this.parent, e);
        }

        public virtual void OnClick() {
            System.EventArgs e = new System.EventArgs();
            this.parent.RaiseOnOnClick(this.parent, e);
        }

        public virtual void OnMouseUp(short aButton, short aShift, float ax, float ay) {
            // All mouse arguments are by value, so the mouse callbacks return nothing to the
            // caller.
            IPTxShTreeEvents_OnMouseUpEvent e = new IPTxShTreeEvents_OnMouseUpEvent(aButton, aShift, ax, ay);
            this.parent.RaiseOnOnMouseUp(this.parent, e);
        }

        public virtual void OnMouseMove(short aButton, short aShift, float ax, float ay) {
            IPTxShTreeEvents_OnMouseMoveEvent e = new IPTxShTreeEvents_OnMouseMoveEvent(aButton, aShift, ax, ay);
            this.parent.RaiseOnOnMouseMove(this.parent, e);
        }

        public virtual void OnMouseDown(short aButton, short aShift, float ax, float ay) {
            IPTxShTreeEvents_OnMouseDownEvent e = new IPTxShTreeEvents_OnMouseDownEvent(aButton, aShift, ax, ay);
            this.parent.RaiseOnOnMouseDown(this.parent, e);
        }

        public virtual void OnKeyPress(ref short aKeyAscii) {
            IPTxShTreeEvents_OnKeyPressEvent e = new IPTxShTreeEvents_OnKeyPressEvent(aKeyAscii);
            this.parent.RaiseOnOnKeyPress(this.parent, e);
            // A handler may replace the key: if it sets e.aKeyAscii to 65, the caller receives 65
            // through the ref parameter.
            aKeyAscii = e.aKeyAscii;
        }

        public virtual void OnKeyUp(ref short aKeyCode, short aShift) {
            // aShift is by value, so only the key code is copied back.
            IPTxShTreeEvents_OnKeyUpEvent e = new IPTxShTreeEvents_OnKeyUpEvent(aKeyCode, aShift);
            this.parent.RaiseOnOnKeyUp(this.parent, e);
            aKeyCode = e.aKeyCode;
        }

        public virtual void OnKeyDown(ref short aKeyCode, short aShift) {
            // Mirrors the key-up callback: aKeyCode returns, aShift does not.
            IPTxShTreeEvents_OnKeyDownEvent e = new IPTxShTreeEvents_OnKeyDownEvent(aKeyCode, aShift);
            this.parent.RaiseOnOnKeyDown(this.parent, e);
            aKeyCode = e.aKeyCode;
        }

        public virtual void OnDeleteNode(EvreVan.IPTxShTreeNode aNode) {
            // Notification only; nothing flows back.
            IPTxShTreeEvents_OnDeleteNodeEvent e = new IPTxShTreeEvents_OnDeleteNodeEvent(aNode);
            this.parent.RaiseOnOnDeleteNode(this.parent, e);
        }

        public virtual void OnAfterExpand(EvreVan.IPTxShTreeNode aNode) {
            // Notification only; there is no cancel flag, unlike the before-expand callback.
            IPTxShTreeEvents_OnAfterExpandEvent e = new IPTxShTreeEvents_OnAfterExpandEvent(aNode);
            this.parent.RaiseOnOnAfterExpand(this.parent, e);
        }

        public virtual void OnBeforeExpand(EvreVan.IPTxShTreeNode aNode, out bool aCancel) {
            // aCancel is an out parameter, so it is set from e.aCancel after the raise.
            IPTxShTreeEvents_OnBeforeExpandEvent e = new IPTxShTreeEvents_OnBeforeExpandEvent(aNode);
            this.parent.RaiseOnOnBeforeExpand(this.parent, e);
            aCancel = e.aCancel;
        }

        public virtual void OnAfterCollapse(EvreVan.IPTxShTreeNode aNode) {
            // Notification only; nothing flows back.
            IPTxShTreeEvents_OnAfterCollapseEvent e = new IPTxShTreeEvents_OnAfterCollapseEvent(aNode);
            this.parent.RaiseOnOnAfterCollapse(this.parent, e);
        }

        public virtual void OnBeforeCollapse(EvreVan.IPTxShTreeNode aNode, out bool aCancel) {
            // Same out-flag handling as the before-expand callback.
            IPTxShTreeEvents_OnBeforeCollapseEvent e = new IPTxShTreeEvents_OnBeforeCollapseEvent(aNode);
            this.parent.RaiseOnOnBeforeCollapse(this.parent, e);
            aCancel = e.aCancel;
        }

        public virtual void OnAfterLabelEdit(EvreVan.IPTxShTreeNode aNode, out bool aCancel, ref string aNewString) {
            // The new label text goes in and may be changed by handlers; aCancel is out-only, so
            // it does not enter the constructor.
            IPTxShTreeEvents_OnAfterLabelEditEvent e = new IPTxShTreeEvents_OnAfterLabelEditEvent(aNode, aNewString);
            this.parent.RaiseOnOnAfterLabelEdit(this.parent, e);
            // Both outputs are assigned after the raise, so handlers see the proposed text and
            // return the final text and the cancel decision together.
            aCancel = e.aCancel;
            aNewString = e.aNewString;
        }

        public virtual void OnBeforeLabelEdit(EvreVan.IPTxShTreeNode aNode, out bool aCancel) {
            // Only the node goes in; aCancel comes back from e.aCancel.
            IPTxShTreeEvents_OnBeforeLabelEditEvent e = new IPTxShTreeEvents_OnBeforeLabelEditEvent(aNode);
            this.parent.RaiseOnOnBeforeLabelEdit(this.parent, e);
            aCancel = e.aCancel;
        }
    }
}
