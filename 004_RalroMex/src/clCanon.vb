Option Strict Off
Option Explicit On

Imports CDSDK
Imports CDTYPES
Imports RalroMex.dpUtil
''' <summary>
''' Shared wrapper around the SDK. init and Close manage the SDK's lifetime, LoadMeta fills a
''' catalogue record from a raw file, and LoadRaw develops a raw file into a temporary bitmap.
''' </summary>
Public Class clCanon

	''' ***************************************************************************
	''' constant declarations for Canon APIs
	''' ***************************************************************************

	Private Const DP_CANON_BUFFER_SIZE As Integer = 4096

	' Define Canon Constants
	Public Const DEVICE_NOT_CHOICE As Short = CType(-1, Short)
	Public Const IMAGE_FIND_ERROR As Short = CType(-1, Short)
	Public Const cdTRUE As Short = 1
	Public Const cdFALSE As Short = 0

	''' ***************************************************************************
	'' Canon variables
	''' ***************************************************************************
	Dim m_SourceInfo As cdSourceInfo

	Dim m_EventID As Integer

	''' <summary>
	''' Set only by init after a successful start and cleared only by Close.
	''' </summary>
	Private Shared canonOK As Boolean ' Has the Canon SDK been loaded?

	''/* For Shared Library (DLL) */
	Declare Function GetWindowLong Lib "user32.dll" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer

	' Define SetWindowLong API Constants
	Public Const GWL_STYLE As Short = (-16)
	Public Const ES_NUMBER As Short = 8192
	Declare Function SetWindowLong Lib "user32.dll" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
	Declare Function CDFreeImageItem Lib "RCSDK.DLL" (ByVal hItem As Integer) As Integer
	Public Const kReductDenominator As Integer = 4096

	''' <summary>
	''' The upper bound is 4096, so the array has 4097 bytes. It is Shared and reused for every
	''' property, so bytes beyond the current property's size still hold data from earlier reads. It
	''' is only filled inside LoadMeta's lock.
	''' </summary>
	<VBFixedArray(DP_CANON_BUFFER_SIZE)> Shared cBuf(DP_CANON_BUFFER_SIZE) As Byte

	''' <summary>
	''' These strings are used only as lock objects. LoadMeta and LoadRaw lock different objects, so
	''' a metadata read and a development can run at the same time.
	''' </summary>
	Shared CanonLoadRaw As String = "CANONLOADRAW"
	Shared CanonLoadMeta As String = "CANONLOADMETA"

	''' ***************************************************************************
	'' Canon API code
	''' ***************************************************************************

	Public Shared Function GETERRORID(ByRef ID As Integer) As Integer
		' Keeps the low 16 bits, e.g. &H12340007 gives 7.
		GETERRORID = ((ID) And &HFFFF)
	End Function

	Function EventCallbackFunc(ByVal eventID As Integer, ByRef pData As Object, ByVal DataSize As Integer, ByVal Context As Integer) As Integer
		' Only the last event ID is kept; the callback always returns 0.
		m_EventID = eventID

		Return 0
	End Function


	Structure fixedBuf
		<VBFixedArray(DP_CANON_BUFFER_SIZE)> Public Data() As Byte

		Public Sub Initialize()
			' Allocates 4096 bytes, indices 0 to 4095, one fewer than cBuf.
			ReDim Data(DP_CANON_BUFFER_SIZE - 1)
		End Sub
	End Structure

	' This is a dummy for the progress functions we use to report progress. 
	Public Shared Function DevelopProgressFunc(ByVal [progress] As Integer, ByVal status As Integer, ByVal Context As Integer) As Integer
		' Progress and status are ignored, so the wait dialog shows no progress updates during
		' RCDevelop.
		Return 0
	End Function

	Delegate Function DevelopProgressFuncDelegate(ByVal [progress] As Integer, ByVal status As Integer, ByVal Context As Integer) As Integer

	''' <summary>
	''' Fills pMeta from the SDK's base and item properties. Returns False when the SDK cannot start
	''' or any open, enumerate or release step returns nonzero; otherwise returns True.
	''' </summary>
	Friend Shared Function LoadMeta(ByVal sFileName As String, ByVal pMeta As imageDB.ImageMetaData) As Boolean
		Dim iRet As Integer
		Dim iMediaHandle As Integer, stgMedium As cdStgMedium, ItemOption As Integer


		stgMedium = New cdStgMedium
		ItemOption = cdFALSE
		stgMedium.Type = 0
		stgMedium.u.lpszFileName = sFileName
		' Create an Image Item object from the specified media image
		' The Image Item object takes care of rotation based on the current orientation, sRGB option
		' and any datas exist in the media image
		ItemOption = 0

        SyncLock CanonLoadMeta
            Try
                If Not canonOK Then
                    If Not init() Then Return False ' Shouldn't happen.
                End If
                iRet = CDSDK.RCMakeImageItem(stgMedium, ItemOption, iMediaHandle)
                If iRet <> 0 Then
                    DP.dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If
            Catch Ex As Exception
                DP.dpEx(Ex, "Failed to open Canon Raw image: " & sFileName, False)
                Return False
            End Try

            Try
                iRet = CDSDK.RCOpenImage(iMediaHandle)
                If iRet <> 0 Then
                    DP.dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If

                Dim iPictureHandle As Integer
                iPictureHandle = 0 ' Get the picture.
                iRet = CDSDK.RCGetPicture(iMediaHandle, iPictureHandle)
                If iRet <> 0 Then
                    DP.dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If

                ' Get the meta-data.
                Dim iListHandle As Integer
                iRet = CDSDK.RCEnumBaseImageDataPropertyReset(iPictureHandle, iListHandle)
                If iRet <> 0 Then
                    DP.dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If


                ' Query using EnumBaseImageDataPropertyNext as follows
                Dim iCount As Integer
                Dim pBaseStruct As cdBaseImagePropertyStruct
                iCount = 0
                iRet = CDSDK.RCGetBaseImageDataPropertyCount(iListHandle, iCount)
                If iRet <> 0 Then
                    DP.dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
                    Return False
                End If

                If iCount > 0 Then
                    ' The loop ends on the first return code other than cdOK.
                    While CDSDK.RCEnumBaseImageDataPropertyNext(iListHandle, pBaseStruct) = cdOK
                        Try
                            iRet = CDSDK.RC_VB_GetBaseImageDataProperty(iPictureHandle, pBaseStruct.BaseImgPropID, pBaseStruct.DataSizeas, cBuf)
                            If iRet = 0 Then
                                ' A failure on one property is logged and the loop moves on to the
                                ' next.
                                ParseCanonBaseProperty(pBaseStruct, cBuf, pMeta)
                            End If
                        Catch Ex As Exception
                            DP.dpEx(Ex, "Error getting Image Property from: " & sFileName, False)
                        End Try
                        ' The same struct is handed back to every Next call, so each property
                        ' starts from the full buffer size rather than the size left over from the
                        ' one before.
                        pBaseStruct.DataSizeas = DP_CANON_BUFFER_SIZE ' Otherwise we'll scamble the array.
                        pBaseStruct.BaseImgPropID = 0
                    End While
                End If

                ' Width and height may already be in pMeta when False is returned from here or
                ' later.
                iRet = CDSDK.RCEnumBaseImageDataPropertyRelease(iListHandle)
                If iRet <> 0 Then
                    DP.dpLog("Canon SDK failed to release image: " & sFileName, "", True)
                    ' A failed release returns before any item property is read.
                    Return False
                End If


                ' Get the meta-data
                Dim iItemPropertyHandle As Integer


                iRet = CDSDK.RC_VB_EnumImageItemPropertyReset(iMediaHandle, iItemPropertyHandle)

                If iRet <> 0 Then
                    DP.dpLog("Canon SDK failed to enumerate image: " & sFileName, "", True)
                    Return False
                End If
                Dim RcStruct As cdImagePropertyStruct

                RcStruct = New cdImagePropertyStruct
                While CDSDK.RC_VB_EnumImageItemPropertyNext(iItemPropertyHandle, RcStruct) = cdOK
                    Try
                        ' Properties of one byte or less are skipped and never fetched.
                        If RcStruct.DataSize > 1 Then '2 for cdIMG_PROP_CUSTOM_WB
                            iRet = CDSDK.RC_VB_GetImageItemProperty(iMediaHandle, RcStruct.PicPropID, RcStruct.DataSize, cBuf)
                            If iRet = 0 Then
                                ParseCanonProperty(RcStruct, cBuf, pMeta)
                            End If
                        End If
                    Catch Ex As Exception
                        DP.dpEx(Ex, "Error getting Image Property from: " & sFileName, False)
                    End Try
                    ' As with the base properties, the reused struct is reset to the full buffer
                    ' size before each Next call.
                    RcStruct.DataSize = DP_CANON_BUFFER_SIZE ' Otherwise we'll scamble the array.
                    RcStruct.PicPropID = 0
                End While


            Catch Ex As Exception
                DP.dpEx(Ex, "Failed to open raw file: " & sFileName, False)
                Return False
            Finally
                ' Finally runs on every exit from this Try, including each early Return False, so
                ' the image is closed whenever the open was attempted.
                iRet = CDSDK.RCCloseImage(iMediaHandle)
                If iRet <> 0 Then
                    DP.dpLog("Canon SDK failed to Close Raw image: " & sFileName, "", True)
                End If
            End Try
        End SyncLock
		Return True
	End Function
	Friend Function LoadThumbnail(ByVal sFileName As String)

	End Function

	Shared er As Integer

	''' <summary>
	''' Develops the raw file into a temporary bitmap and returns its path, or "" when the SDK
	''' cannot start or the file cannot be opened or developed. bThumbnail is only logged.
	''' </summary>
	Friend Shared Function LoadRaw(ByRef sFileName As String, ByRef bThumbnail As Boolean) As String

		Dim b As Boolean = False
		Dim iRet As Integer
		Dim iMediaHandle As Integer

		Dim sTempFile As String = DP.dpTempFile("bmp", "")
		Dim stgMedium As cdStgMedium

		Dim ItemOption As Integer
		Dim dimension As cdDevT_Dimension
		Dim DevelopOption As Integer
		Dim OutDataHandle As Integer
		Dim stgOutMedium As cdStgMedium
		Dim PostEffectOption As Integer
		Dim ProgressQuantum As Integer
		Dim waitDlg As DevExpress.Utils.WaitDialogForm

		SyncLock CanonLoadRaw
			DP.dpLog("Starting Canon Raw load of: " & sFileName & " with thumbnail: " & bThumbnail.ToString, "", True)

			' Create a Media Image object from the specified filename
			' The Media Image object takes care of all the information concerning
			' the media image, such as ref count, shoot time and such
			stgMedium = New cdStgMedium
			stgMedium.Type = 0
			stgMedium.u.lpszFileName = sFileName
			DevelopOption = 257

			' init also takes LoadMeta's lock, so the SDK is started only once.
			If Not canonOK AndAlso Not init() Then Return ""

			' Create an Image Item object from the specified media image
			' The Image Item object takes care of rotation based on the current orientation, sRGB option
			' and any datas exist in the media image
			ItemOption = 0

			' Create a Development Parameter object into the local system with the current setting
			dimension = New cdDevT_Dimension

			' Create the Raw object with the specified filenames in the media image
			' Instantiate and configure the development parameters.

			' Now do the conversion.
			iRet = CDSDK.RCCreateRAWObject(stgMedium, iMediaHandle)
			If iRet <> 0 Then
				DP.dpLog("Canon SDK failed to load Raw image: " & sFileName, "", True)
				Return ""
			End If

			Try
				PostEffectOption = 0
				ProgressQuantum = 1
				stgOutMedium = New cdStgMedium
				stgOutMedium.Type = 0
				stgOutMedium.u.lpszFileName = sTempFile
				OutDataHandle = 13
				dimension.ReductNumerator = kReductDenominator

                ' Initialize progress-window
                waitDlg = New DevExpress.Utils.WaitDialogForm( _
                    "for: " & IO.Path.GetFileName(sFileName), _
                    "Canon Raw Processing", _
                    New System.Drawing.Size(300, 50))
                Try
                    waitDlg.AutoScale = True
                    waitDlg.Show()

                    ' Develop the image.
                    DP.dpLog("About to do Canon Raw conversion.", "", False)
                    iRet = CDSDK.RCDevelop(iMediaHandle, ItemOption, OutDataHandle, dimension, stgOutMedium, AddressOf DevelopProgressFunc, PostEffectOption, ProgressQuantum)
                    DP.dpLog("Got return code: " & GETERRORID(iRet).ToString & " from Canon Raw conversion.", "", False)
                    ' Both returns leave through the Finally blocks: the dialog is closed and the
                    ' raw object disposed, but the closing log line below is skipped.
                    If iRet <> 0 Then
                        Return ""
                    Else
                        Return sTempFile
                    End If
                Catch Ex As Exception
                    DP.dpEx(Ex, "Error using Canon SDK to decode: " & sFileName, True)
                Finally
                    ' The dialog is closed on every path, including exceptions from RCDevelop.
                    waitDlg.Close()
                End Try

            Catch Ex As Exception
                DP.dpEx(Ex, "Opening image: " & sFileName, True)
            Finally
                ' Runs even when development throws; its return code is not checked.
                iRet = CDSDK.RCDisposeRAWObject(iMediaHandle)
            End Try

            DP.dpLog("Ending Canon Raw load of: " & sFileName & " with thumbnail: " & bThumbnail.ToString, "", True)
        End SyncLock
	End Function
	''''
	''''
	''''
	Friend Shared Function init() As Boolean
		Dim er As Integer
		Dim stVersion As CDTYPES.cdVersionInfo
		stVersion = New CDTYPES.cdVersionInfo
		stVersion.MajorVersion = 8
		stVersion.MinorVersion = 1
		' Len gives the structure size in bytes, which is passed to the SDK with the requested
		' version.
		stVersion.Size = Len(stVersion)

		SyncLock CanonLoadMeta
		If canonOK = False Then

			Try
				er = CDSDK.RCStartSDK(stVersion, 0)
				If er <> CDTYPES.cdOK Then
					Return False
				End If
			Catch e As Exception
				DP.dpEx(e, "Unable to find or initialize Canon SDK", True)
				Return False
			End Try
			canonOK = True
			Return True
		Else
			Return True
		End If
		End SyncLock
	End Function

	''' <summary>
	''' Errors from RCFinishSDK are discarded. canonOK is cleared either way, so the next init
	''' restarts the SDK.
	''' </summary>
	Friend Shared Function Close()
		If canonOK Then
			Try
				CDSDK.RCFinishSDK()
			Catch e As Exception

			End Try
			canonOK = False
		End If
	End Function

	Friend Shared Function MakeInteger(ByVal pBuf() As Byte) As Integer
		Try
			' Little-endian read of the first four bytes, e.g. {&H10, &H27, 0, 0} gives 10000. If
			' the fourth byte is 128 or more, the result is negative.
			Return System.BitConverter.ToInt32(pBuf, 0)
		Catch e As Exception
			DP.dpEx(e, "Error creating canon integer", False)
		End Try
	End Function

	Friend Shared Function MakeShort(ByVal pBuf() As Byte) As Short
		Try
			' Little-endian read of the first two bytes, e.g. {&HE8, &H03} gives 1000. Values
			' above 32767 are read as negative Short values.
			Return System.BitConverter.ToInt16(pBuf, 0)
		Catch e As Exception
			DP.dpEx(e, "Error creating canon integer", False)
		End Try
	End Function

	Friend Shared Function MakeSingle(ByVal pBuf() As Byte) As Single
		If Not DP.dpIsGALNORIA Then Return 0
		Dim cpunum As Single
		Try
			MsgBox("Got Single of: " & pBuf(0).ToString _
				& pBuf(1).ToString _
				& pBuf(2).ToString _
				& pBuf(3).ToString _
				)

			cpunum = pBuf(0) & pBuf(1) & pBuf(2) & pBuf(3)
			MsgBox("Got Single of: " & cpunum.ToString)
		Catch e As Exception
			DP.dpEx(e, "Failed to make single precision result from Canon Meta data", False)
		End Try
	End Function

	Friend Shared Function ParseCanonBaseProperty(ByVal PropStruct As cdBaseImagePropertyStruct, ByVal cBuf() As Byte, ByVal pMeta As imageDB.ImageMetaData) As Boolean
		Select Case PropStruct.BaseImgPropID
			Case CDTYPES.ImageProperty.cdBASE_IMG_PROP_WIDTH
				' Width and height come from the first two bytes, so values above 32767 are stored
				' as negative values.
				pMeta.Width = MakeShort(cBuf)
			Case CDTYPES.ImageProperty.cdBASE_IMG_PROP_HEIGHT
				pMeta.Height = MakeShort(cBuf)
			Case CDTYPES.ImageProperty.cdBASE_IMG_PROP_ROTATION_ANGLE
				' value is the rotation of the image in degrees.
				DP.dpLog("Got Image Rotation for Canon file.", "", False)
			Case Else
				' not handled
		End Select
	End Function

	Friend Shared Function ParseCanonProperty(ByVal PropStruct As cdImagePropertyStruct, ByVal cBuf() As Byte, ByVal pMeta As imageDB.ImageMetaData) As Boolean
		Dim er, nt As Integer
		Try
			' Create an rational type to store the EXIf entries, that way we can keep the value exact instead of converting to float
			' with its loss of precision.
			Dim lRational As New exifCode.eRational

			' Select Case runs only the first matching label, so the later repeated labels for
			' AV_MAX, BODY_ID, FOCAL_LENGTH_TELE, FOCAL_LENGTH_WIDE, FOCUS_MODE and FLASH_COMP are
			' never reached. Code added under those later labels has no effect.
			Select Case PropStruct.PicPropID
				Case CDTYPES.ImageProperty.cdIMG_PROP_FLASH_COMP  ' Flash compensation (FOR EX-DR FLASH) Handled as picture setting
				Case CDTYPES.ImageProperty.cdIMG_PROP_SHUTTERSPEED_DCF ' Shutter speed. (dcf_shutter_speed_val)
					' Value 0x8000000d is no info. Value 0x7fffffff is Automatic
					' One would think this would be the shutter speed, but there are other properites suitable for that.  THis actually shows the bulb speed.
					er = MakeInteger(cBuf)
					nt = System.BitConverter.ToInt32(cBuf, 4)
					lRational = New exifCode.eRational
					lRational.Numerator = er
					lRational.Denominator = nt
					pMeta.EXIF.lShutter = lRational
				Case CDTYPES.ImageProperty.cdIMG_PROP_AV_MAX ' Av (max.) Maximum aperture
				Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_TELE ' Focal length(TELE)
				Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_WIDE ' Focal length(WIDE)
				Case CDTYPES.ImageProperty.cdIMG_PROP_AV_OPEN
				Case CDTYPES.ImageProperty.cdIMG_PROP_IS_SETTING     ' IS (Image stabilization) setting
				Case CDTYPES.ImageProperty.cdIMG_PROP_AIAE ' Auto intelligent auto exposure
				Case CDTYPES.ImageProperty.cdIMG_PROP_FOCUS_MODE ' Focus mode Valid values:Basic zone selection =FFFFFFF1, Basic creative zone=FFFFFFF2
					Dim fMode As CDTYPES.FocusMode
					' The mode comes from the first two bytes. Modes not listed below leave
					' FocusMode unchanged, and AI Focus and AI Servo both map to "Servo AF".
					fMode = CType(MakeShort(cBuf), CDTYPES.FocusMode)
					Select Case fMode
						Case CDTYPES.FocusMode.cdFOCUS_MODE_AI_FOCUS_AF, CDTYPES.FocusMode.cdFOCUS_MODE_AI_SERVO_AF
							pMeta.EXIF.FocusMode = "Servo AF"
						Case CDTYPES.FocusMode.cdFOCUS_MODE_CONTINUOUS_AF
							pMeta.EXIF.FocusMode = "Continuous AF"
						Case CDTYPES.FocusMode.cdFOCUS_MODE_MF
							pMeta.EXIF.FocusMode = "Manual Focus"
						Case CDTYPES.FocusMode.cdFOCUS_MODE_ONE_SHOT_AF
							pMeta.EXIF.FocusMode = "One Shot AF"
						Case CDTYPES.FocusMode.cdFOCUS_MODE_PAN_FOCUS
							pMeta.EXIF.FocusMode = "Pan Focus"
						Case CDTYPES.FocusMode.cdFOCUS_MODE_SINGLE_AF
							pMeta.EXIF.FocusMode = "Single AF"
						Case CDTYPES.FocusMode.cdFOCUS_MODE_UNKNOWN
							pMeta.EXIF.FocusMode = "Unknown"
					End Select
				Case CDTYPES.ImageProperty.cdIMG_PROP_FOCUS_POSITION
				Case CDTYPES.ImageProperty.cdIMG_PROP_BODY_ID
				Case CDTYPES.ImageProperty.cdIMG_PROP_EF

				Case CDTYPES.ImageProperty.cdIMG_PROP_WB_COLOR_TEMP  ' White balance (kelvin) 
					If DP.dpIsGALNORIA Then MsgBox("Got WB Kelvin of: " & MakeShort(cBuf).ToString)
				Case CDTYPES.ImageProperty.cdBASE_IMG_PROP_ROTATION_ANGLE
					If DP.dpIsGALNORIA Then MsgBox("Got Rotation ANgle of: " & MakeInteger(cBuf).ToString)
				Case CDTYPES.ImageProperty.cdIMG_PROP_AEB_EXPOSURE_COMP ' Auto Exposure bracketing exposure compensation
					If DP.dpIsGALNORIA Then MsgBox("Got Exposure: " & BitConverter.ToSingle(cBuf, 0).ToString)
				Case CDTYPES.ImageProperty.cdIMG_PROP_AF_DISTANCE  ' gets the subject distance set for the auto focus
				Case CDTYPES.ImageProperty.cdIMG_PROP_APERTUREVALUE_DCF  ' apex of aperature value dcf_apex_233 for format
					If DP.dpIsGALNORIA Then MsgBox("Got Ap Value")
				Case CDTYPES.ImageProperty.cdIMG_PROP_AUTOWHITEBALANCE_DCF  ' gets the auto white balance setting dcf_want_awb
				Case CDTYPES.ImageProperty.cdIMG_PROP_AV ' Aperture value (APEX/FRACTION)
					' The first four bytes are read as a Single and kept as a rational.
					lRational.FromFloat(BitConverter.ToSingle(cBuf, 0))
					pMeta.EXIF.lFStop = lRational
				Case CDTYPES.ImageProperty.cdIMG_PROP_TV ' Shutter speed. 
					lRational.FromFloat(BitConverter.ToSingle(cBuf, 0))
					pMeta.EXIF.lShutter = lRational
				Case CDTYPES.ImageProperty.cdIMG_PROP_AV_MAX ' Av (max.) Maximum aperture
				Case CDTYPES.ImageProperty.cdIMG_PROP_BODY_ID ' Body ID. Camera model ID
				Case CDTYPES.ImageProperty.cdIMG_PROP_BODY_ID_DESC ' Body ID description String property
				Case CDTYPES.ImageProperty.cdIMG_PROP_COLORSPACE_DCF ' Indicates the color space for the stored image(for DCF)
				Case CDTYPES.ImageProperty.cdIMG_PROP_COLORSPACE_EX ' Indicates the color space for the stored image(for extension)
				Case CDTYPES.ImageProperty.cdIMG_PROP_COMMENT ' comment between the CANONIX and Comment
				Case CDTYPES.ImageProperty.cdIMG_PROP_CONFIG_NAME ' Camera setting file configuration name. String property
					Dim X As String = Utility.ToString(cBuf, PropStruct.DataSize)
				Case CDTYPES.ImageProperty.cdIMG_PROP_EXPOSURE_COMP ' Exposure compensation value
					lRational.FromFloat(BitConverter.ToSingle(cBuf, 0))
					pMeta.EXIF.lEComp = lRational
				Case CDTYPES.ImageProperty.cdIMG_PROP_EXPOSUREMODE_DCF ' Sets the exposure program for users (for DCF)
				Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_DCF 'value in dcf_fraction format. Property code 0xd407 uAPEX format
				Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_TELE ' Focal length(TELE)
				Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH_WIDE ' Focal length(WIDE)
				Case CDTYPES.ImageProperty.cdIMG_PROP_FOCUS_MODE
				Case CDTYPES.ImageProperty.cdIMG_PROP_FLASH_COMP ' Flash compensation (FOR EX-DR FLASH) Handled as picture setting
				Case CDTYPES.ImageProperty.cdIMG_PROP_MODEL_NAME ' Camera model 's name 
					pMeta.EXIF.Model = Utility.ToString(cBuf, PropStruct.DataSize)
				Case CDTYPES.ImageProperty.cdIMG_PROP_SERIAL_NUMBER ' Camera serial number 
					pMeta.EXIF.SerialNumber = MakeInteger(cBuf)
				Case CDTYPES.ImageProperty.cdIMG_PROP_EF_GUIDE_NUMBER ' Guide number of the EF flash unit. 
				Case CDTYPES.ImageProperty.cdIMG_PROP_LENS_TYPE 'Type of the EF lens attached to the camera.
				Case CDTYPES.ImageProperty.cdIMG_PROP_FOCAL_LENGTH ' The focal length Actual focal length of the lens.
					' The raw value is divided by 32, e.g. 1600 gives 50.0.
					lRational.FromFloat(CType(MakeShort(cBuf), Single) / 32.0F)
					pMeta.EXIF.lFocal = lRational
				Case CDTYPES.ImageProperty.cdIMG_PROP_WHITE_BALANCE ' White balance mode
				Case CDTYPES.ImageProperty.cdIMG_PROP_SLOW_SHUTTER ' SLOW SHUTTER 
				Case CDTYPES.ImageProperty.cdIMG_PROP_SHOOTING_MODE ' Shooting Mode
					Dim sMode As CDTYPES.ShootingMode
					sMode = CType(MakeShort(cBuf), CDTYPES.ShootingMode)
					Select Case sMode
						Case CDTYPES.ShootingMode.cdSHOOTING_MODE_AUTO
							pMeta.EXIF.Program = 101
						Case CDTYPES.ShootingMode.cdSHOOTING_MODE_AV
							pMeta.EXIF.Program = 3
						Case CDTYPES.ShootingMode.cdSHOOTING_MODE_BULB
							pMeta.EXIF.Program = 1
						Case CDTYPES.ShootingMode.cdSHOOTING_MODE_BW    ' I just made this up.
							pMeta.EXIF.Program = 100
						Case CDTYPES.ShootingMode.cdSHOOTING_MODE_FAR_SCENE
							pMeta.EXIF.Program = 8
						Case CDTYPES.ShootingMode.cdSHOOTING_MODE_FAST_SHUTTER
							pMeta.EXIF.Program = 6
						Case CDTYPES.ShootingMode.cdSHOOTING_MODE_PORTRAIT
							pMeta.EXIF.Program = 7
						Case CDTYPES.ShootingMode.cdSHOOTING_MODE_PROGRAM
							pMeta.EXIF.Program = 2
						Case CDTYPES.ShootingMode.cdSHOOTING_MODE_SPOT
							pMeta.EXIF.Program = 5
						' Modes not listed above set Program to 0.
						Case Else
							pMeta.EXIF.Program = 0
					End Select
				Case CDTYPES.ImageProperty.cdIMG_PROP_COLOR_GAIN ' Color gain
				Case CDTYPES.ImageProperty.cdIMG_PROP_SHARPNESS ' Sharpness
				Case CDTYPES.ImageProperty.cdIMG_PROP_SENSITIVITY  ' Sensitivity 
					er = MakeShort(cBuf)
					' Only values above 16384 are stored, with 16384 taken off, e.g. 16484 gives
					' Iso 100. A value of 16384 or less leaves Iso unchanged.
					If er > 16384 Then
						pMeta.EXIF.Iso = er - 16384
					End If
				Case CDTYPES.ImageProperty.cdIMG_PROP_ISO_SPEED_RATINGS ' ISO speed ratings value
					' This writes the same Iso field as SENSITIVITY, so whichever of the two
					' properties the SDK enumerates last sets the stored value.
					pMeta.EXIF.Iso = MakeShort(cBuf)
				Case Else
			End Select
		Catch e As Exception
			DP.dpEx(e, "Error parsing canon property: " & PropStruct.PicPropID.ToString, False)
		End Try
	End Function

End Class
