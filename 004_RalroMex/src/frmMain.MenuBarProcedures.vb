' Routes the main form's menu, toolbar and Projects-pane commands to the image grid
' (imgCode.pubImages), the preview viewer (comImagePreview), docked windows and helper forms. The
' largest handler rewrites selected JPEG files with a lossless transform. It swaps a temporary
' copy in for the original and its preview, resets a stored orientation tag, and refreshes the
' grid cell and, when that file is on display, the viewer. Several toggle handlers return early
' while IsInitializing is set, so button state changes made during setup do not act. Project links
' set pInItemClick for the length of a click so code run from load events can tell the two apart.
' Settings such as the light table style and the last external folder are written with SaveSetting
' under the application name.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Drawing.Imaging
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word

Imports RalroMex.dpUtil
Imports RalroMex.dpRegEx
Imports RalroMex.DPImages
Imports DP = RalroMex.DP

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing.Channels
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.WinControls

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'In item click sub to protect against load events
    'vs click events on Projects pane

#Region "DP Menu Bar Procedures - ItemClick - raised when bar item is clicked."

    ''' <summary>
    ''' One handler serves six buttons, and the button's Tag string picks both the file transform
    ''' and, for rotations, the angle later given to the preview viewer. Each selected image is
    ''' handled on its own: non-JPEGs get a message, JPEGs whose preview was already rotated prompt
    ''' for confirmation, and a transform failure on one image is reported while the loop moves on.
    ''' </summary>
    Private Sub btnJPEG_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
     btnJPEGClockwise.ItemClick, btnJPEGCounterclockwise.ItemClick, btnJPEG180degrees.ItemClick, _
     btnJPEGFlipHorizontal.ItemClick, btnJPEGFlipVertical.ItemClick, btnJPEGMatchOriginal.ItemClick
        ' Casting -1 to the enum gives a marker that the loop tests, so it can choose per image
        ' the rotation that undoes the stored orientation instead of applying one fixed transform.
        Const XFRM_MATCH_ORIGINAL As JpegTransformType = CType(-1, JpegTransformType)
        Dim tTypeXfrm As JpegTransformType
        Dim iNewOrient As Short
        Try
            Dim sTag As String = e.Item.Tag
            Select Case sTag
                Case "Clockwise"
                    ' iNewOrient is used only to rotate the preview viewer, not the file.
                    ' Clockwise pairs a file Rotate90 with a viewer angle of 90. The flip cases
                    ' leave it unset because the preview is flipped instead.
                    iNewOrient = 90
                    tTypeXfrm = JpegTransformType.Rotate90
                Case "Counter-Clockwise"
                    iNewOrient = 270
                    tTypeXfrm = JpegTransformType.Rotate270
                Case "180"
                    iNewOrient = 180
                    tTypeXfrm = JpegTransformType.Rotate180
                Case "Flip-Horizontal"
                    tTypeXfrm = JpegTransformType.FlipHorizontal
                Case "Flip-Vertical"
                    tTypeXfrm = JpegTransformType.FlipVertical
                Case "Match-Original"
                    tTypeXfrm = XFRM_MATCH_ORIGINAL
            End Select

            ' GetSelected fills this SortedList with the selected images, and each entry's Value
            ' is a clImage; an empty selection skips all the work, including the wait cursor.
            Dim imgList As New SortedList
            Dim LJimg As clImage
            Dim userSaid As Boolean
            Dim Xfrm As JpegTransformType
            Dim Orientation As System.Text.StringBuilder
            Dim dictEntry As DictionaryEntry

            Dim ret As Integer
            Dim tempImg As String

            imgCode.pubImages.GetSelected(imgList)
            If imgList.Count > 0 Then
                Cursor = Cursors.WaitCursor
                For Each dictEntry In imgList
                    LJimg = dictEntry.Value
                    ' The extension is lower-cased before the comparison, so "IMG.JPG" and
                    ' "a.Jpeg" both pass; any other type falls to the Else branch and gets a
                    ' message.
                    If LCase(dpExt(LJimg.sFullPath)) = "jpg" OrElse LCase(dpExt(LJimg.sFullPath)) = "jpeg" Then
                        'Check to see if we have already transformed this image so as not to confuse
                        'the user.
                        ret = LJimg.ReadTag(2, Orientation, "0", False)
                        If tTypeXfrm = XFRM_MATCH_ORIGINAL Then
                            'Match the original orientation flag to what the user currently has on screen
                            If Val(Orientation.ToString) = 0 Then
                                userSaid = False
                            Else
                                ' Each stored angle is undone by the rotation that completes a
                                ' full turn: a stored 90 gets Rotate270 (90 + 270 = 360), 180 gets
                                ' Rotate180 and 270 gets Rotate90, and iNewOrient is set to match
                                ' for the viewer.
                                Select Case Val(Orientation.ToString)
                                    Case 90
                                        Xfrm = JpegTransformType.Rotate270
                                        iNewOrient = 270
                                    Case 180
                                        Xfrm = JpegTransformType.Rotate180
                                        iNewOrient = 180
                                    Case 270
                                        Xfrm = JpegTransformType.Rotate90
                                        iNewOrient = 90
                                End Select
                                userSaid = True
                            End If
                        ElseIf Val(Orientation.ToString) <> 0 Then
                            ' ret is reused for the MsgBox answer; choosing No sets userSaid to
                            ' False, and the image is left untouched.
                            ret = MsgBox("The preview for the image you are transforming has already been rotated. " & _
                                            "Further transforms may appear confusing. Do you still wish to continue?", MsgBoxStyle.YesNo)
                            If ret = MsgBoxResult.Yes Then
                                Xfrm = tTypeXfrm
                                userSaid = True
                            Else
                                userSaid = False
                            End If
                        Else
                            Xfrm = tTypeXfrm
                            userSaid = True
                        End If

                        ' userSaid gates the rewrite; it is False when Match-Original finds a zero
                        ' orientation or when the user declines the warning.
                        If userSaid Then
                            'Creates a temp file so as to avoid a possible overwrite
                            'use the proper folder for the temp file
                            tempImg = dpTempFile(dpExt(LJimg.sFullPath), Path.GetDirectoryName(LJimg.sFullPath))
                            Dim tempPrevImg As String
                            ' An empty tempPrevImg marks "no usable preview"; the steps below test
                            ' it to decide whether to transform and move the preview or to
                            ' generate a new one.
                            If imgPreviewOkay(LJimg.sFullPath, Nothing) Then
                                tempPrevImg = dpTempFile(dpExt(imgPreviewPath(LJimg.sFullPath)), Path.GetDirectoryName(imgPreviewPath(LJimg.sFullPath)))
                            Else
                                tempPrevImg = ""
                            End If

                            ' ret is cleared so that only a caught exception in the transforms
                            ' (-100) stops the swap that follows.
                            ret = 0
                            Try
                                ' The transform writes to the temporary path rather than over the
                                ' source, so the original file stays in place if this step throws.
                                LosslessJpeg.Transform(LJimg.sFullPath, tempImg, Xfrm)
                                If tempPrevImg <> "" Then
                                    LosslessJpeg.Transform(imgPreviewPath(LJimg.sFullPath), tempPrevImg, Xfrm)
                                End If
                            Catch ex As System.Exception
                                dpEx(ex, "Unable to transform " & LJimg.sFullPath & " with error: " & ex.Message, True)
                                ret = -100
                            End Try

                            If ret = 0 Then
                                ' The original is handed to fileRecycle before the new file takes
                                ' its name; a non-zero result skips the swap and reports that the
                                ' original was left alone.
                                ret = fileRecycle(LJimg.sFullPath, False)
                                If ret = 0 Then
                                    File.Move(tempImg, LJimg.sFullPath)
                                    File.Delete(imgPreviewPath(LJimg.sFullPath))
                                    'Move the transformed preview in place if a preview exists.
                                    If tempPrevImg <> "" Then File.Move(tempPrevImg, imgPreviewPath(LJimg.sFullPath))
                                    ' Orientation tag 2 is reset to 0 because the pixels now carry
                                    ' the transform, so a later click reads 0 and does not raise
                                    ' the already-rotated warning.
                                    ret = LJimg.WriteTag(2, 0, "", True, False)
                                    If tempPrevImg = "" Then
                                        'create the preview image if none exists.
                                        If imgBackGeneratePreview(LJimg.sFullPath, 0, False, Nothing, Nothing) Is Nothing Then
                                            ret = -105
                                        End If
                                    End If
                                    If ret = 0 Then
                                        ' SetCell redraws the image's grid cell at its display
                                        ' index with the updated clImage.
                                        imgCode.pubImages.SetCell(LJimg.lDisplayIndex, LJimg, True)

                                        ' The viewer is updated only when the transformed file is
                                        ' the one loaded, and the change is applied to the
                                        ' viewer's in-memory image rather than by reloading the
                                        ' file. Match-Original instead asks the user to
                                        ' re-display, so the iNewOrient it computed is not applied
                                        ' here.
                                        If LJimg.sFullPath = resCode.fMain.sImageFileLoaded Then
                                            'presuming that if we've transformed it, then it is in the preview window too.
                                            Try
                                                Select Case sTag
                                                    Case "Clockwise", "Counter-Clockwise", "180"
                                                        comImagePreview.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(iNewOrient))
                                                    Case "Flip-Vertical"
                                                        comImagePreview.Image.Flip(0)
                                                    Case "Flip-Horizontal"
                                                        comImagePreview.Image.Flip(1)
                                                    Case "Match-Original"
                                                        MsgBox("To have the preview orient correctly, please re-display it.", 0)
                                                End Select
                                            Catch ex As System.Exception
                                                dpEx(ex, "Error rotating preview window for: " & LJimg.sFullPath, True)
                                            End Try
                                        End If
                                    End If
                                Else
                                    ret = MsgBox("Error processing image: " & LJimg.sTitle & ", original file left alone.", 64)
                                End If
                            End If
                        End If
                    Else
                        MsgBox("File: " & LJimg.sTitle & " is not a JPEG image. Only JPEGs can be losslessly rotated with this command.", 0)
                    End If
                Next
                Cursor = Cursors.Default
            End If

        Catch ex As System.Exception
            dpEx(ex, "Error performing lossless JPEG transform.", True)
        End Try
    End Sub

    ''' <summary>
    ''' Tags 1 to 3 set that many caption lines, tag 0 or 4 turns captions off, and any other tag
    ''' leaves CaptionLines unchanged. For example, tag 2 gives two lines and tag 4 gives none.
    ''' </summary>
    Private Sub btnLightTableCaption_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
     btnLightTableCaption1.ItemClick, btnLightTableCaption2.ItemClick, btnLightTableCaption3.ItemClick

        Dim iTemp As Integer
        Const iMax As Integer = 3
        iTemp = e.Item.Tag
        If (iTemp < (iMax + 1) And iTemp > 0) Then
            ImgList.CaptionLines = iTemp
        ElseIf iTemp = 4 Or iTemp = 0 Then
            ImgList.CaptionLines = 0
        End If

    End Sub

    'the tag property for the one selected will have its name.

    Private Sub btnHistograms_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowHistogram.ItemClick

        If IsInitializing Then Exit Sub
        ' The button's Down state after the click decides the action: pressed shows and fills the
        ' histogram dock, and released hides it.
        If btnShowHistogram.Down = True Then
            Try
                showHist()
            Catch ex As System.Exception
                dpEx(ex, "Launching Drawing Histogram", True)
            End Try
        Else
            cDockHistogram.HideDockWindow()
        End If
    End Sub

    ''' <summary>
    ''' Histograms are drawn from comImagePreview.Image, so the preview dock must be visible first;
    ''' the histogram dock is shown before the image is checked.
    ''' </summary>
    Private Sub showHist()

        Try
            'The preview window tells us not only what image we want to display--it
            'tells what portion to display. Just reset the picture in the
            'histograph viewer to what the preview viewer is displaying.

            If cDockPreview.DockWindowVisible = False Then
                MessageBox.Show("You must have the preview window visible to use Histograms" & _
                                "--as they display the information for the image in the preview window.", _
                                "Histogram Warning.", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)

                Return
            End If

            cDockHistogram.ShowDockWindow()

            Try
                ' Reading Width throws when the viewer holds no image; both that and a zero width
                ' end the method quietly, leaving the histogram dock shown but empty.
                If comImagePreview.Image.Width <= 0 Then Exit Sub
            Catch ex As System.Exception
                Exit Sub
            End Try

            If cDockHistogram.DockWindowVisible Then
                drawHist(cHistoViewer, comImagePreview.Image)
                'if not displayed, just show nothing.
            End If

        Catch ex As System.Exception
            dpEx(ex, "In Show Histogram", True)
        End Try

    End Sub

    ''' <summary>
    ''' Bound to DownChanged rather than ItemClick, so the statistics form follows the button's
    ''' pressed state whichever way it changes.
    ''' </summary>
    Private Sub btnStatisticsWindow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnStatisticsWindow.DownChanged

        If IsInitializing Then Exit Sub
        If btnStatisticsWindow.Down = True Then
            frmStats.DefInstance.Show()
        Else
            frmStats.DefInstance.Hide()
        End If
    End Sub

    Private Sub btnLightTableStyle_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
     btnLightTableStyleFixed200.ItemClick, _
     btnLightTableStylePano.ItemClick, _
     btnLightTableStyleThumbnails.ItemClick, _
     btnLightTableStyle2x2.ItemClick, _
     btnLightTableStyle4x2.ItemClick, _
     btnLightTableStyle4x3.ItemClick, _
     btnLightTableStyle5x3.ItemClick, btnLightTableStyle5x4.ItemClick

        Dim iTemp As Integer

        ' The Tag integer is stored under Options/light_table_style before imgMode applies it to
        ' the grid.
        iTemp = e.Item.Tag

        SaveSetting(dpLicense_Renamed.AppName, "Options", "light_table_style", Format(iTemp, ""))
        imgMode(iTemp)

    End Sub

