/*
 * Hosts the shell file list ActiveX control in an AxHost and exposes its COM events as .NET
 * events. Apart from AboutBox, the wrapper has no member that reads or changes the control.
 * AttachInterfaces casts the hosted object to IPTxShList and keeps it in ocx. CreateSink connects
 * an AxDorraFenShListEventMulticaster, built around this wrapper, to the IPTxShListEvents
 * connection point, and DetachSink disconnects it. Events flow from that sink into the internal
 * RaiseOnOn methods, which invoke the handlers subscribed through the public events; every event
 * stays silent when the connection could not be made.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxEvreVan
{
	/// <summary>
	/// Wrapper of the shell file list control.
	/// </summary>
	[DefaultEvent("OnAfterSelectionChange")]
	[AxHost.Clsid("{c8e24c08-e2ca-11d1-81a0-000021559381}")]
	[DesignTimeVisible(true)]
	public class AxDorraFenShList : AxHost
	{
		/// <summary>
		/// Typed interface to the hosted control, set only in AttachInterfaces. Every member checks
		/// it for null before forwarding.
		/// </summary>
		private EvreVan.IPTxShList	ocx = null;
		/// <summary>
		/// Sink created in CreateSink and given this wrapper; DetachSink leaves the field set.
		/// </summary>
		private AxDorraFenShListEventMulticaster	 eventMulticaster	= null;
		/// <summary>
		/// Result of connecting the sink. DetachSink disconnects through it, and it stays null when
		/// CreateSink fails.
		/// </summary>
		private ConnectionPointCookie	cookie = null;

		/// <summary>
		/// The CLSID passed to AxHost matches the Clsid attribute on the class; AxHost creates the
		/// control from it.
		/// </summary>
		public					AxDorraFenShList()
			:base("c8e24c08-e2ca-11d1-81a0-000021559381")
		{
			// Lets AxHost's About box request reach AboutBox below.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}

		/// <summary>
		/// The control shows a description of its operation.
		/// </summary>
		public virtual void AboutBox()
		{
			// ocx is null until AttachInterfaces has run, and stays null if its cast failed. The
			// exception names the method and marks the access as a method call.
			if (null == ocx)
			{
				throw(new InvalidActiveXStateException("AboutBox",ActiveXInvokeKind.MethodInvoke));
			}
			ocx.AboutBox();
		}
		/// <summary>
		/// Every event below follows this pattern: the accessors only add to or remove from the
		/// private delegate field named after the event plus Event. Synchronized makes each
		/// accessor lock this instance, so handlers added from two threads at once are both kept.
		/// </summary>
		public event IPTxShListEvents_OnAfterCheckEventHandler	OnAfterCheck
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterCheckEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterCheckEvent -= value;}
		}
		/// <summary>
		/// OnBeforeCheck and OnAfterCheck have separate fields and argument classes; subscribing to
		/// one receives nothing from the other.
		/// </summary>
		public event IPTxShListEvents_OnBeforeCheckEventHandler	OnBeforeCheck
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeCheckEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeCheckEvent -= value;}
		}
		/// <summary>
		/// The five Ole events each have their own delegate type, so one handler method can be
		/// attached to several of them only if its signature matches each delegate.
		/// </summary>
		public event IPTxShListEvents_OnOleCompleteDragEventHandler	OnOleCompleteDrag
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleCompleteDragEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleCompleteDragEvent -= value;}
		}
		public event IPTxShListEvents_OnOleGiveFeedbackEventHandler	OnOleGiveFeedback
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleGiveFeedbackEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleGiveFeedbackEvent -= value;}
		}
		public event IPTxShListEvents_OnOleStartDragEventHandler	OnOleStartDrag
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleStartDragEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleStartDragEvent -= value;}
		}
		public event IPTxShListEvents_OnOleDragDropEventHandler	OnOleDragDrop
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleDragDropEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleDragDropEvent -= value;}
		}
		public event IPTxShListEvents_OnOleDragOverEventHandler	OnOleDragOver
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleDragOverEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleDragOverEvent -= value;}
		}
		/// <summary>
		/// OnItemContextMenu is independent of the shell menu pair below: each event has its own
		/// field, and subscribing to one does not subscribe to the others.
		/// </summary>
		public event IPTxShListEvents_OnItemContextMenuEventHandler	OnItemContextMenu
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnItemContextMenuEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnItemContextMenuEvent -= value;}
		}
		/// <summary>
		/// The example uses the same-named pair on the tree wrapper: it inserts a menu item while
		/// the popup is being built and compares its id on selection. The argument types here are
		/// the list's own.
		/// </summary>
		public event IPTxShListEvents_OnAfterShellMenuSelectionEventHandler	OnAfterShellMenuSelection
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterShellMenuSelectionEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterShellMenuSelectionEvent -= value;}
		}
		public event IPTxShListEvents_OnBeforeShellMenuPopupEventHandler	OnBeforeShellMenuPopup
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeShellMenuPopupEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeShellMenuPopupEvent -= value;}
		}
		/// <summary>
		/// OnAfterFill, OnBeforeFill, OnFolderChanged, OnDblClick and OnClick are declared with
		/// plain EventHandler, so their handlers get only the sender and an EventArgs with no data.
		/// </summary>
		public event EventHandler	OnAfterFill
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterFillEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterFillEvent -= value;}
		}
		public event EventHandler	OnBeforeFill
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeFillEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeFillEvent -= value;}
		}
		public event IPTxShListEvents_OnBeforeOpenEventHandler	OnBeforeOpen
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeOpenEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeOpenEvent -= value;}
		}
		/// <summary>
		/// Before and after state, selection, label edit and add events come in separate pairs.
		/// Each half has its own handler list, so a handler must subscribe to both halves to see
		/// both.
		/// </summary>
		public event IPTxShListEvents_OnAfterStateChangeEventHandler	OnAfterStateChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterStateChangeEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterStateChangeEvent -= value;}
		}
		public event IPTxShListEvents_OnBeforeStateChangeEventHandler	OnBeforeStateChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeStateChangeEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeStateChangeEvent -= value;}
		}
		public event IPTxShListEvents_OnAfterSelectionChangeEventHandler	OnAfterSelectionChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterSelectionChangeEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterSelectionChangeEvent -= value;}
		}
		public event IPTxShListEvents_OnBeforeSelectionChangeEventHandler	OnBeforeSelectionChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeSelectionChangeEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeSelectionChangeEvent -= value;}
		}
		public event EventHandler	OnFolderChanged
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnFolderChangedEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnFolderChangedEvent -= value;}
		}
		public event IPTxShListEvents_OnPopupHintEventHandler	OnPopupHint
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnPopupHintEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnPopupHintEvent -= value;}
		}
		public event IPTxShListEvents_OnDeleteItemEventHandler	OnDeleteItem
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnDeleteItemEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnDeleteItemEvent -= value;}
		}
		/// <summary>
		/// The mouse and key events use list-specific delegate types, distinct from the combo's and
		/// group's. A handler method written for those wrappers cannot be attached here unless its
		/// signature is adapted.
		/// </summary>
		public event IPTxShListEvents_OnMouseUpEventHandler	OnMouseUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseUpEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseUpEvent -= value;}
		}
		public event IPTxShListEvents_OnMouseMoveEventHandler	OnMouseMove
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseMoveEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseMoveEvent -= value;}
		}
		public event IPTxShListEvents_OnMouseDownEventHandler	OnMouseDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseDownEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseDownEvent -= value;}
		}
		public event IPTxShListEvents_OnAfterLabelEditEventHandler	OnAfterLabelEdit
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterLabelEditEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterLabelEditEvent -= value;}
		}
		public event IPTxShListEvents_OnBeforeLabelEditEventHandler	OnBeforeLabelEdit
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeLabelEditEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeLabelEditEvent -= value;}
		}
		/// <summary>
		/// These fire only when the sink calls the matching RaiseOnOn method, separately from the
		/// KeyPress, KeyUp and KeyDown events inherited from Control.
		/// </summary>
		public event IPTxShListEvents_OnKeyPressEventHandler	OnKeyPress
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnKeyPressEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnKeyPressEvent -= value;}
		}
		public event IPTxShListEvents_OnKeyUpEventHandler	OnKeyUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnKeyUpEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnKeyUpEvent -= value;}
		}
		public event IPTxShListEvents_OnKeyDownEventHandler	OnKeyDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnKeyDownEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnKeyDownEvent -= value;}
		}
		public event EventHandler	OnDblClick
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnDblClickEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnDblClickEvent -= value;}
		}
		public event EventHandler	OnClick
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnClickEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnClickEvent -= value;}
		}
		/// <summary>
		/// OnAfterAddItem and OnBeforeAddItem share only their naming; each has its own delegate
		/// type and field.
		/// </summary>
		public event IPTxShListEvents_OnAfterAddItemEventHandler	OnAfterAddItem
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterAddItemEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterAddItemEvent -= value;}
		}
		public event IPTxShListEvents_OnBeforeAddItemEventHandler	OnBeforeAddItem
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeAddItemEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeAddItemEvent -= value;}
		}

		/// <summary>
		/// Connects the multicaster to the control's IPTxShListEvents events. A failure is swallowed:
		/// members still work, but no event fires.
		/// </summary>
		override protected void CreateSink()
		{
			try 
			{
				// A new sink is built on every call, replacing any earlier one in the field.
				eventMulticaster	 = new AxDorraFenShListEventMulticaster(this);
				// Uses ocx, so AttachInterfaces must already have stored the interface; a failure
				// here leaves cookie null and is caught below.
				cookie				 = new ConnectionPointCookie(ocx,eventMulticaster,typeof(EvreVan.IPTxShListEvents));
			}
			catch (Exception) {}
		}

		override protected  void DetachSink()
		{
			try
			{
				// With cookie null after a failed CreateSink, the call throws and is caught, so
				// DetachSink then does nothing.
				cookie.Disconnect();
			}
			catch (Exception) {}
		}

		override protected void AttachInterfaces()
		{
			try
			{
				// The cast fails if the hosted object does not implement IPTxShList. The exception
				// is swallowed and ocx stays null, so the failure surfaces only when AboutBox
				// throws.
				ocx = (EvreVan.IPTxShList) GetOcx();
			}
			catch (Exception) {}
		}
		/// <summary>
		/// Field behind OnAfterCheck; like every field below, it is null while no handler is
		/// subscribed.
		/// </summary>
		private IPTxShListEvents_OnAfterCheckEventHandler	OnAfterCheckEvent;
		/// <summary>
		/// Like every RaiseOnOn method here, this is internal, so only code in this assembly can
		/// fire it. It invokes the handlers in subscription order with the sender and arguments it
		/// is given. An exception from a handler propagates to the caller and stops the remaining
		/// handlers.
		/// </summary>
		internal void RaiseOnOnAfterCheck(object sender,IPTxShListEvents_OnAfterCheckEvent e)
		{
			// The null check makes raising with no subscribers a no-op instead of a
			// NullReferenceException.
			if (null!=OnAfterCheckEvent) OnAfterCheckEvent(sender,e);
		}
		private IPTxShListEvents_OnBeforeCheckEventHandler	OnBeforeCheckEvent;
		internal void RaiseOnOnBeforeCheck(object sender,IPTxShListEvents_OnBeforeCheckEvent e)
		{
			if (null!=OnBeforeCheckEvent) OnBeforeCheckEvent(sender,e);
		}
		private IPTxShListEvents_OnOleCompleteDragEventHandler	OnOleCompleteDragEvent;
		internal void RaiseOnOnOleCompleteDrag(object sender,IPTxShListEvents_OnOleCompleteDragEvent e)
		{
			if (null!=OnOleCompleteDragEvent) OnOleCompleteDragEvent(sender,e);
		}
		private IPTxShListEvents_OnOleGiveFeedbackEventHandler	OnOleGiveFeedbackEvent;
		internal void RaiseOnOnOleGiveFeedback(object sender,IPTxShListEvents_OnOleGiveFeedbackEvent e)
		{
			if (null!=OnOleGiveFeedbackEvent) OnOleGiveFeedbackEvent(sender,e);
		}
		private IPTxShListEvents_OnOleStartDragEventHandler	OnOleStartDragEvent;
		internal void RaiseOnOnOleStartDrag(object sender,IPTxShListEvents_OnOleStartDragEvent e)
		{
			if (null!=OnOleStartDragEvent) OnOleStartDragEvent(sender,e);
		}
		private IPTxShListEvents_OnOleDragDropEventHandler	OnOleDragDropEvent;
		internal void RaiseOnOnOleDragDrop(object sender,IPTxShListEvents_OnOleDragDropEvent e)
		{
			if (null!=OnOleDragDropEvent) OnOleDragDropEvent(sender,e);
		}
		private IPTxShListEvents_OnOleDragOverEventHandler	OnOleDragOverEvent;
		internal void RaiseOnOnOleDragOver(object sender,IPTxShListEvents_OnOleDragOverEvent e)
		{
			if (null!=OnOleDragOverEvent) OnOleDragOverEvent(sender,e);
		}
		private IPTxShListEvents_OnItemContextMenuEventHandler	OnItemContextMenuEvent;
		internal void RaiseOnOnItemContextMenu(object sender,IPTxShListEvents_OnItemContextMenuEvent e)
		{
			if (null!=OnItemContextMenuEvent) OnItemContextMenuEvent(sender,e);
		}
		private IPTxShListEvents_OnAfterShellMenuSelectionEventHandler	OnAfterShellMenuSelectionEvent;
		/// <summary>
		/// The sender is whatever the caller passes, not necessarily this wrapper.
		/// </summary>
		internal void RaiseOnOnAfterShellMenuSelection(object sender,IPTxShListEvents_OnAfterShellMenuSelectionEvent e)
		{
			if (null!=OnAfterShellMenuSelectionEvent) OnAfterShellMenuSelectionEvent(sender,e);
		}
		private IPTxShListEvents_OnBeforeShellMenuPopupEventHandler	OnBeforeShellMenuPopupEvent;
		internal void RaiseOnOnBeforeShellMenuPopup(object sender,IPTxShListEvents_OnBeforeShellMenuPopupEvent e)
		{
			if (null!=OnBeforeShellMenuPopupEvent) OnBeforeShellMenuPopupEvent(sender,e);
		}
		private EventHandler	OnAfterFillEvent;
		internal void RaiseOnOnAfterFill(object sender,EventArgs e)
		{
			if (null!=OnAfterFillEvent) OnAfterFillEvent(sender,e);
		}
		private EventHandler	OnBeforeFillEvent;
		internal void RaiseOnOnBeforeFill(object sender,EventArgs e)
		{
			if (null!=OnBeforeFillEvent) OnBeforeFillEvent(sender,e);
		}
		private IPTxShListEvents_OnBeforeOpenEventHandler	OnBeforeOpenEvent;
		/// <summary>
		/// Like the other Before raise methods, this returns nothing; any answer from handlers can
		/// only travel back through fields of e.
		/// </summary>
		internal void RaiseOnOnBeforeOpen(object sender,IPTxShListEvents_OnBeforeOpenEvent e)
		{
			if (null!=OnBeforeOpenEvent) OnBeforeOpenEvent(sender,e);
		}
		private IPTxShListEvents_OnAfterStateChangeEventHandler	OnAfterStateChangeEvent;
		internal void RaiseOnOnAfterStateChange(object sender,IPTxShListEvents_OnAfterStateChangeEvent e)
		{
			if (null!=OnAfterStateChangeEvent) OnAfterStateChangeEvent(sender,e);
		}
		private IPTxShListEvents_OnBeforeStateChangeEventHandler	OnBeforeStateChangeEvent;
		internal void RaiseOnOnBeforeStateChange(object sender,IPTxShListEvents_OnBeforeStateChangeEvent e)
		{
			if (null!=OnBeforeStateChangeEvent) OnBeforeStateChangeEvent(sender,e);
		}
		private IPTxShListEvents_OnAfterSelectionChangeEventHandler	OnAfterSelectionChangeEvent;
		internal void RaiseOnOnAfterSelectionChange(object sender,IPTxShListEvents_OnAfterSelectionChangeEvent e)
		{
			if (null!=OnAfterSelectionChangeEvent) OnAfterSelectionChangeEvent(sender,e);
		}
		private IPTxShListEvents_OnBeforeSelectionChangeEventHandler	OnBeforeSelectionChangeEvent;
		internal void RaiseOnOnBeforeSelectionChange(object sender,IPTxShListEvents_OnBeforeSelectionChangeEvent e)
		{
			if (null!=OnBeforeSelectionChangeEvent) OnBeforeSelectionChangeEvent(sender,e);
		}
		/// <summary>
		/// OnFolderChanged carries no folder; handlers get only a sender and an EventArgs, which
		/// has no data.
		/// </summary>
		private EventHandler	OnFolderChangedEvent;
		internal void RaiseOnOnFolderChanged(object sender,EventArgs e)
		{
			if (null!=OnFolderChangedEvent) OnFolderChangedEvent(sender,e);
		}
		private IPTxShListEvents_OnPopupHintEventHandler	OnPopupHintEvent;
		internal void RaiseOnOnPopupHint(object sender,IPTxShListEvents_OnPopupHintEvent e)
		{
			if (null!=OnPopupHintEvent) OnPopupHintEvent(sender,e);
		}
		private IPTxShListEvents_OnDeleteItemEventHandler	OnDeleteItemEvent;
		internal void RaiseOnOnDeleteItem(object sender,IPTxShListEvents_OnDeleteItemEvent e)
		{
			if (null!=OnDeleteItemEvent) OnDeleteItemEvent(sender,e);
		}
		private IPTxShListEvents_OnMouseUpEventHandler	OnMouseUpEvent;
		internal void RaiseOnOnMouseUp(object sender,IPTxShListEvents_OnMouseUpEvent e)
		{
			if (null!=OnMouseUpEvent) OnMouseUpEvent(sender,e);
		}
		private IPTxShListEvents_OnMouseMoveEventHandler	OnMouseMoveEvent;
		internal void RaiseOnOnMouseMove(object sender,IPTxShListEvents_OnMouseMoveEvent e)
		{
			if (null!=OnMouseMoveEvent) OnMouseMoveEvent(sender,e);
		}
		private IPTxShListEvents_OnMouseDownEventHandler	OnMouseDownEvent;
		internal void RaiseOnOnMouseDown(object sender,IPTxShListEvents_OnMouseDownEvent e)
		{
			if (null!=OnMouseDownEvent) OnMouseDownEvent(sender,e);
		}
		private IPTxShListEvents_OnAfterLabelEditEventHandler	OnAfterLabelEditEvent;
		/// <summary>
		/// The same e instance reaches every handler. If two handlers change one field of it, the
		/// second handler's value is what remains when this returns.
		/// </summary>
		internal void RaiseOnOnAfterLabelEdit(object sender,IPTxShListEvents_OnAfterLabelEditEvent e)
		{
			if (null!=OnAfterLabelEditEvent) OnAfterLabelEditEvent(sender,e);
		}
		private IPTxShListEvents_OnBeforeLabelEditEventHandler	OnBeforeLabelEditEvent;
		internal void RaiseOnOnBeforeLabelEdit(object sender,IPTxShListEvents_OnBeforeLabelEditEvent e)
		{
			if (null!=OnBeforeLabelEditEvent) OnBeforeLabelEditEvent(sender,e);
		}
		private IPTxShListEvents_OnKeyPressEventHandler	OnKeyPressEvent;
		internal void RaiseOnOnKeyPress(object sender,IPTxShListEvents_OnKeyPressEvent e)
		{
			if (null!=OnKeyPressEvent) OnKeyPressEvent(sender,e);
		}
		private IPTxShListEvents_OnKeyUpEventHandler	OnKeyUpEvent;
		internal void RaiseOnOnKeyUp(object sender,IPTxShListEvents_OnKeyUpEvent e)
		{
			if (null!=OnKeyUpEvent) OnKeyUpEvent(sender,e);
		}
		private IPTxShListEvents_OnKeyDownEventHandler	OnKeyDownEvent;
		internal void RaiseOnOnKeyDown(object sender,IPTxShListEvents_OnKeyDownEvent e)
		{
			if (null!=OnKeyDownEvent) OnKeyDownEvent(sender,e);
		}
		private EventHandler	OnDblClickEvent;
		internal void RaiseOnOnDblClick(object sender,EventArgs e)
		{
			if (null!=OnDblClickEvent) OnDblClickEvent(sender,e);
		}
		private EventHandler	OnClickEvent;
		/// <summary>
		/// Click and double click arrive only through the sink, separately from the Click and
		/// DoubleClick events inherited from Control.
		/// </summary>
		internal void RaiseOnOnClick(object sender,EventArgs e)
		{
			if (null!=OnClickEvent) OnClickEvent(sender,e);
		}
		private IPTxShListEvents_OnAfterAddItemEventHandler	OnAfterAddItemEvent;
		internal void RaiseOnOnAfterAddItem(object sender,IPTxShListEvents_OnAfterAddItemEvent e)
		{
			if (null!=OnAfterAddItemEvent) OnAfterAddItemEvent(sender,e);
		}
		private IPTxShListEvents_OnBeforeAddItemEventHandler	OnBeforeAddItemEvent;
		/// <summary>
		/// Adding or removing a handler while handlers run does not change the list being invoked,
		/// because += and -= replace the delegate in the field rather than modify it.
		/// </summary>
		internal void RaiseOnOnBeforeAddItem(object sender,IPTxShListEvents_OnBeforeAddItemEvent e)
		{
			if (null!=OnBeforeAddItemEvent) OnBeforeAddItemEvent(sender,e);
		}
	}
}
