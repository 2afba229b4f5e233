' Wraps Win32 and GDI calls for the rest of the program: it creates GDI color spaces (Adobe RGB
' from the ICC file named in the settings, or sRGB), reads a file's last-write time as a local
' Date, launches files through ShellExecute, sets the desktop wallpaper from an image, resolves
' standard folders and releases COM objects. The module keeps no fields of its own beyond
' constants, so the helpers share no state. They do read the program-wide dpSettings_Renamed and
' dpLicense_Renamed objects and report through dpLog, dpEx and dpError. winFileTime depends on
' GetVBFileTime for its conversion, and each structure with fixed arrays needs Initialize before
' those arrays are filled.
Option Strict Off
Option Explicit On 

Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing

Module winCode

    ''' <summary>
    ''' Upper bounds of the device and form name arrays in DEVMODE; Initialize passes them to ReDim,
    ''' so each array holds one more byte than this value.
    ''' </summary>
    Private Const CCHDEVICENAME As Short = 32
    Private Const CCHFORMNAME As Short = 32

    ''' <summary>
    ''' The ANSI OpenPrinter returns the printer handle through phPrinter by reference; the defaults
    ''' structure carries the data type, a device-mode pointer and the requested access.
    ''' </summary>
    Private Declare Function OpenPrinter Lib "winspool.drv" Alias "OpenPrinterA" (ByVal pPrinterName As String, ByRef phPrinter As Integer, ByRef pDefault As PRINTER_DEFAULTS) As Integer

    Private Const PRINTER_ACCESS_ADMINISTER As Short = 4
    Private Const PRINTER_ACCESS_USE As Short = 8
    Private Const STANDARD_RIGHTS_REQUIRED As Integer = &HF0000
    Private Const PRINTER_ALL_ACCESS As Boolean = (STANDARD_RIGHTS_REQUIRED Or _
                                                   PRINTER_ACCESS_ADMINISTER Or _
                                                   PRINTER_ACCESS_USE)

    Private Const DM_MODIFY As Short = 8
    Private Const DM_COPY As Short = 2
    ''' <summary>
    ''' The in-buffer and out-buffer flags are defined as aliases of the modify and copy values, so
    ''' they stay equal to 8 and 2.
    ''' </summary>
    Private Const DM_IN_BUFFER As Short = DM_MODIFY
    Private Const DM_OUT_BUFFER As Short = DM_COPY

    Private Const IDOK As Short = 1

    Private Const GMEM_MOVEABLE As Short = &H2S
    Private Const GMEM_ZEROINIT As Short = &H40S
    Private Const GHND As Boolean = (GMEM_MOVEABLE Or GMEM_ZEROINIT)
    Private Const vbNullPtr As Short = 0

    ''' <summary>
    ''' Field-mask bits for DEVMODE.dmFields; each marks one member as valid and they combine with
    ''' Or, e.g. orientation plus copies gives &amp;H101.
    ''' </summary>
    Private Const DM_DUPLEX As Integer = &H1000           '  Ignored; for system use only.
    Private Const DM_ORIENTATION As Integer = &H1        '  Orientation
    Private Const DM_COPIES As Integer = &H100               '  Copies
    Private Const DMPAPER_A4 As Short = 9
    Private Const DM_PAPERSIZE As Integer = &H2

    ''' <summary>
    ''' Managed mirror of the printer device-mode layout; both name arrays are Nothing until
    ''' Initialize is called, so call it before filling or passing the structure.
    ''' </summary>
    Private Structure DEVMODE
        <VBFixedArray(CCHDEVICENAME)> Dim dmDeviceName() As Byte
        Dim dmSpecVersion As Short
        Dim dmDriverVersion As Short
        Dim dmSize As Short
        Dim dmDriverExtra As Short
        ' ie:  changed from  Long (for 32 bits)
        Dim dmFields As Integer
        Dim dmOrientation As Short
        Dim dmPaperSize As Short
        Dim dmPaperLength As Short
        Dim dmPaperWidth As Short
        Dim dmScale As Short
        Dim dmCopies As Short
        Dim dmDefaultSource As Short
        Dim dmPrintQuality As Short
        Dim dmColor As Short
        Dim dmDuplex As Short
        Dim dmYResolution As Short
        Dim dmTTOption As Short
        Dim dmCollate As Short
        <VBFixedArray(CCHFORMNAME)> Dim dmFormName() As Byte
        Dim dmUnusedPadding As Short
        Dim dmBitsPerPel As Short
        Dim dmPelsWidth As Integer
        Dim dmPelsHeight As Integer
        Dim dmDisplayFlags As Integer
        Dim dmDisplayFrequency As Integer
        Sub Initialize()
            ' ReDim with an upper bound of 32 yields indices 0 through 32, i.e. 33 bytes.
            ReDim dmDeviceName(CCHDEVICENAME)
            ReDim dmFormName(CCHFORMNAME)
        End Sub

    End Structure


    ''' <summary>
    ''' These values go in dmDuplex and dmOrientation, set together with the DM_DUPLEX or
    ''' DM_ORIENTATION bit in dmFields.
    ''' </summary>
    Private Const DMDUP_SIMPLEX As Short = 1
    Private Const DMDUP_VERTICAL As Short = 2
    Private Const DMDUP_HORIZONTAL As Short = 3

    Private Const DMORIENT_PORTRAIT As Short = 1
    Private Const DMORIENT_LANDSCAPE As Short = 2

    ' CSIDL equates for SHGetFolderPath;
    Private Const CSIDL_FLAG_CREATE As Integer = &H8000I
    ''' <summary>
    ''' Flag bits that can be Or-ed onto a folder value, e.g. CSIDL_PERSONAL Or CSIDL_FLAG_CREATE
    ''' gives &amp;H8005.
    ''' </summary>
    Private Const CSIDL_FLAG_DONT_VERIFY As Integer = &H4000I

    Private Const CSIDL_ADMINTOOLS As Integer = &H30
    Private Const CSIDL_ALTSTARTUP As Integer = &H1D
    Private Const CSIDL_APPDATA As Integer = &H1A
    Private Const CSIDL_BITBUCKET As Integer = &HA
    Private Const CSIDL_COMMON_ADMINTOOLS As Integer = &H2F
    Private Const CSIDL_COMMON_ALTSTARTUP As Integer = &H1D
    Private Const CSIDL_COMMON_APPDATA As Integer = &H23
    Private Const CSIDL_COMMON_DESKTOPDIRECTORY As Integer = &H19
    Private Const CSIDL_COMMON_DOCUMENTS As Integer = &H2E
    Private Const CSIDL_COMMON_FAVORITES As Integer = &H1F
    Private Const CSIDL_COMMON_PROGRAMS As Integer = &H17
    Private Const CSIDL_COMMON_STARTMENU As Integer = &H16
    Private Const CSIDL_COMMON_STARTUP As Integer = &H18
    Private Const CSIDL_COMMON_TEMPLATES As Integer = &H2D
    Private Const CSIDL_CONTROLS As Integer = &H3
    Private Const CSIDL_COOKIES As Integer = &H21
    Private Const CSIDL_DESKTOP As Integer = &H0
    Private Const CSIDL_DESKTOPDIRECTORY As Integer = &H10
    Private Const CSIDL_DRIVES As Integer = &H11
    Private Const CSIDL_FAVORITES As Integer = &H6
    Private Const CSIDL_FONTS As Integer = &H14
    Private Const CSIDL_HISTORY As Integer = &H22
    Private Const CSIDL_INTERNET As Integer = &H1
    Private Const CSIDL_INTERNET_CACHE As Integer = &H20
    Private Const CSIDL_LOCAL_APPDATA As Integer = &H1C
    Private Const CSIDL_MYPICTURES As Integer = &H27
    Private Const CSIDL_NETHOOD As Integer = &H13
    Private Const CSIDL_NETWORK As Integer = &H12
    Private Const CSIDL_PERSONAL As Integer = &H5
    Private Const CSIDL_PRINTERS As Integer = &H4
    Private Const CSIDL_PRINTHOOD As Integer = &H1B
    Private Const CSIDL_PROFILE As Integer = &H28
    Private Const CSIDL_PROGRAM_FILES As Integer = &H26
    Private Const CSIDL_PROGRAM_FILES_COMMON As Integer = &H2B
    Private Const CSIDL_PROGRAM_FILES_COMMONX86 As Integer = &H2C
    Private Const CSIDL_PROGRAM_FILESX86 As Integer = &H2A
    Private Const CSIDL_PROGRAMS As Integer = &H2
    Private Const CSIDL_RECENT As Integer = &H8
    Private Const CSIDL_SENDTO As Integer = &H9
    Private Const CSIDL_STARTMENU As Integer = &HB
    Private Const CSIDL_STARTUP As Integer = &H7
    Private Const CSIDL_SYSTEM As Integer = &H25
    Private Const CSIDL_SYSTEMX86 As Integer = &H29
    Private Const CSIDL_TEMPLATES As Integer = &H15
    Private Const CSIDL_WINDOWS As Integer = &H24

    ''' <summary>
    ''' The caller passes a preallocated String as lpszPath, which the ANSI API fills with a
    ''' null-terminated path; a zero result means success, and getDefaultPath allocates 260 spaces
    ''' for the buffer.
    ''' </summary>
    Declare Function SHGetFolderPath Lib "shell32.dll" Alias _
            "SHGetFolderPathA" (ByVal hwndOwner As Integer, _
            ByVal nFolder As Integer, _
            ByVal hToken As Integer, _
            ByVal dwFlags As Integer, _
            ByVal lpszPath As String) As Integer

    ''' <summary>
    ''' nCommand takes one of the SW_ values declared below.
    ''' </summary>
    Declare Function ShowWindow Lib "user32" (ByVal hWind As Integer, ByVal nCommand As Integer) As Boolean

    ''' <summary>
    ''' FindWindow returns zero when no top-level window matches the class or title given.
    ''' </summary>
    Declare Function FindWindow Lib "user32" Alias "FindWindowA" (ByVal lpClassName As String, ByVal lpWindowName As String) As Integer
    Declare Function GetWindowThreadProcessId Lib "user32" Alias "GetWindowThreadProcessId" (ByVal hwnd As Integer, ByRef lpdwProcessId As Integer) As Integer
    Declare Function GetCurrentProcessId Lib "kernel32" Alias "GetCurrentProcessId" () As Integer
    Declare Function SetForeGroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hWnd As Integer) As Boolean
    Declare Function TerminateProcess Lib "kernel32" (ByVal hProcess As Integer, ByVal uExitCode As Integer) As Integer
    Declare Function GetCurrentProcess Lib "kernel32" () As Integer
    Declare Sub Sleep Lib "kernel32" (ByVal dwMilliseconds As Integer)

    ' Heap functions
    Declare Function HeapAlloc Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal dwBytes As Integer) As Integer
    Declare Function HeapReAlloc Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal lpMem As Integer, ByVal dwBytes As Integer) As Integer
    Declare Function HeapFree Lib "kernel32" (ByVal hHeap As Integer, ByVal dwFlags As Integer, ByVal lpMem As Integer) As Integer
    Declare Function HeapCreate Lib "kernel32" (ByVal flOptions As Integer, ByVal dwInitialSize As Integer, ByVal dwMaximumSize As Integer) As Integer
    Declare Function HeapDestroy Lib "kernel32" (ByVal hHeap As Integer) As Integer

    ''' <summary>
    ''' SetWallpaper declares same-named local constants that shadow these; SPIF_UPDATEINIFILE Or
    ''' SPIF_SENDWININICHANGE is 1 Or 2 = 3, the literal flag value used there.
    ''' </summary>
    Private Const SPI_SETDESKWALLPAPER As Short = 20
    Private Const SPIF_SENDWININICHANGE As Short = 2
    Private Const SPIF_UPDATEINIFILE As Short = 1

    ' Window Styles;
    Public Const WS_OVERLAPPED As Short = &H0S
    Public Const WS_POPUP As Double = &H80000000L
    Public Const WS_CHILD As Integer = &H40000000
    Public Const WS_MINIMIZE As Integer = &H20000000
    Public Const WS_VISIBLE As Integer = &H10000000
    Public Const WS_DISABLED As Integer = &H8000000
    Public Const WS_CLIPSIBLINGS As Integer = &H4000000
    Public Const WS_CLIPCHILDREN As Integer = &H2000000
    Public Const WS_MAXIMIZE As Integer = &H1000000
    Public Const WS_CAPTION As Integer = &HC00000           ' /* WS_BORDER | WS_DLGFRAME  */
    Public Const WS_BORDER As Integer = &H800000
    Public Const WS_DLGFRAME As Integer = &H400000
    Public Const WS_VSCROLL As Integer = &H200000
    Public Const WS_HSCROLL As Integer = &H100000
    Public Const WS_SYSMENU As Integer = &H80000
    Public Const WS_THICKFRAME As Integer = &H40000
    Public Const WS_GROUP As Integer = &H20000
    Public Const WS_TABSTOP As Integer = &H10000

    ''' <summary>
    ''' These share bit values with WS_GROUP and WS_TABSTOP above, so a style value alone cannot
    ''' tell them apart.
    ''' </summary>
    Public Const WS_MINIMIZEBOX As Integer = &H20000
    Public Const WS_MAXIMIZEBOX As Integer = &H10000


    Public Const WS_TILED As Short = WS_OVERLAPPED
    Public Const WS_ICONIC As Integer = WS_MINIMIZE
    Public Const WS_SIZEBOX As Integer = WS_THICKFRAME

    ''' <summary>
    ''' Several names share a value (SW_SHOWNORMAL and SW_NORMAL are 1, SW_SHOWMAXIMIZED and
    ''' SW_MAXIMIZE are 3), and SW_MAX equals the highest command, 10.
    ''' </summary>
    Public Const SW_HIDE As Short = 0
    Public Const SW_SHOWNORMAL As Short = 1
    Public Const SW_NORMAL As Short = 1
    Public Const SW_SHOWMINIMIZED As Short = 2
    Public Const SW_SHOWMAXIMIZED As Short = 3
    Public Const SW_MAXIMIZE As Short = 3
    Public Const SW_SHOWNOACTIVATE As Short = 4
    Public Const SW_SHOW As Short = 5
    Public Const SW_MINIMIZE As Short = 6
    Public Const SW_SHOWMINNOACTIVE As Short = 7
    Public Const SW_SHOWNA As Short = 8
    Public Const SW_RESTORE As Short = 9
    Public Const SW_SHOWDEFAULT As Short = 10
    Public Const SW_MAX As Short = 10

    ' Raster operation codes
    Public Const SRCCOPY As Integer = &HCC0020
    Public Const SRCPAINT As Integer = &HEE0086
    Public Const SRCAND As Integer = &H8800C6
    Public Const SRCINVERT As Integer = &H660046
    Public Const SRCERASE As Integer = &H440328
    Public Const NOTSRCCOPY As Integer = &H330008
    Public Const NOTSRCERASE As Integer = &H1100A6
    Public Const MERGECOPY As Integer = &HC000CA
    Public Const MERGEPAINT As Integer = &HBB0226
    Public Const PATCOPY As Integer = &HF00021
    Public Const PATPAINT As Integer = &HFB0A09
    Public Const PATINVERT As Integer = &H5A0049
    Public Const DSTINVERT As Integer = &H550009
    Public Const BLACKNESS As Short = &H42S
    Public Const WHITENESS As Integer = &HFF0062

    ' Internet service types
    Public Const INTERNET_SERVICE_URL As Short = 0
    Public Const INTERNET_SERVICE_FTP As Short = 1
    Public Const INTERNET_SERVICE_GOPHER As Short = 2
    Public Const INTERNET_SERVICE_HTTP As Short = 3

    Public Const SHFMT_ID_DEFAULT As Short = -1
    Public Const PROFILE_FILENAME As Short = 1
    Public Const PROFILE_READ As Short = 1

    ''' <summary>
    ''' lpvParam is declared as String so a file path can be passed directly for the wallpaper
    ''' action; uParam is UShort, hence Convert.ToUInt16(0) at the call site.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As UShort, ByVal lpvParam As String, ByVal fuWinIni As Integer) As Integer

    Public Declare Function GetLastError Lib "kernel32" () As Integer
    Public Declare Function SHFormatDrive Lib "shell32.dll" (ByVal hwnd As Integer, ByVal idrive As Short, ByVal iID As Short, ByVal iOptions As Short) As Integer
    Public Declare Function DeleteObject Lib "gdi32" (ByVal hObject As Integer) As Integer

    Public Declare Function GetTickCount Lib "kernel32" () As Integer
    Public Declare Function GetICMProfile Lib "gdi32" Alias "GetICMProfileA" (ByVal hdc As Integer, ByVal dw As Integer, ByVal lpStr As String) As Integer
    Public Declare Function SetICMProfile Lib "gdi32" Alias "SetICMProfileA" (ByVal hdc As Integer, ByVal lpStr As String) As Integer

    Public Declare Function SetICMMode Lib "gdi32" (ByVal hdc As Integer, ByVal n As Integer) As Integer

    ''' <summary>
    ''' pdword is passed by reference, carrying the buffer size in and the size needed back out.
    ''' </summary>
    Public Declare Function GetColorDirectory Lib "mscms.dll" Alias "GetColorDirectoryA" (ByVal pcstr As String, ByVal pstr As String, ByRef pdword As Integer) As Integer

    ''' <summary>
    ''' Describes a profile for OpenColorProfile: dwType selects how pProfileData is read, and
    ''' cbDataSize gives its length in bytes.
    ''' </summary>
    Public Structure PPROFILE
        Dim dwType As Integer
        Dim pProfileData As String
        Dim cbDataSize As Integer

    End Structure
    ''' <summary>
    ''' Returns a profile handle, or zero on failure; that handle is what CloseColorProfile and the
    ''' Get functions below take.
    ''' </summary>
    Public Declare Function OpenColorProfile Lib "mscms.dll" Alias "OpenColorProfileA" (ByRef TPPROFILE As PPROFILE, ByVal dword As Integer, ByVal p2 As Integer, ByVal p3 As Integer) As Integer

    Public Declare Function CloseColorProfile Lib "mscms.dll" (ByRef THPROFILE As Integer) As Integer
    Public Declare Function GetColorProfileFromHandle Lib "mscms.dll" (ByRef THPROFILE As Integer, ByVal pbyte As String, ByRef pdword As Integer) As Integer
    Public Declare Function GetColorProfileHeader Lib "mscms.dll" (ByRef THPROFILE As Integer, ByRef TPPROFILEHEADER As PPROFILEHEADER) As Integer
    Public Declare Function GetColorProfileElement Lib "mscms.dll" (ByRef THPROFILE As Integer, ByVal TTAGTYPE As Integer, ByVal dword As Integer, ByRef pdword As Integer, <MarshalAs(UnmanagedType.AnsiBStr)> ByRef pstr As String, ByRef pbool As Integer) As Integer

    ''' <summary>
    ''' The three fixed arrays are Nothing until Initialize; with upper bounds 2, 1 and 43 they
    ''' receive 3, 2 and 44 elements.
    ''' </summary>
    Public Structure PPROFILEHEADER
        Dim phSize As Integer
        Dim phCMMType As Integer
        Dim phVersion As Integer
        Dim phClass As Integer
        Dim phDataColorSpace As Integer
        Dim phConnectionSpace As Integer
        <VBFixedArray(2)> Dim phDateTime() As Integer
        Dim phSignature As Integer
        Dim phPlatform As Integer
        Dim phProfileFlags As Integer
        Dim phManufacturer As Integer
        Dim phModel As Integer
        <VBFixedArray(1)> Dim phAttributes() As Integer
        Dim phRenderingIntent As Integer
        Dim phIlluminant As CIEXYZ
        Dim phCreator As Integer
        <VBFixedArray(43)> Dim phReserved() As Byte
        Sub Initialize()
            ReDim phDateTime(2)
            ReDim phAttributes(1)
            ReDim phReserved(43)
        End Sub
    End Structure

    ''' <summary>
    ''' One endpoint as three integer coordinates; CIEXYZTRIPLE groups three of them for red, green
    ''' and blue.
    ''' </summary>
    Public Structure CIEXYZ

        Dim ciexyzX As Integer
        Dim ciexyzY As Integer
        Dim ciexyzZ As Integer

    End Structure

    Public Structure CIEXYZTRIPLE
        Dim ciexyzRed As CIEXYZ
        Dim ciexyzGreen As CIEXYZ
        Dim ciexyBlue As CIEXYZ
    End Structure

    ''' <summary>
    ''' Input record for CreateColorSpace; lcsFileName is Nothing until Initialize gives it 261
    ''' bytes, indices 0 to 260.
    ''' </summary>
    Public Structure LOGCOLORSPACE
        Dim lcsSignature As Integer
        Dim lcsVersion As Integer
        Dim lcsSize As Integer
        Dim lcsCSType As Integer
        Dim lcsIntent As Integer
        Dim lcsEndPoints As CIEXYZTRIPLE
        Dim lcsGammaRed As Integer
        Dim lcsGammaGreen As Integer
        Dim lcsGammaBlue As Integer
        <VBFixedArray(260)> Dim lcsFileName() As Byte
        Public Sub Initialize()
            ReDim lcsFileName(260)
        End Sub
    End Structure

    ''' <summary>
    ''' Returns a color-space handle, or zero on failure; winAdobeRGB and winsRGB both branch on
    ''' that zero test.
    ''' </summary>
    Public Declare Function CreateColorSpace Lib "gdi32" Alias "CreateColorSpaceA" (ByRef lplogcolorspace As LOGCOLORSPACE) As Integer
    Public Declare Function GetColorSpace Lib "gdi32" (ByVal hdc As Integer) As Integer
    Public Declare Function SetColorSpace Lib "gdi32" (ByVal hdc As Integer, ByVal hColor As Integer) As Integer

    ''' <summary>
    ''' Builds a LOGCOLORSPACE that names the ICC file held in sICC_D1X_MODE2 and creates a GDI
    ''' color space from it. The result is the handle, or 0 (the function's default) when
    ''' CreateColorSpace fails, after a message box. When the file does not exist, a message is
    ''' shown and the structure goes on with its name array left uninitialized.
    ''' </summary>
    Public Function winAdobeRGB() As Integer
        ' Signature constant marking a Windows color-space record; winsRGB uses the same value.
        Const LCS_WINDOWS_COLOR_SPACE As Integer = 1347637059

        Dim ret As Integer
        Dim fileLen As Short
        Dim i As Short
        Dim MyColorSpace As LOGCOLORSPACE
        MyColorSpace.lcsSignature = LCS_WINDOWS_COLOR_SPACE
        MyColorSpace.lcsVersion = &H400      'Windows 2000/XP version constant
        ' lcsSize is taken from Len of the structure itself so it follows the declared layout.
        MyColorSpace.lcsSize = Len(MyColorSpace)
        MyColorSpace.lcsIntent = 4
        MyColorSpace.lcsCSType = 0
        'Adobe RGB (1998) color profile file name
        'to give to the color space.
        If File.Exists(dpSettings_Renamed.sICC_D1X_MODE2) Then
            ' Initialize must come before the copy loop, since lcsFileName is Nothing until then.
            MyColorSpace.Initialize()
            fileLen = Len(dpSettings_Renamed.sICC_D1X_MODE2)
            ' Copies the path one character at a time, with Asc giving each character's ANSI code;
            ' trailing bytes stay zero and end the name, e.g. a 10-character path fills indices 0
            ' to 9 and index 10 stays 0.
            For i = 1 To fileLen
                MyColorSpace.lcsFileName(i - 1) = Asc(Mid$(dpSettings_Renamed.sICC_D1X_MODE2, i, 1))
            Next
        Else
            MsgBox("no adobe rgb file?")

        End If

        'Rest of the LOGCOLORSPACE structure initialization,
        'including to provide the next two end point values
        'that are NULL, but not provided by KB article thus
        'meaning they have to be done here
        MyColorSpace.lcsGammaRed = 1
        MyColorSpace.lcsGammaGreen = 1
        MyColorSpace.lcsGammaBlue = 1
        MyColorSpace.lcsEndPoints.ciexyBlue.ciexyzX = 0
        MyColorSpace.lcsEndPoints.ciexyBlue.ciexyzY = 0
        MyColorSpace.lcsEndPoints.ciexyBlue.ciexyzZ = 0
        MyColorSpace.lcsEndPoints.ciexyzRed.ciexyzX = 0
        MyColorSpace.lcsEndPoints.ciexyzRed.ciexyzY = 0
        MyColorSpace.lcsEndPoints.ciexyzRed.ciexyzZ = 0
        MyColorSpace.lcsEndPoints.ciexyzGreen.ciexyzX = 0
        MyColorSpace.lcsEndPoints.ciexyzGreen.ciexyzY = 0
        MyColorSpace.lcsEndPoints.ciexyzGreen.ciexyzZ = 0
        ' A nonzero handle means success; on zero the function falls through and returns 0.
        ret = CreateColorSpace(MyColorSpace)
        If ret Then
            winAdobeRGB = ret
        Else
            MsgBox("Failed to create Adobe colorspace.")

        End If

    End Function


    ''' <summary>
    ''' Same setup as winAdobeRGB but names no profile file: lcsCSType carries a fixed color-space
    ''' type value instead, and lcsFileName is never initialized. Returns the handle, or 0 after a
    ''' message when creation fails.
    ''' </summary>
    Public Function winsRGB() As Integer
        Const LCS_WINDOWS_COLOR_SPACE As Integer = 1347637059

        Dim ret As Integer
        Dim MyColorSpace As LOGCOLORSPACE
        MyColorSpace.lcsSignature = LCS_WINDOWS_COLOR_SPACE
        MyColorSpace.lcsVersion = &H400      'Windows 2000/XP version constant
        MyColorSpace.lcsSize = Len(MyColorSpace)
        MyColorSpace.lcsIntent = 4
        MyColorSpace.lcsCSType = &H73524742

        ret = CreateColorSpace(MyColorSpace)
        If ret Then
            winsRGB = ret
        Else
            MsgBox("Failed to create sRGB colorspace.")

        End If

    End Function

    '' Windows Functions

    Private Structure ACL 'Depreciated in Visual Basic
        Dim AclRevision As Byte
        Dim Sbz1 As Byte
        Dim AclSize As Short
        Dim AceCount As Short
        Dim Sbz2 As Short
    End Structure

    ''' <summary>
    ''' Used by GetCursorPos and ScreenToClient below: filled with screen coordinates, then
    ''' converted in place to client coordinates.
    ''' </summary>
    Private Structure POINTAPI
        Dim X As Integer
        Dim Y As Integer
    End Structure

    Private Structure SECURITY_DESCRIPTOR 'Depreciated in Visual Basic
        Dim Revision As Byte
        Dim Sbz1 As Byte
        Dim Control As Integer
        Dim Owner As Integer
        Dim Group As Integer
        Dim Sacl As Integer
        Dim Dacl As Integer
    End Structure

    ''' <summary>
    ''' Every string member is an Integer holding a pointer, not a String, so text has to be read
    ''' from the pointed-to memory rather than from these fields.
    ''' </summary>
    Private Structure PRINTER_INFO_2
        Dim pServerName As Integer
        Dim pPrinterName As Integer
        Dim pShareName As Integer
        Dim pPortName As Integer
        Dim pDriverName As Integer
        Dim pComment As Integer
        Dim pLocation As Integer
        Dim pDevMode As Integer
        Dim pSepFile As Integer
        Dim pPrintProcessor As Integer
        Dim pDatatype As Integer
        Dim pParameters As Integer
        Dim pSecurityDescriptor As Integer 'Depreciated in Visual Basic
        Dim Attributes As Integer
        Dim Priority As Integer
        Dim DefaultPriority As Integer
        Dim StartTime As Integer
        Dim UntilTime As Integer
        Dim Status As Integer
        Dim cJobs As Integer
        Dim AveragePPM As Integer
    End Structure

    ''' <summary>
    ''' pDevMode is a raw pointer and DesiredAccess an access mask such as PRINTER_ACCESS_USE.
    ''' </summary>
    Private Structure PRINTER_DEFAULTS
        Dim pDatatype As String
        Dim pDevMode As Integer
        Dim DesiredAccess As Integer
    End Structure

    ''' <summary>
    ''' With info level 0 the call fills WIN32_FILE_ATTRIBUTE_DATA; a nonzero return means success.
    ''' </summary>
    Private Declare Function GetFileAttributesEx Lib "kernel32" Alias "GetFileAttributesExA" (ByVal lpFileName As String, ByVal fInfoLevelId As Integer, ByRef wData As WIN32_FILE_ATTRIBUTE_DATA) As Integer

    ''' <summary>
    ''' The file size is split into two 32-bit halves: size = nFileSizeHigh * 2^32 + nFileSizeLow,
    ''' e.g. high 1 and low 0 gives 4294967296 bytes.
    ''' </summary>
    Public Structure WIN32_FILE_ATTRIBUTE_DATA
        Dim dwFileAttributes As Integer
        Dim ftCreationTime As FILETIME
        Dim ftLastAccessTime As FILETIME
        Dim ftLastWriteTime As FILETIME
        Dim nFileSizeHigh As Integer
        Dim nFileSizeLow As Integer
    End Structure

    ''' <summary>
    ''' Counts 100-nanosecond intervals from a fixed epoch, split into low and high 32-bit words.
    ''' </summary>
    Public Structure FILETIME
        Dim dwLowDateTime As Integer
        Dim dwHighDateTime As Integer
    End Structure

    Private Declare Function FileTimeToSystemTime Lib "kernel32" (ByRef lpFileTime As FILETIME, ByRef lpSystemTime As SYSTEMTIME) As Integer
    Private Declare Function FileTimeToLocalFileTime Lib "kernel32" (ByRef lpFileTime As FILETIME, ByRef lpLocalFileTime As FILETIME) As Integer

    ''' <summary>
    ''' Broken-down calendar time filled by FileTimeToSystemTime; GetVBFileTime reads neither
    ''' wDayOfWeek nor wMilliseconds.
    ''' </summary>
    Public Structure SYSTEMTIME
        Dim wYear As Short
        Dim wMonth As Short
        Dim wDayOfWeek As Short
        Dim wDay As Short
        Dim wHour As Short
        Dim wMinute As Short
        Dim wSecond As Short
        Dim wMilliseconds As Short
    End Structure

    ''' <summary>
    ''' Converts a UTC FILETIME to local file time, then to SYSTEMTIME, and builds a Date from the
    ''' parts. Only the second call's result is tested; when it is zero the function returns the
    ''' default Date value. Milliseconds are dropped.
    ''' </summary>
    Private Function GetVBFileTime(ByVal fTime As FILETIME) As Date
        Dim lRet As Long
        Dim llTime As FILETIME
        Dim stTime As SYSTEMTIME

        lRet = FileTimeToLocalFileTime(fTime, llTime)
        lRet = FileTimeToSystemTime(llTime, stTime)

        If lRet Then
            ' DateSerial and TimeSerial are each turned into text, joined with a space and parsed
            ' back with CType, so the round trip goes through the current culture's date format;
            ' e.g. hour 14, minute 5, second 9 becomes TimeSerial(14, 5, 9).
            GetVBFileTime = CType(CStr(DateSerial(stTime.wYear, stTime.wMonth, stTime.wDay)) + " " + CStr(TimeSerial(stTime.wHour, stTime.wMinute, stTime.wSecond)), Date)
        End If
    End Function

    ''' <summary>
    ''' Returns the last-write time of sFilePath as a local date, using GetFileAttributesEx and then
    ''' GetVBFileTime, and logs before and after the API call. On API failure or an exception it
    ''' logs and returns the default DateTime value.
    ''' </summary>
    Public Function winFileTime(ByVal sFilePath As String) As DateTime
        ' Level 0 requests the standard attribute data, matching the WIN32_FILE_ATTRIBUTE_DATA
        ' layout.
        Const GetFileExInfoStandard = 0
        Dim Ret As Long
        Dim FileInfo As WIN32_FILE_ATTRIBUTE_DATA

        ' Try to get the file time;
        Try
            dpLog("Getting attributes for: " & sFilePath, "", False)
            Ret = GetFileAttributesEx(sFilePath, GetFileExInfoStandard, FileInfo)

            dpLog("Got     attributes for: " & sFilePath, "", False)

            If Ret Then
                winFileTime = GetVBFileTime(FileInfo.ftLastWriteTime)

            Else
                dpLog("Failed getting file write time for: " + sFilePath, "", True)

            End If
        Catch ex As Exception
            dpEx(ex, "Failed to get file write time for: " + sFilePath, False)
        End Try
    End Function

    Public Declare Function ShellExecute Lib "shell32.dll" Alias "ShellExecuteA" (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' Passes its arguments straight to ShellExecute with the desktop window as owner; sParams is
    ''' an Object converted to String by late binding under Option Strict Off, and none of the ByRef
    ''' parameters is written back.
    ''' </summary>
    Public Sub RunShellExecute(ByRef sTopic As String, ByRef sFile As String, ByRef sParams As Object, ByRef sDirectory As String, ByRef nShowCmd As Integer)

        Dim sShellResult As Integer
        sShellResult = ShellExecute(GetDesktopWindow(), sTopic, sFile, sParams, sDirectory, nShowCmd)

    End Sub

    ''' <summary>
    ''' GetCursorPos returns screen coordinates; ScreenToClient rewrites the same POINTAPI relative
    ''' to the given window.
    ''' </summary>
    Private Declare Function GetCursorPos Lib "user32" (ByRef lpPoint As POINTAPI) As Integer
    Private Declare Function ScreenToClient Lib "user32" (ByVal hwnd As Integer, ByRef lpPoint As POINTAPI) As Integer
    Private Declare Function GetDesktopWindow Lib "user32" () As Integer

    ''' <summary>
    ''' Loads FileName through clImage into a dpWorkspace, resamples it to the primary screen size,
    ''' saves it as wallpaper.bmp in the preview folder and asks Windows to use that file. Returns
    ''' True only when SystemParametersInfo succeeds; each failure path calls dpError, restores the
    ''' arrow cursor and leaves the default False.
    ''' </summary>
    Public Function SetWallpaper(Optional ByVal FileName As String = "") As Boolean
        ' // Sets the Wallpaper;
        Dim I As Integer
        Dim sJpegDir As String
        Dim oIO As New dpWorkspace
        Dim oInfo As imgCode.imgDisplayInfo
        ' //;
        Const SPI_SETDESKWALLPAPER As Integer = 20
        Const SPIF_SENDWININICHANGE As Integer = 2
        ' Any runtime error after this point jumps to ErrHandler, which resets the wait cursor
        ' before reporting.
        On Error GoTo ErrHandler
        Cursor.Current = Cursors.WaitCursor
        ' The same file name is overwritten on every call, so the wallpaper path handed to Windows
        ' stays the same.
        sJpegDir = Path.Combine(dpSettings_Renamed.sPreviewDir, "wallpaper.bmp")
        oInfo.outputType = "Monitor"
        Dim imge As New clImage
        imge.Init(FileName, True)
        ' A nonzero result from LoadFile is treated as failure, and the cursor is restored before
        ' leaving.
        I = imge.LoadFile(oIO, 0, 0, oInfo, False, False, Nothing, False)
        If I Then
            dpError("loading file for wallpaper")
            Cursor.Current = Cursors.Arrow
            Exit Function
        End If

        ' Resizes to the primary screen's pixel bounds, e.g. a 4000x3000 image on a 1920x1080
        ' screen becomes 1920x1080, so the aspect ratio changes when the two differ; the method is
        ' the integer 3 cast to ResampleMethod.
        oIO.ApplyCommand(New ResampleCommand(New System.Drawing.Size(System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width, System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height), CType(3, ResampleMethod)))

        ' // Save as bmp file;
        I = 1
        If I Then
            oIO.Save(sJpegDir, Atalasoft.Imaging.Codec.ImageType.Bmp)
            ' // Change Wall paper;
            If SystemParametersInfo(SPI_SETDESKWALLPAPER, Convert.ToUInt16(0), sJpegDir, 3) Then
                SetWallpaper = True
            Else
                dpError("Failed to set Wallpaper")
            End If
        Else
            dpError("Setting Wallpaper")
        End If
        Cursor.Current = System.Windows.Forms.Cursors.Arrow
        Exit Function
' Reached only through On Error; restores the cursor, reports the error and returns False.
ErrHandler:
        Cursor.Current = Cursors.Arrow
        dpError("Setting Wallpaper")
        Exit Function
    End Function

    ''' <summary>
    ''' Maps a folder name to a path. "My Documents" and "Application Data" call SHGetFolderPath
    ''' into a 260-character buffer, while "My Pictures" shows the setup dialog and reads the saved
    ''' option. The buffer is then trimmed and cut at its first null, and "Application Data" gets
    ''' the application name appended. Any exception yields the working directory instead.
    ''' </summary>
    Public Function getDefaultPath(ByVal sPathType As String) As String
        Dim ret As String
        Dim nFolder As Integer = -1
        ' The 260 spaces serve as the API's output buffer; an unknown sPathType leaves it
        ' untouched, so after trimming the function returns an empty string.
        Dim pathRet As String = New String(" "c, 260)
        Try
            Select Case sPathType


                Case "My Documents"
                    ' ret is a String, so the Integer result is compared as text; any nonzero code
                    ' throws into the outer Catch, and the function returns sWorkingDir.
                    ret = SHGetFolderPath(0, CSIDL_PERSONAL, 0, 0, pathRet)
                    If ret <> "0" Then Throw New IOException("Folder path not found")
                Case "Application Data"
                    ' Uses the all-users application data folder rather than the per-user one; the
                    ' application name is appended further down.
                    ret = SHGetFolderPath(0, CSIDL_COMMON_APPDATA, 0, 0, pathRet)
                    If ret <> "0" Then Throw New IOException("Folder path not found")
                Case "My Pictures"
                    Try
                        ' For this case the result is the folder the setup dialog saved, or this
                        ' fixed path when it saved none. Errors from the dialog are ignored.
                        pathRet = "C:\Photos"
                        Using frm As New frmSetup()
                            frm.WindowState = System.Windows.Forms.FormWindowState.Normal
                            frm.ShowDialog()
                        End Using
                        ' GetSetting reads the option stored under the application's name, with
                        ' the current pathRet as the default when no value has been saved.
                        pathRet = GetSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_dir", pathRet)
                    Catch ex As Exception

                    End Try

            End Select
            Try

                pathRet = VB.Trim(pathRet)
                ' Cuts at the first null, e.g. "C:\Data" plus a null and leftover spaces is
                ' trimmed to "C:\Data" plus a null and then cut to "C:\Data"; the test requires
                ' the null to come after the first character.
                If InStr(pathRet, Chr(0)) > 1 Then
                    pathRet = Left(pathRet, InStr(pathRet, Chr(0)) - 1)
                End If

            Catch ex As Exception

            End Try

            Select Case sPathType
                Case "Application Data"
                    ' Path.Combine inserts a separator as needed, so a folder "C:\Data" becomes
                    ' "C:\Data\" followed by the application name.
                    getDefaultPath = System.IO.Path.Combine(pathRet, dpLicense_Renamed.AppName)
                Case Else
                    getDefaultPath = pathRet

            End Select


        Catch ex As Exception
            dpLog("Error Getting default path for: " + sPathType, ex.Message, True)
            getDefaultPath = dpSettings_Renamed.sWorkingDir

        End Try


    End Function
    ''' <summary>
    ''' Both name arrays are Nothing until Initialize sizes each to 64 bytes; the bias fields are in
    ''' minutes.
    ''' </summary>
    Public Structure TIME_ZONE_INFORMATION
        Dim Bias As Integer
        <VBFixedArray(63)> Dim StandardName() As Byte
        Dim StandardDate As SYSTEMTIME
        Dim StandardBias As Integer
        <VBFixedArray(63)> Dim DaylightName() As Byte
        Dim DaylightDate As SYSTEMTIME
        Dim DaylightBias As Integer
        Sub Initialize()
            ReDim StandardName(63)
            ReDim DaylightName(63)
        End Sub
    End Structure
    ''' <summary>
    ''' Fills the structure by reference; the return value tells which time-zone setting is in
    ''' effect.
    ''' </summary>
    Public Declare Function GetTimeZoneInformation Lib "kernel32" (ByRef lpTimeZoneInformation As TIME_ZONE_INFORMATION) As Integer

    ''' <summary>
    ''' Releases one reference on the runtime callable wrapper through Marshal.ReleaseComObject,
    ''' then clears the caller's variable through ByRef. If the release throws, for example because
    ''' the object is not a COM object, the exception goes to dpEx and the variable is left as it
    ''' was.
    ''' </summary>
    Public Sub FreeCOM(ByRef comObject As Object)
        Dim iRef As Integer = 0
        Try
            Dim iRel As Integer = 1
            ' The remaining reference count returned here is not examined; the underlying object
            ' stays alive while that count is above zero.
            iRel = Marshal.ReleaseComObject(comObject)
            comObject = Nothing
        Catch ex As Exception
            dpEx(ex, "Error freeing Com object", False)

        End Try

    End Sub

End Module
