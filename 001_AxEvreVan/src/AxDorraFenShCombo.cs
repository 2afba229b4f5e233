/*
 * Hosts the shell folder combo ActiveX control in an AxHost. AttachInterfaces stores the control's
 * IPTxShCombo interface in ocx, and SelectedFolder and AboutBox forward to it. CreateSink connects
 * an AxDorraFenShComboEventMulticaster to IPTxShComboEvents. Its callbacks arrive in the internal
 * RaiseOnOn methods, which invoke the handlers subscribed through the nine public events.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxEvreVan
{
	/// <summary>
	/// Wrapper of the shell folder combo: drives and special folders, and the folder picked in it.
	/// </summary>
	[DefaultEvent("OnAfterSelChange")]
	[AxHost.Clsid("{c8e24c09-e2ca-11d1-81a0-000021559381}")]
	[DesignTimeVisible(true)]
	public class AxDorraFenShCombo : AxHost
	{
		/// <summary>
		/// Typed interface to the hosted control, set only in AttachInterfaces. Every member checks
		/// it for null before forwarding.
		/// </summary>
		private EvreVan.IPTxShCombo	ocx = null;
		/// <summary>
		/// Created in CreateSink; it calls back into the RaiseOnOn methods with this wrapper as
		/// sender.
		/// </summary>
		private AxDorraFenShComboEventMulticaster	 eventMulticaster	= null;
		/// <summary>
		/// Connection handle used by DetachSink; null while no connection was made.
		/// </summary>
		private ConnectionPointCookie	cookie = null;

		/// <summary>
		/// The CLSID string matches the Clsid attribute on the class; AxHost creates the control
		/// from it.
		/// </summary>
		public					AxDorraFenShCombo()
			:base("c8e24c09-e2ca-11d1-81a0-000021559381")
		{
			// Routes AxHost's About box request to AboutBox below.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}

		/// <summary>
		/// The folder shown in the combo. Setting its PathName or CSIDL selects that folder.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			Browsable(false)
		]
		public virtual EvreVan.IPTxShFolder SelectedFolder
		{
			// The attributes above keep the designer from showing this property or writing it into
			// generated code. There, ocx may still be null and this getter would throw.
			get
			{
				if (null == ocx)
				{
					// PropertyGet here and PropertySet in the setter let the exception tell which
					// kind of access failed.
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
				ocx.SelectedFolder = value;
			}
		}

		/// <summary>
		/// The control shows a description of its operation.
		/// </summary>
		public virtual void AboutBox()
		{
			// Same guard as the property: with no interface stored, the call throws rather than
			// reaching a null ocx.
			if (null == ocx)
			{
				throw(new InvalidActiveXStateException("AboutBox",ActiveXInvokeKind.MethodInvoke));
			}
			ocx.AboutBox();
		}
		/// <summary>
		/// Each event stores its handlers in the private delegate field named after it plus Event.
		/// The Synchronized accessors lock this instance, so handlers added from two threads at
		/// once are both kept.
		/// </summary>
		public event EventHandler	OnAfterSelChange
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnAfterSelChangeEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnAfterSelChangeEvent -= value;}
		}
		/// <summary>
		/// The value a handler leaves in the argument's aAllowAdd goes back to the control through
		/// the multicaster once all handlers have run.
		/// </summary>
		public event IPTxShComboEvents_OnBeforeAddItemEventHandler	OnBeforeAddItem
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnBeforeAddItemEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnBeforeAddItemEvent -= value;}
		}
		public event IPTxShComboEvents_OnDeleteItemEventHandler	OnDeleteItem
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnDeleteItemEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnDeleteItemEvent -= value;}
		}
		public event IPTxShComboEvents_OnMouseUpEventHandler	OnMouseUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseUpEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseUpEvent -= value;}
		}
		public event IPTxShComboEvents_OnMouseMoveEventHandler	OnMouseMove
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseMoveEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseMoveEvent -= value;}
		}
		public event IPTxShComboEvents_OnMouseDownEventHandler	OnMouseDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseDownEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseDownEvent -= value;}
		}
		/// <summary>
		/// The key events likewise return the key value a handler leaves in the argument; the shift
		/// state goes one way only.
		/// </summary>
		public event IPTxShComboEvents_OnKeyPressEventHandler	OnKeyPress
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnKeyPressEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnKeyPressEvent -= value;}
		}
		public event IPTxShComboEvents_OnKeyUpEventHandler	OnKeyUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnKeyUpEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnKeyUpEvent -= value;}
		}
		public event IPTxShComboEvents_OnKeyDownEventHandler	OnKeyDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnKeyDownEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnKeyDownEvent -= value;}
		}

		/// <summary>
		/// Connects the multicaster to the control's IPTxShComboEvents events. A failure is swallowed:
		/// members still work, but no event fires.
		/// </summary>
		override protected void CreateSink()
		{
			try 
			{
				eventMulticaster	 = new AxDorraFenShComboEventMulticaster(this);
				// Passes ocx, so the connection depends on AttachInterfaces having stored the
				// interface first.
				cookie				 = new ConnectionPointCookie(ocx,eventMulticaster,typeof(EvreVan.IPTxShComboEvents));
			}
			catch (Exception) {}
		}

		override protected  void DetachSink()
		{
			try
			{
				// If CreateSink failed, cookie is null; the exception from this call is caught, so
				// detaching does nothing.
				cookie.Disconnect();
			}
			catch (Exception) {}
		}

		override protected void AttachInterfaces()
		{
			try
			{
				// A failed cast leaves ocx null and is swallowed; the failure then surfaces as
				// InvalidActiveXStateException from SelectedFolder or AboutBox.
				ocx = (EvreVan.IPTxShCombo) GetOcx();
			}
			catch (Exception) {}
		}
		private EventHandler	OnAfterSelChangeEvent;
		/// <summary>
		/// Invokes the subscribed handlers in subscription order and does nothing when none are
		/// subscribed; an exception from a handler propagates back into the multicaster.
		/// </summary>
		internal void RaiseOnOnAfterSelChange(object sender,EventArgs e)
		{
			if (null!=OnAfterSelChangeEvent) OnAfterSelChangeEvent(sender,e);
		}
		private IPTxShComboEvents_OnBeforeAddItemEventHandler	OnBeforeAddItemEvent;
		/// <summary>
		/// The same e object reaches every handler, so a later handler sees what an earlier one set
		/// in it.
		/// </summary>
		internal void RaiseOnOnBeforeAddItem(object sender,IPTxShComboEvents_OnBeforeAddItemEvent e)
		{
			if (null!=OnBeforeAddItemEvent) OnBeforeAddItemEvent(sender,e);
		}
		private IPTxShComboEvents_OnDeleteItemEventHandler	OnDeleteItemEvent;
		internal void RaiseOnOnDeleteItem(object sender,IPTxShComboEvents_OnDeleteItemEvent e)
		{
			if (null!=OnDeleteItemEvent) OnDeleteItemEvent(sender,e);
		}
		private IPTxShComboEvents_OnMouseUpEventHandler	OnMouseUpEvent;
		internal void RaiseOnOnMouseUp(object sender,IPTxShComboEvents_OnMouseUpEvent e)
		{
			if (null!=OnMouseUpEvent) OnMouseUpEvent(sender,e);
		}
		private IPTxShComboEvents_OnMouseMoveEventHandler	OnMouseMoveEvent;
		internal void RaiseOnOnMouseMove(object sender,IPTxShComboEvents_OnMouseMoveEvent e)
		{
			if (null!=OnMouseMoveEvent) OnMouseMoveEvent(sender,e);
		}
		private IPTxShComboEvents_OnMouseDownEventHandler	OnMouseDownEvent;
		internal void RaiseOnOnMouseDown(object sender,IPTxShComboEvents_OnMouseDownEvent e)
		{
			if (null!=OnMouseDownEvent) OnMouseDownEvent(sender,e);
		}
		private IPTxShComboEvents_OnKeyPressEventHandler	OnKeyPressEvent;
		internal void RaiseOnOnKeyPress(object sender,IPTxShComboEvents_OnKeyPressEvent e)
		{
			if (null!=OnKeyPressEvent) OnKeyPressEvent(sender,e);
		}
		private IPTxShComboEvents_OnKeyUpEventHandler	OnKeyUpEvent;
		internal void RaiseOnOnKeyUp(object sender,IPTxShComboEvents_OnKeyUpEvent e)
		{
			if (null!=OnKeyUpEvent) OnKeyUpEvent(sender,e);
		}
		private IPTxShComboEvents_OnKeyDownEventHandler	OnKeyDownEvent;
		internal void RaiseOnOnKeyDown(object sender,IPTxShComboEvents_OnKeyDownEvent e)
		{
			if (null!=OnKeyDownEvent) OnKeyDownEvent(sender,e);
		}
	}
}
