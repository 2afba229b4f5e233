/*
 * Declares .NET bindings for eight COM classes and nine integer enumerations used with them. Each
 * class is marked ComImport with its own class ID, so constructing it with new asks COM to create
 * that object. Every extern member has no managed body: the runtime forwards each call to the COM
 * object through the interface the member implements. Classes that name a source interface in
 * ComSourceInterfacesAttribute also implement the matching _Event interface, and .NET handlers
 * subscribe to the object's events through it. Enum values cross the COM boundary as plain
 * integers, so their numbers have to stay as the COM object expects.
 */
namespace EvreVan {
    using System.Reflection;
    using System.Runtime.InteropServices;
    
    
    /// <summary>
    /// Constructing this class creates the COM object with class ID
    /// C8E24C06-E2CA-11D1-81A0-000021559381. TypeLibType 38 is the sum of the TypeLibTypeFlags
    /// FCanCreate (2), FLicensed (4) and FControl (32). The source-interface string is a
    /// null-separated list ending in a double null, so it names exactly one event interface,
    /// IPTxGroupEvents. With ClassInterfaceType.None no class interface is generated. Callers reach
    /// the object's members through IPTxGroup, DorraFenGroup and the event interface, and only
    /// AboutBox is declared on the class itself.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("C8E24C06-E2CA-11D1-81A0-000021559381")]
    [ComSourceInterfacesAttribute("EvreVan.IPTxGroupEvents\0\0")]
    [TypeLibTypeAttribute(((short)(38)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [DefaultMemberAttribute("_ObjectDefault")]
    public class DorraFenGroupClass : IPTxGroup, DorraFenGroup, IPTxGroupEvents_Event {

        /// <summary>
        /// Dispatch ID -552 is the standard OLE about-box ID. All eight classes here declare
        /// AboutBox with this same ID, so a late-bound caller can invoke it the same way on any of
        /// them.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }

    /// <summary>
    /// This class follows the same COM activation and event rules as DorraFenGroupClass, under its own
    /// class ID.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("C8E24C09-E2CA-11D1-81A0-000021559381")]
    [ComSourceInterfacesAttribute("EvreVan.IPTxShComboEvents\0\0")]
    [TypeLibTypeAttribute(((short)(38)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [DefaultMemberAttribute("_ObjectDefault")]
    public class DorraFenShComboClass : IPTxShCombo, DorraFenShCombo, IPTxShComboEvents_Event {
        
        /// <summary>
        /// The result is marshalled as an interface pointer, so the caller gets a wrapper typed as
        /// IPTxShComboItems. If the object returns a null pointer, the caller receives null. ID 7
        /// follows Synchronize (4), Refresh (5) and GoUp (6) in this class's numbering.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(7)]
        public virtual extern IPTxShComboItems Items();
        
        /// <summary>
        /// Takes no arguments and returns nothing, so any effect shows only in the object's later
        /// state or in the events it raises through IPTxShComboEvents.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void Refresh();
        
        /// <summary>
        /// The same method name carries ID 6 here, 8 on the list class and 10 on the tree class.
        /// Dispatch IDs belong to each interface, so a shared name does not mean a shared ID.
        /// aLevels is passed by value as a 32-bit int, with no range check in this wrapper.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void GoUp([In()] int aLevels);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
        
        /// <summary>
        /// A bool parameter with no MarshalAs uses the COM default, a VARIANT_BOOL, so true crosses
        /// as -1 and false as 0. Synchronize is ID 4 here, 10 on the list class and 12 on the tree
        /// class.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void Synchronize([In()] bool aApplyToGroup);

        /// <summary>
        /// Both accessors are forwarded by the runtime. Assigning passes the IPTxShFolder wrapper
        /// to the COM object, and reading returns a wrapper for whatever folder object the COM
        /// object reports.
        /// </summary>
        public virtual extern IPTxShFolder SelectedFolder { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }
    }

    /// <summary>
    /// Events arrive through IPTxShFolderBrowseDlgEvents. Unlike the group, combo, list, open/save
    /// and tree classes, this class carries no DefaultMemberAttribute. Its members use the
    /// consecutive IDs 1 to 24, plus the standard IDs -515 for hWnd and -512 for FormFont.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("C8E24C0B-E2CA-11D1-81A0-000021559381")]
    [ComSourceInterfacesAttribute("EvreVan.IPTxShFolderBrowseDlgEvents\0\0")]
    [TypeLibTypeAttribute(((short)(38)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class DorraFenShFolderBrowseDlgClass : IPTxShFolderBrowseDlg, DorraFenShFolderBrowseDlg, IPTxShFolderBrowseDlgEvents_Event {
        
        /// <summary>
        /// The bool returned by the object crosses as a VARIANT_BOOL and is converted to a .NET
        /// bool. What true or false signals is decided by the COM object, not by this wrapper.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern bool Show();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();

        /// <summary>
        /// Only a getter is declared, so .NET code can read this state but assigning it does not
        /// compile.
        /// </summary>
        [DispId(2)]
        public virtual extern bool Executing { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// FormWidth, FormHeight, FormLeft and FormTop use IDs 3 to 6 here and 10 to 13 on the
        /// open/save dialog. Code that invokes them by number must use each class's own IDs.
        /// </summary>
        [DispId(3)]
        public virtual extern int FormWidth { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(4)]
        public virtual extern int FormHeight { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(5)]
        public virtual extern int FormLeft { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(6)]
        public virtual extern int FormTop { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The value is a raw int and none of the enums in this file is applied to it. Any int can
        /// be assigned, and any range check is up to the COM object.
        /// </summary>
        [DispId(7)]
        public virtual extern int FormWindowState { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// String properties cross as BSTRs by default. The marshaller copies the .NET string into
        /// a new BSTR on set and converts the returned BSTR back into a .NET string on get.
        /// </summary>
        [DispId(8)]
        public virtual extern string Title { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(9)]
        public virtual extern bool OkEnabled { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(10)]
        public virtual extern string StatusText { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// SelectedPathName exchanges a string (ID 11), while the next property exchanges an
        /// IPTxShFolder object (ID 12).
        /// </summary>
        [DispId(11)]
        public virtual extern string SelectedPathName { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(12)]
        public virtual extern IPTxShFolder SelectedFolder { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// BaseFolder is settable here (ID 13) and on the tree class, where it carries no DispId on
        /// the class member.
        /// </summary>
        [DispId(13)]
        public virtual extern IPTxShFolder BaseFolder { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// ID -515 is the standard OLE window-handle ID. The handle is exposed as a 32-bit int with
        /// only a getter.
        /// </summary>
        [DispId(-515)]
        public virtual extern int hWnd { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// This property and the boolean properties after it up to ShowHidden each take IDs 14 to
        /// 23 in order. Each crosses as a VARIANT_BOOL in both directions.
        /// </summary>
        [DispId(14)]
        public virtual extern bool CreateDeleteButtons { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(15)]
        public virtual extern bool ContextMenus { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(16)]
        public virtual extern bool ReadOnly { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(17)]
        public virtual extern bool IncludeNonFolders { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(18)]
        public virtual extern bool OleDrag { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(19)]
        public virtual extern bool OleDrop { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(20)]
        public virtual extern bool CreateFolderIcon { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(21)]
        public virtual extern bool DeleteFolderIcon { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(22)]
        public virtual extern bool VirtualFolders { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(23)]
        public virtual extern bool ShowHidden { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Unlike hWnd, this handle property has a setter, so the caller can pass a window handle
        /// as an int for the object to use.
        /// </summary>
        [DispId(24)]
        public virtual extern int OwnerHWND { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// ID -512 is the standard OLE font ID. The value is a stdole StdFont COM object, so
        /// assigning it passes a font object reference rather than a copy of its settings.
        /// </summary>
        [DispId(-512)]
        public virtual extern stdole.StdFont FormFont { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }
    }

    /// <summary>
    /// Constructing this class creates the COM object with class ID
    /// C8E24C05-E2CA-11D1-81A0-000021559381. No source interface is listed and no _Event interface
    /// is implemented, so this class exposes no events to .NET. It also has no
    /// DefaultMemberAttribute.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("C8E24C05-E2CA-11D1-81A0-000021559381")]
    [TypeLibTypeAttribute(((short)(38)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class DorraFenShLinkClass : IPTxShLink, DorraFenShLink {
        
        /// <summary>
        /// The file name crosses as a BSTR that the marshaller allocates from the .NET string for
        /// the call. What happens to the object's state when the file cannot be read is decided by
        /// the COM object, and a failing HRESULT surfaces as an exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern void LoadFromFile([In()] [MarshalAs(UnmanagedType.BStr)] string aFileName);
        
        /// <summary>
        /// Clear takes ID 11, below SaveToFile (12) and LoadFromFile (13).
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(11)]
        public virtual extern void Clear();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
        
        /// <summary>
        /// Like LoadFromFile, it takes only a BSTR file name and returns nothing. Success is
        /// signalled only by the absence of a COM exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern void SaveToFile([In()] [MarshalAs(UnmanagedType.BStr)] string aFileName);
    }

    /// <summary>
    /// Constructing this class creates the COM object with class ID
    /// C8E24C08-E2CA-11D1-81A0-000021559381, and events arrive through IPTxShListEvents. Its
    /// methods use IDs 8 to 10 and 31 to 41, plus the standard -550 for Refresh and -552 for
    /// AboutBox.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("C8E24C08-E2CA-11D1-81A0-000021559381")]
    [ComSourceInterfacesAttribute("EvreVan.IPTxShListEvents\0\0")]
    [TypeLibTypeAttribute(((short)(38)))]
    [DefaultMemberAttribute("_ObjectDefault")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class DorraFenShListClass : IPTxShList, DorraFenShList, IPTxShListEvents_Event {
        
        /// <summary>
        /// x and y cross as 4-byte floats. The result is an IPTxShListItem wrapper. If the object
        /// returns a null interface pointer, the caller gets null, so check before using it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(39)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShListItem HitTest([In()] float x, [In()] float y);
        
        /// <summary>
        /// The command is an opaque string passed as a BSTR. This wrapper does not check its value;
        /// the COM object interprets it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(31)]
        public virtual extern void DoCommandForAllSelected([In()] [MarshalAs(UnmanagedType.BStr)] string aCmd);
        
        /// <summary>
        /// Takes the same kind of command string as DoCommandForAllSelected (ID 31), under its own
        /// ID 32.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(32)]
        public virtual extern void DoCommandForFolder([In()] [MarshalAs(UnmanagedType.BStr)] string aCmd);
        
        /// <summary>
        /// The tree class declares CreateNewFolder under the same ID 9, with its bool parameter
        /// named aEditName. aEditNow crosses as a VARIANT_BOOL, and the bool result is converted
        /// back the same way.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern bool CreateNewFolder([In()] bool aEditNow);
        
        /// <summary>
        /// ID 8 on this class, against 6 on the combo and 10 on the tree.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void GoUp([In()] int aLevels);
        
        /// <summary>
        /// ID 10 on this class, against 4 on the combo and 12 on the tree.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void Synchronize([In()] bool aApplyToGroup);
        
        /// <summary>
        /// aColumn is a plain int with no range check here. aAscending crosses as -1 for true or 0
        /// for false.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(33)]
        public virtual extern void SortByColumn([In()] int aColumn, [In()] bool aAscending);
        
        /// <summary>
        /// Takes the same coordinates as HitTest (ID 39) but returns an IPTxShHitTestInfo wrapper
        /// instead of an item. The tree class has the same pair under IDs 11 and 30.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(40)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShHitTestInfo HitTestInfo([In()] float x, [In()] float y);
        
        /// <summary>
        /// Takes no arguments and returns an IPTxShListSearch wrapper. Any search settings are made
        /// on that returned object, since nothing is passed here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(38)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShListSearch StartSearch();
        
        /// <summary>
        /// Parameters are positional in COM, so the capitalised AIconIndex matters only to C#
        /// callers using named arguments. Those callers must spell it exactly this way.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(41)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShListItem AddCustomItem([In()] [MarshalAs(UnmanagedType.BStr)] string aCaption, [In()] int AIconIndex);
        
        /// <summary>
        /// A dispatch ID of -550 is the standard OLE ID for Refresh. It differs from
        /// DorraFenShComboClass.Refresh, which uses ID 5.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-550)]
        public virtual extern void Refresh();
        
        /// <summary>
        /// Same standard about-box ID as on every other class here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
    }

    /// <summary>
    /// Constructing this class creates the COM object with class ID
    /// C8E24C0A-E2CA-11D1-81A0-000021559381, and events arrive through IPTxShOpenSaveDlgEvents. It
    /// is the only class here that declares _ObjectDefault on itself, so DefaultMemberAttribute
    /// points at a member that is visible in this declaration. ShowOpen and ShowSave take IDs 1 and
    /// 2, and the properties take 3 to 35, plus -515 and -512.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("C8E24C0A-E2CA-11D1-81A0-000021559381")]
    [ComSourceInterfacesAttribute("EvreVan.IPTxShOpenSaveDlgEvents\0\0")]
    [TypeLibTypeAttribute(((short)(38)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    [DefaultMemberAttribute("_ObjectDefault")]
    public class DorraFenShOpenSaveDlgClass : IPTxShOpenSaveDlg, DorraFenShOpenSaveDlg, IPTxShOpenSaveDlgEvents_Event {
        
        /// <summary>
        /// Returns the object's bool result converted from a VARIANT_BOOL. ShowSave is ID 2 and
        /// ShowOpen is ID 1.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern bool ShowSave();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
        
        /// <summary>
        /// Takes no arguments. Any setup, such as Filter or InitialDir, has to be done by setting
        /// properties before this call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern bool ShowOpen();

        /// <summary>
        /// ID 0 is the standard OLE value ID. Together with DefaultMemberAttribute it makes this
        /// the member used when a late-bound caller, such as Type.InvokeMember with an empty name,
        /// asks for the default. It returns a VARIANT as object and has only a getter.
        /// </summary>
        [DispId(0)]
        public virtual extern object _ObjectDefault { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Like the other string properties, DefaultExt crosses as a BSTR in both directions.
        /// </summary>
        [DispId(3)]
        public virtual extern string DefaultExt { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Read-only, as on the folder-browse dialog, but under ID 4 here instead of 2.
        /// </summary>
        [DispId(4)]
        public virtual extern bool Executing { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// FileName can be read and assigned, while FileTitle (ID 6) has only a getter.
        /// </summary>
        [DispId(5)]
        public virtual extern string FileName { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(6)]
        public virtual extern string FileTitle { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// Files exchanges an IPTxStrings object reference. Assigning it hands the object to the
        /// COM dialog instead of copying the strings.
        /// </summary>
        [DispId(7)]
        public virtual extern IPTxStrings Files { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(8)]
        public virtual extern string Filter { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// A raw int with no range check in this wrapper. Its valid values depend on the Filter
        /// string the COM object holds.
        /// </summary>
        [DispId(9)]
        public virtual extern int FilterIndex { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Same standard window-handle ID and read-only int form as on the folder-browse dialog.
        /// </summary>
        [DispId(-515)]
        public virtual extern int hWnd { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// FormWidth to FormWindowState use IDs 10 to 14 here, a fixed offset of 7 from their IDs 3
        /// to 7 on the folder-browse dialog.
        /// </summary>
        [DispId(10)]
        public virtual extern int FormWidth { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(11)]
        public virtual extern int FormHeight { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(12)]
        public virtual extern int FormLeft { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(13)]
        public virtual extern int FormTop { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(14)]
        public virtual extern int FormWindowState { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// This form property appears only on the open/save dialog. It is a plain int with no range
        /// check here.
        /// </summary>
        [DispId(15)]
        public virtual extern int FormSplitterPos { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// InitialDir and Title, like the other strings, are copied into fresh BSTRs when assigned.
        /// </summary>
        [DispId(16)]
        public virtual extern string InitialDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(17)]
        public virtual extern string Title { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// The boolean properties from here to OverwritePrompt take IDs 18 to 34. Each crosses as a
        /// VARIANT_BOOL.
        /// </summary>
        [DispId(18)]
        public virtual extern bool AllowMultiSelect { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(19)]
        public virtual extern bool CreatePrompt { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Has only a getter, so this flag can be read but not preset by .NET code.
        /// </summary>
        [DispId(20)]
        public virtual extern bool ExtensionDifferent { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        [DispId(21)]
        public virtual extern bool FileMustExist { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(22)]
        public virtual extern bool HideReadOnly { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(23)]
        public virtual extern bool NoChangeDir { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(24)]
        public virtual extern bool NoDereferenceLinks { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(25)]
        public virtual extern bool NoReadOnlyReturn { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(26)]
        public virtual extern bool NoValidate { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(27)]
        public virtual extern bool ReadOnly { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(28)]
        public virtual extern bool ShowHelp { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// AllowTree (29) and ShowTree (30) are separate settable flags. This wrapper does not tie
        /// their values together.
        /// </summary>
        [DispId(29)]
        public virtual extern bool AllowTree { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(30)]
        public virtual extern bool ShowTree { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(31)]
        public virtual extern bool OleDrag { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(32)]
        public virtual extern bool OleDrop { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        [DispId(33)]
        public virtual extern bool ShowHidden { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// OverwritePrompt (34) is the last boolean here. The handle and font properties that
        /// follow use ID 35 and the standard -512.
        /// </summary>
        [DispId(34)]
        public virtual extern bool OverwritePrompt { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Settable window handle as a 32-bit int, matching OwnerHWND on the folder-browse dialog
        /// but under ID 35 instead of 24.
        /// </summary>
        [DispId(35)]
        public virtual extern int OwnerHWND { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Uses the standard font ID -512 and a stdole StdFont object, as on the folder-browse
        /// dialog.
        /// </summary>
        [DispId(-512)]
        public virtual extern stdole.StdFont FormFont { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }
    }

    /// <summary>
    /// Constructing this class creates the COM object with class ID
    /// C8E24C07-E2CA-11D1-81A0-000021559381, and events arrive through IPTxShTreeEvents. Its
    /// methods use IDs 9 to 12 and 30 to 34, plus the standard -550 and -552. Its four properties
    /// carry no DispId on the class members.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("C8E24C07-E2CA-11D1-81A0-000021559381")]
    [ComSourceInterfacesAttribute("EvreVan.IPTxShTreeEvents\0\0")]
    [TypeLibTypeAttribute(((short)(38)))]
    [DefaultMemberAttribute("_ObjectDefault")]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class DorraFenShTreeClass : IPTxShTree, DorraFenShTree, IPTxShTreeEvents_Event {
        
        /// <summary>
        /// The parent node is passed as an interface pointer, and the new node comes back as an
        /// IPTxShTreeNode wrapper. The two image indexes are plain ints with no range check here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(34)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShTreeNode AddCustomChildFirstNode([In()] [MarshalAs(UnmanagedType.Interface)] IPTxShTreeNode aParentNode, [In()] [MarshalAs(UnmanagedType.BStr)] string aCaption, [In()] int aClosedImageIndex, [In()] int aOpenImageIndex);
        
        /// <summary>
        /// x and y cross as 4-byte floats, and a null node pointer from the object reaches the
        /// caller as null.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(11)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShTreeNode HitTest([In()] float x, [In()] float y);
        
        /// <summary>
        /// Shares ID 9 with the list class's CreateNewFolder. The bool parameter crosses as -1 or
        /// 0.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(9)]
        public virtual extern bool CreateNewFolder([In()] bool aEditName);
        
        /// <summary>
        /// Same argument list as AddCustomChildFirstNode (34) under ID 33: a parent node, a caption
        /// as a BSTR and closed and open image indexes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(33)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShTreeNode AddCustomChildNode([In()] [MarshalAs(UnmanagedType.Interface)] IPTxShTreeNode aParentNode, [In()] [MarshalAs(UnmanagedType.BStr)] string aCaption, [In()] int aClosedImageIndex, [In()] int aOpenImageIndex);
        
        /// <summary>
        /// Unlike the other AddCustom methods, this one takes the placement as a parameter,
        /// relative to aRelative. The enum crosses as its integer, so ptnaAddChild is sent as 3.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(31)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShTreeNode AddCustomNode([In()] [MarshalAs(UnmanagedType.Interface)] IPTxShTreeNode aRelative, [In()] [MarshalAs(UnmanagedType.BStr)] string aCaption, [In()] int aClosedImageIndex, [In()] int aOpenImageIndex, [In()] TPTxNodeAttachMode aAttachMode);
        
        /// <summary>
        /// Returns an IPTxShHitTestInfo wrapper for the same float coordinates that HitTest (ID 11)
        /// takes.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(30)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShHitTestInfo HitTestInfo([In()] float x, [In()] float y);
        
        /// <summary>
        /// ID 10 on this class, against 6 on the combo and 8 on the list.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void GoUp([In()] int aLevels);
        
        /// <summary>
        /// ID 12 on this class. The bool crosses as a VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(12)]
        public virtual extern void Synchronize([In()] bool aApplyToGroup);
        
        /// <summary>
        /// Takes a sibling node instead of a parent, with the same caption and two image indexes as
        /// the other AddCustom methods.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(32)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern IPTxShTreeNode AddCustomFirstNode([In()] [MarshalAs(UnmanagedType.Interface)] IPTxShTreeNode aSiblingNode, [In()] [MarshalAs(UnmanagedType.BStr)] string aCaption, [In()] int aClosedImageIndex, [In()] int aOpenImageIndex);
        
        /// <summary>
        /// Shares the standard refresh ID -550 with the list class.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-550)]
        public virtual extern void Refresh();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();

        /// <summary>
        /// BaseFolder and SelectedFolder exchange IPTxShFolder object references through
        /// runtime-forwarded accessors.
        /// </summary>
        public virtual extern IPTxShFolder BaseFolder { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        public virtual extern IPTxShFolder SelectedFolder { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }

        /// <summary>
        /// Has only a getter, so the node collection wrapper can be read but not replaced.
        /// </summary>
        public virtual extern IPTxShTreeNodes Nodes { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; }

        /// <summary>
        /// A bool property that crosses as a VARIANT_BOOL in both directions.
        /// </summary>
        public virtual extern bool CheckBoxes { [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] get; [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)] set; }
    }

    /// <summary>
    /// Constructing this class creates the COM object with class ID
    /// C8E24C0C-E2CA-11D1-81A0-000021559381. TypeLibType 47 is the 38 used by the other classes
    /// plus FAppObject (1) and FPreDeclId (8). It lists no source interface and implements no
    /// _Event interface, so it raises no events to .NET.
    /// </summary>
    [ComImportAttribute()]
    [GuidAttribute("C8E24C0C-E2CA-11D1-81A0-000021559381")]
    [TypeLibTypeAttribute(((short)(47)))]
    [ClassInterfaceAttribute(ClassInterfaceType.None)]
    public class DorraFenShUtilsClass : IPTxShUtils, DorraFenShUtils {
        
        /// <summary>
        /// This check and the other parameterless bool methods here (IsWinNT, HasWin95Shell,
        /// IsWin95) return whatever the COM object reports, converted from a VARIANT_BOOL.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern bool IsOSR2orGreater();
        
        /// <summary>
        /// The drive string crosses as a BSTR, and this wrapper does not check its format.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(22)]
        public virtual extern bool IsNetworkDriveConnected([In()] [MarshalAs(UnmanagedType.BStr)] string aDrive);
        
        /// <summary>
        /// aOpenImage crosses as a VARIANT_BOOL. The int index returned is not range-checked here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(13)]
        public virtual extern int GetImageIndexForFile([In()] [MarshalAs(UnmanagedType.BStr)] string aFileName, [In()] bool aOpenImage);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(-552)]
        public virtual extern void AboutBox();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern bool IsWinNT();
        
        /// <summary>
        /// The result crosses as a 4-byte float, so callers comparing versions should compare
        /// ranges rather than test exact equality.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern float GetComCtl32Ver();
        
        /// <summary>
        /// The object's integer result is stored as TPTxCSIDL even when it matches no listed
        /// member, such as 12, and in that case Enum.IsDefined returns false. A result of 10 prints
        /// as either csidlBitBucket or csidlRecycleBin, because the two share that value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern TPTxCSIDL FindCSIDLFromIdList([In()] int aIdList);
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern bool HasWin95Shell();
        
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern bool IsWin95();
        
        /// <summary>
        /// Takes an extension string instead of a file name, with the same aOpenImage flag and int
        /// result as GetImageIndexForFile.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern int GetImageIndexForExtension([In()] [MarshalAs(UnmanagedType.BStr)] string aExtension, [In()] bool aOpenImage);
        
        /// <summary>
        /// ComAliasName marks the int as an OLE_HANDLE in the type library. The size enum crosses
        /// as its integer, so largeIcons is sent as 1.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(15)]
        [return: ComAliasNameAttribute("stdole.OLE_HANDLE")]
        public virtual extern int GetSystemImageList([In()] TPTxSysImageListSize aSize);
        
        /// <summary>
        /// aCreateHerePath is copied in as a BSTR. aNewName is out only: callers must pass it with
        /// out, and the marshaller turns the returned BSTR into a .NET string. This CreateNewFolder
        /// uses ID 1, unlike the list and tree versions at ID 9.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(1)]
        public virtual extern bool CreateNewFolder([In()] [MarshalAs(UnmanagedType.BStr)] string aCreateHerePath, [MarshalAs(UnmanagedType.BStr)] out string aNewName);
        
        /// <summary>
        /// The enum argument crosses as its integer. Passing csidlBitBucket or csidlRecycleBin
        /// sends the same value, 10.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(21)]
        public virtual extern bool CSIDLEqualsIdList([In()] int aIdList, [In()] TPTxCSIDL aCSIDL);
        
        /// <summary>
        /// The extension string crosses as a BSTR, and the method returns nothing. Failure surfaces
        /// only as a COM exception.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(19)]
        public virtual extern void UnregisterIcon([In()] [MarshalAs(UnmanagedType.BStr)] string aRegisteredExtension);
        
        /// <summary>
        /// The return is marshalled as a BSTR and converted into a new .NET string for the caller.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImplAttribute(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [DispId(18)]
        [return: MarshalAs(UnmanagedType.BStr)]
        public virtual extern string RegisterIconFromFile([In()] [MarshalAs(UnmanagedType.BStr)] string aIconFile);
    }
    
    /// <summary>
    /// Each member is numbered from 0 without gaps. If this enum is exchanged with the COM object,
    /// the integers are what cross, so renumbering would change the meaning of a stored or passed
    /// value.
    /// </summary>
    public enum TPTxViewStyle {
        
        ptvsIcon = 0,
        
        ptvsSmallIcon = 1,
        
        ptvsList = 2,
        
        ptvsReport = 3,
        
        ptvsThumbnails = 4,
    }
    
    /// <summary>
    /// AddCustomNode passes these values as integers 0 to 4, so reordering or renumbering the
    /// members would change which placement the COM object receives.
    /// </summary>
    public enum TPTxNodeAttachMode {
        
        ptnaAdd = 0,
        
        ptnaAddFirst = 1,
        
        ptnaInsert = 2,
        
        ptnaAddChild = 3,
        
        ptnaAddChildFirst = 4,
    }

    /// <summary>
    /// Members run from 0 to 3 without gaps. Their integer values are what is stored or exchanged.
    /// </summary>
    public enum TPTxLvHeaderSortDisplayMode {
        
        ptlvhsdmNone = 0,
        
        ptlvhsdmLeftAlign = 1,
        
        ptlvhsdmRightOfText = 2,
        
        ptlvhsdmRightAlign = 3,
    }
    
    /// <summary>
    /// Members run from 0 to 4 without gaps.
    /// </summary>
    public enum TPTxLvSearchDirection {
        
        ptlvsdLeft = 0,
        
        ptlvsdRight = 1,
        
        ptlvsdAbove = 2,
        
        ptlvsdBelow = 3,
        
        ptlvsdAll = 4,
    }
    
    /// <summary>
    /// Members run from 0 to 2 without gaps.
    /// </summary>
    public enum TPTxAlignment {
        
        pttaLeftJustify = 0,
        
        pttaRightJustify = 1,
        
        pttaCenter = 2,
    }
    
    /// <summary>
    /// Members run from 0 to 2 without gaps.
    /// </summary>
    public enum TPTxBorderStyle {
        
        ptbsNone = 0,
        
        ptbsFlat = 1,
        
        ptbsSunken = 2,
    }

    /// <summary>
    /// Members run from 0 to 10 without gaps.
    /// </summary>
    public enum TPTxFrameStyle {
        
        ptfsNone = 0,
        
        ptfsGroup = 1,
        
        ptfsLowered = 2,
        
        ptfsRaised = 3,
        
        ptfsDint = 4,
        
        ptfsBump = 5,
        
        ptfsSingle = 6,
        
        ptfsHorzLine = 7,
        
        ptfsHorzEdge = 8,
        
        ptfsVertLine = 9,
        
        ptfsVertEdge = 10,
    }

    /// <summary>
    /// GetSystemImageList receives these values as 0 or 1.
    /// </summary>
    public enum TPTxSysImageListSize {
        
        smallIcons = 0,
        
        largeIcons = 1,
    }
    
    /// <summary>
    /// Values are not contiguous: 1 and 12 to 15 have no member, and 10 has two.
    /// FindCSIDLFromIdList and CSIDLEqualsIdList exchange these numbers with the COM object, so
    /// each value must stay as listed.
    /// </summary>
    public enum TPTxCSIDL {
        
        csidlDesktop = 0,
        
        csidlPrograms = 2,
        
        csidlControls = 3,
        
        csidlPrinters = 4,
        
        csidlPersonal = 5,
        
        csidlFavorites = 6,
        
        csidlStartup = 7,
        
        csidlRecent = 8,
        
        csidlSendTo = 9,
        
        csidlBitBucket = 10,
        
        /// <summary>
        /// Shares the value 10 with csidlBitBucket, so the two compare equal. Enum.ToString and
        /// Enum.GetName return one of the two names for that value, and which one is unspecified.
        /// </summary>
        csidlRecycleBin = 10,
        
        csidlStartMenu = 11,
        
        csidlDesktopDirectory = 16,
        
        csidlDrives = 17,
        
        csidlNetwork = 18,
        
        csidlNethood = 19,
        
        csidlFonts = 20,
        
        csidlTemplates = 21,
        
        csidlCommonStartMenu = 22,
        
        csidlCommonPrograms = 23,
        
        csidlCommonStartup = 24,
        
        csidlCommonDesktopDirectory = 25,
        
        csidlAppData = 26,
        
        csidlPrintHood = 27,
        
        csidlNone = 28,
    }
}
