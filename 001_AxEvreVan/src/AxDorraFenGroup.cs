/*
 * Hosts the group ActiveX control in a Windows Forms AxHost and turns its COM events into .NET
 * events. AttachInterfaces casts the hosted object to IPTxGroup and keeps it in ocx. CreateSink
 * then connects a multicaster, built around this wrapper, to IPTxGroupEvents. That sink calls the
 * internal RaiseOnOn methods, which invoke the handlers added through the public events.
 * DetachSink undoes the connection.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Windows.Forms;

namespace AxEvreVan
{
	/// <summary>
	/// Wrapper of the group control.
	/// </summary>
	[DefaultEvent("OnClick")]
	[AxHost.Clsid("{c8e24c06-e2ca-11d1-81a0-000021559381}")]
	[DesignTimeVisible(true)]
	public class AxDorraFenGroup : AxHost
	{
		/// <summary>
		/// Typed interface to the hosted control, set only in AttachInterfaces. Every member checks
		/// it for null before forwarding.
		/// </summary>
		private EvreVan.IPTxGroup	ocx = null;
		/// <summary>
		/// Sink created in CreateSink with this wrapper as its argument; stays null if that
		/// creation fails.
		/// </summary>
		private AxDorraFenGroupEventMulticaster	 eventMulticaster	= null;
		private ConnectionPointCookie	cookie = null;

		/// <summary>
		/// The CLSID string passed to AxHost matches the Clsid attribute, and AxHost creates the
		/// control from it.
		/// </summary>
		public					AxDorraFenGroup()
			:base("c8e24c06-e2ca-11d1-81a0-000021559381")
		{
			// Routes AxHost's About box request to AboutBox below.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}

		/// <summary>
		/// The control shows a description of its operation.
		/// </summary>
		public virtual void AboutBox()
		{
			// ocx is null before AttachInterfaces runs, or when its cast failed; either way the
			// call fails with InvalidActiveXStateException rather than a NullReferenceException.
			if (null == ocx)
			{
				throw(new InvalidActiveXStateException("AboutBox",ActiveXInvokeKind.MethodInvoke));
			}
			ocx.AboutBox();
		}
		/// <summary>
		/// Each event stores its handlers in the private delegate field named after it plus Event.
		/// The Synchronized accessors lock this instance, so concurrent subscribe and unsubscribe
		/// calls run one at a time.
		/// </summary>
		public event IPTxGroupEvents_OnMouseUpEventHandler	OnMouseUp
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseUpEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseUpEvent -= value;}
		}
		public event IPTxGroupEvents_OnMouseMoveEventHandler	OnMouseMove
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseMoveEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseMoveEvent -= value;}
		}
		public event IPTxGroupEvents_OnMouseDownEventHandler	OnMouseDown
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnMouseDownEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnMouseDownEvent -= value;}
		}
		/// <summary>
		/// Double click and click use plain EventHandler, so handlers receive only the sender and
		/// an EventArgs with no data.
		/// </summary>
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
		/// Connects the multicaster to the control's IPTxGroupEvents events. A failure is swallowed:
		/// members still work, but no event fires.
		/// </summary>
		override protected void CreateSink()
		{
			try 
			{
				eventMulticaster	 = new AxDorraFenGroupEventMulticaster(this);
				cookie				 = new ConnectionPointCookie(ocx,eventMulticaster,typeof(EvreVan.IPTxGroupEvents));
			}
			catch (Exception) {}
		}

		override protected  void DetachSink()
		{
			try
			{
				// If CreateSink failed, cookie is null and the resulting exception is caught here,
				// so detaching does nothing.
				cookie.Disconnect();
			}
			catch (Exception) {}
		}

		override protected void AttachInterfaces()
		{
			try
			{
				// A failed cast leaves ocx null and the exception is swallowed, so the failure
				// shows up only later, when AboutBox throws.
				ocx = (EvreVan.IPTxGroup) GetOcx();
			}
			catch (Exception) {}
		}
		private IPTxGroupEvents_OnMouseUpEventHandler	OnMouseUpEvent;
		/// <summary>
		/// Invokes every subscribed handler in subscription order with the given sender and
		/// arguments, and does nothing when there are none; an exception from a handler propagates
		/// to the caller.
		/// </summary>
		internal void RaiseOnOnMouseUp(object sender,IPTxGroupEvents_OnMouseUpEvent e)
		{
			if (null!=OnMouseUpEvent) OnMouseUpEvent(sender,e);
		}
		private IPTxGroupEvents_OnMouseMoveEventHandler	OnMouseMoveEvent;
		internal void RaiseOnOnMouseMove(object sender,IPTxGroupEvents_OnMouseMoveEvent e)
		{
			if (null!=OnMouseMoveEvent) OnMouseMoveEvent(sender,e);
		}
		private IPTxGroupEvents_OnMouseDownEventHandler	OnMouseDownEvent;
		internal void RaiseOnOnMouseDown(object sender,IPTxGroupEvents_OnMouseDownEvent e)
		{
			if (null!=OnMouseDownEvent) OnMouseDownEvent(sender,e);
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
	}

	/// <summary>
	/// Plain data holder: the constructor copies the four callback values into public fields, which
	/// handlers can read or change.
	/// </summary>
	public class IPTxGroupEvents_OnMouseDownEvent {
		public short aButton;
		public short aShift;
		public float ax;
		public float ay;
		public IPTxGroupEvents_OnMouseDownEvent(short aButton, short aShift, float ax, float ay) {
			this.aButton = aButton;
			this.aShift = aShift;
			this.ax = ax;
			this.ay = ay;
		}
	}

	public class IPTxGroupEvents_OnMouseMoveEvent {
		public short aButton;
		public short aShift;
		public float ax;
		public float ay;
		public IPTxGroupEvents_OnMouseMoveEvent(short aButton, short aShift, float ax, float ay) {
			this.aButton = aButton;
			this.aShift = aShift;
			this.ax = ax;
			this.ay = ay;
		}
	}

	public class IPTxGroupEvents_OnMouseUpEvent {
		public short aButton;
		public short aShift;
		public float ax;
		public float ay;
		public IPTxGroupEvents_OnMouseUpEvent(short aButton, short aShift, float ax, float ay) {
			this.aButton = aButton;
			this.aShift = aShift;
			this.ax = ax;
			this.ay = ay;
		}
	}
}
