' Collects the main window's image helpers: the light-table layout table, the preview-file cache,
' thumbnail regeneration, commands that act on the current selection, and raw colour-matrix
' settings. Selection commands take a SortedList of clImage objects, filled either by
' pubImages.GetSelected or by the caller. Preview files live under the preview directory at the
' path that imgPreviewPath gives. imgPreviewOkay treats a preview as current by comparing file
' timestamps, and imgBackGeneratePreview builds one through clImage.LoadFile. Module fields hold
' the shared state: pcurrentImageArea indexes pImageArea, and the preview size and colour bias sit
' alongside it. imgInit fills the area table and preview size from saved settings; until it or
' imgSetPreview runs, the preview size reads as zero.
Option Strict Off
Option Explicit On

Imports System.IO
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing
Imports DevExpress.Xpo

Imports VB = Microsoft.VisualBasic
Imports Atalasoft.Imaging.ColorManagement
Imports Atalasoft.Imaging

Module imgCode

    ''' <summary>
    ''' Carries the display choices that clImage.LoadFile receives with the image.
    ''' imgBackGeneratePreview sets only outputType, to "Working", and leaves the profile fields at
    ''' their defaults.
    ''' </summary>
    Public Structure imgDisplayInfo
        Dim imageIsType As imageFileType
        Dim outputType As String
        Dim rawProfile As String
        Dim inputProfile As String
        Dim outputProfile As String
        Dim outputProfileData As ColorProfile
        Dim proofProfile As String
        Dim bDeleteInputProfile As Boolean
    End Structure
    ''' <summary>
    ''' Result kinds of dpImaging.IsImageFile. imgBackGeneratePreview continues only for a file
    ''' reported as dp_image.
    ''' </summary>
    Public Enum eImageType
        dp_ignore = 0
        dp_show
        dp_image
    End Enum

    ''' <summary>
    ''' The program's own tags that clImage.ReadTag and WriteTag take by number: 1 the priority
    ''' rating, 2 the on-screen rotation in degrees.
    ''' </summary>
    Public Enum eExifTag
        TAG_ACDSEE_RATING = 1
        TAG_SEMA_ROTATION = 2
    End Enum
    ''' <summary>
    ''' Byte length of the fixed buffer declared below.
    ''' </summary>
    Private Const TURBO_LEN As Integer = 40000
    ''' <summary>
    ''' Sequential layout with 1-byte packing plus a by-value array of TURBO_LEN bytes, so the
    ''' structure marshals as one contiguous 40000-byte block with no padding.
    ''' </summary>
    <System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Sequential, Pack:=1)> _
    Private Structure fixedBuf
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, sizeconst:=TURBO_LEN)> Public byteArray() As Byte
    End Structure

    Private bInShow As Boolean
    Private bInNextPage As Boolean
    Private bInPreviousPage As Boolean
    Public pNoFileBitmap As Bitmap

    'preview image size
    Private pPreviewWidth As Integer
    ''' <summary>
    ''' Filled by imgSetPreview from imgInit's thumbnail-quality setting and read back through
    ''' imgPreviewWidth, imgPreviewHeight and imgPreviewBits; all three stay zero until then.
    ''' </summary>
    Private pPreviewHeight As Integer
    Private pPreviewBits As Integer

    'used to display currently visible images
    Private pFirstImage As Integer
    ''' <summary>
    ''' The bounds of the visible range are kept only here. imgSetFirst and imgSetLast write them,
    ''' imgGetFirst and imgGetLast read them, and the two decrement helpers shift them down by one.
    ''' </summary>
    Private pLastImage As Integer

    ''' <summary>
    ''' Shared image view whose selection, cell list and keyed image collection the selection
    ''' commands below work on.
    ''' </summary>
    Public pubImages As clImgView

    Public pubCache As clICache
    ''' <summary>
    ''' Kind of source file, as recorded in imgDisplayInfo.imageIsType.
    ''' </summary>
    Public Enum imageFileType
        dp_image_file_JPEG = 0
        dp_image_file_TIF = 1
        dp_image_file_d1raw = 2
        dp_image_file_d1hraw = 3
        dp_image_file_d1xraw = 4
        dp_image_file_d100raw = 5
        dp_image_file_NikonJPEG = 6
        dp_image_file_NikonTIFF = 7
        dp_image_file_1DRaw = 8
        dp_image_file_CanonJPEG = 9
        dp_image_file_D30Raw = 10
        dp_image_file_Cache = 11
        dp_image_file_other = 12

    End Enum

    Public Sub imgSetFirst(ByRef lLong As Integer)
        pFirstImage = lLong
    End Sub

    Public Sub imgSetLast(ByRef lLong As Integer)
        pLastImage = lLong
    End Sub

    ''' <summary>
    ''' Succeeds only when imgPreviewPath gives a non-empty path and imgPreviewOkay finds that
    ''' preview no older than the source. The caller's ctlImage is then replaced by a new workspace
    ''' opened on the preview file. Otherwise it returns False, and errors are reported and also
    ''' give False.
    ''' </summary>
    Public Function imgLoadPreview(ByRef ctlImage As dpWorkspace, ByRef tmpImage As clImage) As Boolean
        Dim sPreviewPath As String
        Try
            sPreviewPath = imgPreviewPath(tmpImage.sFullPath)
            If sPreviewPath <> "" Then
                If imgPreviewOkay(tmpImage.sFullPath, Nothing) Then
                    ctlImage = New dpWorkspace
                    ctlImage.Open(sPreviewPath)
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            dpError("Loading image preview")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds the large-thumbnail rendering of one file. When no clImage is passed, one is created
    ''' and initialised from the file name. The method returns Nothing for a missing file, a file
    ''' that is not an image, or a failed load, and returns the image object otherwise.
    ''' </summary>
    Public Function imgBackGeneratePreview(ByVal sFileName As String, ByVal iSelected As Short, ByVal bUseTurbo As Boolean, Optional ByVal tmpimage As clImage = Nothing, Optional ByRef ctlPreview As dpWorkspace = Nothing) As clImage
        Static sLastStatus As String
        Dim displayInfo As imgDisplayInfo
        ' A workspace supplied by the caller stays open on exit; only a workspace created here is
        ' disposed in Finally.
        Dim bKeepPreview As Boolean = ctlPreview IsNot Nothing
        Dim iResult As Integer
        Dim fInfo As IO.FileInfo

        Try
            If tmpimage Is Nothing Then
                tmpimage = New clImage
                tmpimage.Init(sFileName, True)
            End If
            fInfo = New IO.FileInfo(sFileName)
            If fInfo.Exists Then
                ' A missing file, or one that IsImageFile does not class as dp_image, returns
                ' before any metadata or pixels are read.
                If dpImaging.IsImageFile(fInfo.FullName) <> eImageType.dp_image Then Return Nothing
            Else
                Return Nothing
            End If
            tmpimage.MetaLoad(dpdb.dbSession, False, True, False, True)
            displayInfo.outputType = "Working"
            If ctlPreview Is Nothing Then
                ctlPreview = New dpWorkspace
            Else
                bKeepPreview = True
            End If
            ' A nonzero LoadFile result means failure and returns Nothing. If an exception is
            ' raised instead, it is logged and the image object is still returned after Finally.
            iResult = tmpimage.LoadFile(ctlPreview, -1, imageType.dp_image_thumb_large, displayInfo, bUseTurbo, False, Nothing, True)
            If iResult <> 0 Then Return Nothing
        Catch ex As Exception
            dpEx(ex, "Failed generating preview for: " & sFileName, False)
        Finally
            If Not bKeepPreview AndAlso ctlPreview IsNot Nothing Then ctlPreview.Dispose()
            sLastStatus = ""
        End Try
        Return tmpimage
    End Function

    ''' <summary>
    ''' Shrinks, or with bUpscale enlarges, the workspace image to fit inside lWidth by lHeight
    ''' while keeping its aspect ratio. It returns True only when the resample has been applied.
    ''' When an early check exits, the result stays False.
    ''' </summary>
    Public Function imgBitmapSizeToFit(ByRef imgControl As dpWorkspace, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal bAdjust As Boolean, ByVal bUpscale As Boolean, Optional ByVal eSize As imageType = imageType.dp_image_half, Optional ByVal InterpolationType As String = "") As Boolean
        Dim dH As Single
        Dim dW As Single
        Dim eMethod As ResampleMethod
        Dim tSize As Size

        tSize = Nothing
        eMethod = Nothing
        Try
            Try
                ' Without bUpscale, an image already smaller than the box in both dimensions is
                ' left as it is.
                If Not bUpscale AndAlso imgControl.Image.Width < lWidth AndAlso imgControl.Image.Height < lHeight Then
                    Exit Function
                End If
            Catch ex As Exception
                dpEx(ex, "Invalid bitmap passed to resize routine.", True)
            End Try
            Try
                ' Without bAdjust, an image at most 1.5 times the box in each dimension is also
                ' left alone. For example, a 570x375 box keeps an 800x500 image, since 800 <= 855
                ' and 500 <= 562.5.
                If Not bAdjust AndAlso imgControl.Image.Width <= 1.5 * lWidth AndAlso imgControl.Image.Height <= 1.5 * lHeight Then
                    Exit Function
                End If
                ' The side that overflows more, relative to the box, is pinned to the box. For a
                ' 4000x3000 image in 570x375, 4000/570 = 7.02 is not more than 3000/375 = 8, so
                ' the height becomes 375 and the width 375*4000/3000 = 500.
                If imgControl.Image.Width / lWidth > imgControl.Image.Height / lHeight Then
                    dW = lWidth
                    dH = dW * imgControl.Image.Height / imgControl.Image.Width
                Else
                    dH = lHeight
                    dW = dH * imgControl.Image.Width / imgControl.Image.Height
                End If
                tSize.Width = CInt(dW)
                tSize.Height = CInt(dH)
                ' A size that rounds to zero in either dimension skips the resample.
                If tSize.Width <= 0 OrElse tSize.Height <= 0 Then
                    Exit Function
                End If
                ' A named interpolation request overrides the display-quality setting.
                If InterpolationType = "Lanczos" Then
                    eMethod = CType(13, ResampleMethod)
                ElseIf InterpolationType = "Thumbnail" Then
                    eMethod = ResampleMethod.NearestNeighbor
                Else
                    ' Maximum quality gives BiCubic except for thumbnail sizes. Every other listed
                    ' case gives Default. Normal quality with a size not listed, such as
                    ' dp_image_tenth, leaves eMethod at Nothing, the enum's zero value.
                    Select Case dpSettings_Renamed.ImageDisplayQuality
                        Case dpImageQuality.Maximum
                            Select Case eSize
                                Case imageType.dp_image_thumb_large, imageType.dp_image_thumb_any
                                    eMethod = ResampleMethod.Default
                                Case Else
                                    eMethod = ResampleMethod.BiCubic
                            End Select
                        Case dpImageQuality.Higher
                            Select Case eSize
                                Case imageType.dp_image_thumb_large, imageType.dp_image_thumb_any
                                    eMethod = ResampleMethod.Default
                                Case Else
                                    eMethod = ResampleMethod.Default
                            End Select
                        Case dpImageQuality.Normal
                            Select Case eSize
                                Case imageType.dp_image_thumb_large, imageType.dp_image_thumb_any
                                    eMethod = ResampleMethod.Default
                                Case imageType.dp_image_large, imageType.dp_image_half
                                    eMethod = ResampleMethod.Default
                                Case imageType.dp_image_full
                                    eMethod = ResampleMethod.Default
                            End Select
                        Case Else
                            eMethod = ResampleMethod.Default
                    End Select
                End If
            Catch ex As Exception
                dpEx(ex, "Error setting bitmap size in resize routine", True)
            End Try
            dpLog("Before resize: " & tSize.ToString & " Quality: " & eMethod.ToString, "", False)
            ' ResampleCommand receives only the longer fitted side, for example 500 for the
            ' 500x375 fit.
            imgControl.ApplyCommand(New ResampleCommand(Math.Max(tSize.Width, tSize.Height), eMethod))
            dpLog("After resize", "", False)
            imgBitmapSizeToFit = True
        Catch ex As Exception
            dpEx(ex, "Error resizing bitmap", False)
        End Try
    End Function

    Public Const DP_IMAGEMODE_SLIDES As Short = 0
    Public Const DP_IMAGEMODE_SLIDES_WIDE As Short = 1
    Public Const DP_IMAGEMODE_LARGE As Short = 2
    Public Const DP_IMAGEMODE_FILES As Short = 3
    Public Const DP_IMAGEMODE_SLIDES_VERTICAL As Short = 4
    Public Const DP_IMAGEMODE_SLIDES_VERTICAL_WIDE As Short = 5
    Public Const DP_IMAGEMODE_THUMBS As Short = 6
    Public Const DP_IMAGEMODE_PANO As Short = 7
    Public Const DP_IMAGEMODE_FIXED_200 As Short = 8
    Public Const DP_IMAGEMODE_NUMBER As Short = 8
    Public Const gINIPrioritySection = "Priority_Tags"
    Public Const gALLTagsSection = "All"

    Private Const DP_DEFAULT_MONITOR_PROFILE = "monitor.icm"
    Private Const DP_DEFAULT_WEB_PROFILE = "sRGB.icm"
    Private Const DP_DEFAULT_WORKING_PROFILE = "AdobeRGB.icc"

    Public Const dp_TAG_TYPE_PRIORITY As Short = 1
    Public Const dp_TAG_TYPE_ROTATION As Short = 2
    Public Const dp_TAG_TYPE_PROXY As Short = 3
    Public Const dp_TAG_TYPE_VOLSERIAL As Short = 4
    Public Const dp_TAG_TYPE_VOLNAME As Short = 5
    Public Const dp_TAG_TYPE_FILEPATH As Short = 6
    Public Const dp_TAG_TYPE_ALL As Short = 0

    Public Const DP_IMAGE_FILE_FILTER As String = "*.jpg;*.pdf;*.cmp;*.tif;*.psd;*.nef;*.bmp;*.pcs"
    Private Const LoadDirectly As Boolean = False

    Public fPath() As System.IO.Path
    Public gBrowseIndex As Integer
    Public gImageFileName As String
    Public gImage As clImage
    Private gCalcCols As Short
    Private gCalcRows As Short
    Private pCurPage As Short
    Private cArray() As Byte
    Public lWidth As Integer
    Public lX As Integer
    Public lY As Integer
    Public lHeight As Integer

    Private Const gDesiredHorizontalSpacing As Short = 3
    Private Const gDesiredVerticalSpacing As Short = 3
    Private Const gDesiredSlidesWide As Short = 5
    Private Const gDesiredSlidesHigh As Short = 4
    Private Const gMinSlideWidth As Short = 128
    Private Const gMinSlideHeight As Short = 84
    Private Const gSlideEdges As Short = 30
    Private Const gSlideTopBottom As Short = 25

    Public gThumbnailBitmap As Integer
    Public glImage As Integer
    Public glItems As Integer

    Public MainStatusBar As String = "StatusBar Lock"
    Public gPreviewFormat As JpegEncoder = New JpegEncoder(75)
    Public gWebFormat As JpegEncoder = New JpegEncoder(30)

    Public Enum imageType
        dp_image_full
        dp_image_large
        dp_image_half
        dp_image_thumb_large
        dp_image_thumb_any
        dp_image_tenth
        dp_image
        Preview
        DPView

    End Enum

    Public Enum DeMosaicMode As Integer
        FullSize = 0
        HalfSize
        HalfNarrowSize
        NarrowSize
        QuarterSize
        QuarterNarrowSize
        RawData
    End Enum

    ''' <summary>
    ''' Works on the first selected image only: it records its path in gImageFileName and acts only
    ''' when sType is "LEAD". With nothing selected, it asks the user to select an image.
    ''' </summary>
    Public Sub imgProperties(ByRef sType As String)
        Dim oldImages As New SortedList
        Dim clOldImage As clImage
        pubImages.GetSelected(oldImages)
        If oldImages.Count > 0 Then
            clOldImage = CType(oldImages.GetByIndex(0), clImage)
            gImageFileName = clOldImage.sFullPath
            If sType = "LEAD" Then
                dpUpgrade("Used to show frmImageProperties.")
            Else

            End If
        Else
            MsgBox("Please select an image to view its properties.")
        End If

        Exit Sub

    End Sub
    ''' <summary>
    ''' Hands the current selection to imgReThumbnailCollection and does nothing when no image is
    ''' selected.
    ''' </summary>
    Public Sub imgReThumbnailSelected()
        Dim oldImages As New SortedList
        Dim clOldImage As clImage

        pubImages.GetSelected(oldImages)
        If oldImages.Count > 0 Then
            imgReThumbnailCollection(oldImages)
        End If

    End Sub

    ''' <summary>
    ''' Only the first selected image becomes the wallpaper. Any error raised on the way is reported
    ''' with a single fixed message.
    ''' </summary>
    Public Sub imgSetWallpaperSelected()

        Dim oldImages As New SortedList
        Dim tStatus As Short
        Dim tImage As clImage

        pubImages.GetSelected(oldImages)
        On Error GoTo vbErrorHandler
        If oldImages.Count > 0 Then
            tImage = CType(oldImages.GetByIndex(0), clImage)
            tStatus = SetWallpaper(tImage.sFullPath)
        End If
        Exit Sub

vbErrorHandler:
        dpError("Unable to set Wallpaper on this version of Windows.")
    End Sub
    ''' <summary>
    ''' Calls RenameImage with an empty string on each selected image in turn; the status it returns
    ''' is not checked.
    ''' </summary>
    Public Sub imgRenameSelected()

        Dim oldImages As New SortedList
        Dim tStatus As Short
        Dim tImage As clImage

        pubImages.GetSelected(oldImages)
        If oldImages.Count > 0 Then
            For Each tImage In oldImages.Values
                tStatus = tImage.RenameImage("")
            Next
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Processes only non-raw images for which HasRaw(False) names a companion file. DeleteRaw's
    ''' result is read as the display index of the removed cell; a negative result leaves the other
    ''' indices unchanged.
    ''' </summary>
    Public Sub imgDeleteRawSelected()

        Dim oldImages As New SortedList
        Dim tStatus As Short
        Dim tImage As clImage
        Dim bStatus As Boolean

        pubImages.GetSelected(oldImages)
        If oldImages.Count > 0 Then
            For Each tImage In oldImages.Values
                If Not tImage.IsRaw Then
                    If tImage.HasRaw(False) <> "" Then
                        Dim iGone As Integer = tImage.DeleteRaw()
                        ' The cells after the raw's moved up by one.
                        For Each tOther As clImage In oldImages.Values
                            If iGone >= 0 AndAlso tOther.lDisplayIndex > iGone Then tOther.lDisplayIndex -= 1
                        Next
                        ' Redraws the image's cell at its index after the shift.
                        pubImages.SetCell(tImage.lDisplayIndex, tImage, True)
                    End If
                End If
            Next
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then rebuilds the preview of each image in the list and refreshes its
    ''' cell. An empty list only shows a message. Images whose preview fails are skipped without a
    ''' cell refresh.
    ''' </summary>
    Public Sub imgReThumbnailCollection(ByRef cTmpImages As SortedList)

        Dim tStatus As Short
        Dim i As Integer
        Dim tImage As clImage
        Dim sMsg As String
        Dim lCol As Integer
        Dim iAnswer As MsgBoxResult
        Dim bStatus As Boolean
        Dim sPreviewPath As String
        Dim sFiles As String
        Dim bMore As Boolean

        If cTmpImages.Count = 0 Then
            MsgBox("No images selected, so none to re-create thumbnails for")
            Exit Sub

        End If
        bMore = False

        For Each tImage In cTmpImages.Values
            ' Titles are added until the message reaches 256 characters. Any further image only
            ' sets bMore, which appends an ellipsis.
            If Len(sMsg) < 256 Then
                sMsg = sMsg & tImage.sTitle & ", "
            Else
                bMore = True
            End If
            sFiles = sFiles & tImage.sFullPath & Chr(0)
        Next
        sFiles = sFiles & Chr(0)

        If bMore Then
            sMsg = sMsg & " ... "
        End If
        ' Str puts a leading space before the count.
        iAnswer = MsgBox("Do you want to re-create thumbnails for " & Str(cTmpImages.Count) & " images?  including: " & sMsg, MsgBoxStyle.YesNo, "Confirm Recreate Thumbnails")
        If iAnswer = vbYes Then
            fMain.Cursor = Cursors.WaitCursor
            For Each tImage In cTmpImages.Values
                lCol = tImage.lIndex
                ' The image is looked up again in the view's keyed collection by dpKey of its
                ' index, so the cell is refreshed with the instance the view holds.
                tImage = CType(pubImages.ImgCollection.Item(dpKey(lCol)), clImage)
                sPreviewPath = imgPreviewPath(tImage.sFullPath)
                ' The old preview file is removed before a new one is generated.
                If sPreviewPath <> "" AndAlso File.Exists(sPreviewPath) Then
                    dpSafeDelete(sPreviewPath)
                Else
                End If
                backSetStatus("", "", "Generating thumbnail for: " & tImage.sTitle, True, False)
                ' A Nothing result counts as failure (-101), and that image keeps its old cell.
                If imgBackGeneratePreview(tImage.sFullPath, imageType.dp_image_full, True) Is Nothing Then
                    tStatus = -101
                Else
                    tStatus = 0
                End If
                If tStatus <> 0 Then
                    Continue For
                End If
                ' From here, an error in SetCell is reported and the loop carries on with the
                ' remaining images.
                On Error GoTo vbEx2
                pubImages.SetCell(tImage.lDisplayIndex, tImage, True)
            Next
            fMain.Cursor = Cursors.Default
        End If
        Exit Sub
' Reports the failure with a fixed message only; the exception's own text is not shown.
vbEx2:
        dpError("Refreshing thumbnail display")
        Resume Next
    End Sub

    ''' <summary>
    ''' True only when the last three characters of dpExt's result, trimmed and lower-cased, are
    ''' "jpg" and the UseJPEGStamps setting is on. That setting is switched by imgInit's thumbnail
    ''' quality.
    ''' </summary>
    Public Function imgUseStamp(ByRef sFileName As String) As Boolean
        Dim sExtension As String
        sExtension = Right(LCase(Trim(dpExt(sFileName))), 3)
        If sExtension = "jpg" Then
            If dpSettings_Renamed.UseJPEGStamps Then
                Return True
            Else
                Return False
            End If
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Drops the text from the last dot onward when that dot is not the first character. For
    ''' example, "IMG_01.jpg" gives "IMG_01", while ".hidden" stays whole because its only dot is at
    ''' position 1.
    ''' </summary>
    Public Function imgNickName(ByRef sFileTitle As String) As String
        Dim i As Integer
        Dim sFile As String
        i = InStrRev(sFileTitle, ".")
        If i > 1 Then
            sFile = Left(sFileTitle, i - 1)
        Else
            sFile = sFileTitle
        End If

        Return Left(sFile, 1) & Right(sFile, Len(sFile) - 1)
    End Function

    Public Sub imgSetPreview(ByRef lWidth As Integer, ByRef lHeight As Integer, ByRef lBits As Integer)
        pPreviewWidth = lWidth
        pPreviewHeight = lHeight
        pPreviewBits = lBits
    End Sub

    ''' <summary>
    ''' Default preview box, used as is for High and Medium thumbnail quality; imgInit reduces it to
    ''' 285x125 for Low.
    ''' </summary>
    Public Const gPreviewWidth As Short = 570
    Public Const gPreviewHeight As Short = 375
    Public Const gPreviewSaveQuality As Integer = 70
    Public Const gThumbnailSaveQuality As Integer = 40
    Public Const gWebQuality As Short = 12

    Function imgPreviewWidth() As Integer
        Return pPreviewWidth
    End Function
    Function imgPreviewHeight() As Integer
        Return pPreviewHeight
    End Function
    Function imgPreviewBits() As Integer
        Return pPreviewBits
    End Function

    ''' <summary>
    ''' One entry for each DP_IMAGEMODE value, 0 through 8; pcurrentImageArea selects the active
    ''' entry.
    ''' </summary>
    Public pImageArea(8) As tImageArea

    ''' <summary>
    ''' Columns and rows describe grid layouts. iWidth and iHeight are set only for the fixed-size
    ''' entry, which has zero columns and rows.
    ''' </summary>
    Public Structure tImageArea
        Public sAreaName As String
        Public iAreaColumns As Short
        Public iAreaRows As Short
        Public sAspect As String
        Public iWidth As Integer
        Public iHeight As Integer
    End Structure

    Public pcurrentImageArea As Short

    ''' <summary>
    ''' Fills the nine layout entries, then restores the saved light-table style and thumbnail
    ''' quality. Failures in either restore step are contained, so start-up continues.
    ''' </summary>
    Public Sub imgInit()

        Try
            pImageArea(0).sAreaName = "Slide sheet Preview"
            pImageArea(0).iAreaColumns = 5
            pImageArea(0).iAreaRows = 4
            pImageArea(0).sAspect = "Square"

            pImageArea(1).sAreaName = "Wide Slide sheet Preview"
            pImageArea(1).iAreaColumns = 4
            pImageArea(1).iAreaRows = 3
            pImageArea(1).sAspect = "Landscape"

            pImageArea(2).sAreaName = "Large Previews"
            pImageArea(2).iAreaColumns = 2
            pImageArea(2).iAreaRows = 2
            pImageArea(2).sAspect = "Square"

            pImageArea(3).sAreaName = "Full Page Preview"
            pImageArea(3).iAreaColumns = 1
            pImageArea(3).iAreaRows = 1
            pImageArea(3).sAspect = "Square"

            pImageArea(4).sAreaName = "Vertical Slide Page"
            pImageArea(4).iAreaColumns = 5
            pImageArea(4).iAreaRows = 3
            pImageArea(4).sAspect = "Portrait"

            pImageArea(5).sAreaName = "Wide Vertical Slide Preview"
            pImageArea(5).iAreaColumns = 4
            pImageArea(5).iAreaRows = 2
            pImageArea(5).sAspect = "Portrait"

            pImageArea(6).sAreaName = "Thumbnail Preview"
            pImageArea(6).iAreaColumns = 10
            pImageArea(6).iAreaRows = 8
            pImageArea(6).sAspect = "Square"


            pImageArea(7).sAreaName = "Panoramic Images"
            pImageArea(7).iAreaColumns = 1
            pImageArea(7).iAreaRows = 8
            pImageArea(7).sAspect = "Panoramic"

            pImageArea(8).sAreaName = "200 x 200 fixed size"
            pImageArea(8).iAreaColumns = 0
            pImageArea(8).iAreaRows = 0
            pImageArea(8).sAspect = "Square"
            pImageArea(8).iWidth = 200
            pImageArea(8).iHeight = 200

            'restore settings
            Dim sStyle As String
            Try
                sStyle = GetSetting(dpLicense_Renamed.AppName, "Options", "light_table_style", "")
                ' Val of the saved text must fall within the table's bounds, 0 to 8. Otherwise, or
                ' when nothing is saved, slides mode 0 is used.
                If sStyle <> "" AndAlso Val(sStyle) >= LBound(pImageArea) AndAlso Val(sStyle) <= UBound(pImageArea) Then
                    pcurrentImageArea = CShort(Val(sStyle))

                    ' Presses the toolbar button for the restored style. Styles 3 and 8 press no
                    ' button.
                    Select Case Val(sStyle)
                        Case 0
                            fMain.btnLightTableStyle5x4.Down = True
                        Case 1
                            fMain.btnLightTableStyle4x3.Down = True
                        Case 2
                            fMain.btnLightTableStyle2x2.Down = True
                        Case 3
                        Case 4
                            fMain.btnLightTableStyle5x3.Down = True
                        Case 5
                            fMain.btnLightTableStyle4x2.Down = True
                        Case 6
                            fMain.btnLightTableStyleThumbnails.Down = True
                        Case 7
                            fMain.btnLightTableStylePano.Down = True

                    End Select

                Else
                    pcurrentImageArea = DP_IMAGEMODE_SLIDES
                End If
            Catch ex As Exception
                dpEx(ex, "Restoring Light Table Style", True)
            End Try

            Dim sPreviewDir As String
            Dim lWide As Integer
            Dim lHigh As Integer
            Dim lBits As Integer


            tracePrint("Before Setting Thumbnail Quality")
            Try
                ' A saved value other than High, Medium or Low leaves the preview size as it was,
                ' and an exception here is swallowed.
                sPreviewDir = GetSetting(dpLicense_Renamed.AppName, "Settings", "ThumbnailQuality", "High")

                Select Case sPreviewDir
                    Case "High", "Medium"
                        lWide = gPreviewWidth ' 570
                        lHigh = gPreviewHeight ' 375
                        lBits = 24
                        imgSetPreview(lWide, lHigh, lBits)
                        ' Full-size previews switch JPEG stamps off, and Low switches them on;
                        ' imgUseStamp checks this flag.
                        dpSettings_Renamed.UseJPEGStamps = False
                    Case "Low"
                        lWide = gPreviewWidth \ 2 ' 285
                        lHigh = gPreviewHeight \ 3 ' 125

                        lBits = 8
                        imgSetPreview(lWide, lHigh, lBits)
                        dpSettings_Renamed.UseJPEGStamps = True

                End Select
            Catch ex As Exception

            End Try

            tracePrint("End of imginit")
        Catch ex As Exception
            dpEx(ex, "Unable to initialize Image Display", True)

        End Try
    End Sub
    ''' <summary>
    ''' Mode 3 (files) only records the area. It neither shows nor refreshes the image list.
    ''' </summary>
    Public Sub imgMode(ByRef iDesiredMode As Short)
        ' The index is stored first for every mode, including modes outside the listed cases.
        pcurrentImageArea = iDesiredMode

        Select Case iDesiredMode
            Case imgCode.DP_IMAGEMODE_SLIDES, _
                    imgCode.DP_IMAGEMODE_SLIDES_WIDE, _
                    imgCode.DP_IMAGEMODE_LARGE, _
                    imgCode.DP_IMAGEMODE_SLIDES_VERTICAL, _
                    imgCode.DP_IMAGEMODE_SLIDES_VERTICAL_WIDE, _
                    imgCode.DP_IMAGEMODE_THUMBS, _
                    imgCode.DP_IMAGEMODE_PANO, _
                    imgCode.DP_IMAGEMODE_FIXED_200
                fMain.ImgList.Visible = True
                ' With no folder loaded, only the list is made visible. Otherwise the folder is
                ' redisplayed without re-sorting.
                If pubImages.FileFolder Is Nothing Then


                Else
                    pubImages.DisplayFolder("", False)
                End If
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Passes Nothing on, so the status bar shows the placeholder text instead of shooting data.
    ''' </summary>
    Public Sub imgDeletedImage(ByRef lCollectionIndex As Integer, ByRef lIndex As Integer)

        Dim ourImage As clImage = Nothing
        imgUpdateStatus(ourImage)
        Exit Sub

    End Sub
    ''' <summary>
    ''' With no image, the status bar gets placeholder text. Otherwise the image's metadata is
    ''' loaded and summarised into the status bar's second field.
    ''' </summary>
    Public Sub imgUpdateStatus(ByRef ourImage As clImage)

        Dim iResponse As Integer
        Dim sMsg As String
        If ourImage Is Nothing Then
            sMsg = "show next status"
        Else
            iResponse = ourImage.MetaLoad(dpdb.dbSession, False, True, False, True)
            ' A MetaLoad result of 0 is taken as success. The message then lists shutter,
            ' aperture, exposure compensation, focal length and white balance from the EXIF data.
            If iResponse = 0 Then
                sMsg = "   " & exifCode.displayNormalRational(ourImage.Meta.EXIF.lShutter) & "s, at f/" & exifCode.displayRational(ourImage.Meta.EXIF.lFStop) & _
                ", E.Comp:" & exifCode.displayRational(ourImage.Meta.EXIF.lEComp) & _
                ", " & exifCode.displayRational(ourImage.Meta.EXIF.lFocal) & "mm." & _
                " WB: " & ourImage.Meta.EXIF.WB & " " & Str(ourImage.Meta.EXIF.WBAdj) & "."
            Else
                sMsg = "No shooting data found"
            End If

        End If
        backSetStatus("", sMsg, "", False, False)

    End Sub

    ''' <summary>
    ''' Maps a source image to its preview file, which mirrors the source folder tree under the
    ''' preview directory and has a .CMP extension. It returns an empty string on any failure, and
    ''' each caller here treats that as "no preview".
    ''' </summary>
    Public Function imgPreviewPath(ByRef sPath As String) As String
        Dim sPreviewName As String
        Dim sPreviewFolder As String
        Dim sSourceFolder As String
        Dim sSourceExt As String
        Dim sSourceRoot As String
        Dim sTempPath As String
        Dim sNewPath As String
        Try
            ' An unset preview directory defaults to image_previews under the working directory,
            ' which is created on first use.
            If dpSettings_Renamed.sPreviewDir = "" Then
                dpSettings_Renamed.sPreviewDir = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "image_previews")
                If Not Directory.Exists(dpSettings_Renamed.sPreviewDir) Then
                    Try
                        Directory.CreateDirectory(dpSettings_Renamed.sPreviewDir)
                    Catch ex As Exception
                        dpEx(ex, "Unable to create preview folder: " & dpSettings_Renamed.sPreviewDir, True)
                    End Try
                End If
            End If


            sSourceFolder = System.IO.Path.GetDirectoryName(sPath)
            ' A folder shorter than three characters aborts with an empty path. An example is the
            ' empty result for a bare file name with no folder.
            If Len(sSourceFolder) < 3 Then
                MsgBox("Panic: source file folder is: " & sSourceFolder & " for image: " & sPath)
                Return ""
            End If
            ' Replacing the drive colon and stripping leading slashes makes the folder relative,
            ' so Path.Combine nests it under the preview directory instead of returning it
            ' unchanged. For example, C:\Photos\Trip becomes C_\Photos\Trip, and a leading \\ is
            ' removed.
            sSourceRoot = Replace(sSourceFolder, ":", "_")

            If Len(dpSettings_Renamed.sPreviewDir) < 3 Then
                MsgBox("Panic: preview folder is: " & dpSettings_Renamed.sPreviewDir)
                Return ""
            End If

            While Left(sSourceRoot, 1) = "\" OrElse Left(sSourceRoot, 1) = "/"
                sSourceRoot = Right(sSourceRoot, Len(sSourceRoot) - 1)
            End While

            sPreviewFolder = System.IO.Path.Combine(dpSettings_Renamed.sPreviewDir, sSourceRoot)

            If Not IO.Directory.Exists(sPreviewFolder) Then

                dpMkDir(sPreviewFolder)
            End If

            sSourceExt = System.IO.Path.GetFileNameWithoutExtension(sPath)

            sSourceRoot = dpExt(sPath)

            ' A non-JPEG source gets its extension appended after a hyphen, so files with the same
            ' base name in one folder get distinct previews. If dpExt yields "nef", IMG_1.nef maps
            ' to IMG_1-nef.CMP, while IMG_1.jpg maps to IMG_1.CMP.
            If LCase(sSourceRoot) <> "jpeg" AndAlso _
                LCase(sSourceRoot) <> "jpg" AndAlso _
                LCase(sSourceRoot) <> "jpeg" Then
                sSourceExt = sSourceExt & "-" & Trim(sSourceRoot)
            End If

            sPreviewName = sSourceExt & ".CMP"

            sNewPath = System.IO.Path.Combine(sPreviewFolder, sPreviewName)
            ' Refuses a result that would overwrite the source image itself.
            If sNewPath = sPath Then
                MsgBox("Panic: Got same preview path as image path for: " & sPath)
                Return ""
            End If
            Return sNewPath

        Catch ex As Exception
            dpEx(ex, "Error generating Preview Path!", True)
            Return ""
        End Try

    End Function

    Public Sub imgRefreshView(ByRef bReSort As Boolean)
        pubImages.DisplayFolder("", bReSort)
    End Sub

    Public Function imgGetLast() As Integer
        Return pLastImage
    End Function

    Public Function imgGetFirst() As Integer
        Return pFirstImage
    End Function

    Public Sub imgDecrementFirst()
        pFirstImage = pFirstImage - 1
    End Sub

    Public Sub imgDecrementLast()
        pLastImage = pLastImage - 1
    End Sub

    Public Sub imgTagSelected(ByRef iPriority As Short)
        pubImages.TagSelected(iPriority, "")
    End Sub

    ''' <summary>
    ''' Builds a mailto link that attaches every listed image still present on disk; nothing is
    ''' opened when none exist.
    ''' </summary>
    Public Sub imgMailCollection(ByRef tmpImages As SortedList)
        Dim sFiles As String
        Dim ourImage As clImage

        Dim err As Exception

        Try

            For Each ourImage In tmpImages.Values
                If System.IO.File.Exists(ourImage.sFullPath) Then
                    ' Each file adds "&attach=" plus its escaped full path. The later Mid(...,2)
                    ' drops the leading ampersand, giving for example mailto:?attach=a&attach=b.
                    sFiles = sFiles & "&attach=" & Uri.EscapeDataString(ourImage.sFullPath)
                End If
            Next
            ' The desktop's mail composer gets a new message with the files attached.
            If sFiles <> "" Then RunFile("mailto:?" & Mid(sFiles, 2), False)

        Catch err
            dpEx(err, "Error sending email", True)
        End Try

    End Sub
    ''' <summary>
    ''' Applies the priority and keyword to each image through MakePriority, passing True as its
    ''' third argument.
    ''' </summary>
    Public Sub imgMakePriority(ByRef tmpImages As SortedList, ByVal iPriority As Integer, ByRef sKeyword As String)

        Dim tImage As clImage
        Dim iResponse As Integer
        For Each tImage In tmpImages.Values
            tImage.MakePriority(iPriority, sKeyword, True)
        Next
    End Sub

    ''' <summary>
    ''' Removes every displayed cell whose user string equals sPath, together with its entry in the
    ''' image collection, and updates the status bar for each removal.
    ''' </summary>
    Public Function imgDeleteAllDisplayed(ByVal sPath As String, ByRef sKey As Object) As Integer
        Dim i As Integer
        Dim iRes As Integer
        Dim sTemp As String
        Dim iTemp As Integer

        imgDeleteAllDisplayed = -1
        ' Walking from the last cell down keeps the indices of unvisited cells valid while cells
        ' are removed. The return value ends as the lowest removed index, or -1 if no cell
        ' matched.
        For i = pubImages.ImgList.CellTotal - 1 To 0 Step -1

            If pubImages.ImgList.GetCellUserString(i) = sPath Then
                ' With no key given, the collection key is rebuilt from the cell's user data
                ' through dpKey.
                If sKey = "" Then
                    iTemp = pubImages.ImgList.GetCellUserData(i)
                    sTemp = dpKey(iTemp)
                Else
                    sTemp = sKey
                End If

                pubImages.ImgList.RemoveCell(i)
                pubImages.ImgCollection.Remove(sTemp)
                If pubImages.ImgCollection IsNot pubImages.ImgCollection Then
                    pubImages.ImgCollection.Remove(sTemp)
                End If

                imgDeleteAllDisplayed = i
                iTemp = Val(sTemp)
                imgDeletedImage(iTemp, i)

            End If
        Next
    End Function

    ''' <summary>
    ''' Gives the highlight colour for a priority: the stored colour for priorities 1 to 9, and the
    ''' window background colour for anything else.
    ''' </summary>
    Public Function previewDrawSelected(ByRef sPriority As String) As Color
        ' Static, so the priority collection is created once and reused across calls.
        Static t As XPCollection = New XPCollection(GetType(imageDB.Priority))
        Dim tPriority As imageDB.Priority
        Dim iColor As Integer
        ' Priority 10 is treated as 0 and so falls to the window colour.
        If sPriority = 10 Then
            sPriority = 0
        End If
        ' The priority number is used directly as the position in the collection, and this lookup
        ' runs even when the default colour is returned.
        tPriority = CType(t.[Object](CInt(Val(sPriority.ToString))), imageDB.Priority)
        Select Case CDbl(Val(sPriority))
            Case 1, 2, 3, 4, 5, 6, 7, 8, 9
                Return Color.FromArgb(tPriority.Color)
            Case Else
                Return Color.FromKnownColor(KnownColor.Window)
        End Select
    End Function

    ''' <summary>
    ''' Reports whether a preview exists and is current. The source's FileInfo can be passed in to
    ''' save a lookup. Empty names, path failures and any runtime error all give False through the
    ''' error handler.
    ''' </summary>
    Public Function imgPreviewOkay(ByRef sFileName As String, ByVal fImage As System.IO.FileInfo) As Boolean
        On Error GoTo vbErrorHandler
        Dim fref As System.IO.FileInfo
        Dim sPreviewPath As String

        If sFileName Is Nothing OrElse Len(sFileName) = 0 Then Return False

        sPreviewPath = imgPreviewPath(sFileName)

        If sPreviewPath = "" Then Return False

        If System.IO.File.Exists(sPreviewPath) Then

            If fImage Is Nothing Then
                fImage = New System.IO.FileInfo(sFileName)
            End If

            fref = New System.IO.FileInfo(sPreviewPath)
            ' The preview is current only when the source was not written after it. A source saved
            ' after its preview was made gives False, so the preview must be rebuilt.
            If fImage.LastWriteTime > fref.LastWriteTime Then
                Return False
            Else
                Return True
            End If


        Else
            If fImage Is Nothing Then
                fImage = New System.IO.FileInfo(sFileName)
            End If

            Return False
        End If

vbErrorHandler:
        Return False

    End Function


    ''' <summary>
    ''' Resamples the image so that its longer side matches the box: width for landscape, height for
    ''' portrait or square.
    ''' </summary>
    Public Function imgBackPreviewSize(ByRef imgloadcontrol As RalroMex.dpWorkspace, ByVal lWidth As Integer, ByVal lHeight As Integer, Optional ByVal Tiny As Boolean = False)
        Dim dH As Single
        Dim dW As Single
        Dim recW As Integer
        Dim recH As Integer
        Dim tRec As Size

        tRec = Nothing

        Try
            ' For example, a 3000x2000 image with lWidth 570 becomes 570x380.
            If imgloadcontrol.Image.Width > imgloadcontrol.Image.Height Then
                dW = lWidth
                dH = dW * imgloadcontrol.Image.Height / imgloadcontrol.Image.Width
                tRec.Width = CInt(dW)
                tRec.Height = CInt(dH)
            Else
                dH = lHeight
                dW = dH * imgloadcontrol.Image.Width / imgloadcontrol.Image.Height
                tRec.Width = CInt(dW)
                tRec.Height = CInt(dH)
            End If

            ' Pure shrinking uses Default; any enlargement, in either dimension, uses BiCubic.
            If dW < imgloadcontrol.Image.Width AndAlso dH < imgloadcontrol.Image.Height Then
                imgloadcontrol.ApplyCommand(New ResampleCommand(tRec, ResampleMethod.Default))
            Else
                imgloadcontrol.ApplyCommand(New ResampleCommand(tRec, ResampleMethod.BiCubic))

            End If
        Catch ex As Exception
            dpEx(ex, "Error resizing thumbnail image.", True)
        End Try
    End Function

    ''' <summary>
    ''' Accepts only values from 51 to 300; anything else is ignored. Index 0 sets red, 1 green and
    ''' 2 blue.
    ''' </summary>
    Public Sub imgSetColorBias(ByRef icolor As Short, ByRef iValue As Short)

        If iValue > 50 And iValue < 301 Then
            Select Case icolor
                Case 0
                    iRed = iValue
                Case 1
                    iGreen = iValue
                Case 2
                    iBlue = iValue
            End Select
        End If
    End Sub

    Public iGreen As Short
    Public iRed As Short
    Public iBlue As Short
    ''' <summary>
    ''' A red value of 0 means the biases were never loaded, so they are read from settings first.
    ''' An index other than 0 to 2 returns 0.
    ''' </summary>
    Public Function imgGetColorBias(ByRef icolor As Short) As Integer
        If iRed = 0 Then
            imginitColorBias(False)
        End If
        Select Case icolor
            Case 0
                imgGetColorBias = iRed
            Case 1
                imgGetColorBias = iGreen
            Case 2
                imgGetColorBias = iBlue
        End Select
    End Function

    ''' <summary>
    ''' With bReset, the defaults 240, 100 and 125 are restored. Otherwise the saved settings are
    ''' read, falling back to the same defaults.
    ''' </summary>
    Public Sub imginitColorBias(ByVal bReset As Boolean)
        If bReset Then
            iRed = 240
            iGreen = 100
            iBlue = 125
        Else
            iRed = CShort(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "R-RedBias", "240")))
            iGreen = CShort(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "R-GreenBias", "100")))
            iBlue = CShort(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "R-BlueBias", "125")))
        End If
    End Sub

    Public Sub imgSaveColorBias()

    End Sub

    Private Function imgMatrixAmplify(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl) As Boolean
    End Function

    ''' <summary>
    ''' Writes the identity pattern into the colour matrix, with 1 on the diagonal and 0 elsewhere,
    ''' then turns the matrix off.
    ''' </summary>
    Public Sub imgZeroMatrix(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl)
        ctlEXIF.EnableMatrix(1)
        ctlEXIF.SetMatrixValue(0, 0, 1, 1)
        ctlEXIF.SetMatrixValue(0, 1, 0, 1)
        ctlEXIF.SetMatrixValue(0, 2, 0, 1)
        ctlEXIF.SetMatrixValue(1, 0, 0, 1)
        ctlEXIF.SetMatrixValue(1, 1, 1, 1)
        ctlEXIF.SetMatrixValue(1, 2, 0, 1)
        ctlEXIF.SetMatrixValue(2, 0, 0, 1)
        ctlEXIF.SetMatrixValue(2, 1, 0, 1)
        ctlEXIF.SetMatrixValue(2, 2, 1, 1)
        ctlEXIF.EnableMatrix(0)
    End Sub

    ''' <summary>
    ''' One call loads, rotates and re-saves the file in place with the given encoder, a JPEG one
    ''' at iSaveQuality.
    ''' </summary>
    Public Function imgFileRotate(ByVal sFileName As String, ByVal lAmount As Integer, ByVal gPreviewFormat As ImageEncoder, ByVal iSaveQuality As Integer)
        ' Static, so one workspace is reused for every call and holds the last file loaded.
        Static imgLoadControl As dpWorkspace = New dpWorkspace
        Dim lResults As Integer
        Dim fTemp As IO.FileInfo
        Dim fNew As IO.FileInfo

        Try

            fNew = New IO.FileInfo(sFileName)
            lResults = imgLoadControl.Load(sFileName, JpegScaleFactor.None)

            ' Equivalent angles are normalised. For example, -90 and 270 both rotate by 270. Any
            ' other amount rotates nothing, but the file is still re-saved.
            Select Case lAmount
                Case 90, -270
                    imgLoadControl.Rotate(90)
                Case 180, -180
                    imgLoadControl.Rotate(180)
                Case 270, -90
                    imgLoadControl.Rotate(270)
            End Select
            ' A JPEG encoder is replaced by a new one at iSaveQuality, while other encoders are
            ' used as given. This parameter shadows the module's gPreviewFormat field.
            If TypeOf gPreviewFormat Is JpegEncoder Then gPreviewFormat = New JpegEncoder(iSaveQuality)
            imgLoadControl.Save(sFileName, gPreviewFormat)

            fTemp = New IO.FileInfo(sFileName)
            ' Stops the rewrite from leaving the file with a modification time older than it had
            ' before. imgPreviewOkay compares these timestamps.
            If fTemp.LastWriteTime < fNew.LastWriteTime Then
                fTemp.LastWriteTime = fNew.LastWriteTime
            End If

        Catch ex As Exception
            dpEx(ex, "Rotating file: " & sFileName, True)

        End Try


    End Function

    ''' <summary>
    ''' Sidecar path in the same folder with the same base name; for example, D:\a\IMG_1.CRW gives
    ''' D:\a\IMG_1.thm.
    ''' </summary>
    Public Function imgTHMPath(ByVal sImageName As String) As String
        Return IO.Path.Combine(System.IO.Path.GetDirectoryName(sImageName), System.IO.Path.GetFileNameWithoutExtension(sImageName) & ".thm")
    End Function

    ''' <summary>
    ''' With Balance, loads a fixed matrix whose first three arguments per row, over 100, sum to
    ''' 120, 70 and 80. Without Balance, it only disables the matrix.
    ''' </summary>
    Public Function imgBalanceCRW(ByRef ctlEXIF As DPEXIFLib.DPEXIFCtrl, ByRef eStruct As imageDB.ImageMetaData, Optional ByVal Balance As Boolean = True) As Boolean
        If Balance Then
            ctlEXIF.EnableMatrix(1)
            ctlEXIF.SetMatrixValue(0, 0, 140, 100)
            ctlEXIF.SetMatrixValue(0, 1, -10, 100)
            ctlEXIF.SetMatrixValue(0, 2, -10, 100)
            ctlEXIF.SetMatrixValue(1, 0, -10, 100)
            ctlEXIF.SetMatrixValue(1, 1, 90, 100)
            ctlEXIF.SetMatrixValue(1, 2, -10, 100)
            ctlEXIF.SetMatrixValue(2, 0, -10, 100)
            ctlEXIF.SetMatrixValue(2, 1, -10, 100)
            ctlEXIF.SetMatrixValue(2, 2, 100, 100)


        Else
            ctlEXIF.EnableMatrix(0)

        End If

    End Function

    ''' <summary>
    ''' True only for a non-null image with a nonzero data pointer and positive width and height.
    ''' Exceptions are logged and give False.
    ''' </summary>
    Public Function imgIsValid(ByVal cImage As Atalasoft.Imaging.AtalaImage) As Boolean
        Try
            If Not cImage Is Nothing Then
                If cImage.ImageData.ToInt32 <> 0 Then
                    If cImage.Height > 0 AndAlso cImage.Width > 0 Then Return True
                End If
            End If
            Return False

        Catch Ex As Exception
            dpEx(Ex, "Invalid Image", False)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Calls Edit(True, False) on each image in the list.
    ''' </summary>
    Public Sub imgEditRaw(ByVal tCollection As SortedList)
        Dim i As Integer
        Dim iStat As Short
        Dim oImage As clImage

        For Each oImage In tCollection.Values
            oImage.Edit(True, False)
        Next
    End Sub

    ''' <summary>
    ''' Plays the audio file for each image whose HasAudio gives a non-empty path and skips the
    ''' others.
    ''' </summary>
    Public Sub imgPlayAudio(ByVal tCollection As SortedList)
        Dim i As Integer
        Dim iStat As Short
        Dim oImage As clImage
        Dim sFilePath As String

        For Each oImage In tCollection.Values
            If oImage.HasAudio <> "" Then
                sFilePath = oImage.HasAudio
                SoundClass.PlaySoundFile(sFilePath)
            End If

        Next
    End Sub

End Module
