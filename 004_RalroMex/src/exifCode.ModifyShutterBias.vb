Imports System.IO
Imports AxEvreVan
Imports RalroMex.DP
Imports RalroMex.imageDB
Partial Public Module exifCode

    ' ------------------------------------------------------------------------
    ' 3-18-09:: this sub and iptcaddkeyword are contained in
    ' DPExporter.dll
    ' including to see what happens if they re-declare here and make all that work
    ' insert generic IPTC modify code
    ' ------------------------------------------------------------------------
    Private Function IPTCModifyTag(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef iTag As Short, ByRef oldText As String, ByRef newText As String, ByRef bBatchAdd As Boolean) As Integer
        Dim b As Boolean
        Dim bFound As Boolean
        Dim more As Boolean
        Dim sv As String
        If (Not (Trim(newText) = "")) Or (Not (Trim(oldText) = "")) Or (Not bBatchAdd) Then
            ' check for existing of this tag
            more = (ctlEXIF.IPTCFirstTag <> 0)

            ' In a batch add with a blank newText, the old text is written back. Otherwise the
            ' trimmed newText is used, even if it is blank.
            If (Not (Trim(newText) = "")) Or (Not bBatchAdd) Then
                sv = Trim(newText)
            Else
                sv = Trim(oldText)
            End If
            ' The control keeps its own tag cursor. IPTCFirstTag and IPTCNextTag return zero once
            ' no tag is left, which ends the walk.
            While more

                ' loop through to see if keyword comes before the current one
                If ctlEXIF.IPTCGetTagCode = iTag Then
                    bFound = True
                    ' "CLEAR" must match exactly, with no trimming and the same case, to empty the
                    ' tag.
                    If newText = "CLEAR" Then
                        ' save
                        b = ctlEXIF.IPTCUpdateTag(iTag, "")
                    Else
                        ' save
                        b = ctlEXIF.IPTCUpdateTag(iTag, sv)
                    End If
                    Exit While
                End If

                ' advance one more!
                more = (ctlEXIF.IPTCNextTag <> 0)
            End While
            ' A blank value is never inserted as a new tag.
            If bFound = False Then
                If sv <> "" And newText <> "CLEAR" Then
                    ' add
                    b = ctlEXIF.IPTCInsertTag(iTag, sv)
                    ' save
                    If b = False Then
                        ' create this segment (if it doesn't exist!
                        b = ctlEXIF.IPTCCreate
                        ' If the segment cannot be created, this is only logged. The insert is
                        ' retried once after a successful create, and a second failure is shown to
                        ' the user.
                        If b = False Then
                            DP.dpLog("Couldn't create IPTC segment in file in IPTCmodifytag.", "", True)
                        Else
                            ' this means we created the file
                            ' now we have to add the tag
                            ' and save back
                            b = ctlEXIF.IPTCInsertTag(iTag, sv)
                            If b = False Then MsgBox("Failed to insert tag #: " & Str(iTag))
                        End If
                    End If
                End If
                ' not found... check to add
            End If
        End If
    End Function
    ' ------------------------------------------------------------------------
    ' simple test to make sure the exif format used can support iptc add
    ' ------------------------------------------------------------------------
    Public Function IPTCisOkay(ByRef sFileName As String) As Boolean
        Dim sExtension As String
        Dim j As Short

        ' The extension is trimmed and lower-cased first, so "JPG " matches "jpg".
        sExtension = LCase(Trim(DP.dpExt(sFileName)))
        Select Case sExtension
            Case "jpg", "ofl", "nef", "tif"
                Return True
            ' Photoshop files are listed on their own, but they get the same answer as any
            ' unlisted type.
            Case "psd"
                Return False
            Case Else
                ' just do nothing
                Return False
        End Select
    End Function
    Private Sub IPTCAddKeyword(ByRef eStruct As ImageMetaData, ByRef tmpString As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
        ' we keep lists of keywords and categories
        eStruct.AddKeywordByName(tmpString, bWrite, bSave)
    End Sub

    Private Sub IPTCAddCategory(ByRef eStruct As ImageMetaData, ByRef tmpString As String, ByVal sFullPath As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
        ' Only the last path part of tmpString is used as the category name. sFullPath is passed
        ' on separately.
        eStruct.AddCategoryByName(System.IO.Path.GetFileName(tmpString), sFullPath, bWrite, bSave)
    End Sub

    ''' <summary>
    ''' Turns the shutter value into numerator and denominator in lShutter(0) and lShutter(1), so
    ''' lShutter needs at least two elements. Larger values give faster times. For example, 7.0
    ''' falls in 6.75 To 7.24 and gives 1/125, and -5.0 gives 30/1. Cases are tried in order and the
    ''' first match wins. Values that no case covers fall to Case Else and give 1/1.
    ''' </summary>
    Private Sub exifCanonShutter(ByRef lShutter() As Integer, ByRef fShutter As Double)
        Select Case fShutter
            Case -5.25 To -4.75
                lShutter(0) = 30
                lShutter(1) = 1
            Case -4.74 To -4.25
                lShutter(0) = 20
                lShutter(1) = 1
            Case -4.24 To -3.75
                lShutter(0) = 15
                lShutter(1) = 1
            Case -3.75 To -3.25
                lShutter(0) = 10
                lShutter(1) = 1
            Case -3.24 To -2.75
                lShutter(0) = 8
                lShutter(1) = 1
            Case -2.74 To -2.25
                lShutter(0) = 6
                lShutter(1) = 1
            Case -2.24 To -1.75
                lShutter(0) = 4
                lShutter(1) = 1
            Case -1.74 To -1.25
                lShutter(0) = 3
                lShutter(1) = 1
            Case -1.24 To -0.75
                lShutter(0) = 2
                lShutter(1) = 1
            Case -0.74 To -0.25
                lShutter(0) = 15
                lShutter(1) = 10
            Case -0.24 To 0.24
                lShutter(0) = 1
                lShutter(1) = 1
            Case 0.25 To 0.74
                lShutter(0) = 7
                lShutter(1) = 10
            Case 0.75 To 1.24
                lShutter(0) = 5
                lShutter(1) = 10
            Case 1.25 To 1.74
                lShutter(0) = 3
                lShutter(1) = 10
            Case 1.75 To 2.24
                lShutter(0) = 1
                lShutter(1) = 4
            Case 2.25 To 2.74
                lShutter(0) = 1
                lShutter(1) = 5
            Case 2.75 To 3.24
                lShutter(0) = 1
                lShutter(1) = 8
            Case 3.25 To 3.74
                lShutter(0) = 1
                lShutter(1) = 10
            Case 3.75 To 4.24
                lShutter(0) = 1
                lShutter(1) = 15
            Case 4.25 To 4.74
                lShutter(0) = 1
                lShutter(1) = 20
            Case 4.75 To 5.24
                lShutter(0) = 1
                lShutter(1) = 30
            Case 5.25 To 5.74
                lShutter(0) = 1
                lShutter(1) = 45
            Case 5.75 To 6.24
                lShutter(0) = 1
                lShutter(1) = 60
            Case 6.25 To 6.74
                lShutter(0) = 1
                lShutter(1) = 90
            Case 6.75 To 7.24
                lShutter(0) = 1
                lShutter(1) = 125
            Case 7.25 To 7.74
                lShutter(0) = 1
                lShutter(1) = 180
            Case 7.75 To 8.24
                lShutter(0) = 1
                lShutter(1) = 250
            Case 8.25 To 8.74
                lShutter(0) = 1
                lShutter(1) = 350
            Case 8.75 To 9.24
                lShutter(0) = 1
                lShutter(1) = 500
            Case 9.25 To 9.74
                lShutter(0) = 1
                lShutter(1) = 750
            Case 9.75 To 10.24
                lShutter(0) = 1
                lShutter(1) = 1000
            Case 10.25 To 10.74
                lShutter(0) = 1
                lShutter(1) = 1500
            Case 10.75 To 11.24
                lShutter(0) = 1
                lShutter(1) = 2000
            Case 11.25 To 11.74
                lShutter(0) = 1
                lShutter(1) = 3000
            Case 11.75 To 12.24
                lShutter(0) = 1
                lShutter(1) = 4000
            Case 12.25 To 12.74
                lShutter(0) = 1
                lShutter(1) = 6000
            Case 12.75 To 13.24
                lShutter(0) = 1
                lShutter(1) = 8000
            Case Else
                lShutter(0) = 1
                lShutter(1) = 1
        End Select
    End Sub

    ' ------------------------------------------------------------------------
    ' build the display string of the shooting data
    ' bSep: use " || " between the items instead of a space
    ' ------------------------------------------------------------------------
    Public Function exifShowInfo(ByRef eStruct As ImageMetaData, ByRef bSep As Boolean) As String
        ' The text starts with a space so it can be appended straight after other text.
        Dim i As String
        Dim sSep As String

        If bSep Then
            sSep = " || "
        Else
            sSep = " "
        End If
        If eStruct.EXIF Is Nothing = False Then
            i = " " & displayNormalRational(eStruct.EXIF.lShutter) & "s, at f/" & displayRational(eStruct.EXIF.lFStop) & sSep & "E.Comp:" & displayRational(eStruct.EXIF.lEComp)
            i = i & sSep & displayRational(eStruct.EXIF.lFocal) & "mm" & sSep & "WB: " & eStruct.EXIF.WB & Str(eStruct.EXIF.WBAdj) & "."
            i = i & sSep & "ISO: " & Format(eStruct.EXIF.NikonISO, "") & sSep & "Tone: " & eStruct.EXIF.Tone & sSep & "Sharp: " & eStruct.EXIF.Sharpen & sSep & "Camera: " & eStruct.EXIF.Model & "on: " & eStruct.EXIF.DateTime
            Return i
        Else
            Return "No Shooting Data."
        End If
    End Function


    Private Function exifBiasArray(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef eStruct As ImageMetaData) As Short
        Dim ret As Integer
        Dim lRat(1) As Integer

        ' uses red array stuff: bias array
        ' v-bias, b-bias, g-bias, p-bias
        ' there are four biases, v-bias, b-bias...
        ' although sometimes there are two or six instead of four!!
        ' 3-18: should be good: replace with exifRationalOffset
        ret = exifRationalOffset(ctlEXIF, ifd, lRat(0), lRat(1), 0)
        ' A field is set only when the read succeeded and the denominator is positive. Otherwise
        ' it keeps its earlier value, so a zero denominator never divides. For example, 3 and 2
        ' give 1.5.
        If ret <> 0 And lRat(1) > 0 Then eStruct.EXIF.BiasArray_RBias = lRat(0) / lRat(1)

        ret = exifRationalOffset(ctlEXIF, ifd, lRat(0), lRat(1), 2)
        If ret <> 0 And lRat(1) > 0 Then eStruct.EXIF.BiasArray_BBias = lRat(0) / lRat(1)

        ret = exifRationalOffset(ctlEXIF, ifd, lRat(0), lRat(1), 4)
        If ret <> 0 And lRat(1) > 0 Then eStruct.EXIF.BiasArray_GBias = lRat(0) / lRat(1)

        ret = exifRationalOffset(ctlEXIF, ifd, lRat(0), lRat(1), 6)
        If ret <> 0 And lRat(1) > 0 Then eStruct.EXIF.BiasArray_OBias = lRat(0) / lRat(1)

    End Function

    Private Function exifBalanceArray(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef ifd As IFD_Type, ByRef aBalance As ColorBalanceArray) As Short
        Dim ret As Integer
        Dim lRat(1) As Integer
        ' white balance, for example!
        ' if you point to a float array of 4 elements you can pass a float,
        ' and it gets filled in with the values here
        ' uses red array stuff: bias array
        ' v-bias, b-bias, g-bias, p-bias
        ' there are four biases, v-bias, b-bias...
        ' although sometimes there are two or six instead of four!!
        ' 3-18: should be good: replace with exifRationalOffset
        ret = exifRationalOffset(ctlEXIF, ifd, lRat(0), lRat(1), 0)
        ' The same rule applies here: a failed read or a non-positive denominator leaves that
        ' balance value unchanged.
        If ret <> 0 And lRat(1) > 0 Then aBalance.VOne = lRat(0) / lRat(1)

        ret = exifRationalOffset(ctlEXIF, ifd, lRat(0), lRat(1), 2)
        If ret <> 0 And lRat(1) > 0 Then aBalance.VTwo = lRat(0) / lRat(1)

        ret = exifRationalOffset(ctlEXIF, ifd, lRat(0), lRat(1), 4)
        If ret <> 0 And lRat(1) > 0 Then aBalance.VThree = lRat(0) / lRat(1)

        ret = exifRationalOffset(ctlEXIF, ifd, lRat(0), lRat(1), 6)
        If ret <> 0 And lRat(1) > 0 Then aBalance.VFour = lRat(0) / lRat(1)

    End Function

    ' take a float (bias) and change it to hundredths
    ' for the Nikon D1/D1x and D70 bias settings
    Public Function exifMakeBias(ByRef fInput As Single) As Integer
        Dim conv As Double
        ' values are always hundredths
        ' zero or negative input returns 100

        If fInput > 0 Then
            ' properly convert to an integer (no truncate errors)
            conv = fInput * 100.0F
            ' CInt rounds to the nearest integer, so a product just below a whole number still
            ' lands on it. For example, 1.25 gives 125.
            Return CInt(conv)
        Else
            Return 100
        End If
    End Function

    ''' <summary>
    ''' tTZ must be set before the call. Any error, including tTZ being Nothing, jumps to L0 and
    ''' returns False. Creation_Date may already be written by then.
    ''' </summary>
    Public Function IPTCSetDateTime(ByRef vDateOrig As Date, eStruct As ImageMetaData) As Boolean
        ' -------------------------------------------------------------
        ' set filetime: adjust time zone
        ' stores GMT: with adjustment for daylight savings!
        Dim sDate As String
        Dim sTime As String
        Dim span As TimeSpan
        Dim FileTime As DateTime = Nothing
        ' from here on convert to UTC (GMT) using TTZ timezone object
        ' then adjust it for DST (if necessary)
        ' then format it to write to time
        On Error GoTo L0

        ' Date and time are stored in universal time, not local time.
        FileTime = tTZ.ToUniversalTime(vDateOrig)
        ' at this point ftime is in universal time (gmt)

        sDate = Format(FileTime, "yyyyMMdd")
        ' these should probably all be exempt from required IPTC writes

        eStruct.IPTC.Creation_Date = sDate

        sTime = Format(FileTime, "HHmmss")
        ' of the offset span, get the hours * 100 plus the minutes then format to -0500 or +0530, for example
        span = tTZ.GetUtcOffset(vDateOrig)
        ' A zero offset takes the else branch and is written as "+0000".
        If span.Ticks < 0 Then

            ' negative time span:  this meanse UTC - Timespan (negatively) to get GMT time
            sTime = sTime & "-" & Format((Math.Abs(CLng(span.TotalMinutes)) \ 60) * 100 + Math.Abs(CLng(span.TotalMinutes)) Mod 60, "0000")
        Else
            ' positive time span: UTC + timespan (positively) to get cgmt time
            sTime = sTime & "+" & Format((Math.Abs(CLng(span.TotalMinutes)) \ 60) * 100 + Math.Abs(CLng(span.TotalMinutes)) Mod 60, "0000")
        End If

        eStruct.IPTC.Creation_Time = sTime

        IPTCSetDateTime = True
        Exit Function

L0:
        IPTCSetDateTime = False
    End Function

End Module
