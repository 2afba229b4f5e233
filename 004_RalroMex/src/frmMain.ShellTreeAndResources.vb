' Handles the main form's events for the shell folder tree, the image grid, the preview pane,
' reports and the menus. The folder tree's context menu gets custom entries with command ids
' numbered on from the id the tree offers next. Drops on the tree split dropped folders, which are
' moved on disk and re-pathed in the image database, from files, which go to the filing dialog.
' The sort buttons reorder the shared pubImages collection by rebuilding a SortedList keyed by
' dpKey of a running index and then redisplaying it. Many menu items open pages through
' webBrowseURL, taking the address from the item's Tag, a fixed string or the clicked list index,
' while window placement and magnifier zoom come from GetSetting values.
Imports plasmatech

Imports EvreVan
Imports AxEvreVan

Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.ImageProcessing
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.WinControls

Imports System.Drawing.Drawing2D

Imports System.Math

Imports System.ComponentModel

Imports Microsoft.VisualBasic
Imports System.Security.Cryptography
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Data.SqlClient
Imports System.Threading

Imports DevExpress.XtraBars
Imports DevExpress.Xpo
Imports System.Web.Services

Imports DevExpress.XtraTreeList

Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region "--------------------------- Shell Tree Context Menu ---------------------------"
    ''' <summary>
    ''' Runs before the tree shows a folder's shell menu. It claims six consecutive command ids
    ''' starting at e.aNextCustomMenuId and inserts the custom entries above the shell's own items.
    ''' The ids are kept in form-level fields that outlive this popup.
    ''' </summary>
    Private Sub ctlDirTree_OnBeforeShellMenuPopup(ByVal sender As Object, ByVal e As IPTxShTreeEvents_OnBeforeShellMenuPopupEvent) Handles ctlDirTree.OnBeforeShellMenuPopup

        Try
            Dim SelNode As IPTxShTreeNode
            Dim shellMenuItem As IPTxMenuItem
            SelNode = e.aSelectedNode
            SelNode.Selected = True 'Select the node where the context menu was activated.

            ' Worked example: if the tree offers 500, file-here is 500, new folder 501, previews
            ' 502, stock list 503, catalog 504 and re-catalog 505.
            dp_fileHereItemID = e.aNextCustomMenuId
            dp_newFolderItemID = dp_fileHereItemID + 1
            dp_generatePreviewsItemID = dp_newFolderItemID + 1
            dp_printSFLItemID = dp_generatePreviewsItemID + 1
            dp_catalogFolderItemID = dp_printSFLItemID + 1
            dp_ReCatalogFolderItemID = dp_catalogFolderItemID + 1

            For Each shellMenuItem In e.aMenu.MenuItems()

            Next

            'Add the custom items to the context menu
            fileHereItem = e.aMenu.MenuItems.InsertItem(0, dp_fileHereItemID, "File images here...")
            ' Menu position and command id follow different orders. Catalog sits at position 2 but
            ' takes the fifth id, and the stock file list sits last at position 5 with the fourth
            ' id. The separator at position 6 uses id 0.
            newFolderItem = e.aMenu.MenuItems.InsertItem(1, dp_newFolderItemID, "Create New Sub-Folder")
            catalogFolderItem = e.aMenu.MenuItems.InsertItem(2, dp_catalogFolderItemID, "Catalog Folder")
            generatePreviewsItem = e.aMenu.MenuItems.InsertItem(3, dp_generatePreviewsItemID, "Generate Thumbnails for Folder")
            ReCatalogFolderItem = e.aMenu.MenuItems.InsertItem(4, dp_ReCatalogFolderItemID, "Force Re-Catalog Folder")
            printSFLItem = e.aMenu.MenuItems.InsertItem(5, dp_printSFLItemID, "Create Stock File List")
            e.aMenu.MenuItems.InsertItem(6, 0, "-")

        Catch ex As Exception
            ' Items inserted before a failure stay in the menu; the error goes to dpEx and the
            ' shell menu still shows.
            dpEx(ex, "in OnBeforeShellMenuPopup", False)

        End Try

    End Sub
#End Region

#Region "------------------------- clsImages Event Handlers -------------------------"
    ''' <summary>
    ''' Copies one selected image file to a path the user picks. GetSelected fills the SortedList
    ''' with the current selection.
    ''' </summary>
    Private Sub btnFileCopyImage_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnFileCopyImage.ItemClick

        Dim lngImages As SortedList = New SortedList
        Dim lngCount As Integer
        Dim cImage As clImage
        Dim objSaveDialog As SaveFileDialog

        objSaveDialog = New SaveFileDialog

        lngCount = pubImages.GetSelected(lngImages)

        If lngImages.Count > 0 Then

            ' GetByIndex(0) takes the entry with the lowest key, so only one file is copied even
            ' when several images are selected.
            cImage = lngImages.GetByIndex(0)

            objSaveDialog.Title = "Copy: " & cImage.sTitle & " to..."
            ' The dialog opens in the image's own folder, with the image title in its caption.
            objSaveDialog.InitialDirectory = System.IO.Path.GetDirectoryName(cImage.sFullPath)

            Dim DR As DialogResult = objSaveDialog.ShowDialog

            If DR = DialogResult.OK Then

                ' The third argument allows overwriting, so a file already at the chosen path is
                ' replaced.
                File.Copy(cImage.sFullPath, objSaveDialog.FileName, True)

            End If

        End If

    End Sub

    Private Sub btnIHAVELOSTIMAGESONMYCARD_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnIHAVELOSTIMAGESONMYCARD.ItemClick
        ' The address lives in the bar item's Tag rather than in code, so changing the target page
        ' means changing the Tag.
        Dim sURL As String = New String(e.Item.Tag)
        webBrowseURL(sURL)
    End Sub
#End Region

#Region "----- ACTIONS ------ websites docked to the main form -------"
    ''' <summary>
    ''' Follows the same Tag-driven pattern as the other web items.
    ''' </summary>
    Private Sub btnwwwnikondigitalorg_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnwwwnikondigitalorg.ItemClick
        Dim sURL As String = New String(e.Item.Tag)
        webBrowseURL(sURL)
    End Sub

    Private Sub btnRalroMexProductPage_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRalroMexProductPage.ItemClick
        Dim sURL As String = New String(e.Item.Tag)
        webBrowseURL(sURL)
    End Sub

    Private Sub btnRalroMexSupportResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRalroMexSupportResources.ItemClick
        Dim sURL As String = New String(e.Item.Tag)
        webBrowseURL(sURL)
    End Sub
