' Reads maker-note and Nikon-specific tags from image files through the DPEXIF COM control, clears
' the EXIF orientation tag, and holds small EXIF value classes; a second module draws test lines
' and brightness histograms onto image viewers. Every EXIF routine follows the same sequence: Open
' the file, position with FirstTag on one IFD, read GetTagCode/GetTagType/GetTagSize for each
' entry, and advance with NextTag, capped at 1000 entries. The routines return or store values as
' soon as the relevant tag codes are found. The three per-call readers only Close the control if
' Open succeeded and always release it with winCode.FreeCOM. The orientation remover instead
' reuses one Static control across calls.
Option Strict Off
Option Explicit On

Imports System

Partial Public Module exifCode

#Region "Definitions"
    Public Enum ByteOrder
        Intel = 0
        Motorola = 1
    End Enum

    Enum IFD_Type As Short
        IFD_IMAGE = 0
        IFD_THUMBNAIL = 1
        IFD_EXIF = 2
        IFD_UNKNOWN = 3
        IFD_GPS = 4
        IFD_MAKERNOTE = 5
        IFD_NIKON_CCD = 6
        IFD_NIKON_THUMB = 7
        IFD_NIKON_JPEG = 8
        IFD_IPTC = 14
    End Enum

    Public Enum ExposureProgram As Short
        EP_Unknown = 0
        EP_Manual = 1
        EP_Normal = 2
        EP_Aperture = 3
        EP_Shutter = 4
        EP_Creative = 5
        EP_Action = 6
        EP_Portrait = 7
        EP_Landscape = 8
        EP_Undefined = 9
        CanonBW = 100
        CanonAuto = 101
    End Enum

    Structure eICCStruct
        Dim cD1Profile As String
        Dim cD1X_Mode1_Profile As String
        Dim cD1X_Mode2_Profile As String
        Dim cD1H_Mode1_Profile As String
        Dim cD1H_Mode2_Profile As String
        Dim c1D_Profile As String
        Dim cOtherProfile As String
        Dim cWorkingProfile As String
        Dim NEFLinear As String
    End Structure

    ''' <summary>
    ''' Returns the value of maker-note tag &amp;HA7, or 0 when the file fails to open, the tag is
    ''' absent, or it can't be read. SerialNumber is ByRef and is overwritten by tag &amp;HA0 or
    ''' &amp;H1D. It is only filled if one of those tags comes before &amp;HA7, because the function
    ''' returns as soon as it reaches &amp;HA7.
    ''' </summary>
    Friend Function GetShutterCount(ByVal sPath As String, ByRef SerialNumber As String) As Integer
        Try
            ' The outer Try catches failures in creating or freeing the COM control. The inner Try
            ' handles read errors.
            Dim loadOk As Boolean, exifPuller As New DPEXIFLib.DPEXIFCtrl, result As Integer
            Dim iTagSize As Integer, iTagType As Integer, iTagCode As Integer, lInt As Integer
            Try
                result = exifPuller.Open(sPath)
                If result = 0 Then Return 0
                ' Set only after a successful Open, so the Finally block never calls Close on a
                ' control that didn't open a file.
                loadOk = True
                Dim index As Integer = 0
                If exifPuller.FirstTag(IFD_Type.IFD_MAKERNOTE) Then
                    Dim bool As Boolean = True
                    ' The 1000-entry cap ends the walk even if NextTag keeps reporting more tags.
                    Do While (bool AndAlso (index < 1000))
                        index += 1
                        iTagCode = exifPuller.GetTagCode
                        iTagType = exifPuller.GetTagType
                        iTagSize = exifPuller.GetTagSize
                        ' The type and size limits keep an implausible &HA7 entry from being read
                        ' as a long. Such an entry is skipped, and the walk continues.
                        If ((iTagCode = &HA7S) AndAlso (iTagType < 64000) AndAlso (iTagSize < 10000000)) Then
                            result = exifLong(exifPuller, IFD_Type.IFD_MAKERNOTE, lInt)
                            If result > 0 Then
                                Return lInt
                            Else
                                Return 0
                            End If
                        ElseIf ((iTagCode = &HA0S) OrElse (iTagCode = &H1DS)) Then
                            result = exifString(exifPuller, IFD_Type.IFD_MAKERNOTE, SerialNumber)
                        End If
                        bool = exifPuller.NextTag(IFD_Type.IFD_MAKERNOTE)
                    Loop
                End If
            Catch exz As Exception
                dpEx(exz, "EXIF Load failure getting shutter count", True)
                Return 0
            Finally
                ' Finally runs even on the early Return statements above, so every exit path
                ' releases the COM object.
                If loadOk Then exifPuller.Close()
                winCode.FreeCOM(exifPuller)
            End Try
        Catch ex As Exception
            dpEx(ex, "Failure in allocating/freeing dpexif in shutter count", False)
        End Try
    End Function

    ''' <summary>
    ''' Same walk as GetShutterCount, with two differences: only tag &amp;HA0 is examined, and its
    ''' string replaces SerialNumber only when it is non-empty.
    ''' </summary>
    Friend Function GetShutterAndSerialNumber(ByVal sPath As String, ByVal SerialNumber As String) As Integer
        Try
            Dim LoadOK As Boolean, exifPuller As New DPEXIFLib.DPEXIFCtrl, result As Integer
            Dim iTagSize As Integer, iTagType As Integer, iTagCode As Integer, lInt As Integer
            Try
                result = exifPuller.Open(sPath)
                If result = 0 Then Return 0
                LoadOK = True
                Dim index As Integer = 0
                If exifPuller.FirstTag(IFD_Type.IFD_MAKERNOTE) Then
                    Dim bool As Boolean = True
                    Do While (bool AndAlso (index < 1000))
                        index += 1
                        iTagCode = exifPuller.GetTagCode
                        iTagType = exifPuller.GetTagType
                        iTagSize = exifPuller.GetTagSize
                        If ((iTagCode = &HA7S) AndAlso (iTagType < 64000) AndAlso (iTagSize < 10000000)) Then
                            result = exifLong(exifPuller, IFD_Type.IFD_MAKERNOTE, lInt)
                            If result > 0 Then
                                Return lInt
                            Else
                                Return 0
                            End If
                        ElseIf (iTagCode = &HA0S) Then
                            Dim tstring As String
                            result = exifString(exifPuller, IFD_Type.IFD_MAKERNOTE, tstring)
                            ' Reading into a temporary first means an empty or missing tag never
                            ' clears a value already in SerialNumber.
                            If Not tstring Is Nothing AndAlso tstring <> "" Then SerialNumber = tstring
                        End If
                        bool = exifPuller.NextTag(IFD_Type.IFD_MAKERNOTE)
                    Loop
                End If
            Catch exz As Exception
                dpEx(exz, "EXIF Load failure getting shutter count", True)
                Return 0
            Finally
                If LoadOK Then exifPuller.Close()
                winCode.FreeCOM(exifPuller)
            End Try
        Catch ex As Exception
            dpEx(ex, "Failure in allocating/freeing dpexif in shutter count", False)
        End Try
    End Function

    ''' <summary>
    ''' For NIKON images, re-reads the embedded thumbnail and JPEG offsets and lengths from the
    ''' Nikon sub-IFDs into tImage.Meta.EXIF. The thumbnail is read first, then the JPEG. Images
    ''' without metadata, or whose Make doesn't start with "NIKON" (case-insensitive), leave EXIF
    ''' unchanged.
    ''' </summary>
    Friend Function ReloadNikonOffsets(ByVal tImage As clImage) As Integer
        'a warning as used by RalroMex throws this off in what would seem to be a bug in DPEXIF from trident
        If tImage.Meta Is Nothing OrElse tImage.Meta.EXIF Is Nothing Then Exit Function
        ' UCase(Left(...,5)) matches "Nikon Corporation" as well as "NIKON CORPORATION".
        If UCase(Left(tImage.Meta.EXIF.Make, 5)) <> "NIKON" Then Exit Function

        Dim LoadOK As Boolean, exifPuller As New DPEXIFLib.DPEXIFCtrl, result As Integer
        Dim iTagSize As Integer, iTagType As Integer, iTagCode As Integer, lInt As Integer, lJpegInt As Integer
        Try
            result = exifPuller.Open(tImage.sFullPath)
            If result = 0 Then Return 0
            LoadOK = True
            Dim bool As Boolean = True

            Dim index As Integer = 0
            'get offsets for Thumb
            If exifPuller.FirstTag(IFD_Type.IFD_NIKON_THUMB) Then
                Do While (bool AndAlso (index < 1000))
                    index += 1
                    iTagCode = exifPuller.GetTagCode
                    iTagType = exifPuller.GetTagType
                    iTagSize = exifPuller.GetTagSize
                    If (iTagCode = &H201S) Then
                        result = exifLong(exifPuller, IFD_Type.IFD_NIKON_THUMB, lInt)
                        ' Tag &H201 is stored relative to the maker note, so MakerNoteOffset is
                        ' added. For example, 1200 with a maker-note offset of 800 gives TurboOff
                        ' 2000.
                        tImage.Meta.EXIF.TurboOff = lInt + exifPuller.MakerNoteOffset
                    ElseIf (iTagCode = &H202S) Then
                        ' exifLong writes straight into TurboLen through its ByRef argument, so no
                        ' temporary is needed.
                        result = exifLong(exifPuller, IFD_Type.IFD_NIKON_THUMB, tImage.Meta.EXIF.TurboLen)
                    End If
                    bool = exifPuller.NextTag(IFD_Type.IFD_NIKON_THUMB)
                Loop
            End If

            'get offsets for JPEG
            If exifPuller.FirstTag(IFD_Type.IFD_NIKON_JPEG) Then
                ' bool and index must be reset because the thumbnail loop exits with bool False
                ' and index already advanced.
                bool = True
                index = 0
                Do While (bool AndAlso (index < 1000))
                    index += 1
                    iTagCode = exifPuller.GetTagCode
                    iTagType = exifPuller.GetTagType
                    iTagSize = exifPuller.GetTagSize

                    If (iTagCode = &H201S) Then
                        result = exifLong(exifPuller, IFD_Type.IFD_NIKON_JPEG, lJpegInt)
                        'Kludge for 501 possible algorithm may require more detail
                        If tImage.Meta.IsCamera("NIKON CORPORATION", "NIKON D70", "Ver.1.00") Then
                            'this makes zero sense, but evidence seems to support this offset
                            tImage.Meta.EXIF.JPEGOff = lJpegInt + exifPuller.MakerNoteOffset
                        Else
                            ' On other cameras the JPEG offset only ever grows. With JPEGOff 5000,
                            ' a tag value of 4000 leaves 5000, while 6000 replaces it.
                            If lJpegInt > tImage.Meta.EXIF.JPEGOff Then tImage.Meta.EXIF.JPEGOff = lJpegInt
                        End If
                    ElseIf (iTagCode = &H202S) Then
                        result = exifLong(exifPuller, IFD_Type.IFD_NIKON_JPEG, tImage.Meta.EXIF.JPEGLen)
                    End If
                    bool = exifPuller.NextTag(IFD_Type.IFD_NIKON_JPEG)
                Loop
            End If
        Catch exz As Exception
            dpEx(exz, "EXIF Load failure rereading Nikon Offsets", False)
            Return 0
        Finally
            If LoadOK Then exifPuller.Close()
            winCode.FreeCOM(exifPuller)
        End Try
    End Function

    ''' <summary>
    ''' A rational stored as an integer numerator and denominator, as EXIF rational tags hold them.
    ''' </summary>
    Public Class eRational
        ' EXIF Rational class 
        ' Numerator... funny name, eh?
        Friend Numerator As Integer
        ' Denominator
        Friend Denominator As Integer

        ''' <summary>
        ''' Uses a fixed denominator of 1000, so precision is thousandths. For example, 2.5 becomes
        ''' 2500/1000. With Option Strict Off the product is converted to Integer with VB rounding
        ''' (half to even), and magnitudes above about 2147483.647 overflow.
        ''' </summary>
        Friend Sub FromFloat(ByVal pSingle As Single)
            Numerator = pSingle * 1000
            Denominator = 1000
        End Sub
    End Class

    ''' <summary>
    ''' Degrees, minutes and seconds are each instantiated with the object, so none of them is ever
    ''' Nothing.
    ''' </summary>
    Public Class GPSInfo
        ' GPS Information class 
        Friend Degrees As New eRational ' EXIF Tag 2
        Friend Minutes As New eRational ' EXIF Tag 2
        Friend Seconds As New eRational ' EXIF Tag 2
    End Class

    ''' <summary>
    ''' Hours, minutes and seconds are created with the instance, as in GPSInfo.
    ''' </summary>
    Public Class GPSTime
        ' GPS Time class 
        Friend Hours As New eRational ' EXIF Tag 7 
        Friend Minutes As New eRational ' EXIF Tag 7 
        Friend Seconds As New eRational ' EXIF Tag 7 
    End Class

#If False Then ' BiasArray is built from its Structure in exifCode.IPTCAndColorBias.vb
    Public Class BiasArray
        Friend RBias As Single
        Friend GBias As Single
        Friend BBias As Single
        Friend OBias As Single
        Friend RDefault As Single = 1
        Friend GDefault As Single = 1
        Friend BDefault As Single = 1
        Friend ODefault As Single = 1
        Sub New(ByVal tr As Single, ByVal tg As Single, ByVal tb As Single)
            RBias = tr
            GBias = tg
            BBias = tb
            OBias = 1
        End Sub
    End Class
#End If

    Public Class ColorBalanceArray
        Friend VOne As Single      'red
        Friend VTwo As Single      'blue
        Friend VThree As Single    'green
        Friend VFour As Single
    End Class

    ''' <summary>
    ''' Finds the IFD0 Orientation tag (&amp;H112). When the value read with GetTagDataShort exceeds
    ''' 1, it rewrites the tag to 1, the EXIF value for unrotated, saves through
    ''' dpUtil.Files.SafeSave, and stops scanning.
    ''' </summary>
    Public Function exifRemoveOrientation(ByVal Filename As String) As Integer
        ' Static means one control instance is created on the first call and shared by every later
        ' call. Each call closes it in Finally but does not free it.
        Static exifPuller As New DPEXIFLib.DPEXIFCtrl
        Dim iRet As Integer
        Dim iTagSize As Integer, iTagType As Integer, iTagCode As Integer, lInt As Integer
        Dim iByte As Short
        Dim bool As Boolean
        Dim tstring() As Char
        Dim tstr As String
        Dim lLen As Integer
        Dim index As Integer

        'Theory is that the newer MS suff reads exif data in order that exists, not adjusting for this heading
        Try
            iRet = exifPuller.Open(Filename)
            ' The Open result is not tested, so the walk only proceeds when FirstTag succeeds.
            If exifPuller.FirstTag(IFD_Type.IFD_IMAGE) Then

                bool = True
                index = 0
                Do While (bool AndAlso (index < 1000))
                    index += 1
                    iTagCode = exifPuller.GetTagCode
                    iTagType = exifPuller.GetTagType
                    iTagSize = exifPuller.GetTagSize

                    If (iTagCode = &H112S) Then 'Orientation
                        ReDim tstring(256)
                        lLen = 256
                        tstr = New String("0"c, 256)

                        iRet = exifShort(exifPuller, IFD_Type.IFD_IMAGE, iByte, 0)

                        Dim ptString As IntPtr = Runtime.InteropServices.Marshal.AllocCoTaskMem(256)
                        iRet = exifPuller.GetTagDataShort(0S, CType(1S, Short))
                        If iRet > 1 Then
                            iRet = exifPuller.ModifyTagShort(1S)
                            ' The file is saved only when ModifyTagShort reports success, so a
                            ' failed modify leaves the file on disk untouched.
                            If iRet > 0 Then
                                dpUtil.Files.SafeSave(exifPuller, Filename)
                                Exit Do
                            End If
                        End If
                    End If

                    bool = exifPuller.NextTag(IFD_Type.IFD_IMAGE)
                Loop
            End If

        Catch exz As Exception
            dpEx(exz, "Error removing orientation tag on submission", False)
        Finally
            exifPuller.Close()
        End Try
    End Function

