' Builds the main window's startup state and handles its light-table events. It fills the priority
' buttons and the category and keyword trees from database collections. It fills four navigation
' bar groups from folders on disk: shoots in group 0, submissions in 1, archives in 2 and offline
' folders in 3. It also restores several saved settings. The light-table handlers all work through
' the shared pubImages list and the ImgList control: one fills cells on demand, one saves and
' applies the sort order, one filters by priority, and one dispatches double clicks. Closing sets
' the exit flags and then stops the background threads.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Threading
Imports RalroMex.dpUtil
Imports DP2LLib
Imports RalroMex.imageDB
Imports DevExpress.Xpo
Imports RalroMex.resourceCode
Imports RalroMex.imageCode
Imports RalroMex.sortedImgList


Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	
#Region " Windows Form Designer generated code "

    Friend Sub initPriorities()
        ' Loads the collection on first use and reloads it on later calls, so the captions pick up
        ' priority labels changed in the database since the last call.
        If DPDB.priorities Is Nothing Then
            DPDB.priorities = New XPCollection(GetType(Priority))
        Else
            DPDB.priorities.Reload()
        End If
        ' Indexes 0 to 9 are read directly, so the collection must hold at least ten priorities or
        ' this line and the ones below will fail.
        btnPriority0.Caption = "Clear - " + CType(DPDB.priorities(0), Priority).Label
        btnPriority1.Caption = "1 - " + CType(DPDB.priorities(1), Priority).Label
        btnPriority2.Caption = "2 - " + CType(DPDB.priorities(2), Priority).Label
        btnPriority3.Caption = "3 - " + CType(DPDB.priorities(3), Priority).Label
        btnPriority4.Caption = "4 - " + CType(DPDB.priorities(4), Priority).Label
        btnPriority5.Caption = "5 - " + CType(DPDB.priorities(5), Priority).Label
        btnPriority6.Caption = "6 - " + CType(DPDB.priorities(6), Priority).Label
        btnPriority7.Caption = "7 - " + CType(DPDB.priorities(7), Priority).Label
        btnPriority8.Caption = "8 - " + CType(DPDB.priorities(8), Priority).Label
        btnPriority9.Caption = "9 - " + CType(DPDB.priorities(9), Priority).Label
    End Sub
    Private Sub initCategories()
        ' The category and keyword trees are set up in separate Try blocks, so a failure in the
        ' category tree still lets the keyword tree load.
        Try
            ' Sorting by name in the collection itself means the tree receives its categories
            ' already in ascending alphabetical order.
            Dim sort As New SortProperty("CategoryName", DevExpress.Xpo.SortingDirection.Ascending)
            Dim sortArray As SortProperty() = New SortProperty() {sort}
            categories = New DevExpress.Xpo.XPCollection(GetType(Category), Nothing, sortArray)
            categories.DisplayableProperties = "FullPath;CategoryName;ParentCategory"
            treeCategories.init(categories, "Collections")
        Catch ex As Exception
            DP.dpEx(ex, "Error initializing category tree", True)
        End Try
        Try
            Dim sort As New SortProperty("KeywordName", DevExpress.Xpo.SortingDirection.Ascending)
            Dim sortArray As SortProperty() = New SortProperty() {sort}
            keywords = New DevExpress.Xpo.XPCollection(GetType(Keyword), Nothing, sortArray)
            keywords.DisplayableProperties = "KeywordName;KeywordGroup"
            treeKeywords.init(keywords, "Keywords")
        Catch ex As Exception
            DP.dpEx(ex, "Failed to initialize keywords", False)
        End Try
    End Sub
    Private Sub InitBar()
        Try
            Dim nbgShoot As New DevExpress.XtraNavBar.NavBarGroup
            Dim pFolder As dpFolder
            Dim pDir As IO.DirectoryInfo
            Dim tempPath As String
            ' Group 0 of cProjects holds the shoot folders; later steps fill group 1 with
            ' submissions, group 2 with archives and group 3 with offline folders.
            nbgShoot = cProjects.Groups(0)
            DP.CreateDefaultShootFolder()

            pDir = New IO.DirectoryInfo(DP.dpSettings_Renamed.sShootDir)
            Dim dirs() As IO.DirectoryInfo
            Dim pSDir As IO.DirectoryInfo

            ' Creates the preview directory if it is missing, before any shoot item is built.
            If IO.Directory.Exists(DP.dpSettings_Renamed.sPreviewDir) Then
            Else
                IO.Directory.CreateDirectory(DP.dpSettings_Renamed.sPreviewDir)
            End If
            dirs = pDir.GetDirectories
            DP.dpLog("Before creating folders for shoots", "", True)

            ' The whole fill runs between BeginUpdate and an EndUpdate in the Finally block, so
            ' the navigation bar is always unlocked, even if a step throws.
            Try
                Dim nbi As DevExpress.XtraNavBar.NavBarItem
                cProjects.BeginUpdate()
                For Each pSDir In dirs
                    Try
                        nbi = Shoots.ItemCreate(cProjects, nbgShoot, pSDir, 3)
                    Catch ex As Exception
                        DP.dpEx(ex, "Error creating Shoot item for folder: " & pSDir.Name, True)
                    End Try
                    ' The statistics are updated outside the inner Try, so a shoot folder still
                    ' counts even when its navigation item could not be created.
                    resCode.gStats.AddShoot(False)
                    ' The file count is upper bound minus lower bound plus one: a folder with 5
                    ' files gives 4 - 0 + 1 = 5, and an empty folder gives -1 - 0 + 1 = 0.
                    resCode.gStats.AddUnfiled(pSDir.GetFiles.GetUpperBound(0) - pSDir.GetFiles.GetLowerBound(0) + 1, False)
                Next

                pFolder = New dpFolder()

                DP.dpLog("After creating folders for shoots", "", True)
                Dim nbgSubmission As New DevExpress.XtraNavBar.NavBarGroup
                nbgShoot = cProjects.Groups(1)

                pDir = New IO.DirectoryInfo(Submissions.getSubmissionsDir())

                dirs = pDir.GetDirectories
                DP.dpLog("Before creating items for submissions", "", True)
                For Each pSDir In dirs
                    Try
                        ' Submission items use the faster overload, which takes only the name and
                        ' full path instead of the DirectoryInfo.
                        nbi = Shoots.ItemCreateFast(cProjects, nbgShoot, pSDir.Name, pSDir.FullName, 2)

                    Catch ex As Exception
                        DP.dpEx(ex, "Error creating Submission item for folder: " & pSDir.Name, True)
                    End Try
                    resCode.gStats.AddSubmission(False)
                Next
                DP.dpLog("After creating items for submissions", "", True)

                pFolder = New dpFolder()

                tempPath = GetSetting(dpLicense_Renamed.AppName, "Settings", "image_backup_folder", "")

                ' When no backup folder has been saved, Archives under the working directory
                ' becomes the default, is created on disk and is saved, so later runs read it
                ' back.
                If tempPath = "" Then
                    tempPath = IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "Archives")
                    If Not IO.Directory.Exists(tempPath) Then IO.Directory.CreateDirectory(tempPath)
                    SaveSetting(dpLicense_Renamed.AppName, "Settings", "image_backup_folder", tempPath)
                End If

                Try
                    If tempPath <> "" Then
                        If IO.Directory.Exists(tempPath) Then
                            Dim nbgBackup As New DevExpress.XtraNavBar.NavBarGroup
                            nbgShoot = cProjects.Groups(2)
                            pDir = New IO.DirectoryInfo(tempPath)
                            dirs = pDir.GetDirectories
                            Dim iDays As Integer, tspan As TimeSpan
                            ' The retention period comes from the BackupDays setting and falls
                            ' back to fMain.dp_BACKUP_DAYS when nothing is saved.
                            iDays = CInt(GetSetting(dpLicense_Renamed.AppName, "Settings", "BackupDays", Format(fMain.dp_BACKUP_DAYS)))
                            tspan = New TimeSpan(iDays, 0, 0, 0)
                            resCode.tracePrint("Before creating items for archives")
                            Dim bDontAskAgain As Boolean = False
                            For Each pSDir In dirs
                                ' A folder is offered for deletion only when deletion is turned on
                                ' (iDays greater than 0), the user has not pressed Cancel, and the
                                ' folder is old enough. Example: with iDays = 30, a folder last
                                ' written 40 days ago gives a last-write date plus 30 days that is
                                ' still before Now, so the user is asked.
                                If iDays > 0 AndAlso Not bDontAskAgain AndAlso pSDir.LastWriteTime.Add(tspan) < Now() Then
                                    Dim answer As DialogResult
                                    answer = MessageBox.Show(Me, "RalroMex is set to delete your automatic backups after " & Format(iDays) & "days. " & _
                                                             "(These are the backups made when loading your digital film cards. " & _
                                                             "Is it okay to delete backup folder: " & pSDir.Name & _
                                                             ". You can change the interval in Tools->Options. " & _
                                                             "Set it to 0 to turn off automatic deletion.", "RalroMex Backup Auto-Deletion Confirmation.", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
                                    If answer = DialogResult.Yes Then
                                        Try
                                            ' The database record for the folder is removed before
                                            ' the folder and its contents are deleted from disk.
                                            DPDB.DeleteFolder(pSDir.FullName)
                                            pSDir.Delete(True)
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Error deleting folder: " & pSDir.FullName & " One or more of the files are probably read-only. Please delete them by hand.", True)
                                            ' If deletion fails, the folder stays on disk, so it
                                            ' is still listed as a backup item.
                                            nbi = Shoots.ItemCreate(cProjects, nbgShoot, pSDir, dp_IMAGE_INDEX_BACKUPS)
                                        End Try
                                    Else
                                        Try
                                            nbi = Shoots.ItemCreate(cProjects, nbgShoot, pSDir, dp_IMAGE_INDEX_BACKUPS)
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Error creating Backup item for folder: " & pSDir.Name, True)
                                        End Try
                                        ' Cancel keeps this folder and turns off the prompt for
                                        ' the rest of the loop, so the remaining old folders are
                                        ' listed without asking.
                                        If answer = DialogResult.Cancel Then bDontAskAgain = True
                                    End If
                                Else
                                    nbi = Shoots.ItemCreate(cProjects, nbgShoot, pSDir, dp_IMAGE_INDEX_BACKUPS)
                                End If
                            Next
                            resCode.tracePrint("Before creating items for archives")
                        End If
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Unable to set the backup/archive folders", False)
                End Try

                DP.dpLog("Before setting offline folder", "", True)
                If DP.dpHasOffline() Then   ' Only want to do this if there is the option for offline

                    Try
                        ' SetOfflineDir runs first because it sets the sOfflineDir value that is
                        ' checked next.
                        offlineCode.SetOfflineDir()
                        resCode.tracePrint("After setting offline directory")
                        If dpSettings_Renamed.sOfflineDir <> "" Then
                            If Directory.Exists(dpSettings_Renamed.sOfflineDir) Then
                                Dim nbgOffline As New DevExpress.XtraNavBar.NavBarGroup
                                nbgOffline = cProjects.Groups(3)
                                pDir = New IO.DirectoryInfo(dpSettings_Renamed.sOfflineDir)
                                dirs = pDir.GetDirectories
                                For Each pSDir In dirs

                                    Try
                                        nbi = Shoots.ItemCreate(cProjects, nbgOffline, pSDir, dp_IMAGE_INDEX_OFFLINE)
                                    Catch ex As Exception
                                        DP.dpEx(ex, "Error creating Offline item for folder: " & pSDir.Name, True)
                                    End Try
                                Next
                                resCode.tracePrint("After creating offline items")
                            End If
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Unable to set offline folder", False)
                    End Try
                End If
                Dim lCtr As Int32

                ' Every group is sorted by caption once all items exist. The CollectionChanged
                ' handler is attached only afterwards, so adding the initial items does not raise
                ' it.
                For lCtr = 0 To cProjects.Groups.Count - 1
                    cProjects.Groups(lCtr).ItemLinks.SortByCaption()
                    AddHandler cProjects.Groups(lCtr).ItemLinks.CollectionChanged, New System.ComponentModel.CollectionChangeEventHandler(AddressOf ItemLinks_CollectionChanged)
                Next
            Catch ex As Exception
                DP.dpEx(ex, "Error initializing project Links.", True)
            Finally
                cProjects.EndUpdate()
            End Try
            DP.dpLog("After setting offline folder", "", True)

            pFolder = New dpFolder()

            ' Val turns a missing or non-numeric setting into 0, which leaves IPTC syncing off.
            If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "IPTC_Urgency", "0")) <> 0 Then

                DP.dpSettings_Renamed.bIPTCSync = True

            Else
                DP.dpSettings_Renamed.bIPTCSync = False
            End If

            ' The leading False makes this condition always false, so bUseIntelJPEGDecoder always
            ' ends up False whatever the setting holds.
            If False AndAlso Val(GetSetting(dpLicense_Renamed.AppName, "Performance", "useinteljpegdecoder", "0")) <> 0 Then
                ' this is disabled
                DP.dpSettings_Renamed.bUseIntelJPEGDecoder = True
            Else
                DP.dpSettings_Renamed.bUseIntelJPEGDecoder = False
            End If


            ' The JPEG_RAW setting drives both the flag and the toolbar toggle, so the button
            ' matches the flag on startup.
            If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "JPEG_RAW", "0")) <> 0 Then
                DP.dpSettings_Renamed.bJPEGRaw = True
                btnViewJPEGRAW.Down = True
            Else
                DP.dpSettings_Renamed.bJPEGRaw = False
                btnViewJPEGRAW.Down = False
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failed to register for navbar sort", False)
        End Try

        ' The glyph preferences and the loupe start outside the main Try block, so they still run
        ' after a failure while building the navigation bar.
        DP.dpLoadGlyphPref(DP.dpSettings_Renamed)

        resCode.tracePrint("before displaying ctlbar items")

        Try
            mainStartLoupe()
        Catch ex As Exception
            DP.dpEx(ex, "Error starting DigitalLoupe", False)
        End Try

    End Sub

    Private Sub sortTable(ByRef Index As Int16, ByRef bRefresh As Boolean)

        ' Index values 0 to 4 and 6 map to a saved sort order. Index 5 and any other value save
        ' nothing, so the previous LightTableSort value stays as it was.
        Select Case Index   ' Remember order

            Case 0
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "LightTableSort", Str(clImgView.SortOrderValue.SORT_DATE_ASCENDING))
            Case 1
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "LightTableSort", Str(clImgView.SortOrderValue.SORT_DATE_DESCENDING))

            Case 2
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "LightTableSort", Str(clImgView.SortOrderValue.SORT_NAME_ASCENDING))

            Case 3
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "LightTableSort", Str(clImgView.SortOrderValue.SORT_NAME_DESCENDING))
            Case 4
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "LightTableSort", Str(clImgView.SortOrderValue.SORT_CAPTURE_DESCENDING))
            Case 6
                SaveSetting(dpLicense_Renamed.AppName, "Settings", "LightTableSort", Str(clImgView.SortOrderValue.SORT_PRIORITY_DESCENDING))

        End Select

        ' Presses the toolbar button that matches the chosen sort. Index 5 has no button, so the
        ' button state is left unchanged for it.
        Select Case Index
            Case 0
                btnDateOldestFirst.Down = True
            Case 1
                btnDateNewestFirst.Down = True

            Case 2
                btnNameAZ.Down = True
            Case 3
                btnNameZA.Down = True
            Case 4
                btnSortCaptureDate.Down = True
            Case 5
            Case 6
                btnSortPriority.Down = True
        End Select
        ' The raw Index is assigned as the sort order for every value, including ones that were
        ' not saved above.
        pubImages.SortOrder = Index

        ' When bRefresh is False, the new order is stored but the view is not redrawn until
        ' something else refreshes it.
        If bRefresh Then
            imgRefreshView(True)

        End If

    End Sub

    ''' <summary>
    ''' When bClear is True, ShowAllMarked(0) removes the priority filter; otherwise
    ''' ShowAllMarked(1) applies it. The filter stays in place until a call with True.
    ''' </summary>
    Friend Sub DisplayPriority(ByVal bClear As Boolean)
        Static bShowMarked As Boolean

        ' Only do a soft filter unless we're sending it to the display
        ' The filter remains in effect until we cancel it.
        If bClear Then
            btnShowMarked.Caption = "Show only Priority images"
            bShowMarked = False
            pubImages.ShowAllMarked(0)

        Else
            btnShowMarked.Caption = "Show only Priority images"
            bShowMarked = True
            pubImages.ShowAllMarked(1)
        End If

    End Sub

    ''' <summary>
    ''' ImgList raises this event when a cell needs its image. The checks below leave early when the
    ''' image list does not exist yet, when the call is on the wrong thread, when cell requests are
    ''' turned off, or when a fill is already running.
    ''' </summary>
    Private Sub ImgList_CellRequest_1(ByVal sender As Object, ByVal EventArgs As AxIMGLISTLib._DImgListEvents_CellRequestEvent) Handles ImgList.CellRequest
        '  CALLED WHEN WE MUST PLACE THE ASSET INTO THE CELL
        Static bInPopulate As Boolean

        Try
            Dim CacheCell As Int32, pic As clImage


            CacheCell = EventArgs.cell
            If pubImages Is Nothing Then
                'component is not initialized so don't crash it
                Exit Sub

            End If

            If ImgList.InvokeRequired Then
                DP.dpLog("Wrong thread to fill in cell!", "", True)
                Exit Sub
            End If
            If Not ImgList.EnableCellRequests Then

                Exit Sub


            End If


            ' The static flag blocks re-entry while a cell is being filled. The Finally block
            ' clears it on every exit from the inner Try, including the Exit Sub when pic is
            ' Nothing.
            If bInPopulate Then Exit Sub
            bInPopulate = True

            Try


                ' Only cells from 0 to ImgCollection.Count - 1 are filled. Example: with 10
                ' images, cell 10 or -1 leaves without doing anything.
                If (CacheCell > -1 And CacheCell < pubImages.ImgCollection.Count) Then

                    pic = pubImages.GetImageObject(CacheCell)

                    If pic Is Nothing Then Exit Sub

                Else
                    bInPopulate = False
                    Exit Sub
                End If

                ' The image's metadata is loaded from the database session before SetCell, so the
                ' cell is drawn with current data.
                pic.MetaLoad(DPDB.dbSession, False, True, False, True)

                Cursor.Current = Cursors.WaitCursor

                pubImages.SetCell(CacheCell, pic, False)


            Catch ex As Exception
                DP.dpEx(ex, "Error in Cell Request", False)
            Finally
                ' The cursor is reset to the default here, so the wait cursor set above never
                ' stays on after an error.
                Cursor.Current = Cursors.Default
                bInPopulate = False
            End Try

        Catch ex As Exception
            DP.dpEx(ex, "Failed in cell request", False)

        End Try
    End Sub

    Private Sub ImgList_CellLMouseDblClk(ByVal sender As Object, ByVal eventargs As AxIMGLISTLib._DImgListEvents_CellLMouseDblClkEvent) Handles ImgList.CellLMouseDblClk

        Dim pic As clImage
        Dim picCell As Int32
        Dim picFileName As String
        Dim picSystemName As String
        Dim picUser As String

        Try
            ' Get the asset object associated with this

            If pubImages.ImgList.InvokeRequired Then
                DP.dpLog("Wrong thread to supply filename!", "", True)
                Exit Sub
            End If

            Dim lCell As Int32
            ' The file lookup uses the first selected cell rather than the cell in the event, and
            ' treats "no selection" (a negative value) as cell 0.
            lCell = ImgList.FirstSelectedCell

            If lCell < 0 Then
                lCell = 0
            End If

            pic = pubImages.ImgCollection(DP.dpKey(ImgList.GetCellUserData(lCell)))
            With pic
                ' Files of type dp_show are opened with RunFile, and the handler returns before
                ' the flag dispatch below runs.
                If dpImaging.IsImageFile(.sFullPath) = imgCode.eImageType.dp_show Then
                    DP.RunFile(pic.sFullPath, False)
                    Return


                End If

            End With
        Catch ex As Exception
            DP.dpEx(ex, "Error in Double Click", False)

        End Try
        Dim flag As Int16
        Try
            ' Dispatch to the correct function based on mask and cell type.
            picCell = eventargs.cell
            flag = eventargs.flags  ' Mask down key values

            ' Dispatches on the raw flags value: 32 opens the image for editing, 0 starts the
            ' slideshow, and 4 or any other value does nothing here.
            Select Case flag
                Case 32
                    pic.Edit(False, False)

                Case 4

                Case 0
                    showslideshow()
            End Select

            pMouse.bMouseDown = False

        Catch ex As Exception
            DP.dpEx(ex, "LMouse DoubleClick", False)
        End Try
    End Sub
    Friend Sub clearLastCell()
        ' Setting lastCell to -1 marks that no cell is remembered, because valid cells start at 0.
        lastCell = -1
    End Sub
    Friend Sub ClearTrees()
        treeKeywords.ClearSelection()
        treeCategories.ClearSelection()
    End Sub
    Private Sub ImgList_CellLMouseUp(ByVal eventSender As Object, ByVal eventArgs As AxIMGLISTLib._DImgListEvents_CellLMouseUpEvent) Handles ImgList.CellLMouseUp

        Try
            ' Stores the cell under the mouse when the left button is released, for use by other
            ' handlers through glIndex.
            glIndex = eventArgs.cell
        Catch ex As Exception
            DP.dpEx(ex, "Failed to set current mouse cell", False)
        End Try

    End Sub
#End Region


#Region "Events"

    Private Sub frmMain_Closing(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Dim cancel As Short = eventArgs.Cancel

        ' The global exit flags are set before the re-entry check, so every close attempt marks
        ' the application as exiting.
        resCode.bExiting = True
        DP.Exiting = True

        ' The static guard stops a nested close from running the shutdown again. It is cleared in
        ' the Finally block, so a later close can try again.
        Static bExiting As Boolean = False
        If bExiting Then

            Return

        End If

        bExiting = True
        Cursor.Current = Cursors.WaitCursor
        Try
            ' The light-table background work is aborted before the background thread is ended.
            Background.backgroundLightTableAbort()
            Background.backgroundThreadEnd()

        Catch ex As Exception
            DP.dpEx(ex, "Error ending background threads", False)
        Finally
            bExiting = False
        End Try

    End Sub
    Sub btnBirdFilingGuidelines1_ItemClick(ByVal eventSender As System.Object, ByVal eventArgs As DevExpress.XtraBars.ItemClickEventArgs) Handles btnBirdFilingGuidelines.ItemClick

        ' Opens the "Bird Guide" help topic, with this form as the owner.
        dpHelp.ShowTopic(Me, "Bird Guide")

    End Sub
#End Region
End Class
