' Runs the background work behind the image browser on dedicated threads. It fills a thumbnail
' grid control from preview files, generates missing preview files, catalogs folders into the
' image database, and loads one full-size image ahead of display. It also routes status text to
' the main window. Callers queue requests in locked ArrayLists or string fields and signal a wait
' handle, and each worker thread is created on the first request. A shared generation counter
' invalidates grid writes: workers snapshot it, compare it before writing, and
' backgroundLightTableAbort bumps it under the same lock the writers hold.
Imports System.IO
Imports System.Threading

Module Background

    ''' <summary>
    ''' Each worker thread is created on first request and kept in its field. For the preview, grid,
    ''' loader and catalog workers, a field that is still Nothing makes the matching create routine
    ''' start a new thread.
    ''' </summary>
    Private backThread As Threading.Thread
    Private backThreadStart As Threading.ThreadStart

    Private backCacheThread As Threading.Thread
    Private backCacheThreadStart As Threading.ThreadStart

    Private backLightTableThread As Threading.Thread
    Private backLightTableThreadStart As Threading.ThreadStart

    Private backLoadImageThread As Threading.Thread
    Private backLoadImageThreadStart As Threading.ThreadStart

    Private backCatalogThread As Threading.Thread
    Private backCatalogThreadStart As Threading.ThreadStart

    ''' <summary>
    ''' Grid control that the display pass and backgroundSetCell write into. It is reset to Nothing
    ''' after a failed cell write, so the next backgroundCreateLightTableThread call adopts the
    ''' control it is given.
    ''' </summary>
    Private m_LightTable As AxIMGLISTLib.AxImgList

    ''' <summary>
    ''' Counts grid resets. Workers copy it at the start of a pass or request and compare before
    ''' each write. For example, a pass that started at 7 stops writing once
    ''' backgroundLightTableAbort has moved the value to 8.
    ''' </summary>
    Private m_LightTableGeneration As Integer
    ''' <summary>
    ''' Held by backgroundLightTableAbort and by a pass from its generation check through its writes to a cell, so
    ''' that no write of an older generation lands after a grid reset.
    ''' </summary>
    Private ReadOnly m_LightTableLock As New Object
    Private m_CreatePreviewFolderGeneration As Integer
    ''' <summary>
    ''' Name most recently requested through backgroundCreateLoadImageThread. A newer request
    ''' overwrites it, so only the latest name gets loaded.
    ''' </summary>
    Private m_LoadImageDesired As String
    ''' <summary>
    ''' Name of the image held in m_LoadImage. The loader idles while it equals m_LoadImageDesired
    ''' and loads whenever the two differ.
    ''' </summary>
    Private m_LoadImageCurrent As String
    Public bJustChecking As Boolean

    ''' <summary>
    ''' Signalled by backgroundCreatePreviewThread to wake the preview worker. It is manual-reset,
    ''' so the worker resets it itself before it waits.
    ''' </summary>
    Public zBackNeedPreviews As New System.Threading.ManualResetEvent(False)

    Private m_LoadImage As New dpWorkspace

    Dim fForm As Form

    Private cLoadFiles As New SortedList
    Private cCacheImages As New SortedList
    ''' <summary>
    ''' Folder the preview worker is scanning. It is set when a folder item is taken and is left as
    ''' is after the folder is done.
    ''' </summary>
    Friend fBackDirInfo As IO.DirectoryInfo

    Public sBackgroundImageFolder As String

    Public zBackNeedCatalog As New System.Threading.ManualResetEvent(False)
    Public zBackNeedDisplay As New System.Threading.ManualResetEvent(False)
    ''' <summary>
    ''' Auto-reset wake-up for the loader. backgroundCreateLoadImageThread sets it, and one WaitOne
    ''' consumes it.
    ''' </summary>
    Public zBackNeedLoad As New System.Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Set after the loader publishes a new workspace and name. This module does not reset it.
    ''' </summary>
    Public zBackLoaded As New System.Threading.ManualResetEvent(False)

    ''' <summary>
    ''' Preview work queue of imageInfo items, created on the first request. Adds and removes go
    ''' through SyncRoot; items are appended at the end and the worker takes them from index 0.
    ''' </summary>
    Friend cFolders As ArrayList
    ''' <summary>
    ''' Catalog work queue, kept the same way as cFolders. The catalog worker also appends
    ''' subfolders to it while it runs.
    ''' </summary>
    Friend cCatalogFolders As ArrayList

    ''' <summary>
    ''' Signature used to post status text to the main window's thread through BeginInvoke.
    ''' </summary>
    Public Delegate Sub foreSetStatusDelegate(ByVal sLeft As String, ByVal sMiddle As String, ByVal sRight As String)

    ''' <summary>
    ''' One queued preview or catalog request. sFileName is a folder or a single file. iCell and
    ''' iGeneration tie a finished preview back to a grid cell and are -1 when no display is wanted.
    ''' bForce and bRecurse steer cataloging.
    ''' </summary>
    Public Structure imageInfo
        Dim sFileName As String
        Dim bDisplay As Boolean
        Dim iGeneration As Integer
        Dim iCell As Integer
        Dim bForce As Boolean
        Dim bRecurse As Boolean
    End Structure

    Const BACK_SLEEP_TIME As Int16 = 100

    ''' <summary>
    ''' Grid layout passed to backgroundCreateLightTableThread. A display pass walks cells 0 to
    ''' m_CellTotal - 1, and previews are fitted to the width and height.
    ''' </summary>
    Private m_CellTotal As Integer
    Private m_CellWidth As Integer
    Private m_CellHeight As Integer


    ''' <summary>
    ''' True only when the calling thread's Name is exactly "UI". An unnamed thread gets False.
    ''' </summary>
    Friend Function IsUIThread() As Boolean

        If Thread.CurrentThread.Name = "UI" Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Starts the grid display worker on first use. On later calls it wakes the worker with
    ''' Interrupt, so the worker runs a new pass with the current generation and cell size. A woken
    ''' pass only fills cells whose HasImage reports no image.
    ''' </summary>
    Sub backgroundCreateLightTableThread(ByRef pLightTable As AxIMGLISTLib.AxImgList, ByVal celltotal As Integer, ByVal cellwidth As Integer, ByVal cellheight As Integer)

        ' The Thread-LightTableDisplay setting is read until one call gets past it. After that
        ' bRunning stays True and the setting is not consulted again.
        Static bRunning As Boolean

        If Not bRunning Then
            If GetSetting(DP.dpLicense_Renamed.AppName, "Performance", "Thread-LightTableDisplay", "True") = "False" Then
                Exit Sub
            End If
        End If

        bRunning = True

        ' Reentrancy guard: a call that arrives while another is running the rest of this routine
        ' returns at once. The guard is cleared at the end and on the no-control exit.
        Static bOnce As Boolean = False
        If bOnce Then
            Exit Sub
        Else
            bOnce = True
        End If
        Static bSetImgList As Boolean = False
        Try

            ' Adopts the passed control when none is held, or when no control has been adopted
            ' through this path yet. Once bSetImgList is True, a different control is taken only
            ' after m_LightTable has been cleared.
            If ((Not pLightTable Is Nothing) AndAlso (m_LightTable Is Nothing)) OrElse (Not pLightTable Is Nothing AndAlso Not bSetImgList) Then

                m_LightTable = pLightTable
                bSetImgList = True
            Else
                ' With no control passed and none held there is nothing to draw on, so the call
                ' backs out and frees the guard for the next attempt.
                If m_LightTable Is Nothing Then
                    bOnce = False
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Failure to set the Light Table control for background loading.", True)
        End Try

        ' Sizes are stored before the worker is started or interrupted, because the pass reads
        ' them. A width or height of 0 or less becomes 100.
        m_CellTotal = celltotal
        If cellwidth > 0 Then
            m_CellWidth = cellwidth
        Else
            m_CellWidth = 100
        End If

        If cellheight > 0 Then
            m_CellHeight = cellheight
        Else
            m_CellHeight = 100
        End If
        Try
            ' The first call creates a below-normal background STA thread. A thread that already
            ' exists is interrupted instead. That ends its idle Thread.Sleep(-1), or its next
            ' blocking wait, with ThreadInterruptedException, and its loop then starts a fresh
            ' pass.
            If backLightTableThread Is Nothing Then
                backLightTableThreadStart = New Threading.ThreadStart(AddressOf backgroundDisplayLightTable)
                backLightTableThread = New Threading.Thread(backLightTableThreadStart)
                backLightTableThread.Name = "LightTableThread"
                backLightTableThread.IsBackground = True
                backLightTableThread.Priority = System.Threading.ThreadPriority.BelowNormal
                backLightTableThread.ApartmentState = Threading.ApartmentState.STA
                backLightTableThread.Start()
            Else
                bJustChecking = False
                backLightTableThread.Interrupt()
            End If
        Catch ex As Exception
            dpLog("Fatal error creating Light Table Thread", ex.Message, True)
        End Try
        bOnce = False
    End Sub
    ''' <summary>
    ''' Queues a folder or a single file for preview generation and wakes the preview worker. With
    ''' bDisplay set, the item carries the grid cell and the caller's generation snapshot, so the
    ''' finished preview can be drawn into that cell. Otherwise both are -1.
    ''' </summary>
    Sub backgroundCreatePreviewThread(ByRef sFolderName As String, ByVal bDisplay As Boolean, ByVal iCell As Integer, ByVal iGeneration As Integer)
        sBackgroundImageFolder = sFolderName
        ' The Thread-PreviewGeneration setting is read only while the queue has not been created.
        ' Once any request has been queued, later calls skip the check.
        If cFolders Is Nothing Then
            If GetSetting(DP.dpLicense_Renamed.AppName, "Performance", "Thread-PreviewGeneration", "True") = "False" Then
                Exit Sub
            End If
            cFolders = New ArrayList
        End If
        ' An empty name queues nothing and does not touch the worker.
        If sFolderName <> "" Then
            Dim item, newItem As imageInfo
            newItem = Nothing
            newItem.sFileName = sFolderName
            If bDisplay = True Then
                newItem.bDisplay = True
                newItem.iCell = iCell
                newItem.iGeneration = iGeneration
            Else
                newItem.iCell = -1
                newItem.iGeneration = -1
            End If
            ' Duplicates are matched on sFileName, and only among items still queued. A repeat
            ' request is dropped even if it names a different cell, so the first request's cell
            ' and generation are kept.
            SyncLock cFolders.SyncRoot
                Dim bAdd As Boolean = True
                For Each item In cFolders
                    If item.sFileName = sFolderName Then
                        bAdd = False
                        Exit For
                    End If
                Next
                If bAdd = True Then
                    cFolders.Add(newItem)
                End If
            End SyncLock
        Else
            Exit Sub
        End If

        Try
            ' The worker is created once. The event is set on each queued request, so a worker
            ' waiting on an empty queue picks up the new item.
            If backThread Is Nothing Then
                backThreadStart = New Threading.ThreadStart(AddressOf backgroundGeneratePreviews)
                backThread = New Threading.Thread(backThreadStart)
                backThread.Name = "PreviewGenerationThread"
                backThread.IsBackground = True
                backThread.Priority = System.Threading.ThreadPriority.Lowest
                backThread.ApartmentState = Threading.ApartmentState.STA
                backThread.Start()
            End If
            zBackNeedPreviews.Set()
        Catch ex As Exception
            dpLog("Fatal error creating preview thread", ex.Message, True)
        End Try
    End Sub
    Sub backgroundCreateCacheThread(ByRef sImageName As String)
        If GetSetting(DP.dpLicense_Renamed.AppName, "Performance", "Thread-Cache", "True") = "False" Then
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Bumps the generation inside the lock the writers hold for their check-and-write. A cell
    ''' write already under way finishes before the bump, and a later write sees the new value and
    ''' stops. Interlocked keeps the increment atomic for readers that take no lock.
    ''' </summary>
    Sub backgroundLightTableAbort()
        SyncLock m_LightTableLock
            Interlocked.Increment(m_LightTableGeneration)
        End SyncLock
    End Sub
    Sub backgroundCreatePreviewFolderAbort()
        Interlocked.Increment(m_CreatePreviewFolderGeneration)
    End Sub

    ''' <summary>
    ''' Draws one prepared preview into a grid cell for the preview worker. It leaves without
    ''' drawing when the cell's user string no longer names this image's path, when the preview
    ''' cannot be loaded, or when myGeneration is stale. It deletes the GDI bitmap handed to SetCell
    ''' before returning.
    ''' </summary>
    Private Sub backgroundSetCell(ByVal iCell As Integer, ByVal myGeneration As Integer, ByVal tmpImage As clImage, Optional ByVal PreviewWorkspace As dpWorkspace = Nothing)
        Dim cLightTable As AxIMGLISTLib.AxImgList
        Dim iError As Integer
        Dim iBitmap As Integer = 0
        Dim iColorCorrectBitmap As Integer = 0
        If tmpImage Is Nothing Then
            Exit Sub
        End If
        Dim PaintDCWorkspace As New dpWorkspace
        ' The EXIF control and its colour transform are built on the first call only.
        ' InitializedOK stays 0 unless both ICC profile files exist and differ, and a 0 turns off
        ' the per-cell conversion below.
        Static exifCtrl As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass

        Static once As Boolean
        Static InitializedOK As Integer
        If Not once Then
            once = True
            If System.IO.File.Exists(DP.dpSettings_Renamed.sICC_WORKING) AndAlso System.IO.File.Exists(DP.dpSettings_Renamed.sICC_MONITOR) AndAlso DP.dpSettings_Renamed.sICC_WORKING <> DP.dpSettings_Renamed.sICC_MONITOR Then
                InitializedOK = exifCtrl.SetColorTransform(DPEXIFLib.DP_COLORSPACE.dp_colorspace_rgb24, DP.dpSettings_Renamed.sICC_WORKING, Nothing, DP.dpSettings_Renamed.sICC_MONITOR)
            Else
                InitializedOK = 0
            End If
        End If

        If Not m_LightTable Is Nothing Then
            cLightTable = m_LightTable
        Else
            dpLog("Error in background set cell #: ", iCell.ToString, True)
        End If

        Try
            ' Reflection handles and argument arrays are cached in Statics from the control type
            ' seen on the first call. Later calls reuse the same arrays and assume the same
            ' control type.
            Static cLightTableType As Type = CType(cLightTable, Object).GetType

            Static cSetCell As System.Reflection.MethodInfo = cLightTableType.GetMethod("SetCell")

            Static cSetCellTextBackgroundColor As System.Reflection.MethodInfo = cLightTableType.GetMethod("SetCellTextBackgroundColor")
            Static cSetCellUserString As System.Reflection.MethodInfo = cLightTableType.GetMethod("SetCellUserString")
            Static cGetCellUserString As System.Reflection.MethodInfo = cLightTableType.GetMethod("GetCellUserString")
            Static cGetCellUserData As System.Reflection.MethodInfo = cLightTableType.GetMethod("GetCellUserData")

            Static reflectSetCellArgs(CInt(cSetCell.GetParameters.Length - 1)) As Object
            Static reflectSetCellColorArgs(CInt(cSetCellTextBackgroundColor.GetParameters.Length - 1)) As Object
            Static reflectSetCellUserStringArgs(CInt(cSetCellUserString.GetParameters.Length - 1)) As Object
            Static reflectgetCellUserStringArgs(CInt(cGetCellUserString.GetParameters.Length - 1)) As Object
            Static reflectgetCellUserDataArgs(CInt(cGetCellUserData.GetParameters.Length - 1)) As Object
            Dim sCurrentMethod As String
            Dim shortCell As Short = CShort(iCell)

            Dim iImageIndex As Integer
            ' Index shown for the cell is the image's own lIndex when it is positive, else
            ' one-based from the cell. For example, cell 4 with lIndex 0 gives 5. A positive
            ' user-data value already stored on the cell overrides both, below.
            If tmpImage.lIndex > 0 Then
                iImageIndex = tmpImage.lIndex
            Else
                iImageIndex = iCell + 1
            End If

            If Not tmpImage Is Nothing AndAlso imgCode.imgPreviewOkay(tmpImage.sFullPath, Nothing) Then
                Try
                    reflectgetCellUserStringArgs(0) = shortCell
                    If cLightTable Is Nothing Then
                        If Not m_LightTable Is Nothing Then
                            cLightTable = m_LightTable
                        Else
                            dpLog("Error in background set dynamic cell #: ", iCell.ToString, True)
                        End If
                    End If
                    Dim sRetPath As String = cGetCellUserString.Invoke(cLightTable, reflectgetCellUserStringArgs)
                    ' The cell's user string holds the path the cell currently shows. If the grid
                    ' has moved on to another image for this cell, the preview is not drawn.
                    If sRetPath <> tmpImage.sFullPath Then
                        'leave now
                        Exit Sub
                    End If
                    reflectgetCellUserDataArgs(0) = shortCell
                    Dim iRetImageIndex As Integer = cGetCellUserData.Invoke(cLightTable, reflectgetCellUserDataArgs)
                    If iRetImageIndex > 0 Then
                        tmpImage.lIndex = iRetImageIndex
                        iImageIndex = iRetImageIndex
                    End If

                    ' A valid workspace handed in by the preview worker is reused as is. Otherwise
                    ' the preview file is loaded at half JPEG scale.
                    If PreviewWorkspace Is Nothing OrElse Not imgCode.imgIsValid(PreviewWorkspace.Image) Then
                        iError = PaintDCWorkspace.Load(imgCode.imgPreviewPath(tmpImage.sFullPath), Atalasoft.Imaging.Codec.JpegScaleFactor.Half)
                    Else
                        PaintDCWorkspace.Image = PreviewWorkspace.Image
                    End If

                    If iError = 0 Then
                        If imgCode.imgIsValid(PaintDCWorkspace.Image) Then
                            Call imgCode.imgBitmapSizeToFit(PaintDCWorkspace, m_CellWidth, m_CellHeight, True, False, imgCode.imageType.dp_image_thumb_any, "Thumbnail")

                            iBitmap = dpImaging.HBitmap(PaintDCWorkspace)

                            If iBitmap <> 0 Then
                                ' Colour conversion runs only when all of these hold: the image
                                ' allows it, the ColorCorrect setting is not "Off", the monitor
                                ' profile file exists, and the transform was set up. A 0 from
                                ' ConvertColor falls back to the unconverted bitmap.
                                If (tmpImage.CanCorrect AndAlso DP.dpSettings_Renamed.sColorCorrect <> "Off") And System.IO.File.Exists(DP.dpSettings_Renamed.sICC_MONITOR) Then
                                    If InitializedOK <> 0 Then
                                        iColorCorrectBitmap = exifCtrl.ConvertColor(iBitmap, "", "", "")
                                    Else
                                        iColorCorrectBitmap = iBitmap
                                    End If
                                Else
                                    iColorCorrectBitmap = iBitmap
                                End If
                                If iColorCorrectBitmap = 0 Then
                                    iColorCorrectBitmap = iBitmap
                                End If
                            End If
                            Dim caption As String = pubImages.MakeCaptionLong(iCell, tmpImage)

                            ' Arguments are filled in the positional order the reflected SetCell
                            ' takes: cell, bitmap handle, caption, image index.
                            reflectSetCellArgs(0) = shortCell
                            reflectSetCellArgs(1) = iColorCorrectBitmap
                            reflectSetCellArgs(2) = caption
                            reflectSetCellArgs(3) = iImageIndex

                            reflectSetCellUserStringArgs(0) = shortCell
                            reflectSetCellUserStringArgs(1) = tmpImage.sFullPath
                            Try
                                ' The generation check and the three writes run under
                                ' m_LightTableLock, so a grid reset cannot land between them. A
                                ' stale generation leaves before the cell is touched.
                                SyncLock m_LightTableLock
                                    If myGeneration <> m_LightTableGeneration Then
                                        Exit Sub
                                    End If
                                    sCurrentMethod = "SetCell"
                                    cSetCell.Invoke(cLightTable, reflectSetCellArgs)
                                    sCurrentMethod = "PaintGlyphs"
                                    pubImages.PaintGlyphs(shortCell, tmpImage)
                                    sCurrentMethod = "UserString"
                                    cSetCellUserString.Invoke(cLightTable, reflectSetCellUserStringArgs)
                                End SyncLock
                                sCurrentMethod = "SetStatus"
                                backSetStatus("", "", "Loaded: " & tmpImage.sTitle, True)
                                ' lDisplayIndex records the cell the image now occupies, and is
                                ' set only after the writes succeeded.
                                tmpImage.lDisplayIndex = iCell

                                ' Caption highlight: priorities from 1 to Count - 1 index the
                                ' Priority collection. A priority of 0, an out-of-range value, or
                                ' a stored black colour gives 0.
                                If Not tmpImage.Meta Is Nothing AndAlso tmpImage.Meta.Priority >= 0 Then
                                    Static cPriorityCollection As DevExpress.Xpo.XPCollection = New DevExpress.Xpo.XPCollection(GetType(imageDB.Priority))

                                    If tmpImage.Meta.Priority > 0 AndAlso tmpImage.Meta.Priority <= cPriorityCollection.Count - 1 Then
                                        Dim curPriority As imageDB.Priority = CType(cPriorityCollection.Object(tmpImage.Meta.Priority), imageDB.Priority)
                                        Dim ccolor As Color = System.Drawing.Color.FromArgb(curPriority.Color)
                                        If ccolor.R = 0 AndAlso ccolor.G = 0 AndAlso ccolor.B = 0 Then
                                            reflectSetCellColorArgs(1) = 0
                                            dpLog("Setting background Light Table to Black in Display Light Table", "", False)
                                        Else
                                            ' RGB packs the channels as R + 256*G + 65536*B. For
                                            ' example, R=200, G=16, B=0 gives 200 + 4096 = 4296.
                                            reflectSetCellColorArgs(1) = RGB(ccolor.R, ccolor.G, ccolor.B)
                                        End If
                                    Else

                                        reflectSetCellColorArgs(1) = 0
                                    End If
                                    reflectSetCellColorArgs(0) = CShort(iCell)
                                    If myGeneration <> m_LightTableGeneration Then
                                        Exit Sub
                                    End If
                                    sCurrentMethod = "SetHighlight"
                                    cSetCellTextBackgroundColor.Invoke(cLightTable, reflectSetCellColorArgs)

                                End If
                            Catch ex As Exception
                                dpLog("Failed to set cell: " & iCell.ToString & ", during phase: " & sCurrentMethod & " image: " & tmpImage.sTitle, ex.Message & vbNewLine & ex.StackTrace.ToString, True)
                            End Try
                        End If
                    End If
                Catch ex As Exception
                    dpLog("Failed to load cell: " & iCell.ToString & " image: " & tmpImage.sTitle, ex.Message & vbNewLine & ex.StackTrace.ToString, True)
                Finally
                    ' Deletes the handle that was passed to SetCell: the converted bitmap when
                    ' there is one, else the plain one. Both are 0 when the method left before
                    ' building a bitmap.
                    If iColorCorrectBitmap Then
                        winCode.DeleteObject(iColorCorrectBitmap)
                    Else
                        If iBitmap Then
                            winCode.DeleteObject(iBitmap)
                        End If
                    End If
                End Try
            End If
        Catch ex As Exception
            dpLog("Failure in backgroundsetcell", ex.Message, True)
        End Try
    End Sub
    ''' <summary>
    ''' Body of the grid display thread. Each loop turn snapshots the generation and walks cells 0
    ''' to m_CellTotal - 1. It fills cells that report no image from a preview file, a tenth-size
    ''' load or a thumbnail, and queues preview generation where no preview file was found. It then
    ''' sleeps until interrupted.
    ''' </summary>
    Public Sub backgroundDisplayLightTable()
        Dim PaintDCWorkspace As New dpWorkspace
        PaintDCWorkspace.Asynchronous = False
        Dim iError As Integer
        Dim iBitmap As Integer
        Dim iColorCorrectBitmap As Integer
        Dim cellIndex As Integer
        Dim iTotalLTCells As Integer
        Dim shortCell As Short = 0
        Dim myGeneration As Integer
        Dim iImageIndex As Integer
        Dim sImageFile As String = "BACKGROUND" ' for thread errors etc
        iImageIndex = 1
        Dim currentCellTotal As Object = New Object

        If m_LightTable Is Nothing Then
            Exit Sub
        End If

        ' Counts passes that ended by dropping the thread. It is shared by every thread started on
        ' this method, so after 11 such failures each newly started display thread returns at
        ' once.
        Static iDisplayFailures As Integer = 0

        Static once As Boolean = False

        ' Creates and disposes one image, once per process, before this thread loads anything.
        If Not once Then
            Dim re As New Atalasoft.Imaging.AtalaImage
            re.Dispose()
            once = True
        End If

        If iDisplayFailures > 10 Then
            'don't go on
            dpLog("Exceeded FAILURE count in Light Table display thread", "", True)
            Exit Sub
        End If


        Try

            Dim tmpImage As New clImage

            'start a loop looking for myGeneration to change
            'first time thru should catch the Generation change
            While True
                ' Snapshot of the generation for this pass. Each write below is compared against
                ' it.
                myGeneration = m_LightTableGeneration

                Try
                    dpLog("DLT begin display", "", False)

                    Dim bResult As Boolean

                    If Not m_LightTable Is Nothing AndAlso myGeneration = m_LightTableGeneration Then
                        dpLog("DLT display with correct generation number", "", False)

                        ' Reflection lookups and argument arrays are rebuilt on each pass from the
                        ' control's current type.
                        iTotalLTCells = m_CellTotal
                        Dim cLightTableType As System.Type
                        Dim cvoid As Object = CType(m_LightTable, Object)
                        cLightTableType = cvoid.GetType

                        Dim cSetCell As System.Reflection.MethodInfo = cLightTableType.GetMethod("SetCell")
                        Dim cHasImage As System.Reflection.MethodInfo = cLightTableType.GetMethod("HasImage")
                        Dim cSetCellTextBackgroundColor As System.Reflection.MethodInfo = cLightTableType.GetMethod("SetCellTextBackgroundColor")
                        Dim cSetCellUserString As System.Reflection.MethodInfo = cLightTableType.GetMethod("SetCellUserString")
                        Dim cGetCellTotal As System.Reflection.PropertyInfo = cLightTableType.GetProperty("CellTotal")
                        With PaintDCWorkspace
                            'set the cell display loop
                            Try
                                Dim reflectSetCellArgs(CInt(cSetCell.GetParameters.Length - 1)) As Object
                                Dim reflectHasImageArgs(CInt(cHasImage.GetParameters.Length - 1)) As Object
                                Dim reflectSetCellColorArgs(CInt(cSetCellTextBackgroundColor.GetParameters.Length - 1)) As Object
                                Dim reflectSetCellUserStringArgs(CInt(cSetCellUserString.GetParameters.Length - 1)) As Object

                                For cellIndex = 0 To iTotalLTCells - 1
                                    'Are we working on the right generation?

                                    If CheckLTGeneration(myGeneration) = True Then

                                        Try

                                            shortCell = CShort(cellIndex)
                                            dpLog("DLT display for cell: " & shortCell.ToString & " with correct generation number", "", False)

                                            Try
                                                ' CellTotal is read from the control for each cell,
                                                ' because the grid may hold fewer allocated cells
                                                ' than m_CellTotal; the pass stops at the first cell
                                                ' beyond them. A failed read drops the control and
                                                ' the thread reference, counts a failure, and ends
                                                ' the thread.
                                                currentCellTotal = cGetCellTotal.GetValue(m_LightTable, Nothing)
                                            Catch ex As Exception
                                                If dpIsGALNORIA() Then
                                                    dpEx(ex, "Error Getting Cell Total for Light Table at cell: " & cellIndex.ToString, True)
                                                Else
                                                    dpEx(ex, "Error Getting Cell Total for Light Table at cell: " & cellIndex.ToString, False)
                                                End If
                                                m_LightTable = Nothing
                                                backLightTableThread = Nothing
                                                iDisplayFailures += 1
                                                Exit Sub
                                            End Try
                                            If CType(currentCellTotal, Short) <= shortCell Then
                                                dpLog("Trying to display cell which has not been allocated yet", "", False)
                                                Exit For
                                            End If
                                            reflectHasImageArgs(0) = shortCell


                                            ' Cells that already report an image are skipped. A
                                            ' pass woken without a generation bump therefore only
                                            ' fills gaps.
                                            bResult = System.Convert.ToBoolean(cHasImage.Invoke(m_LightTable, reflectHasImageArgs))
                                        Catch ex As Exception
                                            dpEx(ex, "Error checking for image on cell #: " & shortCell.ToString, False)
                                            With m_LightTable.GetType
                                                cSetCell = .GetMethod("SetCell")
                                                cHasImage = .GetMethod("HasImage")
                                                cSetCellTextBackgroundColor = .GetMethod("SetCellTextBackgroundColor")
                                                cGetCellTotal = .GetProperty("CellTotal")
                                                cSetCellUserString = .GetMethod("SetCellUserString")
                                            End With
                                            Exit For
                                        End Try
                                    Else
                                        Exit For
                                    End If

                                    If Not bResult Then ' Not has image
                                        Try
                                            ' look for preview
                                            tmpImage = CType(pubImages.GetImageObject(cellIndex), clImage)
                                            If Not tmpImage Is Nothing AndAlso tmpImage.sFullPath <> "" Then
                                                dpLog("Starting MetaLoad of: " & tmpImage.sFullPath, "", False)
                                                tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)
                                                dpLog("Ending MetaLoad of: " & tmpImage.sFullPath, "", False)
                                            End If

                                        Catch ex As Exception
                                            dpEx(ex, "Error Getting Image Object for item#: " & cellIndex.ToString, False)
                                        End Try

                                        Dim loadedPreview As Boolean = False
                                        Dim loadedOriginal As Boolean = False


                                        ' Three sources are tried in order. The first is an
                                        ' existing preview file, read at quarter JPEG scale when
                                        ' both cell sides are under 300 and at half scale
                                        ' otherwise. Next comes a tenth-size load of the file
                                        ' itself, then its thumbnail. loadedOriginal is set only
                                        ' on a preview-file hit and means no preview needs
                                        ' generating.
                                        If Not tmpImage Is Nothing AndAlso dpImaging.IsImageFile(tmpImage.sFullPath) = imgCode.eImageType.dp_image AndAlso
                                                imgCode.imgPreviewOkay(tmpImage.sFullPath, Nothing) Then
                                            If m_CellWidth < 300 AndAlso m_CellHeight < 300 Then
                                                iError = PaintDCWorkspace.Load(imgCode.imgPreviewPath(tmpImage.sFullPath), Atalasoft.Imaging.Codec.JpegScaleFactor.Quarter)
                                            Else
                                                iError = PaintDCWorkspace.Load(imgCode.imgPreviewPath(tmpImage.sFullPath), Atalasoft.Imaging.Codec.JpegScaleFactor.Half)
                                            End If
                                            If iError = 0 Then
                                                loadedPreview = True
                                                loadedOriginal = True
                                            End If
                                        ElseIf Not tmpImage Is Nothing Then
                                            ' if I do not know if I can read a file, I should not call LoadFile
                                            ' the rest of the code should fall through nicely
                                            Dim imageDisplayInfo As imgCode.imgDisplayInfo = Nothing
                                            imageDisplayInfo.outputType = "Monitor"
                                            Dim cMeta As imageDB.ImageMetaData = Nothing
                                            iError = tmpImage.LoadFile(PaintDCWorkspace, -1, imgCode.imageType.dp_image_tenth, imageDisplayInfo, True, False, cMeta, False)
                                            If iError = 0 Then
                                                loadedPreview = True
                                            Else
                                                loadedPreview = tmpImage.LoadThumbnail(PaintDCWorkspace)
                                            End If

                                        Else
                                            'background image is not available, do not know, do not care
                                            loadedPreview = False
                                        End If

                                        If loadedPreview Then

                                            Try
                                                If imgCode.imgIsValid(PaintDCWorkspace.Image) Then
                                                    ' The fitted image is turned into a GDI bitmap
                                                    ' handle. An invalid image leaves the handle 0, and
                                                    ' SetCell then receives 0.
                                                    Call imgCode.imgBitmapSizeToFit(PaintDCWorkspace, m_CellWidth, m_CellHeight, True, True, imgCode.imageType.dp_image_half, "Thumbnail")
                                                    iBitmap = dpImaging.HBitmap(PaintDCWorkspace)
                                                Else
                                                    dpLog("Invalid bitmap in DLT for cell: " & shortCell.ToString, "", False)
                                                    iBitmap = 0
                                                End If
                                                iColorCorrectBitmap = iBitmap
                                                Dim caption As String = pubImages.MakeCaptionLong(cellIndex, tmpImage)

                                                ' Same index rule as backgroundSetCell: lIndex when
                                                ' it is positive, else cell + 1. For example, cell 0
                                                ' shows as 1.
                                                If tmpImage.lIndex <= 0 Then
                                                    iImageIndex = shortCell + 1
                                                Else
                                                    iImageIndex = tmpImage.lIndex
                                                End If
                                                reflectSetCellArgs(0) = shortCell
                                                reflectSetCellArgs(1) = iBitmap
                                                reflectSetCellArgs(2) = caption
                                                reflectSetCellArgs(3) = iImageIndex
                                                reflectSetCellUserStringArgs(0) = shortCell
                                                reflectSetCellUserStringArgs(1) = tmpImage.sFullPath

                                                If CheckLTGeneration(myGeneration) = True Then
                                                    Try
                                                        ' Checked again under the lock a grid reset takes, so that these writes land before it.
                                                        SyncLock m_LightTableLock
                                                            ' Exit For inside the SyncLock releases the lock on
                                                            ' the way out.
                                                            If Not CheckLTGeneration(myGeneration) Then Exit For
                                                            dpLog("==SETTING CELL FROM DLT with hBitmap: " & iBitmap.ToString, "", False)
                                                            cSetCell.Invoke(m_LightTable, reflectSetCellArgs)
                                                            dpLog("==AFTER SETTING CELL FROM DLT with hBitmap: " & iBitmap.ToString, "", False)
                                                            pubImages.PaintGlyphs(shortCell, tmpImage)
                                                            dpLog("==AFTER PAINTGLYPHS CELL FROM DLT with cell: " & shortCell.ToString, "", False)
                                                            cSetCellUserString.Invoke(m_LightTable, reflectSetCellUserStringArgs)
                                                            dpLog("==AFTER CELLUSERSTRING CELL FROM DLT with string: " & tmpImage.sFullPath, "", False)
                                                        End SyncLock
                                                        If CheckLTGeneration(myGeneration) Then
                                                            backSetStatus("", "", "Loaded: " & tmpImage.sTitle, True)
                                                        End If
                                                    Catch ex As Exception
                                                        ' A failed write drops the control and the thread
                                                        ' reference and counts a failure. The next
                                                        ' backgroundCreateLightTableThread call that passes
                                                        ' a control adopts it and starts a fresh thread.
                                                        dpEx(ex, "Setting cell: " & Format(shortCell) & " in background light table.", True)
                                                        'if there is a failure we should not keep going
                                                        m_LightTable = Nothing
                                                        backLightTableThread = Nothing
                                                        iDisplayFailures += 1
                                                        Exit Sub
                                                    End Try
                                                Else
                                                    Exit For
                                                End If

                                                tmpImage.lDisplayIndex = shortCell

                                                ' set highlight color from current priority for item
                                                If Not tmpImage.Meta Is Nothing AndAlso tmpImage.Meta.Priority > 0 Then
                                                    Static cPriorityCollection As DevExpress.Xpo.XPCollection = New DevExpress.Xpo.XPCollection(GetType(imageDB.Priority))

                                                    If tmpImage.Meta.Priority > cPriorityCollection.Count - 1 Then
                                                        tmpImage.Meta.Priority = 0
                                                    Else
                                                        Dim curPriority As imageDB.Priority = CType(cPriorityCollection.Object(tmpImage.Meta.Priority), imageDB.Priority)
                                                        Dim ipriority As Integer = curPriority.Color
                                                        Dim ccolor As Color = System.Drawing.Color.FromArgb(curPriority.Color)
                                                        If ccolor.R = 0 AndAlso ccolor.G = 0 AndAlso ccolor.B = 0 Then
                                                            reflectSetCellColorArgs(1) = 0
                                                            dpLog("Setting Light Table to Black in Display Light Table", "", False)
                                                        Else
                                                            reflectSetCellColorArgs(1) = RGB(ccolor.R, ccolor.G, ccolor.B)
                                                        End If
                                                        reflectSetCellColorArgs(0) = shortCell
                                                        If CheckLTGeneration(myGeneration) Then
                                                            Try
                                                                cSetCellTextBackgroundColor.Invoke(m_LightTable, reflectSetCellColorArgs)
                                                            Catch ex As Exception
                                                                dpEx(ex, "Error Setting Highlight in Display Light Table", False)
                                                            End Try
                                                        Else
                                                            Exit For
                                                        End If

                                                    End If

                                                End If

                                            Catch ex As Exception
                                                dpEx(ex, "Cell failure. Continuing.", False)
                                            Finally
                                                ' The bitmap handle is deleted once SetCell has been
                                                ' given it, whether or not the write succeeded. It
                                                ' is zeroed so the next cell does not delete it
                                                ' again.
                                                If iBitmap <> 0 Then
                                                    winCode.DeleteObject(iBitmap)
                                                    iBitmap = 0
                                                End If
                                            End Try
                                        End If

                                        ' Images without a preview-file hit are queued for preview
                                        ' generation with this cell and generation. The preview
                                        ' worker can then draw the cell through backgroundSetCell
                                        ' once the preview exists, unless the grid was reset in
                                        ' the meantime.
                                        If Not tmpImage Is Nothing AndAlso Not loadedOriginal Then
                                            If dpImaging.IsImageFile(tmpImage.sFullPath) = imgCode.eImageType.dp_image Then
                                                Try
                                                    backgroundCreatePreviewThread(tmpImage.sFullPath, True, shortCell, myGeneration)
                                                Catch ex As Exception
                                                    dpEx(ex, "Error starting background create preview thread", False)
                                                End Try
                                            End If
                                        End If


                                    Else
                                        'LT Image is already on Display
                                    End If
                                Next
                            Catch ex As Exception
                                ' A failure outside the per-cell handlers ends the thread and
                                ' counts a failure. m_LightTable is kept, so the next create call
                                ' starts a new thread on the same control.
                                dpEx(ex, "========Cell Error in Display Light Table", False)
                                With m_LightTable.GetType
                                    cSetCell = .GetMethod("SetCell")
                                    cHasImage = .GetMethod("HasImage")
                                    cSetCellTextBackgroundColor = .GetMethod("SetCellTextBackgroundColor")
                                    cGetCellTotal = .GetProperty("CellTotal")
                                    cSetCellUserString = .GetMethod("SetCellUserString")
                                End With
                                iDisplayFailures += 1
                                backLightTableThread = Nothing
                                Exit Sub
                            End Try

                            dpLog("Display Light Table ready to Sleep", "", False)
                            ' Sleeps with no timeout. It wakes when
                            ' backgroundCreateLightTableThread calls Interrupt, and the handler
                            ' below sends control back to the top of the While.
                            Thread.Sleep(-1)
                        End With
                    Else
                        'image changed before we got a chance
                    End If
                Catch ex As Threading.ThreadInterruptedException
                    ' Interruption is the expected wake-up. Falling through returns to the top of
                    ' the While for a fresh generation snapshot and pass.
                    dpLog("Display Light Table got interrupted!", ex.Message, True)

                Catch ex As Exception
                    dpLog("In Background Light Table Display", ex.Message, True)
                End Try
            End While

        Catch ex As Exception
            dpLog("Initializing background Light Table Thread", ex.Message, True)
        End Try
    End Sub
    ''' <summary>
    ''' Body of the preview worker. It peeks at the head of cFolders under the lock, does the slow
    ''' work without the lock, and removes index 0 afterwards. Producers only append, and in this
    ''' module only this loop removes from cFolders, so index 0 is still the item it peeked.
    ''' </summary>
    Public Sub backgroundGeneratePreviews()
        ' Creates and disposes one image, once per process, before this thread builds any preview.
        Static bDummyInitialization As Boolean = False
        If Not bDummyInitialization Then
            Dim myDummy As New Atalasoft.Imaging.AtalaImage
            myDummy.Dispose()
            bDummyInitialization = True
        End If
        While True
            Try
                Dim curitem As New imageInfo
                If Not cFolders Is Nothing AndAlso cFolders.Count > 0 Then
                    Dim iListCount As Integer
                    SyncLock cFolders.SyncRoot
                        iListCount = cFolders.Count
                        If iListCount > 0 Then
                            curitem = CType(cFolders.Item(0), imageInfo)
                        End If
                    End SyncLock
                    If iListCount > 0 Then
                        Dim sFileName As String = curitem.sFileName
                        Dim cfolder As DirectoryInfo
                        Dim cfile As FileInfo
                        ' A folder name gets its top-level image files previewed; subfolders are
                        ' not entered. Files whose preview is already usable are skipped, and a
                        ' failure on one file is ignored so the rest are still processed.
                        If IO.Directory.Exists(sFileName) Then
                            cfolder = New DirectoryInfo(sFileName)
                        ElseIf IO.File.Exists(sFileName) Then
                            cfile = New FileInfo(sFileName)
                        End If
                        If IO.Directory.Exists(sFileName) = True AndAlso cfolder.Exists Then
                            fBackDirInfo = cfolder
                            Dim files() As FileInfo = cfolder.GetFiles
                            For Each cfile In files

                                If dpImaging.IsImageFile(cfile.FullName) = imgCode.eImageType.dp_image AndAlso Not imgCode.imgPreviewOkay(cfile.FullName, Nothing) Then

                                    Try

                                        imgCode.imgBackGeneratePreview((cfile.FullName), 0, True, Nothing, Nothing)
                                        backSetStatus("", "", "Built thumbnail for: " & cfile.Name, True)

                                    Catch ex As Exception
                                    End Try
                                End If

                            Next
                            SyncLock cFolders.SyncRoot
                                cFolders.RemoveAt(0)
                            End SyncLock
                        ElseIf IO.File.Exists(sFileName) = True AndAlso cfile.Exists Then

                            If dpImaging.IsImageFile(cfile.FullName) = imgCode.eImageType.dp_image Then
                                If Not imgCode.imgPreviewOkay(cfile.FullName, Nothing) Then
                                    Try

                                        Dim myDpWorkspace As New dpWorkspace
                                        ' For a single file, the preview is built into a workspace
                                        ' that is passed on to backgroundSetCell. The cell is then
                                        ' drawn without reading the preview file back from disk.
                                        Dim myTempImage As clImage = imgCode.imgBackGeneratePreview(cfile.FullName, 0, True, Nothing, myDpWorkspace)
                                        If Not myTempImage Is Nothing Then
                                            backSetStatus("", "", "Thumbnail for: " & cfile.Name, True)
                                        End If
                                        If Not myTempImage Is Nothing AndAlso curitem.bDisplay Then
                                            ' The cell is drawn only if the generation captured
                                            ' when the request was queued is still current. lIndex
                                            ' becomes cell + 1, so cell 0 shows as image 1 unless
                                            ' the cell's stored user data overrides it.
                                            If m_LightTableGeneration = curitem.iGeneration Then
                                                myTempImage.lIndex = curitem.iCell + 1
                                                backgroundSetCell(curitem.iCell, m_LightTableGeneration, myTempImage, myDpWorkspace)
                                            End If
                                        End If


                                    Catch ex As Exception
                                    End Try
                                End If
                                SyncLock cFolders.SyncRoot
                                    cFolders.RemoveAt(0)
                                End SyncLock
                            End If
                        Else
                            ' A name that is neither an existing folder nor an existing file is
                            ' dropped from the queue.
                            SyncLock cFolders.SyncRoot
                                cFolders.RemoveAt(0)
                            End SyncLock
                        End If

                    End If

                Else
                    ' The event is reset before the emptiness recheck. A producer that adds and
                    ' sets after this point still wakes the WaitOne, so no request is lost between
                    ' the check and the wait.
                    zBackNeedPreviews.Reset()
                    If cFolders Is Nothing OrElse cFolders.Count = 0 Then
                        zBackNeedPreviews.WaitOne()
                    End If
                    zBackNeedPreviews.Reset()
                End If
            Catch ex As Exception
                dpLog("Error in Generate preview loop", ex.Message, True)
            End Try
        End While

    End Sub
    ''' <summary>
    ''' Aborts each worker thread that has been started. The fields keep their thread objects.
    ''' </summary>
    Public Sub backgroundThreadEnd()
        Try
            If Not backThread Is Nothing Then
                backThread.Abort()
            End If
            If Not backCacheThread Is Nothing Then
                backCacheThread.Abort()
            End If
            If Not backLightTableThread Is Nothing Then
                backLightTableThread.Abort()
            End If
            If Not backLoadImageThread Is Nothing Then
                backLoadImageThread.Abort()
            End If
            If Not backCatalogThread Is Nothing Then
                backCatalogThread.Abort()
            End If
        Catch ex As Exception
            dpLog("Error ending background threads.", "", True)
        End Try
    End Sub
    ''' <summary>
    ''' Returns a snapshot of the grid generation. Callers can later test it with CheckLTGeneration
    ''' or pass it to backgroundCreatePreviewThread.
    ''' </summary>
    Function backgroundGetLTGeneration() As Integer
        Return m_LightTableGeneration
    End Function

    ''' <summary>
    ''' Records the requested image and wakes the loader, starting the loader on the first call. The
    ''' Thread-LoadSlides setting is read on each call.
    ''' </summary>
    Sub backgroundCreateLoadImageThread(ByRef sSetname As String, ByVal sImageName As String)
        Static bJustChecking As Boolean
        If GetSetting(DP.dpLicense_Renamed.AppName, "Performance", "Thread-LoadSlides", "True") = "False" Then
            Exit Sub
        End If
        Try
            m_LoadImageDesired = sImageName

            If backLoadImageThread Is Nothing Then
                backLoadImageThreadStart = New Threading.ThreadStart(AddressOf backgroundLoadImage)
                backLoadImageThread = New Threading.Thread(backLoadImageThreadStart)
                backLoadImageThread.Name = "LoadImageThread"
                backLoadImageThread.IsBackground = True
                backLoadImageThread.Priority = System.Threading.ThreadPriority.Normal
                backLoadImageThread.ApartmentState = Threading.ApartmentState.STA
                backLoadImageThread.Start()
                dpLog("Started Background Load Image thread with image: ", sImageName, True)
            Else
                ' With an AutoResetEvent, several sets before the loader waits count as one
                ' wake-up. That is enough here because the loader compares names rather than
                ' counting requests.
                zBackNeedLoad.Set()
            End If
            bJustChecking = True
        Catch ex As Exception
            dpLog("Error creating light table thread", ex.Message, True)
        End Try
    End Sub

    ''' <summary>
    ''' Body of the loader thread. It loads the image named by m_LoadImageDesired whenever that
    ''' differs from m_LoadImageCurrent, then publishes the workspace and name; otherwise it waits
    ''' on zBackNeedLoad. threadDead checks between the steps let an abort end the loop.
    ''' </summary>
    Private Sub backgroundLoadImage()
        Dim tmpLoadImage As New clImage
        ' Creates and disposes one image, once per process, before this thread loads anything.
        Static bDummyInitialization As Boolean = False
        If Not bDummyInitialization Then
            Dim myDummy As New Atalasoft.Imaging.AtalaImage
            myDummy.Dispose()
            bDummyInitialization = True
        End If
        Dim iError As Integer
        Dim ImageDisplayInfo As imgCode.imgDisplayInfo

        While True
            Try
                If threadDead() Then
                    Exit While
                End If
                Dim sTempTmpImageName As String
                If Not m_LoadImageDesired Is Nothing AndAlso m_LoadImageDesired <> "" Then
                    If m_LoadImageDesired <> m_LoadImageCurrent Then
                        GoTo Load_NOW
                    End If
                End If
                zBackNeedLoad.Reset()
                If Not threadDead() Then
                    ' The name test is repeated after the Reset. A request that arrived between
                    ' the first test and the Reset is then loaded rather than waited past.
                    If m_LoadImageDesired Is Nothing OrElse m_LoadImageDesired = "" OrElse m_LoadImageDesired = m_LoadImageCurrent Then
                        zBackNeedLoad.WaitOne()
                    End If
                Else
                    Exit While
                End If

                If Not threadDead() Then
                    zBackNeedLoad.Reset()
                Else
                    Exit While
                End If
                ' After a wake-up the loop goes round again, so the name test at the top decides
                ' whether a load follows.
                GoTo Keep_Looping
Load_NOW:
                ImageDisplayInfo.outputType = "Monitor"
                tmpLoadImage = New clImage
                tmpLoadImage.Init(m_LoadImageDesired, True)
                ' The requested name is copied before the load, so a newer request that arrives
                ' during the load can be detected afterwards.
                sTempTmpImageName = m_LoadImageDesired
                If threadDead() Then
                    Exit While
                End If
                Dim myImageSizeReal As imageDB.ImageMetaData = Nothing
                Dim myLoadWorkspace As New dpWorkspace
                ' Loads at full size into a new workspace. The published m_LoadImage is not
                ' replaced until the load has finished.
                iError = tmpLoadImage.LoadFile(myLoadWorkspace, -1, imgCode.imageType.dp_image, ImageDisplayInfo, False, False, myImageSizeReal, False)
                If threadDead() Then
                    Exit While
                End If
                ' The result is published only if no newer request replaced the name during the
                ' load. Otherwise it is dropped, and the next turn loads the newer name. The
                ' workspace is assigned before the current name and the zBackLoaded signal.
                If iError = 0 AndAlso sTempTmpImageName = m_LoadImageDesired Then
                    m_LoadImage = myLoadWorkspace
                    If Not imgCode.imgIsValid(m_LoadImage.Image) AndAlso dpIsGALNORIA() Then
                        MsgBox("Panic: invalid Image loaded")
                    End If
                    m_LoadImageCurrent = sTempTmpImageName
                    zBackLoaded.Set()
                End If
Keep_Looping:
            Catch ex As Threading.ThreadAbortException
                dpLog("Got a thread abort in load image", "", True)
                Exit While
            Catch ex As Exception
                dpEx(ex, "Background image load.", False)
            End Try
        End While
    End Sub
    ''' <summary>
    ''' Name whose image is in the published workspace; compare it with backGetImageDesired to see
    ''' whether the latest request has been loaded.
    ''' </summary>
    Public Function backGetImageCurrent() As String
        backGetImageCurrent = m_LoadImageCurrent
    End Function
    Public Function backGetImageDesired() As String
        backGetImageDesired = m_LoadImageDesired
    End Function
    ''' <summary>
    ''' Clearing the current name makes the loader treat the desired image as not loaded, so its
    ''' next wake reloads it.
    ''' </summary>
    Public Sub backClearImageCurrent()
        m_LoadImageCurrent = ""
    End Sub
    ''' <summary>
    ''' With no desired name, the loader waits instead of loading.
    ''' </summary>
    Public Sub backClearImageDesired()
        m_LoadImageDesired = ""
    End Sub
    ''' <summary>
    ''' Returns the workspace that the load thread last published; it holds the image named by
    ''' backGetImageCurrent.
    ''' </summary>
    Public Function backGetImageBitmap() As dpWorkspace
        backGetImageBitmap = m_LoadImage
    End Function
    ''' <summary>
    ''' Shows status text on the main window from any thread. Background callers are ignored while
    ''' the main window is in preview. A call that arrives while another is still inside is dropped,
    ''' not queued.
    ''' </summary>
    Public Sub backSetStatus(ByVal sLeft As String, ByVal sMiddle As String, ByVal sRight As String, ByVal bBackground As Boolean, Optional ByVal bRefresh As Boolean = False)
        Static bInSetStatus As Boolean = False
        ' Before the main window exists (the setup wizard catalogs from IniInit) there is no status bar.
        If resCode.fMain Is Nothing OrElse (bBackground AndAlso resCode.fMain.bInPreview) Then
            Exit Sub
        End If

        ' The guard is a plain static flag shared by all threads. It is cleared in the Finally, so
        ' an exception does not leave the status bar blocked.
        If bInSetStatus = True Then
            Exit Sub
        Else
            bInSetStatus = True
        End If
        Try


            ' Off the UI thread, the text is posted with BeginInvoke, which returns without
            ' waiting for the UI thread to run it.
            If resCode.fMain.InvokeRequired Then
                Dim m As foreSetStatusDelegate
                Dim oArgs(2) As Object
                Try
                    m = New foreSetStatusDelegate(AddressOf foreSetStatus)
                    oArgs(0) = sLeft
                    oArgs(1) = sMiddle
                    oArgs(2) = sRight
                    resCode.fMain.BeginInvoke(m, oArgs)
                Catch ex As ThreadInterruptedException
                    dpEx(ex, "Okay error woken up thread", False)
                Catch ex As Exception
                    dpEx(ex, "In Invoke of status bar", False)
                Finally
                End Try
            Else
                Call resCode.fMain.SetMainStatus(sLeft, sMiddle, sRight)
            End If
        Catch ex As Exception
            dpEx(ex, "In setting status bar", False)
        Finally
            If bRefresh Then
                DP.dpDoEvents()
            End If
            bInSetStatus = False
        End Try
    End Sub

    ''' <summary>
    ''' Target of the BeginInvoke above, run on the main window's thread. It writes the text only
    ''' when no further marshalling is needed.
    ''' </summary>
    Private Sub foreSetStatus(ByVal sLeft As String, ByVal sMiddle As String, ByVal sRight As String)
        Try

            If resCode.fMain.InvokeRequired Then
                Exit Sub
            Else
                Call resCode.fMain.SetMainStatus(sLeft, sMiddle, sRight)
            End If
        Catch ex As Exception
            dpEx(ex, "Error in foreground status", False)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Reads a cell's integer user data. Off the control's thread the call goes through reflection;
    ''' on that thread it is made directly. If the call throws, the failure is logged and -1 is
    ''' returned.
    ''' </summary>
    Function backGetCellUserData(ByRef cImgList As AxIMGLISTLib.AxImgList, ByVal iCell As Integer) As Integer
        Dim iRet As Integer = 0
        Try
            If cImgList.InvokeRequired Then
                Dim cGetCellUserData As System.Reflection.MethodInfo
                Dim reflectgetCellUserDataArgs() As Object

                Dim cLightTableType As System.Type = cImgList.GetType

                cGetCellUserData = cLightTableType.GetMethod("GetCellUserData")
                ReDim reflectgetCellUserDataArgs(CInt(cGetCellUserData.GetParameters.Length - 1))

                reflectgetCellUserDataArgs(0) = CShort(iCell)
                iRet = cGetCellUserData.Invoke(cImgList, reflectgetCellUserDataArgs)
            Else
                iRet = cImgList.GetCellUserData(CShort(iCell))
            End If
            backGetCellUserData = iRet
        Catch ex As Exception
            dpLog("ERROR Getting cell data for: " & iCell.ToString & " :: ", ex.Message & vbCr & ex.StackTrace, True)
            backGetCellUserData = -1
        End Try
    End Function
    ''' <summary>
    ''' Aborts the loader and clears its field, so the next backgroundCreateLoadImageThread starts a
    ''' new loader. The loader's ThreadAbortException handler logs the abort and leaves its loop.
    ''' </summary>
    Sub backLoadImageThreadEnd()
        Try
            If backLoadImageThread Is Nothing Then Exit Sub
            backLoadImageThread.Abort()
            backLoadImageThread = Nothing
        Catch ex As Exception
            dpEx(ex, "Error when trying to abort background thread!", False)
        End Try
    End Sub

    ''' <summary>
    ''' Queues a folder or file for cataloging and wakes the catalog worker. Names that fail
    ''' DirectoryValid are not queued. The Thread-Catalog setting is read only until the queue
    ''' exists, and duplicates are matched on sFileName among items still queued.
    ''' </summary>
    Sub backgroundCreateCatalogThread(ByRef sFolderName As String, ByVal bForce As Boolean, ByVal bRecursive As Boolean)
        dpLog("About to catalog: " & sFolderName & " with Force: " & bForce.ToString, " and Recurse: " & bRecursive.ToString, True)
        If cCatalogFolders Is Nothing Then
            If GetSetting(DP.dpLicense_Renamed.AppName, "Performance", "Thread-Catalog", "True") = "False" Then
                Exit Sub
            End If
            cCatalogFolders = New ArrayList
        End If
        If RalroMex.dpUtil.Files.DirectoryValid(sFolderName) Then
            Dim item, newItem As imageInfo
            newItem = Nothing
            newItem.sFileName = sFolderName
            newItem.bForce = bForce
            newItem.bRecurse = bRecursive
            SyncLock cCatalogFolders.SyncRoot
                Dim bAdd As Boolean = True
                For Each item In cCatalogFolders
                    If item.sFileName = sFolderName Then
                        bAdd = False
                        Exit For
                    End If
                Next
                If bAdd Then
                    cCatalogFolders.Add(newItem)
                End If
            End SyncLock
        Else
            Exit Sub
        End If
        Try
            If backCatalogThread Is Nothing Then
                backCatalogThreadStart = New Threading.ThreadStart(AddressOf backgroundCatalog)
                ' Thread construction has its own handler, so a failure leaves the field Nothing
                ' and is logged instead of started.
                Try
                    backCatalogThread = New Threading.Thread(backCatalogThreadStart)
                Catch ex As Exception
                    dpEx(ex, "Starting new thread for cataloging", False)
                End Try
                If backCatalogThread Is Nothing Then
                    dpLog("No background catalog thread object", "", True)
                Else
                    backCatalogThread.Name = "CatalogThread"
                    backCatalogThread.IsBackground = True
                    backCatalogThread.Priority = System.Threading.ThreadPriority.Lowest
                    backCatalogThread.ApartmentState = Threading.ApartmentState.STA
                    backCatalogThread.Start()
                End If
            End If
            ' The event is set on each call that passes DirectoryValid, including a duplicate, so
            ' a worker waiting on an empty queue resumes.
            zBackNeedCatalog.Set()
        Catch ex As Exception
            dpLog("Fatal error cataloging images", ex.Message, True)
        End Try
    End Sub
    ''' <summary>
    ''' Body of the catalog worker. It takes the head item and catalogs either the folder's
    ''' top-level image files or the single file. When bRecurse is set it appends the subfolders to
    ''' the queue, and then it removes the processed item by value.
    ''' </summary>
    Sub backgroundCatalog()
        Static bDummyInitialization As Boolean = False
        If Not bDummyInitialization Then
            Dim myDummy As New Atalasoft.Imaging.AtalaImage
            myDummy.Dispose()
            bDummyInitialization = True
        End If
        ' The thumbnail_when_cataloging setting is read once, when the worker starts, and
        ' converted with CBool. A later change to it reaches only a worker started after the
        ' change.
        Dim bGeneratePreview As Boolean = CBool(GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "thumbnail_when_cataloging", "false"))
        While True
            Try
                Dim curitem As imageInfo
                If Not cCatalogFolders Is Nothing AndAlso cCatalogFolders.Count > 0 Then
                    Dim iListCount As Integer
                    SyncLock cCatalogFolders.SyncRoot
                        iListCount = cCatalogFolders.Count
                        If iListCount > 0 Then
                            curitem = CType(cCatalogFolders.Item(0), imageInfo)
                        End If
                    End SyncLock
                    If iListCount > 0 Then

                        Dim sFileName As String = curitem.sFileName
                        Dim cfolder As DirectoryInfo
                        Dim cfile As FileInfo
                        If IO.Directory.Exists(sFileName) Then
                            cfolder = New DirectoryInfo(sFileName)
                        ElseIf IO.File.Exists(sFileName) Then
                            cfile = New FileInfo(sFileName)
                        End If


                        If IO.Directory.Exists(sFileName) = True AndAlso cfolder.Exists Then
                            Try
                                Dim cFolderFiles() As FileInfo
                                cFolderFiles = cfolder.GetFiles
                                For Each cfile In cFolderFiles
                                    Dim curImage As New clImage

                                    If dpImaging.IsImageFile(cfile.FullName) = imgCode.eImageType.dp_image Then
                                        Try
                                            curImage.Init(cfile.FullName, True)
                                            ' bForce is passed through to MetaLoad for each image.
                                            ' A failure on one file is logged, and the loop
                                            ' continues with the next file.
                                            curImage.MetaLoad(DP.DPDB.dbSession, curitem.bForce, True, False, True)
                                            backSetStatus("", "", "Cataloged: " & cfile.Name, True)
                                            If (bGeneratePreview) Then
                                                imgCode.imgBackGeneratePreview(cfile.FullName, 0, True, Nothing, Nothing)
                                            End If
                                        Catch ex As Exception
                                            dpLog("Failed to catalog image: ", curImage.sFullPath, True)
                                        End Try

                                    End If

                                Next
                                ' Subfolders go to the end of the queue, so the tree is walked
                                ' breadth-first. iGeneration counts depth here: the root is 0, a
                                ' child 1 and a grandchild 2.
                                If curitem.bRecurse Then
                                    Dim cSubFolders() As DirectoryInfo = cfolder.GetDirectories
                                    Dim fFolder As DirectoryInfo
                                    Dim iNewItem As imageInfo
                                    For Each fFolder In cSubFolders
                                        iNewItem = Nothing
                                        iNewItem.bRecurse = curitem.bRecurse
                                        iNewItem.sFileName = fFolder.FullName
                                        iNewItem.bDisplay = curitem.bDisplay
                                        iNewItem.bForce = curitem.bForce
                                        iNewItem.iGeneration = curitem.iGeneration + 1
                                        SyncLock cCatalogFolders.SyncRoot
                                            cCatalogFolders.Add(iNewItem)
                                        End SyncLock
                                    Next

                                End If
                            Catch ex As Exception
                                dpEx(ex, "Error enumerating folder: " & curitem.sFileName, False)
                            End Try
                        ElseIf IO.File.Exists(sFileName) = True AndAlso cfile.Exists Then
                            Try
                                ' Test to see if the File is an image of any form
                                If dpImaging.IsImageFile(cfile.FullName) = imgCode.eImageType.dp_image Then
                                    ' If so, first catalog it
                                    Try
                                        Dim cImage As New clImage
                                        cImage.Init(cfile.FullName, True)
                                        ' Single files are also written with AddImage. When
                                        ' MetaSaveCount is not above 0, the count is raised and
                                        ' the write runs under DP.MetaSaveLock, and the count is
                                        ' lowered inside that lock. Otherwise the write runs
                                        ' without taking the lock.
                                        cImage.MetaLoad(DP.DPDB.dbSession, curitem.bForce, True, False, True)
                                        If DP.MetaSaveCount <= 0 Then
                                            DP.MetaSaveCount += 1
                                            SyncLock DP.MetaSaveLock
                                                DP.DPDB.AddImage(cImage, True)
                                                DP.MetaSaveCount -= 1
                                            End SyncLock
                                        Else
                                            DP.DPDB.AddImage(cImage, True)
                                        End If
                                        backSetStatus("", "", "Cataloged: " & cfile.Name, True)

                                    Catch ex As Exception
                                        dpLog("Failed to catalog image: ", cfile.FullName, True)
                                    End Try
                                End If
                            Catch ex As Exception
                                dpEx(ex, "Error checking file: " & sFileName, False)
                            End Try

                        End If

                    End If
                    SyncLock cCatalogFolders.SyncRoot
                        ' Remove matches by value, and structure equality compares each field. The
                        ' first element equal to curitem is the head, since it was peeked from
                        ' index 0, so the head is what is removed.
                        cCatalogFolders.Remove(curitem)
                    End SyncLock
                Else
                    ' The event is reset before the emptiness recheck, so a request added and
                    ' signalled after this point still wakes the WaitOne.
                    zBackNeedCatalog.Reset()
                    If cCatalogFolders Is Nothing OrElse cCatalogFolders.Count = 0 Then
                        zBackNeedCatalog.WaitOne()
                    End If
                    zBackNeedCatalog.Reset()
                End If
            Catch ex As Exception
                dpLog("Error in Cataloging loop", ex.Message, True)
            End Try
        End While
    End Sub
    ''' <summary>
    ''' Compares the current thread's ThreadState with AbortRequested and Aborted. When neither
    ''' matches, the function returns the Boolean default, False.
    ''' </summary>
    Private Function threadDead() As Boolean
        If System.Threading.Thread.CurrentThread.ThreadState = Threading.ThreadState.AbortRequested Or System.Threading.Thread.CurrentThread.ThreadState = Threading.ThreadState.Aborted Then
            Return True
        End If
    End Function
    ''' <summary>
    ''' Returns the same live value as backgroundGetLTGeneration.
    ''' </summary>
    Function GetLTGeneration() As Integer
        Return m_LightTableGeneration
    End Function
    ''' <summary>
    ''' True while the snapshot still equals the live generation. One backgroundLightTableAbort
    ''' makes each earlier snapshot return False. The read takes no lock; the cell writers repeat
    ''' the check under m_LightTableLock just before writing.
    ''' </summary>
    Function CheckLTGeneration(ByVal myGeneration As Integer) As Boolean
        If myGeneration = m_LightTableGeneration Then
            Return True
        Else
            Return False
        End If

    End Function
End Module
