/*
 * Defines plain data holders, one per IPTxShList event, each made of public fields that its
 * constructor fills from its parameters in the same order, with no checks or conversion.
 * References such as items, data objects, menus and searches are stored as given, so a null
 * argument yields a null field and a handler sees the same instance that was passed in. Every
 * field is public and not readonly, so code holding one of these objects can change its values
 * after construction. The classes share no state and have no members beyond fields and one
 * constructor each.
 */
using System;
using System.Windows.Forms;

namespace AxEvreVan
{
    #region "IPTxShList Events class definitions"

    /// <summary>
    /// Pairs with the before-check class below: this one keeps the item and its earlier check
    /// state, while that one keeps the proposed state.
    /// </summary>
    public class IPTxShListEvents_OnAfterCheckEvent
    {
        public EvreVan.IPTxShListItem aCheckItem;
        /// <summary>
        /// Holds the state before the change, so the current state has to be read from the item
        /// itself.
        /// </summary>
        public bool aOldCheckState;

        public IPTxShListEvents_OnAfterCheckEvent(EvreVan.IPTxShListItem aCheckItem, bool aOldCheckState)
        {
            this.aCheckItem = aCheckItem;
            this.aOldCheckState = aOldCheckState;
        }
    }

    /// <summary>
    /// Unlike most classes here, this one carries two flags: the proposed state and a permission
    /// flag whose starting value is chosen by the caller, not defaulted.
    /// </summary>
    public class IPTxShListEvents_OnBeforeCheckEvent
    {
        public EvreVan.IPTxShListItem aCheckItem;
        public bool aNewCheckState;
        /// <summary>
        /// Writable after construction, so a handler can reassign it; its value is whatever the
        /// constructor received until then.
        /// </summary>
        public bool aAllowCheck;

        public IPTxShListEvents_OnBeforeCheckEvent(EvreVan.IPTxShListItem aCheckItem,
            bool aNewCheckState, bool aAllowCheck)
        {
            this.aCheckItem = aCheckItem;
            this.aNewCheckState = aNewCheckState;
            this.aAllowCheck = aAllowCheck;
        }
    }

    /// <summary>
    /// Holds only the effect as a raw int, with no enumeration or range check applied.
    /// </summary>
    public class IPTxShListEvents_OnOleCompleteDragEvent
    {
        public int aEffect;

        public IPTxShListEvents_OnOleCompleteDragEvent(int aEffect)
        {
            this.aEffect = aEffect;
        }
    }

    public class IPTxShListEvents_OnOleGiveFeedbackEvent
    {
        public int aEffect;
        /// <summary>
        /// A bool flag beside the effect; both are copied unchanged from the constructor.
        /// </summary>
        public bool aDefaultCursors;

        public IPTxShListEvents_OnOleGiveFeedbackEvent(int aEffect, bool aDefaultCursors)
        {
            this.aEffect = aEffect;
            this.aDefaultCursors = aDefaultCursors;
        }

    }

    /// <summary>
    /// Keeps the data object and the allowed effects as an int, so effect values are passed through
    /// as plain numbers.
    /// </summary>
    public class IPTxShListEvents_OnOleStartDragEvent
    {
        public EvreVan.IPTxDataObject aData;
        public int aAllowedEffects;

        public IPTxShListEvents_OnOleStartDragEvent(EvreVan.IPTxDataObject aData, int aAllowedEffects)
        {
            this.aData = aData;
            this.aAllowedEffects = aAllowedEffects;
        }
    }

    /// <summary>
    /// Bundles the data object and effect with mouse buttons and shift as Int16, limited to -32768
    /// through 32767, and the position as float.
    /// </summary>
    public class IPTxShListEvents_OnOleDragDropEvent
    {
        public EvreVan.IPTxDataObject aData;
        public int aEffect;
        public Int16 aButton;
        public Int16 aShift;
        public float ax;
        public float ay;

        public IPTxShListEvents_OnOleDragDropEvent(EvreVan.IPTxDataObject aData, int aEffect, Int16 aButton,
            Int16 aShift, float ax, float ay)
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
    /// Same fields as the drag-drop class plus aState, added as the last constructor parameter, so
    /// argument order must match exactly.
    /// </summary>
    public class IPTxShListEvents_OnOleDragOverEvent
    {
        public EvreVan.IPTxDataObject aData;
        public int aEffect;
        public Int16 aButton;
        public Int16 aShift;
        public float ax;
        public float ay;
        public Int16 aState;

        public IPTxShListEvents_OnOleDragOverEvent(EvreVan.IPTxDataObject aData, int aEffect, Int16 aButton,
            Int16 aShift, float ax, float ay, Int16 aState)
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
    /// Carries the item, a float position and a flag whose starting value comes from the caller and
    /// can be reassigned afterwards.
    /// </summary>
    public class IPTxShListEvents_OnItemContextMenuEvent
    {
        public EvreVan.IPTxShListItem aItem;
        public float ax;
        public float ay;
        public bool aCancelDefaultMenu;

