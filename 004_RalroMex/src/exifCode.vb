' Reads image metadata through an EXIF COM control into an imageDB.ImageMetaData record. exifLoad
' opens the image's metadata path and falls back to clCanon.LoadMeta for files that
' dpImaging.IsCRW accepts when the control cannot open them. It then visits each IFD whose first
' tag exists and calls exifReadTags, which walks that IFD's tags and passes each one to a parser
' chosen by IFD and, for makernotes, by make. IPTC records are walked separately by IPTCReadTags.
' Parser text is appended to an optional TextBox, and exifLoad closes and releases the control in
' Finally only when it created that control itself.
Option Compare Binary
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.IO

Imports DPEXIFLib
Imports DP2LLib


Partial Public Module exifCode


    Dim sBuffer As String
    Const BUF_LEN As Integer = 2048

    ''' <summary>
    ''' Tag data type codes as returned by GetTagType. CCDParseTag compares against the literal 3,
    ''' which equals EXIF_TYPE_SHORT, to choose between a short read and a long read.
    ''' </summary>
    Private Const EXIF_TYPE_BYTE As Short = 1
    Private Const EXIF_TYPE_ASCII As Short = 2
    Private Const EXIF_TYPE_SHORT As Short = 3
    Private Const EXIF_TYPE_LONG As Short = 4
    Private Const EXIF_TYPE_RATIONAL As Short = 5
    Private Const EXIF_TYPE_UNDEFINED As Short = 7
    Private Const EXIF_TYPE_SLONG As Short = 9
    Private Const EXIF_TYPE_SRATIONAL As Short = 10
    ''' <summary>
    ''' A tag code has meaning only inside its own IFD: 1, for example, is both EXIF_TAG_CAM_VERSION
    ''' and GPS_TAG_LAT_REF. That is why exifReadTags picks the parser by IFD before any code is
    ''' interpreted.
    ''' </summary>
    Private Const EXIF_TAG_EXPOSURE As Integer = &H829A
    Private Const EXIF_TAG_FSTOP As Integer = &H829D
    Private Const EXIF_TAG_PROGRAM As Integer = &H8822
    Private Const EXIF_TAG_ISO As Integer = &H8827
    Private Const EXIF_TAG_TIME_ORIG As Integer = &H9003
    ''' <summary>
    ''' Has the same value as EXIF_TAG_COMPONENT_CONFIG further down, so either name matches the
    ''' same tag.
    ''' </summary>
    Private Const EXIF_TAG_COMPONENT_CONFIGURATION As Integer = &H9101
    Private Const EXIF_TAG_COMPPRESSED_BITS_PER_PIXEL As Integer = &H9102
    Private Const EXIF_TAG_SHUTTER_SPEED As Integer = &H9201
    Private Const EXIF_TAG_EXP_COMP As Integer = &H9204
    Private Const EXIF_TAG_MAX_AP As Integer = &H9205
    Private Const EXIF_TAG_METER_MODE As Integer = &H9207
    Private Const EXIF_TAG_LIGHT_SOURCE As Integer = &H9208
    Private Const EXIF_TAG_FLASH As Integer = &H9209
    Private Const EXIF_TAG_FOCAL As Integer = &H920A
    Private Const EXIF_TAG_ORIG_SUBSEC As Integer = &H9290
    Private Const EXIF_TAG_FLASH_PIX_VERSION As Integer = &HA000
    Private Const EXIF_TAG_EXIF_COLOR_SPACE As Integer = &HA001
    Private Const EXIF_TAG_PIXELX As Integer = &HA002
    Private Const EXIF_TAG_PIXELY As Integer = &HA003
    Private Const EXIF_TAG_INTEROPERABILITY_POINTER As Integer = &HA005
    Private Const EXIF_TAG_SENSING As Integer = &HA217
    Private Const EXIF_TAG_SCENE As Integer = &HA301
    Private Const EXIF_TAG_CFA As Integer = &HA302
    Private Const EXIF_TAG_GPS_DOP As Short = 11
    Private Const EXIF_TAG_ARTIST As Short = 315
    Private Const EXIF_TAG_COPYRIGHT As Integer = 33432
    Private Const EXIF_TAG_CAM_VERSION As Short = 1
    Private Const EXIF_TAG_NIKON_ISO As Short = 2
    Private Const EXIF_TAG_NIKON_COLOR As Short = 3
    Private Const EXIF_TAG_NIKON_QUALITY As Short = 4
    Private Const EXIF_TAG_NIKON_WB As Short = 5
    Private Const EXIF_TAG_NIKON_SHARPEN As Short = 6
    Private Const EXIF_TAG_NIKON_FOCUS_MODE As Short = 7
    Private Const EXIF_TAG_NIKON_FLASH_MODE As Short = 8
    Private Const EXIF_TAG_NIKON_FLASH_SETTING As Short = 9
    Private Const EXIF_TAG_NIKON_WB_ADJUST As Short = 11
    Private Const EXIF_TAG_NIKON_COLOR_BIAS As Short = 12
    Private Const EXIF_TAG_NIKON_13 As Short = 13
    Private Const EXIF_TAG_NIKON_EXPOSURE_DIFFERENCE As Short = 14
    Private Const EXIF_TAG_NIKON_15 As Short = 15
    Private Const EXIF_TAG_NIKON_THUMB_IFD_OFFSET As Short = 17
    Private Const EXIF_MAGIC_THUMB_IFD_LENGTH As Short = 118
    Private Const EXIF_TAG_NIKON_FLASH_COMP As Short = 18
    Private Const EXIF_TAG_NIKON_D2X_SERIAL_NUMBER As Short = 29
    Private Const EXIF_TAG_TONE As Short = 129
    Private Const EXIF_TAG_LENS_TYPE As Short = 131
    Private Const EXIF_TAG_LENS_INFO As Short = 132
    Private Const EXIF_TAG_NIKON_FLASH_COMMAND_MODE As Short = 135
    Private Const EXIF_TAG_AFPOS As Short = 136
    Private Const EXIF_TAG_NIKON_SHOOTING_MODE As Short = 137
    Private Const EXIF_TAG_NIKON_139 As Short = 139
    Private Const EXIF_TAG_NIKON_TONE_CURVE As Short = 140
    Private Const EXIF_TAG_NIKON_COLOR_SPACE As Short = 141
    Private Const EXIF_TAG_NIKON_COLOR_BALANCE As Short = 142
    Private Const EXIF_TAG_NIKON_SCENE_MODE As Short = 143
    Private Const EXIF_TAG_NIKON_LIGHTSOURCE As Short = 144
    Private Const EXIF_TAG_NIKON_IMAGE_INFO As Short = 145
    Private Const EXIF_TAG_NIKON_HUE As Short = 146
    Private Const EXIF_TAG_NIKON_NR As Short = 149
    Private Const EXIF_TAG_NIKON_ALTERNATE_TONE_CURVE As Short = 150
    Private Const EXIF_TAG_NIKON_HIDDEN_INFO As Short = 151
    Private Const EXIF_TAG_NIKON_SERIAL_NUMBER As Short = 160
    Private Const EXIF_TAG_NIKON_SHUTTER_RELEASES As Short = 167
    Private Const EXIF_TAG_NC2_COLOR_TEMP As Short = 3600
    Private Const EXIF_TAG_IMAGEWIDTH As Short = 256
    Private Const EXIF_TAG_IMAGELENGTH As Short = 257
    Private Const EXIF_TAG_DESCRIPTION As Short = 270
    Private Const EXIF_TAG_MAKE As Short = 271
    Private Const EXIF_TAG_MODEL As Short = 272
    Private Const EXIF_TAG_XRES As Short = 282
    Private Const EXIF_TAG_YRES As Short = 283
    Private Const EXIF_TAG_RESUNIT As Short = 296
    Private Const EXIF_TAG_SOFTWARE As Short = 305
    Private Const EXIF_TAG_FILEDATE As Short = 306
    Private Const EXIF_TAG_USER_COMMENT As Integer = 37510
    Private Const EXIF_TAG_SENSING_METHOD As Integer = 41495
    Private Const EXIF_TAG_SCENE_TYPE As Integer = 41729
    Private Const EXIF_TAG_ORIENTATION As Short = 274
    Private Const EXIF_TAG_NIKON_CCD_LAYOUT As Integer = 33422
    Private Const EXIF_TAG_NIKON_THUMB_OFFSET As Short = 513
    Private Const EXIF_TAG_NIKON_THUMB_LENGTH As Short = 514
    Private Const EXIF_TAG_NIKON_CAPTURE_INFO As Short = 3585
    Private Const EXIF_TAG_CANON_DATA1 As Short = 1
    Private Const EXIF_TAG_CANON_DATA4 As Short = 4
    Private Const EXIF_TAG_CANON_IMAGE_TYPE As Short = 6
    Private Const EXIF_TAG_CANON_FIRMWARE_VERSION As Short = 7
    Private Const EXIF_TAG_CANON_OWNER_NAME As Short = 9
    Private Const EXIF_TAG_CANON_SERIAL_NUMBER As Short = 12
    Private Const EXIF_TAG_CANON_PREVIEW_OFFSET As Short = 273
    Private Const EXIF_TAG_CANON_PREVIEW_LENGTH As Short = 279
    Private Const EXIF_TAG_CANON_CUSTOM_FUNCTIONS As Short = 144
    Private Const EXIF_TAG_OLYMPUS_WB As Short = 128

    '  GPS IFD TAGS
    Private Const GPS_TAG_VERSION As Short = &H0
    Private Const GPS_TAG_LAT_REF As Short = &H1
    Private Const GPS_TAG_LAT As Short = &H2
    Private Const GPS_TAG_LONG_REF As Short = &H3
    Private Const GPS_TAG_LONG As Short = &H4
    Private Const GPS_TAG_ALT_REF As Short = &H5
    Private Const GPS_TAG_ALT As Short = &H6
    Private Const GPS_TAG_TIME As Short = &H7
    Private Const GPS_TAG_SATELLITES As Short = &H8
    Private Const GPS_TAG_DATUM As Short = &H12
    ''' <summary>
    ''' Several of these repeat earlier values under a second name (&amp;H9101, &amp;H9102,
    ''' &amp;HA000, &amp;HA005, &amp;HA302). In a Select Case only the first Case that matches a
    ''' value would run.
    ''' </summary>
    Private Const EXIF_TAG_VERSION As Integer = &H9000
    Private Const EXIF_TAG_DATE_DIGITIZED As Integer = &H9004
    Private Const EXIF_TAG_COMPONENT_CONFIG As Integer = &H9101
    Private Const EXIF_TAG_COMP_BITS_PER_PIXEL As Integer = &H9102
    Private Const EXIF_TAG_MAKER_NOTE As Integer = &H927C
    Private Const EXIF_TAG_DATE_ORIG_SUBSEC As Integer = &H9291
    Private Const EXIF_TAG_DATE_DIGI_SUBSEC As Integer = &H9292
    Private Const EXIF_TAG_FLASHPIX_VERSION As Integer = &HA000
    Private Const EXIF_TAG_INEROP_IFD As Integer = &HA005
    Private Const EXIF_TAG_FILE_SOURCE As Integer = &HA300
    Private Const EXIF_TAG_CFA_PATTERN As Integer = &HA302

    ''' <summary>
    ''' IPTC dataset numbers, made public for use outside this module. IPTC_COMPANY and IPTC_ADDR
    ''' both equal 231.
    ''' </summary>
    Public Const IPTC_TAG_OBJECT_NAME As Short = 5
    Public Const IPTC_URGENCY As Short = 10
    Public Const IPTC_CATEGORY As Short = 15
    Public Const IPTC_SUPP_CATEGORY As Short = 20
    Public Const IPTC_KEYWORDS As Short = 25
    Public Const IPTC_SPECIAL_INSTRUCTIONS As Short = 40
    Public Const IPTC_CREATION_DATE As Short = 55
    Public Const IPTC_CREATION_TIME As Short = 60
    Public Const IPTC_ORIGINATING_PROGRAM As Short = 65
    Public Const IPTC_BYLINE As Short = 80
    Public Const IPTC_BYTITLE As Short = 85
    Public Const IPTC_CITY As Short = 90
    Public Const IPTC_STATE As Short = 95
    Public Const IPTC_COUNTRY_0 As Short = 100
    Public Const IPTC_COUNTRY_1 As Short = 101
    Public Const IPTC_TRANSREF As Short = 103
    Public Const IPTC_HEADLINE As Short = 105
    Public Const IPTC_CREDIT As Short = 110
    Public Const IPTC_SOURCE As Short = 115
    Public Const IPTC_COPYRIGHT As Short = 116
    Public Const IPTC_CAPTION As Short = 120
    Public Const IPTC_CAPTION_WRITER As Short = 122
    Public Const IPTC_COMPANY As Short = 231
    Public Const IPTC_ADDR As Short = 231
    Public Const IPTC_DESCRIPTION As Short = 232

    Public tTZ As TimeZone = TimeZone.CurrentTimeZone
    ''' <summary>
    ''' These shared records are built when the module initializes, using DPDB.dbSession. That
    ''' session must therefore exist before anything first touches this module.
    ''' </summary>
    Public gNewEstruct As New imageDB.ImageMetaData(DPDB.dbSession)
    Public gOldEstruct As New imageDB.ImageMetaData(DPDB.dbSession)

    Dim ZeroChar As Char = "0"c
    ''' <summary>
    ''' Starts as 256 '0' characters, and the VBFixedString attribute marks it as a fixed-length
    ''' string for marshaling.
    ''' </summary>
    <VBFixedString(256)> Dim sBuf As New String(ZeroChar, 256)


    ''' <summary>
    ''' Reports whether a segment holds tags. An ifd of -1 asks about the IPTC block, and any other
    ''' value goes to FirstTag as an IFD index. A nonzero answer means present; an exception is
    ''' logged and treated as absent.
    ''' </summary>
    Private Function exifSegmentExists(ByVal ctlExif As DPEXIFCtrl, ByVal ifd As Integer) As Boolean
        Try
            If ifd = -1 Then
                Return ctlExif.IPTCFirstTag <> 0
            End If
            Return ctlExif.FirstTag(CShort(ifd)) <> 0
        Catch ex As Exception
            dpEx(ex, "Failed EXIF First Tag", True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fills tmpImage.Meta and returns 0 on success, or when tmpImage is Nothing. It returns -10
    ''' when bLeaveOpen is set without a control or the open fails, -9 when the CRW fallback fails,
    ''' and Err.Number after an exception. With bLeaveOpen the caller's control stays on the file,
    ''' and the caller must close it.
    ''' </summary>
    Public Function exifLoad(ByRef tmpImage As clImage, ByRef txtMisc As TextBox, ByRef bLeaveOpen As Boolean, Optional ByRef pCtlEXIF As DPEXIFCtrl = Nothing, Optional ByVal bNoSave As Boolean = False) As Integer
        Dim ctlEXIF As DPEXIFCtrl = Nothing
        Dim bResult As Boolean
        Dim bCreated As Boolean = False
        Dim lOpenResult As Integer
        Dim sPath As String
        Dim fInfo As FileInfo
        Dim oCom As Object
        Try
            If tmpImage Is Nothing Then
                Return 0
            End If
            ' Meta is created lazily and bound to tmpImage, so every later step can write into it
            ' without checking for Nothing.
            If tmpImage.Meta Is Nothing Then tmpImage.Meta = New imageDB.ImageMetaData(DPDB.dbSession, tmpImage)
            If pCtlEXIF Is Nothing Then
                ' A control created here is always closed and released in Finally, so a request to
                ' keep it open is refused when the caller holds no control.
                If bLeaveOpen Then
                    MsgBox("Need to pass an EXIF control to EXIFLoad to leave it open.")
                    Return -10
                End If
                ctlEXIF = New DPEXIFCtrl
                bCreated = True
            Else
                ctlEXIF = pCtlEXIF
            End If
            ' Tags are read from MetaPath, whereas the file dates and length further down come
            ' from sFullPath.
            sPath = tmpImage.MetaPath()
            dpLog("Started EXIF Load for: ", sPath, False)
            Try
                lOpenResult = dpMeta.Open(ctlEXIF, sPath)
                dpLog("After EXIF Open for: ", sPath, False)
                ' An open result of 0 means the control could not read the path. The control is
                ' closed even when the caller supplied it, and only files that IsCRW accepts get a
                ' second attempt through clCanon.LoadMeta.
                If lOpenResult = 0 Then
                    ctlEXIF.Close()
                    If dpImaging.IsCRW(sPath) Then
                        If tmpImage.Meta.EXIF Is Nothing Then tmpImage.Meta.EXIF = New imageDB.EXIFData(DPDB.dbSession)
                        If clCanon.LoadMeta(sPath, tmpImage.Meta) Then
                            Return 0
                        End If
                        Return -9
                    End If
                    Return -10
                End If
            Catch ex As Exception
                dpEx(ex, "Error Opening image: " & tmpImage.sFullPath & " for EXIF data.", False)
                Return -10
            End Try
            Try
                ' IsEXIFFile gates every IFD pass. When it is 0, only the file information and
                ' IPTC steps below run.
                If ctlEXIF.IsEXIFFile <> 0 Then
                    If tmpImage.Meta.EXIF Is Nothing Then tmpImage.Meta.EXIF = New imageDB.EXIFData(DPDB.dbSession)
                    ' exifReadTags reads the current tag without repositioning, so each FirstTag
                    ' check must stay directly before its matching read.
                    If ctlEXIF.FirstTag(2) <> 0 Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_EXIF, tmpImage.Meta, txtMisc)
                    Else
                        ' Without an EXIF IFD, CRW files still get makernote-style data from
                        ' clCanon.LoadMeta. Its result is ignored here, and the remaining passes
                        ' continue.
                        If dpImaging.IsCRW(sPath) Then clCanon.LoadMeta(sPath, tmpImage.Meta)
                    End If
                    ' These are reset before any pass because CCDParseTag only ever raises them.
                    ' For example, offset tags of 500 and then 1200 leave JPEGOff at 1200; without
                    ' the reset, a larger value from an earlier load of the same Meta would
                    ' survive.
                    tmpImage.Meta.EXIF.JPEGLen = 0
                    tmpImage.Meta.EXIF.JPEGOff = 0
                    If ctlEXIF.FirstTag(0) <> 0 Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_IMAGE, tmpImage.Meta, txtMisc)
                    End If
                    ' The makernote pass picks its parser from EXIF.Make, so it runs after the
                    ' EXIF and image passes that come before it.
                    If ctlEXIF.FirstTag(5) <> 0 Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_MAKERNOTE, tmpImage.Meta, txtMisc)
                    End If
                    If ctlEXIF.FirstTag(6) <> 0 Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_NIKON_CCD, tmpImage.Meta, txtMisc)
                    End If
                    If ctlEXIF.FirstTag(7) <> 0 Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_NIKON_THUMB, tmpImage.Meta, txtMisc)
                    End If
                    If ctlEXIF.FirstTag(8) <> 0 Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_NIKON_JPEG, tmpImage.Meta, txtMisc)
                    End If
                    If ctlEXIF.FirstTag(4) <> 0 Then
                        bResult = exifReadTags(ctlEXIF, IFD_Type.IFD_GPS, tmpImage.Meta, txtMisc)
                    End If
                End If
                ' The file timestamps are taken after the tags are read. LastWriteTimeUtc is
                ' stored as UTC and CreationTime as local time.
                fInfo = New FileInfo(tmpImage.sFullPath)
                tmpImage.Meta.FileModifiedUTC = fInfo.LastWriteTimeUtc
                tmpImage.Meta.FileCreated = fInfo.CreationTime
                ' A file longer than Integer.MaxValue bytes makes CInt overflow. The exception is
                ' logged and FileLength keeps its earlier value, so the load still succeeds.
                Try
                    tmpImage.Meta.FileLength = CInt(fInfo.Length)
                Catch ex As Exception
                    dpEx(ex, "Failed to convert length to int", False)
                End Try
                dpLog("After EXIF Load Set Meta Data for: ", sPath, False)
                ' IPTCReadTags starts from the tag that this IPTCFirstTag call positioned, which
                ' is why the call comes before it.
                If ctlEXIF.IPTCFirstTag <> 0 Then
                    bResult = IPTCReadTags(ctlEXIF, IFD_Type.IFD_IPTC, tmpImage.Meta, txtMisc)
                    dpLog("After EXIF ReadTags IPTC for: ", sPath, False)
                    ' Only urgencies from 1 to 10 are copied. For example, "3" gives Val 3 and
                    ' sets tmpImage(False) to 3, while "0", "12" or non-numeric text leave it
                    ' unchanged.
                    If tmpImage.Meta.IPTC IsNot Nothing AndAlso tmpImage.Meta.IPTC.Urgency IsNot Nothing AndAlso Val(tmpImage.Meta.IPTC.Urgency) > 0 AndAlso Val(tmpImage.Meta.IPTC.Urgency) <= 10 Then tmpImage(False) = CInt(Val(tmpImage.Meta.IPTC.Urgency))
                End If
                dpLog("After EXIF ReadTags IPTC Save for: ", sPath, False)
                ' With bLeaveOpen the control stays on this file, so the caller can keep using it
                ' and must close it later.
                If Not bLeaveOpen Then ctlEXIF.Close()
                Return 0
            Catch ex As Exception
                dpEx(ex, "Loading EXIF Info.", True)
                ' The control is closed here even when the caller supplied it. A locally created
                ' control is closed again in Finally.
                ctlEXIF.Close()
                Return Err.Number
            End Try
        Catch ex As Exception
            dpEx(ex, "EXIF Load failure", True)
            Return Err.Number
        Finally
            ' Only a control created in this call is released, so a caller's control is never
            ' freed here.
            If bCreated Then
                ctlEXIF.Close()
                oCom = ctlEXIF
                winCode.FreeCOM(oCom)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Walks one IFD from the control's current tag and hands each tag to a parser chosen by IFD
    ''' type. Parsers return text through sMisc, which is appended to txtMisc when txtMisc is given.
    ''' </summary>
    Private Function exifReadTags(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eStruct As imageDB.ImageMetaData, ByRef txtMisc As TextBox) As Boolean
        Dim lResult As Integer
        Dim bResult As Boolean
        Dim lCode As Integer
        Dim lSize As Integer
        Dim lType As Integer
        Dim lCount As Integer
        Dim sTag As String
        Dim sMisc As String = Nothing
        Dim bMore As Boolean
        Try
            bMore = True
            ' The 1000-tag cap ends the walk even if NextTag never returns 0.
            Do While bMore AndAlso lCount < 1000
                lCount = lCount + 1
                lCode = ctlEXIF.GetTagCode
                lType = ctlEXIF.GetTagType
                lSize = ctlEXIF.GetTagSize
                ' Tags with a type of 64000 or more, or a size of 10,000,000 or more, are not
                ' parsed. The loop still advances past them through NextTag.
                If lType < 64000 And lSize < 10000000 Then
                    Select Case ifd
                        Case IFD_Type.IFD_GPS
                            lResult = GPSParseTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                        Case IFD_Type.IFD_IPTC
                            lResult = IPTCParseTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                        Case IFD_Type.IFD_EXIF
                            sTag = ParseTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                        Case IFD_Type.IFD_NIKON_THUMB
                            sTag = ParseTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                        Case IFD_Type.IFD_NIKON_JPEG
                            sTag = ParseTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                        Case IFD_Type.IFD_MAKERNOTE
                            ' The make is lowercased, trimmed and cut to five characters; "
                            ' ABCDEFG " becomes "abcde". Makes that match neither Case call no
                            ' parser, so their makernote tags are only stepped over.
                            Select Case Left(Trim(LCase(eStruct.EXIF.Make)), 5)
                                Case "nikon"
                                    sTag = ParseTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                                Case "canon"
                                    sTag = ParseCanonTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                            End Select
                        Case IFD_Type.IFD_NIKON_CCD
                            lResult = CCDParseTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                        Case Else
                            sTag = ParseTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                    End Select
                    If txtMisc IsNot Nothing Then
                        ' sMisc is cleared after appending so that each parser's text reaches the
                        ' TextBox exactly once.
                        If sMisc IsNot Nothing AndAlso sMisc <> "" Then
                            txtMisc.Text = txtMisc.Text & sMisc
                            sMisc = ""
                        End If
                    End If
                End If
                ' The IFD_Type value itself is passed as the control's IFD index, so it must match
                ' the number used with FirstTag for that IFD.
                bMore = ctlEXIF.NextTag(CShort(ifd)) <> 0
            Loop
        Catch ex As Exception
            dpEx(ex, "Failure to read tags for image: " & eStruct.FullPath, False)
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Walks IPTC records from the tag that IPTCFirstTag positioned and sends each one to
    ''' IPTCParseTag. Unlike exifReadTags it has no iteration cap, and lType is passed as 0 on every
    ''' call.
    ''' </summary>
    Private Function IPTCReadTags(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eStruct As imageDB.ImageMetaData, ByRef txtMisc As TextBox) As Boolean
        Dim lResult As Integer
        Dim bResult As Boolean
        Dim lCode As Integer
        Dim lLength As Integer
        Dim lType As Integer
        Dim sMisc As String = Nothing
        Dim bMore As Boolean
        Try
            bMore = True
            Do While bMore
                lCode = ctlEXIF.IPTCGetTagCode
                lLength = ctlEXIF.IPTCGetTagLength
                lResult = IPTCParseTag(ctlEXIF, eStruct, ifd, lCode, lType, sMisc)
                ' Any exception leaves the loop through the empty Catch, keeping the tags already
                ' parsed and reporting nothing.
                bMore = ctlEXIF.IPTCNextTag <> 0
            Loop
        Catch ex As Exception
        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' Handles four codes: width, height, thumbnail offset and thumbnail length. Any other code
    ''' returns the initial 100 and changes nothing.
    ''' </summary>
    Private Function CCDParseTag(ByRef ctlEXIF As DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As Integer
        Dim lResult As Integer
        Dim iValue As Short
        Dim lValue As Integer
        lResult = 100
        Try
            Select Case lCode
                Case EXIF_TAG_IMAGEWIDTH
                    ' Type 3 is EXIF_TYPE_SHORT and is read through a Short, then widened into
                    ' Width. Any other type is read as a long straight into Width.
                    If ctlEXIF.GetTagType = 3 Then
                        lResult = exifShort(ctlEXIF, ifd, iValue, -1)
                        eStruct.Width = iValue
                    Else
                        lResult = exifLong(ctlEXIF, ifd, eStruct.Width)
                    End If
                Case EXIF_TAG_IMAGELENGTH
                    If ctlEXIF.GetTagType = 3 Then
                        lResult = exifShort(ctlEXIF, ifd, iValue, -1)
                        eStruct.Height = iValue
                    Else
                        lResult = exifLong(ctlEXIF, ifd, eStruct.Height)
                    End If
                Case EXIF_TAG_NIKON_THUMB_OFFSET
                    lResult = exifLong(ctlEXIF, ifd, lValue)
                    ' Only a larger value replaces the stored one, so with several matching tags
                    ' the largest offset and the largest length win.
                    If lValue > eStruct.EXIF.JPEGOff Then eStruct.EXIF.JPEGOff = lValue
                Case EXIF_TAG_NIKON_THUMB_LENGTH
                    lResult = exifLong(ctlEXIF, ifd, lValue)
                    If lValue > eStruct.EXIF.JPEGLen Then eStruct.EXIF.JPEGLen = lValue
            End Select
        Catch ex As Exception
            dpEx(ex, "Error parsing image data in IFD: " & Str(ifd) & " for code: " & Str(lCode), False)
        End Try
        Return lResult
    End Function
End Module
