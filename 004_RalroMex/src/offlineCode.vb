' Creates and locates offline catalogs: folders under the offline directory that hold small JPEG
' proxies of the images in a source folder. SetOfflineDir must run first to fill
' dpSettings_Renamed.sOfflineDir, which offlineCreate combines with the catalog name.
' offlineCreate gets the source volume's serial number and name from offlineGetDriveInfo. It
' writes them, with the source path, to dpinfo.txt and to tags on each proxy. offlineIsLoaded
' later searches the mounted drives for one whose serial number and volume name match the stored
' values.
Imports Atalasoft.Imaging.Codec
Imports Scripting

Public Module offlineCode
    ''' <summary>
    ''' JPEG quality given to JpegEncoder for every proxy.
    ''' </summary>
    Private Const offline_PROXY_QUALITY As Integer = 32
    ''' <summary>
    ''' Extension that dpSafeName gives to proxy file names.
    ''' </summary>
    Public Const DP_OFFLINE_EXTENSION As String = "ofl"

    ''' <summary>
    ''' Chooses the offline directory in this order: the Options offline_archive_dir registry
    ''' setting when it names an existing folder, then an existing "offline" folder under the
    ''' working directory, then that folder newly created. True means sOfflineDir was set; a failed
    ''' creation is reported and the function ends with its default False.
    ''' </summary>
    Public Function SetOfflineDir() As Boolean
        Try
            'Does the key exist in the registry?
            Dim sDir As String
            Dim diDir As IO.DirectoryInfo
            sDir = GetSetting(dpLicense_Renamed.AppName, "Options", "offline_archive_dir", "")
            If Not sDir = "" And IO.Directory.Exists(sDir) Then
                dpSettings_Renamed.sOfflineDir = sDir
                Return True
            Else
                'Just assume it is in the dp_working_dir.
                sDir = IO.Path.Combine(dpSettings_Renamed.sWorkingDir, "offline")
                If IO.Directory.Exists(sDir) Then
                    dpSettings_Renamed.sOfflineDir = sDir
                    Return True
                Else
                    Try
                        diDir = IO.Directory.CreateDirectory(sDir)
                        If diDir Is Nothing Then
                            Return False
                        Else
                            dpSettings_Renamed.sOfflineDir = sDir
                            Return True
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Unable to create offline folder: " & sDir, True)
                    End Try
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to set offline folder.", )
        End Try

    End Function
    ''' <summary>
    ''' Returns True once the proxies are written and the catalog item is added. It returns False
    ''' when dpHasOffline is False, the source folder is missing, the archive folder cannot be
    ''' created, or a proxy cannot be saved. A load failure or a non-image file only shows a
    ''' message, and the loop goes on.
    ''' </summary>
    Public Function offlineCreate(ByRef sName As String, ByRef sFolderPath As String, ByRef bCatalogSubFolders As Boolean) As Boolean
        Dim oClImage As clImage
        Dim oClpImage As clImage
        Dim colFiles As SortedList
        Dim fiSource As IO.FileInfo
        Dim diSource As IO.DirectoryInfo
        Dim sFile As String
        Dim sArchivePath As String

        Dim oDisplay As imgCode.imgDisplayInfo
        Dim iRet As Integer

        Dim lVolSerial As Integer
        Dim sVolName As String
        Dim sInfoPath As String
        Dim sLoc As String
        Dim nbItem As DevExpress.XtraNavBar.NavBarItem
        Dim iCursor As System.Windows.Forms.Cursor
        Dim bIsLoaded As Boolean

        Dim dpImage As dpWorkspace
        Dim jpOut As JpegEncoder
        Dim oMetaData As imageDB.ImageMetaData

        oClImage = New clImage
        oClpImage = New clImage

        ' The previous cursor is kept so it can be put back at the end of the normal path.
        iCursor = Windows.Forms.Cursor.Current
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

        colFiles = New SortedList

        Try
            If dpHasOffline() Then
                If Not IO.Directory.Exists(sFolderPath) Then
                    MsgBox("The requested folder: " & sFolderPath & " does not exist or is not online. Please put it online before creating the Archive.", 64)
                    Exit Function
                End If


                sArchivePath = IO.Path.Combine(dpSettings_Renamed.sOfflineDir, sName)
                ' An existing archive folder with the same name is reused rather than rejected.
                If IO.Directory.Exists(sArchivePath) Then
                    bIsLoaded = True
                Else
                    bIsLoaded = False
                    Try
                        ' The offline directory itself is created first when it is missing.
                        If IO.Directory.Exists(dpSettings_Renamed.sOfflineDir) Then
                            IO.Directory.CreateDirectory(sArchivePath)
                        Else
                            IO.Directory.CreateDirectory(dpSettings_Renamed.sOfflineDir)
                            IO.Directory.CreateDirectory(sArchivePath)
                        End If
                    Catch ex As Exception
                        MsgBox("Unable to create the offline archive folder: " & sArchivePath & " please make sure it is on a writable volume.", 64)
                        offlineCreate = False
                        Exit Function
                    End Try
                End If

                diSource = New IO.DirectoryInfo(sFolderPath)

                sInfoPath = IO.Path.Combine(sArchivePath, "dpinfo.txt")

                ' Format stores the serial number as text in the Offline section of dpinfo.txt,
                ' and offlineIsLoaded turns it back into a number with Val.
                offlineGetDriveInfo(sFolderPath, lVolSerial, sVolName)
                iniCode.iniKeySet(sInfoPath, "Offline", "SerialNumber", Format(lVolSerial))
                iniCode.iniKeySet(sInfoPath, "Offline", "VolumeName", sVolName)
                iniCode.iniKeySet(sInfoPath, "Offline", "Location", sFolderPath)
                oDisplay.outputType = ""
                ' colFiles is a SortedList, so the files are processed in key order.
                AddFiles(colFiles, diSource, bCatalogSubFolders)

                dpImage = New dpWorkspace
                For Each fiSource In colFiles.Values
                    If dpImaging.IsImageFile(fiSource.FullName) = eImageType.dp_image Then
                        oClImage.Init(fiSource.FullName, True)
                        Dim sOffImage As String
                        Dim sRelName As String
                        ' The path relative to the source folder is flattened into one name. For
                        ' example, source C:\Pics with file C:\Pics\Trip\a.jpg gives "Trip_a.jpg"
                        ' before dpSafeName applies the offline extension.
                        sRelName = fiSource.FullName.Substring(diSource.FullName.Length).TrimStart(IO.Path.DirectorySeparatorChar).Replace(IO.Path.DirectorySeparatorChar, "_"c)
                        sOffImage = IO.Path.Combine(sArchivePath, dpSafeName(sRelName, DP_OFFLINE_EXTENSION))

                        ' Only cdOK goes on to build a proxy; any other code is shown to the user
                        ' and the file is skipped.
                        iRet = oClImage.LoadFile(dpImage, 0, 3, oDisplay, True, False, Nothing, False)

                        If iRet = cdOK Then
                            lWidth = imgPreviewWidth()
                            lHeight = imgPreviewHeight()
                            If dpImage.Image.Width = 570 And dpImage.Image.Height = 375 Then

                            Else
                                ' The image is reduced only when both dimensions exceed the
                                ' preview size. With a 640 by 480 preview, a 4000 by 3000 image is
                                ' shrunk but a 4000 by 300 one is kept.
                                If lWidth < dpImage.Image.Width AndAlso lHeight < dpImage.Image.Height Then imgBackPreviewSize(dpImage, lWidth, lHeight, False)
                            End If


                            'Find the original file in the database.
                            Try
                                ' When the database has a record for the original image, that
                                ' record is moved to the proxy path before the proxy file is
                                ' written.
                                oMetaData = DPDB.findOriginalImage(oClImage)
                                If Not oMetaData Is Nothing Then oMetaData.MoveTo(sOffImage, True)
                                jpOut = New JpegEncoder(offline_PROXY_QUALITY)
                                ' The source image's metadata is handed to the encoder so the
                                ' saved proxy carries it.
                                oClImage.PreserveMetaData(jpOut, True)
                                dpImage.Save(sOffImage, jpOut)
                                resCode.fMain.fOffline.lblStatus.Text = "Cataloging: " & oClImage.sTitle

                                resCode.fMain.fOffline.Refresh()

                                ' The saved proxy is opened as its own clImage so that the
                                ' following tags are written to the proxy, not to the original.
                                oClpImage.Init(sOffImage, True)
                                'NOTE order important set archive first
                                oClpImage.WriteTag(3, 0, "Offline", True, False)
                                oClpImage.WriteTag(4, lVolSerial, "", True, False)

                                oClpImage.WriteTag(5, 0, sVolName, True, False)
                                ' Dropping the first two characters removes the drive letter and
                                ' colon, so "D:\Pics\a.jpg" is stored as "\Pics\a.jpg", and the
                                ' volume is identified by the serial number and name tags instead.
                                sLoc = Strings.Right(oClImage.sFullPath, Len(oClImage.sFullPath) - 2)
                                oClpImage.WriteTag(6, 0, sLoc, True, False)

                            Catch ex As Exception
                                dpEx(ex, "Unable to save proxy preview for: " & fiSource.Name, True)
                                ' A single proxy that fails to save ends the whole run with False.
                                Return False
                            End Try
                        Else
                            MsgBox("Error: " & Format(iRet) & " generating preview for offline image: " & oClImage.sFullPath, 64)
                        End If
                    Else
                        ' Files not recognised as images are reported one by one and skipped.
                        MsgBox("Error: " & Format(iRet) & " cataloging image: " & fiSource.FullName, 64)
                    End If
                Next
                resCode.fMain.fOffline.lblStatus.Text = "Finished Cataloging files."
                'Add it to the tree
                Dim tnOffline As New DevExpress.XtraNavBar.NavBarGroup

                Try
                    ' The catalog is added to the fourth group (index 3) of cProjects. A failure
                    ' here is reported, but the function still returns True.
                    tnOffline = resCode.fMain.cProjects.Groups(3)
                    With resCode.fMain
                        nbItem = Shoots.ItemCreate(.cProjects, tnOffline, New System.IO.DirectoryInfo(sArchivePath), 26)
                    End With
                Catch ex As Exception
                    dpEx(ex, "Unable to create the offline catalog since the catalog folder is not accessible.", True)
                End Try

                offlineCreate = True
            End If
            Windows.Forms.Cursor.Current = iCursor
            Exit Function
        Catch ex As Exception
            dpEx(ex, "Creating offline catalog.", True)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Reads the serial number and volume name of the drive given by the first two characters of
    ''' sFolderPath, for example "D:" from "D:\Pics", into the ByRef arguments. On any error, such
    ''' as a path without a drive letter or a drive that is not ready, control jumps to L0 and the
    ''' arguments are left unchanged.
    ''' </summary>
    Public Sub offlineGetDriveInfo(ByRef sFolderPath As String, ByRef lSN As Integer, ByRef sVolumeName As String)
        On Error GoTo L0

        Dim FSO As FileSystemObject
        Dim Drv As Drive

        FSO = New FileSystemObject
        Drv = FSO.GetDrive(Left(sFolderPath, 2))
        If Drv Is Nothing Then
            Exit Sub
        End If
        lSN = Drv.SerialNumber
        sVolumeName = Drv.VolumeName
        Exit Sub