#End Region

#Region "----- Image Previews ------"
    ''' <summary>
    ''' Turns on the preview's magnifier. MagGlassZoom is stored as a percentage, defaulting to 600.
    ''' Val returns 0 for non-numeric text, so a bad setting fails the 100 to 3000 range check and
    ''' falls back to 600. Integer division by 100 gives the zoom factor: 600 becomes 6, 250 becomes
    ''' 2 and 3000 becomes 30.
    ''' </summary>
    Private Sub mainStartLoupe()
        Dim zoom As Integer
        zoom = Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "MagGlassZoom", "600"))
        If zoom < 100 Or zoom > 3000 Then zoom = 600
        Try
            comImagePreview.Magnifier.Size = New Size(300, 200)
            comImagePreview.Magnifier.Zoom = (zoom \ 100)
            ' Switching the mouse tool makes the magnifier follow the pointer over the preview.
            comImagePreview.MouseTool = MouseToolType.Magnifier
        Catch ex As Exception
            dpEx(ex, "Error setting magnifier", False)
        End Try
    End Sub

    Private Sub ctlDirTree_OnAfterAddItem(ByVal sender As Object, ByVal e As IPTxShTreeEvents_OnAfterAddItemEvent) Handles ctlDirTree.OnAfterAddItem

    End Sub

    Private Sub comImagePreview_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' bInPreview is true while the preview control holds focus and false after it loses focus.
        bInPreview = True
    End Sub

    Private Sub comImagePreview_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        bInPreview = False
    End Sub
#End Region