#Region "Help Subs"

    Private Sub btnWebURL_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles _
     btnObviDex.ItemClick, _
     btnLexarMedia.ItemClick, _
     btnNikonUSATechSupportSite.ItemClick, _
     btnZalbeZaLLC.ItemClick, _
     btnTorsaBex.ItemClick, _
     btnProShootersLLC.ItemClick
        ' The Tag holds the address, which is converted to a Char array and back to a String
        ' before being passed to webBrowseURL.
        webBrowseURL(New String(CType(e.Item.Tag, Char())))
    End Sub

    Private Sub btnEditSelectAll_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditSelectAll.ItemClick
        Dim pic As Integer
        ' SelectCells is called with -1 and 1 here and with -1 and 0 in Clear Selection; its
        ' return value is not used.
        pic = imgCode.pubImages.SelectCells(-1, 1)
    End Sub

    Private Sub btnEditClearSelection_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditClearSelection.ItemClick
        Dim pic As Integer
        pic = imgCode.pubImages.SelectCells(-1, 0)
    End Sub

    ''' <summary>
    ''' Bound to DownChanged; the selection is cleared before MooseMode is switched, and switching
    ''' it off also restores the main form's default cursor.
    ''' </summary>
    Private Sub btnEditMooseMode_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditMooseMode.DownChanged
        If IsInitializing Then Exit Sub
        imgCode.pubImages.ClearSelected()
        If btnEditMooseMode.Down = False Then
            resCode.fMain.ImgList.MooseMode = False
            resCode.fMain.Cursor = Cursors.Default
        Else
            resCode.fMain.ImgList.MooseMode = True
        End If

    End Sub

    Private Sub btnRenameImage_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRenameImage.ItemClick
        imgRenameSelected()
    End Sub

    Private Sub btnImageShow4Stops_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowPreviewwithonly4stopsofLight.ItemClick

        'Check to see if an image is in the preview window, if not get out of here.
        If IsInitializing Then Exit Sub

        Try
            ' Reading Width throws when no image is loaded, so both the exception and a zero width
            ' lead to the same prompt.
            If comImagePreview.Image.Width <= 0 Then
                MsgBox("Please show an image in the preview window first.")
                Exit Sub
            End If
        Catch ex As System.Exception
            MsgBox("Please show an image in the preview window first.")
            Exit Sub
        End Try

        'Static variable - the array is created once and kept
        'between clicks until the program is restarted.
        Static pGrayScale(255) As Byte

        'Build the grayscale shades for the four levels
        Dim I As Integer

        ' The table maps each gray level: 0 to 41 become 0, 42 to 225 keep their value, and 226 to
        ' 255 become 255. For example, 30 gives 0, 100 gives 100 and 240 gives 255; refilling the
        ' table on each click writes the same values.
        For I = 0 To 41
            pGrayScale(I) = 0
        Next I
        'Start at 42 because it is the 15th stop of light in the 18% gray
        'card. The 15 cell is 41
        For I = 42 To 225
            pGrayScale(I) = I
        Next I
        For I = 226 To 255
            pGrayScale(I) = 255
        Next I

        'Apply the lookup table to the preview image
        Try

            ' The same table is passed for all three colour channels, with Nothing as the fourth
            ' argument. The command changes the viewer's image, not the file, and a second click
            ' leaves it unchanged because every output value of the table maps to itself.
            Dim ApLUT As New ApplyLutCommand(pGrayScale, pGrayScale, pGrayScale, Nothing)
            comImagePreview.ApplyCommand(ApLUT)
            comImagePreview.Refresh()
        Catch ex As System.Exception
            dpEx(ex, "Error displaying 4 stops of light command", True)

        End Try

    End Sub

    Private Sub btnImageSetWallpaper_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSetAsWallpaper.ItemClick
        imgSetWallpaperSelected()
    End Sub

    Private Sub btnImageRecreateThumbnail_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRecreateThumbnail.ItemClick
        imgReThumbnailSelected()
    End Sub

    Private Sub btnViewSlideshow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnViewSlideshow.ItemClick
        showslideshow()
    End Sub

    ''' <summary>
    ''' Holding Ctrl, Shift or Alt while clicking sets bPerm, and DeleteSelected receives True only
    ''' when the recycle-bin setting is on and no such key is held. For example, with the setting
    ''' on, a plain click passes True and a Shift-click passes False.
    ''' </summary>
    Private Sub btnDelete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnDelete.ItemClick, btnDeleteLarge.ItemClick
        Dim bPerm As Boolean
        ' With Option Strict Off, the non-zero result of masking ModifierKeys is read as True.
        If Control.ModifierKeys And _
            (Keys.Control Or Keys.Shift Or Keys.Alt) Then

            bPerm = True
        Else
            bPerm = False
        End If
        imgCode.pubImages.DeleteSelected(dpSettings_Renamed.bUseRecycleBin And Not bPerm)
    End Sub

    Private Sub btnImageBatchCaption_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImagePropertiesBatch.ItemClick

        ' A new frmBatchCaption is created, initialised and shown modally on each use; without
        ' dpIsPro the user gets a message instead.
        If dpIsPro() Then
            fBatchCaption = New frmBatchCaption
            fBatchCaption.init()
            fBatchCaption.ShowDialog()
        Else
            'Batch captioning is available only in the Pro Version.
            MsgBox("Batch captioning is only available in the Pro Edition. Please see your " & dpLicense_Renamed.AppName & " reseller to upgrade.", 64)
        End If

    End Sub

    Private Sub btnFileOpenExternalFolder_ItemClick(ByVal sender As System.Object, _
    ByVal e As DevExpress.XtraBars.ItemClickEventArgs) _
    Handles btnFileOpenExternalFolder.ItemClick

        Try

            'This module responds when an option from the menu or toolbar is selected
            Dim sInitial As String
            ' Setting CSIDL sits in its own Try, so an exception there does not skip the folder
            ' setup and display that follow.
            Try
                'This (somehow) generates an error on some systems - not sure what it's doing.
                ctlFolderBrowser.BaseFolder.CSIDL = 0
            Catch ex As System.Exception
                'here to protect against a framework error
                'If not then subsequent inits not done
            End Try

            'load setting - if one pos else blnk
            sInitial = GetSetting(dpLicense_Renamed.AppName, "Settings", "ExternalFolder", "")
            ' The last folder chosen, saved under Settings/ExternalFolder, is the starting point;
            ' when none is saved, the working directory is used.
            If sInitial <> "" Then
                ctlFolderBrowser.SelectedFolder.PathName = sInitial
            Else
                ctlFolderBrowser.SelectedFolder.PathName = dpSettings_Renamed.sWorkingDir
            End If
            ' CtlShow shows the browser modally and returns True on OK; only then is the choice
            ' saved and displayed, and Cancel changes nothing.
            With ctlFolderBrowser
                'SHOW control modally
                If .CtlShow Then
                    'if user selects folder and clicks OK - save setting
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "ExternalFolder", .SelectedFolder.PathName)
                    'display selected folder
                    imgCode.pubImages.DisplayFolder(.SelectedFolder.PathName, True)
                End If
            End With
        Catch ex As Exception
            dpEx(ex, "Unable to browse external folder.", True)
            Exit Sub
        End Try
    End Sub

    Private Sub btnHelpReadMe_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim cmd As String
        cmd = "write.exe " & """" & dpSettings_Renamed.sWorkingDir & "\docs\readme.rtf" & """"
        Shell(cmd, AppWinStyle.NormalFocus, False, -1)
    End Sub

    Private Sub btnHelpSearch_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpSearch.ItemClick
        dpHelp.showSearch(Me)

    End Sub

    Private Sub btnHelpAbout_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpAbout.ItemClick
        frmAbout.DefInstance.ShowDialog()
    End Sub

    Private Sub btnPageSetup_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPageSetup.ItemClick
        'Print directly from the preview window
        'rather than over to a word doc or excel xls.

        'until properly implemented
        On Error Resume Next
        Dim cmDialog As New PageSetupDialog
        cmDialog.ShowDialog()
    End Sub

    Private Sub btnFileSaveAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileSaveAs.ItemClick

        'This button should Save the current image in the preview window as a New File w/ a different name.
        'Use the windows SaveFileDialog box to trigger a file save.
        Dim sdi As New SaveFileDialog

    End Sub

    Private Sub btnToolsOptions_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsOptions.ItemClick
        Try

            ' Init runs before every ShowDialog of the options form.
            fOptions.Init()
            fOptions.ShowDialog()
        Catch ex As System.Exception
            dpEx(ex, "Launching Option form", True)
        End Try
    End Sub

    Private Sub btnHelpContents_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpContents.ItemClick
        dpHelp.ShowContents(Me)
    End Sub

    Private Sub btnHelpIndex_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpIndex.ItemClick
        dpHelp.showIndex(Me)

    End Sub

    Private Sub btnHelpMammals_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnHelpMammals.ItemClick
        dpHelp.ShowTopic(Me, "Mammal Guide")
    End Sub

#End Region

#Region "Tools Subs"

    Private Sub btnShowMarked_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnShowMarked.ItemClick
        'Controls "View Priority Images Only"
        Dim bFlag As Boolean = True
        ' Pressing the button may first show a warning form when its bShow is True, and Cancel
        ' there leaves bFlag False so the filter is not applied. Releasing the button calls
        ' DisplayPriority(True) with no prompt.
        If btnShowMarked.Down Then
            Dim frm As frmWarning = New frmWarning("ShowOnlyTagged")
            If Not frm Is Nothing Then
                If frm.bShow Then
                    If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.Cancel Then bFlag = False
                End If
            End If
            If bFlag Then DisplayPriority(False)
        Else
            DisplayPriority(True)
        End If
    End Sub

    Private Sub btnToolsAutoRenameimages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsAutoRenameimages.ItemClick

        fileAutoNameImages(imgCode.pubImages)

    End Sub

    Private Sub btnToolsTravelReturn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsTravelReturn.ItemClick

        ' bBackgroundDisplay is cleared before the Pro check, so it is False after the click
        ' whether or not the Travel form opens.
        bBackgroundDisplay = False

        If Not dpIsPro() Then
            dpNeedsPro("Travel & Return functionality")
        Else
            frmTravel.DefInstance.init()
            frmTravel.DefInstance.ShowDialog(Me)
        End If

    End Sub

    Private Sub btnToolsDeliveryMemo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnToolsDeliveryMemo.ItemClick

        Try
            ' Each click makes a new delivery form for the current selection, shown non-modally;
            ' the previous one is closed.
            If fDelivery IsNot Nothing Then fDelivery.Dispose()
            fDelivery = New frmDelivery
            fDelivery.init()
            fDelivery.Show()
        Catch ex As System.Exception
            dpEx(ex, "Error launching Delivery form", True)
        End Try

    End Sub

    Private Sub btnLightTableLook_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnLightTableLookPlain.ItemClick, _
    btnLightTableLook3D.ItemClick, btnLightTableLookSlides.ItemClick

        ' Tags 0, 1 and 2 pass straight through to DisplayStyle; any other tag leaves the style
        ' unchanged.
        Select Case CInt(e.Item.Tag)
            Case 0
                ImgList.DisplayStyle = 0
            Case 1
                ImgList.DisplayStyle = 1
            Case 2
                ImgList.DisplayStyle = 2
        End Select

    End Sub

#End Region

#End Region

#Region "Window Subs"

    Private Sub btnImageInfoWindow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        'here to protect against event trigger during init period

        If IsInitializing Then Exit Sub

        Try
            If cDockInfo Is Nothing Then
                cDockInfo = New DevExpress.XtraBars.BarDockWindow
            End If
        Catch ex As System.Exception
        End Try

        If cDockInfo.DockWindowVisible Then
            cDockInfo.HideDockWindow()
        Else
            cDockInfo.ShowDockWindow()
        End If

    End Sub

#End Region

#Region "Projects"

    Private Sub cProjects_LinkClicked(ByVal sender As System.Object, ByVal e As DevExpress.XtraNavBar.NavBarLinkEventArgs) Handles cProjects.LinkClicked
        ' pInItemClick stays True while the folder is opened, and the Finally block resets it on
        ' every exit, including the early Exit Sub for an empty caption.
        pInItemClick = True

        Try

            Dim oFolder As dpFolder
            Try 'Getting an error here - try catch added 14Jan10

                oFolder = New dpFolder
                ' The link's Tag is the key into folderCache; exceptions in this block are
                ' swallowed, and nothing is displayed.
                oFolder = CType(folderCache(e.Link.Item.Tag), dpFolder)
                If e.Link.Item.Caption = "" Then pInItemClick = False : Exit Sub
                ' The dock caption changes only when DisplayFolder reports success. Trailing
                ' separators are trimmed so that, for example, "D:\Shoots\Zoo\" gives "Folder:
                ' Zoo" rather than an empty name.
                If imgCode.pubImages.DisplayFolder(oFolder.sPathName, True) Then cDockProjects.DockCaption = "Folder: " & System.IO.Path.GetFileName(oFolder.sPathName.TrimEnd(System.IO.Path.DirectorySeparatorChar))
            Catch ex As System.Exception
            End Try

        Finally

            pInItemClick = False
        End Try

    End Sub

    Private Sub cmdDeleteProject_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles cmdDeleteProject.ItemClick
        Dim bAns As MsgBoxResult
        Dim fld As New dpFolder
        Try
            ' The folder is looked up in folderCache by the clicked item's Tag and confirmed with
            ' the user before anything is removed; any exception is reported with the item's
            ' caption.
            fld = CType(resCode.fMain.folderCache(e.Item.Tag), dpFolder)
            bAns = MsgBox("Do you wish to move the folder: " & fld.sPathName & " and all files contained within it to the recycle bin?", MsgBoxStyle.YesNo)
            If bAns = MsgBoxResult.Yes Then
                ' The folder is recycled first, and its database record is removed only if
                ' that succeeds.
                If fileRecycle(fld.sPathName, False) = 0 Then
                    DPDB.DeleteFolder(fld.sPathName)
                End If
            End If
        Catch ex As System.Exception
            MsgBox("Error trying to delete project: " & e.Item.Caption)
        End Try

    End Sub

    Private Sub cmnuProjectDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmnuProjectDelete.Click

        Dim pt As Point
        Dim bAns As MsgBoxResult
        Dim dpGrp As DevExpress.XtraNavBar.NavBarGroup
        Dim fld As New dpFolder
        Try
            ' With no link selected the handler does nothing; otherwise the folder is found in
            ' folderCache by selectedLink's Tag.
            If Not selectedLink Is Nothing Then
                fld = CType(resCode.fMain.folderCache(selectedLink.Item.Tag), dpFolder)
                ' The link is disposed only when fileRecycle succeeds, so a failure keeps the
                ' entry in the Projects pane.
                If fileRecycle(fld.sPathName, True) = 0 Then
                    selectedLink.Dispose()
                End If
            Else
                Exit Sub
            End If

        Catch ex As System.Exception
            Me.Cursor = Cursors.Arrow
            dpEx(ex, "Error deleting project: " & selectedLink.Caption, True)
        End Try

    End Sub

#End Region

End Class
