/*
 * Hosts a COM open/save dialog control on a Windows Forms surface through AxHost and forwards
 * calls in both directions. The constructor hands the class ID to the base class. AxHost then
 * calls AttachInterfaces to fill the ocx field, and every property and method afterwards forwards
 * straight to that interface. Any member used while ocx is still null throws
 * AxHost.InvalidActiveXStateException, naming itself and saying whether it was a get, a set or a
 * method call. Events travel the other way: CreateSink connects a multicaster object to the
 * control's event interface, the internal Raise methods pass each notification on to the public
 * events, and DetachSink breaks that connection.
 */
namespace AxEvreVan
{
    using System;
    using System.ComponentModel;
    using System.Drawing;
    using System.Windows.Forms;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DefaultProperty and DefaultEvent tell the Windows Forms designer which member to select or
    /// wire up first. ClsidAttribute names the COM class that AxHost instantiates, and
    /// DesignTimeVisible lets the control appear on a design surface.
    /// </summary>
    [DefaultProperty("_ObjectDefault")]
    [System.Windows.Forms.AxHost.ClsidAttribute("{c8e24c0a-e2ca-11d1-81a0-000021559381}")]
    [DefaultEvent("OnFormShow")]
    [DesignTimeVisible(true)]
    public class AxDorraFenShOpenSaveDlg : AxHost
    {
        /// <summary>
        /// Typed interface to the running control. It stays null until AttachInterfaces succeeds,
        /// and it stays null if that cast fails, because the exception is swallowed there. Every
        /// property and method below tests this field before touching the control.
        /// </summary>
        private EvreVan.IPTxShOpenSaveDlg ocx = null;

        /// <summary>
        /// Sink object that receives the control's COM events. It is created in CreateSink and kept
        /// in a field, so it stays referenced for as long as the connection is alive.
        /// </summary>
        private AxDorraFenShOpenSaveDlgEventMulticaster eventMulticaster;

        /// <summary>
        /// Connection made in CreateSink, and the only handle DetachSink has for undoing it. It
        /// remains null if CreateSink threw before or during the connection.
        /// </summary>
        private AxHost.ConnectionPointCookie cookie;

        /// <summary>
        /// The string passed to the base class is the same class ID as the ClsidAttribute above.
        /// Nothing here creates the COM object, so ocx is still null when the constructor returns.
        /// </summary>
        public AxDorraFenShOpenSaveDlg() : 
                base("c8e24c0a-e2ca-11d1-81a0-000021559381")
        {
            // Registers AboutBox with AxHost so the host can show the control's about box.
            // AboutBox itself throws if it is invoked before ocx is attached.
            this.SetAboutBoxDelegate(new AxHost.AboutBoxDelegate(this.AboutBox));
        }

        /// <summary>
        /// DispId 0 is the default member of the dispatch interface. The property is read-only and
        /// Browsable(false) hides it from the property grid, yet it is still the DefaultProperty
        /// named on the class.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(0)]
        public virtual object _ObjectDefault
        {
            get
            {
                // Each member repeats this guard. Before AttachInterfaces has run, or after it has
                // failed, there is no interface to call, so the member throws
                // InvalidActiveXStateException rather than a NullReferenceException.
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("_ObjectDefault", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx._ObjectDefault;
            }
        }

        /// <summary>
        /// DesignerSerializationVisibility.Hidden, which every property here carries, stops the
        /// designer from writing the value into generated form code. Values must therefore be
        /// assigned at run time, after the control is attached.
        /// </summary>
        [DispId(3)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string DefaultExt
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DefaultExt", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // Strings pass through unchanged in both directions. The wrapper does no trimming,
                // no null substitution and no validation, so any such rule is the control's own.
                return this.ocx.DefaultExt;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("DefaultExt", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.DefaultExt = value;
            }
        }

        /// <summary>
        /// Read-only: there is no setter, so the value can only come from the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(4)]
        public virtual bool Executing
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Executing", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Executing;
            }
        }

