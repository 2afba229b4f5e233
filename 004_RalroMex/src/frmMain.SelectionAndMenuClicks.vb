' Handles the light table's selection events and the main form's menu and toolbar clicks. A
' selection change saves pending edits, collects the selected images into the shared
' imgCode.pubImages.mSelectedImages list and refreshes the category and keyword trees. It then
' builds the status caption from the image's metadata and, when the dock panes are visible, loads
' the preview image and the histogram. Right-clicking a cell makes sure that cell is selected and
' marks its priority in the popup before showing it. Most menu handlers read their choice from the
' clicked item's Tag and pass it on to shared image code or to lazily created child forms.
Imports ADODB
Imports System.Collections
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.WinControls
Imports RalroMex.imageDB
Imports RalroMex.resCode
Imports RalroMex.imgCode
Imports RalroMex.exifCode
Imports Microsoft.Vbe.Interop
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Called when a cell is selected in the lightTable.  Populates panels with current image info.
    ''' <para>Though is possible to use multiple cells, we don't usually allow it, so currently just handles one cell.</para>
    ''' </summary>
    Friend Sub ImgList_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ImgList.SelectionChanged
        ' Static flag that blocks reentry. Loading and display below can raise SelectionChanged
        ' again, and nested calls must do nothing while the outer one runs.
        Static InSelectionChanged As Boolean
        Dim iError As Integer, iCurCell As Integer, sCurrentImage As String
        Dim oCurrentImage As clImage
        Dim cidCurrent As imgCode.imgDisplayInfo, ipcInfo As imageDB.ImageMetaData
        Dim sCaption As String

        If InSelectionChanged Then
            ' do nothing in reentrant case
        Else
            ' The flag is cleared on every exit path: by hand before the Try block, and by the
            ' Finally at the end for every Exit Sub inside it.
            InSelectionChanged = True
            If sender Is Nothing Then
                InSelectionChanged = False
            Else
                Try
                    ' A failed cast is only logged and processing continues. A call arriving on a
                    ' non-UI thread is dropped.
                    Dim sender_ As AxIMGLISTLib.AxImgList = CType(sender, AxIMGLISTLib.AxImgList)
                    If sender_.InvokeRequired Then
                        dpLog("Wrong thread for selectionchange!", "", True)
                        InSelectionChanged = False
                        Exit Sub
                    End If
                Catch ex As Exception
                    dpEx(ex, "Failed to get imglist in Selection Changed", False)
                End Try

                Dim wsCurrent As New dpWorkspace
                Try
                    dpLog("--------Before SaveChanges in Selection Changed", "", False)
                    ' Pending edits are saved before the new selection is read, and before
                    ' SameSelection is checked, so they are saved even when the selection has not
                    ' changed.
                    SaveChanges()
                    dpLog("--------Entering Selection Changed", "", False)
                    iCurCell = ImgList.FirstSelectedCell
                    ' No further work when the selection matches the last one handled. The Finally
                    ' still restores the cursor and the flag.
                    If SameSelection(ImgList) Then
                        Exit Sub
                    End If

                    Me.Cursor = Cursors.WaitCursor
                    ' Fills the shared mSelectedImages list. Both trees and the later "exactly one
                    ' selected" checks read this same list.
                    imgCode.pubImages.GetSelected(imgCode.pubImages.mSelectedImages)
                    treeCategories.SetImages(imgCode.pubImages.mSelectedImages)
                    treeKeywords.SetImages(imgCode.pubImages.mSelectedImages)
                    dpLog("--------After setting images", "", False)
                    Try
                        ' A positive cell user data value is a key into ImgCollection. A zero or
                        ' negative value means the cell has no collection entry yet, so the image
                        ' object is built from the cell index and bound to the cell with SetCell.
                        If iCurCell > -1 AndAlso Not ImgList.GetCellUserData(CShort(iCurCell)) <= 0 Then
                            Try
                                oCurrentImage = imgCode.pubImages.ImgCollection.Item(dpKey(ImgList.GetCellUserData(CShort(iCurCell))))
                                ' Exit Sub here still runs the outer Finally, so the cursor and
                                ' reentry flag are reset.
                                If oCurrentImage Is Nothing Then Exit Sub

                                sCurrentImage = oCurrentImage.sFullPath
                            Catch ex As Exception
                                dpEx(ex, "Error displaying cell, please re-display folder.", True)
                            End Try
                        ElseIf iCurCell > -1 Then
                            oCurrentImage = imgCode.pubImages.GetImageObject(iCurCell)
                            Try
                                dpLog("--------Before SetCell", "", False)
                                iError = imgCode.pubImages.SetCell(iCurCell, oCurrentImage, True)
                                dpLog("--------After SetCell", "", False)
                            Catch ex As Exception
                                dpEx(ex, "Error setting cell parameters for cell: " & Format(iCurCell, ""), True)
                            End Try

                            ' A zero result from SetCell is treated as a failed binding and
                            ' reported as an invalid selection. A negative cell index (nothing
                            ' selected) takes the same path below.
                            If iError = 0 Then
                                backSetStatus("Invalid Selection", "", "", False, False)
                                Exit Sub
                            End If
                            sCurrentImage = oCurrentImage.sFullPath
                        Else
                            backSetStatus("Invalid Selection", "", "", False, False)
                            Exit Sub
                        End If

                    Catch ex As Exception
                        dpEx(ex, "Error getting cell info for cell: " & Format(iCurCell, ""), True)
                    End Try

                    Dim bHasShootData As Boolean = False

                    ' MetaLoad reads metadata through the shared database session. A zero return
                    ' is treated as success, and oCurrentImage.Meta holds the result.
                    iError = oCurrentImage.MetaLoad(DPDB.dbSession, False, True, False, True)
                    ipcInfo = oCurrentImage.Meta

                    If iError = 0 Then
                        If Not ipcInfo.EXIF Is Nothing Then bHasShootData = True 'yes, set EXIF data
                        If Not ipcInfo.IPTC Is Nothing Then
                            ' The IPTC caption, if any, leads the status caption followed by ", ".
                            ' The shooting data is appended after it.
                            If Not ipcInfo.IPTC.Caption = "" Then sCaption = ipcInfo.IPTC.Caption & ", "
                        End If
                        If bHasShootData Then
                            sCaption = sCaption & exifCode.displayNormalRational(ipcInfo.EXIF.lShutter) _
                            & "s, at f/" & exifCode.displayRational(ipcInfo.EXIF.lFStop) _
                            & ", E.Comp:" & exifCode.displayRational(ipcInfo.EXIF.lEComp) _
                            & ", " & exifCode.displayRational(ipcInfo.EXIF.lFocal) _
                            & "mm. WB: " & ipcInfo.EXIF.WB & " " & Str(ipcInfo.EXIF.WBAdj) & "."
                        Else
                            ' With no EXIF block the caption is replaced entirely, so any IPTC
                            ' caption gathered above is dropped.
                            sCaption = "No shooting data found"
                        End If
                    Else
                        sCaption = "No shooting data found"
                    End If

                    ' The status line is only written for a single selection. Str adds a leading
                    ' space, so cell index 4 in a 20-image collection gives "Viewing: title, # 5
                    ' of 20 images."
                    If imgCode.pubImages.mSelectedImages.Count = 1 Then
                        backSetStatus("Viewing: " & oCurrentImage.sTitle _
                        & ", #" & Str(iCurCell + 1) & " of" _
                        & Str(imgCode.pubImages.ImgCollection.Count) & " images.", sCaption, "", False, False)
                    End If
                    ' The shared current-image info is set even when MetaLoad failed. The
                    ' properties panel is refreshed only when EXIF data exists.
                    DP.currentImageInfo = ipcInfo
                    If bHasShootData Then CtlProps1.ShowInfo()
                    sCurrentImageFile = sCurrentImage
                    currentImage = oCurrentImage
                    ' Display info passed to LoadFile below, marking the load as meant for screen
                    ' output.
                    cidCurrent.outputType = "Monitor"

                    ' The raster preview is loaded only when the preview dock is visible and
                    ' exactly one image is selected. Otherwise the dock shows a hint instead.
                    If cDockPreview.DockWindowVisible AndAlso imgCode.pubImages.mSelectedImages.Count = 1 Then
                        '*** Display All the Raster Stuff here
                        Try
                            dpLog("--------Before LoadFile in SelectionChanged", "", False)
                            ' The size thresholds are 401 and 641.6 pixels. All three branches
                            ' pass the same image type and arguments, so the preview size does not
                            ' change what is loaded. The only difference between paired calls is
                            ' whether the EXIF metadata is passed.
                            If comImagePreview.Width < (400 + 1) And comImagePreview.Height < (400 + 1) Then
                                If bHasShootData Then
                                    iError = oCurrentImage.LoadFile(wsCurrent, -1, imageType.dp_image_half, cidCurrent, True, False, ipcInfo, False)
                                Else
                                    iError = oCurrentImage.LoadFile(wsCurrent, -1, imageType.dp_image_half, cidCurrent, True, False, Nothing, False)
                                End If
                            ElseIf comImagePreview.Width < (640 + 1.6) And comImagePreview.Height < (640 + 1.6) Then
                                If bHasShootData Then
                                    iError = oCurrentImage.LoadFile(wsCurrent, -1, imageType.dp_image_half, cidCurrent, True, False, ipcInfo, False)
                                Else
                                    iError = oCurrentImage.LoadFile(wsCurrent, -1, imgCode.imageType.dp_image_half, cidCurrent, True, False, Nothing, False)
                                End If
                            Else
                                If bHasShootData Then
                                    iError = oCurrentImage.LoadFile(wsCurrent, -1, imageType.dp_image_half, cidCurrent, True, False, ipcInfo, False)
                                Else
                                    iError = oCurrentImage.LoadFile(wsCurrent, -1, imageType.dp_image_half, cidCurrent, True, False, Nothing, False)
                                End If
                            End If
                            ' Any nonzero load result leaves before the viewer is updated, so the
                            ' previous preview stays on screen. The Finally still resets the
                            ' cursor and flag.
                            If iError Then Exit Sub
                            dpLog("--------After LoadFile", "", False)
                        Catch ex As Exception
                            dpEx(ex, "Error loading image for cell: " & Format(iCurCell, ""), True)
                        End Try
                        Try
                            If comImagePreview.Visible AndAlso imgCode.imgIsValid(wsCurrent.Image) Then
                                dpLog("--------Before Setting Image into Viewer", "", False)
                                ' The workspace image is assigned sRGB before the viewer receives
                                ' ImageClone, not the workspace's own Image.
                                wsCurrent.AssignSRGB(False)
                                comImagePreview.Image = wsCurrent.ImageClone
                                dpLog("--------After Setting Image into Viewer", "", False)
                                cDockPreview.DockCaption = "Previewing: " & oCurrentImage.sTitle
                                sImageFileLoaded = oCurrentImage.sFullPath
                                ' bPreviewOkay and sImageFileLoaded record whether the preview now
                                ' shows this file. Both are cleared when no valid image could be
                                ' shown.
                                bPreviewOkay = True
                            Else
                                bPreviewOkay = False
                                sImageFileLoaded = ""
                            End If
                            dpLog("--------After Magnifier", "", False)
                        Catch ex As Exception
                            dpEx(ex, "Error setting Raster components for cell: " & Format(iCurCell, ""), False)
                        Finally

                        End Try

                    Else
                        cDockPreview.DockCaption = "Select an image on the Light Table to preview."
                    End If

                    ' The histogram is recomputed only while its dock pane is visible.
                    If cDockHistogram.DockWindowVisible Then
                        dpLog("--------Before ShowHist", "", False)
                        showHist()
                    End If

                    ' lastCell is updated only when the whole handler completes. Every early exit
                    ' leaves it at the previous cell.
                    lastCell = iCurCell
                Catch ex As Exception
                    dpEx(ex, "Can't find data for Cell #: " & Str(iCurCell) & ". Please re-display folder.", False)
                Finally
                    Me.Cursor = Cursors.Default
                    InSelectionChanged = False
                    dpLog("--------Exiting Selection Changed", "", False)
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' Right-click on a light table cell: makes sure the clicked cell is part of the selection,
    ''' then marks the image's current priority in the popup menu before showing it.
    ''' </summary>
    Private Sub ImgList_CellRMouseUp(ByVal sender As Object, ByVal EventArgs As AxIMGLISTLib._DImgListEvents_CellRMouseUpEvent) Handles ImgList.CellRMouseUp
        Dim bFound As Boolean
        Try
            If fMain.ImgList.InvokeRequired Then
                dpLog("Wrong thread in Right Mouse UP!", "", True)
                Exit Sub
            End If
            ' glIndex records the right-clicked cell for the popup's commands to use.
            glIndex = EventArgs.cell
            bFound = False
            Dim iTempSelection As Integer = fMain.ImgList.FirstSelectedCell
            If iTempSelection = EventArgs.cell Then
                bFound = True
            Else
                ' Walks the selection with NextSelectedCell until it returns a negative value,
                ' checking each selected cell against the clicked one.
                While iTempSelection >= 0
                    iTempSelection = fMain.ImgList.NextSelectedCell
                    If iTempSelection = EventArgs.cell Then bFound = True
                End While
            End If
            ' A right-click outside the current selection clears all cells (index -1) and selects
            ' only the clicked one, so popup commands act on what was clicked.
            If Not bFound Then
                'unselect everything and select just this
                Dim iError As Integer = imgCode.pubImages.SelectCells(-1, False)
                iError = imgCode.pubImages.SelectCells(EventArgs.cell, 1)
            End If
            Dim btnItem As New DevExpress.XtraBars.BarButtonItem()
            Dim oImage As New clImage
            Dim sPath As String = ImgList.GetCellUserString(EventArgs.cell)
            ' The cell's user string is the image's file path. An empty path skips metadata
            ' loading, so no priority item is marked.
            If sPath <> "" Then
                oImage.Init(sPath, True)
                oImage.MetaLoad(DPDB.dbSession, False, True, False, True)
                ' Only priorities from 0 to one less than the number of priority menu links are
                ' marked. Out-of-range values leave the items as they were.
                If oImage.Meta.Priority >= 0 AndAlso oImage.Meta.Priority < subPriority.ItemLinks.Count Then

                    For Each lk As DevExpress.XtraBars.BarItemLink In subPriority.ItemLinks
                        Dim it As DevExpress.XtraBars.BarItem = lk.Item
                        Try
                            ' The item whose Tag equals the priority is pressed and every other
                            ' item is released. An item that cannot be cast or compared is logged
                            ' and skipped without stopping the loop.
                            If it.Tag = oImage.Meta.Priority Then
                                btnItem = it
                                btnItem.Down = True
                            Else
                                CType(it, DevExpress.XtraBars.BarButtonItem).Down = False
                            End If
                        Catch ex As Exception
                            dpLog("Unable to set default menu item in image popup", "", True)
                        End Try
                    Next

                End If
            End If

            popupImageMenu.ShowPopup(MousePosition)
        Catch ex As Exception
            dpEx(ex, "Displaying image popup for cell: " & Format(EventArgs.cell, ""), True)
        End Try
    End Sub
    ''' <summary>
    ''' The file dialog is created once and then reused. It is shown modally only when Init accepts
    ''' the destination and optional string list.
    ''' </summary>
    Private Sub LaunchFrmFileDialog(ByVal sDest As String, Optional ByVal aStrings As ArrayList = Nothing)
        If fFileDialog Is Nothing Then fFileDialog = New frmFileDialog
        If fFileDialog.Init(sDest, aStrings) Then
            fFileDialog.ShowDialog()
        End If
    End Sub

    Private Sub btnFileImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileImages.ItemClick, btnFileImagesLarge.ItemClick
        LaunchFrmFileDialog("", Nothing)
    End Sub

    Private Sub btnFileNewFolder_Click(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnNewFilingFolder.ItemClick
        ' CreateNewFolder returning False and any runtime error both fall through to HandleErr,
        ' which reports the currently selected folder's path.
        On Error GoTo HandleErr
        If ctlDirTree.CreateNewFolder(True) Then
            Exit Sub
        End If
HandleErr:
        MsgBox("Unable to create new folder in: " & ctlDirTree.SelectedFolder.PathName)
    End Sub

    Private Sub btnPrintProofSheets_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPrintProofSheets.ItemClick, btnPrintProofSheetLarge.ItemClick
        Try
            dpLog("Checking existence of print dialog", "", True)
            ' A missing or disposed print dialog is recreated. If showing it throws, the Catch
            ' builds a fresh form and shows that instead.
            If fPrintDialog Is Nothing OrElse fPrintDialog.IsDisposed Then
                dpLog("Calling new print dialog", "", True)
                fPrintDialog = New frmPrintDialog
            End If
            dpLog("setting print dialog to visible", "", True)

            fPrintDialog.Visible = True
            dpLog("set print dialog to visible", "", True)
            fPrintDialog.BringToFront()
            dpLog("brought print dialog to front", "", True)
        Catch ex As Exception
            Try
                dpLog("creating new print dialog", "", True)
                fPrintDialog = New frmPrintDialog
                dpLog("created new print dialog", "", True)
            Catch ex2 As Exception
                dpEx(ex2, "Unable to create the Print Dialog.", True)
                Exit Sub
            End Try
            dpLog("setting print dialog 2 to visible", "", True)

            fPrintDialog.Visible = True
            dpLog("set print dialog 2 to visible", "", True)
        End Try
        ' InitPrint runs after either path, unless a replacement form could not even be created.
        fPrintDialog.InitPrint()

    End Sub

    Private Sub btnSubmitImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSubmitImages.ItemClick, btnSubmitImagesLarge.ItemClick
        ' The current selection is copied into a new SortedList and handed to the submission form.
        Dim selectedCollection As New SortedList

        imgCode.pubImages.GetSelected(selectedCollection)
        Try
            If fSubmission Is Nothing Then fSubmission = New frmSubmission
            fSubmission.ImageCollection = selectedCollection
        Catch ex As Exception
            fSubmission = New frmSubmission
            fSubmission.ImageCollection = selectedCollection
        End Try
        Try
            ' The form is shown only when Init returns True. Otherwise the user is told it could
            ' not be loaded.
            If fSubmission.Init() Then
                fSubmission.Show()
                fSubmission.Visible = True
                fSubmission.BringToFront()
            Else
                MsgBox("Unable to load Submission Form", MsgBoxStyle.Information)
                Exit Sub
            End If
        Catch ex As Exception
            dpEx(ex, "Initializing Submission Form", True)
        End Try

    End Sub

    Private Sub btnExit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnExit.ItemClick
        ' Exiting is set before Close, so it is already True while the form's closing code runs.
        Exiting = True
        Me.Close()
    End Sub

    Private Sub btnSelectAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditSelectAll.ItemClick
        ' Cell index -1 applies the selection to every cell on the light table.
        imgCode.pubImages.SelectCells(-1, 1)
    End Sub

    Private Sub btnClearSelection_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnEditClearSelection.ItemClick
        ' Clearing the selection is done under imgListLock so it does not interleave with other
        ' code holding that lock.
        SyncLock fMain.imgListLock
            Dim iError As Integer = imgCode.pubImages.SelectCells(-1, False)
        End SyncLock
    End Sub

    Friend Sub btnPriority_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnPriority0.ItemClick, btnPriority1.ItemClick, btnPriority2.ItemClick, btnPriority3.ItemClick, btnPriority4.ItemClick, btnPriority5.ItemClick, btnPriority6.ItemClick, btnPriority7.ItemClick, btnPriority8.ItemClick, btnPriority9.ItemClick
        ' With no slideshow image, Tags 0 to 9 set the priority of every selected image. Tags
        ' outside that range are ignored.
        If oImmediateImage Is Nothing Then
            Select Case e.Item.Tag
                Case 0 To 9
                    imgCode.pubImages.TagSelected(CShort(e.Item.Tag), "")
            End Select
        Else
            'We're in the Slideshow
            oImmediateImage.MakePriority(CInt(e.Item.Tag), "", True)
            imgCode.previewDrawSelected(Str(e.Item.Tag))
        End If
    End Sub


    Private Sub btnImageProperties_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImagePropertiesEXIF.ItemClick, btnImagePropertiesIPTC.ItemClick, btnEXIFInfo.ItemClick
        ' The clicked item's Tag picks which properties view DisplayPropsForm opens.
        DisplayPropsForm(e.Item.Tag)
    End Sub

    Private Sub btnColorMgmt_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnColorMgmtOff.ItemClick, btnColorMgmtMonitor.ItemClick, btnColorMgmtProof.ItemClick
        ' Tag 0 turns colour management off, 1 matches the display profile, and 2 soft-proofs
        ' through the printer profile. The main preview and any open slideshow viewer are switched
        ' together.
        Select Case CInt(e.Item.Tag)
            Case 0
                dpSettings_Renamed.sColorCorrect = "Off"
                fMain.comImagePreview.BackColor = ColorTranslator.FromOle(RGB(128, 128, 128))
                ' The "Off" and "ICC" modes are saved under the ICC section's ColorCorrectMode
                ' key.
                SaveSetting(dpLicense_Renamed.AppName, "ICC", "ColorCorrectMode", "Off")
                fMain.comImagePreview.ColorManage = False
                If Not fImagePreview Is Nothing Then
                    fImagePreview.ctlImageViewer.ColorManage = False
                End If
            Case 1
                dpSettings_Renamed.sColorCorrect = "ICC"
                MsgBox("Images shown in the preview & slideshow windows will be color corrected to match your display profile.")
                fMain.comImagePreview.BackColor = ColorTranslator.FromOle(RGB(128, 128, 128))
                ' Monitor mode uses the screen profile as both display and output, with perceptual
                ' rendering.
                fMain.comImagePreview.DisplayProfile = Atalasoft.Imaging.ColorManagement.ColorProfile.GetProfileFromScreen
                fMain.comImagePreview.OutputProfile = Atalasoft.Imaging.ColorManagement.ColorProfile.GetProfileFromScreen
                fMain.comImagePreview.RenderingIntent = Atalasoft.Imaging.ColorManagement.RenderingIntent.Perceptual
                fMain.comImagePreview.ColorManage = True
                If Not fImagePreview Is Nothing Then
                    fImagePreview.ctlImageViewer.ColorManage = True
                End If
                SaveSetting(dpLicense_Renamed.AppName, "ICC", "ColorCorrectMode", "ICC")
            Case 2
                ' Proofing needs a printer profile path that exists on disk and a display profile
                ' from Windows. If either is missing, a message is shown and the current mode is
                ' left unchanged.
                If dpSettings_Renamed.sICC_PRINTER <> "" AndAlso System.IO.File.Exists(dpSettings_Renamed.sICC_PRINTER) Then
                    If Not Atalasoft.Imaging.ColorManagement.ColorProfile.GetProfileFromScreen Is Nothing Then

                        dpSettings_Renamed.sColorCorrect = "Proof"
                        MsgBox("Images shown in the preview & slideshow will be soft-proofed through your printer profile.")
                        ' Proofing uses a light background instead of mid grey, the printer
                        ' profile as output and relative colorimetric rendering.
                        fMain.comImagePreview.BackColor = ColorTranslator.FromOle(RGB(240, 240, 240))
                        fMain.comImagePreview.DisplayProfile = Atalasoft.Imaging.ColorManagement.ColorProfile.GetProfileFromScreen
                        fMain.comImagePreview.OutputProfile = New Atalasoft.Imaging.ColorManagement.ColorProfile(dpSettings_Renamed.sICC_PRINTER)
                        fMain.comImagePreview.RenderingIntent = Atalasoft.Imaging.ColorManagement.RenderingIntent.RelativeColorimetric
                        fMain.comImagePreview.ColorManage = True
                        If Not fImagePreview Is Nothing Then
                            fImagePreview.ctlImageViewer.ColorManage = True
                        End If
                    Else
                        MsgBox("You do not have a display profile set in Windows for RalroMex to use to proof your output")
                    End If
                Else
                    MsgBox("Please set your printer profile to an active profile before proofing. Profile currently set to: " & _
                           dpSettings_Renamed.sICC_PRINTER)
                End If
        End Select
    End Sub

    Private Sub btnSort_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortCaptureDate.ItemClick, btnDateNewestFirst.ItemClick, btnDateOldestFirst.ItemClick, btnNameAZ.ItemClick, btnNameZA.ItemClick, btnSortPriority.ItemClick
        ' Every sort menu item passes its Tag as the sort order to sortTable.
        sortTable(e.Item.Tag, True)
    End Sub

End Class