        public IPTxShListEvents_OnItemContextMenuEvent(EvreVan.IPTxShListItem aItem, float ax, float ay,
            bool aCancelDefaultMenu)
        {
            this.aItem = aItem;
            this.ax = ax;
            this.ay = ay;
            this.aCancelDefaultMenu = aCancelDefaultMenu;
        }
    }


    /// <summary>
    /// Stores the selection as an IPTxShListSearch reference rather than a single item, alongside
    /// the chosen menu id as an int.
    /// </summary>
    public class IPTxShListEvents_OnAfterShellMenuSelectionEvent
    {
        public EvreVan.IPTxShListSearch aSelectedItems;
        public int aSelectedMenuItemId;
        public bool aCancelDefaultBehaviour;

        public IPTxShListEvents_OnAfterShellMenuSelectionEvent(EvreVan.IPTxShListSearch aSelectedItems,
            int aSelectedMenuItemId, bool aCancelDefaultBehaviour)
        {
            this.aSelectedItems = aSelectedItems;
            this.aSelectedMenuItemId = aSelectedMenuItemId;
            this.aCancelDefaultBehaviour = aCancelDefaultBehaviour;
        }
    }

    /// <summary>
    /// Holds the menu and selection by reference, so changes a handler makes through them act on
    /// the same objects the caller passed.
    /// </summary>
    public class IPTxShListEvents_OnBeforeShellMenuPopupEvent
    {
        public EvreVan.DorraFenContextMenu aMenu;
        public EvreVan.IPTxShListSearch aSelectedItems;
        /// <summary>
        /// Stored as received; nothing here increments or validates it.
        /// </summary>
        public int aNextCustomMenuId;
        public bool aCancelMenu;

        public IPTxShListEvents_OnBeforeShellMenuPopupEvent(EvreVan.DorraFenContextMenu aMenu, EvreVan.IPTxShListSearch aSelectedItems,
            int aNextCustomMenuId, bool aCancelMenu)
        {
            this.aMenu = aMenu;
            this.aSelectedItems = aSelectedItems;
            this.aNextCustomMenuId = aNextCustomMenuId;
            this.aCancelMenu = aCancelMenu;
        }
    }

    /// <summary>
    /// The only field is a flag, so this class carries no item or position.
    /// </summary>
    public class IPTxShListEvents_OnBeforeOpenEvent
    {
        public bool aHandled;

        public IPTxShListEvents_OnBeforeOpenEvent(bool aHandled)
        {
            this.aHandled = aHandled;
        }
    }

    /// <summary>
    /// Holds just the item; its before counterpart below adds a cancel flag.
    /// </summary>
    public class IPTxShListEvents_OnAfterStateChangeEvent
    {
        public EvreVan.IPTxShListItem aItem;

        public IPTxShListEvents_OnAfterStateChangeEvent(EvreVan.IPTxShListItem aItem)
        {
            this.aItem = aItem;
        }
    }

    public class IPTxShListEvents_OnBeforeStateChangeEvent
    {
        public EvreVan.IPTxShListItem aItem;
        /// <summary>
        /// Starts at the value passed in and can be overwritten by any code holding the object.
        /// </summary>
        public bool aCancel;

        public IPTxShListEvents_OnBeforeStateChangeEvent(EvreVan.IPTxShListItem aItem, bool aCancel)
        {
            this.aItem = aItem;
            this.aCancel = aCancel;
        }
    }

    /// <summary>
    /// Same shape as the state-change pair above: item only here, item plus cancel flag in the
    /// before class.
    /// </summary>
    public class IPTxShListEvents_OnAfterSelectionChangeEvent
    {
        public EvreVan.IPTxShListItem aItem;

        public IPTxShListEvents_OnAfterSelectionChangeEvent(EvreVan.IPTxShListItem aItem)
        {
            this.aItem = aItem;
        }
    }

    public class IPTxShListEvents_OnBeforeSelectionChangeEvent
    {
        public EvreVan.IPTxShListItem aItem;
        public bool aCancel;

        public IPTxShListEvents_OnBeforeSelectionChangeEvent(EvreVan.IPTxShListItem aItem, bool aCancel)
        {
            this.aItem = aItem;
            this.aCancel = aCancel;
        }
    }

    /// <summary>
    /// The hint string is kept as given, null or empty included.
    /// </summary>
    public class IPTxShListEvents_OnPopupHintEvent
    {
        public string aHint;

        public IPTxShListEvents_OnPopupHintEvent(string aHint)
        {
            this.aHint = aHint;
        }
    }

    /// <summary>
    /// Holds only the item reference, with no cancel flag.
    /// </summary>
    public class IPTxShListEvents_OnDeleteItemEvent
    {
        public EvreVan.IPTxShListItem aItem;

