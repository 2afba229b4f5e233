Friend Module rcError
    ''' <summary>
    ''' A code packs four fields: bit 31 flags a specific code, then the component field, a reserved
    ''' byte, and the error ID in the low 16 bits. Mask with cdERROR_ERRORID_MASK before comparing
    ''' against the generic codes below. For example, &amp;H2000022 And &amp;HFFFF gives &amp;H22
    ''' (cdFIE_NOT_FOUND), and &amp;H2000022 And cdERROR_COMPONENTID_MASK gives &amp;H2000000
    ''' (cdERROR_SDK_COMPONENTID).
    ''' </summary>
    Public Const cdERROR_ISSPECIFIC_MASK As Integer = &H80000000
    Public Const cdERROR_COMPONENTID_MASK As Integer = &H7F000000
    Public Const cdERROR_RESERVED_MASK As Integer = &HFF0000
    Public Const cdERROR_ERRORID_MASK As Integer = &HFFFF
    ''' <summary>
    ''' Component IDs are combined with an error ID rather than used alone. Their low 16 bits are
    ''' zero, so each one on its own masks to cdOK under cdERROR_ERRORID_MASK.
    ''' </summary>
    Public Const cdERROR_CIENT_COMPONENTID As Integer = &H1000000
    Public Const cdERROR_SDK_COMPONENTID As Integer = &H2000000
    Public Const cdERROR_HSDK_COMPONENTID As Integer = &H3000000
    Public Const cdERROR_PROPERTY_PARSING_COMPONENTID As Integer = &H4000000
    Public Const cdERROR_VIEW_DEVEOPMENT_COMPONENTID As Integer = &H5000000
    Public Const cdERROR_VIEW_DECODING_COMPONENTID As Integer = &H6000000
    Public Const cdERROR_COOR_MAPPING_COMPONENTID As Integer = &H7000000
    Public Const cdERROR_PICTURE_COECTION_COMPONENTID As Integer = &H8000000
    Public Const cdERROR_SETUP_COMPONENTID As Integer = &H9000000
    Public Const cdERROR_PS2STI_COMPONENTID As Integer = &HA000000
    Public Const cdERROR_PSUSD_COMPONENTID As Integer = &HB000000
    Public Const cdERROR_CDSDK_COMPONENTID As Integer = &HC000000
    ''' <summary>
    ''' Generic error IDs are grouped in blocks: general from &amp;H00, file &amp;H20, directory
    ''' &amp;H40, properties &amp;H50, parameter &amp;H60, device &amp;H80, stream &amp;HA0,
    ''' communications &amp;HC0, USB &amp;HD0, STI &amp;HE0 and lookup &amp;HF0. Values in the gaps,
    ''' such as &amp;HC to &amp;H1F or &amp;H52, have no name here.
    ''' </summary>
    Public Const cdOK As Integer = &H0    ' operation performed successfuy
    Public Const cdUNIMPEMENTED As Integer = &H1    ' unimplemented (virtual) interface method called
    Public Const cdINTERNA_ERROR As Integer = &H2    ' internal error
    Public Const cdMEM_AOC_FAIED As Integer = &H3    ' memory allocation failed
    Public Const cdMEM_FREE_FAIED As Integer = &H4    ' memory free failed
    Public Const cdOPERATION_CANCELLED As Integer = &H5    ' operation was cancelled
    Public Const cdINCOMPATIBE_VERSION As Integer = &H6
    Public Const cdNOT_SUPPORTED As Integer = &H7
    Public Const cdUNEXPECTED_EXCEPTION As Integer = &H8    ' exception occurred
    Public Const cdPROTECTION_VIOATION As Integer = &H9    ' write-protection or lock error occurred
    Public Const cdMISSING_SUBCOMPONENT As Integer = &HA    ' a sub-component is missing or too old causing failure
    Public Const cdSEECTION_UNAVAIABE As Integer = &HB    ' section is unavailable 
    Public Const cdFIE_IO_ERROR As Integer = &H20   ' input/output error
    Public Const cdFIE_TOO_MANY_OPEN As Integer = &H21   ' too many open files
    Public Const cdFIE_NOT_FOUND As Integer = &H22   ' file or path does not exist
    Public Const cdFIE_OPEN_ERROR As Integer = &H23   ' unable to open file
    Public Const cdFIE_COSE_ERROR As Integer = &H24   ' error closing file
    Public Const cdFIE_SEEK_ERROR As Integer = &H25   ' seek error
    ''' <summary>
    ''' This code and cdFIE_WRITE_ERROR carry the same description but are different values, so a
    ''' write-failure check must test both.
    ''' </summary>
    Public Const cdFIE_TE_ERROR As Integer = &H26   ' error writing to file
    Public Const cdFIE_READ_ERROR As Integer = &H27   ' error reading from file
    Public Const cdFIE_WRITE_ERROR As Integer = &H28   ' error writing to file
    Public Const cdFIE_PERMISSION_ERROR As Integer = &H29   ' access denied
    Public Const cdFIE_DISK_FU_ERROR As Integer = &H2A   ' disk is full
    Public Const cdFIE_AREADY_EXISTS As Integer = &H2B   ' file already exists
    Public Const cdFIE_FORMAT_UNRECOGNIZED As Integer = &H2C   ' format not recognized (of script file)
    Public Const cdFIE_DATA_CORRUPT As Integer = &H2D   ' data is corrupt
    Public Const cdFIE_NAMING_NA As Integer = &H2E   ' naming violation
    Public Const cdDIR_NOT_FOUND As Integer = &H40   ' directory not found
    Public Const cdDIR_IO_ERROR As Integer = &H41   ' directory I/O error
    Public Const cdDIR_ENTRY_NOT_FOUND As Integer = &H42   ' directory entry not found
    Public Const cdDIR_ENTRY_EXISTS As Integer = &H43   ' directory entry exists
    Public Const cdDIR_NOT_EMPTY As Integer = &H44   ' directory not empty
    Public Const cdPROPERTIES_UNAVAIABE As Integer = &H50   ' properties not available
    Public Const cdPROPERTIES_MISMATCH As Integer = &H51   ' properties mismatch
    Public Const cdPROPERTIES_NOT_OADED As Integer = &H53   ' data format properties not loaded 
    Public Const cdINVAID_PARAMETER As Integer = &H60   ' internal error (invalid parameter)
    Public Const cdINVAID_HANDE As Integer = &H61   ' internal error (invalid handle)
    Public Const cdINVAID_POINTER As Integer = &H62   ' internal error (invalid pointer)
    Public Const cdINVAID_INDEX As Integer = &H63   ' internal error (invalid index)
    Public Const cdINVAID_ENGTH As Integer = &H64   ' internal error (invalid length)
    Public Const cdINVAID_FN_POINTER As Integer = &H65   ' internal error (invalid function pointer)
    Public Const cdINVAID_SORT_FN As Integer = &H66   ' internal error (invalid sort function)
    Public Const cdDEVICE_NOT_FOUND As Integer = &H80   ' device not found
    Public Const cdDEVICE_BUSY As Integer = &H81   ' device busy
    Public Const cdDEVICE_INVAID As Integer = &H82   ' invalid device/function
    Public Const cdDEVICE_EMERGENCY As Integer = &H83   ' device error
    Public Const cdDEVICE_MEMORY_FU As Integer = &H84   ' out of memory in device
    Public Const cdDEVICE_INTERNA_ERROR As Integer = &H85   ' internal device error
    Public Const cdDEVICE_INVAID_PARAMETER As Integer = &H86   ' invalid command parameter
    Public Const cdDEVICE_NO_DISK As Integer = &H87   ' no disk in the device
    Public Const cdDEVICE_DISK_ERROR As Integer = &H88   ' device disk error
    Public Const cdDEVICE_CF_GATE_CHANGED As Integer = &H89   ' device compact flash gate changed
    Public Const cdDEVICE_DIA_CHANGED As Integer = &H8A   ' device battery door detection or dial changed
    Public Const cdDEVICE_NOT_INSTAED As Integer = &H8B   ' device is not existed
    ''' <summary>
    ''' This code and cdDEVICE_NOT_RELEASED share a description but differ in value.
    ''' </summary>
    Public Const cdDEVICE_STAY_AWAKE As Integer = &H8C  ' operation do not release device
    Public Const cdDEVICE_NOT_RELEASED As Integer = &H8D  ' operation do not release device
    Public Const cdSTREAM_IO_ERROR As Integer = &HA0   ' input/output error
    Public Const cdSTREAM_NOT_OPEN As Integer = &HA1   ' stream is not open
    Public Const cdSTREAM_AREADY_OPEN As Integer = &HA2   ' stream is already open
    Public Const cdSTREAM_OPEN_ERROR As Integer = &HA3   ' unable to open stream
    Public Const cdSTREAM_COSE_ERROR As Integer = &HA4   ' error closing stream
    Public Const cdSTREAM_SEEK_ERROR As Integer = &HA5   ' seek error
    ''' <summary>
    ''' As with the file codes, this and cdSTREAM_WRITE_ERROR share a description but are separate
    ''' values.
    ''' </summary>
    Public Const cdSTREAM_TE_ERROR As Integer = &HA6   ' error writing to stream
    Public Const cdSTREAM_READ_ERROR As Integer = &HA7   ' error reading from stream
    Public Const cdSTREAM_WRITE_ERROR As Integer = &HA8   ' error writing to stream
    Public Const cdSTREAM_PERMISSION_ERROR As Integer = &HA9   ' access denied
    Public Const cdSTREAM_COUDNT_BEGIN_THREAD As Integer = &HAA
    Public Const cdSTREAM_BAD_OPTIONS As Integer = &HAB   ' invalid option(s) were passed
    Public Const cdSTREAM_END_OF_STREAM As Integer = &HAC   ' the end of a stream was encountered
    Public Const cdCOMM_PORT_IS_IN_USE As Integer = &HC0   ' communications port is in use
    Public Const cdCOMM_DISCONNECTED As Integer = &HC1   ' communications port is disconnected
    Public Const cdCOMM_DEVICE_INCOMPATIBE As Integer = &HC2   ' device is incompatible on the communication port
    Public Const cdCOMM_BUFFER_FU As Integer = &HC3   ' communication port buffer is full
    Public Const cdCOMM_USB_BUS_ERR As Integer = &HC4   ' communication port bus error
    Public Const cdUSB_DEVICE_OCK_ERROR As Integer = &HD0   ' USB device is lock
    Public Const cdUSB_DEVICE_UNOCK_ERROR As Integer = &HD1   ' USB device is unlock
    Public Const cdSTI_UNKNOWN_ERROR As Integer = &HE0   ' STI unknown error
    Public Const cdSTI_INTERNA_ERROR As Integer = &HE1   ' STI internal error
    Public Const cdSTI_DEVICE_CREATE_ERROR As Integer = &HE2  ' STI drvice create error
    Public Const cdSTI_DEVICE_REEASE_ERROR As Integer = &HE3   ' STI device release error
    Public Const cdDEVICE_NOT_LAUNCHED As Integer = &HE4  ' Device is nopt launched
    Public Const cdENUM_NA As Integer = &HF0   ' enumeration n/a
    Public Const cdINVAID_FN_CA As Integer = &HF1   ' Invalid FnCode Call
    Public Const cdHANDE_NOT_FOUND As Integer = &HF2   ' handle not found
    Public Const cdINVAID_ID As Integer = &HF3   ' invalid id
    ''' <summary>
    ''' This is one past cdINVAID_ID (&amp;HF3), so every generic ID named here is below it and it
    ''' can act as an exclusive upper bound.
    ''' </summary>
    Public Const cdAST_GENERIC_ERROR_PUS_ONE As Integer = &HF4   ' add last generic error code and increment by one
End Module
