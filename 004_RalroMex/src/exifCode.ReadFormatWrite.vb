' Reads tag values from the DPEXIFCtrl control, turns EXIF values held in ImageMetaData into
' display text, and writes IPTC fields back to image files. The reading helpers work on whichever
' tag the control is currently on, use the control's byte-order flag, and hand values back through
' ByRef parameters. The display functions build on each other: flash and lens text call
' displayNormalRational, and both rational formatters first pass their parts through
' exifRoundRational. The IPTC writers open the file in a new control, change tags, save, and close
' and release the control in a Finally block.
Imports RalroMex.imageDB
Imports DPEXIFLib
Imports DP2LLib
Imports System.IO
Imports System.Runtime.InteropServices
Partial Public Module exifCode

#Region "Supporting: Reading & Display"

    ''' <summary>
    ''' Reads the current tag as an array of 16-bit values in the byte order the control reports,
    ''' and returns the element count from GetTagLength. ReDim takes an upper bound, so ishort gets
    ''' length + 1 slots and only indexes 0 to length - 1 are filled.
    ''' </summary>
    Private Function exifShortArray(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef ishort() As Short) As Integer
        Dim counter, returnValue, length As Integer
        Dim shortOrder As Short
        Dim Tab() As Byte
        ReDim Tab(2)
        'Get short order
        If ctlEXIF.GetTagByteOrder() Then
            ' The control's byte-order flag becomes the 1/0 order code that GetTagDataShort
            ' expects for each element.
            shortOrder = 1
        Else
            shortOrder = 0
        End If

        'get Length
        length = ctlEXIF.GetTagLength()

        'Populate Array
        ReDim ishort(length)
        For counter = 0 To length - 1
            ishort(counter) = ctlEXIF.GetTagDataShort(counter, shortOrder)
        Next
        Return length
    End Function

    ''' <summary>
    ''' Reads the first 32-bit value of the current tag into lParam, using the same 1/0 order code
    ''' as exifShortArray. The function returns 4, the byte size of one long, not the value itself.
    ''' </summary>
    Private Function exifLong(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lParam As Integer) As Integer
        Dim shortOrder As Short
        Dim returnValue As Integer
        Dim bIntel As Boolean 'True for Intel, False for Motorla
        Dim Tab(2) As Byte

        'Get short order
        bIntel = CBool(ctlEXIF.GetTagByteOrder())
        If ctlEXIF.GetTagByteOrder() Then
            shortOrder = 1
        Else
            shortOrder = 0
        End If

        'output Value
        returnValue = ctlEXIF.GetTagDataLong(0, shortOrder)
        lParam = returnValue
        Return 4 'Bytes per long
    End Function

    ''' <summary>
    ''' Copies up to 260 bytes of the current tag into a local buffer and hands back only the first
    ''' byte through tbyte. It returns what GetTagData reports; any exception gives 0 and leaves
    ''' tbyte as it was.
    ''' </summary>
    Private Function exifByte(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef tbyte As Byte) As Integer
        Dim vParam(260) As Byte
        Try
            Dim iReturn As Integer = ctlEXIF.GetTagData(vParam, 260)
            tbyte = vParam(0)
            Return iReturn
        Catch ex As Exception
            Return 0
        End Try
    End Function

    'Only works for DP1 Custom functions
    Private Function exifBytes(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef tbytes() As Byte) As Integer
        Return 0
    End Function

    'Hidden Flash Compenstation Info for Nikons
    '   at http://www.exif.org/deh/dehdata.html ...
    '#define FLASH_COMP_D2H                    9
    '#define FLASH_COMP_D100                   72
    '#define FLASH_COMP_D70                    20
    'No detail information was found for Nikon D2X images. Some Web sites indicate that the D2X and D2HS use the best guess is the D2H offsets for flash compensation
    Private Function exifHiddenInfo(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByVal eStruct As ImageMetaData) As Integer
        ' Derives red and blue flash bias ratios from a text tag read through exifString, only for
        ' the camera groups in the Select. Other models leave the bias fields untouched.
        Dim iTemp, iOff As Integer
        Dim lp As Single
        Dim cTemp As String 'ok
        Dim RND As Integer
        Dim FCInc, FCDbl, A, B As Integer
        ' The model picks the starting character offset inside the tag string. Each pair of
        ' characters after it is treated as one 16-bit number.
        Select Case UCase(eStruct.EXIF.Model)
            Case "NIKON D100"
                iOff = 72 'FLASH_COMP_D100
            Case "NIKON D70"
                iOff = 20 'FLASH_COMP_D70
            Case "NIKON D2H", "NIKON D2HS"
                iOff = 9 'FLASH_COMP_D2H
            Case Else
                Exit Function
        End Select
        '' Load in ASCII FAEB tag
        iTemp = exifString(ctlEXIF, ifd, cTemp)
        ' Chooses which character of a pair is the low byte. In this branch the first character is
        ' low (times 1) and the second is high (times 256); otherwise the weights swap.
        If ctlEXIF.GetMakerNoteByteOrder = 0 OrElse UCase(eStruct.EXIF.Model) = "NIKON D2H" OrElse UCase(eStruct.EXIF.Model) = "NIKON D2X" OrElse UCase(eStruct.EXIF.Model) = "NIKON D2HS" Then
            FCInc = 1
            FCDbl = 256
        Else
            FCInc = 256
            FCDbl = 1
        End If
        'Collect R (left) flash comp
        iTemp = (Asc(cTemp.Chars(iOff + 1)) * FCDbl) + (Asc(cTemp.Chars(iOff)) * FCInc)
        If eStruct.EXIF.Model = "NIKON D100" Then
            RND = 256
        Else
            RND = (Asc(cTemp.Chars(iOff + 3)) * FCDbl) + (Asc(cTemp.Chars(iOff + 2)) * FCInc)
        End If
        '
        lp = CSng(iTemp / RND)
        If (lp > 0.25 And lp < 4) Then
            eStruct.EXIF.BiasArray_RBias = lp
        Else
            eStruct.EXIF.BiasArray_RBias = 0
        End If
        'Collect B (right) flash comp
        If eStruct.EXIF.Model = "NIKON D100" Then
            ' For the model with offset 72, the blue value comes from the second pair and the
            ' divisor is fixed at 256. The other models read a value pair and then a divisor pair
            ' further on.
            iTemp = (Asc(cTemp.Chars(iOff + 3)) * FCDbl) + (Asc(cTemp.Chars(iOff + 2)) * FCInc)
            RND = 256
        Else
            iTemp = (Asc(cTemp.Chars(iOff + 5)) * FCDbl) + (Asc(cTemp.Chars(iOff + 4)) * FCInc)
            RND = (Asc(cTemp.Chars(iOff + 7)) * FCDbl) + (Asc(cTemp.Chars(iOff + 6)) * FCInc)
        End If
        If eStruct.EXIF.Model = "NIKON D100" Then
            RND = 256
        End If
        lp = CSng(iTemp / RND)
        ' The blue bias is kept only when the red bias was accepted, so a rejected red value also
        ' zeroes blue. Green is always set to 1 as the reference.
        If eStruct.EXIF.BiasArray_RBias > 0 And lp > 0.25 And lp < 4 Then
            eStruct.EXIF.BiasArray_BBias = lp
        Else
            eStruct.EXIF.BiasArray_BBias = 0
        End If
        eStruct.EXIF.BiasArray_GBias = 1
    End Function

    'Translate all other not yet displayed tags
    Private Function exifOther(ByRef ctlEXIF As DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef lType As Integer) As String
        ' Formats the current tag as labelled text by its EXIF type code. Byte, ASCII, short and
        ' rational values are read and shown; the other listed types get fixed placeholder
        ' strings; an unlisted code exits with Nothing.
        Dim temp, cTemp As String
        Dim iTemp As Short
        Dim bTemp As Byte
        On Error GoTo ErrHand
        Dim rTemp As New eRational

        Select Case lType
            Case 1 'Byte
                exifByte(ctlEXIF, ifd, bTemp)
                ' Str puts a leading space before non-negative numbers, so a byte of 5 shows as
                ' "Byte:  5".
                temp = "Byte: " & Str(bTemp)
                Return temp
            Case 2 'ASCII
                exifString(ctlEXIF, ifd, cTemp)
                temp = "ASCII: " & cTemp
                Return temp
            Case 3 'Short
                exifShort(ctlEXIF, ifd, iTemp, -1)
                temp = "Short: " & Str(iTemp)
                Return temp
            Case 4 'Long
                Return "Long?"
            Case 5 'Rational
                exifRationalLoad(ctlEXIF, ifd, rTemp)
                temp = "Rational: " & displayRational(rTemp)
                Return temp
            Case 7 'Undefined
                Return "Undefined?"
            Case 9 'Signed Long
                Return "Signed Long?"
            Case 10 'Signed Rational
                Return "Signed Rational?"
            Case Else
                Exit Function
        End Select
