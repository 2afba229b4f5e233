#pragma warning disable 1591

namespace AxEvreVan {
    
    
    /// <summary>
    /// Holds a node together with a bool given as its old check state; both are written only here
    /// and can be compared by a reader against the node's current state.
    /// </summary>
    public class IPTxShTreeEvents_OnAfterCheckEvent
{
        public EvreVan.IPTxShTreeNode aCheckNode;
        public bool aOldCheckState;
        public IPTxShTreeEvents_OnAfterCheckEvent(
                EvreVan.IPTxShTreeNode aCheckNode, bool aOldCheckState)
{
            this.aCheckNode = aCheckNode;
            this.aOldCheckState = aOldCheckState;
}
}

    /// <summary>
    /// Keeps the drop effect as a plain int, so any combination of flag bits reaches the reader
    /// unchanged.
    /// </summary>
    public class IPTxShTreeEvents_OnOleCompleteDragEvent
{
        public int aEffect;
        public IPTxShTreeEvents_OnOleCompleteDragEvent(
                int aEffect)
{
            this.aEffect = aEffect;
}
}

    /// <summary>
    /// Carries the current effect plus aDefaultCursors; both start as the caller's values, and a
    /// reader may overwrite aDefaultCursors since the field is public.
    /// </summary>
    public class IPTxShTreeEvents_OnOleGiveFeedbackEvent
{
        public int aEffect;
        public bool aDefaultCursors;
        public IPTxShTreeEvents_OnOleGiveFeedbackEvent(
                int aEffect, bool aDefaultCursors)
{
            this.aEffect = aEffect;
            this.aDefaultCursors = aDefaultCursors;
}
}

    /// <summary>
    /// Stores the data object and the allowed-effects bitmask exactly as passed; a null data object
    /// is kept as null.
    /// </summary>
    public class IPTxShTreeEvents_OnOleStartDragEvent
{
        public EvreVan.IPTxDataObject aData;
        public int aAllowedEffects;
        public IPTxShTreeEvents_OnOleStartDragEvent(
                EvreVan.IPTxDataObject aData, int aAllowedEffects)
{
            this.aData = aData;
            this.aAllowedEffects = aAllowedEffects;
}
}

    /// <summary>
    /// Button and shift arrive as short codes and the position as floats, with no conversion
    /// between coordinate units.
    /// </summary>
    public class IPTxShTreeEvents_OnOleDragDropEvent
{
        public EvreVan.IPTxDataObject aData;
        public int aEffect;
        public short aButton;
        public short aShift;
        public float ax;
        public float ay;
        public IPTxShTreeEvents_OnOleDragDropEvent(
                EvreVan.IPTxDataObject aData, int aEffect, short aButton, 
                short aShift, float ax, float ay)
{
            this.aData = aData;
            this.aEffect = aEffect;
            this.aButton = aButton;
            this.aShift = aShift;
            this.ax = ax;
            this.ay = ay;
}
}

    /// <summary>
    /// Same fields as the drop event plus aState, so the two can be filled from one set of drag
    /// arguments with aState added last.
    /// </summary>
    public class IPTxShTreeEvents_OnOleDragOverEvent
{
        public EvreVan.IPTxDataObject aData;
        public int aEffect;
        public short aButton;
        public short aShift;
        public float ax;
        public float ay;
        public short aState;
        public IPTxShTreeEvents_OnOleDragOverEvent(
                EvreVan.IPTxDataObject aData, int aEffect, short aButton, 
                short aShift, float ax, float ay, short aState)
{
            this.aData = aData;
            this.aEffect = aEffect;
            this.aButton = aButton;
            this.aShift = aShift;
            this.ax = ax;
            this.ay = ay;
            this.aState = aState;
}
}

