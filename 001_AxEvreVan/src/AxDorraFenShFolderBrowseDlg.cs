/*
 * Wraps a COM ActiveX folder-browse dialog control so that a Windows Forms host can place it on a
 * form and drive it. AxHost calls AttachInterfaces, which stores the control's COM interface in
 * ocx. Every property and method forwards to ocx, and throws InvalidActiveXStateException if ocx
 * is still null. CreateSink registers an event sink on the control's connection point, and
 * DetachSink disconnects it; the three internal Raise methods pass calls on to any handlers
 * attached to the public events. The end of the namespace declares event-handler delegate types
 * for the group, combo, list and tree event interfaces.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
using System.ComponentModel;
using System.Windows.Forms;
using System.Drawing;

namespace AxEvreVan
{
	/// <summary>
	/// Makes OnFormShow the event the designer wires up by default; the Clsid attribute repeats the
	/// class id that the constructor passes to AxHost.
	/// </summary>
	[DefaultEvent("OnFormShow")]		
	[AxHost.Clsid("{c8e24c0b-e2ca-11d1-81a0-000021559381}")]
	[DesignTimeVisible(true)]
	public class AxDorraFenShFolderBrowseDlg : AxHost
	{
		/// <summary>
		/// Stays null until AttachInterfaces succeeds. Each member tests it first and throws
		/// InvalidActiveXStateException with its own name and access kind, so any use before the
		/// control is created fails early instead of with a null reference.
		/// </summary>
		private EvreVan.IPTxShFolderBrowseDlg	ocx = null;
		/// <summary>
		/// Created in CreateSink and handed to the connection point as the object that receives the
		/// control's events.
		/// </summary>
		private AxDorraFenShFolderBrowseDlgEventMulticaster	 eventMulticaster	= null;
		/// <summary>
		/// Holds the event connection made in CreateSink so that DetachSink can disconnect it
		/// later.
		/// </summary>
		private ConnectionPointCookie	cookie = null;

		/// <summary>
		/// Hands AxHost the same class id as the Clsid attribute, and AxHost uses it to create the
		/// COM control.
		/// </summary>
		public					AxDorraFenShFolderBrowseDlg()
			:base("c8e24c0b-e2ca-11d1-81a0-000021559381")
		{
			// Registers AboutBox as the handler for AxHost's About box, so the designer's About
			// command reaches the control; it throws if the control has not yet been created.
			SetAboutBoxDelegate(new AboutBoxDelegate(AboutBox));
		}

		/// <summary>
		/// Indicates whether execution is currently in a call to SHBrowseForFolder.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(2)
		]
		public virtual bool						Executing
		{
			// Read-only: there is no setter, so the flag can only be observed, never forced, from
			// the host.
			get
			{
				if (null == ocx)
				{
					// The exception names the property and the access kind, so the failing call
					// can be told apart from the many other identical guards.
					throw(new InvalidActiveXStateException("Executing",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.Executing;
			}
		}
		/// <summary>
		/// The Ctl prefix keeps this apart from the inherited Control.Show(), which takes no
		/// arguments and returns nothing; this one returns the control's own bool result.
		/// </summary>
		public virtual bool CtlShow()
		{
			if (null == ocx)
			{
				throw(new InvalidActiveXStateException("CtlShow",ActiveXInvokeKind.MethodInvoke));
			}
			// The bool comes straight from the control; the wrapper adds no meaning of its own to
			// true or false.
			return ocx.Show();
		}

		/// <summary>
		/// Indicates the width of the form.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(3)
		]
		public virtual int						FormWidth
		{
			// Width, height, left and top are plain ints passed through unchanged; the wrapper
			// does no unit conversion and no range check.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormWidth",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.FormWidth;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormWidth",ActiveXInvokeKind.PropertySet));
				}
				// The value goes to the control as given, so a negative or oversized width is left
				// for the control to accept or reject.
				ocx.FormWidth = value;
			}
		}

		/// <summary>
		/// Indicates the height of the form.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(4)
		]
		public virtual int						FormHeight
		{
			// Forwards to the control like FormWidth, with the same null guard on both the getter
			// and the setter.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormHeight",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.FormHeight;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormHeight",ActiveXInvokeKind.PropertySet));
				}
				// No clamping happens here, so a height of 0 reaches the control as 0.
				ocx.FormHeight = value;
			}
		}

		/// <summary>
		///   The control shows a description of its operation.
		/// </summary>
		public virtual void AboutBox()
		{
			// Invoked directly or through the delegate registered in the constructor; both paths
			// need ocx to exist.
			if (null == ocx)
			{
				throw(new InvalidActiveXStateException("AboutBox",ActiveXInvokeKind.MethodInvoke));
			}
			ocx.AboutBox();
		}

		/// <summary>
		/// Indicates the left edge of the form.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(5)
		]
		public virtual int						FormLeft
		{
			// Left and top are forwarded as given, so negative positions reach the control
			// unchanged.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormLeft",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.FormLeft;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormLeft",ActiveXInvokeKind.PropertySet));
				}
				ocx.FormLeft = value;
			}
		}

		/// <summary>
		/// Indicates the top edge of the form.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(6)
		]
		public virtual int						FormTop
		{
			// Same guarded pass-through as FormLeft.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormTop",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.FormTop;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormTop",ActiveXInvokeKind.PropertySet));
				}
				ocx.FormTop = value;
			}
		}

		/// <summary>
		/// Indicates whether the form is minimized or not.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(7)
		]
		public virtual int						FormWindowState
		{
			// Exposed as a raw int rather than as the FormWindowState enum, so callers must pass
			// whatever numeric values the control defines.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormWindowState",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.FormWindowState;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormWindowState",ActiveXInvokeKind.PropertySet));
				}
				ocx.FormWindowState = value;
			}
		}

		/// <summary>
		/// The banner in the browsing box.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(8)
		]
		public virtual string					Title
		{
			// The string is passed through as is; any limit on its length or content is up to the
			// control.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("Title",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.Title;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("Title",ActiveXInvokeKind.PropertySet));
				}
				ocx.Title = value;
			}
		}

		/// <summary>
		/// Indicates whether the OK button should be enabled.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(9)
		]
		public virtual bool						OkEnabled
		{
			// Forwarded on every get and set, so the value read is always the control's current
			// value, not a cached copy.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("OkEnabled",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.OkEnabled;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("OkEnabled",ActiveXInvokeKind.PropertySet));
				}
				ocx.OkEnabled = value;
			}
		}

		/// <summary>
		/// The status text shown in the browsing box.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(10)
		]
		public virtual string					StatusText
		{
			// Like Title, a plain string pass-through with no handling of its own.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("StatusText",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.StatusText;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("StatusText",ActiveXInvokeKind.PropertySet));
				}
				ocx.StatusText = value;
			}
		}

		/// <summary>
		/// Indicates the currently selected folder's path.  You can set SelectedFolder
		/// by setting this property to the localized pathname.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(11)
		]
		public virtual string					SelectedPathName
		{
			// This property and SelectedFolder use separate dispatch ids and are forwarded
			// independently; any link between the two exists only inside the control.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("SelectedPathName",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.SelectedPathName;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("SelectedPathName",ActiveXInvokeKind.PropertySet));
				}
				ocx.SelectedPathName = value;
			}
		}

		/// <summary>
		/// The selected <see cref="DorraFenShFolder"/> object.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(12),
			Browsable(false)
		]
		public virtual EvreVan.IPTxShFolder SelectedFolder
		{
			// Returns the control's folder interface object itself rather than a managed wrapper;
			// Browsable(false) keeps it out of the property grid.
			get
			{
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
				// The assigned interface is handed straight to the control, so it must be an
				// object that the control accepts as a folder.
				ocx.SelectedFolder = value;
			}
		}

		/// <summary>
		/// The folder at which browsing will begin.  Typically this will be
		/// one of the Shell's special folders.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(13),
			Browsable(false)
		]
		public virtual EvreVan.IPTxShFolder BaseFolder
		{
			// Like SelectedFolder, this is a raw COM interface that is hidden from the property
			// grid and forwarded without checks.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("BaseFolder",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.BaseFolder;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("BaseFolder",ActiveXInvokeKind.PropertySet));
				}
				ocx.BaseFolder = value;
			}
		}
		/// <summary>
		/// The window handle for the form.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(-515),
			Browsable(false),
			ComAliasName("System.Int32")
		]
		public virtual int						hWnd
		{
			// DispId -515 is the standard OLE dispatch id for a control's window handle; the
			// handle is exposed as a 32-bit int and cannot be set.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("hWnd",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.hWnd;
			}
		}

		/// <summary>
		/// Indicates whether the create and delete buttons should be shown.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(14)
		]
		public virtual bool						CreateDeleteButtons
		{
			// The boolean option properties from here on all follow one pattern: a null guard on
			// both accessors, then a direct forward to the property of the same name on the
			// control.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("CreateDeleteButtons",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.CreateDeleteButtons;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("CreateDeleteButtons",ActiveXInvokeKind.PropertySet));
				}
				ocx.CreateDeleteButtons = value;
			}
		}

		/// <summary>
		/// Indicates whether context menus should be shown.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(15)
		]
		public virtual bool						ContextMenus
		{
			// Forwarded without caching, so a value set before the dialog is shown is read by the
			// control whenever it chooses to use it.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("ContextMenus",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.ContextMenus;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("ContextMenus",ActiveXInvokeKind.PropertySet));
				}
				ocx.ContextMenus = value;
			}
		}

		/// <summary>
		/// Indicates whether the user can edit folder names.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(16)
		]
		public virtual bool						ReadOnly
		{
			// Same guarded pass-through; this wrapper holds no state of its own.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("ReadOnly",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.ReadOnly;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("ReadOnly",ActiveXInvokeKind.PropertySet));
				}
				ocx.ReadOnly = value;
			}
		}

		/// <summary>
		/// Indicates whether non folder objects such as documents should be shown.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(17)
		]
		public virtual bool						IncludeNonFolders
		{
			// Guarded pass-through with no local default value.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("IncludeNonFolders",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.IncludeNonFolders;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("IncludeNonFolders",ActiveXInvokeKind.PropertySet));
				}
				ocx.IncludeNonFolders = value;
			}
		}

		/// <summary>
		/// Indicates whether objects in the browse dialog can be dragged around.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(18)
		]
		public virtual bool						OleDrag
		{
			// Drag and drop are two separate flags, each forwarded on its own.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("OleDrag",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.OleDrag;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("OleDrag",ActiveXInvokeKind.PropertySet));
				}
				ocx.OleDrag = value;
			}
		}
		/// <summary>
		/// Indicates whether objects can be dropped on the dialog.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(19)
		]
		public virtual bool						OleDrop
		{
			// Independent of OleDrag; setting one does not change the other.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("OleDrop",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.OleDrop;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("OleDrop",ActiveXInvokeKind.PropertySet));
				}
				ocx.OleDrop = value;
			}
		}

		/// <summary>
		/// Indicates whether folder icons should be rendered.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(20)
		]
		public virtual bool						CreateFolderIcon
		{
			// Guarded pass-through of a single flag.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("CreateFolderIcon",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.CreateFolderIcon;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("CreateFolderIcon",ActiveXInvokeKind.PropertySet));
				}
				ocx.CreateFolderIcon = value;
			}
		}

		/// <summary>
		/// Indicates whether folders can be deleted in the browse dialog.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(21)
		]
		public virtual bool						DeleteFolderIcon
		{
			// Kept apart from CreateFolderIcon; each flag is forwarded on its own.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("DeleteFolderIcon",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.DeleteFolderIcon;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("DeleteFolderIcon",ActiveXInvokeKind.PropertySet));
				}
				ocx.DeleteFolderIcon = value;
			}
		}

		/// <summary>
		/// Indicates whether virtual folders can be browsed.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(22)
		]
		public virtual bool						VirtualFolders
		{
			// Guarded pass-through of a single flag.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("VirtualFolders",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.VirtualFolders;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("VirtualFolders",ActiveXInvokeKind.PropertySet));
				}
				ocx.VirtualFolders = value;
			}
		}

		/// <summary>
		/// Indicates whether hidden folders can be shown in the browse dialog.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(23)
		]
		public virtual bool						ShowHidden
		{
			// Guarded pass-through of a single flag.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("ShowHidden",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.ShowHidden;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("ShowHidden",ActiveXInvokeKind.PropertySet));
				}
				ocx.ShowHidden = value;
			}
		}

		/// <summary>
		/// Indicates the window handle of the form's parent window.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			DispId(24),
			Browsable(false),
			ComAliasName("System.Int32")
		]
		public virtual int						OwnerHWND
		{
			// The owner window handle is an int, like hWnd, and it can be set; Browsable(false)
			// hides it from the property grid because a handle only has meaning at run time.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("OwnerHWND",ActiveXInvokeKind.PropertyGet));
				}
				return ocx.OwnerHWND;
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("OwnerHWND",ActiveXInvokeKind.PropertySet));
				}
				ocx.OwnerHWND = value;
			}
		}

		/// <summary>
		/// The font used for the form.
		/// </summary>
		[
			DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden),
			ComAliasName("stdole.StdFont"),
			DispId(-512)
		]
		public virtual Font						FormFont
		{
			// The control stores an OLE font; GetFontFromIFont, an AxHost helper, converts it into
			// a System.Drawing.Font on each read.
			get
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormFont",ActiveXInvokeKind.PropertyGet));
				}
				return GetFontFromIFont((object)ocx.FormFont);
			}
			set
			{
				if (null == ocx)
				{
					throw(new InvalidActiveXStateException("FormFont",ActiveXInvokeKind.PropertySet));
				}
				// GetIFontFromFont builds the OLE font object, and the cast to stdole.StdFont
				// matches the type that the control's property declares.
				ocx.FormFont = (stdole.StdFont) GetIFontFromFont(value);
			}
		}
		/// <summary>
		/// Explicit add and remove accessors store handlers in the private delegate fields that the
		/// Raise methods read.
		/// </summary>
		public event EventHandler					OnSelectionChanged
		{
			// Synchronized locks on the instance, so handlers added or removed from several
			// threads do not lose updates to the delegate.
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnSelectionChangedEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnSelectionChangedEvent -= value;}
		}
		/// <summary>
		/// Same pattern as OnSelectionChanged, backed by OnFormCloseEvent.
		/// </summary>
		public event EventHandler					OnFormClose
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnFormCloseEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnFormCloseEvent -= value;}
		}
		/// <summary>
		/// Same pattern, backed by OnFormShowEvent; this is the default event named on the class.
		/// </summary>
		public event EventHandler					OnFormShow
		{
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {OnFormShowEvent += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {OnFormShowEvent -= value;}
		}

		/// <summary>
		/// AxHost calls this to hook up events. It builds the sink and connects it to the control's
		/// connection point for the IPTxShFolderBrowseDlgEvents interface.
		/// </summary>
		override protected void CreateSink()
		{
			try 
			{
				// The sink gets this instance, so it has a route back into the Raise methods.
				eventMulticaster	 = new AxDorraFenShFolderBrowseDlgEventMulticaster(this);
				// Making the cookie is what connects the sink to the control; the cookie is then
				// kept for DetachSink.
				cookie				 = new ConnectionPointCookie(ocx,eventMulticaster,typeof(EvreVan.IPTxShFolderBrowseDlgEvents));
			}
			catch (Exception) {}
		}

		/// <summary>
		/// AxHost calls this to break the event connection made by CreateSink.
		/// </summary>
		override protected  void DetachSink()
		{
			try
			{
				// If CreateSink failed and cookie is null, the resulting exception is caught
				// below, so detaching never throws.
				cookie.Disconnect();
			}
			catch (Exception) {}
		}
		/// <summary>
		/// AxHost calls this once the COM control exists, and every property depends on the
		/// interface it stores.
		/// </summary>
		override protected void AttachInterfaces()
		{
			try
			{
				// If GetOcx returns an object without this interface, the cast throws and is
				// swallowed; ocx then stays null, and every member throws
				// InvalidActiveXStateException.
				ocx = (EvreVan.IPTxShFolderBrowseDlg) GetOcx();
			}
			catch (Exception) {}
		}
		/// <summary>
		/// Backing delegate changed only through the synchronized accessors of OnSelectionChanged.
		/// </summary>
		private EventHandler						OnSelectionChangedEvent;

		/// <summary>
		/// Internal so that other code in the assembly, such as the event sink, can raise the
		/// event; the sender and arguments are passed on unchanged.
		/// </summary>
		internal void RaiseOnOnSelectionChanged(object sender,EventArgs e)
		{
			// With no handlers attached the field is null, and the check turns the call into a
			// no-op.
			if (null!=OnSelectionChangedEvent) OnSelectionChangedEvent(sender,e);
		}
		private EventHandler						OnFormCloseEvent;

		/// <summary>
		/// Same null-checked invoke as RaiseOnOnSelectionChanged, for OnFormClose.
		/// </summary>
		internal void RaiseOnOnFormClose(object sender,EventArgs e)
		{
			if (null!=OnFormCloseEvent) OnFormCloseEvent(sender,e);
		}
		private EventHandler						OnFormShowEvent;

		/// <summary>
		/// Same null-checked invoke, for OnFormShow.
		/// </summary>
		internal void RaiseOnOnFormShow(object sender,EventArgs e)
		{
			if (null!=OnFormShowEvent) OnFormShowEvent(sender,e);
		}
	}

	/// <summary>
	/// Each delegate takes a sender and an argument object whose type is named after the interface
	/// and event it belongs to; these three cover the group mouse events.
	/// </summary>
	public delegate void IPTxGroupEvents_OnMouseDownEventHandler(object sender, IPTxGroupEvents_OnMouseDownEvent e); 
	public delegate void IPTxGroupEvents_OnMouseMoveEventHandler(object sender, IPTxGroupEvents_OnMouseMoveEvent e); 
	public delegate void IPTxGroupEvents_OnMouseUpEventHandler(object sender, IPTxGroupEvents_OnMouseUpEvent e); 

	/// <summary>
	/// Handler types for the combo events: adding and deleting items, keys and mouse.
	/// </summary>
	public delegate void IPTxShComboEvents_OnBeforeAddItemEventHandler(object sender, IPTxShComboEvents_OnBeforeAddItemEvent e); 
	public delegate void IPTxShComboEvents_OnDeleteItemEventHandler(object sender, IPTxShComboEvents_OnDeleteItemEvent e); 
	public delegate void IPTxShComboEvents_OnKeyDownEventHandler(object sender, IPTxShComboEvents_OnKeyDownEvent e); 
	public delegate void IPTxShComboEvents_OnKeyPressEventHandler(object sender, IPTxShComboEvents_OnKeyPressEvent e); 
	public delegate void IPTxShComboEvents_OnKeyUpEventHandler(object sender, IPTxShComboEvents_OnKeyUpEvent e); 
	public delegate void IPTxShComboEvents_OnMouseDownEventHandler(object sender, IPTxShComboEvents_OnMouseDownEvent e); 
	public delegate void IPTxShComboEvents_OnMouseMoveEventHandler(object sender, IPTxShComboEvents_OnMouseMoveEvent e); 
	public delegate void IPTxShComboEvents_OnMouseUpEventHandler(object sender, IPTxShComboEvents_OnMouseUpEvent e); 

	/// <summary>
	/// Handler types for the list events: before and after pairs for adds, checks, label edits,
	/// selection and state changes, plus key, mouse, drag-and-drop and hint events.
	/// </summary>
	public delegate void IPTxShListEvents_OnAfterAddItemEventHandler(object sender, IPTxShListEvents_OnAfterAddItemEvent e); 
	public delegate void IPTxShListEvents_OnAfterCheckEventHandler(object sender, IPTxShListEvents_OnAfterCheckEvent e); 
	public delegate void IPTxShListEvents_OnAfterLabelEditEventHandler(object sender, IPTxShListEvents_OnAfterLabelEditEvent e); 
	public delegate void IPTxShListEvents_OnAfterSelectionChangeEventHandler(object sender, IPTxShListEvents_OnAfterSelectionChangeEvent e); 
	public delegate void IPTxShListEvents_OnAfterShellMenuSelectionEventHandler(object sender, IPTxShListEvents_OnAfterShellMenuSelectionEvent e); 
	public delegate void IPTxShListEvents_OnAfterStateChangeEventHandler(object sender, IPTxShListEvents_OnAfterStateChangeEvent e); 
	public delegate void IPTxShListEvents_OnBeforeAddItemEventHandler(object sender, IPTxShListEvents_OnBeforeAddItemEvent e); 
	public delegate void IPTxShListEvents_OnBeforeCheckEventHandler(object sender, IPTxShListEvents_OnBeforeCheckEvent e); 
	public delegate void IPTxShListEvents_OnBeforeLabelEditEventHandler(object sender, IPTxShListEvents_OnBeforeLabelEditEvent e); 
	public delegate void IPTxShListEvents_OnBeforeOpenEventHandler(object sender, IPTxShListEvents_OnBeforeOpenEvent e); 
	public delegate void IPTxShListEvents_OnBeforeSelectionChangeEventHandler(object sender, IPTxShListEvents_OnBeforeSelectionChangeEvent e); 
	public delegate void IPTxShListEvents_OnBeforeShellMenuPopupEventHandler(object sender, IPTxShListEvents_OnBeforeShellMenuPopupEvent e); 
	public delegate void IPTxShListEvents_OnBeforeStateChangeEventHandler(object sender, IPTxShListEvents_OnBeforeStateChangeEvent e); 
	public delegate void IPTxShListEvents_OnDeleteItemEventHandler(object sender, IPTxShListEvents_OnDeleteItemEvent e); 
	public delegate void IPTxShListEvents_OnItemContextMenuEventHandler(object sender, IPTxShListEvents_OnItemContextMenuEvent e); 
	public delegate void IPTxShListEvents_OnKeyDownEventHandler(object sender, IPTxShListEvents_OnKeyDownEvent e); 
	public delegate void IPTxShListEvents_OnKeyPressEventHandler(object sender, IPTxShListEvents_OnKeyPressEvent e); 
	public delegate void IPTxShListEvents_OnKeyUpEventHandler(object sender, IPTxShListEvents_OnKeyUpEvent e); 
	public delegate void IPTxShListEvents_OnMouseDownEventHandler(object sender, IPTxShListEvents_OnMouseDownEvent e); 
	public delegate void IPTxShListEvents_OnMouseMoveEventHandler(object sender, IPTxShListEvents_OnMouseMoveEvent e); 
	public delegate void IPTxShListEvents_OnMouseUpEventHandler(object sender, IPTxShListEvents_OnMouseUpEvent e); 
	public delegate void IPTxShListEvents_OnOleCompleteDragEventHandler(object sender, IPTxShListEvents_OnOleCompleteDragEvent e); 
	public delegate void IPTxShListEvents_OnOleDragDropEventHandler(object sender, IPTxShListEvents_OnOleDragDropEvent e); 
	public delegate void IPTxShListEvents_OnOleDragOverEventHandler(object sender, IPTxShListEvents_OnOleDragOverEvent e); 
	public delegate void IPTxShListEvents_OnOleGiveFeedbackEventHandler(object sender, IPTxShListEvents_OnOleGiveFeedbackEvent e); 
	public delegate void IPTxShListEvents_OnOleStartDragEventHandler(object sender, IPTxShListEvents_OnOleStartDragEvent e); 
	public delegate void IPTxShListEvents_OnPopupHintEventHandler(object sender, IPTxShListEvents_OnPopupHintEvent e); 

	/// <summary>
	/// Handler types for the tree events, including expand and collapse and the before-add-item
	/// event.
	/// </summary>
	public delegate void IPTxShTreeEvents_OnAfterAddItemEventHandler(object sender, IPTxShTreeEvents_OnAfterAddItemEvent e); 
	public delegate void IPTxShTreeEvents_OnAfterCheckEventHandler(object sender, IPTxShTreeEvents_OnAfterCheckEvent e); 
	public delegate void IPTxShTreeEvents_OnAfterCollapseEventHandler(object sender, IPTxShTreeEvents_OnAfterCollapseEvent e); 
	public delegate void IPTxShTreeEvents_OnAfterExpandEventHandler(object sender, IPTxShTreeEvents_OnAfterExpandEvent e); 
	public delegate void IPTxShTreeEvents_OnAfterLabelEditEventHandler(object sender, IPTxShTreeEvents_OnAfterLabelEditEvent e); 
	public delegate void IPTxShTreeEvents_OnAfterSelChangeEventHandler(object sender, IPTxShTreeEvents_OnAfterSelChangeEvent e); 
	public delegate void IPTxShTreeEvents_OnAfterShellMenuSelectionEventHandler(object sender, IPTxShTreeEvents_OnAfterShellMenuSelectionEvent e); 
	public delegate void IPTxShTreeEvents_OnBeforeAddItemEventHandler(object sender, IPTxShTreeEvents_OnBeforeAddItemEvent e); 
}
