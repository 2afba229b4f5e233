/*
 * Hosts a COM control in Windows Forms through AxHost and exposes its properties, methods and
 * events as .NET members. AttachInterfaces casts the hosted object to IPTxShTree and stores it in
 * ocx. Every property and method forwards to ocx and throws InvalidActiveXStateException while it
 * is null. CreateSink connects an AxDorraFenShTreeEventMulticaster to the control's
 * IPTxShTreeEvents connection point, and DetachSink breaks that connection through the saved
 * cookie. Each public event keeps its handlers in a private delegate field, and the matching
 * internal RaiseOnOn method invokes that field.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxEvreVan
{
	/// <summary>
	/// Wrapper of the shell folder tree control. The nodes are folders below BaseFolder.
	/// </summary>
	[DefaultEvent("OnAfterSelChange")]
	[AxHost.Clsid("{c8e24c07-e2ca-11d1-81a0-000021559381}")]
	[DesignTimeVisible(true)]
	public class AxDorraFenShTree : AxHost
	{
		/// <summary>
		/// Typed interface to the hosted control, set only in AttachInterfaces. Every member checks
		/// it for null before forwarding.
		/// </summary>
		private EvreVan.IPTxShTree	ocx = null;
		/// <summary>
		/// CreateSink hands this object to the connection point, and keeping it in a field keeps it
		/// referenced for as long as this host lives.
		/// </summary>
		private AxDorraFenShTreeEventMulticaster	 eventMulticaster	= null;
		/// <summary>
		/// Holds the connection made in CreateSink so DetachSink can undo it; if the
		/// ConnectionPointCookie constructor throws, it is never assigned and stays null.
		/// </summary>
		private ConnectionPointCookie	cookie = null;

		/// <summary>
		/// The base constructor receives the same CLSID as the AxHost.Clsid attribute above, and
		/// AxHost creates the COM object from this string, so the two have to stay identical.
		/// </summary>
		public					AxDorraFenShTree()
			:base("c8e24c07-e2ca-11d1-81a0-000021559381")
		{
			// Registers AboutBox with AxHost, which calls it when the about box is requested; that
			// call throws like any other member if the control has not been attached yet.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}

		/// <summary>
		/// The folder at the root of the tree, by path or by special folder (CSIDL).
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Browsable(false)
		]
		public virtual EvreVan.IPTxShFolder BaseFolder
		{
			get
			{
				// ocx is null until AttachInterfaces has cast the hosted object, either because
				// the control is not created yet or because the cast failed; every member checks
				// this first and throws instead of calling into a missing object.
				if (null == ocx)
				{
					// The exception names the member and whether it was a get, a set or a method
					// call, so the message shows which access happened too early.
					throw(new InvalidActiveXStateException("BaseFolder",ActiveXInvokeKind.PropertyGet));
				}
				// The control's folder object is returned as is, with nothing cached in this
				// wrapper, so each read goes back to the control.
				return ocx.BaseFolder;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("BaseFolder",ActiveXInvokeKind.PropertySet));
				}
				// The attributes above hide this property from designer serialization and the
				// property grid, so the base folder is never written into designer code and can
				// only be assigned from code once the control exists.
				ocx.BaseFolder = value;
			}
		}

		/// <summary>
		/// The selected folder. Setting its PathName selects that folder.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Browsable(false)
		]
		public virtual EvreVan.IPTxShFolder SelectedFolder
		{
			get
			{
				// Each read asks the control again, so the object returned reflects the selection
				// at the time of the call and may differ from one read to the next.
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("SelectedFolder",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.SelectedFolder;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("SelectedFolder",ActiveXInvokeKind.PropertySet));
				}
				// The value is forwarded unchanged and the control decides what it accepts; an
				// error HRESULT from the control surfaces here as a COM exception.
				ocx.SelectedFolder = value;
			}
		}

		/// <summary>
		/// The nodes of the tree.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Browsable(false)
		]
		public virtual EvreVan.IPTxShTreeNodes Nodes
		{
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("Nodes",ActiveXInvokeKind.PropertyGet));
				}
				// There is no setter, so through this wrapper the node collection can be read and
				// used but not replaced.
				return ocx.Nodes;
			}
		}

		/// <summary>
		/// Whether each node shows a check box (IPTxShTreeNode.Checked).
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Browsable(false)
		]
		public virtual bool CheckBoxes
		{
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("CheckBoxes",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.CheckBoxes;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("CheckBoxes",ActiveXInvokeKind.PropertySet));
				}
				// A plain bool forwarded to the control; like the other hidden properties it is
				// not saved by the designer, so a form that needs check boxes has to set it in
				// code.
				ocx.CheckBoxes = value;
			}
		}

		/// <summary>
		/// The node at a point given in the units of the drag-and-drop events, or null.
		/// </summary>
		public virtual EvreVan.IPTxShTreeNode HitTest(float x, float y)
		{
			if (null == ocx)
			{
				throw(new InvalidActiveXStateException("HitTest",ActiveXInvokeKind.MethodInvoke));
			}
			return ocx.HitTest(x, y);
		}

		/// <summary>
		/// Creates a new folder under the selected one; with aEditName the user names it at once.
		/// </summary>
		public virtual bool CreateNewFolder(bool aEditName)
		{
			if (null == ocx)
			{
				throw(new InvalidActiveXStateException("CreateNewFolder",ActiveXInvokeKind.MethodInvoke));
			}
			// The control's bool result is returned unchanged and is not checked here; apart from
			// the null check, the only other way this fails is a COM exception from the call.
			return ocx.CreateNewFolder(aEditName);
		}

		/// <summary>
		/// The control shows a description of its operation.
		/// </summary>
		public virtual void AboutBox()
		{
			if (null == ocx)
			{
				throw(new InvalidActiveXStateException("AboutBox",ActiveXInvokeKind.MethodInvoke));
			}
			ocx.AboutBox();
		}
		/// <summary>
		/// Add and remove are marked Synchronized, so each takes the lock on this instance and the
		/// two cannot interleave. Each accessor only combines a delegate into, or removes one from,
		/// the private field declared next to its Raise method below. Every event in this block
		/// repeats the same pattern.
		/// </summary>
		public event IPTxShTreeEvents_OnAfterCheckEventHandler	OnAfterCheck
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterCheckEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterCheckEvent -= value;}
		}
		public event IPTxShTreeEvents_OnOleCompleteDragEventHandler	OnOleCompleteDrag
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleCompleteDragEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleCompleteDragEvent -= value;}
		}
		public event IPTxShTreeEvents_OnOleGiveFeedbackEventHandler	OnOleGiveFeedback
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleGiveFeedbackEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleGiveFeedbackEvent -= value;}
		}
		public event IPTxShTreeEvents_OnOleStartDragEventHandler	OnOleStartDrag
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleStartDragEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleStartDragEvent -= value;}
		}
		public event IPTxShTreeEvents_OnOleDragDropEventHandler	OnOleDragDrop
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleDragDropEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleDragDropEvent -= value;}
		}
		public event IPTxShTreeEvents_OnOleDragOverEventHandler	OnOleDragOver
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnOleDragOverEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnOleDragOverEvent -= value;}
		}
		public event IPTxShTreeEvents_OnNodeContextMenuEventHandler	OnNodeContextMenu
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnNodeContextMenuEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnNodeContextMenuEvent -= value;}
		}
		public event IPTxShTreeEvents_OnAfterShellMenuSelectionEventHandler	OnAfterShellMenuSelection
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterShellMenuSelectionEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterShellMenuSelectionEvent -= value;}
		}
		public event IPTxShTreeEvents_OnBeforeShellMenuPopupEventHandler	OnBeforeShellMenuPopup
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeShellMenuPopupEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeShellMenuPopupEvent -= value;}
		}
		/// <summary>
		/// OnAfterFill and OnBeforeFill, like OnClick and OnDblClick, use the plain EventHandler
		/// type and carry no data of their own, unlike the events that have a dedicated argument
		/// class.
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
		/// <summary>
		/// The DefaultEvent attribute on the class names OnAfterSelChange, so this is the event the
		/// Windows Forms designer wires when the control is double-clicked on a form.
		/// </summary>
		public event IPTxShTreeEvents_OnAfterSelChangeEventHandler	OnAfterSelChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterSelChangeEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterSelChangeEvent -= value;}
		}
		public event IPTxShTreeEvents_OnBeforeSelChangeEventHandler	OnBeforeSelChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeSelChangeEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeSelChangeEvent -= value;}
		}
		public event IPTxShTreeEvents_OnPopupHintEventHandler	OnPopupHint
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnPopupHintEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnPopupHintEvent -= value;}
		}
		public event IPTxShTreeEvents_OnAfterAddItemEventHandler	OnAfterAddItem
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterAddItemEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterAddItemEvent -= value;}
		}
		public event IPTxShTreeEvents_OnBeforeAddItemEventHandler	OnBeforeAddItem
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeAddItemEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeAddItemEvent -= value;}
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
		public event IPTxShTreeEvents_OnMouseUpEventHandler	OnMouseUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseUpEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseUpEvent -= value;}
		}
		public event IPTxShTreeEvents_OnMouseMoveEventHandler	OnMouseMove
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseMoveEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseMoveEvent -= value;}
		}
		public event IPTxShTreeEvents_OnMouseDownEventHandler	OnMouseDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseDownEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseDownEvent -= value;}
		}
		public event IPTxShTreeEvents_OnKeyPressEventHandler	OnKeyPress
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnKeyPressEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnKeyPressEvent -= value;}
		}
		public event IPTxShTreeEvents_OnKeyUpEventHandler	OnKeyUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnKeyUpEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnKeyUpEvent -= value;}
		}
		public event IPTxShTreeEvents_OnKeyDownEventHandler	OnKeyDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnKeyDownEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnKeyDownEvent -= value;}
		}
		public event IPTxShTreeEvents_OnDeleteNodeEventHandler	OnDeleteNode
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnDeleteNodeEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnDeleteNodeEvent -= value;}
		}
		public event IPTxShTreeEvents_OnAfterExpandEventHandler	OnAfterExpand
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterExpandEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterExpandEvent -= value;}
		}
		public event IPTxShTreeEvents_OnBeforeExpandEventHandler	OnBeforeExpand
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeExpandEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeExpandEvent -= value;}
		}
		public event IPTxShTreeEvents_OnAfterCollapseEventHandler	OnAfterCollapse
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterCollapseEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterCollapseEvent -= value;}
		}
		public event IPTxShTreeEvents_OnBeforeCollapseEventHandler	OnBeforeCollapse
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeCollapseEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeCollapseEvent -= value;}
		}
		public event IPTxShTreeEvents_OnAfterLabelEditEventHandler	OnAfterLabelEdit
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterLabelEditEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterLabelEditEvent -= value;}
		}
		public event IPTxShTreeEvents_OnBeforeLabelEditEventHandler	OnBeforeLabelEdit
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeLabelEditEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeLabelEditEvent -= value;}
		}

		/// <summary>
		/// Connects the multicaster to the control's IPTxShTreeEvents events. A failure is swallowed:
		/// members still work, but no event fires.
		/// </summary>
		override protected void CreateSink()
		{
			try 
			{
				// A new multicaster is created on each call, with this host passed to its
				// constructor.
				eventMulticaster	 = new AxDorraFenShTreeEventMulticaster(this);
				// ConnectionPointCookie looks up the IPTxShTreeEvents connection point on ocx and
				// advises the multicaster to it, so ocx must already be set by AttachInterfaces.
				// Any failure, including a control that offers no such connection point, is thrown
				// and then swallowed, which leaves cookie null and no events connected.
				cookie				 = new ConnectionPointCookie(ocx,eventMulticaster,typeof(EvreVan.IPTxShTreeEvents));
			}
			catch (Exception) {}
		}

		override protected  void DetachSink()
		{
			try
			{
				// If CreateSink never set cookie, this call throws NullReferenceException. The
				// catch absorbs that exception along with any COM error from disconnecting, so
				// detaching does not throw.
				cookie.Disconnect();
			}
			catch (Exception) {}
		}

		/// <summary>
		/// AxHost calls this once it has the COM object, and this is the only place in the class
		/// where ocx is assigned.
		/// </summary>
		override protected void AttachInterfaces()
		{
			try
			{
				// GetOcx returns the hosted COM object, and the cast asks it for IPTxShTree. If
				// the cast fails, the InvalidCastException is swallowed and ocx stays null, so
				// later member calls throw InvalidActiveXStateException rather than failing here.
				ocx = (EvreVan.IPTxShTree) GetOcx();
			}
			catch (Exception) {}
		}
		/// <summary>
		/// Backing field for OnAfterCheck: it is null while no handler is attached and holds the
		/// combined delegate otherwise.
		/// </summary>
		private IPTxShTreeEvents_OnAfterCheckEventHandler	OnAfterCheckEvent;
		/// <summary>
		/// Internal, so only code in this assembly can raise the event; the sender is whatever the
		/// caller passes, not necessarily this host.
		/// </summary>
		internal void RaiseOnOnAfterCheck(object sender,IPTxShTreeEvents_OnAfterCheckEvent e)
		{
			// The null check is needed because invoking a null delegate throws. When handlers are
			// attached, they run in the order they were added on the thread that calls this
			// method, and an exception from one stops the rest.
			if (null!=OnAfterCheckEvent) OnAfterCheckEvent(sender,e);
		}
		private IPTxShTreeEvents_OnOleCompleteDragEventHandler	OnOleCompleteDragEvent;
		internal void RaiseOnOnOleCompleteDrag(object sender,IPTxShTreeEvents_OnOleCompleteDragEvent e)
		{
			if (null!=OnOleCompleteDragEvent) OnOleCompleteDragEvent(sender,e);
		}
		private IPTxShTreeEvents_OnOleGiveFeedbackEventHandler	OnOleGiveFeedbackEvent;
		internal void RaiseOnOnOleGiveFeedback(object sender,IPTxShTreeEvents_OnOleGiveFeedbackEvent e)
		{
			if (null!=OnOleGiveFeedbackEvent) OnOleGiveFeedbackEvent(sender,e);
		}
		private IPTxShTreeEvents_OnOleStartDragEventHandler	OnOleStartDragEvent;
		internal void RaiseOnOnOleStartDrag(object sender,IPTxShTreeEvents_OnOleStartDragEvent e)
		{
			if (null!=OnOleStartDragEvent) OnOleStartDragEvent(sender,e);
		}
		private IPTxShTreeEvents_OnOleDragDropEventHandler	OnOleDragDropEvent;
		internal void RaiseOnOnOleDragDrop(object sender,IPTxShTreeEvents_OnOleDragDropEvent e)
		{
			if (null!=OnOleDragDropEvent) OnOleDragDropEvent(sender,e);
		}
		private IPTxShTreeEvents_OnOleDragOverEventHandler	OnOleDragOverEvent;
		internal void RaiseOnOnOleDragOver(object sender,IPTxShTreeEvents_OnOleDragOverEvent e)
		{
			if (null!=OnOleDragOverEvent) OnOleDragOverEvent(sender,e);
		}
		private IPTxShTreeEvents_OnNodeContextMenuEventHandler	OnNodeContextMenuEvent;
		internal void RaiseOnOnNodeContextMenu(object sender,IPTxShTreeEvents_OnNodeContextMenuEvent e)
		{
			if (null!=OnNodeContextMenuEvent) OnNodeContextMenuEvent(sender,e);
		}
		private IPTxShTreeEvents_OnAfterShellMenuSelectionEventHandler	OnAfterShellMenuSelectionEvent;
		internal void RaiseOnOnAfterShellMenuSelection(object sender,IPTxShTreeEvents_OnAfterShellMenuSelectionEvent e)
		{
			if (null!=OnAfterShellMenuSelectionEvent) OnAfterShellMenuSelectionEvent(sender,e);
		}
		private IPTxShTreeEvents_OnBeforeShellMenuPopupEventHandler	OnBeforeShellMenuPopupEvent;
		internal void RaiseOnOnBeforeShellMenuPopup(object sender,IPTxShTreeEvents_OnBeforeShellMenuPopupEvent e)
		{
			if (null!=OnBeforeShellMenuPopupEvent) OnBeforeShellMenuPopupEvent(sender,e);
		}
		/// <summary>
		/// For the EventArgs events the raise passes sender and e straight through, and this
		/// wrapper adds no data of its own.
		/// </summary>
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
		private IPTxShTreeEvents_OnAfterSelChangeEventHandler	OnAfterSelChangeEvent;
		internal void RaiseOnOnAfterSelChange(object sender,IPTxShTreeEvents_OnAfterSelChangeEvent e)
		{
			if (null!=OnAfterSelChangeEvent) OnAfterSelChangeEvent(sender,e);
		}
		private IPTxShTreeEvents_OnBeforeSelChangeEventHandler	OnBeforeSelChangeEvent;
		internal void RaiseOnOnBeforeSelChange(object sender,IPTxShTreeEvents_OnBeforeSelChangeEvent e)
		{
			if (null!=OnBeforeSelChangeEvent) OnBeforeSelChangeEvent(sender,e);
		}
		private IPTxShTreeEvents_OnPopupHintEventHandler	OnPopupHintEvent;
		internal void RaiseOnOnPopupHint(object sender,IPTxShTreeEvents_OnPopupHintEvent e)
		{
			if (null!=OnPopupHintEvent) OnPopupHintEvent(sender,e);
		}
		private IPTxShTreeEvents_OnAfterAddItemEventHandler	OnAfterAddItemEvent;
		internal void RaiseOnOnAfterAddItem(object sender,IPTxShTreeEvents_OnAfterAddItemEvent e)
		{
			if (null!=OnAfterAddItemEvent) OnAfterAddItemEvent(sender,e);
		}
		private IPTxShTreeEvents_OnBeforeAddItemEventHandler	OnBeforeAddItemEvent;
		internal void RaiseOnOnBeforeAddItem(object sender,IPTxShTreeEvents_OnBeforeAddItemEvent e)
		{
			if (null!=OnBeforeAddItemEvent) OnBeforeAddItemEvent(sender,e);
		}
		private EventHandler	OnDblClickEvent;
		internal void RaiseOnOnDblClick(object sender,EventArgs e)
		{
			if (null!=OnDblClickEvent) OnDblClickEvent(sender,e);
		}
		private EventHandler	OnClickEvent;
		internal void RaiseOnOnClick(object sender,EventArgs e)
		{
			if (null!=OnClickEvent) OnClickEvent(sender,e);
		}
		private IPTxShTreeEvents_OnMouseUpEventHandler	OnMouseUpEvent;
		internal void RaiseOnOnMouseUp(object sender,IPTxShTreeEvents_OnMouseUpEvent e)
		{
			if (null!=OnMouseUpEvent) OnMouseUpEvent(sender,e);
		}
		private IPTxShTreeEvents_OnMouseMoveEventHandler	OnMouseMoveEvent;
		internal void RaiseOnOnMouseMove(object sender,IPTxShTreeEvents_OnMouseMoveEvent e)
		{
			if (null!=OnMouseMoveEvent) OnMouseMoveEvent(sender,e);
		}
		private IPTxShTreeEvents_OnMouseDownEventHandler	OnMouseDownEvent;
		internal void RaiseOnOnMouseDown(object sender,IPTxShTreeEvents_OnMouseDownEvent e)
		{
			if (null!=OnMouseDownEvent) OnMouseDownEvent(sender,e);
		}
		private IPTxShTreeEvents_OnKeyPressEventHandler	OnKeyPressEvent;
		internal void RaiseOnOnKeyPress(object sender,IPTxShTreeEvents_OnKeyPressEvent e)
		{
			if (null!=OnKeyPressEvent) OnKeyPressEvent(sender,e);
		}
		private IPTxShTreeEvents_OnKeyUpEventHandler	OnKeyUpEvent;
		internal void RaiseOnOnKeyUp(object sender,IPTxShTreeEvents_OnKeyUpEvent e)
		{
			if (null!=OnKeyUpEvent) OnKeyUpEvent(sender,e);
		}
		private IPTxShTreeEvents_OnKeyDownEventHandler	OnKeyDownEvent;
		internal void RaiseOnOnKeyDown(object sender,IPTxShTreeEvents_OnKeyDownEvent e)
		{
			if (null!=OnKeyDownEvent) OnKeyDownEvent(sender,e);
		}
		private IPTxShTreeEvents_OnDeleteNodeEventHandler	OnDeleteNodeEvent;
		internal void RaiseOnOnDeleteNode(object sender,IPTxShTreeEvents_OnDeleteNodeEvent e)
		{
			if (null!=OnDeleteNodeEvent) OnDeleteNodeEvent(sender,e);
		}
		private IPTxShTreeEvents_OnAfterExpandEventHandler	OnAfterExpandEvent;
		internal void RaiseOnOnAfterExpand(object sender,IPTxShTreeEvents_OnAfterExpandEvent e)
		{
			if (null!=OnAfterExpandEvent) OnAfterExpandEvent(sender,e);
		}
		private IPTxShTreeEvents_OnBeforeExpandEventHandler	OnBeforeExpandEvent;
		internal void RaiseOnOnBeforeExpand(object sender,IPTxShTreeEvents_OnBeforeExpandEvent e)
		{
			if (null!=OnBeforeExpandEvent) OnBeforeExpandEvent(sender,e);
		}
		private IPTxShTreeEvents_OnAfterCollapseEventHandler	OnAfterCollapseEvent;
		internal void RaiseOnOnAfterCollapse(object sender,IPTxShTreeEvents_OnAfterCollapseEvent e)
		{
			if (null!=OnAfterCollapseEvent) OnAfterCollapseEvent(sender,e);
		}
		private IPTxShTreeEvents_OnBeforeCollapseEventHandler	OnBeforeCollapseEvent;
		internal void RaiseOnOnBeforeCollapse(object sender,IPTxShTreeEvents_OnBeforeCollapseEvent e)
		{
			if (null!=OnBeforeCollapseEvent) OnBeforeCollapseEvent(sender,e);
		}
		private IPTxShTreeEvents_OnAfterLabelEditEventHandler	OnAfterLabelEditEvent;
		internal void RaiseOnOnAfterLabelEdit(object sender,IPTxShTreeEvents_OnAfterLabelEditEvent e)
		{
			if (null!=OnAfterLabelEditEvent) OnAfterLabelEditEvent(sender,e);
		}
		private IPTxShTreeEvents_OnBeforeLabelEditEventHandler	OnBeforeLabelEditEvent;
		internal void RaiseOnOnBeforeLabelEdit(object sender,IPTxShTreeEvents_OnBeforeLabelEditEvent e)
		{
			if (null!=OnBeforeLabelEditEvent) OnBeforeLabelEditEvent(sender,e);
		}
	}

	/// <summary>
	/// Handler types for the events above: each takes the sender and one argument object whose type
	/// name is the delegate's name without the Handler suffix.
	/// </summary>
	public delegate void IPTxShTreeEvents_OnBeforeCollapseEventHandler(object sender, IPTxShTreeEvents_OnBeforeCollapseEvent e); 
	public delegate void IPTxShTreeEvents_OnBeforeExpandEventHandler(object sender, IPTxShTreeEvents_OnBeforeExpandEvent e); 
	public delegate void IPTxShTreeEvents_OnBeforeLabelEditEventHandler(object sender, IPTxShTreeEvents_OnBeforeLabelEditEvent e); 
	public delegate void IPTxShTreeEvents_OnBeforeSelChangeEventHandler(object sender, IPTxShTreeEvents_OnBeforeSelChangeEvent e); 
	public delegate void IPTxShTreeEvents_OnBeforeShellMenuPopupEventHandler(object sender, IPTxShTreeEvents_OnBeforeShellMenuPopupEvent e); 
	public delegate void IPTxShTreeEvents_OnDeleteNodeEventHandler(object sender, IPTxShTreeEvents_OnDeleteNodeEvent e); 
	public delegate void IPTxShTreeEvents_OnKeyDownEventHandler(object sender, IPTxShTreeEvents_OnKeyDownEvent e); 
	public delegate void IPTxShTreeEvents_OnKeyPressEventHandler(object sender, IPTxShTreeEvents_OnKeyPressEvent e); 
	public delegate void IPTxShTreeEvents_OnKeyUpEventHandler(object sender, IPTxShTreeEvents_OnKeyUpEvent e); 
	public delegate void IPTxShTreeEvents_OnMouseDownEventHandler(object sender, IPTxShTreeEvents_OnMouseDownEvent e); 
	public delegate void IPTxShTreeEvents_OnMouseMoveEventHandler(object sender, IPTxShTreeEvents_OnMouseMoveEvent e); 
	public delegate void IPTxShTreeEvents_OnMouseUpEventHandler(object sender, IPTxShTreeEvents_OnMouseUpEvent e); 
	public delegate void IPTxShTreeEvents_OnNodeContextMenuEventHandler(object sender, IPTxShTreeEvents_OnNodeContextMenuEvent e); 
	public delegate void IPTxShTreeEvents_OnOleCompleteDragEventHandler(object sender, IPTxShTreeEvents_OnOleCompleteDragEvent e); 
	public delegate void IPTxShTreeEvents_OnOleDragDropEventHandler(object sender, IPTxShTreeEvents_OnOleDragDropEvent e); 
	public delegate void IPTxShTreeEvents_OnOleDragOverEventHandler(object sender, IPTxShTreeEvents_OnOleDragOverEvent e); 
	public delegate void IPTxShTreeEvents_OnOleGiveFeedbackEventHandler(object sender, IPTxShTreeEvents_OnOleGiveFeedbackEvent e); 
	public delegate void IPTxShTreeEvents_OnOleStartDragEventHandler(object sender, IPTxShTreeEvents_OnOleStartDragEvent e); 
	public delegate void IPTxShTreeEvents_OnPopupHintEventHandler(object sender, IPTxShTreeEvents_OnPopupHintEvent e); 
}