        public IPTxShListEvents_OnDeleteItemEvent(EvreVan.IPTxShListItem aItem)
        {
            this.aItem = aItem;
        }
    }

    /// <summary>
    /// The three mouse classes (up, move, down) have identical fields and constructor order:
    /// button, shift, x, y.
    /// </summary>
    public class IPTxShListEvents_OnMouseUpEvent
    {
        public Int16 aButton;
        public Int16 aShift;
        public float ax;
        public float ay;

        /// <summary>
        /// For example, arguments (1, 0, 10.5f, 20f) set aButton to 1, aShift to 0, ax to 10.5 and
        /// ay to 20.
        /// </summary>
        public IPTxShListEvents_OnMouseUpEvent(Int16 aButton, Int16 aShift, float ax, float ay)
        {
            this.aButton = aButton;
            this.aShift = aShift;
            this.ax = ax;
            this.ay = ay;
        }
    }

    public class IPTxShListEvents_OnMouseMoveEvent
    {
        public Int16 aButton;
        public Int16 aShift;
        public float ax;
        public float ay;

        public IPTxShListEvents_OnMouseMoveEvent(Int16 aButton, Int16 aShift, float ax, float ay)
        {
            this.aButton = aButton;
            this.aShift = aShift;
            this.ax = ax;
            this.ay = ay;
        }
    }

    public class IPTxShListEvents_OnMouseDownEvent
    {
        public Int16 aButton;
        public Int16 aShift;
        public float ax;
        public float ay;

        public IPTxShListEvents_OnMouseDownEvent(Int16 aButton, Int16 aShift, float ax, float ay)
        {
            this.aButton = aButton;
            this.aShift = aShift;
            this.ax = ax;
            this.ay = ay;
        }
    }

    /// <summary>
    /// Holds the item, the new label string as given and a cancel flag; none of these are checked
    /// here.
    /// </summary>
    public class IPTxShListEvents_OnAfterLabelEditEvent
    {
        public EvreVan.IPTxShListItem aItem;
        public string aNewLabel;
        public bool aCancel;

        public IPTxShListEvents_OnAfterLabelEditEvent(EvreVan.IPTxShListItem aItem, string aNewLabel, bool aCancel)
        {
            this.aItem = aItem;
            this.aNewLabel = aNewLabel;
            this.aCancel = aCancel;
        }
    }

    /// <summary>
    /// Same fields as the before-add and before-state-change classes: an item and a writable cancel
    /// flag.
    /// </summary>
    public class IPTxShListEvents_OnBeforeLabelEditEvent
    {
        public EvreVan.IPTxShListItem aItem;
        public bool aCancel;

        public IPTxShListEvents_OnBeforeLabelEditEvent(EvreVan.IPTxShListItem aItem, bool aCancel)
        {
            this.aItem = aItem;
            this.aCancel = aCancel;
        }
    }

    public class IPTxShListEvents_OnKeyPressEvent
    {
        /// <summary>
        /// Stored as Int16, so only values from -32768 through 32767 fit.
        /// </summary>
        public Int16 aKeyAscii;

        public IPTxShListEvents_OnKeyPressEvent(Int16 aKeyAscii)
        {
            this.aKeyAscii = aKeyAscii;
        }
    }

    /// <summary>
    /// Key-up and key-down share one shape: a key code and a shift value, both Int16.
    /// </summary>
    public class IPTxShListEvents_OnKeyUpEvent
    {
        public Int16 aKeyCode;
        public Int16 aShift;

        public IPTxShListEvents_OnKeyUpEvent(Int16 aKeyCode, Int16 aShift)
        {
            this.aKeyCode = aKeyCode;
            this.aShift = aShift;
        }
    }

    public class IPTxShListEvents_OnKeyDownEvent
    {
        public Int16 aKeyCode;
        public Int16 aShift;

        public IPTxShListEvents_OnKeyDownEvent(Int16 aKeyCode, Int16 aShift)
        {
            this.aKeyCode = aKeyCode;
            this.aShift = aShift;
        }
    }

    /// <summary>
    /// Item only; the before-add class adds the cancel flag.
    /// </summary>
    public class IPTxShListEvents_OnAfterAddItemEvent
    {
        public EvreVan.IPTxShListItem aItem;

        public IPTxShListEvents_OnAfterAddItemEvent(EvreVan.IPTxShListItem aItem)
        {
            this.aItem = aItem;
        }
    }

    public class IPTxShListEvents_OnBeforeAddItemEvent
    {
        public EvreVan.IPTxShListItem aItem;
        /// <summary>
        /// Copied from the constructor argument and open to reassignment by a handler.
        /// </summary>
        public bool aCancel;

        public IPTxShListEvents_OnBeforeAddItemEvent(EvreVan.IPTxShListItem aItem, bool aCancel)
        {
            this.aItem = aItem;
            this.aCancel = aCancel;
        }
    }

    #endregion
}
