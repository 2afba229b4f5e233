' Moves or copies image files from a memory card or folder into an existing shoot, a newly created
' shoot, or a chosen filing folder, and can back them up, rename them by pattern, caption them,
' and add ICC profiles on the way. The Load handler fills the controls from saved settings, and
' the destination and options pages call VerifyFolders before the wizard moves on. The Finish
' handler calls CreateImageList to pick the target folder and build a sorted file list, then
' passes that list to LoadImages, once per checked folder when folder names become shoots.
' LoadImages refuses to start while DP.dpLoadProcessing is nonzero, and its Finally blocks set
' that flag back to zero; the Cancel button also clears it and sets bLoadCancel, which each
' per-file loop checks before handling a file. After Finish, saveState writes the choices back to
' the same setting keys that Load reads.
Option Strict Off
Option Explicit On

Imports IO = System.IO
Public Class frmLoadCardWiz
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Load fills these from saved settings. The Load error handler sets sGetPhotoDirectory to
    ''' placeholder text when reading or applying the saved source folder fails.
    ''' </summary>
    Dim sGetPhotoDirectory As String, sGetPhotoDrive As String, sGetPhotoDirectoryOnly As String, sMoveCopyCard As String
    ''' <summary>
    ''' Drive letter passed to the constructor, or empty when none was given. init uses it to pick
    ''' the source drive, and Load uses it to decide whether to jump ahead in express mode.
    ''' </summary>
    Dim mvar_DriveLetter As String
    ''' <summary>
    ''' bLoadCancel is set by Cancel and stops the per-file loops; LoadImages clears it again in its
    ''' Finally blocks. bCustomCaption records whether the caption dialog was accepted and chooses
    ''' how IPTC tags are written. bSelectFolders is toggled by btnSelectFolders and switches Finish
    ''' between whole-card mode and per-folder mode.
    ''' </summary>
    Dim bLoadCancel As Boolean, bCustomCaption As Boolean, bSelectFolders As Boolean = False
    ''' <summary>
    ''' Set only by the Cancel handler. While it is True, the Finish handler starts no further
    ''' folders and skips saveState, FormatCard and Close.
    ''' </summary>
    Dim bClosing As Boolean = False

    ''' <summary>
    ''' Caption data edited through the custom caption dialog. btnCustomCaption_Click assigns it to
    ''' gOldEstruct before showing the dialog, and LoadImages passes it to exifCode.IPTCWriteTags
    ''' when bCustomCaption is True.
    ''' </summary>
    Friend customCaptionStruct As New imageDB.ImageMetaData(DP.DPDB.dbSession)

    ''' <summary>
    ''' Only stores the letter. It takes effect the next time init or the Load handler reads
    ''' mvar_DriveLetter, so call it before either of them runs.
    ''' </summary>
    Friend Sub SetDrive(ByVal DriveLetter As String)
        mvar_DriveLetter = DriveLetter
    End Sub

    ''' <summary>
    ''' The empty default means no particular drive was requested. init then looks for the first
    ''' removable drive that exists instead of matching a letter.
    ''' </summary>
    Public Sub New(Optional ByVal Drive As String = "")
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        SetDrive(Drive)
        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Each flag has its own job here. bClosing stops the Finish handler from starting more folders
    ''' and from saving state. bLoadCancel makes the load loops exit at their next per-file check.
    ''' Zeroing DP.dpLoadProcessing keeps a later load from being refused as already running.
    ''' </summary>
    Private Sub wizLoadCard_CancelButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles wizLoadCard.CancelButtonClick
        bClosing = True
        bLoadCancel = True
        DP.dpLoadProcessing = 0
        Me.Close()
    End Sub

    ''' <summary>
    ''' Fills sToDir (ByRef) with the destination folder chosen by the radio buttons, sets bCopy
    ''' from the copy checkbox, and then adds the files under SourceDir to cfFileList. It returns
    ''' False after a message or a logged error whenever a check fails, so the caller must not load
    ''' anything on False. A new shoot is created by Shoots.AddShoot before any file is scanned, so
    ''' a later scan failure still leaves that shoot in place.
    ''' </summary>
    Private Function CreateImageList(ByRef cfFileList As SortedList, ByRef sToDir As String, ByRef bCopy As Boolean, Optional ByVal bRecurse As Boolean = True, Optional ByVal SourceDir As String = Nothing, Optional ByVal ShootName As String = Nothing) As Boolean
        Try
            ' The Finally at the end restores the default cursor on every return path, including
            ' the early Returns inside the nested Try blocks.
            Me.Cursor = Cursors.WaitCursor
            Dim navShoots As DevExpress.XtraNavBar.NavBarGroup
            Dim newShootNavBar As DevExpress.XtraNavBar.NavBarItem
            Dim shootToAdd As String

            ' The folder-selection path passes each checked folder here. The whole-card path
            ' passes nothing and uses the drive control's current folder.
            If SourceDir Is Nothing Then
                SourceDir = ctlDrives.SelectedFolder.PathName
            End If

            ' A missing source clears the processing flag and bLoadCancel as well, so the form is
            ' left ready for another attempt.
            If Not IO.Directory.Exists(SourceDir) Then
                MsgBox("The digital film location you have selected, " & SourceDir & " does not exist. Please re-specify and try again.", vbInformation)
                DP.dpLoadProcessing = 0
                bLoadCancel = False
                Return False
            End If

            ' bCopy is ByRef, so the caller passes this same value on to LoadImages, where it
            ' picks copy over move for every file.
            If chkCopyImages.CheckState = CheckState.Checked Then
                bCopy = True
            Else
                bCopy = False
            End If

            Dim folderCacheEntry As dpFolder
            Try
                ' The Shoots group is expected at index 0 of fMain.cProjects. If that lookup
                ' throws, the user is told to restart and the list is not built.
                navShoots = fMain.cProjects.Groups.Item(0)
            Catch ex As Exception
                DP.dpEx(ex, "You have deleted your Shoots folder. Please re-start or re-install " & DP.dpLicense_Renamed.AppName & ".", True)
                Return False
            End Try

            Try
                ctlPreview.AutoZoom = 1 'abeZoomFit
                ctlPreview.AutoUpdate = True

                ' The options are tested in this order: existing shoot (_0), new shoot (_1),
                ' folder-name shoots, then filing folder (_2). optUseFolderNames is only consulted
                ' when neither _0 nor _1 is checked.
                If _optAddToShoot_0.Checked = True Then
                    ' The combo's SelectedIndex indexes the group's ItemLinks directly. This only
                    ' works because the Load handler fills the combo in ItemLinks order. An index
                    ' of -1 throws, which the catch below reports as a settings error and turns
                    ' into False.
                    newShootNavBar = navShoots.ItemLinks.Item(ctlShootCombo.SelectedIndex).Item
                    ' The nav item's Tag is the key into fMain.folderCache, whose entry supplies
                    ' the shoot's folder path.
                    folderCacheEntry = fMain.folderCache(newShootNavBar.Tag)
                    sToDir = folderCacheEntry.sPathName
                ElseIf _optAddToShoot_1.Checked = True Then
                    shootToAdd = txtNewShootName.Text
                    ' A Nothing result from AddShoot makes this return False with no message shown
                    ' here.
                    newShootNavBar = Shoots.AddShoot(shootToAdd)
                    If newShootNavBar Is Nothing Then
                        Return False
                    End If
                    folderCacheEntry = fMain.folderCache(newShootNavBar.Tag)
                    sToDir = folderCacheEntry.sPathName

                Else
                    ' In folder-name mode each selected folder becomes its own shoot named
                    ' ShootName. A missing or empty name, as in the whole-card call that passes
                    ' none, returns False.
                    If optUseFolderNames.Checked = True Then
                        If ShootName Is Nothing = False AndAlso ShootName <> "" Then
                            newShootNavBar = Shoots.AddShoot(ShootName)
                            If newShootNavBar Is Nothing Then
                                Return False
                            End If
                            folderCacheEntry = fMain.folderCache(newShootNavBar.Tag)
                            sToDir = folderCacheEntry.sPathName
                        Else
                            Return False
                        End If
                    Else
                        If _optAddToShoot_2.Checked = True Then
                            ' If the filing folder is missing, the user is asked whether to create
                            ' it; answering No cancels the whole load.
                            If Not IO.Directory.Exists(lblFilingLocation.Text) Then
                                Dim msg As Integer
                                msg = CInt(MsgBox("The filing folder you have selected does not exist. Do you want to create it?", vbYesNo))
                                If msg = vbYes Then
                                    IO.Directory.CreateDirectory(lblFilingLocation.Text)
                                Else
                                    Return False
                                End If
                            End If
                            sToDir = lblFilingLocation.Text
                            ' The sub-folder pattern is expanded once, with no image metadata and
                            ' an empty path, so every file in this load goes into the same
                            ' sub-folder. That sub-folder is created if needed.
                            If chkSubFolder.CheckState = CheckState.Checked Then
                                If txtSubFolder.Text <> "" Then
                                    Dim pattern As String = txtSubFolder.Text
                                    Dim filingpattern As String = fileCode.fileNamePattern(pattern, Nothing, "")
                                    If Not IO.Directory.Exists(IO.Path.Combine(sToDir, filingpattern)) Then
                                        IO.Directory.CreateDirectory(IO.Path.Combine(sToDir, filingpattern))
                                    End If
                                    sToDir = IO.Path.Combine(sToDir, filingpattern)
                                Else
                                    MsgBox("Please specify a sub-folder pattern for " & DP.dpLicense_Renamed.AppName & " to use, or de-select sub-folder creation.", vbInformation)
                                    Return False
                                End If
                            End If
                        Else
                            MsgBox("No filing option selected. Please select and re-try", vbInformation)
                            Return False
                        End If
                    End If
                End If

                ' This checks the drive control's folder even when SourceDir was passed
                ' explicitly. If the card is removed mid-way, every remaining folder therefore
                ' fails here.
                If Not IO.Directory.Exists(ctlDrives.SelectedFolder.PathName) Then
                    MsgBox("The drive or folder you have specified: " & ctlDrives.SelectedFolder.PathName & " does not currently exist in Windows. If it is a Flash card or Microdrive, Windows may still be in the process of recognizing and mapping it, or may have mapped it to a different drive letter.", vbInformation)
                    Return False
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Reading Settings from Load Card Dialog", True)
                Return False
            End Try


            Try
                ' The top folder's own files are added without recursion. Each immediate
                ' sub-folder is then added with bRecurse, with a progress line naming it. With
                ' bRecurse False, only the top folder's files are listed. LoadImages later reads
                ' the list's values as FileInfo objects in key order.
                Dim di As New IO.DirectoryInfo(SourceDir)

                fileCode.AddFiles(cfFileList, di, False)

                If bRecurse = True Then
                    For Each sdi As IO.DirectoryInfo In di.GetDirectories()
                        SetProgress("Scanning " & sdi.Name)
                        fileCode.AddFiles(cfFileList, sdi, bRecurse)
                    Next sdi
                End If
            Catch ex As Exception
                DP.dpEx(ex, "Reading digital film card", True)
                Return False
            End Try

        Catch ex As Exception
            ' Errors outside the inner handlers, such as the wait-cursor change, are logged
            ' without the fatal flag and give False.
            DP.dpEx(ex, "General error creating image list", False)
            Return False
        Finally
            Me.Cursor = Cursors.Default
        End Try

        'Processing is complete and we can return
        Return True

    End Function

    ''' <summary>
    ''' A second loader that takes the same list, destination and copy flag as LoadImages. It can
    ''' back up each file, work out a destination name by pattern, and then either reload metadata
    ''' (when tags are requested) or move or copy the file. Its reentry guard is a Static local,
    ''' which keeps its value between calls on this form instance, rather than DP.dpLoadProcessing.
    ''' </summary>
    Private Function DPLoadImages(ByRef cfFileList As SortedList, ByVal sToDir As String, ByVal bCopy As Boolean) As Boolean
        Static bLoadImagesRunning As Boolean = False
        Dim bBackupCopyMade As Boolean
        Dim sBackupFolder As String
        Dim bCustomTags As Boolean
        If bLoadImagesRunning = True Then
            MsgBox("Already processing a card load. Please wait until it finishes to load another.")
            Exit Function
        End If

        bLoadImagesRunning = True

        ' Tags count as requested when ICC or EXIF is checked, or when the photo-info checkbox is
        ' anything other than unchecked (value 0). An indeterminate state therefore counts as
        ' requested.
        If (chkICCProfile.Checked OrElse chkEXIFInfo.Checked) Then
            bCustomTags = True
        ElseIf CInt(chkPhotoInfo.CheckState) = 0 Then
        Else
            bCustomTags = True
        End If

        ' ValidateBackupFolder returns the new timestamped sub-folder, or an empty or Nothing
        ' result when the user declines or an error occurs. In VB, Nothing compares equal to "",
        ' so both cases stop here.
        If (Me.chkBackupFolder.Checked = True) Then
            bBackupCopyMade = True
            sBackupFolder = Me.ValidateBackupFolder()
            If sBackupFolder = "" Then
                MsgBox("Please specify a valid backup folder or uncheck the backup option before proceeding.", vbOKOnly)
                Exit Function
            End If
        End If

        Dim sCopyright As String, sCredit As String, iResult As Integer, bSource As Boolean, bAdobe As Boolean

        If chkPhotoInfo.CheckState = CheckState.Checked Then
            sCredit = GetSetting(DP.dpLicense_Renamed.AppName, "Options", "iptc_credit", "Photo by " & DP.dpLicense_Renamed.UserName)
            sCopyright = GetSetting(DP.dpLicense_Renamed.AppName, "Options", "copyright", "Copyright " & DP.dpLicense_Renamed.UserName)
        End If

        ' Each ICC setting key is read as a number, and any nonzero value turns the matching flag
        ' on. Both flags stay False when the ICC box is unchecked.
        If chkICCProfile.CheckState = CheckState.Checked Then
            iResult = Val(GetSetting(DP.dpLicense_Renamed.AppName, "ICC", "profile_d1_images", "0"))
            If iResult <> 0 Then
                bAdobe = True
            Else
                bAdobe = False
            End If
            iResult = Val(GetSetting(DP.dpLicense_Renamed.AppName, "ICC", "profile_1d_images", "0"))
            If iResult <> 0 Then
                bSource = True
            Else
                bSource = False
            End If
        End If

        Dim fi As System.IO.FileInfo
        Dim cImage As clImage = New clImage

        ' The loop checks the exit flag and the cancel flag before each file, so a cancel takes
        ' effect between files, never part-way through one.
        For Each fi In cfFileList.Values
            If DP.Exiting = True Then
                Exit For
            End If
            DP.dpLog("Before Loadimages of: " & fi.FullName, "", True)

            If bLoadCancel = True Then
                Exit For
            End If

            DP.dpDoEvents()

            Dim aiFileErr As Boolean
            gStats.ImageLoad(True)
            aiFileErr = False

            cImage = New clImage
            Dim imgName As String
            Dim sDestName As String

            'Quickly load from DB to check
            cImage.Init(fi.FullName, True)
            ' A Dim with no initializer inside a loop keeps its value between iterations in VB, so
            ' n counts 1, 2, 3 and so on. With 12 files, the third gives (3 / 12) * 100 = 25
            ' percent.
            Dim n As Integer

            n = n + 1
            SetProgress("Loading file: " + fi.Name + " #" & Str(n) & " of " & Str(cfFileList.Count), (n / cfFileList.Count) * 100)

            ' With a backup, the card file is moved to the backup folder, or copied there in copy
            ' mode or when it is read-only. The backup path then becomes the file that is
            ' processed from here on.
            If bBackupCopyMade Then
                Dim bNewFile As String

                bNewFile = IO.Path.Combine(sBackupFolder, IO.Path.GetFileName(cImage.sFullPath))
                iResult = 0
                DP.dpLog("Before CopyTo/MoveTo of: " + fi.FullName, "", True)

                If bCopy = False Then

                    ' And with vbReadOnly tests the attribute bit. Under Option Strict Off, a
                    ' nonzero result counts as True.
                    If fi.Attributes And vbReadOnly Then
                        fi.CopyTo(bNewFile, True)
                    Else
                        fi.MoveTo(bNewFile)
                    End If
                Else
                    fi.CopyTo(bNewFile, True)
                End If
                DP.dpLog("After CopyTo/MoveTo of: " + fi.FullName, "", True)

                ' Results 0 and 9998 are accepted. Any other value shows a backup error and marks
                ' the file with aiFileErr.
                Select Case iResult
                    Case 0
                    Case 9998
                    Case Else
                        MsgBox("Error creating backup copy of image: " & fi.FullName & " in folder: " & sBackupFolder, vbInformation)
                        aiFileErr = True
                End Select
                imgName = bNewFile
            ElseIf bCustomTags = True OrElse chkImageRename.Checked Then
                imgName = fi.FullName
            Else
                imgName = fi.FullName
            End If

            Dim imageToMove As clImage

            imageToMove = New clImage
            imageToMove.Init(imgName, True)

            'Loadimages has no meta loaded by default
            'users with thousands of images in the DB
            'were getting very poor performance w/ loadcard
            If bCustomTags = True OrElse chkImageRename.Checked Then
                DP.dpLog("Before Meta Load in LoadImages", "", False)
                ' A zero result means the metadata loaded. Any other value selects the fallback
                ' below, which builds empty metadata.
                iResult = imageToMove.MetaLoad(DP.DPDB.dbSession, True, False, False, True)
                DP.dpLog("After Meta Load in LoadImages", "", False)

                If chkImageRename.Checked = True Then
                    Dim filingpath As String

                    ' The new name is sToDir plus the expanded rename pattern plus the original
                    ' file's extension. When no metadata loaded, the file's last write time is
                    ' placed in EXIF DateTime so that the pattern has a date to use.
                    If iResult = 0 Then
                        filingpath = IO.Path.Combine(sToDir, fileNamePattern(txtImageRename.Text, imageToMove.Meta, cImage.sFullPath) & IO.Path.GetExtension(cImage.sFullPath))
                    Else
                        If imageToMove.Meta Is Nothing Then
                            imageToMove.Meta = New imageDB.ImageMetaData(DP.DPDB.dbSession)
                        End If
                        If imageToMove.Meta.EXIF Is Nothing Then
                            imageToMove.Meta.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)
                        End If
                        imageToMove.Meta.EXIF.DateTime = CStr(fi.LastWriteTime)
                        filingpath = IO.Path.Combine(sToDir, fileNamePattern(txtImageRename.Text, imageToMove.Meta, cImage.sFullPath) & IO.Path.GetExtension(cImage.sFullPath))
                    End If
                    sDestName = filingpath
                Else
                    ' Without renaming, the file keeps its card name inside the destination
                    ' folder.
                    sDestName = IO.Path.Combine(sToDir, fi.Name)
                End If
            End If

            ' Reset for every file, so in this loader a Yes to the conflict prompt covers only the
            ' current file.
            Dim bRenameAll As Boolean

            bRenameAll = False
            ' When the destination already exists, Yes gives a free name from dpMakeName in the
            ' same folder. No only shows the skipped message here.
            If System.IO.File.Exists(sDestName) Then
                If Not bRenameAll Then
                    iResult = CInt(MsgBox("The image: " & IO.Path.GetFileName(sDestName) & " already exists in your target folder. Do you want " & DP.dpLicense_Renamed.AppName & " to rename this and any other conflicting images?", vbYesNo))
                    If iResult = vbYes Then
                        bRenameAll = True
                    Else
                        MsgBox("File: " & fi.FullName & " skipped.", vbExclamation)
                    End If
                End If
                If bRenameAll Then
                    sDestName = dpMakeName(IO.Path.GetDirectoryName(sDestName), IO.Path.GetFileName(sDestName))
                End If
            End If

            ' When tags are requested, this branch runs a second MetaLoad with different flags,
            ' and the file is moved or copied only in the Else branch.
            If bCustomTags Then
                imageToMove.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                Try

                Catch ex As Exception
                    DP.dpEx(ex, "Failed to caption file: " & cImage.sFullPath & " File skipped.", True)
                End Try
            Else
                ' Without tags, the file is moved to the destination, or copied when it is
                ' read-only. In copy mode it is the original card file fi that is copied, not the
                ' backup file.
                Dim aiFile As IO.FileInfo
                aiFile = New System.IO.FileInfo(imageToMove.sFullPath)
                Try
                    If Not bCopy Then
                        If aiFile.Attributes And vbReadOnly Then
                            aiFile.CopyTo(sDestName, True)
                        Else
                            aiFile.MoveTo(sDestName)
                        End If
                    Else
                        fi.CopyTo(sDestName, True)
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Error moving/copying image: " & cImage.sFullPath, True)
                End Try

            End If
        Next fi

    End Function

    ''' <summary>
    ''' Makes sure the backup root exists, asking before creating it. It then creates and returns a
    ''' sub-folder named from the current time. It returns "" when the user declines. After a logged
    ''' exception it returns Nothing, which callers treat like "".
    ''' </summary>
    Private Function ValidateBackupFolder() As String
        'Sub to check to see if backup folder exists
        'then build a folder to put images in

        Dim i As Integer, sBackupDir As String

        Try
            If Not IO.Directory.Exists(lblBackupFolder.Text) Then
                i = CInt(MsgBox("You have specified an archive folder: " & lblBackupFolder.Text & ". Do you want " & DP.dpLicense_Renamed.AppName & " to create it?", vbYesNo))
                If i = vbYes Then
                    dpMkDir(lblBackupFolder.Text)
                Else
                    Return ("")
                End If
            End If

            ' The MMddyy-HHmmss name is only precise to the second, so two loads started in the
            ' same second share one backup folder.
            sBackupDir = IO.Path.Combine(lblBackupFolder.Text, Format(Now, "MMddyy-HHmmss"))
            If Not IO.Directory.Exists(sBackupDir) Then
                IO.Directory.CreateDirectory(sBackupDir)
            End If
            Return (sBackupDir)

        Catch ex As Exception
            DP.dpEx(ex, "Unable to set backup folder", False)
        End Try

    End Function

    ''' <summary>
    ''' The main loader. For each listed file it works out the destination name, resolves name
    ''' conflicts, and then takes one of two routes. If a backup or tagging is wanted, it backs the
    ''' file up and then either transfers it as-is or opens it, tags and profiles it, and saves it
    ''' to the destination. Otherwise it moves or copies the file directly. Finally it records the
    ''' new path in the image's metadata. It returns True when the loop finishes. It returns False
    ''' if a load is already running, on an outer exception, and on each Exit Function path, because
    ''' the function's default result is False.
    ''' </summary>
    Private Function LoadImages(ByRef cfFileList As SortedList, ByVal sToDir As String, ByVal bCopy As Boolean) As Boolean
        ' Created before the loop and reused for every file. The inner Finally closes it and
        ' releases it through FreeCOM.
        Dim ei As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass
        Dim iResult As Integer
        Dim imageTransfer As Boolean, sCopyright As String, sCredit As String, sBackupDir As String


        'Bail if we are already processing a card
        If DP.dpLoadProcessing <> 0 Then
            MsgBox("Already processing a card load. Please wait until it finishes to load another.")
            Return False
        End If

        'Set Load Processing Flag to prevent multiple concurrent
        'invocations of Load Images from running
        DP.dpLoadProcessing = 1

        Dim bProfileIt As Boolean, bSource As Boolean, bAdobe As Boolean
        Try
            Try
                Dim sourceImage As clImage = New clImage

                ' Under Option Strict Off, the Boolean and the CheckState value are combined
                ' bitwise, and any nonzero result counts as True. So tagging is on when ICC is
                ' checked or indeterminate, or when photo info is checked or indeterminate.
                If chkICCProfile.CheckState <> CheckState.Unchecked Or chkPhotoInfo.CheckState Then
                    bProfileIt = True
                End If

                'Setup image backup if the user selected it
                Dim bBackupCopyMade As Boolean
                Try
                    ' This sets up the backup folder the same way ValidateBackupFolder does. If
                    ' the user declines to create the root, Exit Function returns False, and the
                    ' Finally blocks still reset the flags.
                    If chkBackupFolder.CheckState <> CheckState.Unchecked Then
                        If Not IO.Directory.Exists(lblBackupFolder.Text) Then
                            iResult = CInt(MsgBox("You have specified an archive folder: " & lblBackupFolder.Text & ". Do you want " & DP.dpLicense_Renamed.AppName & " to create it?", vbYesNo))
                            If iResult = vbYes Then
                                dpMkDir(lblBackupFolder.Text)
                            Else
                                Exit Function
                            End If
                        End If

                        sBackupDir = IO.Path.Combine(lblBackupFolder.Text, Format(Now, "MMddyy-HHmmss"))
                        If Not IO.Directory.Exists(sBackupDir) Then
                            IO.Directory.CreateDirectory(sBackupDir)
                        End If

                        bBackupCopyMade = True
                    Else
                        bBackupCopyMade = False
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Error creating backup folder for loading images.", True)
                    DP.dpLoadProcessing = 0
                    Exit Function
                End Try

                'Read some basic settings from the registry
                Try
                    If chkPhotoInfo.CheckState = CheckState.Checked Then
                        sCredit = GetSetting(DP.dpLicense_Renamed.AppName, "Options", "iptc_credit", "Photo by " & DP.dpLicense_Renamed.UserName)
                        sCopyright = GetSetting(DP.dpLicense_Renamed.AppName, "Options", "copyright", "Copyright " & DP.dpLicense_Renamed.UserName)
                    End If


                    If chkICCProfile.CheckState = CheckState.Checked Then
                        iResult = Val(GetSetting(DP.dpLicense_Renamed.AppName, "ICC", "profile_d1_images", "0"))
                        If iResult <> 0 Then
                            bAdobe = True
                        Else
                            bAdobe = False
                        End If

                        iResult = Val(GetSetting(DP.dpLicense_Renamed.AppName, "ICC", "profile_1d_images", "0"))
                        If iResult <> 0 Then
                            bSource = True
                        Else
                            bSource = False
                        End If
                    End If
                Catch ex As Exception
                    DP.dpEx(ex, "Reading Settings from Load Card Dialog", True)
                    DP.dpLoadProcessing = 0
                    Exit Function
                End Try

                'Setup the dpWorkspace to handle the image preview
                Dim wsTarget As New dpWorkspace
                ' Declared outside the loop, so one Yes to a conflict prompt applies to every
                ' later conflict in this load. It starts False.
                Dim bRenameAll As Boolean

                'Loop through the selected images, loading them
                For Each fiImage As System.IO.FileInfo In cfFileList.Values
                    If DP.Exiting = True Then
                        Exit For
                    End If
                    DP.dpLog("Before Loadimages of: " & fiImage.FullName, "", False)
                    If bLoadCancel = True Then
                        Exit For
                    End If

                    DP.dpDoEvents()

                    'Set true for new, false for existing
                    gStats.ImageLoad(True)

                    ' Marks a failed transfer or backup for the current file and is cleared for
                    ' each new file. While it is True, IPTC tags are not written.
                    imageTransfer = False

                    Dim imageToMove As clImage

                    ' Starts from the card file's path. When a backup is made, sourceImage is
                    ' pointed at the backup copy instead.
                    imageToMove = New clImage
                    imageToMove.Init(fiImage.FullName, True)

                    ' As in DPLoadImages, n keeps its value across iterations. CInt rounds the
                    ' percentage, so file 2 of 3 gives 66.67, shown as 67.
                    Dim n As Integer
                    n = n + 1
                    SetProgress("Loading file: " + fiImage.Name + " #" & Str(n) & " of " & Str(cfFileList.Count), CInt((n / cfFileList.Count) * 100))


                    'Do the transfer
                    Dim imageToLoad As String
                    Dim imageToCheck As String
                    Try
                        '#####Copy/Move Image to Destination#####
                        iResult = 0

                        ' Metadata is loaded on both branches, because the tagging code below
                        ' reads imageToMove.Meta.EXIF. Only the rename branch uses it to build the
                        ' name.
                        If chkImageRename.CheckState <> CheckState.Unchecked Then
                            DP.dpLog("Before Meta Load in LoadImages", "", False)
                            iResult = imageToMove.MetaLoad(DP.DPDB.dbSession, True, False, False, True)
                            DP.dpLog("After Meta Load in LoadImages", "", False)

                            If iResult = 0 Then
                                imageToLoad = IO.Path.Combine(sToDir, fileNamePattern(txtImageRename.Text, imageToMove.Meta, imageToMove.sFullPath) & IO.Path.GetExtension(imageToMove.sFullPath))
                            Else
                                If imageToMove.Meta Is Nothing Then
                                    imageToMove.Meta = New imageDB.ImageMetaData(DP.DPDB.dbSession)
                                End If
                                If imageToMove.Meta.EXIF Is Nothing Then
                                    imageToMove.Meta.EXIF = New imageDB.EXIFData(DP.DPDB.dbSession)
                                End If
                                imageToMove.Meta.EXIF.DateTime = CStr(fiImage.LastWriteTime)
                                imageToLoad = IO.Path.Combine(sToDir, fileNamePattern(txtImageRename.Text, imageToMove.Meta, imageToMove.sFullPath) & IO.Path.GetExtension(imageToMove.sFullPath))
                            End If
                        Else
                            DP.dpLog("Before Meta Load in LoadImages", "", False)
                            iResult = imageToMove.MetaLoad(DP.DPDB.dbSession, True, False, False, True)
                            DP.dpLog("After Meta Load in LoadImages", "", False)
                            imageToLoad = IO.Path.Combine(sToDir, fiImage.Name)
                        End If

                        ' A name already taken at the destination is settled before any file
                        ' operation. No skips this file with Continue For and leaves the source
                        ' untouched. Yes switches dpMakeName renaming on for this and all later
                        ' conflicts.
                        If System.IO.File.Exists(imageToLoad) Then
                            If Not bRenameAll Then
                                iResult = CInt(MsgBox("The image: " & IO.Path.GetFileName(imageToLoad) & " already exists in your target folder. Do you want " & DP.dpLicense_Renamed.AppName & " to rename this and any other conflicting images?", vbYesNo))
                                If iResult = vbYes Then
                                    bRenameAll = True
                                Else
                                    MsgBox("File: " & fiImage.FullName & " skipped.", vbExclamation)
                                    Continue For
                                End If
                            End If
                            If bRenameAll Then
                                imageToLoad = dpMakeName(IO.Path.GetDirectoryName(imageToLoad), IO.Path.GetFileName(imageToLoad))
                            End If
                        End If

                        ' Every branch of the file-type check below sets this value, and it is
                        ' only read when bProfileIt is True.
                        Dim bProfileImages As Boolean

                        ' Route for backups and tagging. Files with neither go to the direct move
                        ' or copy in the outer Else.
                        If bBackupCopyMade OrElse bProfileIt Then
                            Dim sNewFile As String

                            ' The backup copy takes the destination's file name, which is the
                            ' renamed one when renaming is on. In move mode the card file itself
                            ' goes to the backup folder.
                            If bBackupCopyMade = True Then
                                sNewFile = IO.Path.Combine(sBackupDir, IO.Path.GetFileName(imageToLoad))
                                iResult = 0

                                DP.dpLog("Before CopyTo/MoveTo of: " + fiImage.FullName, "", True)
                                If bCopy = False Then

                                    'If the sourceimage is read only, it's probably on a CD and
                                    'we need to copy it.
                                    If fiImage.Attributes And vbReadOnly Then
                                        fiImage.CopyTo(sNewFile, True)
                                    Else
                                        fiImage.MoveTo(sNewFile)
                                    End If
                                Else
                                    fiImage.CopyTo(sNewFile, True)
                                End If
                                DP.dpLog("After CopyTo/MoveTo of: " + fiImage.FullName, "", True)

                                Select Case iResult
                                    Case 0
                                    Case 9998
                                    Case Else
                                        MsgBox("Error creating backup copy of image: " & fiImage.FullName & " in folder: " & sBackupDir, vbInformation)
                                        imageTransfer = True
                                End Select
                                sourceImage.Init(sNewFile, True)
                            Else
                                ' Without a backup, the file to tag is the card file itself, and
                                ' sourceImage refers to the same object as imageToMove.
                                sNewFile = fiImage.FullName
                                sourceImage = imageToMove
                            End If

                            If bProfileIt Then
                                Dim done As Boolean
                                done = False
                                Try
                                    ' An open failure is only logged. For files that have EXIF
                                    ' data, the checks below overwrite iResult with 0, so the open
                                    ' result only matters when no EXIF data was loaded.
                                    iResult = ei.Open(sNewFile)
                                Catch ex As Exception
                                    DP.dpEx(ex, "Unable to open: " & sNewFile & " for tagging.", False)
                                End Try
                                Dim sEXIFStatus As String

                                ' For JPEGs, the upper-cased camera model decides profiling. The
                                ' first model string follows the flag read from profile_d1_images.
                                ' The next group follows profile_1d_images. The third group is
                                ' always profiled, and any other model is not. Setting done True
                                ' sends the file through tagging and SaveAs. A nonzero iResult
                                ' closes the control and falls back to a plain transfer.
                                If dpImaging.IsJPEG(sNewFile) Then
                                    If Not imageToMove.Meta.EXIF Is Nothing Then iResult = 0
                                    If iResult = 0 Then
                                        sEXIFStatus = UCase(imageToMove.Meta.EXIF.Model)

                                        If sEXIFStatus = "NIKON D1" Then
                                            'Nikon D1 JPEGs
                                            If bAdobe = True Then
                                                bProfileImages = True
                                            Else
                                                bProfileImages = False
                                            End If
                                            done = True
                                        ElseIf sEXIFStatus = "CANON EOS-1D" OrElse _
                                        sEXIFStatus = "CANON EOS D30" OrElse _
                                        sEXIFStatus = "CANON EOS D60" OrElse _
                                        sEXIFStatus = "CANON EOS-1D MARK II" OrElse _
                                        sEXIFStatus = "CANON EOS 20D" Then
                                            If bSource = True Then
                                                bProfileImages = True
                                            Else
                                                bProfileImages = False
                                            End If
                                            done = True
                                        ElseIf sEXIFStatus = "NIKON D1X" _
                                        OrElse sEXIFStatus = "NIKON D1H" _
                                        OrElse sEXIFStatus = "NIKON D100" _
                                        OrElse sEXIFStatus = "NIKON D2H" _
                                        OrElse sEXIFStatus = "NIKON D70" _
                                        OrElse sEXIFStatus = "NIKON D2HS" _
                                        OrElse sEXIFStatus = "NIKON D2X" Then
                                            bProfileImages = True
                                            done = True
                                        Else
                                            bProfileImages = False
                                            done = True
                                        End If
                                        DP.dpLog("Profiling is: " & bProfileImages.ToString & " for image: ", sourceImage.sFullPath, True)
                                    Else
                                        bProfileImages = False
                                        done = False
                                        ei.Close()
                                    End If
                                ElseIf dpIsExt(sNewFile, "tif") Or dpIsExt(sNewFile, "nef") Then

                                    If Not imageToMove.Meta.EXIF Is Nothing Then
                                        iResult = 0
                                    End If
                                    If iResult = 0 Then
                                        bProfileImages = False
                                        done = True
                                    Else
                                        bProfileImages = False
                                        done = False
                                        ei.Close()
                                    End If
                                ElseIf dpImaging.IsCRW(sNewFile) Then
                                    bProfileImages = False
                                    If Not imageToMove.Meta.EXIF Is Nothing Then iResult = 0
                                    done = False
                                Else
                                    'if not jpeg
                                    bProfileImages = False
                                    done = False
                                End If

                                ' Plain transfer. The control was opened on sNewFile, so it is
                                ' closed before that file is moved or copied. When a backup was
                                ' made, sourceImage is the backup file, so in move mode it is the
                                ' backup that ends up at imageToLoad. File.Copy is told not to
                                ' overwrite, which relies on the conflict check above. Sidecars
                                ' follow only after a successful transfer; a failure sets
                                ' imageTransfer.
                                If done = False Then
                                    ei.Close()

                                    Dim filemoved As Boolean = False
                                    imageToCheck = imageToLoad

                                    Try
                                        DP.dpLog("Before CopyTo/MoveTo of: " + fiImage.FullName, "", True)
                                        If Not bCopy Then
                                            IO.File.Move(sourceImage.sFullPath, imageToLoad)

                                        Else
                                            IO.File.Copy(sourceImage.sFullPath, imageToLoad, False)
                                        End If
                                        DP.dpLog("After CopyTo/MoveTo of: " + fiImage.FullName, "", True)

                                        filemoved = True
                                    Catch ex As Exception
                                        DP.dpEx(ex, "Error Copying/Moving: " & imageToMove.sFullPath, True)
                                        filemoved = False
                                    End Try

                                    If filemoved Then
                                        imageToMove.MoveSidecars(imageToLoad, bCopy)
                                    Else
                                        imageTransfer = True
                                    End If
                                Else
                                    ' A first IPTC tag of 0 means the file has no IPTC record yet,
                                    ' so one is created before tags are inserted.
                                    If chkPhotoInfo.CheckState = CheckState.Checked Then
                                        'Figure out what IPTC records are present and add the ones we need.
                                        If Not ei.IPTCFirstTag = 0 Then

                                        Else
                                            iResult = ei.IPTCCreate
                                            If iResult = 0 Then
                                            End If
                                        End If
                                        If imageTransfer = False Then

                                            If (chkPhotoInfo.CheckState <> CheckState.Unchecked) Then
                                                If Not bCustomCaption Then
                                                    'and write in to file
                                                    iResult = ei.IPTCInsertTag(exifCode.IPTC_CREDIT, sCredit)
                                                    iResult = ei.IPTCInsertTag(exifCode.IPTC_COPYRIGHT, sCopyright)
                                                    If imageToMove.Meta.IPTC Is Nothing Then imageToMove.Meta.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
                                                    imageToMove.Meta.IPTC.Credit = sCredit
                                                    imageToMove.Meta.IPTC.Copyright = sCopyright

                                                Else
                                                    If imageToMove.Meta Is Nothing Then
                                                        imageToMove.Meta = New imageDB.ImageMetaData(DP.DPDB.dbSession)
                                                    End If
                                                    If imageToMove.Meta.IPTC Is Nothing Then
                                                        imageToMove.Meta.IPTC = New imageDB.IPTCData(DP.DPDB.dbSession)
                                                    End If
                                                    'This routine writes all tags from the structure- original doesn't work
                                                    'for this and more importantly wont work for any other record type
                                                    Call exifCode.IPTCWriteTags(ei, imageToMove.Meta, customCaptionStruct, True, False, True)
                                                End If

                                                ' With EXIF info checked, the caption is the text
                                                ' from exifShowInfo, with any typed caption text
                                                ' placed in front of it. Otherwise only the typed
                                                ' caption is written, and only when it is not empty.
                                                If chkEXIFInfo.CheckState = CheckState.Checked Then
                                                    If Not imageToMove.Meta Is Nothing AndAlso Not imageToMove.Meta.EXIF Is Nothing Then
                                                        Dim sCaption As String
                                                        sCaption = exifShowInfo(imageToMove.Meta, True)
                                                        If txtImageCaption.Text <> "" Then
                                                            sCaption = txtImageCaption.Text & sCaption
                                                        End If
                                                        imageToMove.Meta.IPTC.Caption = sCaption
                                                        iResult = ei.IPTCInsertTag(exifCode.IPTC_CAPTION, sCaption)
                                                    End If
                                                Else

                                                    If txtImageCaption.Text <> "" Then
                                                        imageToMove.Meta.IPTC.Caption = txtImageCaption.Text
                                                        iResult = ei.IPTCInsertTag(exifCode.IPTC_CAPTION, txtImageCaption.Text)
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End If

                                    ' Metadata is reloaded before ICC.ICCAddProfile runs. Its
                                    ' result is only logged.
                                    If chkICCProfile.CheckState = CheckState.Checked Then
                                        If bProfileImages = True Then
                                            imageToMove.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                                            DP.dpLog("About to add profile to image: ", sNewFile, True)

                                            Dim profileResult As Short
                                            profileResult = ICC.ICCAddProfile(ei, imageToMove.Meta, ICC.iccStruct, IO.Path.GetFileName(sNewFile))

                                            Select Case profileResult
                                                Case -1
                                                Case 0
                                                Case 1
                                            End Select

                                            DP.dpLog("Added profile to image: " & sNewFile & " with result: ", profileResult.ToString, True)
                                        End If

                                    End If


                                    ' The destination is checked again before saving. With
                                    ' renaming on, the file is saved under a new name from
                                    ' dpMakeName. A SaveAs result of 0 means the save failed, so
                                    ' the user is told and the sidecars are left where they are.
                                    imageToCheck = imageToLoad

                                    If System.IO.File.Exists(imageToCheck) Then
                                        If Not bRenameAll Then
                                            iResult = CInt(MsgBox("The image: " & IO.Path.GetFileName(imageToLoad) & " already exists in your target folder. Do you want " & DP.dpLicense_Renamed.AppName & " to rename this and any other conflicting images?", vbYesNo))
                                            If iResult = vbYes Then
                                                bRenameAll = True
                                            Else
                                            End If
                                        End If
                                        If bRenameAll Then
                                            imageToCheck = dpMakeName(IO.Path.GetDirectoryName(imageToLoad), IO.Path.GetFileName(imageToLoad))
                                            iResult = ei.SaveAs(imageToCheck)
                                            If iResult = 0 Then
                                                MsgBox("Unable to store image in file: " & imageToCheck, vbOKOnly)
                                            Else
                                                imageToMove.MoveSidecars(imageToCheck, bCopy)
                                            End If
                                        End If
                                    Else
                                        ' Saved with no conflict. In move mode, the card file at
                                        ' imageToMove.sFullPath is deleted afterwards, but only if
                                        ' it still exists. After a move-mode backup, the card file
                                        ' has already gone to the backup folder, so there is
                                        ' nothing to delete.
                                        iResult = ei.SaveAs(imageToCheck)
                                        If iResult = 0 Then
                                            MsgBox("Unable to store image in file: " & imageToCheck, vbOKOnly)
                                        Else
                                            imageToMove.MoveSidecars(imageToCheck, bCopy)
                                            If Not bCopy Then
                                                'The original file was opened earlier and must be closed before delete to avoid AV
                                                ei.Close()
                                                Try
                                                    If IO.File.Exists(imageToMove.sFullPath) Then
                                                        imageToMove.DeleteFile(False)
                                                    End If
                                                Catch ex As Exception
                                                    DP.dpEx(ex, "Didn't find original file: " & imageToMove.sFullPath & " to delete.", False)
                                                End Try

                                            End If
                                        End If
                                    End If

                                    ' Closed after every tagged file, so the next file can reopen
                                    ' the control.
                                    ei.Close()
                                End If

                            Else

                                ' Backup without tagging. The backup file is copied to the
                                ' destination whatever bCopy says, so the backup remains. If the
                                ' name is taken and renaming is not on, nothing is copied.
                                imageToCheck = imageToLoad

                                If System.IO.File.Exists(imageToCheck) = True Then
                                    If Not bRenameAll Then
                                        iResult = CInt(MsgBox("The image: " & IO.Path.GetFileName(imageToLoad) & " already exists in your target folder. Do you want " & DP.dpLicense_Renamed.AppName & " to rename this and any other conflicting images?", vbYesNo))
                                        If iResult = vbYes Then
                                            bRenameAll = True
                                        End If
                                    End If
                                    If bRenameAll = True Then

                                        imageToCheck = dpMakeName(IO.Path.GetDirectoryName(imageToLoad), IO.Path.GetFileName(imageToLoad))

                                        System.IO.File.Copy(sNewFile, imageToCheck, False)
                                        imageToMove.MoveSidecars(imageToCheck, bCopy)
                                    End If
                                Else
                                    Dim filecopied As Boolean = False

                                    Try
                                        System.IO.File.Copy(sNewFile, imageToCheck, False)
                                        filecopied = True
                                    Catch ex As Exception
                                        DP.dpEx(ex, "Error Copying: " & sNewFile & " to: " & imageToCheck, True)
                                    End Try

                                    If filecopied Then imageToMove.MoveSidecars(imageToCheck, bCopy)
                                End If
                            End If
                        Else
                            ' Neither backup nor tagging, in move mode. After a move to a renamed
                            ' path, the file's existence is checked. If it is missing, the whole
                            ' load aborts through Exit Function, and the Finally blocks still
                            ' reset the flags.
                            If Not bCopy Then
                                imageToCheck = imageToLoad
                                If System.IO.File.Exists(imageToCheck) Then
                                    If Not bRenameAll Then
                                        iResult = CInt(MsgBox("The image: " & IO.Path.GetFileName(imageToLoad) & " already exists in your target folder. Do you want " & DP.dpLicense_Renamed.AppName & " to rename this and any other conflicting images?", vbYesNo))
                                        If iResult = vbYes Then
                                            bRenameAll = True
                                        End If
                                    End If

                                    If bRenameAll = True Then
                                        imageToCheck = dpMakeName(IO.Path.GetDirectoryName(imageToLoad), IO.Path.GetFileName(imageToLoad))
                                        Try
                                            fiImage.MoveTo(imageToCheck)
                                            imageToMove.MoveSidecars(imageToCheck, bCopy)

                                            If Not IO.File.Exists(imageToCheck) Then
                                                MsgBox("Windows moved file: " & fiImage.FullName & " to: " & imageToCheck & " but it is not there! Aborting Card Load.", vbOKOnly + vbCritical, "Windows failure moving image")
                                                Exit Function
                                            End If
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Moving file: " & fiImage.FullName & " to: " & imageToCheck, True)
                                        End Try
                                    End If
                                Else
                                    Try
                                        fiImage.MoveTo(imageToCheck)
                                        imageToMove.MoveSidecars(imageToCheck, bCopy)
                                    Catch ex As Exception
                                        DP.dpEx(ex, "Error moving: " & imageToMove.sFullPath & " to: " & imageToCheck, True)
                                    End Try
                                End If
                            Else
                                ' Neither backup nor tagging, in copy mode. CopyTo is told not to
                                ' overwrite, and sidecars follow each successful copy.
                                imageToCheck = imageToLoad

                                If System.IO.File.Exists(imageToCheck) = True Then
                                    If Not bRenameAll Then
                                        iResult = CInt(MsgBox("The image: " & IO.Path.GetFileName(imageToLoad) & " already exists in your target folder. Do you want " & DP.dpLicense_Renamed.AppName & " to rename this and any other conflicting images?", vbYesNo))
                                        If iResult = vbYes Then
                                            bRenameAll = True
                                        End If
                                    End If
                                    If bRenameAll Then

                                        imageToCheck = dpMakeName(IO.Path.GetDirectoryName(imageToLoad), IO.Path.GetFileName(imageToLoad))

                                        Try
                                            fiImage.CopyTo(imageToCheck, False)
                                            imageToMove.MoveSidecars(imageToCheck, bCopy)
                                        Catch ex As Exception
                                            DP.dpEx(ex, "Error Copying: " & fiImage.FullName & " to: " & imageToCheck, True)
                                        End Try
                                    End If
                                Else
                                    Try
                                        DP.dpLog("Before CopyTo/MoveTo of: " + fiImage.FullName, "", True)
                                        fiImage.CopyTo(imageToCheck, False)
                                        DP.dpLog("After CopyTo/MoveTo of: " + fiImage.FullName, "", True)
                                        imageToMove.MoveSidecars(imageToCheck, bCopy)
                                        DP.dpLog("After Sidecar CopyTo/MoveTo of: " + fiImage.FullName, "", True)
                                    Catch ex As Exception
                                        DP.dpEx(ex, "Error2 Copying: " & fiImage.FullName & " to: " & imageToCheck, True)
                                    End Try


                                End If
                            End If
                        End If


                        'Update the image object to the new path
                        imageToMove.sFullPath = imageToCheck
                        ' imageToCheck holds whichever final path the route above chose. Metadata
                        ' is only updated and saved when it was loaded, so its stored path matches
                        ' the file's new location.
                        If Not imageToMove.Meta Is Nothing Then
                            imageToMove.Meta.FullPath = imageToCheck
                            ReloadNikonOffsets(imageToMove)
                            imageToMove.MetaSave()
                        End If


                    Catch ex As Exception
                        ' A failure for one file is reported, and the loop goes on with the next
                        ' file.
                        DP.dpEx(ex, "Error moving image: " & fiImage.FullName & " to: " & imageToCheck & " from card.", True)
                    Finally
                    End Try

                    ' Any exception in this block is logged without the fatal flag and does not
                    ' stop the loop.
                    Try
                        DP.dpDoEvents()

                        If imageTransfer = False Then
                        End If
                    Catch ex As Exception
                        DP.dpEx(ex, "Error starting preview thread from load card", False)
                    End Try

                    DP.dpDoEvents()

                Next fiImage

            Catch ex As Exception
                ' An exception outside the per-file handlers ends the load with False. The Finally
                ' then closes and releases the control and clears the load flags.
                DP.dpEx(ex, "Failed in LoadImages", False)
                Return False
            Finally
                Me.Cursor = Cursors.Default
                DP.dpLoadProcessing = 0
                bLoadCancel = False
                If Not ei Is Nothing Then
                    ei.Close()
                    FreeCOM(ei)
                End If
            End Try

            ' Reached only when the inner Try completes. The outer Finally resets the same flags
            ' again, which covers the Exit Function paths that leave before the inner Finally is
            ' set up.
            Return True
        Finally
            Me.Cursor = Cursors.Default
            DP.dpLoadProcessing = 0
            bLoadCancel = False
        End Try

    End Function


    ''' <summary>
    ''' Writes the wizard's choices to the same Settings keys that the Load handler reads. The
    ''' source folder and backup folder are saved only if they exist. The recent shoot is saved only
    ''' for the existing-shoot and new-shoot options.
    ''' </summary>
    Private Sub saveState()

        Try
            SaveWindowPosition(Me)
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "GetPhotosLeft", CStr(Me.Left))

            If IO.Directory.Exists(ctlDrives.SelectedFolder.PathName) Then SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "GetPhotoDirectory", ctlDrives.SelectedFolder.PathName)
            If _optAddToShoot_0.Checked Then
                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_recent_shoot", ctlShootCombo.Text)
            ElseIf _optAddToShoot_1.Checked Then
                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_recent_shoot", txtNewShootName.Text)
            End If
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_filing_folder", lblFilingLocation.Text)
            ' Str puts a leading space before positive numbers, so Checked (1) is stored as " 1".
            ' Load reads it back with Val and treats any nonzero value as checked, so
            ' indeterminate (2) also comes back as checked.
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_subfolder", Str(chkSubFolder.CheckState))
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_image_rename", Str(chkImageRename.CheckState))


            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_subfolder_pattern", txtSubFolder.Text)
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_image_rename_pattern", txtImageRename.Text)

            Dim optTemp As Short
            ' optTemp stays 0 when no option is checked. Str(2) is stored as " 2", and Val turns
            ' it back into 2 in Load.
            If _optAddToShoot_0.Checked Then optTemp = 0
            If _optAddToShoot_1.Checked Then optTemp = 1
            If _optAddToShoot_2.Checked Then optTemp = 2
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_filing_option", Str(optTemp))

            If chkCopyImages.CheckState = CheckState.Checked Then
                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "MoveCopyCard", "Copy")
            Else
                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "MoveCopyCard", "Move")

            End If

            If IO.Directory.Exists(lblBackupFolder.Text) Then
                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_backup_folder", lblBackupFolder.Text)
            End If

            If chkPhotoInfo.CheckState = CheckState.Checked Then
                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_tag_copyright", "1")
            Else
                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_tag_copyright", "0")
            End If

            If chkICCProfile.CheckState = CheckState.Checked Then
                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_tag_profile", "1")
            Else
                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_tag_profile", "0")
            End If

        Catch ex As Exception
            DP.dpEx(ex, "Failure saving load card state", False)
        End Try

    End Sub

    ''' <summary>
    ''' Called from outside the form. It restores the window position and three control defaults,
    ''' which the Closing handler saves again through SetDefault. It then picks a source drive when
    ''' a drive letter was given, or when the saved folder is gone and the control is not at an
    ''' empty location. If anything throws, the control falls back to the drives root.
    ''' </summary>
    Friend Sub init()
        Try
            LoadWindowPosition(Me)

            DP.GetDefault(chkEXIFInfo, "") : DP.GetDefault(txtImageCaption, "") : DP.GetDefault(chkBackupFolder, "")

            ' The selection is reset to the drives root before a drive is searched for. If no
            ' drive matches, the control stays at that root.
            If mvar_DriveLetter <> "" OrElse (Not IO.Directory.Exists(ctlDrives.SelectedFolder.PathName) AndAlso ctlDrives.SelectedFolder.CSIDL <> EvreVan.TPTxCSIDL.csidlNone) Then
                ctlDrives.SelectedFolder.Clear()
                ctlDrives.SelectedFolder.CSIDL = EvreVan.TPTxCSIDL.csidlDrives

                ' Static, so one FileSystemObject is created per form instance and reused by later
                ' calls.
                Static oFileSys As Scripting.FileSystemObject = New Scripting.FileSystemObject

                Dim oDrive As Scripting.Drive

                For Each oDrive In oFileSys.Drives
                    ' And evaluates both sides, so the drive's first character is read even when
                    ' no letter was given. The comparison is case-insensitive: "e" matches the E:\
                    ' drive. With no letter given, the first removable drive whose path exists is
                    ' chosen.
                    If Not mvar_DriveLetter = "" And LCase(oDrive.Path.Chars(0)) = LCase(mvar_DriveLetter) Then
                        ctlDrives.SelectedFolder.PathName = oDrive.Path & "\"
                        Exit For
                    Else
                        If mvar_DriveLetter = "" AndAlso oDrive.DriveType = Scripting.DriveTypeConst.Removable AndAlso IO.Directory.Exists(oDrive.Path) Then
                            ctlDrives.SelectedFolder.PathName = oDrive.Path & "\"
                            Exit For
                        End If
                    End If
                Next oDrive

            End If
        Catch ex As Exception
            ctlDrives.SelectedFolder.CSIDL = EvreVan.TPTxCSIDL.csidlDrives
        End Try

    End Sub


    ''' <summary>
    ''' The label is always updated. The bar only moves for values from 0 to 100, so the default of
    ''' -1 changes the text alone, as the scanning messages do.
    ''' </summary>
    Private Sub SetProgress(ByVal sText As String, Optional ByVal iPercent As Integer = -1)
        lblProgress.Text = sText
        If iPercent >= 0 And iPercent <= 100 Then
            ctlProgress.EditValue = iPercent
        End If

    End Sub


    ''' <summary>
    ''' Runs the transfer. In per-folder mode, each checked node is handled separately. When folder
    ''' names become shoots, each folder is listed and loaded at once, and the list is cleared after
    ''' each. Otherwise the files from all checked folders are gathered into one list and loaded
    ''' once after the loop. A False from CreateImageList stops every later folder and the final
    ''' load. In whole-card mode there is a single list-and-load.
    ''' </summary>
    Private Sub pgEnd_FinishButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pgEnd.FinishButtonClick
        SetProgress("Starting image transfer...", 0)

        Dim cfFileList As New SortedList


        Dim bToDirExists As Boolean = False

        Dim bCopy As Boolean = False

        ' Filled through ByRef by each CreateImageList call. When folders are gathered into one
        ' list, the last call's value is the one LoadImages uses.
        Dim sMoveToDir As String

        If bSelectFolders Then
            Dim bContinue As Boolean
            bContinue = True
            For Each nodeSrc As EvreVan.IPTxShTreeNode In ctlFolders.Nodes
                'Find out which folders are selected
                If nodeSrc.Checked = True Then
                    Dim sDir As String
                    sDir = nodeSrc.PathName
                    If IO.Directory.Exists(sDir) Then
                        If bContinue AndAlso Not bClosing Then
                            Dim shootname As String


                            If optUseFolderNames.Checked Then
                                If nodeSrc.DisplayName <> "" Then
                                    ' The name actually used comes from the folder path on the
                                    ' next line, through GetFileNameWithoutExtension. A folder
                                    ' ending in Trip gives "Trip", but one ending in Trip.2 also
                                    ' gives "Trip".
                                    shootname = nodeSrc.DisplayName
                                Else
                                    shootname = System.IO.Path.GetFileNameWithoutExtension(sDir)
                                End If
                                shootname = System.IO.Path.GetFileNameWithoutExtension(sDir)
                                bContinue = CreateImageList(cfFileList, sMoveToDir, bCopy, True, sDir, shootname)
                                If bContinue Then
                                    If Not LoadImages(cfFileList, sMoveToDir, bCopy) Then
                                        DP.dpLog("Failed to Load Images to: " & sMoveToDir, "", True)
                                    End If
                                    cfFileList.Clear()
                                End If
                            Else
                                bContinue = CreateImageList(cfFileList, sMoveToDir, bCopy, True, sDir)
                            End If
                        End If
                    End If
                End If
            Next nodeSrc
            If bContinue Then
                If cfFileList.Count > 0 Then
                    If Not LoadImages(cfFileList, sMoveToDir, bCopy) Then
                        DP.dpLog("Failed to Load Images to: " & sMoveToDir, "", True)
                    End If
                    cfFileList.Clear()
                End If
            End If
        Else
            If CreateImageList(cfFileList, sMoveToDir, bCopy) Then
                If Not LoadImages(cfFileList, sMoveToDir, bCopy) Then
                    DP.dpLog("Failed to Load Images to: " & sMoveToDir, "", True)
                End If
            Else
                MsgBox("You've canceled the load card operation without transfering any images, or the settings you specified didn't allow it to complete.", vbExclamation)
            End If
        End If
        ' The Shoots group is made active whatever the outcome, so the main window shows any shoot
        ' that was created.
        fMain.cProjects.ActiveGroup = fMain.cProjects.Groups(0)
        ' Cancel sets bClosing, so a cancelled wizard neither saves state nor calls FormatCard.
        ' LoadImages resets bLoadCancel in its Finally, so after a load has run, FormatCard is
        ' called with the source folder.
        If Not bClosing Then
            saveState()
            If Not bLoadCancel Then
                FormatCard(Me, ctlDrives.SelectedFolder.PathName)
            End If
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Fills the controls from saved settings. The On Error handler below covers every statement
    ''' after it. On any error it puts placeholder text in sGetPhotoDirectory and Resume Next
    ''' carries on with the next statement, so later settings still load.
    ''' </summary>
    Private Sub frmLoadCardWiz_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim navShoots As DevExpress.XtraNavBar.NavBarGroup
        Dim navShoot As DevExpress.XtraNavBar.NavBarItemLink

        DP.bBackgroundDisplay = False

        LoadWindowPosition(Me)
        Me.Visible = True
        ctlShootCombo.Items.Clear()

        sGetPhotoDirectory = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "GetPhotoDirectory", "")
        sGetPhotoDirectoryOnly = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "GetPhotoDirectoryOnly", "False")

        sMoveCopyCard = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "MoveCopyCard", "Move")

        ' Copy mode is restored only from the exact saved value "Copy". Anything else leaves the
        ' checkbox as the designer set it.
        If sMoveCopyCard = "Copy" Then chkCopyImages.CheckState = CheckState.Checked
        On Error GoTo SetGetPhotoInvalid
        If IO.Directory.Exists(sGetPhotoDirectory) Then
            ctlDrives.SelectedFolder.PathName = sGetPhotoDirectory
        End If

        Dim sFilingFolder As String

        Dim sPatternFileName As String
        Dim SimpleFilingOption As Short


        sFilingFolder = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_filing_folder", "")
        ' With no saved filing folder, the value from fileCode.getDirTree is used. If that folder
        ' does not exist either, the label shows an invalid-location message.
        If sFilingFolder = "" Then
            sFilingFolder = fileCode.getDirTree()

        End If

        If Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_subfolder", "")) <> 0 Then
            chkSubFolder.CheckState = CheckState.Checked
        Else
            chkSubFolder.CheckState = CheckState.Unchecked
        End If

        If Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_image_rename", "")) <> 0 Then
            chkImageRename.CheckState = CheckState.Checked
        Else
            chkImageRename.CheckState = CheckState.Unchecked
        End If

        ' These default patterns apply only when nothing has been saved. The rename default
        ' carries more tokens than the sub-folder default, so that file names differ between
        ' shots.
        txtSubFolder.Text = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_subfolder_pattern", "%Y-%M-%D")
        txtImageRename.Text = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_image_rename_pattern", "%Y-%M-%D-%H-%N-%S-%s")

        If System.IO.Directory.Exists(sFilingFolder) Then
            lblFilingLocation.Text = sFilingFolder
        Else
            lblFilingLocation.Text = "(invalid location, please select one)"
        End If

        ' sPatternFileName is reused as a scratch variable for several unrelated settings below.
        sPatternFileName = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_load_backup", "0")
        If Val(sPatternFileName) > 0 Then
            chkBackupFolder.CheckState = CheckState.Checked
        Else
            chkBackupFolder.CheckState = CheckState.Unchecked
        End If

        sPatternFileName = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_backup_folder", "")
        ' A saved backup folder that no longer exists is replaced by Archives under the working
        ' directory, which is created and saved at once. When no folder has been saved at all, the
        ' same default is set and created but not saved here; saveState saves it later, since it
        ' then exists.
        If sPatternFileName <> "" Then
            If System.IO.Directory.Exists(sPatternFileName) Then
                lblBackupFolder.Text = sPatternFileName
            Else
                MsgBox("Backup folder location: " & sPatternFileName & " does not exist. Resetting to default: " & IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "Archives"))
                lblBackupFolder.Text = IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "Archives")
                If IO.Directory.Exists(lblBackupFolder.Text) Then
                Else
                    dpMkDir(lblBackupFolder.Text)
                End If

                SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_backup_folder", lblBackupFolder.Text)
            End If
        Else
            MsgBox("No backup folder location set. Setting to the default: " & IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "Archives"))
            lblBackupFolder.Text = IO.Path.Combine(DP.dpSettings_Renamed.sWorkingDir, "Archives")
            If IO.Directory.Exists(lblBackupFolder.Text) Then
            Else
                dpMkDir(lblBackupFolder.Text)
            End If


        End If

        sPatternFileName = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_tag_copyright", "0")
        If Val(sPatternFileName) > 0 Then
            chkPhotoInfo.CheckState = CheckState.Checked
        Else
            chkPhotoInfo.CheckState = CheckState.Unchecked
        End If

        ' The default new-shoot name is today's date as MMddyy. Setting the text fires
        ' TextChanged, which selects the new-shoot option; lines further down may switch back to
        ' an existing shoot.
        txtNewShootName.Text = Format(Today, "MMddyy")
        Dim sRecentShoot As String
        navShoots = fMain.cProjects.Groups.Item(0)
        sRecentShoot = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_recent_shoot", "")
        Dim iMatchIndex As Integer, iIndex As Short, i As Integer
        iMatchIndex = -1
        iIndex = 0
        ' The combo is filled in ItemLinks order, so its index matches the link index that
        ' CreateImageList and VerifyFolders look up. If a shoot already uses the date name, "-1"
        ' is added. With shoots named X and X-1, in that order, the name becomes X-1-1.
        For Each navShoot In navShoots.ItemLinks
            i = ctlShootCombo.Items.Add(navShoot.Item.Caption)
            If navShoot.Item.Caption = sRecentShoot Then
                iMatchIndex = i
            End If
            iIndex = iIndex + 1
            If navShoot.Item.Caption = txtNewShootName.Text Then
                txtNewShootName.Text = txtNewShootName.Text & "-1"
            End If

        Next navShoot

        ' A match on the recently used shoot selects it, which in turn selects the existing-shoot
        ' option.
        If iMatchIndex >= 0 Then
            _optAddToShoot_0.Checked = True
            ctlShootCombo.SelectedIndex = iMatchIndex
        End If

        ' A recent-shoot match at index 0 is handled apart from other matches. The matched shoot
        ' is selected, and the saved load_card_filing_option then picks the radio button
        ' further down.
        If ctlShootCombo.Items.Count > 0 AndAlso iMatchIndex = 0 Then
            ctlShootCombo.SelectedIndex = iMatchIndex
            _optAddToShoot_0.Checked = True
        Else
            ' With no shoots at all, only the new-shoot option makes sense, so it is selected and
            ' its text box focused.
            If ctlShootCombo.Items.Count = 0 Then
                _optAddToShoot_1.Checked = True
                txtNewShootName.Focus()
            End If

        End If

        ' The saved filing option is only applied when the recent-shoot match is at index 0. Any
        ' value other than 0, 1 or 2 selects the new-shoot option.
        SimpleFilingOption = Val(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "load_card_filing_option", "0"))
        If iMatchIndex = 0 Then
            Select Case SimpleFilingOption
                Case 0
                    _optAddToShoot_0.Checked = True
                Case 1
                    _optAddToShoot_1.Checked = True
                Case 2
                    _optAddToShoot_2.Checked = True
                Case Else
                    _optAddToShoot_1.Checked = True
            End Select
        End If


        ' Only the Pro check enables the tagging controls and restores the saved ICC choice.
        ' Otherwise both checkboxes are disabled and the frame caption says so.
        If dpIsPro() Then
            chkICCProfile.Enabled = True

            sPatternFileName = GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_tag_profile", "0")
            If Val(sPatternFileName) > 0 Then
                chkICCProfile.CheckState = CheckState.Checked
            Else
                chkICCProfile.CheckState = CheckState.Unchecked
            End If
            chkPhotoInfo.Enabled = True
            frmTag.Text = "Automatically Caption / Tag images."
        Else
            chkICCProfile.Enabled = False
            chkPhotoInfo.Enabled = False
            frmTag.Text = "Automatically tagging images is only supported in the Pro Edition."
        End If


        ' In express mode, a wizard opened for a given drive skips straight to the destination
        ' page.
        If mvar_DriveLetter <> "" Then
            If DP.dpSettings_Renamed.bLoadCardExpress = True Then
                Me.wizLoadCard.SelectedPage = pgGetDestination
            End If
        End If
        Exit Sub
