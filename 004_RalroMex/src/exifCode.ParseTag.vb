' Decodes one EXIF or maker-note tag, read from the DPEXIFCtrl control, into the ImageMetaData
' record. The tag code lCode, and for some codes the directory ifd, pick which typed reader runs:
' exifString, exifShort, exifLong, exifRationalLoad or a specialised helper. Each reader fills
' fields of eStruct.EXIF or eStruct, sometimes converting units on the way. eStruct.EXIF is
' created on first use, so repeated calls build up one record, and the JPEG offset and length
' cases compare against values stored by earlier calls. Some branches write diagnostic text into
' txtMisc instead, most of them only when DP.dpIsGALNORIA() is true.
Option Strict Off
Option Explicit On

Partial Public Module exifCode

#Region "Parsing Functions"

	''' <summary>
	''' txtMisc is an output only for codes 12, 13, 15, 139, 142 and 306. Every other code leaves it
	''' as the caller passed it.
	''' </summary>
	Private Function ParseTag(ByRef ctlEXIF As DPExifLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, ByRef ifd As exifCode.IFD_Type, ByRef lCode As Integer, ByRef lType As Integer, ByRef txtMisc As String) As String

		' Starts at 100, so cases that read nothing leave iResult positive.
		Dim iResult As Integer = 100
		Dim lIndex As Integer
		' Holds 261 bytes (indexes 0 to 260) for the raw byte dumps of codes 13, 15 and 139.
		Dim bData(260) As Byte

		Dim eItem As String
		Dim userComment As String

		Dim sItem As Short
		Dim iItem As Integer
		Dim iIso As Short
		Dim iOrientation As Short

		Dim txtSerialNum As String
		Dim txtNikonSerial As String
		Dim txtResult As String
		Dim txtWB As String

		Dim iOffset As Integer
		Dim iSize As Integer
		Dim ar As eRational = New eRational

		Try

			' The EXIF sub-record is created lazily and bound to the shared database session.
			' Later calls reuse it, so fields set by earlier tags survive.
			If IsNothing(eStruct.EXIF) Then
				eStruct.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)
			End If

			Select Case lCode
					'Copyright: &H8298
				Case EXIF_TAG_COPYRIGHT
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.Copyright)
					'Exposure program &H8822
				Case EXIF_TAG_PROGRAM

					iResult = exifShort(ctlEXIF, ifd, eStruct.EXIF.Program)

					'Exposure: &H829A
				Case EXIF_TAG_EXPOSURE
					iResult = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lShutter)
					exifPrint("Shutter: " & Str(eStruct.EXIF.lShutter.Numerator) & " over " & Str(eStruct.EXIF.lShutter.Denominator))
					Exit Function
					'Shutter speed &H9201
				Case EXIF_TAG_SHUTTER_SPEED
					' The tag holds an APEX value v, where exposure time is 2^-v seconds. Example:
					' v = 7/1 gives 1/128 s, and v = -1/1 gives 2/1 s.
					Dim lTmp2 As New eRational
					Try
						iResult = exifRationalLoad(ctlEXIF, ifd, lTmp2)
						If lTmp2.Numerator / lTmp2.Denominator < 0 Then
							eStruct.EXIF.lShutter.Numerator = 2 ^ (-lTmp2.Numerator / lTmp2.Denominator)
							eStruct.EXIF.lShutter.Denominator = 1
						Else
							eStruct.EXIF.lShutter.Numerator = 1
							eStruct.EXIF.lShutter.Denominator = 2 ^ (lTmp2.Numerator / lTmp2.Denominator)
						End If
					Catch ex As Exception
						eStruct.EXIF.lShutter.Numerator = 0
						eStruct.EXIF.lShutter.Denominator = 1
					End Try
					Exit Function

					'F Stop: &H829D
				Case EXIF_TAG_FSTOP
					iResult = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lFStop)
					exifPrint("fStop: " & Str(eStruct.EXIF.lFStop.Numerator) & " over " & Str(eStruct.EXIF.lFStop.Denominator))
					Exit Function

					'Flash: &H9209
				Case EXIF_TAG_FLASH

					iResult = exifLong(ctlEXIF, ifd, eStruct.EXIF.flashStandardMode)

				Case EXIF_TAG_TIME_ORIG
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.DateTime)
					' CaptureDate is derived from the string just stored, so it must follow the
					' exifString call.
					eStruct.CaptureDate = DP.dpMakeDate(eStruct.EXIF.DateTime)
					exifPrint("Found Date: " & eStruct.EXIF.DateTime)
					Exit Function

				Case EXIF_TAG_EXP_COMP
					iResult = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lEComp)
					exifPrint("Ecomp: " & Str(eStruct.EXIF.lEComp.Numerator) & " over " & Str(eStruct.EXIF.lEComp.Denominator))
					Exit Function

					'Maximum Aperture
				Case EXIF_TAG_MAX_AP
					iResult = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lMaxAperture)
					Exit Function

				Case EXIF_TAG_METER_MODE
					iResult = exifShort(ctlEXIF, ifd, eStruct.EXIF.meteringMode)
					exifPrint("Metering Mode: " & Str(eStruct.EXIF.meteringMode))
					Exit Function

					'Focal length: &H920A
				Case EXIF_TAG_FOCAL
					iResult = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lFocal)
					exifPrint("Focal length: " & Str(eStruct.EXIF.lFocal.Numerator) & " over " & Str(eStruct.EXIF.lFocal.Denominator))
					Exit Function

					'Original Subsec
				Case EXIF_TAG_ORIG_SUBSEC
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.subSecond)
					' Val reads "0" and text that is not numeric as 0, so those become "00". Other
					' values are kept with surrounding spaces trimmed.
					If Val(eStruct.EXIF.subSecond) <> 0 Then
						eStruct.EXIF.subSecond = Trim(eStruct.EXIF.subSecond)
					Else
						eStruct.EXIF.subSecond = "00"
					End If

					'Color space
				Case EXIF_TAG_EXIF_COLOR_SPACE
					iResult = exifShort(ctlEXIF, ifd, eStruct.EXIF.iColorSpace)
					exifPrint("Color space is: " & Str(eStruct.EXIF.iColorSpace))
					Exit Function

					'Width: &HA002/Exif
				Case EXIF_TAG_PIXELX
					' 3 = SHORT
					If ctlEXIF.GetTagType = 3 Then
						iResult = exifShort(ctlEXIF, ifd, sItem)
						eStruct.Width = sItem
					Else
						iResult = exifLong(ctlEXIF, ifd, eStruct.Width)
					End If

					'Height: &HA003/Exif
				Case EXIF_TAG_PIXELY
					If ctlEXIF.GetTagType = 3 Then
						iResult = exifShort(ctlEXIF, ifd, sItem)
						eStruct.Height = sItem
					Else
						iResult = exifLong(ctlEXIF, ifd, eStruct.Height)
					End If

				' Code &H1 is accepted and does nothing.
				Case &H1

				Case &H2 'Nikon ISO
					iResult = exifLong(ctlEXIF, ifd, iItem)
					' Must compare in Nikon is using word Order (Intel format)??
					If iItem < 32000 Then
						eStruct.EXIF.NikonISO = iItem
					Else
						If ctlEXIF.GetTagByteOrder Then
							eStruct.EXIF.NikonISO = iItem And 32767 ' skip 16th bit, if found
						Else
							eStruct.EXIF.NikonISO = iItem \ 65536 ' Shift word to the right
						End If
					End If

					'Serial number
				Case &H1D, &HA0
					' Always reads from the maker-note directory, whatever ifd was passed. The
					' stored serial is trimmed and cut to 32 characters.
					iResult = exifString(ctlEXIF, IFD_Type.IFD_MAKERNOTE, txtSerialNum)
					eStruct.EXIF.SerialNumberString = Left(Trim(txtSerialNum), 32)

					'Image Note: iItem String
				Case EXIF_TAG_USER_COMMENT
					iResult = exifString(ctlEXIF, ifd, userComment)
					' iResult is treated as the string length. The first 8 characters are skipped,
					' matching the 8-byte character-code prefix that EXIF puts on the user
					' comment. Characters are copied until one with code 0 or 255 appears. With 8
					' characters or fewer, OwnerName is left unchanged.
					If iResult > 8 Then
						For lIndex = 8 To iResult - 1
							If Asc(userComment.Chars(lIndex)) > 0 And Asc(userComment.Chars(lIndex)) < 255 Then
								eItem = eItem + CType(userComment.Chars(lIndex), Char)
							Else
								Exit For
							End If
						Next
						eStruct.EXIF.OwnerName = eItem

					End If

					' Retrieve Focal Distance

				Case &H91
					iResult = exifString(ctlEXIF, ifd, txtNikonSerial)
					' Only character 44 is used, and it is converted as 10^(code/40). Example:
					' code 80 gives 10^2 = 100. Codes 0 and 255 leave NikonDistance unchanged.
					If iResult > 45 Then
						If Asc(txtNikonSerial.Chars(44)) > 0 AndAlso Asc(txtNikonSerial.Chars(44)) < 255 Then
							eStruct.EXIF.NikonDistance = 10 ^ (Asc(txtNikonSerial.Chars(44)) / 40)
						End If
					End If
					' Retrieve Iso
				Case EXIF_TAG_ISO
					iResult = exifShort(ctlEXIF, ifd, iIso)
					eStruct.EXIF.Iso = iIso
					' Image Orientation (Rotation)
				Case 274
					iResult = exifShort(ctlEXIF, ifd, iOrientation)
					eStruct.EXIF.Orientation = iOrientation

					' Orientation 8 maps to 90 degrees, 6 and 2 map to 270, and every other value
					' maps to 0.
					Select Case iOrientation
						'Rotated in Photoshop
						Case 8
							eStruct.Rotation = 90
						Case 6, 2
							eStruct.Rotation = 270
						Case 1, 0
							eStruct.Rotation = 0
						Case Else
							eStruct.Rotation = 0

					End Select

				Case 3585
					iResult = exifString(ctlEXIF, ifd, txtResult)
					' Dev-Tech-71 Model Info: Canon Image#
					If DP.dpIsGALNORIA() AndAlso iResult > 0 AndAlso Len(txtResult) > 18 Then
						' Only runs when DP.dpIsGALNORIA() is true. Value 99 and values outside 99
						' to 113 leave RawRotation unchanged.
						Select Case Asc(txtResult.Chars(18))
							Case 99
							Case 100 To 112
								eStruct.RawRotation = 90
							Case 113
								eStruct.RawRotation = 270
						End Select
					End If

					' Artist
				Case 315
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.Artist)

					' Image description
				Case 270
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.Description)

				Case 3
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.Color)
					exifPrint("Image Color: " & eStruct.EXIF.Color)

				Case 141
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.ColorSpace)
					exifPrint("Image Color space: " & eStruct.EXIF.ColorSpace)

				Case 144
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.LightSource)
					exifPrint("Image Lightsource: " & eStruct.EXIF.LightSource)

				Case 4
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.Quality)
					exifPrint("Image Quality: " & eStruct.EXIF.Quality)

				Case 129
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.Tone)
					exifPrint("Image Tone: " & eStruct.EXIF.Tone)

				Case 5
					iResult = exifString(ctlEXIF, ifd, txtWB)
					eStruct.EXIF.WB = txtWB
					exifPrint("Image WB: " & eStruct.EXIF.WB)

				Case 11
					iResult = exifShort(ctlEXIF, ifd, eStruct.EXIF.WBAdj)
					exifPrint("Image WB Adjustment: " & Str(eStruct.EXIF.WBAdj))

				Case 6
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.Sharpen)
					exifPrint("Image Sharpening: " & eStruct.EXIF.Sharpen)

				Case 7
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.FocusMode)
					exifPrint("Image focus mode: " & eStruct.EXIF.FocusMode)

				Case 8
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.FlashMode)
					exifPrint("Image flash mode: " & eStruct.EXIF.FlashMode)

				Case 9
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.FlashSetting)
					exifPrint("Image flash setting: " & eStruct.EXIF.FlashSetting)

					' AF sensor position
				Case 136
					iResult = exifAFSensor(ctlEXIF, ifd, eStruct.EXIF.AFPos)

				Case 271
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.Make)
					exifPrint("Camera Make: " & eStruct.EXIF.Make)

				Case 272
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.Model)
					exifPrint("Camera Model: " & eStruct.EXIF.Model)

				' These codes, like the empty cases further down, are recognised and skipped. The
				' effect is the same as Case Else.
				Case 282, 283, 296

					' Camera software version
				Case 305
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.CameraVersion)

				Case 306
					' Stores the tag code and exifOther's text for the tag's type, ending with
					' vbLf & vbCr. The record is not updated.
					txtMisc = "Tag: " & Str(lCode) & " " & exifOther(ctlEXIF, ifd, lType) & vbLf & vbCr

					' Lens focal range and maximum apertures
				Case 132
					' The four rationals are read at positions 0, 2, 4 and 6, two apart for each
					' rational. iResult keeps only the last call's result.
					iResult = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lFocalMin, 0)
					iResult = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lFocalMax, 2)
					iResult = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lApMaxWide, 4)
					iResult = exifRationalLoad(ctlEXIF, ifd, eStruct.EXIF.lApMaxLong, 6)

					' Lens type
				Case 131
					iResult = exifShort(ctlEXIF, ifd, eStruct.EXIF.LensType, 0)

				Case EXIF_TAG_VERSION

				Case EXIF_TAG_DATE_DIGITIZED

				Case 37121, 37122, EXIF_TAG_MAKER_NOTE

				Case EXIF_TAG_DATE_ORIG_SUBSEC

				Case EXIF_TAG_DATE_DIGI_SUBSEC

				Case 40960, 40965, EXIF_TAG_FILE_SOURCE, 41730

				Case 12
					' The bias array is always stored. The GALNORIA path then re-reads the same
					' tag as four rationals into txtMisc, using the "T12" labels.
					iResult = exifBiasArray(ctlEXIF, ifd, eStruct)
					If DP.dpIsGALNORIA() Then
						iResult = exifRationalLoad(ctlEXIF, ifd, ar, 0)
						txtMisc = "T12, R1: " & displayRational(ar)
						iResult = exifRationalLoad(ctlEXIF, ifd, ar, 2)
						txtMisc = txtMisc & vbCr & "T12, R2: " & displayRational(ar)
						iResult = exifRationalLoad(ctlEXIF, ifd, ar, 4)
						txtMisc = txtMisc & vbCr & "T12, R3: " & displayRational(ar)
						iResult = exifRationalLoad(ctlEXIF, ifd, ar, 6)
						txtMisc = txtMisc & vbCr & "T12, R4: " & displayRational(ar)
					End If

				Case 151
					iResult = exifHiddenInfo(ctlEXIF, ifd, eStruct)

				' Same pattern as code 12, including the "T12" labels, but the array goes into
				' aColorBalance.
				Case 142
					iResult = exifBalanceArray(ctlEXIF, ifd, eStruct.EXIF.aColorBalance)
					If DP.dpIsGALNORIA() Then
						iResult = exifRationalLoad(ctlEXIF, ifd, ar, 0)
						txtMisc = "T12, R1: " & displayRational(ar)
						iResult = exifRationalLoad(ctlEXIF, ifd, ar, 2)
						txtMisc = txtMisc & vbCr & "T12, R2: " & displayRational(ar)
						iResult = exifRationalLoad(ctlEXIF, ifd, ar, 4)
						txtMisc = txtMisc & vbCr & "T12, R3: " & displayRational(ar)
						iResult = exifRationalLoad(ctlEXIF, ifd, ar, 6)
						txtMisc = txtMisc & vbCr & "T12, R4: " & displayRational(ar)
					End If

				Case 513
					' Under the Nikon thumbnail directory, the value read is made absolute by
					' adding MakerNoteOffset. Under the Nikon JPEG directory, only the exact D70
					' Ver.1.00 camera gets that adjustment. Other cameras keep the larger of the
					' stored JPEGOff and the new value, so the order of tags across directories
					' affects the result.
					If ifd = IFD_Type.IFD_NIKON_THUMB Then
						iResult = exifLong(ctlEXIF, ifd, iOffset)
						eStruct.EXIF.TurboOff = iOffset + ctlEXIF.MakerNoteOffset
					ElseIf ifd = IFD_Type.IFD_NIKON_JPEG Then
						iResult = exifLong(ctlEXIF, ifd, iSize)
						If eStruct.IsCamera("NIKON CORPORATION", "NIKON D70", "Ver.1.00") Then
							eStruct.EXIF.JPEGOff = iSize + ctlEXIF.MakerNoteOffset
						Else
							If iSize > eStruct.EXIF.JPEGOff Then eStruct.EXIF.JPEGOff = iSize
						End If
					End If

				Case 273
					If ifd = IFD_Type.IFD_IMAGE Then
						' Only the two listed Canon models in the image directory fill TurboOff.
						' These reads do not update iResult.
						If eStruct.IsCamera("CANON", "Canon EOS-1D Mark II", "") OrElse eStruct.IsCamera("CANON", "Canon EOS 20D", "") Then
							exifLong(ctlEXIF, ifd, eStruct.EXIF.TurboOff)
						End If
					End If

				Case 279
					If ifd = IFD_Type.IFD_IMAGE Then
						If eStruct.IsCamera("CANON", "Canon EOS-1D Mark II", "") OrElse eStruct.IsCamera("CANON", "Canon EOS 20D", "") Then
							exifLong(ctlEXIF, ifd, eStruct.EXIF.TurboLen)
						End If
					End If

				Case 514
					' Length counterpart of code 513. For the Nikon JPEG directory the largest
					' value seen is kept.
					If ifd = IFD_Type.IFD_NIKON_THUMB Then
						iResult = exifLong(ctlEXIF, ifd, eStruct.EXIF.TurboLen)
					ElseIf ifd = IFD_Type.IFD_NIKON_JPEG Then
						iResult = exifLong(ctlEXIF, ifd, iSize)
						If iSize > eStruct.EXIF.JPEGLen Then eStruct.EXIF.JPEGLen = iSize
					End If

				Case 13
					If DP.dpIsGALNORIA() Then
						' Each byte read is appended to txtMisc behind "::". Nothing is written
						' when exifBytes returns 0 or less.
						iResult = exifBytes(ctlEXIF, ifd, bData)
						If iResult > 0 Then
							txtMisc = "Tag13, Bytes: "
							For lIndex = 0 To iResult - 1
								txtMisc = txtMisc & "::" & Format(bData(lIndex), "")
							Next
						End If
					End If

					'Compensation difference
					'＊14 EDiff (changes when image is digitized)
				Case 14
					' The stored value is in twelfths. Example: sItem = -6 gives -6/12 = -0.5. The
					' rational is set only when the reader returns nonzero.
					iResult = exifEDiffShort(ctlEXIF, ifd, sItem)
					If iResult <> 0 Then
						eStruct.EXIF.lEDiff.Numerator = sItem
						eStruct.EXIF.lEDiff.Denominator = 12
					End If
				Case 18
					iResult = exifEDiffShort(ctlEXIF, ifd, sItem)
					If iResult <> 0 Then
						eStruct.EXIF.lFComp.Numerator = sItem
						eStruct.EXIF.lFComp.Denominator = 12
					End If

				Case 15
					If DP.dpIsGALNORIA() Then
						iResult = exifBytes(ctlEXIF, ifd, bData)
						If iResult > 0 Then
							txtMisc = "Tag15, Bytes: "
							For lIndex = 0 To iResult - 1
								txtMisc = txtMisc & "::" & Format(bData(lIndex), "")
							Next
						End If
					End If

				Case 139
					If DP.dpIsGALNORIA() Then
						iResult = exifBytes(ctlEXIF, ifd, bData)
						If iResult > 0 Then
							txtMisc = "Tag139, Bytes: "
							For lIndex = 0 To iResult - 1
								txtMisc = txtMisc & "::" & Format(bData(lIndex), "")
							Next
						End If
					End If

					' Hue
				Case 146
					iResult = exifLong(ctlEXIF, ifd, iItem)
					' iResult is used as a Boolean, so any nonzero result counts as success.
					' Values above 33000 are reduced to their upper 16 bits. Only 0 to 99 is
					' stored, and anything else leaves Hue unchanged.
					If iResult Then
						If iItem > 33000 Then
							iItem = iItem \ 65536
						End If
						If iItem >= 0 And iItem < 100 Then eStruct.EXIF.Hue = iItem
					End If

				Case 149 'NOISE
					iResult = exifString(ctlEXIF, ifd, eStruct.EXIF.NR)

				Case Else

			End Select

			If iResult <= 0 Then
			Else
				Debug.Write("")
			End If

		Catch ex As Exception
			' Errors are logged with the directory and tag code and not rethrown, so the caller
			' can continue with the next tag.
			DP.dpEx(ex, "Error parsing image data in IFD: " & Str(ifd) & " for code: " & Str(lCode), False)

		End Try

	End Function

#End Region


End Module