    /// <summary>
    /// Unlike the aCancel flags further down, aCancelDefaultMenu is a constructor argument, so its
    /// starting value is whatever the caller passes rather than false.
    /// </summary>
    public class IPTxShTreeEvents_OnNodeContextMenuEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public float ax;
        public float ay;
        public bool aCancelDefaultMenu;
        public IPTxShTreeEvents_OnNodeContextMenuEvent(
                EvreVan.IPTxShTreeNode aNode, float ax, float ay, bool aCancelDefaultMenu)
{
            this.aNode = aNode;
            this.ax = ax;
            this.ay = ay;
            this.aCancelDefaultMenu = aCancelDefaultMenu;
}
}

    /// <summary>
    /// aSelectedMenuId is stored as an int with no check against any menu, and
    /// aCancelDefaultBehaviour starts at the value supplied by the caller.
    /// </summary>
    public class IPTxShTreeEvents_OnAfterShellMenuSelectionEvent
{
        public EvreVan.IPTxShTreeNode aSelectedNode;
        public int aSelectedMenuId;
        public bool aCancelDefaultBehaviour;
        public IPTxShTreeEvents_OnAfterShellMenuSelectionEvent(
                EvreVan.IPTxShTreeNode aSelectedNode, int aSelectedMenuId, bool aCancelDefaultBehaviour)
{
            this.aSelectedNode = aSelectedNode;
            this.aSelectedMenuId = aSelectedMenuId;
            this.aCancelDefaultBehaviour = aCancelDefaultBehaviour;
}
}

    /// <summary>
    /// Bundles the menu, the selected node, an int aNextCustomMenuId and aCancelMenu; all four come
    /// from the constructor, so none starts at a default.
    /// </summary>
    public class IPTxShTreeEvents_OnBeforeShellMenuPopupEvent
{
        public EvreVan.DorraFenContextMenu aMenu;
        public EvreVan.IPTxShTreeNode aSelectedNode;
        public int aNextCustomMenuId;
        public bool aCancelMenu;
        public IPTxShTreeEvents_OnBeforeShellMenuPopupEvent(
                EvreVan.DorraFenContextMenu aMenu, EvreVan.IPTxShTreeNode aSelectedNode, int aNextCustomMenuId, bool aCancelMenu)
{
            this.aMenu = aMenu;
            this.aSelectedNode = aSelectedNode;
            this.aNextCustomMenuId = aNextCustomMenuId;
            this.aCancelMenu = aCancelMenu;
}
}

    public class IPTxShTreeEvents_OnAfterSelChangeEvent
{
        public EvreVan.IPTxShTreeNode aSelectedNode;
        public IPTxShTreeEvents_OnAfterSelChangeEvent(
                EvreVan.IPTxShTreeNode aSelectedNode)
{
            this.aSelectedNode = aSelectedNode;
}
}

    /// <summary>
    /// aCancel is not a constructor parameter, so every new instance begins with it false under C#
    /// field defaults until some code sets it.
    /// </summary>
    public class IPTxShTreeEvents_OnBeforeSelChangeEvent
{
        public EvreVan.IPTxShTreeNode aNodeToSelect;
        public bool aCancel;
        public IPTxShTreeEvents_OnBeforeSelChangeEvent(
                EvreVan.IPTxShTreeNode aNodeToSelect)
{
            this.aNodeToSelect = aNodeToSelect;
}
}

    /// <summary>
    /// The hint text is kept as given, which may be null or empty.
    /// </summary>
    public class IPTxShTreeEvents_OnPopupHintEvent
{
        public string aHint;
        public IPTxShTreeEvents_OnPopupHintEvent(
                string aHint)
{
            this.aHint = aHint;
}
}

    public class IPTxShTreeEvents_OnAfterAddItemEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public IPTxShTreeEvents_OnAfterAddItemEvent(
                EvreVan.IPTxShTreeNode aNode)
{
            this.aNode = aNode;
}
}

    /// <summary>
    /// As with the selection-change class, aCancel is left out of the constructor and starts false.
    /// </summary>
    public class IPTxShTreeEvents_OnBeforeAddItemEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public bool aCancel;
        public IPTxShTreeEvents_OnBeforeAddItemEvent(
                EvreVan.IPTxShTreeNode aNode)
{
            this.aNode = aNode;
}
}

    /// <summary>
    /// Button, shift and position are copied unchanged; the mouse move and mouse down classes below
    /// have the same four fields in the same order.
    /// </summary>
    public class IPTxShTreeEvents_OnMouseUpEvent
{
        public short aButton;
        public short aShift;
        public float ax;
        public float ay;
        public IPTxShTreeEvents_OnMouseUpEvent(
                short aButton, short aShift, float ax, float ay)
{
            this.aButton = aButton;
            this.aShift = aShift;
            this.ax = ax;
            this.ay = ay;
}
}

    public class IPTxShTreeEvents_OnMouseMoveEvent
{
        public short aButton;
        public short aShift;
        public float ax;
        public float ay;
        public IPTxShTreeEvents_OnMouseMoveEvent(
                short aButton, short aShift, float ax, float ay)
{
            this.aButton = aButton;
            this.aShift = aShift;
            this.ax = ax;
            this.ay = ay;
}
}

    public class IPTxShTreeEvents_OnMouseDownEvent
{
        public short aButton;
        public short aShift;
        public float ax;
        public float ay;
        public IPTxShTreeEvents_OnMouseDownEvent(
                short aButton, short aShift, float ax, float ay)
{
            this.aButton = aButton;
            this.aShift = aShift;
            this.ax = ax;
            this.ay = ay;
}
}

    /// <summary>
    /// The key value is held in a short, so any character code above 32767 would have to be passed
    /// in as a negative number.
    /// </summary>
    public class IPTxShTreeEvents_OnKeyPressEvent
{
        public short aKeyAscii;
        public IPTxShTreeEvents_OnKeyPressEvent(
                short aKeyAscii)
{
            this.aKeyAscii = aKeyAscii;
}
}

    /// <summary>
    /// Key code and shift state are stored as separate shorts; the key down class below has the
    /// same layout.
    /// </summary>
    public class IPTxShTreeEvents_OnKeyUpEvent
{
        public short aKeyCode;
        public short aShift;
        public IPTxShTreeEvents_OnKeyUpEvent(
                short aKeyCode, short aShift)
{
            this.aKeyCode = aKeyCode;
            this.aShift = aShift;
}
}

    public class IPTxShTreeEvents_OnKeyDownEvent
{
        public short aKeyCode;
        public short aShift;
        public IPTxShTreeEvents_OnKeyDownEvent(
                short aKeyCode, short aShift)
{
            this.aKeyCode = aKeyCode;
            this.aShift = aShift;
}
}

    /// <summary>
    /// Only the node reference is kept; it has no aCancel field to set.
    /// </summary>
    public class IPTxShTreeEvents_OnDeleteNodeEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public IPTxShTreeEvents_OnDeleteNodeEvent(
                EvreVan.IPTxShTreeNode aNode)
{
            this.aNode = aNode;
}
}

    public class IPTxShTreeEvents_OnAfterExpandEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public IPTxShTreeEvents_OnAfterExpandEvent(
                EvreVan.IPTxShTreeNode aNode)
{
            this.aNode = aNode;
}
}

    /// <summary>
    /// The expand pair, like the collapse pair below, gives only the before-class an aCancel field,
    /// which starts false.
    /// </summary>
    public class IPTxShTreeEvents_OnBeforeExpandEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public bool aCancel;
        public IPTxShTreeEvents_OnBeforeExpandEvent(
                EvreVan.IPTxShTreeNode aNode)
{
            this.aNode = aNode;
}
}

    public class IPTxShTreeEvents_OnAfterCollapseEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public IPTxShTreeEvents_OnAfterCollapseEvent(
                EvreVan.IPTxShTreeNode aNode)
{
            this.aNode = aNode;
}
}

    public class IPTxShTreeEvents_OnBeforeCollapseEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public bool aCancel;
        public IPTxShTreeEvents_OnBeforeCollapseEvent(
                EvreVan.IPTxShTreeNode aNode)
{
            this.aNode = aNode;
}
}

    /// <summary>
    /// aNewString is passed in, while aCancel is not and so starts false; since both are public,
    /// either can be changed after construction.
    /// </summary>
    public class IPTxShTreeEvents_OnAfterLabelEditEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public bool aCancel;
        public string aNewString;
        public IPTxShTreeEvents_OnAfterLabelEditEvent(
                EvreVan.IPTxShTreeNode aNode, string aNewString)
{
            this.aNode = aNode;
            this.aNewString = aNewString;
}
}

    /// <summary>
    /// Carries only the node and an aCancel flag that starts false, so the new label text is
    /// available only in the after-edit class above.
    /// </summary>
    public class IPTxShTreeEvents_OnBeforeLabelEditEvent
{
        public EvreVan.IPTxShTreeNode aNode;
        public bool aCancel;
        public IPTxShTreeEvents_OnBeforeLabelEditEvent(
                EvreVan.IPTxShTreeNode aNode)
{
            this.aNode = aNode;
}
}
}
#pragma warning restore 1591