L0:
    End Sub

    Public Sub offlineUpdateDrives()


    End Sub
    ''' <summary>
    ''' Returns the Path of the first drive whose serial number and volume name both match the
    ''' stored values. It returns an empty string when no drive matches or when the scripting object
    ''' cannot be created.
    ''' </summary>
    Public Function offlineIsLoaded(ByRef sVolSerial As String, ByRef sVolName As String) As String
        On Error GoTo L0

        Dim FSO As FileSystemObject
        Dim Drv As Drive

        FSO = New FileSystemObject

        ' Once the FileSystemObject exists, errors go to L1 instead, so one unreadable drive does
        ' not end the search.
        On Error GoTo L1

        Dim Cntr As Integer
        Dim sPath As String
        sPath = ""
        For Each Drv In FSO.Drives
            Cntr = 0
            ' Val turns the stored text back into a number, for example "123456" into 123456.
            ' Reading a drive that is not ready raises an error here.
            If Drv.SerialNumber = Val(sVolSerial) And Drv.VolumeName = sVolName Then
                ' After such an error, L1 puts the error number in Cntr and Resume Next continues
                ' at the next statement, which is this test inside the If block. A nonzero Cntr
                ' then keeps the failing drive from being chosen. Cntr is reset to 0 for each
                ' drive.
                If Cntr = 0 Then
                    sPath = Drv.Path
                    Exit For
                End If
            End If
        Next
        Return sPath

L0:
        dpError("Error initializng scripting component to get drive objects")
        Return ""

L1:
        ' The error number is recorded so the check inside the loop can reject the drive whose
        ' properties failed.
        Cntr = Err.Number
        Resume Next
    End Function
End Module