#Region "----- Video tutorials ------"
    Private Sub btnVideosLayout_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosLayout.ItemClick
        ' The tutorial buttons use addresses written into the code, unlike the Tag-driven items
        ' above.
        webBrowseURL("http://www.phototutorials.example/ralromex/crlay.html")
    End Sub

    Private Sub btnVideosOptions_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosOptions.ItemClick
        webBrowseURL("http://www.phototutorials.example/ralromex/dp-op.html")
    End Sub

    Private Sub btnVideosCardLoading_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosCardLoading.ItemClick
        webBrowseURL("http://www.phototutorials.example/ralromex/cf-ld.html")
    End Sub

    Private Sub btnVideosViewingImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosViewingImages.ItemClick
        webBrowseURL("http://www.phototutorials.example/ralromex/vw-fil.html")
    End Sub

    Private Sub btnVideosRenamingImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosRenamingImages.ItemClick
        webBrowseURL("http://www.phototutorials.example/ralromex/rn-fil.html")
    End Sub

    Private Sub btnVideosImageFiling_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosImageFiling.ItemClick
        webBrowseURL("http://www.phototutorials.example/ralromex/crt-fil.html")
    End Sub

    Private Sub btnVideosDigitalLoupe_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosDigitalLoupe.ItemClick
        webBrowseURL("http://www.phototutorials.example/ralromex/dlp.html")
    End Sub

    Private Sub btnVideosPriorityTags_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosPriorityTags.ItemClick
        webBrowseURL("http://www.phototutorials.example/ralromex/pt.html")
    End Sub

    Private Sub btnVideosPublish_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnVideosPublish.ItemClick
        webBrowseURL("http://www.phototutorials.example/ralromex/sub.html")
    End Sub
#End Region

