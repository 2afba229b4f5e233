Option Explicit On

Imports System.IO
Imports System.Drawing

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.ImageProcessing.ColorAdjustments
Imports Atalasoft.Imaging.ImageProcessing.Transforms

Imports Atalasoft.Imaging.ImageProcessing.Filters

Imports DPEXIFLib
Imports Atalasoft.Imaging.ColorManagement


Imports RalroMex.imageDB

' Provides a consistent interface used to open images stored in different formats.
' It is used mostly for Digital Cameras that have proprietary raw file formats.
Public Class dpWorkspace
    Inherits Workspace

    'Stop hammering the user that the D1H file is not supported, only show it once.  Refresh Image can clear this (to be asked again).
    Private Shared bNewRawMessage As Boolean

    Private tWorkspace As Workspace

    ''' <summary>
    ''' These are the minimum turbo resolutions at which LoadNEF accepts the embedded turbo
    ''' instead of decoding raw data for half, large and full requests. DP_MIN_FULL_REZ also
    ''' decides bDontCache.
    ''' </summary>
    Private Const DP_MIN_HALF_REZ As Integer = 370
    Private Const DP_MIN_LARGE_REZ As Integer = 800
    Private Const DP_MIN_FULL_REZ As Integer = 1200

    Sub New()

        tWorkspace = New Workspace

    End Sub

    ''' <summary>
    ''' Errors from the load go through dpEx, so a workspace built this way may have no image.
    ''' </summary>
    Sub New(ByVal lBitmap As Integer)

        tWorkspace = New Workspace
        Try

            Me.LoadNEFBitmap(lBitmap)

        Catch iBad As Exception
            Call DP.dpEx(iBad, "Failed to create image workspace", True)
        End Try

    End Sub

    Friend Function ImageClone() As AtalaImage

        If Not imgCode.imgIsValid(Image) Then Return Nothing

        Try


            ' For the listed formats, two of them given only by numeric value, the profile is
            ' removed and a 24-bit BGR copy is returned. All other formats get a plain Clone.
            ' Returns Nothing when there is no valid image or the conversion fails.
            Select Case Me.Image.PixelFormat

                Case CType(4333699, PixelFormat),
                    PixelFormat.Pixel16bppGrayscale,
                    CType(397442, PixelFormat),
                    PixelFormat.Pixel1bppIndexed, PixelFormat.Pixel4bppIndexed

                    ' This clears the profile on the workspace's own image, not only on the
                    ' copy, and the profile is not restored.
                    Me.Image.ColorProfile = Nothing

                    Return Me.Image.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)

                Case Else

                    Return CType(Me.Image.Clone(), AtalaImage)

            End Select

        Catch iBad As System.Exception
            Call DP.dpEx(iBad, "Error cloning bitmap of format: " & Me.Image.PixelFormat.ToString, False)
            ImageClone = Nothing
        End Try


    End Function

    ' Name:        LoadNEFBitmap
    ' Purpose:     Loads the raw bitmap from a Windows bitmap handle into the workspace.
    ' Arguments:   lBITMAP - The Windows Bitmap handle (HBITMAP)
    ' Created:     10/1/03
    '
    Friend Sub LoadNEFBitmap(ByVal lBitmap As Integer)


        Try
            DP.dpLog("Begin workspace", "", False)

            Dim iHandle As IntPtr = New System.IntPtr(lBitmap)

            Dim tBitmap = CType(AtalaImage.FromHBitmap(iHandle), AtalaImage)

            Me.Image = tBitmap.Clone()

            ' The handle is deleted only after the image has been cloned from it, so on
            ' success the caller gives up lBitmap. Errors are only logged, and no result is
            ' returned.
            Call winCode.DeleteObject(lBitmap)

            DP.dpLog("End Workspace", "", False)
        Catch iBad As System.Exception
            Call DP.dpEx(iBad, "Failed to create image workspace for NEF file.", False)

        Finally

        End Try

    End Sub

    Friend Sub Rotate(ByVal lAmount As Integer)

        DP.dpLog("Before Rotate", "", False)
        Me.ApplyCommand(New RotateCommand(lAmount))
        DP.dpLog("After Rotate", "", False)

    End Sub

    ''
    ' Name:        OpenTIFF
    ' Purpose:     Opens a TIFF file and assigns it to this object.
    ' Arguments:   sFileName - the full path name to the TIFF file
    ' Returns:     0 if ok.  Otherwise TIFF error
    ' Created:     08/04/04
    ''
    Friend Function OpenTIFF(ByVal sFileName As String, Optional ByVal bThumbnail As Boolean = False) As Integer

        Try

            ' The TiffDecoder path is taken for every extension other than .tif and .tiff, and
            ' Load sends .dng here. Files named .tif or .tiff are opened with the file-path
            ' AtalaImage constructor. Return codes are 0 ok, -203 not a TIFF, -101 decode
            ' failed, -102 no image and -202 when opening throws.
            If LCase(Path.GetExtension(sFileName)) <> ".tif" AndAlso LCase(Path.GetExtension(sFileName)) <> ".tiff" Then


                Dim tDecoder As New TiffDecoder()
                Dim tFileStream As FileStream = New FileStream(sFileName, FileMode.Open, FileAccess.Read, FileShare.Read)


                If tFileStream Is Nothing Then
                    MessageBox.Show("We were unable to open the file.")
                    Return -202
                End If

                ' Determine if the file data we have contains a valid TIFF
                If (Not tDecoder.IsValidFormat(tFileStream)) Then
                    tFileStream.Close()
                    Return -203 ' Could not read the image
                End If

                ' Seek the stream back to the beginning for decoding
                tFileStream.Seek(0, IO.SeekOrigin.Begin)

                Dim tAtalaImage As Atalasoft.Imaging.AtalaImage

                Try

                    ' Only frame 0 is decoded.
                    tAtalaImage = New Atalasoft.Imaging.AtalaImage(tFileStream, 0, tDecoder, Nothing)

                    If Not tAtalaImage Is Nothing AndAlso imgCode.imgIsValid(tAtalaImage) Then

                        Me.Image = tAtalaImage
                        Return 0

                    Else

                        If Not tAtalaImage Is Nothing Then
                            tAtalaImage.Dispose()
                        End If

                        Return -101

                    End If

                Catch imgError As Exception

                    Call DP.dpEx(imgError, "Failed to file using TIFF/NEF for image: " & sFileName, False)

                    Try

                        ' This falls back to System.Drawing when the codec throws. On success
                        ' execution leaves the Try blocks and the function returns 0.
                        Dim tBitmap As New System.Drawing.Bitmap(sFileName)
                        Me.Image = Atalasoft.Imaging.AtalaImage.FromBitmap(tBitmap)

                    Catch Bitty As Exception

                        Call DP.dpEx(Bitty, "Failed with WIndows code to open image: " & sFileName, False)

                        Return -101

                    End Try

                Finally
                    ' This also runs after the early returns above, so once the stream is open
                    ' it is closed on every path.
                    tFileStream.Close()
                End Try

            Else

                Me.Image = New Atalasoft.Imaging.AtalaImage(sFileName)

                If Me.Image Is Nothing Then
                    Return -102
                Else
                    Return 0
                End If

            End If


        Catch iBad As Exception
            Call DP.dpEx(iBad, "General exception reading tiff file: " & sFileName, False)
            Return -202

        End Try

    End Function

    ''
    ' Name:        OpenJ2K
    ' Purpose:     Opens a JPEG 2000 file and assigns it to this object.
    ' Arguments:   sFileName - the full path name to the JPEG 2000 file
    ' Returns:     0 if ok.  Otherwise JPEG 2000 error
    ' Created:     08/04/04
    ''
    Friend Function OpenJ2K(ByVal sFileName As String) As Integer

        Try


            ' Returns -201 when Open leaves no image and -202 when it throws.
            MyBase.Open(sFileName)
            If Not Me.Image Is Nothing Then
                Return 0
            Else
                Return -201 ' Could not read the image
            End If

        Catch iBad As Exception
            Call DP.dpEx(iBad, "Failed to read J2K file", False)
            Return -202
        End Try

    End Function

    Friend Function OpenJPEG(ByVal FilePath As String, Optional ByVal Quality As Atalasoft.Imaging.Codec.JpegScaleFactor = JpegScaleFactor.None) As Boolean

        Dim tStream As AtalaFileStream
        Dim tFILE As FileStream
        Dim bOk As Boolean

        ' We look to see what normal quality looks like in terms of full res

        If Quality = JpegScaleFactor.None Then


            ' Quality None decodes at full size through an AtalaFileStream. Any other Quality
            ' uses a scaled JpegDecoder for previews and slide shows. Both fall back to
            ' opening by path, which decodes at full size.
            Try
                DP.dpLog("Before Stream Open of: " & FilePath, "", False)
                tStream = New AtalaFileStream(FilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                If Not tStream Is Nothing Then
                    MyBase.Open(tStream)
                    bOk = True
                    DP.dpLog("After Stream Open of: " & FilePath, "", False)
                Else
                    bOk = False
                End If

            Catch iBad As Exception
                Try
                    MyBase.Open(FilePath)
                    bOk = True
                Catch iOther As Exception
                    Call DP.dpEx(iOther, "Failed to Open JPEG: " & FilePath, False)
                    bOk = False
                End Try

            Finally
                If Not tStream Is Nothing Then tStream.Close()

            End Try


        Else

            ' A manual setting for reading thumbnails like Preview, Slide Show...

            Try

                tFILE = New FileStream(FilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)

                If Not tFILE Is Nothing Then

                    Dim tDecoder As New JpegDecoder(Quality)

                    'Instantiate AtalaImage with a stream and JpegDecoder object.
                    Me.Image = tDecoder.Read(tFILE, Nothing)

                    bOk = True
                Else
                    bOk = False
                End If


            Catch iBad As Exception
                Call DP.dpEx(iBad, "Error reading JPEG in OpenJPEG: " & FilePath, False)
                Try
                    MyBase.Open(FilePath)
                    bOk = True
                Catch iBad2 As Exception
                    bOk = False
                End Try


            Finally
                If Not tFILE Is Nothing Then tFILE.Close()

            End Try

        End If

        If bOk Then
            If Me.Image.ColorProfile Is Nothing Then
                Try
                    ' A profile is chosen only when the file carries none, and it only tags
                    ' the image without converting pixels. A name starting with "_" is tagged
                    ' AdobeRGB and any other name sRGB, so "_DSC0042.jpg" gets AdobeRGB and
                    ' "DSC0042.jpg" gets sRGB.
                    If Left(Path.GetFileNameWithoutExtension(FilePath), 1) = "_" Then
                        Me.Image.ColorProfile = AdobeRGB
                    Else
                        Call AssignSRGB(False)
                    End If
                Catch iBad As Exception
                    Call DP.dpEx(iBad, "Unable to assign default pofile to image: " & FilePath, False)
                End Try


            End If
        End If

        Return bOk

    End Function

    Friend Function LoadCanon(ByVal sFileName As String, ByVal bThumbnail As Boolean) As Boolean

        ' The result of Load is not checked, so True means only that clCanon produced a
        ' temporary JPEG. That file is deleted right after loading.
        Dim sTmpJpeg As String = clCanon.LoadRaw(sFileName, bThumbnail)

        If sTmpJpeg <> "" Then

            Me.Load(sTmpJpeg, JpegScaleFactor.None)
            File.Delete(sTmpJpeg)

            Return True
        Else
            Return False
        End If

    End Function

    ''
    ' Name:        Load
    ' Purpose:     Loads a JPEG or a TIFF image into the workspace.  The distinction between
    '              compressed formats and raw formats is handled outside of routine.
    ' Arguments:   sFileName - the full path name to the file
    '              Quality - In the case of JPEGs this determines the final quality of the decoded jpeg
    ' Returns:     0 if ok.  < 0 otherwise
    ' Created:     08/13/04
    ''
    Friend Function Load(ByVal sFileName As String, Optional ByVal Quality As Atalasoft.Imaging.Codec.JpegScaleFactor = JpegScaleFactor.None) As Integer

        ' Return codes are -2 JPEG, -3 TIFF or DNG, -4 JPEG 2000 and -40 other formats. -10 is
        ' an unexpected error, after which Image is a blank 100x100 24-bit image. -20 means
        ' even that image could not be created.
        Try


            DP.dpLog("BITMAPLOAD START: ", sFileName, False)

            If dpImaging.IsJPEG(sFileName) Then

                If OpenJPEG(sFileName, Quality) = False Then Return -2


            ElseIf DP.dpExt(sFileName) = "tif" OrElse DP.dpExt(sFileName) = "dng" Then

                ' Open the image using a TIFF codec such that large tiffs can be
                ' opened in thumbnail mode

                If OpenTIFF(sFileName, False) <> 0 Then
                    Return -3
                End If

            ElseIf DP.dpExt(sFileName) = "j2k" OrElse DP.dpExt(sFileName) = "jp2" Then

                If OpenJ2K(sFileName) <> 0 Then

                    Return -4

                End If

            Else

                Try
                    ' Bitmap file formats

                    Call DP.dpLog("Opening: ", sFileName, True)

                    Call DP.dpLog("Second Open of: ", sFileName, True)


                    MyBase.Open(sFileName)

                    Call DP.dpLog("Finished Opening: ", sFileName, True)


                Catch iBad As Exception

                    Call DP.dpEx(iBad, "Error loading new image: " & sFileName, False)

                    Return -40

                End Try


            End If

        Catch iBad As Exception

            Call DP.dpEx(iBad, "Failed using imported imagedecoder!", False)
            Try
                Me.Image = New Atalasoft.Imaging.AtalaImage(100, 100, PixelFormat.Pixel24bppBgr)
                Call DP.dpLog("Created empty new image", "", True)
                Return -10
            Catch iBad2 As Exception
                Call DP.dpEx(iBad, "Failed in imgbitmap load of: " & sFileName, False)
                Return -20
            End Try

        End Try


        Return 0

    End Function

    ''
    ' Name:        LoadNEF
    ' Purpose:     Loads a Nikon NEF file and assigns it to this object.
    ' Arguments:   iPreview - A constant from imgCode.imageType which determines the size of the NEF
    ' Returns:     0 if ok.  Otherwise error
    ' Created:     08/04/04
    ''
    Friend Function LoadNEF(ByRef imageProfiles As imgCode.imgDisplayInfo,
                            ByRef eStruct As RalroMex.imageDB.ImageMetaData,
                            ByVal tmpimage As clImage,
                            ByVal iPreview As imgCode.imageType,
                            ByRef bDontCache As Boolean) As Integer

        ' Return codes: -901 file too small, -301 control could not open the file, -302 no
        ' EXIF data, -197 first unsupported model this session, -198 raw read failure or a
        ' later unsupported model, -15 ProcessNEF failed, -10 exception, 0 success through a
        ' preview or raw processing. The Finally below closes and frees the control on every
        ' path inside the Try.
        Dim dpExif As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrl
        Dim loadok As Integer
        Dim lResult As Integer
        Dim blResult As Boolean
        Dim lRED As Single
        Dim lGREEN As Single
        Dim lBLUE As Single
        Dim lTINT As Single
        Dim eMode As imgCode.DeMosaicMode

        Dim bNoDemosaic As Boolean

        Dim NEFMax As Integer = 4090

        If tmpimage Is Nothing Then Exit Function

        Try

            'For non-Canon RAWs, now just checking if the user had changed WB in the past.
            'Dangers with above: If user rotated an image in the past then we must decode and demosaic again

            'It is possible the user sets white balance x2 on the image, which caches
            ' and they then hit pause, which will disable the cache.   When they restart
            ' the raw processing, it will not have the white balance x2 because that was saved in
            ' the cache.   The solution is to save the white balance in the meta data.       


            'Check for corrupt NEF file
            Dim i As New FileInfo(tmpimage.sFullPath)
            ' Files under 100000 bytes are rejected before the EXIF control opens them.
            If i.Length < 100000 Then
                Call DP.dpLog("Corrupt NEF: " & tmpimage.sFullPath & " of size: " & i.Length.ToString & " bytes found. Skipping.", "", True)
                Return -901
            End If


            'Open the raw (nef) file
            loadok = dpMeta.Open(dpExif, tmpimage.sFullPath)


            If loadok = 0 Then
                Return -301
            ElseIf eStruct.EXIF Is Nothing Then
                Return -302
            End If

            ' We dont have a whitebalance set so lets search for a cached one
            tmpimage.GetWhiteBalance(eStruct, lRED, lGREEN, lBLUE, lTINT)

            'Set NEF Color Matrix - From the registry
            dpExif.SetNEFColorMapVBString(dpRaw.NEFD1.ToString, 2048)


            'Try to return a TURBO first

            If tmpimage.TurboOkay() Then

                ' Each requested size tries the preview only when it is likely big enough.
                ' This means an embedded JPEG length over the size's limit, a turbo resolution
                ' above the size's minimum, or, when the resolution is unknown (0), a turbo
                ' length over its limit. For full size the limits are JPEGLen > 600000,
                ' resolution > 1200 or TurboLen > 500000. A failed LoadTurbo falls through to
                ' raw decoding below.
                Select Case iPreview

                    Case imgCode.imageType.dp_image_full

                        If eStruct.EXIF.JPEGLen > 600000 OrElse eStruct.EXIF.TurboResolution > DP_MIN_FULL_REZ OrElse (eStruct.EXIF.TurboResolution = 0 AndAlso eStruct.EXIF.TurboLen > 500000) Then

                            Dim blFull As Boolean = False

                            blFull = LoadTurbo(tmpimage, True)

                            If blFull Then
                                Return 0
                            End If

                        End If

                    Case imgCode.imageType.dp_image_large


                        If eStruct.EXIF.JPEGLen > 240000 OrElse eStruct.EXIF.TurboResolution > DP_MIN_LARGE_REZ OrElse (eStruct.EXIF.TurboResolution = 0 AndAlso eStruct.EXIF.TurboLen > 200000) Then

                            Dim blLarge As Boolean = False

                            blLarge = LoadTurbo(tmpimage, True)


                            If blLarge Then
                                ' Large, half and thumbnail previews under DP_MIN_FULL_REZ set
                                ' bDontCache, and an unknown resolution of 0 counts as under.
                                ' The full-size branch never sets it.
                                If eStruct.EXIF.TurboResolution < DP_MIN_FULL_REZ Then bDontCache = True
                                Return 0
                            End If

                        End If

                    Case imgCode.imageType.dp_image_half

                        If eStruct.EXIF.JPEGLen > 120000 OrElse eStruct.EXIF.TurboResolution > DP_MIN_HALF_REZ OrElse (eStruct.EXIF.TurboResolution = 0 AndAlso eStruct.EXIF.TurboLen > 100000) Then

                            Dim blMed As Boolean = False

                            blMed = LoadTurbo(tmpimage, True)

                            If blMed Then
                                If eStruct.EXIF.TurboResolution < DP_MIN_FULL_REZ Then bDontCache = True
                                Return 0
                            End If

                        End If

                    Case Else

                        ' For thumbnails any embedded JPEG at all qualifies.
                        If eStruct.EXIF.JPEGLen > 0 OrElse eStruct.EXIF.TurboResolution > DP_MIN_HALF_REZ OrElse (eStruct.EXIF.TurboResolution = 0 AndAlso eStruct.EXIF.TurboLen > 100000) Then

                            Dim blThumb As Boolean = False

                            blThumb = LoadTurbo(tmpimage, True)


                            If blThumb Then
                                If eStruct.EXIF.TurboResolution < DP_MIN_FULL_REZ Then bDontCache = True
                                Return 0
                            End If

                        End If

                End Select
            End If

            'No good TURBO, so with NO CACHE, lets decode

            Select Case UCase(Trim(eStruct.EXIF.Model))

                ' Models are matched after trimming and upper-casing. Each Nikon case sets
                ' imageIsType and picks a demosaic size from the requested preview size and
                ' ImageDisplayQuality. A combination with no matching Case leaves eMode at its
                ' default.
                Case "NIKON D1H", "NIKON D2H", "NIKON D2HS"

                    imageProfiles.imageIsType = imgCode.imageFileType.dp_image_file_d1hraw

                    bNoDemosaic = False

                    Select Case iPreview

                        'NOTE: The turbo images are typiclly larger than the JPG preview.  Also, Differrent processing is done,
                        '      so they dont look the same.

                        Case imgCode.imageType.dp_image_full : eMode = imgCode.DeMosaicMode.FullSize
                        Case imgCode.imageType.dp_image_large

                            'Medium is smaller now.  Training your users to not use full resolution images, or even
                            'half resolution Fatal Image may benefit them in the long run if navigation is slow.
                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Normal : eMode = imgCode.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.FullSize
                                Case DP.dpImageQuality.Maximum : eMode = imgCode.DeMosaicMode.FullSize
                            End Select

                        Case imgCode.imageType.dp_image_half


                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Normal : eMode = imgCode.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Maximum : eMode = imgCode.DeMosaicMode.FullSize
                            End Select

                        Case imgCode.imageType.dp_image_thumb_large, imgCode.imageType.dp_image_thumb_any
                            eMode = imgCode.DeMosaicMode.QuarterSize

                    End Select

                    lResult = Me.GetNEF(dpExif, eStruct, NEFMax, lRED, lGREEN, lBLUE, eMode, imageProfiles)
                    If lResult = 0 Then
                        Return -198 'NEF read error
                    End If

                Case "NIKON D2X"

                    imageProfiles.imageIsType = imgCode.imageFileType.dp_image_file_d1hraw

                    bNoDemosaic = False

                    Select Case iPreview

                        'NOTE: The turbo images are typiclly larger than the JPG preview.  Also, Differrent processing is done,
                        '      so they dont look the same.

                        Case imgCode.imageType.dp_image_full : eMode = imgCode.DeMosaicMode.FullSize
                        Case imgCode.imageType.dp_image_large

                            'Medium is smaller now.  Training your users to not use full resolution images, or even
                            'half resolution Fatal Image may benefit them in the long run if navigation is slow.
                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Normal : eMode = imgCode.DeMosaicMode.QuarterSize
                                Case DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Maximum : eMode = imgCode.DeMosaicMode.HalfSize
                            End Select

                        Case imgCode.imageType.dp_image_half


                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Normal : eMode = imgCode.DeMosaicMode.QuarterSize
                                Case DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.QuarterSize
                                Case DP.dpImageQuality.Maximum : eMode = imgCode.DeMosaicMode.HalfSize
                            End Select

                        Case imgCode.imageType.dp_image_thumb_large, imgCode.imageType.dp_image_thumb_any
                            eMode = imgCode.DeMosaicMode.QuarterSize

                    End Select

                    lResult = Me.GetNEF(dpExif, eStruct, NEFMax, lRED, lGREEN, lBLUE, eMode, imageProfiles)
                    If lResult = 0 Then
                        Return -198 'NEF read error
                    End If

                Case "NIKON D100", "NIKON D70"

                    imageProfiles.imageIsType = imgCode.imageFileType.dp_image_file_d100raw

                    bNoDemosaic = False

                    Select Case iPreview

                        ' NOTE:   For the D100 NEF, our best quality is half resolution because its not enough pixels to capture the 
                        '         full detail of a large print

                        Case imgCode.imageType.dp_image_full : eMode = imgCode.DeMosaicMode.FullSize
                        Case imgCode.imageType.dp_image_large


                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Normal : eMode = imgCode.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Maximum : eMode = imgCode.DeMosaicMode.FullSize
                            End Select

                        Case imgCode.imageType.dp_image_half

                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Normal : eMode = imgCode.DeMosaicMode.QuarterSize
                                Case DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Maximum : eMode = imgCode.DeMosaicMode.FullSize
                            End Select

                        Case imgCode.imageType.dp_image_thumb_large, imgCode.imageType.dp_image_thumb_any
                            eMode = imgCode.DeMosaicMode.QuarterSize

                    End Select

                    lResult = Me.GetNEF(dpExif, eStruct, NEFMax, lRED, lGREEN, lBLUE, eMode, imageProfiles)
                    If lResult = 0 Then
                        Return -198 'NEF read error
                    End If

                Case "NIKON D1X"

                    imageProfiles.imageIsType = imgCode.imageFileType.dp_image_file_d1xraw

                    bNoDemosaic = False

                    Select Case iPreview

                        'NOTE: The turbo images are typiclly larger than the JPG preview.  Also, Differrent processing is done,
                        '      so they dont look the same.

                        Case imgCode.imageType.dp_image_full : eMode = imgCode.DeMosaicMode.FullSize
                        Case imgCode.imageType.dp_image_large
                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Maximum : eMode = imgCode.DeMosaicMode.NarrowSize
                                Case DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.HalfNarrowSize
                                Case DP.dpImageQuality.Normal : eMode = imgCode.DeMosaicMode.HalfNarrowSize
                            End Select

                        Case imgCode.imageType.dp_image_half
                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Maximum : eMode = imgCode.DeMosaicMode.HalfNarrowSize
                                Case DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.HalfNarrowSize
                                Case DP.dpImageQuality.Normal : eMode = imgCode.DeMosaicMode.HalfNarrowSize
                            End Select
                        Case Else
                            eMode = imgCode.DeMosaicMode.QuarterNarrowSize

                    End Select

                    lResult = Me.GetNEF(dpExif, eStruct, NEFMax, lRED, lGREEN, lBLUE, eMode, imageProfiles)
                    If lResult = 0 Then
                        Return -198 'NEF read error
                    End If


                Case "NIKON D1", "NIKON E5700", "E5700", "E5700.", "E8700", "E8700." 'Must add additional NIKON's

                    imageProfiles.imageIsType = imgCode.imageFileType.dp_image_file_d1raw

                    Select Case iPreview

                        Case imgCode.imageType.dp_image_full : eMode = imgCode.DeMosaicMode.FullSize
                        Case imgCode.imageType.dp_image_large
                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Maximum, DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.FullSize
                                Case DP.dpImageQuality.Normal : eMode = imgCode.DeMosaicMode.HalfSize
                            End Select
                        Case imgCode.imageType.dp_image_half
                            Select Case DP.dpSettings_Renamed.ImageDisplayQuality
                                Case DP.dpImageQuality.Maximum : eMode = imgCode.DeMosaicMode.HalfSize
                                Case DP.dpImageQuality.Normal, DP.dpImageQuality.Higher : eMode = imgCode.DeMosaicMode.HalfSize
                            End Select

                        Case Else
                            eMode = imgCode.DeMosaicMode.QuarterSize

                    End Select


                    bNoDemosaic = False

                    lResult = Me.GetNEF(dpExif, eStruct, NEFMax, lRED, lGREEN, lBLUE, eMode, imageProfiles)
                    If lResult = 0 Then
                        Return -198 'NEF read error
                    End If


                ' Canon models set neither imageIsType nor eMode here, so GetNEF receives
                ' eMode at its default and imageProfiles as passed in.
                Case "CANON EOS-1D", "CANON EOS-1D MARK II", "CANON EOS-1DS", "CANON EOS 20D"  'Preliminary, may be more no need to block

                    lResult = Me.GetNEF(dpExif, eStruct, NEFMax, lRED, lGREEN, lBLUE, eMode, imageProfiles)
                    If lResult = 0 Then
                        Return -198 'NEF read error
                    End If


                Case Else

                    ' The prompt appears once per process because bNewRawMessage is Shared,
                    ' and only when Make is present. The caller can tell the two cases apart
                    ' by -197 versus -198.
                    If Not bNewRawMessage AndAlso Not eStruct.EXIF.Make Is Nothing Then


                        MsgBox("Raw file: " & tmpimage.sFullPath & " from a " & eStruct.EXIF.Model & " Please check the RalroMex website for updates. The current version will display preview images.")

                        bNewRawMessage = True
                        Return -197

                    Else

                        Call DP.dpLog("Raw file: " & tmpimage.sFullPath & " Error.", "", False)
                        ' Failed test - use older method of conversion
                        Return -198

                    End If

            End Select

            ' lResult holds the value GetNEFBitmap returned, and every case above already
            ' returned when it was 0.
            If Not lResult = 0 Then

                ' V1 Color Management new function call
                blResult = tmpimage.ProcessNEF(Me,
                                               lResult,
                                               eStruct,
                                               bNoDemosaic,
                                               False,
                                               imageProfiles,
                                               iPreview)

                If blResult = True Then Return 0 Else Return -15

            Else

                Return -20

            End If


        Catch iBad As Exception

            Return -10

        Finally
            ' This runs on every path inside the Try, including the early turbo returns, so
            ' the COM control is closed and freed once per call.
            If Not dpExif Is Nothing Then
                dpExif.Close()
                Call winCode.FreeCOM(dpExif)
            End If
        End Try

    End Function

    ' Name:        GetNEF
    ' Purpose:     Gets the .bmpRAW for any type of NEF file.  Indepent from GetNEFBitmap because of
    '              the more complex matrix and color calibration added in v1.  GetNEFBitmap is still
    '              called to actually get the bmpRAW which is unaffected by V1. Multiple copies of GetNEF
    '              can not be active because calibration information is lost!
    ' Arguments:   ctlEXIF - An DPEXIF class that was setup by dpMETA routines and opened.
    '              eStruct is the custom type that stores the properties of the RalroMex image.
    ''
    Private Function GetNEF(ByRef ctlEXIF As DPEXIFCtrl,
                            ByRef eStruct As RalroMex.imageDB.ImageMetaData,
                            ByRef iNEFMAX As Short,
                            ByRef fRED As Single,
                            ByRef fGREEN As Single,
                            ByRef fBLUE As Single,
                            ByRef iMode As imgCode.DeMosaicMode,
                            ByRef useProfiles As imgCode.imgDisplayInfo) As Integer


        Dim llProfile As Integer
        Dim lResult As Integer

        ' Order matters here. Profiles are resolved, BalanceNEF enables and fills the matrix,
        ' the colour map is chosen, and then the bitmap is decoded. The Finally disables the
        ' matrix on every path, which is why two GetNEF calls must not overlap on one control.
        Try


            'Update profiles using FREE IMPORT COLOR SPACE one if possible or SRGB otherwise
            'NOTE: .mpICMProfile* IS FREEED ONCE TRANSFORM IS CREATED.
            llProfile = ICC.iccGetProfiles(useProfiles, eStruct, useProfiles.imageIsType)


            ' Setup Global Matrix and Balance setup
            Me.BalanceNEF(ctlEXIF, eStruct)


            'Set NEF Color Matrix - From the registry or use JVCv1
            Select Case llProfile
                ' llProfile 1 and 0 use the NEFD1 map. For -1, NEFLinear is used only when the
                ' registry value ICC/NEFLinear is nonzero. Any other value leaves the display
                ' paths and the map as the caller set them, and LoadNEF sets NEFD1 before
                ' calling.
                Case 1
                    ctlEXIF.SetDisplayProfilePaths("", "")
                    ctlEXIF.SetNEFColorMapVBString(dpRaw.NEFD1.ToString, 2048)
                Case -1
                    'NOTE: NO RAW CALIBRATION IS PERFORMMED UNDER LINEAR DEMOSAIC
                    ctlEXIF.SetDisplayProfilePaths("", "")
                    If Val(GetSetting(DP.dpLicense_Renamed.AppName, "ICC", "NEFLinear", "0")) <> 0 Then
                        ctlEXIF.SetNEFColorMapVBString(dpRaw.NEFLinear.ToString, 2048)
                    Else
                        ctlEXIF.SetNEFColorMapVBString(dpRaw.NEFD1.ToString, 2048)
                    End If

                Case 0
                    ctlEXIF.SetDisplayProfilePaths("", "")
                    ctlEXIF.SetNEFColorMapVBString(dpRaw.NEFD1.ToString, 2048)
            End Select


            ' Get The DMT Bitmap
            lResult = GetRawBitmap(eStruct, ctlEXIF, iNEFMAX, fRED * 100, fGREEN * 100, fBLUE * 100, iMode)


        Catch iBad As Exception

            Call DP.dpEx(iBad, "Error getting Raw file.", False)

            ' 0 means failure to every caller, matching GetRawBitmap's failure value.
            Return 0

        Finally
            'Release our color matrix
            Call ctlEXIF.EnableMatrix(0)
        End Try
        Return lResult

    End Function


    ''' <summary>
    ''' The white-balance values arrive scaled by 100 and are truncated with Int, which rounds
    ''' toward negative infinity. A multiplier of 1.237 becomes 123.7 and then 123. Returns 0
    ''' when ctlEXIF is Nothing or the call throws.
    ''' </summary>
    Friend Function GetRawBitmap(ByVal estruct As imageDB.ImageMetaData,
                                  ByRef ctlEXIF As DPEXIFCtrl,
                                  ByVal NEFMax As Integer,
                                  ByVal fRed As Single,
                                  ByVal fGreen As Single,
                                  ByVal fBlue As Single,
                                  ByVal Mode As Integer) As Integer

        Dim pBITMAP As Integer = 0


        If ctlEXIF Is Nothing Then
            Exit Function
        End If

        Try

            ' The SyncLock on Me serializes decodes only within this workspace instance, and
            ' only in the dpIsDJC branch.
            If DP.dpIsDJC() Then
                'SyncLock prevents program not responding and keeps two users happy 01/08/2013
                SyncLock Me
                    pBITMAP = ctlEXIF.GetNEFBitmap(NEFMax, Int(fRed), Int(fGreen), Int(fBlue), Mode)
                End SyncLock
            Else
                pBITMAP = ctlEXIF.GetNEFBitmap(NEFMax, Int(fRed), Int(fGreen), Int(fBlue), Mode)
            End If

            Return pBITMAP

        Catch iBad As Exception

            Call DP.dpEx(iBad, "Error getting Raw bitmap for file: ", False)

            Return 0

        End Try

    End Function

    ''
    ' Name:        BalanceNEF
    ' Purpose:     Set some custom color matricies and balance some nikon colors models
    ' Arguments:   ctlEXIF - The opened raw control
    '              eStruct - The image meta data (model, color space, white balance)
    ' Returns:     True if the matrix setup is final for the model
    ' Created:     01/04/07
    '''
    Private Function BalanceNEF(ByRef ctlEXIF As DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData) As Boolean

        BalanceNEF = False

        ' The matrix is enabled before the model check, so models not listed below decode with
        ' the matrix enabled and no values set in this call. True is returned only for D2H,
        ' D2HS, D2X and D1.
        ctlEXIF.EnableMatrix(1)
        With ctlEXIF
            ' Both the full and the short form of each model name are listed.
            Select Case UCase(eStruct.EXIF.Model)

                Case "NIKON D1H", "D1H", "NIKON D1X", "D1X", "NIKON D100", "D100"

                    If UCase(eStruct.EXIF.Model) = "NIKON D100" Then

                        .SetMatrixValue(0, 0, 115, 100)

                    Else

                        .SetMatrixValue(0, 0, 130, 100)

                    End If

                    .SetMatrixValue(0, 1, -5, 100)
                    .SetMatrixValue(0, 2, -5, 100)

                    .SetMatrixValue(1, 0, 0, 10)

                    If UCase(eStruct.EXIF.Model) = "NIKON D100" Then

                        .SetMatrixValue(1, 1, 120, 100)

                    Else

                        .SetMatrixValue(1, 1, 100, 100)

                    End If

                    .SetMatrixValue(1, 2, 0, 10)

                    .SetMatrixValue(2, 0, -10, 100)
                    .SetMatrixValue(2, 1, -10, 100)
                    .SetMatrixValue(2, 2, 130, 100)

                    ' MODE3 runs after the model's own diagonal and overwrites (0,0), (1,1)
                    ' and (2,2), so it must stay after those calls.
                    If eStruct.EXIF.ColorSpace = "MODE3" Then

                        .SetMatrixValue(0, 0, 150, 100)
                        .SetMatrixValue(1, 1, 115, 100)
                        .SetMatrixValue(2, 2, 150, 100)

                    End If


                    ' Fluorescent runs last and replaces (2,2) again. Under MODE3 with
                    ' fluorescent light, (2,2) therefore ends at 90, 100 rather than 150, 100.
                    If eStruct.EXIF.WB = "FLUORESCENT" Then

                        ctlEXIF.SetMatrixValue(2, 1, 1, 10)
                        ctlEXIF.SetMatrixValue(2, 2, 90, 100)

                    End If

                Case "NIKON D70", "D70"

                    .SetMatrixValue(0, 0, 120, 100)
                    .SetMatrixValue(0, 1, -5, 100)
                    .SetMatrixValue(0, 2, -5, 100)

                    .SetMatrixValue(1, 0, 0, 10)


                    .SetMatrixValue(1, 1, 110, 100)

                    .SetMatrixValue(1, 2, 0, 10)

                    .SetMatrixValue(2, 0, -5, 100)
                    .SetMatrixValue(2, 1, -5, 100)
                    .SetMatrixValue(2, 2, 120, 100)

                    If eStruct.EXIF.ColorSpace = "MODE3" Then
                        .SetMatrixValue(0, 0, 150, 100)
                        .SetMatrixValue(1, 1, 115, 100)
                        .SetMatrixValue(2, 2, 150, 100)
                    End If

                    If eStruct.EXIF.WB = "FLUORESCENT" Then
                        ctlEXIF.SetMatrixValue(2, 1, 1, 10)
                        ctlEXIF.SetMatrixValue(2, 2, 90, 100)
                    End If

                Case "NIKON D2H", "D2H", "D2HS", "NIKON D2HS" ' New from InDesign 2nd Conf. August 16, 2002

                    .SetMatrixValue(0, 0, 140, 100)
                    .SetMatrixValue(0, 1, -7, 100)
                    .SetMatrixValue(0, 2, -7, 100)

                    .SetMatrixValue(1, 0, 0, 10)

                    .SetMatrixValue(1, 1, 100, 100)
                    .SetMatrixValue(1, 2, 0, 10)

                    .SetMatrixValue(2, 0, -5, 100)
                    .SetMatrixValue(2, 1, -20, 100)
                    .SetMatrixValue(2, 2, 145, 100)
                    BalanceNEF = True

                Case "D2X", "NIKON D2X"

                    .SetMatrixValue(0, 0, 120, 100)
                    .SetMatrixValue(0, 1, -3, 100)
                    .SetMatrixValue(0, 2, -3, 100)

                    .SetMatrixValue(1, 0, -1, 10)

                    .SetMatrixValue(1, 1, 110, 100 * 150 / 143)
                    .SetMatrixValue(1, 2, -1, 10)

                    .SetMatrixValue(2, 0, -5, 100)
                    .SetMatrixValue(2, 1, -20, 100)
                    .SetMatrixValue(2, 2, 145, 100)
                    BalanceNEF = True

                Case "NIKON D1", "D1"
                    ' Turn off matrix usage for DJC compatiable currently D1 Files
                    .EnableMatrix(0)
                    BalanceNEF = True

            End Select
        End With

    End Function

    ''
    ' Name:        LoadTurbo
    ' Purpose:     Gets the TIFF or JPEG TURBO for this custom dP image.  NOTE the preview images (by BMPLoader) are now the turbo.
    '              Not the preview images.  Therefore, we can handle caching more easily (without reading preview images).
    ' Returns:     TRUE if the turbo was loaded into the workspace, FALSE otherwise
    ' Created:     01/25/05
    '
    Friend Function LoadTurbo(ByVal tImage As clImage,
                              ByVal bPreview As Boolean) As Boolean

        Dim ipic As Integer

        Dim fFILE As System.IO.FileStream
        Dim mFILE As System.IO.MemoryStream
        Dim bOk As Boolean

        Dim bytImage() As Byte

        'NOTE: .lRESJPEG is NOT valid until lResJPeg [Resolution of JPEG preview without turbo info] and bResTurbo [TURBO is available!] are both TRUE
        'NOTE: .lResTIFF is NOT valid untl bResTiff is TRUE
        'For backward compatiability, handle an undefined turbo resolution.  Set it to a safe value.

        ' Turbo resolution includes all smaller image codecs.

        Dim nScale As Int32 = JpegScaleFactor.None

        'Locate our turbo
        Dim readlen As Integer

        ' With bPreview the embedded JPEG is used when its length is between 1 and 10240000
        ' bytes and larger than the turbo, and it is decoded at half scale. Otherwise the
        ' turbo in the same range is decoded at full scale, else a fixed 57600 bytes are read.
        ' Example: JPEGLen 900000 and TurboLen 300000 select the embedded JPEG at half scale.
        If bPreview AndAlso tImage.Meta.EXIF.JPEGLen > 0 AndAlso tImage.Meta.EXIF.JPEGLen < 10240000 AndAlso tImage.Meta.EXIF.JPEGLen > tImage.Meta.EXIF.TurboLen Then
            readlen = tImage.Meta.EXIF.JPEGLen
            nScale = JpegScaleFactor.Half
        Else
            If tImage.Meta.EXIF.TurboLen > 0 And tImage.Meta.EXIF.TurboLen < 10240000 Then
                readlen = tImage.Meta.EXIF.TurboLen
                nScale = JpegScaleFactor.None
            Else
                'Backup plan
                readlen = 57600
                nScale = JpegScaleFactor.None
            End If
        End If

        Dim offset As Integer = 0

        ' The offset is chosen separately from the length above: JPEGOff when bPreview and
        ' positive, then a positive TurboOff, then 1404.
        If bPreview AndAlso tImage.Meta.EXIF.JPEGOff > 0 Then
            offset = tImage.Meta.EXIF.JPEGOff
        ElseIf tImage.Meta.EXIF.TurboOff > 0 Then
            offset = tImage.Meta.EXIF.TurboOff
        ElseIf tImage.Meta.EXIF.TurboOff <= 0 Then
            offset = 1404
        Else
        End If

        Try
            fFILE = New System.IO.FileStream(tImage.sFullPath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            fFILE.Seek(offset, System.IO.SeekOrigin.Begin)

        Catch iBad As Exception
            Call DP.dpEx(iBad, "Background load of Turbo Image", False)
            If Not fFILE Is Nothing Then fFILE.Close()
            Return False
        End Try

        Try

            Dim lResult As Integer = 0
            Dim byte1 As Integer = 0
            Dim bFound As Boolean = False

            ' Find the begining of the JPEG data [ 0xff 0xd8 ]
            Do
                ' Only the two bytes at the chosen offset are tested. When they are not FF D8,
                ' bFound stays False and the fixed-position fallback below is tried.
                byte1 = CInt(fFILE.ReadByte())
                If byte1 = &HFF Then
                    If fFILE.ReadByte() = &HD8 Then
                        bFound = True
                    End If
                    fFILE.Seek(-1, SeekOrigin.Current)

                End If
                lResult = lResult + 1
            Loop While False AndAlso (bPreview AndAlso (Not bFound AndAlso lResult < 1000))

            ' Location of the JPEG in the physical file is unknown if some crazzzy software changed the file.
            If bFound Then

                ' After the marker test the stream sits one byte past FF, since the seek above
                ' undid the D8 read. This step backs up onto FF so the buffer starts with the
                ' full FF D8 start-of-image marker.
                fFILE.Seek(-1, System.IO.SeekOrigin.Current)

                Try

                    ' Need to create a memory stream because the stream directly from the file cant be resusesd after a dispose
                    ' While this meory stream from a bitmap is good only for the exif structure
                    ReDim bytImage(readlen)

                    ' ReDim takes an upper bound, so the buffer holds readlen + 1 bytes and
                    ' the last one stays zero. The read must return exactly readlen bytes, so
                    ' a declared length running past the end of the file rejects the preview.
                    Dim actuallen As Integer = fFILE.Read(bytImage, 0, readlen)

                    If actuallen = readlen Then

                        mFILE = New System.IO.MemoryStream(bytImage)
                        Dim newcodec As New JpegDecoder(nScale) 'Create a new copy with I/O = decoder.read()

                        Image = New AtalaImage(mFILE, 0, newcodec, Nothing)

                        If imgCode.imgIsValid(Image) Then

                            ' Both sides must exceed 300 pixels. The stored TurboHeight and
                            ' TurboWidth are the decoded size, so after a half-scale decode a
                            ' 3008x2000 embedded JPEG is stored as 1504x1000.
                            If Image.Height > 300 AndAlso Image.Width > 300 Then
                                tImage.Meta.EXIF.TurboHeight = Me.Image.Height
                                tImage.Meta.EXIF.TurboWidth = Me.Image.Width
                                bOk = True
                            Else
                                bOk = False
                            End If

                        Else
                            bOk = False
                        End If

                        ' fFILE is closed here only on success. On every failure it stays open
                        ' because the fallback below seeks and reads the same stream and
                        ' closes it itself, so closing it earlier would break the fallback.
                        If bOk Then fFILE.Close()

                    Else

                        bOk = False

                    End If

                Catch iBad As Exception

                    Call DP.dpEx(iBad, "Failure loading turbo thumbnail: " & tImage.sFullPath, False)
                    bOk = False

                Finally

                    If Not mFILE Is Nothing Then Call mFILE.Close()

                End Try

            Else

                bOk = False

            End If


        Catch iBad As Exception
            bOk = False

        End Try

        ' This runs when the chosen block did not decode. A fixed position is checked for an
        ' FF byte, then readlen bytes from there are decoded with the default decoder at full
        ' scale. This path always closes fFILE.
        If Not bOk Then

            ' New faster boundry check.  General width and height check is removed to handle narrow images
            ' therefore, the JPEGS may need to be cropped.
            ipic = 4878
            fFILE.Seek(ipic + 1, System.IO.SeekOrigin.Begin)

            If fFILE.ReadByte() = &HFF Then

                fFILE.Seek(-1, System.IO.SeekOrigin.Current)

                Dim lReturn As Integer
                Try

                    ReDim bytImage(readlen)
                    Dim actuallen As Integer = fFILE.Read(bytImage, 0, readlen)

                    If actuallen = readlen Then

                        mFILE = New System.IO.MemoryStream(bytImage)
                        Image = New AtalaImage(mFILE)

                        If imgCode.imgIsValid(Image) AndAlso Image.Height > 300 AndAlso Image.Width > 300 Then
                            tImage.Meta.EXIF.TurboHeight = Me.Image.Height
                            tImage.Meta.EXIF.TurboWidth = Me.Image.Width
                            bOk = True
                            lReturn = 0
                        Else
                            bOk = False
                            lReturn = -96
                        End If

                    Else

                        bOk = False
                        lReturn = -99

                    End If


                Catch iBad As Exception

                    lReturn = -95

                Finally

                    Call fFILE.Close()
                    If Not mFILE Is Nothing Then Call mFILE.Close()

                End Try


                ' Any nonzero lReturn (-95, -96 or -99) counts as failure.
                If lReturn Then
                    bOk = False
                Else
                    bOk = True
                End If

            Else

                ' Only this failure path sets Image to Nothing. After the other failures Image
                ' can still hold a rejected small or invalid decode, so callers must go by the
                ' return value.
                Me.Image = Nothing
                Call fFILE.Close()

            End If


        End If

        Return bOk
    End Function
    ' Apply Normal Sharpening
    ' Used the turbo to fast sharpen.
    Friend Sub SharpenNormal(ByVal Quality As imgCode.imageType)

        Dim nFactor As Single
        Dim nSize As Int32

        Dim lSetting As Integer

        Try

            'TEST SHARPENING FACTOR SPEED
            lSetting = Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "NEFSharpen", "150"))

            ' The registry value from 1 to 500 sets both strengths. 150 gives nFactor 0.3 and
            ' nSize 15. Assigning to Int32 rounds halves to even, so 125 gives 12 and 155
            ' gives 16. Missing, non-numeric, zero or out-of-range values use 0.3 and 10.
            If lSetting > 0 AndAlso lSetting <= 500 Then
                nFactor = lSetting / 500
                nSize = lSetting / 10
            Else
                nFactor = 0.3    ' Default
                nSize = 10  ' Default

            End If

            Call DP.dpLog("Before Sharpen with width: " & Me.Image.Width.ToString & ", and bFast: " & Quality.ToString, "", False)

            ' Full-size images get unsharp masking driven by nFactor, and all others get
            ' SharpenCommand driven by nSize. nFactor therefore affects only full size and
            ' nSize only the rest.
            Select Case Quality

                'NOTE QUALITY IS NOT BASED ON PIXELS BUT MUST BE OR .25 figure

                'Had to open normal to increase sharpening
                Case imgCode.imageType.dp_image_full
                    ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Filters.UnsharpMaskCommand(0, nFactor, 1.2))


                ' Other sharpening is based on testing and image aliasing.
                Case Else
                    ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Filters.SharpenCommand(nSize, 3))

            End Select

            Call DP.dpLog("After Sharpen with matrix: ", "", False)

        Catch iBad As Exception
            Call DP.dpEx(iBad, "Error sharpening image", False)

        End Try

    End Sub

    Friend Shared ReadOnly Property AdobeRGB As Atalasoft.Imaging.ColorManagement.ColorProfile

        Get

            ' The profile is built once per process from sICC_WORKING, and a later change of
            ' that path does not affect the cached profile. Profiles are initialised first
            ' only when the path is still Nothing.
            If mvar_AdobeRGB Is Nothing Then
                If DP.dpSettings_Renamed.sICC_WORKING Is Nothing Then Call ICC.iccInitProfiles()
                mvar_AdobeRGB = New Atalasoft.Imaging.ColorManagement.ColorProfile(DP.dpSettings_Renamed.sICC_WORKING)
            End If

            Return mvar_AdobeRGB

        End Get

    End Property

    Private Shared mvar_AdobeRGB As ColorProfile

    ''
    ' Name:        ConvertToWorking
    ' Purpose:     Converts an image to the AdobeRGB working space.  An image without a profile
    '              is simply marked as AdobeRGB.
    ' Revisions:   05/27/05 Routine updated to run with WinForms Objects
    ''
    Friend Sub ConvertToWorking()

        Dim tTransform As Atalasoft.Imaging.ColorManagement.ColorTransform
        Dim cmyk_image As AtalaImage

        ' An image without a profile is only tagged, and its pixels are not converted.
        If Image.ColorProfile Is Nothing Then

            Image.ColorProfile = AdobeRGB

        Else

            tTransform = New ColorTransform(Me.Image.ColorProfile, AdobeRGB)

            Try

                cmyk_image = tTransform.ConvertColorSpace(Me.Image, PixelFormat.Pixel24bppBgr)
                Me.Image = cmyk_image
            Catch iBad As Exception
                Call DP.dpEx(iBad, "Converting image to Adobe RGB working space", False)
                ' If the transform fails, the profile is dropped and the image becomes 24-bit
                ' BGR without colour conversion. The pixel values stay as they were in the
                ' source space, untagged.
                Try
                    Me.Image.ColorProfile = Nothing
                    cmyk_image = Me.Image.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                    Me.Image = cmyk_image
                Catch iBad2 As Exception
                    Call DP.dpEx(iBad, "Converting image to 24-bit", False)
                End Try

            End Try


        End If

    End Sub

    Friend Sub AssignSRGB(Optional ByVal bForce As Boolean = False)

        ' A Static local in an instance method is kept per workspace instance. Each instance
        ' reads the sICC_Other profile once, and a failed read is retried on the next call.
        Static tProfile As ColorProfile

        ' This only tags the image; pixel values are never converted here.
        If bForce = False AndAlso Not Image.ColorProfile Is Nothing Then Exit Sub

        Try
            If tProfile Is Nothing Then tProfile = New Atalasoft.Imaging.ColorManagement.ColorProfile(DP.dpSettings_Renamed.sICC_Other)
        Catch iBad As Exception
            Call DP.dpEx(iBad, "Failed to set sRGB profile", False)

        End Try

        If tProfile Is Nothing Then Exit Sub

        Try

            If Me.Image.ColorProfile Is Nothing Then Me.Image.ColorProfile = tProfile

        Catch iBad As Exception

        End Try


    End Sub


    ''
    ' Name:        ConvertToSRGB
    ' Purpose:     Converts an image to sRGB space.
    ' Created:     08/01/07
    ''
    Friend Sub ConvertToSRGB()

        ' Kept per workspace instance, as in AssignSRGB.
        Static tProfile As ColorProfile
        Dim srgb_image As AtalaImage

        Try
            If tProfile Is Nothing Then tProfile = New Atalasoft.Imaging.ColorManagement.ColorProfile(DP.dpSettings_Renamed.sICC_Other)
        Catch iBad As Exception
            Call DP.dpEx(iBad, "Failed to set sRGB profile", False)

        End Try

        'Create a new ColorTransform based on the current image's
        'ColorProfile and the destination profile.
        If tProfile Is Nothing Then Exit Sub

        Try
            Dim tTransform As New ColorTransform(Me.Image.ColorProfile, tProfile)

            srgb_image = tTransform.ConvertColorSpace(Me.Image, PixelFormat.Pixel24bppBgr)
            Me.Image = srgb_image

        Catch iBad As Exception
            Call DP.dpEx(iBad, "Converting image to sRGB space", False)
            ' When the transform throws, the image is only changed to 24-bit BGR, with its
            ' pixel values unconverted.
            Try

                srgb_image = Me.Image.GetChangedPixelFormat(PixelFormat.Pixel24bppBgr)
                Me.Image = srgb_image

            Catch iBad2 As Exception
                Call DP.dpEx(iBad, "Converting image to 24-bit", False)
            End Try

        End Try

    End Sub


End Class