' Reached only when a read raises an error, since every listed case returns first. The caller then
' gets an empty string.
ErrHand:
        Debug.WriteLine("Error parsing other image data in IFD: " & Str(ifd) & " for code: " & Str(lType))
        Return ""
    End Function
#End Region

#Region "Support: Data Conversion & Formatting (EXIF Only)"
    Public Function swapLongBytes(ByVal lIn As Integer) As Integer
        Return lIn
    End Function
    ''' <summary>
    ''' Trim drops the space Str adds in front of non-negative numbers, so 42 becomes "42".
    ''' displayLong keeps the space, giving " 42".
    ''' </summary>
    Public Function displayShort(ByRef sIn As Short) As String
        Dim sTemp As String
        sTemp = Trim(Str(sIn))
        Return sTemp
    End Function
    Public Function displayLong(ByRef sIn As Integer) As String
        Dim sTemp As String
        sTemp = Str(sIn)
        Return sTemp
    End Function

    Public Function displayUnsigned(ByRef lInput As Integer) As String
        Dim sTemp As String
        Dim i, A, B, C, D As Short 'Input
        Return sTemp
    End Function

    ''' <summary>
    ''' Maps the EXIF metering-mode code to a label, and values above 7 give "Unknown". Code 5
    ''' depends on the maker: it returns "Matrix" when the first five characters of Make match the
    ''' brand in the test, ignoring case.
    ''' </summary>
    Public Function displayMeteringMode(ByRef eStruct As ImageMetaData, ByRef sIn As Short) As String
        Select Case sIn
            Case 0 'Average
                Return "Un-Identified"
            Case 1 'Center weight
                Return "Center-weighted"
            Case 2 'Average center
                Return "Ave. Center-weighted"
            Case 3 'Spot
                Return "Spot"
            Case 4 'Multi spot
                Return "Multi-Spot"
            Case 5 'Evaluative
                If LCase(Left(eStruct.EXIF.Make, 5)) = "nikon" Then
                    Return "Matrix"
                Else
                    Return "Evaluative"
                End If
            Case 6 'Partial
                Return "Partial"
            Case 7 'Other
                Return "Un-Identified"
            Case Else
                Return "Unknown"
        End Select
    End Function

    Public Function swapShortBytes(ByRef sIn As Short) As Short
        Return sIn
    End Function


    'for swapping eXIF Byte Order Shorts
    Public Function swapEXIFShortBytes(ByRef sIn As Short) As Short
        ' Swaps the two bytes of a 16-bit value without overflowing Short arithmetic. The result's
        ' sign bit comes from the input's low byte.
        Dim B1, B2, B3, B4, B5 As Short
        Dim C1, C2, C3 As Short
        Dim t2 As Short
        B1 = sIn And 511
        B2 = sIn And 767
        B3 = B1 And B2
        t2 = -256

        ' Only the low byte survives the mask, since 511 And 767 is 255, and it is moved up by one
        ' byte, its top bit becoming the sign. The high byte is moved down. For example, 258 (bytes
        ' 01 02) gives 2*256 + 1 = 513, and -32767 (bytes 80 01) gives 1*256 + 128 = 384.
        C2 = (sIn And B3 And 127) * 256 - (sIn And 128) * 256 '256
        ' Masking with -256 leaves the high byte sign-extended, so for -32767 the division gives
        ' -128, and the And 255 turns that into 128.
        C3 = ((sIn And t2) \ 256) And 255 '1

        B5 = C2 + C3
        Return B5
    End Function

    ''' <summary>
    ''' Turns a rational into display text after the near-one collapse in exifRoundRational. 0/0
    ''' gives "" and a zero numerator gives "0". A numerator larger than the denominator gives a
    ''' decimal, such as 5/2 to "2.5"; equal parts give "1"; smaller numerators give a fraction such
    ''' as "1/250".
    ''' </summary>
    Public Function displayRational(ByVal rIn As eRational) As String
        Dim rOne, rTwo As Integer
        Dim iReport As Short
        Dim sTemp, s2, s3 As String
        If rIn.Numerator = 0 And rIn.Denominator = 0 Then
            Return ""
        ElseIf rIn.Numerator = 0 Then
            Return "0"
        End If
        rOne = swapLongBytes(rIn.Numerator)
        rTwo = swapLongBytes(rIn.Denominator)
        exifRoundRational(rOne, rTwo)
        If rOne > rTwo Then
            Return Trim(Str(rOne / rTwo))
        ElseIf rOne = 0 Then
            Return "0" & "/" & Trim(Str(rTwo))
        ElseIf rOne < 0 Then
            ' A negative numerator is shown with a spaced slash built from the absolute values, so
            ' -3/4 becomes "-3 / 4".
            Return "-" & Trim(Str(Math.Abs(rOne))) & " / " & Trim(Str(Math.Abs(rTwo)))
        ElseIf rOne = rTwo Then
            Return "1"
        Else
            Return Trim(Str(rOne)) & "/" & Trim(Str(rTwo))
        End If
    End Function


    ''' <summary>
    ''' Works like displayRational but rounds decimals to one place and writes small values as 1
    ''' over the whole-number quotient. For example, 28/10 gives "2.8", 10/1250 gives "1/ 125", and
    ''' -1/3 gives " - 1 / 3".
    ''' </summary>
    Public Function displayNormalRational(ByVal rIn As eRational) As String
        Dim rOne, rTwo As Integer
        Dim iReport As Short
        Dim sTemp, s2, s3 As String
        Dim rLong As Single
        If rIn.Numerator = 0 And rIn.Denominator = 0 Then
            Return ""
        ElseIf rIn.Numerator = 0 Then
            Return "0"
        ElseIf rIn.Numerator = -1 * rIn.Denominator Then 'Handle common long number case
            Return "-1"
        ElseIf rIn.Numerator = rIn.Denominator Then
            Return "1"
        End If
        rOne = swapLongBytes(rIn.Numerator)
        rTwo = swapLongBytes(rIn.Denominator)
        exifRoundRational(rOne, rTwo)
        If rOne > rTwo Then
            rLong = CSng(rOne / rTwo)
            Return Trim(Str(Math.Round(CDbl(rLong), 1)))
        ElseIf rOne = 0 Then
            Return "0"
        ElseIf rOne < 0 And Math.Abs(rOne) > Math.Abs(rTwo) Then
            rLong = CSng(System.Math.Abs(rOne / rTwo))
            If Math.Abs(rOne) < rTwo Then
                Return "-" & Trim(Str(Math.Round(CDbl(rLong), 1)))
            Else
                Return "-" & Trim(Str(Math.Round(CDbl(rLong), 1)))
            End If
        ElseIf rOne < 0 Then
            Return " - " & Trim(Str(Math.Round(Math.Abs(rOne), 0))) & " / " & Trim(Str(Math.Round(rTwo, 0)))
        ElseIf rOne = rTwo Then
            Return "+ 1"
        Else
            ' Integer division drops the remainder, so 3/1000 gives "1/ 333".
            Return "1/ " & Trim(Str(rTwo \ rOne))
        End If

    End Function

    'Simplify RationalNumbers EXCEPT when the difference is 0!
    'Changes both varibales
    Private Sub exifRoundRational(ByRef rOne As Integer, ByRef rTwo As Integer)
        ' Only pairs with both parts beyond 10000 in magnitude are changed. With the same sign and
        ' within 10 of each other they become 1/1, as 20004/20000 does. With opposite signs they
        ' become -1/1 whenever the numerator's magnitude minus the denominator's is under 10, as
        ' -20003 over 20000 does.
        If (rOne > 10000 And rTwo > 10000) Or (rOne < -10000 And rTwo < -10000) Then
            If Math.Abs(rOne - rTwo) < 10 Then
                rOne = 1
                rTwo = 1
            End If
        ElseIf (rOne > 10000 And rTwo < -10000) Or (rOne < -10000 And rTwo > 10000) Then
            If Math.Abs(rOne) - Math.Abs(rTwo) < 10 Then
                rOne = -1
                rTwo = 1
            End If
        End If
    End Sub


    Private Function ExifPrint(ByRef sPrint As String, Optional ByRef iFlags As Short = 0) As Short

    End Function

    'Translate Nikon ISO values
    'For the allowed data values for Nikon cameras, see document
    'http://www.exif.org/deh.html
    Public Function displayNikonISO(ByRef iNikonISO As Short) As String
        ' Returns the ISO code as plain digits. Codes 0 to 3 leave the string unassigned, so the
        ' caller gets Nothing.
        Dim sTemp As String
        Select Case iNikonISO
            Case 0 'No correlation (to data sheet) or no useful information
            Case 1 'No correlation (to data sheet) or no useful information
            Case 2 'No correlation (to data sheet) or no useful information
            Case 3 'No correlation (to data sheet) or no useful information
            Case Else
                sTemp = Format(iNikonISO)
        End Select
        Return sTemp
    End Function


    'Get Flash status from general eStruct
    Public Function displayNikonFlash(ByRef eStruct As ImageMetaData) As String
        ' Builds a flash description from mode, setting and compensation; unlisted mode and
        ' setting codes pass through as they are. For example, mode "REAR", setting "NEW_TTL" and
        ' compensation -1/3 give "Rear-curtain sync, D-TTL  - 1 / 3". The two spaces come from the
        ' separator plus the rational's leading space.
        If eStruct.EXIF.FlashUsed() = False Then
            Return "(none)"
        End If


        ' An empty mode is also treated as no flash, even when FlashUsed reports true.
        If Len(eStruct.EXIF.FlashMode) = 0 Then Return "(none)"
        Dim sTemp, s2, s3 As String

        'Handle Readability Changes
        Select Case eStruct.EXIF.FlashMode
            Case "NORMAL"
                sTemp = "Front-curtain sync"
            Case "SLOW"
                sTemp = "Front-curtain, slow"
            Case "REAR"
                sTemp = "Rear-curtain sync"
            Case Else
                sTemp = eStruct.EXIF.FlashMode
        End Select
        Select Case eStruct.EXIF.FlashSetting
            Case ""
                s2 = ""
            Case "NEW_TTL"
                s2 = ", D-TTL"
            Case "EXTERNAL"
                s2 = ", Auto"
            Case "MANUAL"
                s2 = ", Manual"
            Case Else
                s2 = ", " & eStruct.EXIF.FlashSetting
        End Select
        sTemp = sTemp & s2
        If eStruct.EXIF.lFComp.Numerator <> 0 Then sTemp = sTemp & " " & displayNormalRational(eStruct.EXIF.lFComp)

        Return sTemp
    End Function

    ''' <summary>
    ''' Builds a map-page address from the GPS latitude and longitude as signed decimal degrees and
    ''' opens it with webCode.webBrowseURL. A zero latitude-degrees denominator is taken as no GPS
    ''' data and only shows a message.
    ''' </summary>
    Public Sub GPSMap(ByVal pImage As clImage)
        Dim dbls As Double
        Dim eStruct As ImageMetaData
        eStruct = pImage.Meta
        Dim sTemp As String
        sTemp = "http://www.topozone.com/map.asp?"

        If eStruct.GPS.lGPSLattitude.Degrees.Denominator = 0 Then
            MsgBox("Can't find GPS data in image.", vbInformation)
        Else

            'Lattitude: "N": Positive; "S": Negative "lat=38.9072&lon=-77.0369
            sTemp = sTemp & "lat="
            ' South latitudes, and west longitudes below, get a leading minus sign. Whole degrees
            ' come from integer division of the degree rational.
            If LCase(Trim(eStruct.GPS.sGPSLatRef)) = "s" Then sTemp = sTemp & "-"
            sTemp = sTemp & Trim(Str(eStruct.GPS.lGPSLattitude.Degrees.Numerator \ eStruct.GPS.lGPSLattitude.Degrees.Denominator))
            If eStruct.GPS.lGPSLattitude.Minutes.Numerator > 0 Then
                ' Minutes become a seven-digit fraction of a degree: minutes times 10^7,
                ' integer-divided by 60. For 30/1 this gives 5000000, or ".5000000"; 5 minutes
                ' gives 833333, which the format pads to ".0833333". Seconds are not used.
                dbls = (CDbl(eStruct.GPS.lGPSLattitude.Minutes.Numerator) / CDbl(eStruct.GPS.lGPSLattitude.Minutes.Denominator)) * 10000000
                sTemp = sTemp & "." & Format(CLng(dbls) \ 60I, "0000000")

            End If
            'Longitude: "W" : negative, "E": Positive
            sTemp = sTemp & "&lon="
            If LCase(Trim(eStruct.GPS.sGPSLongRef)) = "w" Then sTemp = sTemp & "-"
            sTemp = sTemp & Trim(Str(eStruct.GPS.lGPSLongitude.Degrees.Numerator \ eStruct.GPS.lGPSLongitude.Degrees.Denominator))

            If eStruct.GPS.lGPSLongitude.Minutes.Numerator > 0 Then
                dbls = (CDbl(eStruct.GPS.lGPSLongitude.Minutes.Numerator) / CDbl(eStruct.GPS.lGPSLongitude.Minutes.Denominator)) * 10000000
                sTemp = sTemp & "." & Format(CLng(dbls) \ 60I, "0000000")
            End If
            webCode.webBrowseURL(sTemp)
        End If
    End Sub


    ''' <summary>
    ''' Builds a lens description: one focal length when both ends have the same whole millimetres,
    ''' otherwise a zoom range, then the maximum aperture and a type suffix. For example, 18/1 to
    ''' 70/1 with apertures 35/10 and 45/10 and LensType 2 gives "18mm - 70mm Zoom, f 3.5 - f 4.5
    ''' D".
    ''' </summary>
    Public Function displayLensInfo(ByRef eStruct As ImageMetaData) As String
        Dim sTemp As String
        Dim iReturn As Short

        If eStruct.EXIF.lFocalMin.Denominator = 0 Or eStruct.EXIF.lFocalMax.Denominator = 0 Then Return ""
        If eStruct.EXIF.lFocalMin.Numerator \ eStruct.EXIF.lFocalMin.Denominator = eStruct.EXIF.lFocalMax.Numerator \ eStruct.EXIF.lFocalMax.Denominator Then
            sTemp = displayNormalRational(eStruct.EXIF.lFocalMin) & "mm"
        Else
            sTemp = displayNormalRational(eStruct.EXIF.lFocalMin) & "mm - " & displayNormalRational(eStruct.EXIF.lFocalMax) & "mm Zoom"
        End If

        ' Without both ends of the aperture range, the single maximum aperture is used if present.
        ' The function returns here, so no lens-type suffix is added in that case.
        If eStruct.EXIF.lApMaxWide.Denominator = 0 Or eStruct.EXIF.lApMaxLong.Denominator = 0 Then 'Use Fmax
            If eStruct.EXIF.lMaxAperture.Denominator = 0 Then
                Return sTemp
            Else
                sTemp = sTemp & ", f " & displayNormalRational(eStruct.EXIF.lMaxAperture)
                Return sTemp
            End If
        End If

        If eStruct.EXIF.lApMaxWide.Numerator / eStruct.EXIF.lApMaxWide.Denominator = eStruct.EXIF.lApMaxLong.Numerator / eStruct.EXIF.lApMaxLong.Denominator Then
            sTemp = sTemp & ", f " & displayNormalRational(eStruct.EXIF.lApMaxWide)
        Else
            sTemp = sTemp & ", f " & displayNormalRational(eStruct.EXIF.lApMaxWide) & " - f " & displayNormalRational(eStruct.EXIF.lApMaxLong)
        End If
        ' Lens type codes that are not listed add no suffix.
        Select Case eStruct.EXIF.LensType
            Case 10 'AF VR
                sTemp = sTemp & " VR"
            Case 2 'AF D
                sTemp = sTemp & " D"
            Case 6 'AF G
                sTemp = sTemp & " G"
            Case 0 'AF
                sTemp = sTemp & " AF"
            Case 1 'AI
                sTemp = sTemp & " AIS"
        End Select
        Return sTemp
    End Function

    ''' <summary>
    ''' Maps the exposure-program enum to a label. Unknown, undefined and unlisted values give an
    ''' empty string, and EP_Creative is shown as "Landscape program".
    ''' </summary>
    Public Function displayExposureProgram(ByRef ep As ExposureProgram) As String
        Select Case ep
            Case ExposureProgram.EP_Unknown, ExposureProgram.EP_Undefined
                Return ""
            Case ExposureProgram.EP_Manual
                Return "Manual mode"
            Case ExposureProgram.EP_Normal
                Return "Program mode"
            Case ExposureProgram.EP_Aperture
                Return "Aperture priority"
            Case ExposureProgram.EP_Shutter
                Return "Shutter priority"
            Case ExposureProgram.EP_Action
                Return "Action program"
            Case ExposureProgram.EP_Portrait
                Return "Portrait program"
            Case ExposureProgram.EP_Creative
                Return "Landscape program"
            Case ExposureProgram.CanonAuto
                Return "Auto"
            Case ExposureProgram.CanonBW
                Return "Black & White"
            Case Else
                Return ""
        End Select
    End Function
#End Region

#Region "Modify Support"

    Public Function exifOkay(ByRef tmpImage As clImage) As Boolean
        If Trim(LCase(dpExt(tmpImage.sFullPath))) = "crw" Then
            Return True
        End If
        Return True
    End Function


#End Region

#Region "IPTC Write Support"
    'Attempt to handle locked & read-only files
    Public Function IPTCWriteFile(ByRef oldEStruct As ImageMetaData, ByRef newEstruct As ImageMetaData, ByRef sFileName As String, ByRef bBatchAdd As Boolean, ByVal bSync As Boolean) As Boolean
        ' Writes IPTC tags into a "-iptc" sibling copy of the image, then copies that over the
        ' original. It returns False for files that fail IPTCisOkay, cannot be opened or are
        ' marked read-only. On success, the file's new modified time goes into
        ' newEstruct.FileModifiedUTC.
        Dim ctlEXIF As DPEXIFCtrl
        Dim lDex As Integer
        Dim bValue As Boolean
        Dim sExt As String
        Dim sCa As String

        Dim bReadOnly As Boolean
        Try

            ctlEXIF = New DPEXIFCtrl
            Try
                If Not IPTCisOkay(sFileName) Then Return False

                sExt = dpExt(sFileName)
                ' The sibling keeps the original folder and extension, so photo.jpg is first saved
                ' as photo-iptc.jpg and the original stays unchanged until the copy step.
                sCa = IO.Path.Combine(IO.Path.GetDirectoryName(sFileName), IO.Path.GetFileNameWithoutExtension(sFileName) & "-iptc." & sExt)

                lDex = dpMeta.Open(ctlEXIF, sFileName)
                If lDex = 0 Then
                    dpError("Unable to open image file: " & sFileName & " to read IPTC information.")
                    Return False
                End If

                If fileCode.IsReadOnly(sFileName) Then
                    dpError("The image: " & sFileName & " is marked read-only and can not be captioned.")
                    Return False
                End If


                'Create IPTC segment if it does not exist
                If ctlEXIF.IPTCFirstTag() = 0 Then
                    ' IPTCFirstTag returning 0 is taken to mean there is no IPTC segment. A failed
                    ' create is only logged, and writing continues.
                    bValue = CBool(ctlEXIF.IPTCCreate())
                    If bValue = False Then
                        dpLog("Failed Creating IPTC Segment with code: " & bValue.ToString, ". May already exist?", True)
                    Else
                        dpLog("Created IPTC Segment with code: " & bValue.ToString, "", False)
                    End If
                End If
                ' Ensures IPTCWriteTags always receives an IPTC object for the old data.
                If oldEStruct.IPTC Is Nothing Then oldEStruct.IPTC = New IPTCData(DPDB.dbSession)
                IPTCWriteTags(ctlEXIF, oldEStruct, newEstruct, bBatchAdd, bSync, False)


                'Try to save it
                bValue = CBool(ctlEXIF.SaveAs(sCa))
                If bValue = False Then
                    MsgBox("Error saving IPTC Captioning Data to: " & sCa)
                    ctlEXIF.Close()
                    Return False
                End If
                ' The control is closed before the copy step below. SaveAs has written to the
                ' sibling path, not to sFileName.
                ctlEXIF.Close()
            Catch ex As Exception
                dpError("Not able to modify IPTC info for: " & sFileName & " with exc: " & ex.ToString())
                Return False
            End Try

            ' Replace File
            Try
                File.Copy(sCa, sFileName, True)
                newEstruct.FileModifiedUTC = dpUtil.Files.NudgeDate(sFileName)
                Return True
            Catch UnauthorizedAccessException As UnauthorizedAccessException
                ' When access is denied on the copy, the user is asked whether to continue. On
                ' Yes, the original's attributes are set to Normal and the copy is retried, and
                ' the temporary file is also set to Normal before the Finally block deletes it.
                If MsgBox("The image: " & (sFileName) & " is read-only. Do you want RalroMex to try to over-write it anyway?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    Try
                        Dim dinfo As FileInfo
                        dinfo = New FileInfo(sFileName)
                        dinfo.Attributes = IO.FileAttributes.Normal
                        IO.File.Copy(sCa, sFileName, True)
                        IO.File.SetAttributes(sCa, IO.FileAttributes.Normal)
                    Catch ex As Exception
                        dpError("Failed to reset read-only attributes and write image file: " & sFileName)
                        IO.File.SetAttributes(sCa, IO.FileAttributes.Normal)
                        Return False
                    End Try
                Else
                    Return False
                End If
            Catch ex As Exception
                dpError("Writing IPTC info, Captioned image is in: " & (sCa) & ". Original is: " & (sFileName) & ". Error is: " & ex.ToString)
                ' For any other copy error the temporary file is kept, because bReadOnly stops the
                ' Finally block from deleting it. The message tells the user where it is.
                bReadOnly = True
                Return False
            Finally
                If bReadOnly = False Then
                    File.Delete(sCa)
                End If
            End Try
            Return True
        Catch
        Finally
            ' Also runs after the empty Catch above, which swallows any exception so the function
            ' returns False, the Boolean default. The control is closed and its COM object
            ' released.
            ctlEXIF.Close()
            winCode.FreeCOM(CObj(ctlEXIF))
        End Try
    End Function

    ''' <summary>
    ''' Sets the IPTC urgency tag (10) to the decimal text of iValue and saves through
    ''' dpUtil.Files.SafeSave. Returns 0 on success, -1 when IPTCisOkay rejects the file, -2 when
    ''' the open fails, -3 when saving fails, and -4 on an exception.
    ''' </summary>
    Public Function IPTCSetUrgency(ByRef sFileName As String, ByRef iValue As Short) As Short
        Dim ctlEXIF As DPEXIFCtrl
        Dim bValue As Boolean
        Dim lDex As Integer
        Dim sX As String
        Dim iTag As Short
        Try
            ctlEXIF = New DPEXIFCtrl
            If IPTCisOkay(sFileName) Then
                'Open the image file
                If ctlEXIF.Open(sFileName) = 0 Then Return -2

                iTag = 10 'IPTC Urgency
                sX = ""
                Dim sUgen As String
                sUgen = Format(iValue)
                IPTCModifyTag(ctlEXIF, iTag, sX, sUgen, False)
                ' Assigning to the function name stores the result without leaving, so the save
                ' below still runs, and 0 is returned only if it succeeds.
                IPTCSetUrgency = 0
            Else
                ctlEXIF.Close()
                Return -1 ' Invalid Filetype
            End If

            ' Replace File
            If Not dpUtil.Files.SafeSave(ctlEXIF, sFileName) Then Return -3
        Catch ex As Exception
            Return -4
        Finally
            ' Runs on every exit path, including the early returns, so the control is closed and
            ' released each time.
            ctlEXIF.Close()
            winCode.FreeCOM(CObj(ctlEXIF))
        End Try
    End Function


#End Region

End Module