        /// <summary>
        /// Read and write both forward directly, and the wrapper keeps no copy. A value read here
        /// is therefore always the control's current value, not a value cached in .NET.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(5)]
        public virtual string FileName
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FileName", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FileName;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FileName", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FileName = value;
            }
        }

        /// <summary>
        /// Read-only and hidden from the property grid by Browsable(false), so it can only be read
        /// in code at run time.
        /// </summary>
        [Browsable(false)]
        [DispId(6)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string FileTitle
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FileTitle", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FileTitle;
            }
        }

        /// <summary>
        /// Exposes the control's IPTxStrings object as a COM interface instead of a .NET
        /// collection. The setter hands whatever object it receives straight back to the control.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(7)]
        public virtual EvreVan.IPTxStrings Files
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Files", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Files;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Files", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Files = value;
            }
        }

        /// <summary>
        /// Filter and FilterIndex are separate pass-throughs. This class never checks that the
        /// index fits the number of entries in the filter string.
        /// </summary>
        [DispId(8)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string Filter
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Filter", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Filter;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Filter", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Filter = value;
            }
        }

        /// <summary>
        /// Any int is forwarded as given, including zero and negative values. Range handling
        /// belongs to the control.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(9)]
        public virtual int FilterIndex
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FilterIndex", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FilterIndex;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FilterIndex", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FilterIndex = value;
            }
        }

        /// <summary>
        /// -515 is the standard OLE dispatch ID for a window handle. ComAliasName records that the
        /// type library declares this value as a 32-bit integer. The property is read-only and
        /// hidden from the property grid.
        /// </summary>
        [DispId(-515)]
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasName("System.Int32")]
        public virtual int hWnd
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("hWnd", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.hWnd;
            }
        }

        /// <summary>
        /// FormWidth, FormHeight, FormLeft and FormTop are plain int pass-throughs. No unit or
        /// coordinate conversion happens here, so values arrive in whatever units the control uses.
        /// </summary>
        [DispId(10)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int FormWidth
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormWidth", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FormWidth;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormWidth", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // Setting one dimension does not touch the other three; each setter writes a
                // single value to the control.
                this.ocx.FormWidth = value;
            }
        }

        [DispId(11)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int FormHeight
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormHeight", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FormHeight;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormHeight", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FormHeight = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(12)]
        public virtual int FormLeft
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormLeft", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FormLeft;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormLeft", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FormLeft = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(13)]
        public virtual int FormTop
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormTop", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FormTop;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormTop", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FormTop = value;
            }
        }

        /// <summary>
        /// This is a raw int, not the Windows Forms FormWindowState enum, so callers must pass the
        /// control's numeric codes.
        /// </summary>
        [DispId(14)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int FormWindowState
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormWindowState", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FormWindowState;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormWindowState", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FormWindowState = value;
            }
        }

        /// <summary>
        /// Int pass-through with no bounds check on this side.
        /// </summary>
        [DispId(15)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual int FormSplitterPos
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormSplitterPos", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FormSplitterPos;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormSplitterPos", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FormSplitterPos = value;
            }
        }

        /// <summary>
        /// Passed to the control as given; an empty or null string is not replaced with a default
        /// here.
        /// </summary>
        [DispId(16)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual string InitialDir
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InitialDir", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.InitialDir;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("InitialDir", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.InitialDir = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(17)]
        public virtual string Title
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Title", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.Title;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("Title", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.Title = value;
            }
        }

        /// <summary>
        /// From here through OverwritePrompt, each bool option is a direct get/set forward. The
        /// wrapper neither stores nor combines these flags, so how they interact is decided inside
        /// the control.
        /// </summary>
        [DispId(18)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool AllowMultiSelect
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("AllowMultiSelect", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AllowMultiSelect;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("AllowMultiSelect", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AllowMultiSelect = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(19)]
        public virtual bool CreatePrompt
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CreatePrompt", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.CreatePrompt;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("CreatePrompt", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.CreatePrompt = value;
            }
        }

        /// <summary>
        /// Read-only and Browsable(false): the control reports this value and callers cannot set
        /// it.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(20)]
        public virtual bool ExtensionDifferent
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ExtensionDifferent", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ExtensionDifferent;
            }
        }

        [DispId(21)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool FileMustExist
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FileMustExist", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.FileMustExist;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FileMustExist", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.FileMustExist = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(22)]
        public virtual bool HideReadOnly
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("HideReadOnly", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.HideReadOnly;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("HideReadOnly", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.HideReadOnly = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(23)]
        public virtual bool NoChangeDir
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NoChangeDir", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.NoChangeDir;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NoChangeDir", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.NoChangeDir = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(24)]
        public virtual bool NoDereferenceLinks
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NoDereferenceLinks", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.NoDereferenceLinks;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NoDereferenceLinks", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.NoDereferenceLinks = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(25)]
        public virtual bool NoReadOnlyReturn
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NoReadOnlyReturn", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.NoReadOnlyReturn;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NoReadOnlyReturn", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.NoReadOnlyReturn = value;
            }
        }

        [DispId(26)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool NoValidate
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NoValidate", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.NoValidate;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("NoValidate", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.NoValidate = value;
            }
        }

        /// <summary>
        /// This is a settable bool on the control. It is separate from HideReadOnly and
        /// NoReadOnlyReturn, and the wrapper does not link the three in any way.
        /// </summary>
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(27)]
        public virtual bool ReadOnly
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ReadOnly", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ReadOnly;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ReadOnly", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ReadOnly = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(28)]
        public virtual bool ShowHelp
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ShowHelp", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowHelp;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ShowHelp", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowHelp = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(29)]
        public virtual bool AllowTree
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("AllowTree", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.AllowTree;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("AllowTree", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.AllowTree = value;
            }
        }

        [DispId(30)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool ShowTree
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ShowTree", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowTree;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ShowTree", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowTree = value;
            }
        }

        [DispId(31)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool OleDrag
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("OleDrag", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OleDrag;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("OleDrag", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.OleDrag = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(32)]
        public virtual bool OleDrop
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("OleDrop", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OleDrop;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("OleDrop", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.OleDrop = value;
            }
        }

        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(33)]
        public virtual bool ShowHidden
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ShowHidden", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.ShowHidden;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("ShowHidden", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.ShowHidden = value;
            }
        }

        [DispId(34)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        public virtual bool OverwritePrompt
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("OverwritePrompt", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OverwritePrompt;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("OverwritePrompt", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.OverwritePrompt = value;
            }
        }

        /// <summary>
        /// Window handle exchanged as a 32-bit int, per its ComAliasName. It is readable and
        /// writable in code but hidden from the property grid, and the number is passed through
        /// without any check.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [DispId(35)]
        [System.Runtime.InteropServices.ComAliasName("System.Int32")]
        public virtual int OwnerHWND
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("OwnerHWND", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                return this.ocx.OwnerHWND;
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("OwnerHWND", AxHost.ActiveXInvokeKind.PropertySet);
                }
                this.ocx.OwnerHWND = value;
            }
        }

        /// <summary>
        /// -512 is the standard OLE dispatch ID for a font. The control holds an stdole.StdFont,
        /// and this property exposes it as System.Drawing.Font.
        /// </summary>
        [DispId(-512)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
        [System.Runtime.InteropServices.ComAliasName("stdole.StdFont")]
        public virtual System.Drawing.Font FormFont
        {
            get
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormFont", AxHost.ActiveXInvokeKind.PropertyGet);
                }
                // AxHost.GetFontFromIFont converts the control's COM font into a managed Font. The
                // conversion runs on every read, so callers never receive the control's own font
                // object.
                return ((System.Drawing.Font)(AxHost.GetFontFromIFont(this.ocx.FormFont)));
            }
            set
            {
                if ((this.ocx == null))
                {
                    throw new AxHost.InvalidActiveXStateException("FormFont", AxHost.ActiveXInvokeKind.PropertySet);
                }
                // The reverse conversion produces a COM font object. The cast to stdole.StdFont
                // raises InvalidCastException if the helper returns any other type.
                this.ocx.FormFont = ((stdole.StdFont)(AxHost.GetIFontFromFont(value)));
            }
        }

        /// <summary>
        /// These six events all use plain EventHandler and carry no dialog data in their arguments.
        /// Each is raised only through the matching internal Raise method at the end of this class.
        /// </summary>
        public event System.EventHandler OnHelp;

        public event System.EventHandler OnTypeChanged;

        public event System.EventHandler OnSelectionChanged;

        public event System.EventHandler OnFolderChanged;

        public event System.EventHandler OnFormClose;

        public event System.EventHandler OnFormShow;

        /// <summary>
        /// Forwards to the control and returns its bool result unchanged. Apart from the null
        /// guard, the wrapper adds no state and does no checks before or after the call.
        /// </summary>
        public virtual bool ShowSave()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ShowSave", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ShowSave();
        }

        /// <summary>
        /// Same shape as ShowSave: the guard, one call to the control, and the control's result
        /// returned as is.
        /// </summary>
        public virtual bool ShowOpen()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("ShowOpen", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            return this.ocx.ShowOpen();
        }

        /// <summary>
        /// This method is also the delegate registered in the constructor, so the host reaches the
        /// control's about box through here.
        /// </summary>
        public virtual void AboutBox()
        {
            if ((this.ocx == null))
            {
                throw new AxHost.InvalidActiveXStateException("AboutBox", AxHost.ActiveXInvokeKind.MethodInvoke);
            }
            this.ocx.AboutBox();
        }

        /// <summary>
        /// AxHost override that wires the control's outgoing events to this wrapper. Any exception
        /// is swallowed, so a failed connection leaves the dialog usable but none of the events
        /// below will fire.
        /// </summary>
        protected override void CreateSink()
        {
            try
            {
                // The multicaster must exist first because the cookie constructor takes it as the
                // sink object. It is built with this wrapper so it has a route back to the Raise
                // methods.
                this.eventMulticaster = new AxDorraFenShOpenSaveDlgEventMulticaster(this);
                // Connects to the connection point for IPTxShOpenSaveDlgEvents on the control. If
                // this throws, eventMulticaster is already set but cookie stays null.
                this.cookie = new AxHost.ConnectionPointCookie(this.ocx, this.eventMulticaster, typeof(EvreVan.IPTxShOpenSaveDlgEvents));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// AxHost override that undoes CreateSink. If CreateSink never produced a cookie, calling
        /// Disconnect on null throws and the catch below absorbs it, so detaching never propagates
        /// an error.
        /// </summary>
        protected override void DetachSink()
        {
            try
            {
                this.cookie.Disconnect();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// AxHost override that supplies the ocx field every member relies on. If the object from
        /// GetOcx does not implement IPTxShOpenSaveDlg, the cast exception is swallowed and ocx
        /// stays null. Every later property or method call then throws
        /// InvalidActiveXStateException.
        /// </summary>
        protected override void AttachInterfaces()
        {
            try
            {
                // GetOcx returns the underlying COM object as object, so the cast is what exposes
                // the typed members.
                this.ocx = ((EvreVan.IPTxShOpenSaveDlg)(this.GetOcx()));
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Internal so that other code in this assembly can raise the public event. The sender and
        /// arguments are passed through unchanged, and the null test skips the call when no handler
        /// is subscribed.
        /// </summary>
        internal void RaiseOnOnHelp(object sender, System.EventArgs e)
        {
            if ((this.OnHelp != null))
            {
                this.OnHelp(sender, e);
            }
        }

        /// <summary>
        /// Same pattern as RaiseOnOnHelp, for OnTypeChanged.
        /// </summary>
        internal void RaiseOnOnTypeChanged(object sender, System.EventArgs e)
        {
            if ((this.OnTypeChanged != null))
            {
                this.OnTypeChanged(sender, e);
            }
        }

        /// <summary>
        /// Same pattern, for OnSelectionChanged. The handler gets whatever sender the caller
        /// passes, not necessarily this wrapper.
        /// </summary>
        internal void RaiseOnOnSelectionChanged(object sender, System.EventArgs e)
        {
            if ((this.OnSelectionChanged != null))
            {
                this.OnSelectionChanged(sender, e);
            }
        }

        /// <summary>
        /// Same pattern, for OnFolderChanged.
        /// </summary>
        internal void RaiseOnOnFolderChanged(object sender, System.EventArgs e)
        {
            if ((this.OnFolderChanged != null))
            {
                this.OnFolderChanged(sender, e);
            }
        }

        /// <summary>
        /// Same pattern, for OnFormClose.
        /// </summary>
        internal void RaiseOnOnFormClose(object sender, System.EventArgs e)
        {
            if ((this.OnFormClose != null))
            {
                this.OnFormClose(sender, e);
            }
        }

        /// <summary>
        /// Same pattern, for OnFormShow, the DefaultEvent named on the class, which is the handler
        /// a designer double-click creates.
        /// </summary>
        internal void RaiseOnOnFormShow(object sender, System.EventArgs e)
        {
            if ((this.OnFormShow != null))
            {
                this.OnFormShow(sender, e);
            }
        }
    }
}