#End Region

End Module

Public Module drawCode

    Private Const DRAW_HIST_OFFSET As Short = 2

    ''' <summary>
    ''' Draws a 10-pixel black diagonal from the top-left to the bottom-right of the workspace
    ''' image.
    ''' </summary>
    Public Function drawtest(ByRef ctlImage As dpWorkspace) As Object
        Try
            Dim gr As Graphics = ctlImage.Image.GetGraphics()
            Dim blackPen As New Pen(Color.Black, 10)
            gr.DrawLine(blackPen, 0, 0, ctlImage.Image.Width, ctlImage.Image.Height)
        Catch ex As Exception
            dpEx(ex, "Tesing Drawing", True)
        End Try
    End Function

    ''' <summary>
    ''' Replaces the viewer's image with a new control-sized image, fills it black, and draws one
    ''' white vertical bar per brightness level (0–255) from cRaster's histogram, scaled so the
    ''' tallest bar fills the height.
    ''' </summary>
    Public Function drawHist(ByRef ctlImage As Atalasoft.Imaging.WinControls.WorkspaceViewer, ByVal cRaster As Atalasoft.Imaging.AtalaImage) As Short
        Dim barHeight As Double
        Dim iLevel As Short
        Dim iCount As Integer, maxCount As Integer
        Try
            Dim histValues() As Integer
            Dim histogram As Atalasoft.Imaging.ImageProcessing.Histogram
            Dim histCanvas As Atalasoft.Imaging.Drawing.Canvas
            Dim endPoint As Point, startPoint As Point
            Dim xPos As Integer
            Try
                histogram = New Atalasoft.Imaging.ImageProcessing.Histogram(cRaster)
                histValues = histogram.GetBrightnessHistogram()
                ctlImage.Image = New Atalasoft.Imaging.AtalaImage(ctlImage.Width, ctlImage.Height, CType(133248, Atalasoft.Imaging.PixelFormat))
                If imgCode.imgIsValid(ctlImage.Image) Then
                    histCanvas = New Atalasoft.Imaging.Drawing.Canvas(ctlImage.Image)
                    histCanvas.DrawRectangle(New Rectangle(0, 0, ctlImage.Width, ctlImage.Height), New Atalasoft.Imaging.Drawing.AtalaPen(Color.Black), New Atalasoft.Imaging.Drawing.SolidFill())
                    maxCount = 0
                    ' The maximum is taken only over even levels (Step 2). Odd levels that exceed
                    ' it are clamped by Math.Min below and draw at full height.
                    For iLevel = 0 To 255 Step 2
                        If histValues(iLevel) > maxCount Then
                            maxCount = histValues(iLevel)
                        End If
                    Next
                    For iLevel = 0 To 255
                        iCount = Math.Min(histValues(iLevel), maxCount)
                        ' If every even bin is zero, maxCount stays 0 and every clamped count is
                        ' 0, so the division below is never reached.
                        If iCount > 0 Then
                            ' Example: height 100, count 500, maxCount 1000 gives a bar of 50
                            ' pixels. Bars of 1 pixel or less are skipped.
                            barHeight = iCount / maxCount * ctlImage.Height
                            If barHeight > 1 Then
                                ' Maps the level across the width, with a minimum of 1. For
                                ' example, level 128 at width 256 gives CInt(128.5) = 128 under
                                ' half-to-even rounding.
                                xPos = Math.Max(CInt(iLevel / 255 * ctlImage.Width), 1)
                                startPoint = New Point(xPos, ctlImage.Height)
                                ' The line runs from the bottom edge up to the bar top and ends
                                ' one pixel to the right.
                                endPoint = New Point(xPos + 1, CInt(ctlImage.Height - barHeight))
                                If startPoint.Y > endPoint.Y Then
                                    ' Each bar has its own Try, so one failed line is logged and
                                    ' the remaining levels still draw.
                                    Try
                                        histCanvas.DrawLine(startPoint, endPoint, New Atalasoft.Imaging.Drawing.AtalaPen(Color.White))
                                    Catch exLine As Exception
                                        dpEx(exLine, "Drawing Hist with Start: " & startPoint.ToString() & " End: " & endPoint.ToString() & " I: " & iLevel.ToString(), False)
                                    End Try
                                End If
                            End If
                        Else
                            barHeight = 0
                        End If
                    Next
                    ctlImage.Refresh()
                End If
            Catch ex As Exception
                dpEx(ex, "Drawing Histogram", True)
            End Try
        Finally
        End Try
    End Function

    Private Function drawScale(ByVal x As Integer) As Double
        Return Math.Sqrt(x)
    End Function

    Public Function DrawSelected(ByVal ctlImage As dpWorkspace) As Integer
    End Function

End Module
