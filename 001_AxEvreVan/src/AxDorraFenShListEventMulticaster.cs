/*
 * Forwards every callback of the EvreVan.IPTxShListEvents interface to the AxDorraFenShList it was
 * built for. Each method packs its arguments into an event-argument object, or a new EventArgs
 * when there are none, and passes it to the matching RaiseOnOn method on the parent, with the
 * parent also given as sender. Where the interface passes a parameter by ref, the method copies
 * the field back from the event object after the raise returns, so changes made by handlers reach
 * the caller. The only state shared by the methods is the parent reference set in the constructor.
 */
using System;
using System.Windows.Forms;

using EvreVan;

namespace AxEvreVan
{
	/// <summary>
	/// All callbacks are virtual, so a subclass can override single events and keep the forwarding
	/// for the rest.
	/// </summary>
	public class AxDorraFenShListEventMulticaster
		:  EvreVan.IPTxShListEvents
	{
		/// <summary>
		/// Read by every callback and never reassigned after construction; the constructor does not
		/// check it, so a null parent makes each callback throw a NullReferenceException.
		/// </summary>
		AxDorraFenShList parent;

		public AxDorraFenShListEventMulticaster(AxDorraFenShList parent)
		{
			this.parent = parent;
		}

		public virtual void OnAfterCheck(EvreVan.IPTxShListItem aCheckItem, bool aOldCheckState)
		{
		

			IPTxShListEvents_OnAfterCheckEvent e = new IPTxShListEvents_OnAfterCheckEvent(aCheckItem, aOldCheckState);
			// The parent is passed twice: once as the object whose event is raised and once as the
			// sender argument handlers receive.
			parent.RaiseOnOnAfterCheck(parent, e);
	
		}

		public virtual void OnBeforeCheck(EvreVan.IPTxShListItem aCheckItem, bool aNewCheckState, ref bool aAllowCheck)
		{
		

			IPTxShListEvents_OnBeforeCheckEvent e = new IPTxShListEvents_OnBeforeCheckEvent(aCheckItem, aNewCheckState, aAllowCheck);
			parent.RaiseOnOnBeforeCheck(parent, e);
	
			// Copy back after the raise: if the caller passes true and a handler sets
			// e.aAllowCheck to false, the caller's variable holds false on return; with no handler
			// changing it, the original value comes back unchanged.
			aAllowCheck = e.aAllowCheck;
		}

		public virtual void OnOleCompleteDrag(ref int aEffect)
		{
		

			IPTxShListEvents_OnOleCompleteDragEvent e = new IPTxShListEvents_OnOleCompleteDragEvent(aEffect);
			parent.RaiseOnOnOleCompleteDrag(parent, e);
	
			// The event object holds its own copy of aEffect, so the ref parameter only changes
			// through this assignment.
			aEffect = e.aEffect;
		}

		public virtual void OnOleGiveFeedback(ref int aEffect, ref bool aDefaultCursors)
		{
		

			IPTxShListEvents_OnOleGiveFeedbackEvent e = new IPTxShListEvents_OnOleGiveFeedbackEvent(aEffect, aDefaultCursors);
			parent.RaiseOnOnOleGiveFeedback(parent, e);
	
			aEffect = e.aEffect;
			// Both ref values are copied back, each from its own field, so a handler may change
			// either one alone.
			aDefaultCursors = e.aDefaultCursors;
		}

		public virtual void OnOleStartDrag(EvreVan.IPTxDataObject aData, ref int aAllowedEffects)
		{
		

			IPTxShListEvents_OnOleStartDragEvent e = new IPTxShListEvents_OnOleStartDragEvent(aData, aAllowedEffects);
			parent.RaiseOnOnOleStartDrag(parent, e);
	
			// aData is not ref, so only the allowed-effects value returns to the caller.
			aAllowedEffects = e.aAllowedEffects;
		}

		public virtual void OnOleDragDrop(EvreVan.IPTxDataObject aData, ref int aEffect, ref short aButton, ref short aShift, float ax, float ay)
		{
		

			IPTxShListEvents_OnOleDragDropEvent e = new IPTxShListEvents_OnOleDragDropEvent(aData, aEffect, aButton, aShift, ax, ay);
			parent.RaiseOnOnOleDragDrop(parent, e);
	
			// aEffect, aButton and aShift are ref and come back from the event object; aData, ax
			// and ay are by value and are not returned.
			aEffect = e.aEffect;
			aButton = e.aButton;
			aShift = e.aShift;
		}

		public virtual void OnOleDragOver(EvreVan.IPTxDataObject aData, ref int aEffect, ref short aButton, ref short aShift, float ax, float ay, short aState)
		{
		

			// aState goes into the event object but, being by value, is not copied back below.
			IPTxShListEvents_OnOleDragOverEvent e = new IPTxShListEvents_OnOleDragOverEvent(aData, aEffect, aButton, aShift, ax, ay, aState);
			parent.RaiseOnOnOleDragOver(parent, e);
	
			aEffect = e.aEffect;
			aButton = e.aButton;
			aShift = e.aShift;
		}

		public virtual void OnItemContextMenu(EvreVan.IPTxShListItem aItem, float ax, float ay, ref bool aCancelDefaultMenu)
		{
		

			IPTxShListEvents_OnItemContextMenuEvent e = new IPTxShListEvents_OnItemContextMenuEvent(aItem, ax, ay, aCancelDefaultMenu);
			parent.RaiseOnOnItemContextMenu(parent, e);
	
			// Returns the handler's choice for aCancelDefaultMenu; the coordinates are by value
			// and are not returned.
			aCancelDefaultMenu = e.aCancelDefaultMenu;
		}

		public virtual void OnAfterShellMenuSelection(EvreVan.IPTxShListSearch aSelectedItems, int aSelectedMenuItemId, ref bool aCancelDefaultBehaviour)
		{
		

			IPTxShListEvents_OnAfterShellMenuSelectionEvent e = new IPTxShListEvents_OnAfterShellMenuSelectionEvent(aSelectedItems, aSelectedMenuItemId, aCancelDefaultBehaviour);
			parent.RaiseOnOnAfterShellMenuSelection(parent, e);
	
			// aSelectedMenuItemId is by value, so only the cancel flag flows back.
			aCancelDefaultBehaviour = e.aCancelDefaultBehaviour;
		}

		public virtual void OnBeforeShellMenuPopup(EvreVan.DorraFenContextMenu aMenu, EvreVan.IPTxShListSearch aSelectedItems, int aNextCustomMenuId, ref bool aCancelMenu)
		{
		

			IPTxShListEvents_OnBeforeShellMenuPopupEvent e = new IPTxShListEvents_OnBeforeShellMenuPopupEvent(aMenu, aSelectedItems, aNextCustomMenuId, aCancelMenu);
			parent.RaiseOnOnBeforeShellMenuPopup(parent, e);
	
			// aNextCustomMenuId is only passed in; aCancelMenu is the one value returned.
			aCancelMenu = e.aCancelMenu;
		}

		public virtual void OnAfterFill()
		{
		

			// A new EventArgs is made on every call, since this callback has no data to pass.
			EventArgs e = new EventArgs();
			parent.RaiseOnOnAfterFill(parent, e);
		}

		public virtual void OnBeforeFill()
		{
		

			EventArgs e = new EventArgs();
			parent.RaiseOnOnBeforeFill(parent, e);
		}

		public virtual void OnBeforeOpen(ref bool aHandled)
		{
		

			IPTxShListEvents_OnBeforeOpenEvent e = new IPTxShListEvents_OnBeforeOpenEvent(aHandled);
			parent.RaiseOnOnBeforeOpen(parent, e);
	
			// aHandled comes back from the event object the same way as the other ref flags.
			aHandled = e.aHandled;
		}

		public virtual void OnAfterStateChange(EvreVan.IPTxShListItem aItem)
		{
		

			IPTxShListEvents_OnAfterStateChangeEvent e = new IPTxShListEvents_OnAfterStateChangeEvent(aItem);
			parent.RaiseOnOnAfterStateChange(parent, e);
		}

		public virtual void OnBeforeStateChange(EvreVan.IPTxShListItem aItem, ref bool aCancel)
		{
		

			IPTxShListEvents_OnBeforeStateChangeEvent e = new IPTxShListEvents_OnBeforeStateChangeEvent(aItem, aCancel);
			// If no handler changes e.aCancel, the caller gets back the value it passed.
			parent.RaiseOnOnBeforeStateChange(parent, e);
	
			aCancel = e.aCancel;
		}

		public virtual void OnAfterSelectionChange(EvreVan.IPTxShListItem aItem)
		{
		

			IPTxShListEvents_OnAfterSelectionChangeEvent e = new IPTxShListEvents_OnAfterSelectionChangeEvent(aItem);
			parent.RaiseOnOnAfterSelectionChange(parent, e);
		}

		public virtual void OnBeforeSelectionChange(EvreVan.IPTxShListItem aItem, ref bool aCancel)
		{
		

			IPTxShListEvents_OnBeforeSelectionChangeEvent e = new IPTxShListEvents_OnBeforeSelectionChangeEvent(aItem, aCancel);
			parent.RaiseOnOnBeforeSelectionChange(parent, e);
	
			aCancel = e.aCancel;
		}

		public virtual void OnFolderChanged()
		{
		

			EventArgs e = new EventArgs();
			parent.RaiseOnOnFolderChanged(parent, e);
		}

		public virtual void OnPopupHint(string aHint)
		{
		

			// The hint string goes to handlers as given; nothing is returned to the caller.
			IPTxShListEvents_OnPopupHintEvent e = new IPTxShListEvents_OnPopupHintEvent(aHint);
			parent.RaiseOnOnPopupHint(parent, e);
		}

		public virtual void OnDeleteItem(EvreVan.IPTxShListItem aItem)
		{
		

			IPTxShListEvents_OnDeleteItemEvent e = new IPTxShListEvents_OnDeleteItemEvent(aItem);
			parent.RaiseOnOnDeleteItem(parent, e);
		}

		public virtual void OnMouseUp(short aButton, short aShift, float ax, float ay)
		{
		

			// The three mouse callbacks take only by-value parameters, so they raise the event and
			// return nothing.
			IPTxShListEvents_OnMouseUpEvent e = new IPTxShListEvents_OnMouseUpEvent(aButton, aShift, ax, ay);
			parent.RaiseOnOnMouseUp(parent, e);
		}

		public virtual void OnMouseMove(short aButton, short aShift, float ax, float ay)
		{
		

			IPTxShListEvents_OnMouseMoveEvent e = new IPTxShListEvents_OnMouseMoveEvent(aButton, aShift, ax, ay);
			parent.RaiseOnOnMouseMove(parent, e);
		}

		public virtual void OnMouseDown(short aButton, short aShift, float ax, float ay)
		{
		

			IPTxShListEvents_OnMouseDownEvent e = new IPTxShListEvents_OnMouseDownEvent(aButton, aShift, ax, ay);
			parent.RaiseOnOnMouseDown(parent, e);
		}

		public virtual void OnAfterLabelEdit(EvreVan.IPTxShListItem aItem, ref string aNewLabel, ref bool aCancel)
		{
		

			IPTxShListEvents_OnAfterLabelEditEvent e = new IPTxShListEvents_OnAfterLabelEditEvent(aItem, aNewLabel, aCancel);
			parent.RaiseOnOnAfterLabelEdit(parent, e);
	
			// Both the label and the cancel flag are copied back, so a handler can replace the new
			// label text, set cancel, or do both.
			aNewLabel = e.aNewLabel;
			aCancel = e.aCancel;
		}

		public virtual void OnBeforeLabelEdit(EvreVan.IPTxShListItem aItem, ref bool aCancel)
		{
		

			IPTxShListEvents_OnBeforeLabelEditEvent e = new IPTxShListEvents_OnBeforeLabelEditEvent(aItem, aCancel);
			parent.RaiseOnOnBeforeLabelEdit(parent, e);
	
			aCancel = e.aCancel;
		}

		public virtual void OnKeyPress(ref short aKeyAscii)
		{
		

			// aKeyAscii is ref, so a handler can replace the key value the caller sees on return.
			IPTxShListEvents_OnKeyPressEvent e = new IPTxShListEvents_OnKeyPressEvent(aKeyAscii);
			parent.RaiseOnOnKeyPress(parent, e);
	
			aKeyAscii = e.aKeyAscii;
		}

		public virtual void OnKeyUp(ref short aKeyCode, short aShift)
		{
		

			IPTxShListEvents_OnKeyUpEvent e = new IPTxShListEvents_OnKeyUpEvent(aKeyCode, aShift);
			parent.RaiseOnOnKeyUp(parent, e);
	
			// aShift is by value; only the key code is returned.
			aKeyCode = e.aKeyCode;
		}

		public virtual void OnKeyDown(ref short aKeyCode, short aShift)
		{
		

			IPTxShListEvents_OnKeyDownEvent e = new IPTxShListEvents_OnKeyDownEvent(aKeyCode, aShift);
			parent.RaiseOnOnKeyDown(parent, e);
	
			aKeyCode = e.aKeyCode;
		}

		public virtual void OnDblClick()
		{
		

			// Like the other callbacks without data, OnDblClick and OnClick send a new EventArgs.
			EventArgs e = new EventArgs();
			parent.RaiseOnOnDblClick(parent, e);
		}

		public virtual void OnClick()
		{
		

			EventArgs e = new EventArgs();
			parent.RaiseOnOnClick(parent, e);
		}

		public virtual void OnAfterAddItem(EvreVan.IPTxShListItem aItem)
		{
		

			IPTxShListEvents_OnAfterAddItemEvent e = new IPTxShListEvents_OnAfterAddItemEvent(aItem);
			// The after-add callback has no ref parameters, so nothing comes back to the caller.
			parent.RaiseOnOnAfterAddItem(parent, e);
		}

		public virtual void OnBeforeAddItem(EvreVan.IPTxShListItem aItem, ref bool aCancel)
		{
		

			IPTxShListEvents_OnBeforeAddItemEvent e = new IPTxShListEvents_OnBeforeAddItemEvent(aItem, aCancel);
			parent.RaiseOnOnBeforeAddItem(parent, e);
	
			// As in the other before-callbacks, the caller reads aCancel from the event object
			// once all handlers have run.
			aCancel = e.aCancel;
		}
	}
}
