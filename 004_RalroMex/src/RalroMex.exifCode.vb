#Region " Imports "

#End Region

Partial Public Module exifCode

	' Bytes read by the rational and GPS loaders: two longs, and three rationals.
	Private Const sizeRational As Integer = 8
	Private Const sizeGPSLong As Integer = 24
	Private Const sizeGPSTime As Integer = 24

#Region " Parse Tags "

	''' <summary>
	''' Decodes Canon maker note tags by code; values not listed leave the record's fields
	''' unchanged, and errors are logged and do not reach the caller.
	''' </summary>
	Private Function ParseCanonTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As RalroMex.imageDB.ImageMetaData, ByRef ifd As exifCode.IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As String

		Dim lOffset As Integer = 100

		Dim sLens As String
		Dim lFocal As Integer

		Dim iArray() As Short

		Try

			Select Case lCode

				Case 1
					Dim iTagCount As Integer = exifShortArray(ctlEXIF, ifd, iArray)

					' Each index is only read when the array is long enough, so a short array
					' leaves those fields untouched.
					If iArray.Length >= 4 Then
						Select Case iArray(3)
							Case 0, 1
								' do nothing
							Case 2
								eStruct.EXIF.Quality = "Normal"
							Case 3
								eStruct.EXIF.Quality = "Fine"
							Case 4
								eStruct.EXIF.Quality = "RAW"
							Case 5
								eStruct.EXIF.Quality = "Superfine"
						End Select
					End If

					If iArray.Length >= 5 Then
						Select Case iArray(4)
							Case 0
								eStruct.EXIF.FlashMode = "(none)"
							Case 1
								eStruct.EXIF.FlashMode = "Auto"
							Case 2
								eStruct.EXIF.FlashMode = "On"
							Case 3
								eStruct.EXIF.FlashMode = "Red-eye"
							Case 4
								eStruct.EXIF.FlashMode = "Slow sync"
							Case 5
								eStruct.EXIF.FlashMode = "Auto + Red-eye"
							Case 6
								eStruct.EXIF.FlashMode = "On + Red-eye"
							Case 16
								eStruct.EXIF.FlashMode = "External"
						End Select
					End If

					If iArray.Length >= 8 Then
						Select Case iArray(7)
							Case 0
								eStruct.EXIF.FocusMode = "One Shot"
							Case 1
								eStruct.EXIF.FocusMode = "AI Servo"
							Case 2
								eStruct.EXIF.FocusMode = "AI Focus"
							Case 3
								eStruct.EXIF.FocusMode = "Manual"
							Case 4
								eStruct.EXIF.FocusMode = "Single AF"
							Case 5
								eStruct.EXIF.FocusMode = "Continuous Focus"
							Case 6
								eStruct.EXIF.FocusMode = "Manual Focus"
						End Select
					End If

					' Focal lengths are stored as whole-number rationals, so 105 becomes 105/1.
					If iTagCount > 23 Then
						eStruct.EXIF.lFocalMax.Numerator = iArray(23)
						eStruct.EXIF.lFocalMax.Denominator = 1

						If iTagCount > 24 Then
							eStruct.EXIF.lFocalMin.Numerator = iArray(24)
							eStruct.EXIF.lFocalMin.Denominator = 1
						End If
					End If

				Case 4
					lOffset = exifShortArray(ctlEXIF, ifd, iArray)

					If iArray.Length >= 8 Then
						Select Case iArray(7)
							Case 0
								eStruct.EXIF.WB = "Auto"
							Case 1
								eStruct.EXIF.WB = "Daylight"
							Case 2
								eStruct.EXIF.WB = "Cloudy"
							Case 3
								eStruct.EXIF.WB = "Tungsten"
							Case 4
								eStruct.EXIF.WB = "Flourescent"
							Case 5
								eStruct.EXIF.WB = "Flash"
							Case 6
								eStruct.EXIF.WB = "Manual"
							Case 7
								eStruct.EXIF.WB = "Custom"
							Case 8
								eStruct.EXIF.WB = "Shade"
							Case 9
								eStruct.EXIF.WB = "Personal"
							Case Else
								' Unlike the other lists, an unknown white balance is still
								' recorded, so 12 gives "Setting: 12".
								eStruct.EXIF.WB = "Setting: " & Format(iArray(7), "")
						End Select
					End If
				Case 6
					lOffset = exifString(ctlEXIF, ifd, sLens)   'image type(?)
				Case 7
					lOffset = exifString(ctlEXIF, ifd, sLens)  'Camera Firmware version
					eStruct.EXIF.CameraVersion = sLens
				Case 9
					lOffset = exifString(ctlEXIF, ifd, sLens)  'ownerName
					eStruct.EXIF.OwnerName = Trim(sLens)
				Case 12
					exifLong(ctlEXIF, ifd, lFocal)
					eStruct.EXIF.SerialNumber = lFocal
				Case 144
					lOffset = exifShortArray(ctlEXIF, ifd, iArray)
					eStruct.EXIF.aCanonCF = iArray

				Case Else
					'unknown code 
			End Select
		Catch ex As Exception : DP.dpEx(ex, "Parsing Canon EXIF tag", True)
		End Try
	End Function

	''' <summary>
	''' Returns the size reported by the reader, or 100 for code 0 and for codes that are not
	''' listed.
	''' </summary>
	Private Function GPSParseTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As RalroMex.imageDB.ImageMetaData, ByRef ifd As exifCode.IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As Integer

		Dim lOffset As Integer = 100

		' The GPS record is created on the first nonzero code, so code 0 alone never creates one.
		If lCode Then
			Try : If eStruct.GPS Is Nothing Then eStruct.GPS = New RalroMex.imageDB.GPSData(DP.DPDB.dbSession)

			Catch ex As Exception : DP.dpEx(ex, "Unable to create new GPS Data Objetc", False)
			End Try
		End If
		' use the raw GPS number as the hidden Private field.
		'  and use the converted to decimal number as the public propery

		Select Case lCode
			Case 0
				'  do not do anything... 

			Case 1
				lOffset = exifGPSASCII(ctlEXIF, ifd, eStruct.GPS.sGPSLatRef)
			Case 2
				lOffset = exifGPSNumber(ctlEXIF, ifd, eStruct.GPS.lGPSLattitude)
				' Latitude uses the reference read by code 1, so the conversion only gets the
				' hemisphere right when code 1 is parsed before code 2.
				eStruct.GPS.GPSLatitude = clGPS.ToDecimal(eStruct.GPS.lGPSLattitude,
					eStruct.GPS.sGPSLatRef)
			Case 3
				lOffset = exifGPSASCII(ctlEXIF, ifd, eStruct.GPS.sGPSLongRef)
			Case 4
				lOffset = exifGPSNumber(ctlEXIF, ifd, eStruct.GPS.lGPSLongitude)
				' As with latitude, this depends on code 3 having been parsed before code 4.
				eStruct.GPS.GPSLongitude = clGPS.ToDecimal(eStruct.GPS.lGPSLongitude,
					eStruct.GPS.sGPSLongRef)

			Case 5
				lOffset = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSAltRef)
			Case 6
				lOffset = exifRationalLoad(ctlEXIF, ifd, eStruct.GPS.lGPSAltitude)
				' VB "/" divides as Double, so 12345/10 gives 1234.5 metres, and a zero
				' denominator yields Infinity or NaN instead of throwing.
				eStruct.GPS.GPSAltitude = eStruct.GPS.lGPSAltitude.Numerator / eStruct.GPS.lGPSAltitude.Denominator
			Case 7
				lOffset = exifGPSTime(ctlEXIF, ifd, eStruct.GPS.lGPSTime)
			Case 8
				lOffset = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSSatellites)
			Case 18
				lOffset = exifString(ctlEXIF, ifd, eStruct.GPS.sGPSMapDatum)

		End Select
		Return lOffset

	End Function

	Private Function IPTCParseTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As RalroMex.imageDB.ImageMetaData, ByRef ifd As exifCode.IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As Integer
		' Adds IPTC data to our structure.
		Dim lOffset As Integer = 100		' set to an invalid number (we should see -1, if we don't, there's a problem)
		Dim sText As String
		Dim sKeyword As String

		Try
			If eStruct.IPTC Is Nothing Then eStruct.IPTC = New RalroMex.imageDB.IPTCData(DP.DPDB.dbSession)

			Select Case lCode

				Case 5
					' Object Name
					lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Object_Name)
					' Each case reads the tag a second time into sText so the txtMisc line has
					' text, and lOffset keeps the length from that second read, or -1 if it
					' failed.
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 10
					lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Urgency)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 15 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Category)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 20
					' need to add the keyword(s) to the image's master Trackable list
					'  keywords must be added *before* they are mapped to the image.
					lOffset = IPTCString(ctlEXIF, ifd, sKeyword)
					' The category path is prefixed, so keyword "Sports" is filed as
					' "IPTC\Sports".
					IPTCAddCategory(eStruct, sKeyword, "IPTC\" & sKeyword, False, False)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 25
					lOffset = IPTCString(ctlEXIF, ifd, sKeyword)
					' A failed keyword add is only logged, so the tag is still read and parsing
					' goes on.
					Try : IPTCAddKeyword(eStruct, sKeyword, False, False)
					Catch ex As Exception : DP.dpEx(ex, "Error adding keyword in iptc: " & sKeyword, False)
					End Try
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 40 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Special_Instructions)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 55 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Creation_Date)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 60 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Creation_Time)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 65 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Originating_Program)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 80 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Byline)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 85 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.ByTitle)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 90 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.City)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 95 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.State)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 100 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Country_0)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 101 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Country_1)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 103 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Transref)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 105 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Headline)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 110 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Credit)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 115 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Source)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 120 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Caption)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 122 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Caption_Writer)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case 116 : lOffset = IPTCString(ctlEXIF, ifd, eStruct.IPTC.Copyright)
					lOffset = IPTCString(ctlEXIF, ifd, sText)
				Case Else : lOffset = IPTCString(ctlEXIF, ifd, sText)
					' need to add this code to our unknown list for GUI presentation
			End Select

			If Not txtMisc Is Nothing Then
				' This replaces txtMisc rather than appending to it, and Str adds a leading space
				' for positive codes, so code 25 gives "Code:  25 " followed by the text.
				txtMisc = "Code: " & Str(lCode) & " " & sText & vbCr & vbLf
			End If
		Catch ex As Exception : DP.dpEx(ex, "Error parsing IPTC tag code: " & lCode.ToString, False)

		End Try
		Return lOffset
	End Function

	''' <summary>
	''' Reads longs 0 and 1 in the tag's own byte order and returns sizeRational whatever the values
	''' are.
	''' </summary>
	Private Function exifRationalLoad(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef eRat As exifCode.eRational) As Integer
		Dim bOrder As Short = ctlEXIF.GetTagByteOrder
		Dim lNum, lDenom As Integer
		lNum = ctlEXIF.GetTagDataLong(0, bOrder)
		lDenom = ctlEXIF.GetTagDataLong(1, bOrder)
		eRat.Numerator = lNum
		eRat.Denominator = lDenom
		Return CInt(sizeRational)
	End Function

	''' <summary>
	''' Reads the pair starting at iIndex, so iIndex 2 reads longs 2 and 3.
	''' </summary>
	Private Function exifRationalOffset(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef num As Integer, ByRef denom As Integer, ByRef iIndex As Short) As Integer
		Dim bOrder As Short = ctlEXIF.GetTagByteOrder
		Dim lNum, lDenom As Integer
		lNum = ctlEXIF.GetTagDataLong(iIndex, bOrder)
		lDenom = ctlEXIF.GetTagDataLong(CShort(iIndex + 1), bOrder)
		num = lNum
		denom = lDenom
		Return CInt(sizeRational)
	End Function

	''' <summary>
	''' Same as the overload above, but starting at iIndex, so iIndex 4 reads longs 4 and 5.
	''' </summary>
	Private Function exifRationalLoad(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef eRat As exifCode.eRational, ByRef iIndex As Short) As Integer
		Dim bOrder As Short = ctlEXIF.GetTagByteOrder
		Dim lNum, lDenom As Integer
		lNum = ctlEXIF.GetTagDataLong(iIndex, bOrder)
		lDenom = ctlEXIF.GetTagDataLong(CShort(iIndex + 1), bOrder)

		eRat.Numerator = lNum
		eRat.Denominator = lDenom

		Return CInt(sizeRational)
	End Function

	Private Function exifGPSNumber(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef lArray As exifCode.GPSInfo) As Integer
		' NOT using a recursive GPS value...

		Dim bOrder As Integer = ctlEXIF.GetTagByteOrder		'  the tag's own byte order
		Dim sTemp(8) As Byte

		' using local bOrder... 
		lArray.Degrees.Numerator = ctlEXIF.GetTagDataLong(0, bOrder)
		lArray.Degrees.Denominator = ctlEXIF.GetTagDataLong(1, bOrder)

		lArray.Minutes.Numerator = ctlEXIF.GetTagDataLong(2, bOrder)
		lArray.Minutes.Denominator = ctlEXIF.GetTagDataLong(3, bOrder)

		lArray.Seconds.Numerator = ctlEXIF.GetTagDataLong(4, bOrder)
		lArray.Seconds.Denominator = ctlEXIF.GetTagDataLong(5, bOrder)

		'2 X 4 long words
		Return CInt(sizeGPSLong)

	End Function

	Private Function exifGPSTime(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef lArray As exifCode.GPSTime) As Integer
		' NOT using a recursive GPS value...

		Dim bOrder As Integer = ctlEXIF.GetTagByteOrder		'  the tag's own byte order
		Dim sTemp(8) As Byte

		' using local bOrder... 
		lArray.Hours.Numerator = ctlEXIF.GetTagDataLong(0, bOrder)
		lArray.Hours.Denominator = ctlEXIF.GetTagDataLong(1, bOrder)

		lArray.Minutes.Numerator = ctlEXIF.GetTagDataLong(2, bOrder)
		lArray.Minutes.Denominator = ctlEXIF.GetTagDataLong(3, bOrder)

		lArray.Seconds.Numerator = ctlEXIF.GetTagDataLong(4, bOrder)
		lArray.Seconds.Denominator = ctlEXIF.GetTagDataLong(5, bOrder)

		'2 X 4 long words
		Return CInt(sizeGPSTime)

	End Function

	Private Function exifString(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef sString As String) As Integer

		Dim sTag As String = "none"							' what tag value will be filled into
		Dim sTarget As String = Chr(&HFF)					' 255 characters are removed
		Dim sSub As String = ""								' and dropped
		Dim sTemp As String
		On Error GoTo ErrorMsg

		sTag = ctlEXIF.GetTagDataVBString					' get the string.

		'  some filters put '0xFF' characters in between valid ascii chars.
		'  we'll just remove them seamlessly... rather than check and see every time
		'   if they are needed.
		If Len(sTag) > 1000000 Then										' a message was found that had 4+ million characters...
			DP.dpLog("Found really long exif string, with: ", Len(sTag).ToString, True)
			sTag = ""
		End If

		' The filler characters are dropped, so the returned length counts only the remaining
		' characters.
		sTemp = Replace(sTag, sTarget, sSub)			' a simple two element replace does the job
		sString = Trim(sTemp)								' just in case - remove leading and trailing spaces.
		Return Len(sString)