#Region "-------------------------- IDLE TIMER -------------------------"
    ''' <summary>
    ''' Takes over drops on the folder tree. It sorts the dropped paths into folders and files and
    ''' finds the tree node under the drop point. Folders are moved and their database records
    ''' re-pathed, and files are handed to the filing dialog with that node's folder as target.
    ''' </summary>
    Private Sub ctlDirTree_OnOleDragDrop(ByVal sender As Object, ByVal e As IPTxShTreeEvents_OnOleDragDropEvent) Handles ctlDirTree.OnOleDragDrop

        Dim blankString As String
        Dim dpFiles As ArrayList = New ArrayList
        Dim sFiles As String
        Dim dpDropPoint As IPTxShTreeNode
        Dim sTarget As String
        Dim xcImages As XPCollection
        Dim sFolder As String
        Dim xcFolderImages As XPCollection
        Dim ixFolderImage As imageDB.ImageMetaData
        Dim varMBoxResult As MsgBoxResult
        Dim newString As String

        Try
            ' The drop is refused at the tree level so the shell does no move or copy of its own.
            e.aEffect = DragDropEffects.None 'Reject the D&D operation. We want to use our own.


            Dim dpDirs As ArrayList = New ArrayList



            Cursor.Current = Cursors.WaitCursor


            For Each sFiles In e.aData.Files()

                blankString = blankString & "  " & sFiles

                ' Directory.Exists decides the kind of each path. The notice below is shown for
                ' each folder, even when the folder move further down is later offered.
                If System.IO.Directory.Exists(sFiles) Then
                    MsgBox("Can not currently move Folders. You need to move the images inside the folder: " & sFiles)
                    dpDirs.Add(sFiles)
                Else
                    dpFiles.Add(sFiles)
                End If

            Next

            ' HitTest uses the drop coordinates. If they fall on no node, sTarget stays Nothing
            ' and is used as such below.
            dpDropPoint = ctlDirTree.HitTest(e.ax, e.ay)
            If Not dpDropPoint Is Nothing Then
                sTarget = dpDropPoint.PathName
            End If

            If dpDirs.Count > 0 Then

                xcImages = New XPCollection

                ' Folder moves happen only when dpIsGALNORIA returns True. Otherwise the dropped
                ' folders are only reported by the message above.
                If dpIsGALNORIA() = True Then

                    For Each sFolder In dpDirs

                        Try
                            ' Each folder is confirmed on its own, and any answer other than Yes
                            ' skips it.
                            varMBoxResult = MsgBox("Do you want to move the folder: " & sFolder & " to: " & sTarget & "?", MsgBoxStyle.YesNo, "Confirm Folder Move")
                            If varMBoxResult <> MsgBoxResult.Yes Then Continue For

                            ' The folder keeps its name under the target: C:\A\Shoot dropped on
                            ' D:\Archive becomes D:\Archive\Shoot.
                            System.IO.Directory.Move(sFolder, Path.Combine(sTarget, Path.GetFileName(sFolder)))

                        Catch ex As Exception
                            ' When a move fails, the error is shown and that folder's database
                            ' records are left untouched.
                            dpEx(ex, "Unable to move directory: " & sFolder & " to: " & sTarget, True)
                            Continue For
                        End Try

                        ' The query still uses the old path, because the records have not yet been
                        ' updated.
                        xcFolderImages = DP.DPDB.ListFolder(sFolder)

                        For Each ixFolderImage In xcFolderImages
                            ' Replace swaps every occurrence of the old folder path, comparing
                            ' case-sensitively by default. In the example above,
                            ' C:\A\Shoot\img1.jpg becomes D:\Archive\Shoot\img1.jpg, and a record
                            ' whose path differs only in letter case keeps its old path.
                            newString = Replace(ixFolderImage.FullPath, sFolder, Path.Combine(sTarget, Path.GetFileName(sFolder)))
                            ' Each record is saved one at a time, so records re-pathed before an
                            ' error stay changed.
                            If newString <> "" Then
                                ixFolderImage.FullPath = newString
                                ixFolderImage.Save()
                            End If
                        Next

                    Next

                End If

            End If

        Catch ex As Exception
            dpEx(ex, "Failure in file drop on File Cabinet", True)
        Finally
            ' The wait cursor is reset even when the folder handling throws.
            Cursor.Current = Cursors.Default
        End Try

        ' This runs after the Try block, so files collected before any failure still reach the
        ' filing dialog.
        If dpFiles.Count > 0 Then
            LaunchFrmFileDialog(sTarget, dpFiles)
        End If


    End Sub

    Private Sub ctlIdleTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlIdleTimer.Tick
        Dim zero As Integer = 0

    End Sub

#End Region

#Region "--------------------------- Restore Main Window ---------------------------"
    ''' <summary>
    ''' Restores the main window from saved settings, with state defaulting to 0 (Normal). A saved
    ''' Minimized value (1) restores minimized. Normal (0) and Maximized (2) both come back as a
    ''' normal window at the saved bounds, which default to 100,100 and 800 by 600. Any other value
    ''' leaves the window as it is.
    ''' </summary>
    Private Sub restoreWindow()
        Dim wsSetting As Integer

        wsSetting = Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "DP2-MainWindowState", 0))

        Select Case wsSetting
            Case Windows.Forms.FormWindowState.Minimized
                Me.WindowState = FormWindowState.Minimized
            Case Windows.Forms.FormWindowState.Normal, Windows.Forms.FormWindowState.Maximized
                Me.WindowState = FormWindowState.Normal
                Me.Left = Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "DP2-MainLeft", 100))
                Me.Top = Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "DP2-MainTop", 100))
                Me.Width = Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "DP2-MainWidth", 800))
                Me.Height = Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "DP2-MainHeight", 600))
        End Select

    End Sub
#End Region

#Region "--------------------- Editorial Resources ----------------------"
    Private Sub EditorialPhotoResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditorialPhotoResources.ItemClick

    End Sub

    ''' <summary>
    ''' The clicked list index picks the page, so these cases must follow the order of the list's
    ''' strings. Indices above 4 do nothing.
    ''' </summary>
    Private Sub EditorialResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EditorialResources.ItemClick
        Dim listitem As DevExpress.XtraBars.BarListItem
        listitem = CType(e.Item, DevExpress.XtraBars.BarListItem)

        Select Case listitem.ItemIndex
            Case 0
                webBrowseURL("http://www.iptc.org")
            Case 1
                webBrowseURL("http://www.editorialphoto.com/")
            Case 2
                webBrowseURL("http://www.editorialphoto.com/contracts/estimator.html")
            Case 3
                webBrowseURL("http://www.nppa.org")
            Case 4
                webBrowseURL("http://www.colorado.edu/Journalism/photojournalism/captions.pdf")
        End Select

    End Sub
#End Region

#Region "------------------------------ sports resources -----------------------------"
    ''' <summary>
    ''' Only index 0 has a page; other indices do nothing.
    ''' </summary>
    Private Sub SportsResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles SportsResources.ItemClick

        Dim listitem As DevExpress.XtraBars.BarListItem
        listitem = CType(e.Item, DevExpress.XtraBars.BarListItem)

        Select Case listitem.ItemIndex
            Case 0
                webBrowseURL("http://www.sportsshooter.com")
        End Select


    End Sub
