' Builds a synthetic test image as raw bytes and writes it into a file at a fixed offset, loads
' application settings at startup from the registry and INI files, and declares an image subclass.
' In the painting module, NEFPaint sizes the shared byte buffer and sets the row geometry, then
' calls NEFStripePaint once per red/green combination, each call filling one stripe of rows at its
' own offset, before asking the user and writing the buffer out. IniInit sets the application name
' first, because every later GetSetting lookup is keyed on it, then derives the working directory
' and the folders built on it. iniGet and iniKeySet both map the section name ralromex3 to
' RalroMex before passing through to the Win32 profile-string calls.
Imports System.Runtime.InteropServices
Imports Atalasoft

Module nefCode
    Const ROW_LENGTH = 2012
    Const IMAGE_HEIGHT = 1324
    Const SEGMENTS_PER_ROW = 503

    Const PATCHES_PER_ROW = 64
    Const PATCH_WIDTH = 30

    Const ROWS_PER_STRIPE = 20

    ''' <summary>
    ''' Zero-based form of the 1-based byte position 69289 that NEFPaint passes to FilePut, where
    ''' the buffer's first byte lands.
    ''' </summary>
    Const STRIP_OFFSET = 69289 - 1

    Const PAINT_FILE = "c:\painted.nef"
    Const SCAN_FILE = "c:\painted.tif"
    Const SHEET_FILE = "c:\painted.xls"

    Const RedMAX As Short = 127
    Const BlueMAX As Short = 255
    Const GreenMAX As Short = 255

    Const RedStep As Short = 16
    Const BlueStep As Short = 4
    Const GreenStep As Short = 32

    ''' <summary>
    ''' Shared pixel buffer: NEFPaint allocates it and NEFStripePaint fills it, so NEFStripePaint
    ''' may only run after that ReDim and after rowBytes and rowsPerStripe are set.
    ''' </summary>
    Dim nefbuf() As Byte

    Dim rowBytes As Integer
    Dim rowsPerStripe As Integer

    Function NEFPaint(ByRef sFileName As String) As Integer
        Dim ir As Integer
        Dim ig As Integer
        Dim stripes As Short

        Dim iRed, iGreen, iBlue As Integer

        Dim fileNum As Short
        Dim NEFReturn As Integer

        ' Upper bound 3995831 gives 3,995,832 bytes. The highest index written is 3,862,946, so
        ' every stripe fits: the last stripe starts at 63 × 60,360, plus a row step of 54,324,
        ' plus one row of 3018, plus 2924 within the row.
        ReDim nefbuf(3995831)

        ' 3018 bytes per row, which equals ROW_LENGTH × 3 \ 2; the even and odd row of each pair
        ' are rowBytes apart.
        rowBytes = 3018
        rowsPerStripe = ROWS_PER_STRIPE

        stripes = 0
        ir = 0
        ' Red runs 0,16,…,112 and green 0,32,…,224, eight values each, so 64 stripes are painted.
        ' Each stripe starts stripes × 20 × 3018 = stripes × 60,360 bytes in, e.g. stripes = 2
        ' starts at 120,720. Blue is always passed as 0.
        While ir <= RedMAX
            ig = 0
            While ig <= GreenMAX
                NEFReturn = NEFStripePaint(stripes * rowsPerStripe * rowBytes, ir, ig, 0)
                stripes += 1
                ig = ig + GreenStep
            End While
            ir = ir + RedStep
        End While

        fileNum = FreeFile()

        ' An empty name is replaced by the default path, and since the parameter is ByRef the
        ' caller's variable receives it too.
        If sFileName = "" Then sFileName = PAINT_FILE
        NEFReturn = MsgBox("File: " & sFileName & " will be DESTROYED. Is this okay?", _
                            MsgBoxStyle.YesNo, Nothing)

        ' Declining skips the write entirely. The function's own result is never assigned, so it
        ' returns 0 on both paths.
        If NEFReturn = MsgBoxResult.No Then Exit Function

        FileOpen(fileNum, sFileName, OpenMode.Binary, OpenAccess.Write)
        ' In Binary mode position 69289 is 1-based, so nefbuf(0) is written at byte offset 69288
        ' of the file; bytes before that offset are not written by this call.
        FilePut(fileNum, nefbuf, 69289)
        FileClose(fileNum)
    End Function

    ''' <summary>
    ''' Fills one stripe of nefbuf starting at lStart: rowsPerStripe \ 2 = 10 row pairs, each with
    ''' 64 patches of 30 three-byte pixels. Errors jump to the handler, which reports through
    ''' dpError; the return value is never assigned and stays 0.
    ''' </summary>
    Function NEFStripePaint(ByRef lStart As Integer, _
                             ByRef iRed As Integer, _
                             ByRef iGreen As Integer, _
                             ByRef iBlue As Integer _
        ) As Integer
        On Error GoTo NEFStripePaint_error

        Dim ir, ig, ib As Integer
        Dim ix, iy As Integer
        Dim iadd As Integer
        Dim row_step As Integer

        For ir = 0 To (rowsPerStripe \ 2) - 1
            ' Byte offset of the even row of pair ir within the stripe; pair 3 starts at 3 × 2 ×
            ' 3018 = 18,108.
            row_step = ir * 2 * rowBytes

            'if we have odd rows, these will be actual grayscale values. 
            'Else, these are just ignored
            ib = iBlue
            ig = iGreen

            '2 rows to a pair
            '2 patches to a row
            'red falls linearly across the rows (within the same red patch) A to B until 600
            'green falls for the duration of the red patches
            'blue varies rapidly for the duration of the patch (you will be able to start picking up
            'some slight gradation in the blue at the edges)
            iy = 0
            While iy <= 63
                ix = 0
                While ix <= 29
                    ' Because * binds tighter than \, the patch offset is (iy × 90) \ 2 = iy × 45,
                    ' while a patch spans 30 × 3 = 90 bytes. Each patch therefore starts inside
                    ' the previous one, and the later iy overwrites the overlap; patch 63 ends at
                    ' byte 2924 of the row.
                    iadd = lStart + row_step + (iy * PATCH_WIDTH * 3 \ 2) + (ix * 3)
                    ' Even-row pixel: the first byte climbs by 4 per patch (0 to 252 with blue 0),
                    ' then green is split into ig \ 16 and the low byte of ig × 16; for ig = 32
                    ' that gives 2 and 512 And &HFF = 0.
                    nefbuf(iadd) = ib + iy * 4
                    nefbuf(iadd + 1) = ig \ 16
                    nefbuf(iadd + 2) = (ig * 16) And &HFF
                    ix = ix + 1
                End While


                ix = 0
                While ix <= 29
                    ' Same patch layout, shifted one rowBytes down to the odd row of the pair.
                    iadd = lStart + row_step + (rowBytes + (iy * PATCH_WIDTH * 3 \ 2)) + (ix * 3)
                    ' Odd-row pixel: green as the first byte, then red split the same way; red 112
                    ' gives 7 and 1792 And &HFF = 0.
                    nefbuf(iadd) = iGreen
                    nefbuf(iadd + 1) = iRed \ 16
                    nefbuf(iadd + 2) = (iRed * 16) And &HFF
                    ix = ix + 1
                End While

                iy = iy + 1
            End While
        Next

        Exit Function
NEFStripePaint_error:
        dpError("NEF Stripe Paint!")
    End Function
End Module

Module iniCode
    Public Const sDirInfoFileName As String = "dirinfo.txt"
    Public Const sDPInfoFileName As String = "dpinfo.txt"

    Public gfRenameOnly As Boolean

    ''' <summary>
    ''' ANSI GDI TextOut: draws nCount characters of lpString at X, Y on the device context hdc,
    ''' with handles passed as 32-bit Integer.
    ''' </summary>
    Public Declare Function TextOut Lib "gdi32" Alias "TextOutA" (ByVal hdc As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal lpString As String, ByVal nCount As Integer) As Integer

    ''' <summary>
    ''' Loads startup settings into the shared settings objects. Everything sits in one Try, so an
    ''' exception anywhere reports through dpEx and skips every step after it; only the database
    ''' creation has its own handler and lets startup continue.
    ''' </summary>
    Public Sub IniInit()
        Const CSIDL_PROGRAM_FILESX86 = 42
        Const CSIDL_PROGRAM_FILES = 38
        Dim lFontSize As Integer
        Dim sWorkingDir As String
        Dim sFont As String
        Dim lRet As Integer
        Dim sDir As String


        Try
            ' Product name from the running assembly's version resource; it keys every GetSetting
            ' and SaveSetting below, so it must be set first.
            dpLicense_Renamed.AppName = System.Diagnostics.FileVersionInfo.GetVersionInfo(System.Reflection.Assembly.GetExecutingAssembly.Location).ProductName
            dpLog("After setting appname", "", True)

            Threading.Thread.CurrentThread.Name = "UI"

            If dpLicense_Renamed.AppName = "" Then
                dpLicense_Renamed.AppName = "RalroMex"
            End If

            dpLicense_Renamed.UserName = GetSetting(dpLicense_Renamed.AppName, "Options", "user_info_name", "")

            ' When no user name is stored, the system name (or a placeholder) is copied into
            ' user_info_name so later runs find it directly.
            If dpLicense_Renamed.UserName = "" Then
                dpLicense_Renamed.UserName = GetSetting( _
                dpLicense_Renamed.AppName, _
                "Options", _
                "system_info_name", _
                "(registered user name)" _
                )

                SaveSetting( _
                dpLicense_Renamed.AppName, _
                "Options", _
                "user_info_name", _
                dpLicense_Renamed.UserName _
                )
            End If

            ' The fixed install folders on c: and then d: are only considered when dpIsGALNORIA
            ' returns True; otherwise the executable's folder is used.
            If dpIsGALNORIA() AndAlso IO.Directory.Exists("c:\program files\RalroMex") Then
                sWorkingDir = "c:\Program Files\RalroMex"
            ElseIf dpIsGALNORIA() AndAlso IO.Directory.Exists("d:\program files\RalroMex") Then
                sWorkingDir = "d:\Program Files\RalroMex"
            Else
                sWorkingDir = Application.StartupPath
            End If

            dpSettings_Renamed.sWorkingDir = sWorkingDir
            dpLog("After setting working directory", "", True)

            dpImaging.SetMemoryMap(False)
            dpLog("After setting Memory Map", "", True)

            Try
                DPDB = New clDB()
                DPDB.init()
            Catch excToo As Exception
                dpEx(excToo, "Error creating database class", True)
            End Try
            dpLog("After creating DPDB", "", True)

            If Not IO.Directory.Exists(IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "layouts")) Then
                MsgBox("No layouts found using current working directory of: " & dpSettings_Renamed.sWorkingDir & _
                       " resetting to: " & _
                    dpSettings_Renamed.sWorkingDir _
                    )

            End If

            tracePrint("Before initializing help")

            sDir = GetSetting(dpLicense_Renamed.AppName, "Options", "shoot_dir", "")
            ' A stored shoot folder is used only if it exists and is not the working directory
            ' itself, compared case-insensitively; otherwise the shoots folder under the working
            ' directory is used.
            If sDir <> "" AndAlso IO.Directory.Exists(sDir) AndAlso LCase(sDir) <> LCase(dpSettings_Renamed.sWorkingDir) Then
                dpSettings_Renamed.sShootDir = sDir
            Else
                dpSettings_Renamed.sShootDir = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "shoots")
            End If

            sDir = GetSetting(dpLicense_Renamed.AppName, "Options", "submission_dir", "")
            If sDir <> "" AndAlso IO.Directory.Exists(sDir) Then
                dpSettings_Renamed.sSubmissionDir = sDir
            Else
                dpSettings_Renamed.sSubmissionDir = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "submissions")
            End If

            dpSettings_Renamed.sPreviewDir = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "image_previews")
            dpSettings_Renamed.sCacheDir = IO.Path.Combine(dpSettings_Renamed.sPreviewDir, "image_cache")
            dpSettings_Renamed.sTemplateDir = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "templates")
            dpSettings_Renamed.sProfileDir = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "profiles")

            'pick up any current Settings that the user might have changed
            sFont = GetSetting(dpLicense_Renamed.AppName, "Display", "LTFontName", "Times New Roman")
            ' CInt throws on a non-numeric stored size, which lands in the outer Catch and skips
            ' the rest of initialization.
            lFontSize = CInt(GetSetting(dpLicense_Renamed.AppName, "Display", "LTFontSize", "10"))
            dpSettings_Renamed.LTFont = New Font(sFont, lFontSize)  ' for listview font out easier

            tracePrint("After setting folders")

            Dim sFileCabinetDir As String

            sFileCabinetDir = GetSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_dir", "")

            If sFileCabinetDir = "" Then
                sFileCabinetDir = winCode.getDefaultPath("My Pictures")
            End If

            ' Fallback order: the configured folder, else My Pictures. If that folder is missing,
            ' it is created when its drive root exists, else C:\Photos is used. Any exception
            ' while checking or creating is swallowed and the unverified path is kept.
            If Not IO.Directory.Exists(sFileCabinetDir) Then
                Try
                    If Not IO.Directory.Exists(IO.Path.GetPathRoot(sFileCabinetDir)) Then
                        sFileCabinetDir = "C:\Photos"
                    Else 'root exists, directory does not, lets create it
                        IO.Directory.CreateDirectory(sFileCabinetDir)
                        If Not IO.Directory.Exists(sFileCabinetDir) Then
                            sFileCabinetDir = "C:\Photos"
                        End If
                    End If


                Catch excIgnore As Exception

                End Try
            End If

            dpSettings_Renamed.sFileCabinetDir = sFileCabinetDir

            dpSettings_Renamed.sFileCabinetMulti = GetSetting(dpLicense_Renamed.AppName, "Options", "file_cabinet_multi_drives", "True")

            ' Val returns 0 for a non-numeric stored value rather than throwing.
            dpSettings_Renamed.JPEGQuality = Val(GetSetting(dpLicense_Renamed.AppName, "Performance", "JPEGQuality", "80"))
            dpSettings_Renamed.JPEGQualityWeb = Val(GetSetting(dpLicense_Renamed.AppName, "Performance", "JPEGQualityWeb", "40"))

            'File Dialog Settings
            stFileDialog.iRenameOption = -1
            stFileDialog.iMoveCopyOption = -1
            stFileDialog.iFormat = -1

            ' DPI and Scale go through Val before CInt, so non-numeric text becomes 0 instead of
            ' an exception.
            stFileDialog.lDPI = CInt(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "DPI", "300")))
            stFileDialog.lPixels = CInt(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "Scale", "2000")))
            stFileDialog.sSubmission = ""

            'Get Photo State
            stGetPhotoDialog.sDrive = GetSetting(dpLicense_Renamed.AppName, "Settings", "GetPhotoDrive", "d:")
            stGetPhotoDialog.sDirectory = GetSetting(dpLicense_Renamed.AppName, "Settings", "GetPhotoDirectory", "")
            stGetPhotoDialog.bDirectoryOnly = GetSetting(dpLicense_Renamed.AppName, "Settings", "GetPhotoDirectoryOnly", "False")
            stGetPhotoDialog.bHurry = GetSetting(dpLicense_Renamed.AppName, "Settings", "InaHurry", "False")
            stGetPhotoDialog.bParanoid = GetSetting(dpLicense_Renamed.AppName, "Settings", "Paranoid", "False")
            stGetPhotoDialog.sShoot = GetSetting(dpLicense_Renamed.AppName, "Settings", "Shoot", "False")

            tracePrint("End of IniInit")

        Catch exc As Exception
            dpEx(exc, "Error in Initialization", True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads sKey from the INI file under a section fixed on first use. The static sSectionC takes
    ''' the app name once, or retries while it is still empty, and a ralromex3 name is stored as
    ''' RalroMex for all later calls.
    ''' </summary>
    Public Function iniGet(ByRef sFile As String, _
                        ByRef sKey As String, _
                        ByRef sDefault As String _
                        ) As String
        Static sSectionC As String

        If sSectionC = "" Then
            sSectionC = dpLicense_Renamed.AppName
        End If

        ' hack to support set at ralromex3 but read at RalroMex or visaversa
        If LCase(sSectionC) = "ralromex3" Then
            sSectionC = "RalroMex"
        End If

        Return iniKeyGet(sFile, sSectionC, sKey, sDefault)
    End Function

    ''' <summary>
    ''' Reads through a 2048-character space buffer. GetPrivateProfileString returns the count of
    ''' characters copied, so Left cuts off the padding. A missing key yields sDefault, and longer
    ''' values come back cut to fit the buffer.
    ''' </summary>
    Public Function iniKeyGet( _
                              ByRef sFile As String, _
                              ByRef sSection As String, _
                              ByRef sKey As String, _
                              ByRef sDefault As String _
                              ) As String
        Static sBufC As String
        Dim nLen As Integer
        Dim nXferd As Integer

        sBufC = Space(2048)
        nLen = Len(sBufC)

        nXferd = GetPrivateProfileString(sSection, sKey, sDefault, sBufC, nLen, sFile)
        Return Left(sBufC, nXferd)
    End Function

    ''' <summary>
    ''' Writes sValue under sSection/sKey, using the app name as the file name when sFile is empty.
    ''' sSection is ByRef, so a ralromex3 remap also changes the caller's variable.
    ''' </summary>
    Public Function iniKeySet(ByRef sFile As String, _
                              ByRef sSection As String, _
                              ByRef sKey As String, _
                              ByRef sValue As String
                              ) As Integer
        Dim ret As Integer
        Dim sFileC As String

        If sFile = "" Then
            sFileC = dpLicense_Renamed.AppName
        Else
            sFileC = sFile
        End If

        ' hack to support set at ralromex3 but read at RalroMex or visaversa
        If LCase(sSection) = "ralromex3" Then
            sSection = "RalroMex"
        End If

        'delete actually writes a 0 value
        If sKey <> "" Then
            ' Passing Nothing as the value removes the key, so an empty value or one that trims to
            ' "0" (e.g. " 0 ") is stored as absent. An empty key passes Nothing for both and
            ' removes the whole section.
            If CStr(Trim(sValue)) = "0" Or Len(sValue) = 0 Then
                Return WritePrivateProfileString(sSection, sKey, Nothing, sFileC)
            Else
                Return WritePrivateProfileString(sSection, sKey, sValue, sFileC)
            End If
        Else
            Return WritePrivateProfileString(sSection, Nothing, Nothing, sFileC)
        End If
    End Function
End Module


''' <summary>
''' Adds no members to AtalaImage; the empty constructor implicitly runs the base parameterless
''' constructor.
''' </summary>
Public Class dpImage
    Inherits Atalasoft.Imaging.AtalaImage

    Public Sub New()

    End Sub

End Class