' Reached only through On Error. Execution resumes at the statement after the one that failed.
SetGetPhotoInvalid:
        sGetPhotoDirectory = "(invalid location, please specify one)"
        Resume Next

    End Sub

    ''' <summary>
    ''' Saves the three control defaults that init restored, and the window position. Errors here
    ''' are only logged, so the form still closes.
    ''' </summary>
    Private Sub frmLoadCardWiz_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            SetDefault(chkEXIFInfo) : SetDefault(txtImageCaption) : SetDefault(chkBackupFolder)

            SaveWindowPosition(Me)
        Catch ex As Exception
            DP.dpEx(ex, "Failed during Closing of Load Card Dialog", False)
        End Try
    End Sub

    ''' <summary>
    ''' Any result other than Cancel turns the custom caption on. Photo info is checked whatever the
    ''' result, so LoadImages takes the tagging route on the next load.
    ''' </summary>
    Private Sub btnCustomCaption_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCustomCaption.Click
        Dim frmCaption As New RalroMex.frmLoadCaption, result As DialogResult

        gOldEstruct = customCaptionStruct

        Try
            result = frmCaption.ShowDialog()
            ' bCustomCaption ends True unless the dialog is cancelled or throws.
            bCustomCaption = (result <> System.Windows.Forms.DialogResult.Cancel)
        Catch ex As Exception
            DP.dpEx(ex, "Error in Load Caption Dialog", False)
            bCustomCaption = False
        End Try

        chkPhotoInfo.CheckState = CheckState.Checked

    End Sub

    ''' <summary>
    ''' The filing-folder option is selected even if the dialog was cancelled. The label keeps its
    ''' old text in that case.
    ''' </summary>
    Private Sub btnFilingLocation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFilingLocation.Click

        Dim dialog As New Windows.Forms.FolderBrowserDialog
        Try
            With dialog
                .RootFolder = Environment.SpecialFolder.Desktop
                If System.IO.Directory.Exists(lblFilingLocation.Text) Then
                    .SelectedPath = lblFilingLocation.Text
                End If
                .Description = "Select the folder where you want your images loaded."
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    lblFilingLocation.Text = .SelectedPath
                End If
            End With
            _optAddToShoot_2.Checked = True
        Catch ex As Exception
            DP.dpEx(ex, "Error setting filing location", False)
        End Try
    End Sub

    ''' <summary>
    ''' Only the label changes. The folder is created, if needed, during the load.
    ''' </summary>
    Private Sub btnBackupFolder_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBackupFolder.Click
        Dim dialog As Windows.Forms.FolderBrowserDialog
        Try
            dialog = New Windows.Forms.FolderBrowserDialog
            With dialog
                .RootFolder = Environment.SpecialFolder.Desktop
                If System.IO.Directory.Exists(lblBackupFolder.Text) Then
                    .SelectedPath = lblBackupFolder.Text
                End If
                .Description = "Select the folder where you want a backup copy of your images placed."
                If .ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                    lblBackupFolder.Text = .SelectedPath
                End If
            End With
        Catch ex As Exception
            DP.dpEx(ex, "Failed to set backup location.", True)
        End Try
    End Sub

    Private Sub chkSubFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubFolder.CheckedChanged
        IIf(chkSubFolder.Checked = True, _optAddToShoot_2.Checked, False)
    End Sub

    ''' <summary>
    ''' One handler for the help button on every page. All of them open the same help topic.
    ''' </summary>
    Private Sub pgCaption_HelpButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles pgEnd.HelpButtonClick, pgCaption.HelpButtonClick, pgGetDestination.HelpButtonClick, pgCardLocation.HelpButtonClick, pgCardLocation.HelpButtonClick, pgOtherOptions.HelpButtonClick
        dpUtil.dpHelp.ShowTopic(Me, "Loading Images")
    End Sub

    Private Sub btnPatternHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPatternHelp.Click, btnPatternHelpImage.Click
        filePatternHelp()
    End Sub

    ''' <summary>
    ''' Clicking or typing in the shoot controls selects the matching radio option, so the
    ''' destination follows the control the user last touched.
    ''' </summary>
    Private Sub txtNewShootName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNewShootName.Click
        _optAddToShoot_1.Checked = True
    End Sub

    Private Sub ctlShootCombo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ctlShootCombo.Click
        _optAddToShoot_0.Checked = True
    End Sub

    ''' <summary>
    ''' Leaving the options page runs the same checks as the destination page, and a failure keeps
    ''' the wizard on the current page.
    ''' </summary>
    Private Sub pgOtherOptions_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgOtherOptions.NextButtonClick
        If Not VerifyFolders() Then e.Cancel = True

    End Sub

    ''' <summary>
    ''' Checks the choices without loading anything and writes a summary to lblLoadAction. Unlike
    ''' CreateImageList, a new shoot is only named here, not created. A missing filing folder or
    ''' sub-folder, however, is created at this point. The file count comes from a recursive
    ''' AddFiles on the source folder. In folder-selection mode nothing is counted, and in
    ''' folder-name mode the destination stays empty.
    ''' </summary>
    Private Function VerifyFolders() As Boolean
        Dim cfFileList As New SortedList, iResult As Integer
        Dim srcLocation As String, destinationLocation As String, bCopy As Boolean

        Try
            Me.Cursor = Cursors.WaitCursor
            srcLocation = ctlDrives.SelectedFolder.PathName

            ' A missing source is the only failure in this block that returns False. Other
            ' exceptions here are logged, and the checks below still run.
            If Not IO.Directory.Exists(srcLocation) Then
                MsgBox("The digital film location you have selected, " & srcLocation & " does not exist. Please re-specify and try again.", vbInformation)
                DP.dpLoadProcessing = 0
                bLoadCancel = False
                Return False
            End If


        Catch ex As Exception
            DP.dpEx(ex, "Failure checking digital film location.", True)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        Dim folderCacheEntry As dpFolder

        Dim newShootNavBar As DevExpress.XtraNavBar.NavBarItem
        ' An existing shoot counts only when a combo entry is selected. With an index of -1, the
        ' later options are tested instead.
        If _optAddToShoot_0.Checked = True AndAlso ctlShootCombo.SelectedIndex >= 0 Then

            Dim navShoots As DevExpress.XtraNavBar.NavBarGroup
            Try
                navShoots = fMain.cProjects.Groups.Item(0)
            Catch ex As Exception
                DP.dpEx(ex, "You have deleted your Shoots folder. Please re-start or re-install " & DP.dpLicense_Renamed.AppName & ".", True)
                Return False
            End Try
            Try
                newShootNavBar = navShoots.ItemLinks.Item(ctlShootCombo.SelectedIndex).Item
            Catch ex As Exception
                MsgBox("Please enter a valid Shoot for your files.", vbExclamation)
                DP.dpEx(ex, "No Shoot specified.", False)
            End Try
            folderCacheEntry = fMain.folderCache(newShootNavBar.Tag)
            destinationLocation = folderCacheEntry.sPathName
        ElseIf _optAddToShoot_1.Checked Then
            ' Only a description is needed here; CreateImageList creates the shoot during the load
            ' itself.
            destinationLocation = "Shoot " & txtNewShootName.Text

        ElseIf _optAddToShoot_2.Checked = True Then
            If Not IO.Directory.Exists(lblFilingLocation.Text) Then
                iResult = CInt(MsgBox("The filing folder you have selected does not exist. Do you want to create it?", vbYesNo))
                If iResult = vbYes Then
                    IO.Directory.CreateDirectory(lblFilingLocation.Text)
                Else
                    Return False
                End If

            End If
            destinationLocation = lblFilingLocation.Text
            ' Same sub-folder expansion as in CreateImageList. The folder is made here so the
            ' summary shows a real path.
            If chkSubFolder.CheckState = CheckState.Checked Then
                If txtSubFolder.Text <> "" Then
                    Dim pattern As String = txtSubFolder.Text
                    Dim filingpattern As String = fileCode.fileNamePattern(pattern, Nothing, "")
                    If Not IO.Directory.Exists(IO.Path.Combine(destinationLocation, filingpattern)) Then
                        IO.Directory.CreateDirectory(IO.Path.Combine(destinationLocation, filingpattern))
                    End If
                    destinationLocation = IO.Path.Combine(destinationLocation, filingpattern)
                Else
                    MsgBox("Please specify a sub-folder pattern for " & DP.dpLicense_Renamed.AppName & " to use, or de-select sub-folder creation.", vbInformation)
                    Return False
                End If
            End If
        ElseIf optUseFolderNames.Checked = True Then

        Else
            MsgBox("No filing option selected. Please select and re-try", vbInformation)
            Return False

        End If

        Try

            'Clear the selection list
            cfFileList.Clear()


            If bSelectFolders Then


            Else
                Dim di As New IO.DirectoryInfo(srcLocation)

                fileCode.AddFiles(cfFileList, di, True)

            End If

            If chkCopyImages.CheckState = CheckState.Checked Then
                bCopy = True
            Else
                bCopy = False
            End If

            ' In folder-selection mode the summary names only the destination. Otherwise it shows
            ' the move or copy verb, the count, and the source and destination, for example "Move
            ' 12 images from: ...".
            If bSelectFolders Then
                lblLoadAction.Text = "Will transfer files from selected folders to: " & destinationLocation
            Else

                If bCopy = False Then
                    lblLoadAction.Text = ("Move " & Str(cfFileList.Count) & " images from: " & srcLocation & " to: " & destinationLocation)
                Else
                    lblLoadAction.Text = ("Copy " & Str(cfFileList.Count) & " images from: " & srcLocation & " to: " & destinationLocation)
                End If
            End If

            Return True
        Catch ex As Exception
            DP.dpEx(ex, "Reading digital film card", True)
            Return False
        Finally
            Cursor.Current = Cursors.Default
        End Try
    End Function

    Private Sub txtNewShootName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNewShootName.TextChanged
        _optAddToShoot_1.Checked = True
    End Sub

    Private Sub Frame2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Frame2.Enter

    End Sub

    Private Sub pgCardLocation_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgCardLocation.NextButtonClick

    End Sub

    Private Sub pgCaption_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgCaption.NextButtonClick

    End Sub

    ''' <summary>
    ''' After validation, express mode skips the remaining pages and goes straight to the finish
    ''' page.
    ''' </summary>
    Private Sub pgGetDestination_NextButtonClick(ByVal sender As Object, ByVal e As ActiproSoftware.Wizard.WizardPageCancelEventArgs) Handles pgGetDestination.NextButtonClick
        If Not VerifyFolders() Then e.Cancel = True
        If Not e.Cancel AndAlso DP.dpSettings_Renamed.bLoadCardExpress Then
            wizLoadCard.SelectedPage = pgEnd
        End If
    End Sub

    Private Sub ctlShootCombo_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlShootCombo.SelectedIndexChanged
        _optAddToShoot_0.Checked = True
    End Sub

    ''' <summary>
    ''' Keeps the folder tree rooted at the drive control's current folder, but only while
    ''' folder-selection mode is on and the folder exists.
    ''' </summary>
    Private Sub ctlDrives_OnAfterSelChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ctlDrives.OnAfterSelChange
        Try
            If IO.Directory.Exists(ctlDrives.SelectedFolder.PathName) AndAlso bSelectFolders Then
                'Set ctlFolders base folder when the selection changes in ctlDrives
                ctlFolders.BaseFolder = ctlDrives.SelectedFolder
            End If
        Catch ex As Exception
            DP.dpEx(ex, "Unable to set tree in load card dialog", False)
        End Try
    End Sub

    ''' <summary>
    ''' Toggles between whole-card mode and folder-selection mode. Leaving folder-selection mode
    ''' clears the folder-name option and selects the new-shoot option, so a hidden option is never
    ''' left as the active choice.
    ''' </summary>
    Private Sub btnSelectFolders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSelectFolders.Click
        If Not bSelectFolders Then
            bSelectFolders = True
            ctlFolders.Visible = True
            ctlFolders.BaseFolder = ctlDrives.SelectedFolder
            btnSelectFolders.Text = "Transfer Entire Card"
            optUseFolderNames.Visible = True
        Else
            bSelectFolders = False
            ctlFolders.Visible = False
            btnSelectFolders.Text = "Select Individual Folders"
            If optUseFolderNames.Checked Then
                optUseFolderNames.Checked = False
                _optAddToShoot_1.Checked = True
            End If
            optUseFolderNames.Visible = False
        End If
    End Sub

End Class