#End Region

#Region "------------ Alternate Editor ---------------"
    Private Sub btnImageAlternateEdit_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnImageAlternateEdit.ItemClick
        ' Hands the selected images to pubImages.EditSelected with the flags True and False.
        pubImages.EditSelected(True, False)
    End Sub
#End Region

#Region "---------------------  test EMAIL  ---------------------"
    Private Sub btnMailImages_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnMailImages.ItemClick
        ' Mailing is handled entirely by pubImages.
        pubImages.MailSelected()
    End Sub
#End Region

#Region "----------ALL EVENT LISTS --------- tester"
    ''' <summary>
    ''' Index 0 and index 1 each open a fixed page; other indices do nothing.
    ''' </summary>
    Private Sub EventResources_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles EventResources.ItemClick

        Dim listitem As DevExpress.XtraBars.BarListItem
        listitem = CType(e.Item, DevExpress.XtraBars.BarListItem)

        Select Case listitem.ItemIndex
            Case 0
                webBrowseURL("http://www.wppinow.com")
            Case 1
                webBrowseURL("http://www.rangefindermag.com/index2.tml")
        End Select

    End Sub
#End Region

    Private Sub ctlDirTree_OnPopupHint(ByVal sender As Object, ByVal e As IPTxShTreeEvents_OnPopupHintEvent) Handles ctlDirTree.OnPopupHint

    End Sub

    Private Sub btnRecordEvent_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnRecordEvent.ItemClick
        ' Recording is handled entirely by pubImages.
        pubImages.RecordSelected()
    End Sub

    ''' <summary>
    ''' Reorders the loaded images by priority. The "SortByCatalog" warning is shown only while its
    ''' bShow is set, and Cancel aborts the sort. The capture-date sort uses the same warning key.
    ''' </summary>
    Private Sub btnSortPriority_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortPriority.ItemClick
        Dim doSort As Boolean = True
        Dim prevFrm As frmWarning = New frmWarning("SortByCatalog")

        If Not prevFrm Is Nothing Then
            If prevFrm.bShow = True Then
                If prevFrm.ShowDialog(Me) = DialogResult.Cancel Then
                    doSort = False
                End If
            End If
        End If

        If doSort Then
            Try
                ' Copying the values into an ArrayList lets them be sorted without disturbing the
                ' existing SortedList.
                Dim sortedCol As New System.Collections.ArrayList(pubImages.ImgCollection.Values)
                Dim ipTemp As clImage
                Dim newIndex As Integer
                Dim newSL As SortedList
                Dim newKey As String
                ' The wait dialog covers only the comparer sort and is disposed in Finally, even
                ' if the sort throws.
                Dim frmWD As DevExpress.Utils.WaitDialogForm = New DevExpress.Utils.WaitDialogForm("to update priorities for images.", "Checking Catalog for Priorities", New System.Drawing.Size(300, 50))

                Try
                    frmWD.AutoScale = True
                    frmWD.Show()

                    sortedCol.Sort(New comparePriority)
                Catch ex As Exception
                    dpEx(ex, "Failed to sort by priority.", False)
                Finally
                    frmWD.Dispose()
                End Try

                ' Images are renumbered from 1 in sorted order. For example, the third image gets
                ' lIndex 3 and key dpKey(3). The SortedList orders by key, so the displayed order
                ' follows the sort only while dpKey's keys compare in numeric order.
                newIndex = 1
                newSL = New SortedList
                For Each ipTemp In sortedCol
                    ipTemp.lIndex = newIndex
                    newKey = dpKey(newIndex)
                    dpImageAdd(newSL, ipTemp, newKey)
                    newIndex += 1
                Next

                resCode.fMain.SetMainStatus("Sorting...", "", "")

                pubImages.DisplayCollection(newSL, 0)
            Catch ex As Exception
                dpEx(ex, "Failed to find image items", True)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the priority sort, using compareDateCaptured and no wait dialog.
    ''' </summary>
    Private Sub btnSortCaptureDate_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnSortCaptureDate.ItemClick
        Dim doSort As Boolean = True
        Dim prevFrm As frmWarning = New frmWarning("SortByCatalog")

        If Not prevFrm Is Nothing Then
            If prevFrm.bShow = True Then
                If prevFrm.ShowDialog(Me) = DialogResult.Cancel Then
                    doSort = False
                End If
            End If
        End If

        If doSort Then
            Try
                Dim sortedCol As New System.Collections.ArrayList(pubImages.ImgCollection.Values)
                Dim ipTemp As clImage
                Dim newIndex As Integer
                Dim newSL As SortedList
                Dim newKey As String

                sortedCol.Sort(New frmMain.compareDateCaptured)
                newIndex = 1
                newSL = New SortedList
                For Each ipTemp In sortedCol
                    ipTemp.lIndex = newIndex
                    newKey = dpKey(newIndex)
                    dpImageAdd(newSL, ipTemp, newKey)
                    newIndex += 1
                Next

                resCode.fMain.SetMainStatus("Sorting...", "", "")

                ' The collection is replaced before display, so later pubImages work sees the date
                ' order.
                pubImages.ImgCollection = newSL
                pubImages.DisplayCollection(newSL, 0)
            Catch ex As Exception
                dpEx(ex, "Failed to find image items", True)
            End Try
        End If
    End Sub