' Any failure returns 0 and leaves sString as it was, because it is only assigned on success.
ErrorMsg:
		DP.dpError("Reading EXIF String")
		Return 0
	End Function

	Private Function IPTCString(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef sString As String) As Integer
		' don't use dpError on this one, IPTC has lots of numeric tags, that cause it to fail,
		'   usually you only want one tags string. 
		Try : sString = ctlEXIF.IPTCGetTagDataVBString
			' Returns -1 on failure with sString unchanged.
			Return Len(sString)

		Catch ex As Exception : DP.dpEx(ex, "Error reading IPTC info.", True)
			Return -1
		End Try

	End Function

	Private Function exifAFSensor(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef sString As String) As Integer
		Dim eAF As Integer
		' Only the third character decides the position; a string shorter than three characters
		' throws and returns -1.
		Try : eAF = Asc(ctlEXIF.GetTagDataVBString.Chars(2))
			Select Case eAF
				Case 0, 255, 128
					sString = "Top"
				Case 1
					sString = "Center"
				Case 2
					sString = "Bottom"
				Case 8, 3
					sString = "Left"
				Case 16, 4
					sString = "Right"
				' An unlisted value gives an empty string, so the return is 0.
				Case Else
					sString = ""
			End Select
			Return Len(sString)

		Catch ex As Exception : Return -1
		End Try
	End Function

	Private Function exifGPSASCII(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef sString As String) As Integer
		' does not recurse down to sub-levels EXIF records.

		Try : sString = ctlEXIF.GetTagDataVBString
			Return Len(sString)

		Catch ex As Exception : DP.dpEx(ex, "Error reading GPS info.", True)
		End Try
	End Function

	Private Function exifShort(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef ishort As Short, Optional ByVal iForceSwap As Short = -1) As Integer
		Dim bOrder As Short
		Dim sTemp(2) As Byte
		' Only 0 or 1 forces the order; any other value, including the default -1, uses the tag's
		' order, with any nonzero order taken as 1.
		If iForceSwap = 0 OrElse iForceSwap = 1 Then
			bOrder = iForceSwap
		Else ' setting. . .
			If ctlEXIF.GetTagByteOrder() = 0 Then
				bOrder = 0
			Else
				bOrder = 1
			End If
		End If

		Dim iValue As Short = ctlEXIF.GetTagDataShort(0S, bOrder)
		ishort = iValue
		Return 2
	End Function

	Private Function exifEDiffShort(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As exifCode.IFD_Type, ByRef ishort As Short) As Integer
		'  Needed to parse an Exposure Bias Value of 329 (in hex)
		'		exifLong() returns "0.32" instead of the correct "0.3"
		'  Underlying exithandler returns value converted to a 'long'
		'		329 (hex) converts to 809 (decimal)
		'	We grab the high byte and discard the low byte by dividing by 256.
		Dim bOrder As Short

		Dim sTemp(2) As Byte

		If ctlEXIF.GetTagByteOrder() Then
			bOrder = 1
		Else
			bOrder = 0
		End If

		Dim iValue As Short = ctlEXIF.GetTagDataShort(0, 1)
		' Integer division keeps the high byte: 0x0329 is 809, and 809 \ 256 = 3.
		iValue \= 256
		ishort = iValue
		Return 2

	End Function 'exifEDiffShort

#End Region ' " Parse Tags "
End Module
