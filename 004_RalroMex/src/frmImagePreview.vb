' Implements an image preview and slideshow window that steps through a sorted collection of
' images taken from the main image list, showing one at a time in an Atalasoft workspace viewer.
' Launch fills the collection and shows the starting image. NextImage, PreviousImage, the toolbar,
' the keyboard, the mouse wheel and the auto-advance timer then move the lCurImage position and
' call previewDisplayImage and previewSetStatus. After each move, the neighbouring image's path is
' handed to a background load thread. previewDisplayImage can then wait briefly for that thread's
' bitmap instead of loading the file itself. Priority, select, rotate and delete buttons act on
' the image at lCurImage and write changes back through the shared image and database helpers.
Imports VB = Microsoft.VisualBasic
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.WinControls

''' <summary>
''' Init is expected to run before Launch: it restores layout and viewer settings and sets the
''' application modal flag that the Closing handler clears again.
''' </summary>
Friend Class frmImagePreview
	Inherits System.Windows.Forms.Form
    'Use to start background load after idle
    Const dp_BACKGROUND_LOAD_DELAY As Integer = 2500

    ''' <summary>
    ''' Zero-based position of the displayed image within previewCollection; every navigation,
    ''' delete, priority and rotate action reads this index.
    ''' </summary>
    Private lCurImage As Integer
    ''' <summary>
    ''' lIndex value of the displayed clImage, refreshed whenever the current image changes.
    ''' </summary>
    Private lCurImageIndex As Integer

    ''' <summary>
    ''' True when only the main list's multi-selection was copied into previewCollection, False when
    ''' the whole list was copied.
    ''' </summary>
    Private bSelectedMode As Boolean
    ''' <summary>
    ''' Images being browsed, keyed by DP.dpKey of each image so GetByIndex, GetKey and Item all
    ''' address the same ordered entries.
    ''' </summary>
    Private previewCollection As New SortedList
    ''' <summary>
    ''' Set by an ItemPress handler so that the ItemClick raised for the same press does not move a
    ''' second time; the matching ItemClick handler clears it.
    ''' </summary>
    Private bIgnoreNextClick As Boolean
    Private bIgnorePreviousClick As Boolean
    ''' <summary>
    ''' While True, NextImage wraps from the last image back to the first instead of reporting the
    ''' end of the slideshow.
    ''' </summary>
    Private bTimer As Boolean
    Private bFullscreen As Boolean
    ''' <summary>
    ''' Position of the image following the one shown at launch.
    ''' </summary>
    Private pCacheImage As Integer
    ''' <summary>
    ''' Passed to the background load thread together with each prefetch path, and compared with the
    ''' next path so a path equal to it is not requested again.
    ''' </summary>
    Private cCacheImageName As String
    ''' <summary>
    ''' Image object currently displayed, kept in step with lCurImage.
    ''' </summary>
    Private tCurrentImage As clImage

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' KeyDown is wired here rather than through a Handles clause, so the navigation keys reach
        ' frmImagePreview_KeyDown.
        AddHandler MyBase.KeyDown, AddressOf frmImagePreview_KeyDown
    End Sub

    'Outer subroutine to handle errors in loading, display, selection,
    'title and status
    Private Sub previewDisplayImage(ByRef tmpImage As clImage, ByRef tmpPreview As Atalasoft.Imaging.WinControls.WorkspaceViewer)
        ' Shows the image in the given viewer using one of three sources: the bitmap the
        ' background thread has already finished, a bitmap it finishes within the wait delay, or a
        ' direct load from disk. It then syncs selection, border colour and the select button. All
        ' exceptions are logged and swallowed, and the cursor is always restored in Finally.
        If tmpImage Is Nothing Then Exit Sub
        Try
            ' BestFit is applied before the new image is assigned, so each image opens fitted to
            ' the window.
            ctlImageViewer.AutoZoom = AutoZoomMode.BestFit
            Cursor.Current = Cursors.WaitCursor

            DP.dpLog("Begin display image for: ", tmpImage.sFullPath, True)

            ' Metadata is needed to draw selected border for image
            tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            ' Return code from LoadFile; zero means success.
            Dim lTmp As Integer
            Dim tmpInfo As imgCode.imgDisplayInfo
            tmpInfo.outputType = "Monitor"


            Dim bWaitDone As Boolean
            Dim tmpWorkspace As New dpWorkspace()
            If DP.dpIsTEST Then DP.dpLog("Begin getimagecurrent check image for: ", tmpImage.sFullPath, True)
            ' The background thread's current image is something else or absent, so its bitmap
            ' cannot be used immediately.
            If Background.backGetImageCurrent() Is Nothing OrElse Background.backGetImageCurrent() <> tmpImage.sFullPath Then
                ' Only the main preview form waits, and only when the background thread was asked
                ' to load this very path.
                If Me Is resCode.fMain.fImagePreview AndAlso Background.backGetImageDesired = tmpImage.sFullPath Then

                    ' The event is reset before waiting so that a signal left over from an earlier
                    ' load does not end the wait at once.
                    Background.zBackLoaded.Reset()
                    If DP.dpIsTEST Then DP.dpLog("Begin wait one for: ", tmpImage.sFullPath, True)
                    ' Blocks the UI thread for at most dp_BACKGROUND_LOAD_DELAY (2500 ms); the
                    ' result is True only if the background load signalled within that time.
                    bWaitDone = Background.zBackLoaded.WaitOne(dp_BACKGROUND_LOAD_DELAY, False)
                    ' Reset again so the next display call starts from an unsignalled event.
                    Background.zBackLoaded.Reset()

                    If DP.dpIsTEST Then DP.dpLog("After returned: " & bWaitDone.ToString & " from wait one for: ", tmpImage.sFullPath, True)
                    ' A signal alone is not enough; the thread's current path must also match,
                    ' because it may have finished a different image.
                    If bWaitDone AndAlso Background.backGetImageCurrent = tmpImage.sFullPath Then
                        bWaitDone = True
                    Else
                        bWaitDone = False
                        If DP.dpIsTEST Then DP.dpLog("Failed wait test with current: " & Background.backGetImageCurrent & " and desired: " & tmpImage.sFullPath, "", True)
                    End If
                Else
                    bWaitDone = False
                End If
                If bWaitDone = False Then
                    If DP.dpIsTEST Then DP.dpLog("About to Load image: ", tmpImage.sFullPath, True)
                    ' File type decides the action: regular images are loaded here, show-type
                    ' files are handed to DP.RunFile instead of being displayed, and ignored types
                    ' display nothing.
                    Select Case dpImaging.IsImageFile(tmpImage.sFullPath)
                        Case imgCode.eImageType.dp_image
                            ' Loads the image straight into a local workspace when the background
                            ' bitmap cannot be used.
                            lTmp = tmpImage.LoadFile(tmpWorkspace, -1, 1, tmpInfo, False, False, Nothing, False)
                            If DP.dpIsTEST Then DP.dpLog("After Load image: ", tmpImage.sFullPath, True)

                            ' A nonzero load code is reported and the method returns, leaving the
                            ' previous image in the viewer.
                            If lTmp <> 0 Then
                                DP.dpError("Loading Slideshow image: " & tmpImage.sFullPath & ", code: " & lTmp.ToString)
                                Exit Sub
                            End If
                        Case imgCode.eImageType.dp_show
                            DP.RunFile(tmpImage.sFullPath, False)
                            Exit Sub
                        Case imgCode.eImageType.dp_ignore
                            Exit Sub
                    End Select
                    ' Clones the image into the viewer. If that throws and the image has no colour
                    ' profile, sRGB is assigned and the clone is tried once more; a second failure
                    ' falls through to the outer handler.
                    Try
                        If imgCode.imgIsValid(tmpWorkspace.Image) Then tmpPreview.Image = tmpWorkspace.ImageClone
                    Catch ex As System.Exception
                        If tmpWorkspace.Image.ColorProfile Is Nothing Then
                            tmpWorkspace.AssignSRGB(False)
                            tmpPreview.Image = tmpWorkspace.ImageClone
                        End If
                    End Try
                Else
                    If DP.dpIsTEST Then DP.dpLog("About to set cache image: ", tmpImage.sFullPath, True)
                    ' The background load finished in time, so its bitmap is tagged as sRGB and a
                    ' clone is shown.
                    Background.backGetImageBitmap.AssignSRGB(False)
                    tmpPreview.Image = Background.backGetImageBitmap.ImageClone
                End If
            Else
                If DP.dpIsTEST Then DP.dpLog("About to call 2nd cache image: ", tmpImage.sFullPath, True)
                ' The background thread already holds this image; it is cloned so the viewer never
                ' shares the bitmap the thread owns.
                Dim atData As AtalaImage = Background.backGetImageBitmap.Image
                If Not atData Is Nothing AndAlso imgCode.imgIsValid(atData) Then
                    Try
                        tmpPreview.Image = atData.Clone()
                    Catch ex As System.Exception
                        DP.dpEx(ex, "Can't update from background load of: " & tmpImage.sFullPath, False)
                    End Try
                    tmpPreview.Visible = True
                    tmpPreview.Refresh()
                Else
                    DP.dpLog("Unable to get valid background image for: ", tmpImage.sFullPath, True)
                End If
            End If
            ' Syncs the main image list's selection to the shown image whenever a position has
            ' been set.
            If lCurImage >= 0 Then
                If DP.dpIsTEST Then DP.dpLog("About to call SelectImage", "", True)
                imgCode.pubImages.SelectImage(tmpImage, True)
            End If
            '
            'set border color according to priority
            '
            Dim sKey As String
            ' The image's default property read with True, turned into a string key by Str, picks
            ' the toolbar border colour from previewDrawSelected.
            sKey = Str(tmpImage(True))

            Dim clrSelected As System.Drawing.Color
            clrSelected = imgCode.previewDrawSelected(sKey)
            If DP.dpIsTEST Then DP.dpLog("finished calling previewdrawselected for image: ", tmpImage.sFullPath, True)


            DP.dpLog("Finished drawing selected for: ", tmpImage.sFullPath, True)

            barButtons.Appearance.BackColor = clrSelected

            ' The select button's pressed state mirrors the same default property, so
            ' btnBarSelect_ItemClick starts from the image's real state.
            If tmpImage(True) Then btnBarSelect.Down = True Else btnBarSelect.Down = False

        Catch ex As System.Exception
            DP.dpEx(ex, "Loading Slideshow Image: " & tmpImage.sFullPath, False)
            Exit Sub
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Sub
    ''' <summary>
    ''' Rotates the shown image by lAmount degrees (90 clockwise; -90 or 270 anticlockwise) in the
    ''' viewer, then rotates its preview file on disk, updates the stored rotation tag and asks the
    ''' main list to rotate every displayed copy. Failures in the disk and metadata part are
    ''' silently ignored.
    ''' </summary>
    Private Sub previewRotate(ByVal lAmount As Integer)
        Dim oImage As clImage
        Try
            ' Values other than 90, -90 and 270 leave the viewer unchanged but still go through
            ' the file and metadata steps below.
            Select Case lAmount
                Case 270, -90
                    ctlImageViewer.ApplyCommand(New Transforms.RotateCommand(-90))

                Case 90
                    ctlImageViewer.ApplyCommand(New Transforms.RotateCommand(90))
            End Select

            ' Metadata is reloaded before the rotation tag is computed from oImage.Meta.Rotation.
            oImage = previewCollection.Item(previewCollection.GetKey(lCurImage))
            If oImage Is Nothing Then Exit Sub
            oImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
        Catch ex As System.Exception
        End Try

        ' Rotate files on disk.

        Dim tmpError As Integer
        Dim tmpImage As clImage
        Dim tmpFile As String
        Dim tmpRotate As String
        Try

            tmpImage = oImage
            tmpFile = imgCode.imgPreviewPath(tmpImage.sFullPath)

            ' The preview file is rotated only when a preview path exists on disk; a missing
            ' preview is skipped without error.
            If tmpFile <> "" AndAlso System.IO.File.Exists(tmpFile) Then
                Try
                    imgCode.imgFileRotate(tmpFile, lAmount, imgCode.gPreviewFormat, 70)
                Catch ex As System.Exception
                    tmpError = -10
                End Try
            End If
            ' tmpError stays 0 unless the preview rotate threw, and the metadata tag is written
            ' only when no error occurred.
            If tmpError Then
                VB.MsgBox("Error saving rotated preview: " & tmpFile)
            Else
                ' Update Metadata rotation flag.
                If lAmount = -90 Then
                    ' Worked numbers: with lAmount -90, a stored rotation of 0 becomes " 90", and
                    ' -90 or 270 becomes "0"; with lAmount 90, a stored rotation of 0 becomes
                    ' "-90", 90 becomes " 0", and -90 or 270 becomes "180". Str adds a leading
                    ' space for non-negative values and Val strips it.
                    If oImage.Meta.Rotation = -90 Or oImage.Meta.Rotation = 270 Then tmpRotate = "0" Else tmpRotate = Str(oImage.Meta.Rotation + 90)
                Else
                    If oImage.Meta.Rotation = -90 Or oImage.Meta.Rotation = 270 Then tmpRotate = "180" Else tmpRotate = Str(oImage.Meta.Rotation - 90)
                End If
                ' Writes the computed rotation as metadata tag number 2 of the image.
                oImage.WriteTag(2, CInt(Val(tmpRotate)), "", True, False)
            End If
            ' Keeps the thumbnails shown in the main list consistent with the rotated image.
            imgCode.pubImages.RotateAllDisplayed(oImage, DP.dpKey(oImage.lIndex), lAmount)
        Catch ex As System.Exception
            'Couldn't rotate the image, but ignore it.
        End Try
    End Sub
    Private Sub btnZoom_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)
        Dim lConstMagGlassZoom As Integer
        Static lConstMagGlassVisible As Short
        If lConstMagGlassVisible = 0 Then
            lConstMagGlassVisible = 1
        Else
            lConstMagGlassZoom = CInt(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "MagGlassZoom", VB.Format(600)))
            lConstMagGlassVisible = 0
        End If
    End Sub


    ''' <summary>
    ''' Each tick of the auto-display timer advances one image; wrapping at the end is handled in
    ''' NextImage through bTimer.
    ''' </summary>
    Private Sub ctlImageTimer_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ctlImageTimer.Tick
        NextImage()
    End Sub

	''' <summary>
	''' Reads registry settings and configures the toolbar layout, priority captions, colour
	''' management and magnifier, then marks the application modal. Errors are reported through
	''' DP.dpEx with its last argument True.
	''' </summary>
	Public Sub Init()
        Try
            Dim sDummy As String
            ' On the first run the layout version is 1, so it is raised to 2 and the saved bar
            ' layout is not restored; later runs restore the layout saved by the Closing handler.
            sDummy = GetSetting(DP.dpLicense_Renamed.AppName, "Versions", "Slideshow-Layout-Version", "1")
            If CDbl(sDummy) = 1 Then
                SaveSetting(DP.dpLicense_Renamed.AppName, "Versions", "Slideshow-Layout-Version", "2")
            Else
                barMGR.RestoreFromRegistry("Software\ZalbeZa\RalroMex\PreviewLayout\")
            End If

            State.LoadWindowPosition(Me)
            sbStatus.Manager = barMGR
            sbStatus.Visible = True
            ' Each priority button caption combines its number with the user's label for that
            ' priority, for example "3 - " followed by the Priority_3 label.
            btnPriority1.Caption = "1 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_" & VB.Format(1), "")
            btnPriority2.Caption = "2 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_" & VB.Format(2), "")
            btnPriority3.Caption = "3 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_" & VB.Format(3), "")
            btnPriority4.Caption = "4 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_" & VB.Format(4), "")
            btnPriority5.Caption = "5 - " & GetSetting(DP.dpLicense_Renamed.AppName, "Labels", "Priority_" & VB.Format(5), "")

            ' Colour management is on only for the "ICC" setting; "Off" and every other value turn
            ' it off.
            Select Case DP.dpSettings_Renamed.sColorCorrect
                Case "Off"
                    ctlImageViewer.ColorManage = False
                Case "ICC"
                    ctlImageViewer.ColorManage = True
                Case Else
                    ctlImageViewer.ColorManage = False
            End Select
            Me.TopMost = False

            Dim lMagGlassZoom As Integer
            ' The magnifier zoom is stored as a percentage. Values outside 100 to 2000 fall back
            ' to 600, and integer division by 100 gives the factor, so 650 becomes 6 and 600
            ' becomes 6.
            lMagGlassZoom = CInt(VB.Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "MagGlassZoom", VB.Format(600))))
            If lMagGlassZoom < 100 Or lMagGlassZoom > 2000 Then lMagGlassZoom = 600
            Try
                ctlImageViewer.Magnifier.Size = New System.Drawing.Size(300, 200)
                ctlImageViewer.Magnifier.Zoom = (lMagGlassZoom \ 100)
                ctlImageViewer.MouseTool = MouseToolType.Magnifier
            Catch ex As System.Exception
                DP.dpEx(ex, "Error setting magnifier", False)
            End Try

            ' Paired with DP.dpSetModal(False) in the Closing handler.
            DP.dpSetModal(True)
        Catch ex As System.Exception
            DP.dpEx(ex, "Error loading image previewer", True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills previewCollection from the main image list, picks the starting image and shows it.
    ''' </summary>
    Friend Sub Launch()
        Dim lPriority As Integer
        Dim lSelected As Integer
        Dim sKey As String
        Dim oImage As clImage

        Dim lIndex As Integer
        Try
            If previewCollection.Count > 0 Then previewCollection.Clear()
            lSelected = imgCode.pubImages.ImgList.NumSelectedCells

            previewCollection.Clear()
            ' No selection copies the whole list and starts at cell 0. One selection copies the
            ' whole list and starts at that cell. Several selections copy only the selected images
            ' and start at index 0 with the key of the first selected cell.
            Select Case lSelected
                Case 0
                    sKey = DP.dpKey(imgCode.pubImages.ImgList.GetCellUserData(0))
                    lIndex = 0
                    imgCode.pubImages.GetAll(previewCollection, True)
                    bSelectedMode = False
                Case 1
                    sKey = DP.dpKey(imgCode.pubImages.ImgList.GetCellUserData(imgCode.pubImages.ImgList.FirstSelectedCell))
                    lIndex = imgCode.pubImages.ImgList.FirstSelectedCell
                    imgCode.pubImages.GetAll(previewCollection, True)
                    bSelectedMode = False
                Case Else
                    sKey = DP.dpKey(imgCode.pubImages.ImgList.GetCellUserData(imgCode.pubImages.ImgList.FirstSelectedCell))
                    lIndex = 0
                    imgCode.pubImages.GetSelected(previewCollection)
                    bSelectedMode = True
            End Select

            ' The starting image is looked up by key; if the key is absent, Item returns Nothing
            ' and the preview exits without showing anything.
            tCurrentImage = CType(previewCollection.Item(sKey), clImage)

            If tCurrentImage Is Nothing Then
                DP.dpLog("Unable to display image preview", "", True)
                Exit Sub
            End If

            ' lCurImage must be set before previewDisplayImage so that the selection sync and the
            ' status title use the new position.
            lCurImage = lIndex
            previewDisplayImage(tCurrentImage, ctlImageViewer)

            previewSetStatus(tCurrentImage)
            ' Cache next image to improve responsiveness.
            Try
                ' lPriority is never assigned in this method and stays 0, so pCacheImage is set to
                ' the index after the starting one whenever the collection is larger than lIndex.
                If previewCollection.Count > lIndex Then
                    oImage = previewCollection.GetByIndex(lIndex)
                    If lPriority = 0 Then pCacheImage = lIndex + 1
                End If
            Catch ex As System.Exception

            End Try
        Catch ex As System.Exception
            DP.dpEx(ex, "Launching image preview", True)
        End Try

    End Sub
    ''' <summary>
    ''' Sets the window title to the position and count, and the status bar to shooting data read
    ''' from the image metadata.
    ''' </summary>
    Private Sub previewSetStatus(ByVal ourImage As clImage)
        Dim rcTemp As Integer
        Try
            rcTemp = ourImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
            Dim sExif As String
            ' A MetaLoad result of 0 means metadata was read; any other code shows the fixed
            ' no-data text.
            If rcTemp = 0 Then
                sExif = exifCode.exifShowInfo(ourImage.Meta, False)
            Else
                sExif = "No shooting data found"
            End If
            Dim count As Integer
            count = previewCollection.Count
            ' The position is one-based for display; with lCurImage 2 of 10 images the title reads
            ' "Viewing: <title>, # 3 of 10". Trim removes the space Str puts before positive
            ' numbers.
            Me.Text = "Viewing: " & ourImage.sTitle & ", # " & Trim(Str(lCurImage + 1)) & " of " & Trim(Str(count))
            sbImageInfo.Caption = sExif
        Catch ex As System.Exception
            DP.dpEx(ex, "Setting status in image preview", True)
        End Try
    End Sub


    ''' <summary>
    ''' Switches between a borderless maximised window with no status bar or toolbar and a normal
    ''' sizable window with both bars shown.
    ''' </summary>
    Friend Sub Fullscreen(ByRef bOn As Boolean)
        If bOn Then
            Me.FormBorderStyle = FormBorderStyle.None
            Me.WindowState = FormWindowState.Maximized
            bFullscreen = True
            sbStatus.Visible = False
            barButtons.Visible = False
        Else

            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.WindowState = FormWindowState.Normal
            sbStatus.Visible = True
            barButtons.Visible = True
            bFullscreen = False
        End If
    End Sub
	''' <summary>
	''' Starts or stops auto-advance and tells the user with a message box. The interval comes from
	''' the SlideShowTimerAdvance setting in seconds, default 10, so 10 gives a 10000 ms timer
	''' interval.
	''' </summary>
	Friend Sub SetTimer(ByRef bOn As Boolean)
		Dim tmpInterval As Short
		tmpInterval = VB.Int(VB.Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "SlideShowTimerAdvance", "10")))
		If bOn Then
			'turning on the timer to auto display a series of images
            VB.MsgBox("Turning auto-display timer on. Interval is " & Str(tmpInterval) & " seconds per image.")
			bTimer = True
			ctlImageTimer.Enabled = True
			ctlImageTimer.Interval = tmpInterval * 1000
		Else
            VB.MsgBox("Turning auto-display timer off.")
			bTimer = False
			ctlImageTimer.Enabled = False

		End If
	End Sub
    ''' <summary>
    ''' Deletes the current image through the main image list, removes it from the preview, shows
    ''' the image that moves into the same position and prefetches the one after it. Deleting the
    ''' last entry closes the window.
    ''' </summary>
    Private Sub btnBarDelete_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarDelete.ItemClick
        Dim nextImage As clImage
        Dim CurImage As clImage
        Dim imageCollection As New SortedList
        Dim strFile As String

        Try
            DP.dpCursorWait()

            ' Get image.
            CurImage = previewCollection.GetByIndex(lCurImage)
            DP.dpImageAdd(imageCollection, CurImage, CStr(previewCollection.GetKey(lCurImage)))
            ' A single-image collection is passed to the shared delete routine; when that routine
            ' returns True the method exits and the image stays in the preview.
            If imgCode.pubImages.DeleteCollection(imageCollection, DP.dpSettings_Renamed.bUseRecycleBin, False) Then Exit Sub


            ' Removing the entry shifts later entries down by one, so the same lCurImage now
            ' addresses the following image.
            previewCollection.Remove(previewCollection.GetKey(lCurImage))

            ' When the deleted image was the last entry, lCurImage is past the end and the window
            ' closes after the message.
            If lCurImage <= previewCollection.Count - 1 Then
                If previewCollection.ContainsKey(previewCollection.GetKey(lCurImage)) Then
                    tCurrentImage = previewCollection.Item(previewCollection.GetKey(lCurImage))
                    If previewCollection.Count > lCurImage + 1 Then
                        nextImage = previewCollection.Item(previewCollection.GetKey(lCurImage + 1))

                    Else : nextImage = Nothing
                    End If

                    lCurImageIndex = tCurrentImage.lIndex
                    previewDisplayImage(tCurrentImage, ctlImageViewer)
                    previewSetStatus(tCurrentImage)
                End If

                If nextImage Is Nothing Then Exit Sub
                strFile = nextImage.sFullPath
                If strFile = "" Then
                    Exit Sub
                End If
                ' A path that equals cCacheImageName is not handed to the background thread again.
                If cCacheImageName = strFile Then
                    Exit Sub
                End If
                ' Only the main preview form starts background loads, matching the wait condition
                ' in previewDisplayImage.
                If Me Is resCode.fMain.fImagePreview Then Background.backgroundCreateLoadImageThread(cCacheImageName, strFile)
                nextImage = Nothing

            Else
                VB.MsgBox("Last image in slideshow")
                Me.Close()
                Exit Sub
            End If

        Catch ex As System.Exception
            DP.dpEx(ex, "Error Deleting Image", False)
            Exit Sub
        Finally
            DP.dpCursorNormal()
            imageCollection = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The rotate-left button rotates by -90 degrees.
    ''' </summary>
    Private Sub btnBarRotate_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarRotate.ItemClick
        previewRotate(-90)
    End Sub

    ''' <summary>
    ''' The rotate-right button rotates by 90 degrees.
    ''' </summary>
    Private Sub btnBarRotateRight_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarRotateRight.ItemClick
        previewRotate(90)
    End Sub


    Private Sub btnBarSelect_DownChanged(ByVal sender As Object, ByVal eventargs As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarSelect.DownChanged

    End Sub


    ' Start Slideshow stuff
    Private Sub btnStartSlideshow_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStartSlideshow.ItemClick
        Me.Fullscreen(True)
        Me.SetTimer(True)
    End Sub

    ''' <summary>
    ''' One handler serves all six priority buttons; each button's Tag holds its priority number.
    ''' The border colour is updated at once to match the new priority.
    ''' </summary>
    Private Sub btnPriority0_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPriority1.ItemClick, btnPriority2.ItemClick, btnPriority3.ItemClick, btnPriority4.ItemClick, btnPriority5.ItemClick, btnPriority0.ItemClick
        Dim lPriority As Integer
        Dim clr As Color

        Try
            ' The current image is published in DP.oImmediateImage so shared code can act on it.
            DP.oImmediateImage = previewCollection.Item(previewCollection.GetKey(lCurImage))
            lPriority = CInt(e.Item.Tag)

            ' Without a current image, the priority is applied to whatever is selected in the main
            ' list.
            If DP.oImmediateImage Is Nothing Then
                imgCode.pubImages.TagSelected(CShort(lPriority), "")
            Else
                DP.oImmediateImage.MakePriority(lPriority, "", True)
                Dim sPriority As String = CStr(lPriority)
                Dim clr2 As Color = imgCode.previewDrawSelected(sPriority)
                lPriority = CInt(sPriority)
                clr = clr2
                barButtons.Appearance.BackColor = clr

            End If
        Catch ex As System.Exception
            DP.dpEx(ex, "In Priority set via Button", False)
        End Try
    End Sub
    '
    ' End slideshow stuff


    Private Sub PreviousImage()
        ' Moves back one position and shows that image. It then prefetches the image before it,
        ' since browsing is going backwards. At position 0 it does nothing and gives no message.
        Cursor.Current = Cursors.WaitCursor
        Dim iCount As Short
        Dim nextImage As clImage
        Dim strFile As String
        Dim lCount As Integer
        lCount = previewCollection.Count

        If lCurImage > 0 Then
            lCurImage = lCurImage - 1
            If previewCollection.GetByIndex(lCurImage) Is Nothing = False Then
                tCurrentImage = previewCollection.GetByIndex(lCurImage)
                lCurImageIndex = tCurrentImage.lIndex
                previewDisplayImage(tCurrentImage, ctlImageViewer)
                If lCurImage > 0 Then
                    ' Only when a position before the new one exists is there an image to
                    ' prefetch.
                    nextImage = previewCollection.Item(previewCollection.GetKey(lCurImage - 1))
                End If
                previewSetStatus(tCurrentImage)

            End If
        End If

        If Not nextImage Is Nothing Then
            strFile = nextImage.sFullPath
            ' The background load is skipped for an empty path or a path equal to cCacheImageName.
            If strFile <> "" AndAlso cCacheImageName <> strFile Then
                If Me Is resCode.fMain.fImagePreview Then Background.backgroundCreateLoadImageThread(cCacheImageName, strFile)
            End If
            nextImage = Nothing
        End If

        Cursor.Current = Cursors.Default
    End Sub
    ''' <summary>
    ''' The move happens on press, and the flag stops the ItemClick that follows the same press from
    ''' moving again.
    ''' </summary>
    Private Sub btnBarPrevious_ItemPress(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPrevious.ItemPress

        PreviousImage()
        bIgnorePreviousClick = True

    End Sub
    ''' <summary>
    ''' Moves forward one position and shows that image, then prefetches the one after it.
    ''' </summary>
    Private Sub NextImage()
        Cursor.Current = Cursors.WaitCursor

        ' Static counter of how deep NextImage is nested; it rises on entry and falls on exit, and
        ' it limits the wrapping recursion below.
        Static rotate As Int16
        rotate = rotate + 1

        Dim iCount As Int16
        Dim nextImg As clImage
        Dim strFile As String

        ' Only when another entry exists after lCurImage is there a next image to show.
        If lCurImage < previewCollection.Count - 1 Then
            lCurImage = lCurImage + 1
            If Not previewCollection.GetByIndex(lCurImage) Is Nothing Then
                tCurrentImage = previewCollection.GetByIndex(lCurImage)

                ' The image after the new position is remembered so the background thread can load
                ' it ahead of time.
                If previewCollection.Count > lCurImage + 1 Then
                    nextImg = previewCollection.Item(previewCollection.GetKey(lCurImage + 1))
                Else : nextImg = Nothing
                End If
                lCurImageIndex = tCurrentImage.lIndex
                previewDisplayImage(tCurrentImage, ctlImageViewer)
                previewSetStatus(tCurrentImage)

            Else

                VB.MsgBox("Image deleted.  Try the next one")

            End If
        ElseIf bTimer Then
            ' With the timer on at the last image, the position is set to -1 so the recursive call
            ' moves to index 0. Example with 5 images at lCurImage 4: the inner call sets
            ' lCurImage 0 and shows the first image.
            lCurImage = -1
            ' The depth check stops the recursion; with an empty collection each call resets to -1
            ' and recurses until rotate reaches 10, then unwinds without showing anything.
            If rotate < 10 Then
                NextImage()
            End If
        Else
            VB.MsgBox("Last image in slideshow")
        End If

        ' Balances the increment on entry so that depth is counted per call chain.
        rotate = rotate - 1


        ' Prefetch uses the same rules as PreviousImage: a non-empty path that differs from
        ' cCacheImageName, and only on the main preview form.
        If Not nextImg Is Nothing Then
            strFile = nextImg.sFullPath
            If strFile <> "" AndAlso cCacheImageName <> strFile Then
                If Me Is resCode.fMain.fImagePreview Then Background.backgroundCreateLoadImageThread(cCacheImageName, strFile)
                nextImg = Nothing
            End If
        End If


        Cursor.Current = Cursors.Default
    End Sub


    ''' <summary>
    ''' Moves on press and sets the flag so the click raised for the same press is skipped.
    ''' </summary>
    Private Sub btnBarNext_ItemPress(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarNext.ItemPress
        NextImage()
        bIgnoreNextClick = True
    End Sub
    ''' <summary>
    ''' A click with no preceding press moves through the press handler; a click after a press only
    ''' clears the flag.
    ''' </summary>
    Private Sub btnBarNext_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarNext.ItemClick
        If bIgnoreNextClick Then
            bIgnoreNextClick = False
        Else
            Me.btnBarNext_ItemPress(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Same press and click pairing as the Next button, using bIgnorePreviousClick.
    ''' </summary>
    Private Sub btnBarPrevious_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarPrevious.ItemClick
        If bIgnorePreviousClick Then
            bIgnorePreviousClick = False
        Else
            Me.btnBarPrevious_ItemPress(sender, e)
        End If
    End Sub


    ''' <summary>
    ''' Slideshow keys: Right, Down, Page Down and Space show the next image, Left, Up and Page Up
    ''' the previous one, and Escape closes the viewer.
    ''' </summary>
    Private Sub frmImagePreview_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Select Case e.KeyCode
            Case Keys.Right, Keys.Down, Keys.PageDown, Keys.Space
                NextImage()
            Case Keys.Left, Keys.Up, Keys.PageUp
                PreviousImage()
            Case Keys.Escape
                Me.Close()
            Case Else
                Exit Sub
        End Select
        ' Only recognised keys reach here, because Case Else exits first; other keys stay
        ' unhandled for the form's default processing.
        e.Handled = True
    End Sub
    ''' <summary>
    ''' Stops auto-advance and clears the background loader's desired and current paths before
    ''' ending its thread, so no pending load is matched after the form closes. It then saves the
    ''' window position and bar layout, and releases the modal flag set in Init.
    ''' </summary>
    Private Sub frmImagePreview_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        bTimer = False
        Background.backClearImageDesired()
        Background.backClearImageCurrent()
        Background.backLoadImageThreadEnd()
        State.SaveWindowPosition(Me)
        barMGR.SaveToRegistry("Software\ZalbeZa\RalroMex\PreviewLayout\")

        DP.dpLog("After saving window location for slideshow", "", True)
        DP.dpSetModal(False)
        DP.oImmediateImage = Nothing
    End Sub

    ''' <summary>
    ''' Toggles between priority 5 and priority 0 according to the button's pressed state after the
    ''' click, and recolours the toolbar border to match.
    ''' </summary>
    Private Sub btnBarSelect_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBarSelect.ItemClick
        Dim strKey As String
        Dim clr As Color
        Try
            ' DP.oImmediateImage is filled only for this change and set back to Nothing after the
            ' update.
            DP.oImmediateImage = previewCollection.Item(previewCollection.GetKey(lCurImage))
            If DP.oImmediateImage Is Nothing Then Exit Sub
            Dim bPriority5 As Boolean


            ' Pressed means the image becomes priority 5; released sets priority 0.
            bPriority5 = btnBarSelect.Down
            If bPriority5 = False Then
                DP.oImmediateImage.MakePriority(0, "", True)
                strKey = Str(0)
                clr = imgCode.previewDrawSelected(strKey)
            Else
                If bPriority5 = True Then
                    DP.oImmediateImage.MakePriority(5, "", True)
                    strKey = Str(5)
                    clr = imgCode.previewDrawSelected(strKey)
                End If
            End If

            barButtons.Appearance.BackColor = clr

            DP.oImmediateImage = Nothing

        Catch ex As System.Exception
            DP.dpEx(ex, "In Button Bar Select", False)
        End Try

    End Sub
    ''' <summary>
    ''' Turning the wheel toward the user (negative Delta) moves forward; any other turn moves back.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.Delta < 0 Then
            NextImage()
        Else
            PreviousImage()
        End If
    End Sub

    Private Sub ctlImageViewer_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frmImagePreview_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Closed

    End Sub


    ''' <summary>
    ''' Right-click opens the image context menu at the pointer position; left-click does nothing.
    ''' </summary>
    Private Sub ctlImageViewer_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ctlImageViewer.MouseDown
        ' Static guard that ignores a mouse-down arriving while the previous one is still being
        ' handled; Finally always clears it.
        Static lMouseInWork As Boolean = False
        Dim tmpImageViewer As Atalasoft.Imaging.WinControls.WorkspaceViewer
        tmpImageViewer = sender
        If lMouseInWork Then Exit Sub
        lMouseInWork = True

        Try
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                '
                'this is a right click
                Try
                    ' The current image is published in DP.oImmediateImage before the menu opens,
                    ' so the menu commands act on the image being viewed.
                    DP.oImmediateImage = previewCollection.Item(previewCollection.GetKey(lCurImage))
                    Dim clientPoint As New System.Drawing.Point
                    ' Viewer-relative mouse coordinates are converted to screen coordinates, which
                    ' ShowPopup takes.
                    clientPoint = ctlImageViewer.PointToScreen(New Point(e.X, e.Y))
                    popupImageMenu.ShowPopup(clientPoint)

                Catch ex As System.Exception
                    DP.dpEx(ex, "In mouse down event for image viewer", False)
                Finally
                End Try

            ElseIf e.Button = System.Windows.Forms.MouseButtons.Left Then
                '
                'this is a left click
                '
            End If
        Catch ex As System.Exception
            DP.dpEx(ex, "Error in Mouse Down", True)
        Finally
            lMouseInWork = False
        End Try

    End Sub


    Private Sub frmImagePreview_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