#Region " ---------------------------- GRID RELATED --------------------------- "

    ''' <summary>
    ''' SaveChanges runs first so pending edits are committed while the old selection is still in
    ''' place. The grid cell selection is then set with the two SelectCells calls before GlyphHit
    ''' receives the cell's userData.
    ''' </summary>
    Private Sub ImgList_CellGlyphHit(ByVal sender As Object, ByVal e As AxIMGLISTLib._DImgListEvents_CellGlyphHitEvent) Handles ImgList.CellGlyphHit
        Try
            SaveChanges()

            pubImages.SelectCells(-1, 0)
            pubImages.SelectCells(e.cell, 1)
            pubImages.GlyphHit(Me, e.userData)

        Catch ex As Exception
            dpEx(ex, "Failed in Glyph Hit", False)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the properties dialog once and reuses it on later calls. Errors from Init or from an
    ''' out-of-range iTab are swallowed, so the dialog still opens on its current tab.
    ''' </summary>
    Friend Sub DisplayPropsForm(ByVal iTab As Integer)
        Try
            ' bBackgroundDisplay is cleared before the dialog is shown.
            bBackgroundDisplay = False

            If m_ImageProperties Is Nothing Then
                m_ImageProperties = New frmImageProperties
            End If

            Try
                m_ImageProperties.Init()
                m_ImageProperties.tabProps.SelectedIndex = iTab
            Catch ex As Exception
            End Try

            m_ImageProperties.ShowDialog(Me)
        Catch ex As Exception
            dpEx(ex, "Error launching image property viewer.", False)
        End Try
    End Sub
#End Region

    Private Sub mnuDBCompact_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuDBCompact.ItemClick
        ' Compacting and repair are done entirely by DP.DPDB.
        DP.DPDB.CompactAndRepair()
    End Sub

    '3.1
    Private Sub comImagePreview_MouseMovePixel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles comImagePreview.MouseMovePixel
        ' Updates the eye dropper only while no mouse button is held and bPreviewOkay is set. The
        ' X and Y values come from the preview's pixel-move event.
        Try
            If e Is Nothing Then Exit Sub
            If e.Button <> Windows.Forms.MouseButtons.None Then Exit Sub

            If bPreviewOkay = True And Not sender Is Nothing Then
                dpEyeDropper(sender, e.X, e.Y)
            End If
        Catch ex As Exception
            dpEx(ex, "Failure updating EyeDropper", False)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the brightness histogram as one vertical bar per bin, scaled so the largest bin
    ''' reaches the top.
    ''' </summary>
    Private Sub cHistoBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        'get the ranges for the graph
        'to do this we must get the maximum count value, then divide the control height by it
        Dim maxVal As Integer = 0
        Dim currValue As Integer
        Dim cSpacing As Integer
        Dim i As Integer
        Dim lineBottom As Point
        Dim lineTop As Point

        'Get the histogram array
        If Not pHist Is Nothing Then
            Dim iData() As Integer

            iData = pHist.GetBrightnessHistogram()

            'Find the maximum value of the iData array
            For Each currValue In iData

                If currValue > maxVal Then
                    maxVal = currValue
                End If

            Next

            'Clear the histogram area, solid white
            e.Graphics.FillRectangle(New SolidBrush(System.Drawing.Color.White), sender.ClientRectangle)

            ' The "/" operator divides in floating point, and the result is rounded when stored in
            ' the Integer. For example, with 256 bins a width of 512 gives 2 and a width of 300
            ' gives 1. A width of 100 rounds to 0 and is forced to 1.
            cSpacing = (sender.Width / iData.Length)

            If cSpacing = 0 Then cSpacing = 1

            For i = 0 To iData.Length - 1

                lineBottom = New Point((i * cSpacing), ClientSize.Height)

                ' Bar height is the bin's share of the largest bin times the control height. With
                ' height 100, a bin of 50 and a maximum of 200, the bar is 25 pixels tall and its
                ' top is at y 75.
                lineTop = New Point((i * cSpacing), (sender.ClientSize.Height - ((iData(i) / maxVal) * sender.ClientSize.Height)))

                ' The pen is cSpacing wide, so neighbouring bars touch and fill the plot.
                e.Graphics.DrawLine(New Pen(System.Drawing.Color.Black, cSpacing), lineBottom, lineTop)

            Next

        Else
            e.Graphics.FillRectangle(New SolidBrush(System.Drawing.Color.White), sender.ClientRectangle)
        End If

    End Sub

    '3.1
    Private Sub mnuDBBackup_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuDBBackup.ItemClick
        ' Backing up the database is done entirely by DP.DPDB.
        DP.DPDB.dbBackup()
    End Sub

    '3.1
    Private Sub mnuDBRestore_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles mnuDBRestore.ItemClick
        ' Restoring the database is done entirely by DP.DPDB.
        DP.DPDB.dbRestore()
    End Sub

    ' 3.15
    Private Sub btnReportEvents_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportEvents.ItemClick
        Dim rptEvents As rptEventDetail

        rptEvents = New rptEventDetail

        Try
            ' Loads every stored DPEvent. The report is built and previewed only when at least one
            ' exists.
            Dim Events As New XPCollection(GetType(RalroMex.imageDB.DPEvent))


            If Events.Count > 0 Then
                rptEvents.SetCollection(Events)
                rptEvents.CreateDocument()
                rptEvents.ShowPreview()
            Else
                MsgBox("No image events to report on.")
            End If

        Catch ex As Exception
            dpEx(ex, "Failure creating event report", True)
        End Try
    End Sub

    '3.15
    Private Sub btnReportEventList_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles btnReportEventList.ItemClick
        Dim rptEventLists As rptEventLists

        rptEventLists = New rptEventLists

        Try
            ' Loads every stored EventList. The report is built and previewed only when at least
            ' one exists; otherwise the user gets a message.
            Dim Events As New XPCollection(GetType(RalroMex.imageDB.EventList))


            If Events.Count > 0 Then
                rptEventLists.SetCollection(Events)
                rptEventLists.CreateDocument()
                rptEventLists.ShowPreview()
            Else
                MsgBox("No events to report on.")
            End If

        Catch ex As Exception
            dpEx(ex, "Failure creating event report", True)
        End Try
    End Sub

End Class
