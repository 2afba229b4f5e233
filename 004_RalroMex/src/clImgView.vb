' Builds and maintains a thumbnail grid on an AxImgList control. It turns a folder's files, or a
' supplied list, into clImage entries stored in ImgCollection under dpKey of a 1-based lIndex,
' pairs them with catalog records loaded through XPO, hides raw files that have a JPEG partner
' when that setting is on, and paints each cell's caption, bitmap, highlight and glyphs. Each
' painted cell carries its entry's lIndex as user data and the file's full path as user string,
' and GetImageObject, GetSelected, RotateSelected and EditSelected map a cell back to its entry
' through dpKey of that user data. DisplayFolder and ReDisplay lay out caption-only cells and
' start the background light-table thread, while SetCell fills one cell's bitmap from a preview
' file, a thumbnail or a full image load. The selection commands (tag, mail, event, delete,
' rotate, edit) start by gathering the selected entries with GetSelected, and BindToDisplay must
' run before anything touches ImgList.
Option Explicit On
Public Class clImgView

    ''' <summary>
    ''' Catalog records for the folder being shown, filled by DisplayFolder with records whose
    ''' FullPath matches the folder prefix and sorted to match the file order, so FindMeta can walk
    ''' it in step with the files and the capture-date orders can take their sequence from it.
    ''' </summary>
    Private p_Images As DevExpress.Xpo.XPCollection
    ''' <summary>
    ''' When True, GetImageObject looks an entry up by its position in ImgCollection instead of by
    ''' the key built from the cell's user data.
    ''' </summary>
    Private bDebug As Boolean = False
    ''' <summary>
    ''' Status codes used inside SetCell; only dp_Err_OK is tested, to decide whether a thumbnail
    ''' that loaded is sized and painted.
    ''' </summary>
    Public Enum eErr
        dp_Err_OK = 0
        dp_Err_NoImage
        dp_Err_LoadImage
    End Enum
    'pretty constants for the glyphs
    Public Enum GlyphNumber As Short
        ''' <summary>
        ''' Each value is passed as the glyph index to SetCellGlyph, and initGlyphs registers glyph
        ''' i from the i-th image of fMain.lstGlyphs, so these numbers must stay in step with the
        ''' order of that image list.
        ''' </summary>
        glyph_exif = 18
        glyph_iptc = 17
        glyph_gps = 10
        glyph_log = 16
        glyph_flash = 15
        glyph_ecomp = 14
        glyph_tone = 13
        glyph_audio = 9
        glyph_raw = 8
        glyph_low_tone = 21
        glyph_no_exif = 26
    End Enum

    ''' <summary>
    ''' Selects, inside DisplayFolder, the comparer that orders the files, the sort columns of the
    ''' catalog query, and the matching rule used by FindMeta; SORT_PRIORITY_DESCENDING is first
    ''' ordered like name ascending and then re-sorted with comparePriority.
    ''' </summary>
    Public Enum SortOrderValue
        SORT_DATE_ASCENDING
        SORT_DATE_DESCENDING
        SORT_NAME_ASCENDING
        SORT_NAME_DESCENDING
        SORT_CAPTURE_DESCENDING
        SORT_CAPTURE_ASCENDING
        SORT_PRIORITY_DESCENDING
    End Enum
    ''' <summary>
    ''' Set by callers before DisplayFolder runs; DisplayFolder and FindMeta both read it, so
    ''' changing it between those steps would break the assumption that files and catalog records
    ''' arrive in the same order.
    ''' </summary>
    Friend SortOrder As SortOrderValue


    'private vars to this class
    'integer constant values
    Private Const gDesiredHorizontalSpacing As Short = 3
    Private Const gDesiredVerticalSpacing As Short = 3
    Private Const gDesiredSlidesWide As Short = 5
    Private Const gDesiredSlidesHigh As Short = 4
    ''' <summary>
    ''' Caps the column count in SetDisplayParameters: the control's width divided by this value is
    ''' the most columns allowed when an area column count is set.
    ''' </summary>
    Private Const gMinSlideWidth As Short = 128
    Private Const gMinSlideHeight As Short = 84
    Private Const gSlideEdges As Short = 30
    Private Const gSlideTopBottom As Short = 25
    ''' <summary>
    ''' Space reserved for the vertical scroll bar, shared out evenly between the columns when
    ''' SetDisplayParameters works out the cell width.
    ''' </summary>
    Private Const SCROLL_BAR_WIDTH As Short = 20
    Private Const cCellBorder As Short = 3

    'class object variables
    Private gSlideBackground As Integer
    'class calculated vars
    Private mvarCalcCols As Short
    ''' <summary>
    ''' Cell height and width in pixels, computed by SetDisplayParameters and handed to
    ''' ImgList.SetDimensions in DisplayFolder.
    ''' </summary>
    Private mvarVertical As Integer
    Private mvarHorizontal As Integer

    ''' <summary>
    ''' Path of the folder scanned last; when DisplayFolder gets the same path again it keeps the
    ''' existing FileFolder instead of creating a new DirectoryInfo.
    ''' </summary>
    Private currentPath As String

    ''' <summary>
    ''' Backing field of ImgCollection; the constructor points it at a synchronized wrapper, and
    ''' DisplayCollection can later replace it with a caller's list.
    ''' </summary>
    Private mvarpImages As Collections.SortedList
    Private mvarpDefImages As Collections.SortedList
    Private mvarpRawImages As Collections.SortedList
    ''' <summary>
    ''' Both set in BindToDisplay; m_mainform supplies the goto button that DisplayFolder fills
    ''' after each folder load.
    ''' </summary>
    Private m_ctlRasterView As Atalasoft.Imaging.WinControls.WorkspaceViewer
    Private m_mainform As frmMain

    Private mvarimgList As AxIMGLISTLib.AxImgList
    Private bOkaytoDisplay As Boolean = False
    ''' <summary>
    ''' Set for the duration of DisplayFolder and cleared on each exit path, so a nested or repeated
    ''' call returns False at once instead of rebuilding the grid mid-build.
    ''' </summary>
    Private bInShow As Boolean

    Private mvarProofProfile As String

    Private mvarFileFolder As System.IO.DirectoryInfo

    ''' <summary>
    ''' Minimum Meta.Priority that GetAll lets through; ReDisplay sets it to its filter, and
    ''' DisplayFolder resets it to 0 so a new folder shows everything.
    ''' </summary>
    Private iPriorityFilter As Integer
    ''' <summary>
    ''' Catalog query behind a virtual display, stored by DisplayImages; DeleteCollection removes
    ''' records from it when a virtual view-only delete is chosen.
    ''' </summary>
    Friend catalogCollection As DevExpress.Xpo.XPCollection

    ''' <summary>
    ''' Either "Folder" (set by DisplayFolder) or "Virtual" (set by DisplayImages); DeleteCollection
    ''' uses it to decide between asking about files and offering a view-only removal.
    ''' </summary>
    Private displayMode As String

    'folder arrays
    Private aDirectory() As System.IO.FileSystemInfo
    Private aFilesOnly As System.IO.FileSystemInfo
    Private aFiles() As System.IO.FileInfo

    ''' <summary>
    ''' Kept in step with the control by SelectCells, which refills it through GetSelected after
    ''' each selection change.
    ''' </summary>
    Friend mSelectedImages As New Collections.SortedList

    Private hiddenCollection As New Collections.SortedList

    Private hashCollection As New Hashtable

    Friend Property proofProfile() As String
        Get
            proofProfile = mvarProofProfile
        End Get
        Set(ByVal Value As String)
            mvarProofProfile = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter and setter store and return the value exactly as given, including Nothing;
    ''' DisplayFolder treats Nothing as no folder opened yet.
    ''' </summary>
    Public Property FileFolder() As System.IO.DirectoryInfo
        Get
            If IsReference(mvarFileFolder) Then
                FileFolder = mvarFileFolder
            Else
                FileFolder = mvarFileFolder
            End If
        End Get
        Set(ByVal Value As System.IO.DirectoryInfo)
            If IsReference(Value) And Not TypeOf CObj(Value) Is String Then
                mvarFileFolder = Value
            Else
                mvarFileFolder = Value
            End If
        End Set
    End Property


    ''' <summary>
    ''' Every cell operation in this class goes through this control, so it must be set (by
    ''' BindToDisplay) before DisplayFolder, SetCell or any selection helper is called.
    ''' </summary>
    Friend Property ImgList() As AxIMGLISTLib.AxImgList
        Get
            ImgList = mvarimgList
        End Get
        Set(ByVal Value As AxIMGLISTLib.AxImgList)
            mvarimgList = Value
        End Set
    End Property

    ''' <summary>
    ''' Entries are keyed by dpKey(lIndex), and a painted cell stores that lIndex as its user data,
    ''' which is how cells find their entries again.
    ''' </summary>
    Friend Property ImgCollection() As Collections.SortedList
        Get
            Return mvarpImages
        End Get
        Set(ByVal Value As Collections.SortedList)
            mvarpImages = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the first caption line as Str(lIndex), a space and the title; Str gives positive
    ''' numbers a leading space, so index 12 with title IMG_0001.JPG yields " 12 IMG_0001.JPG".
    ''' </summary>
    Public Function MakeCaption(ByRef cell As Integer, ByRef tmpImage As clImage) As String
        Static btmpTitle As Boolean
        Static bInit As Boolean = False
        If Not bInit Then
            ' The Static flags keep their values for the life of this instance, so the
            ' ShowExtension setting is read once and later changes to it are not picked up by this
            ' instance.
            If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "ShowExtension", "1")) Then
                btmpTitle = True
            Else
                btmpTitle = False
            End If
            bInit = True
        End If
        If btmpTitle Then
            MakeCaption = Str(tmpImage.lIndex) & " " & tmpImage.sTitle
        Else
            ' With extensions turned off, the title is passed through imgCode.imgNickName before
            ' being appended.
            MakeCaption = Str(tmpImage.lIndex) & " " & imgCode.imgNickName(tmpImage.sTitle)
        End If

    End Function

    ''' <summary>
    ''' Produces the three-line cell caption separated by vbCr: index and title, then the modified
    ''' date and time, then the file size with thousands separators, for example 1234567 bytes shows
    ''' as "1,234,567 bytes".
    ''' </summary>
    Public Function MakeCaptionLong(ByVal cell As Integer, ByVal tmpimage As clImage) As String
        Dim sCaption As String
        Dim dImageTime As Date = Nothing


        'bump the first line down two to allow the glyphs
        sCaption = MakeCaption(cell, tmpimage)

        ' #12:00:00 AM# is the default Date value, so a Meta whose FileModifiedUTC was never
        ' filled is handled the same as a missing Meta and the file system is asked instead.
        If tmpimage.Meta Is Nothing OrElse tmpimage.Meta.FileModifiedUTC = #12:00:00 AM# Then
            'make sure the imageinfo is updated to the latest info
            Dim objFile As System.IO.FileInfo
            objFile = New System.IO.FileInfo(tmpimage.sFullPath)

            ' The file-system path uses LastWriteTime, which is already local time, while the
            ' catalog path below has to convert from UTC.
            Return sCaption & vbCr & objFile.LastWriteTime.ToShortDateString & "," & _
            Format(objFile.LastWriteTime.ToShortTimeString, "") & vbCr & _
            Format(objFile.Length, "###,###,###") & " bytes"
        Else

            ' Catalog times are stored as UTC and converted with ToLocalTime so both branches show
            ' local time.
            dImageTime = tmpimage.Meta.FileModifiedUTC
            dImageTime = dImageTime.ToLocalTime

            Return sCaption & vbCr & dImageTime.ToShortDateString & "," & _
                        Format(dImageTime.ToShortTimeString, "") & vbCr & _
                        Format(tmpimage.Meta.FileLength, "###,###,###") & " bytes"
        End If

    End Function

    ''' <summary>
    ''' A CellNumber of -1 with CellValue 1 or 0 is how SelectAll and ClearSelected act on the whole
    ''' grid; the result of ImgList.SelectCell is passed back unchanged.
    ''' </summary>
    Friend Function SelectCells(ByVal CellNumber As Short, ByVal CellValue As Short) As Boolean

        Dim bGotCells As Boolean = ImgList.SelectCell(CellNumber, CellValue)

        ' Refreshes the cached selection right after the control changes, so mSelectedImages
        ' matches what is highlighted.
        GetSelected(mSelectedImages)

        SelectCells = bGotCells

    End Function

    ''' <summary>
    ''' Maps a cell number to its entry through the cell's user data; a user data value of 0 or less
    ''' gives Nothing, and any exception also gives Nothing.
    ''' </summary>
    Friend Function GetImageObject(ByVal cell As Integer) As clImage

        Dim _userdata As Integer
        Dim tmpImage As New clImage
        Dim cellindex As Integer

        Try
            ' The range test uses ImgCollection.Count rather than the control's CellTotal; a cell
            ' outside that range falls through and returns the empty clImage created in the
            ' declaration above.
            If (cell > -1) And (cell < ImgCollection.Count) Then
                _userdata = Background.backGetCellUserData(ImgList, cell)
                If _userdata <= 0 Then
                    GetImageObject = Nothing
                    Exit Function
                End If

                If Not bDebug Then
                    ' The user data holds the entry's lIndex, so dpKey of it rebuilds the
                    ' collection key.
                    tmpImage = ImgCollection.Item(dpKey(_userdata))
                Else
                    tmpImage = ImgCollection.GetByIndex(cell)
                End If


            End If

            GetImageObject = tmpImage

        Catch ex As Exception
            GetImageObject = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Puts an AtalaImage into a cell: the image is turned into a GDI bitmap handle, the long
    ''' caption is rebuilt, and the cell's existing user data is written back so its link to the
    ''' collection entry stays the same.
    ''' </summary>
    Friend Function SetBitmap(ByRef cell As Integer, ByRef ctlImage As Atalasoft.Imaging.AtalaImage) As Boolean

        Dim lErr As Integer
        Dim hBitmap As Integer
        Dim sText As String
        Dim lIndex As Integer
        Dim tmpImage As clImage
        Dim rBitmap As System.Drawing.Bitmap

        Try

            tmpImage = GetImageObject(cell)

            ' Read before SetCell so the same key is passed back and the cell keeps pointing at
            ' the same entry.
            lIndex = Background.backGetCellUserData(ImgList, cell)


            sText = MakeCaptionLong(cell, tmpImage)

            rBitmap = ctlImage.GetBitmap()
            ' GetHbitmap creates a new GDI bitmap on each call, which is why the handle is
            ' released with DeleteObject once SetCell has been given it.
            hBitmap = rBitmap.GetHbitmap().ToInt32

            DP.dpLog("==SetBitmap #: " + cell.ToString + " to: " + hBitmap.ToString, "", False)
            ImgList.SetCell(CShort(cell), hBitmap, sText, lIndex)

            winCode.DeleteObject(hBitmap)

        Catch ex As Exception
            dpEx(ex, "Error setting bitmap for cell: " + cell.ToString, True)
        End Try


    End Function

    ''' <summary>
    ''' The four scroll helpers pass a fixed IMGLISTLib scroll constant to the control; they change
    ''' the view only, not the selection.
    ''' </summary>
    Friend Sub ScrollBottom()
        ImgList.ScrollView(IMGLISTLib.ScrollConstants.dpScrollBottom)
    End Sub

    Friend Sub ScrollTop()
        ImgList.ScrollView(IMGLISTLib.ScrollConstants.dpScrollTop)
    End Sub

    Friend Sub ScrollPageDown()
        ImgList.ScrollView(IMGLISTLib.ScrollConstants.dpScrollPageDown)
    End Sub

    Friend Sub ScrollPageUp()
        ImgList.ScrollView(IMGLISTLib.ScrollConstants.dpScrollPageUp)
    End Sub

    ''' <summary>
    ''' Fills one cell with a bitmap, trying in turn a stored preview file, LoadThumbnail and
    ''' imgLoadPreview, and asking the background code for a preview when those fail. It returns
    ''' True when a bitmap was painted or the cell already had one and bForce is False; when no
    ''' bitmap is found a caption-only cell is painted and the result stays False.
    ''' </summary>
    Public Function SetCell(ByVal cell As Integer, ByRef tmpImage As clImage, ByRef bForce As Boolean) As Boolean
        'This routine gets called many times

        Dim lErr As Integer
        Dim newhBitmap As Integer
        Dim oldCursor As System.Windows.Forms.Cursor
        Dim sData As System.Text.StringBuilder
        Dim tmpWS As dpWorkspace = New dpWorkspace()
        Dim bShowStatus As Boolean = True
        Dim bGotError As Boolean = False
        Dim lCellWidth, lCellHeight As Integer
        Dim sImageFile As String
        Dim tmpFile As System.IO.FileInfo
        Dim bRotated As Boolean
        Dim bNeedLoad As Boolean
        Dim iPriority As Integer

        Try

            ' A missing entry or a file that no longer exists ends the call before any cell is
            ' touched.
            If tmpImage Is Nothing Then
                Return False
            End If

            DP.dpLog("SETCELL BEGIN: ", tmpImage.sFullPath, False)

            If Not System.IO.File.Exists(tmpImage.sFullPath) Then
                Return False
            End If

            If tmpImage.Meta Is Nothing Then
                ' FindMeta marks files it could not match with Cataloged "No", so those skip this
                ' catalog lookup; any other value loads the metadata here so captions, priority
                ' and glyphs can use it.
                If Not tmpImage.Cataloged = "No" Then
                    'need to get the meta info
                    tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)
                End If
            End If

            'reset the bNeedToLoad var
            bNeedLoad = True
            bRotated = False

            Try

                ' Avoids reloading a cell that already shows a bitmap unless the caller forces it,
                ' which keeps repeated cell requests from the control cheap.
                If ImgList.HasImage(cell) And Not bForce Then
                    Return True
                End If

                ' The cell size is read once here and used for all later resizing in this call.
                lCellWidth = ImgList.CellWidth
                lCellHeight = ImgList.CellHeight

                DP.dpLog("SETCELL BEFORE CHECK PREVIEW: ", tmpImage.sFullPath, False)
                ' The stored preview file is the first and cheapest source; if it is missing or
                ' fails to load, bNeedLoad stays True and the full-image path below is tried.
                If imgCode.imgPreviewOkay(tmpImage.sFullPath, Nothing) Then
                    'try to LOAD the thumbnail

                    Try
                        sImageFile = imgCode.imgPreviewPath(tmpImage.sFullPath)

                        ' An empty preview path or a non-zero Load result both count as failure;
                        ' the file is logged and the code carries on to the slower paths.
                        If sImageFile = "" OrElse tmpWS.Load(sImageFile, Atalasoft.Imaging.Codec.JpegScaleFactor.Full) <> 0 Then
                            'we got a problem attaching to the file
                            DP.dpLog("Race condition in Setcell! for image: ", tmpImage.sFullPath, True)
                            DP.dpLog("SETCELL FAILED BITMAP LOAD!: ", tmpImage.sFullPath, False)
                        Else
                            'we got one good
                            bNeedLoad = False
                            DP.dpLog("SETCELL AFTER BITMAP LOAD: ", tmpImage.sFullPath, False)
                        End If
                    Catch ex As Exception
                        bNeedLoad = True
                        dpEx(ex, "Loading thumbnail for: " + tmpImage.sTitle, False)
                    End Try


                End If

                ' bNeedLoad False here means tmpWS already holds the preview image, so the whole
                ' generation block is skipped.
                If Not bNeedLoad Then
                    'we've got a preview!
                    DP.dpLog("SETCELL DONE WITH FIRST BNOIMAGE: ", tmpImage.sFullPath, False)

                Else
                    'Whoa!  looks like we need to update the image! so do it!

                    If IO.File.Exists(tmpImage.sFullPath) AndAlso dpImaging.IsImageFile(tmpImage.sFullPath) = imgCode.eImageType.dp_image Then

                        ' Only files that dpImaging.IsImageFile classifies as dp_image reach this
                        ' block; slide-show files take the ElseIf below, and other types keep
                        ' bNeedLoad True and end up as caption-only cells.
                        Try ' create regular image thumbnails for the cell

                            oldCursor = fMain.Cursor
                            fMain.Cursor = Cursors.WaitCursor
                            If bShowStatus Then
                                Background.backSetStatus("", "", _
                                "Creating thumbnail " & Format((cell + 1), "") & " for: " & tmpImage.sTitle, True, False)
                            End If

                            Try

                                ' A successful LoadThumbnail marks the image as already rotated so
                                ' RotateBitmap is not applied to it a second time below.
                                If tmpImage.LoadThumbnail(tmpWS) Then
                                    bNeedLoad = False
                                    bRotated = True
                                    lErr = 0
                                Else
                                    lErr = eErr.dp_Err_NoImage

                                End If

                            Catch ex As Exception
                                bNeedLoad = True 'we didn't get a preview
                                lErr = eErr.dp_Err_LoadImage
                            End Try

                            Try
                                ' A background preview is requested when JPEG stamps are turned
                                ' off or the thumbnail load failed; the light-table generation
                                ' number is passed along with the cell so later work can be tied
                                ' to the current display.
                                If Not DP.dpSettings_Renamed.UseJPEGStamps Or bNeedLoad Then
                                    Background.backgroundCreatePreviewThread(tmpImage.sFullPath, True, cell, Background.backgroundGetLTGeneration())
                                End If

                            Catch ex As Exception
                                dpEx(ex, "Error starting preview generation for: " & tmpImage.sFullPath, True)
                            End Try

                            ' Reached with a good image only when LoadThumbnail succeeded;
                            ' otherwise the else branch tries imgLoadPreview and, failing that,
                            ' asks for a preview again.
                            If Not bNeedLoad And lErr = eErr.dp_Err_OK Then

                                ' The workspace is checked before sizing because LoadThumbnail can
                                ' report success without leaving a valid image in it.
                                If imgCode.imgIsValid(tmpWS.Image) Then
                                    'transform thumbail to cell size
                                    If Not bRotated Then
                                        tmpImage.RotateBitmap(tmpWS, True, Nothing, True)
                                    End If

                                    imgCode.imgBitmapSizeToFit(tmpWS, lCellWidth, lCellHeight, True, True, imgCode.imageType.dp_image_thumb_any, "")

                                    bNeedLoad = False 'we've created the thumbnail!


                                Else
                                    DP.dpLog("Invalid Image ERROR displaying cell for: " & tmpImage.sFullPath, "", False)
                                End If

                            Else
                                'look for the preview

                                Dim tmpWS2 As dpWorkspace = Nothing

                                If imgCode.imgLoadPreview(tmpWS, tmpImage) Then
                                    bNeedLoad = False
                                Else
                                    ' When no preview is available yet the cell stays
                                    ' caption-only, and bNeedLoad True makes the tail of this
                                    ' method paint it without a bitmap.
                                    Background.backgroundCreatePreviewThread(tmpImage.sFullPath, True, cell, Background.GetLTGeneration())
                                    bNeedLoad = True
                                End If


                            End If

                        Catch ex As Exception

                        Finally
                            ' Restored in Finally so a failed load does not leave the wait cursor
                            ' on the main form.
                            fMain.Cursor = oldCursor
                        End Try

                    ElseIf dpImaging.IsImageFile(tmpImage.sFullPath) = imgCode.eImageType.dp_show Then
                        'Display Show Preview
                        Try
                            ' Slide-show files get a blank 100 by 100 32-bit image so the cell
                            ' still has something to show.
                            tmpWS.Image = New Atalasoft.Imaging.AtalaImage(100, 100, Atalasoft.Imaging.PixelFormat.Pixel32bppBgra)
                        Catch ex As Exception
                            bNeedLoad = True
                            dpEx(ex, "Error setting cell for: " + tmpImage.sFullPath + " to new image.", False)
                        End Try
                    End If

                End If

                ' Assigned here but not read again inside this method.
                tmpFile = New System.IO.FileInfo(tmpImage.sFullPath)

                ' Shared tail for every source: the image is resized, turned into a handle,
                ' painted, and the priority highlight is applied.
                If Not bNeedLoad Then
                    If bShowStatus Then

                        Background.backSetStatus("", "", _
                                    "Loading  thumbnail " & Format((cell + 1), "") & " for: " & tmpImage.sTitle, True, False)

                    End If

                    If Not bNeedLoad AndAlso imgCode.imgIsValid(tmpWS.Image) Then

                        ' Fits the image 3 pixels inside each cell dimension, so a 153 by 107 cell
                        ' receives an image fitted within 150 by 104.
                        lErr = CInt(imgCode.imgBitmapSizeToFit(tmpWS, lCellWidth - 3, lCellHeight - 3, True, True, imgCode.imageType.dp_image_thumb_any, ""))
                        DP.dpLog("SETCELL AFTER RESIZE: ", tmpImage.sFullPath, False)

                        Try
                            If imgCode.imgIsValid(tmpWS.Image) Then
                                ' An exception getting the handle returns False at once, so the
                                ' cell is left as it was.
                                newhBitmap = dpImaging.HBitmap(tmpWS)
                            End If
                        Catch ex As Exception
                            dpEx(ex, "Getting bitmap handle for: " + tmpImage.sFullPath, False)
                            Return False
                        End Try


                        DP.dpLog("SETCELL AFTER GOT HBITMAP: ", tmpImage.sFullPath, False)

                        ' A zero handle means nothing can be painted; the method then returns
                        ' False without touching the cell.
                        If newhBitmap <> 0 Then
                            Try

                                ' Passing tmpImage.lIndex keeps the cell's user data equal to the
                                ' entry's key number, which GetSelected and GetImageObject depend
                                ' on.
                                PaintCell(cell, newhBitmap, tmpImage, tmpImage.lIndex, True)
                                DP.dpLog("SETCELL AFTER PAINTCELL: ", tmpImage.sFullPath, False)
                            Catch ex As Exception
                                dpEx(ex, "Setting cell for image: " + tmpImage.sFullPath, True)
                            End Try

                            ' Records where the entry is shown now, so GotoImage and
                            ' RotateSelected can find the cell from the entry.
                            tmpImage.lDisplayIndex = cell

                            SetCell = True
                        Else
                            SetCell = False
                        End If

                        lErr = eErr.dp_Err_OK
                    End If

                    ' Priority comes from the catalog when Meta exists, otherwise from the ACDSee
                    ' rating tag, read into a StringBuilder and converted with Val.
                    If tmpImage.Meta IsNot Nothing Then
                        iPriority = tmpImage.Meta.Priority
                    Else
                        tmpImage.ReadTag(imgCode.eExifTag.TAG_ACDSEE_RATING, sData, "", False)

                        iPriority = CInt(Val(sData.ToString))
                    End If
                    DP.dpLog("SETCELL AFTER READ PRIORITY TAG: ", tmpImage.sFullPath, False)
                    ' Priorities of 1 or more colour the caption background through
                    ' PaintHighlight, for example a rating of 3 uses the colour of priority entry
                    ' 3, and the metadata is loaded again afterwards.
                    If iPriority > 0 Then
                        PaintHighlight(cell, iPriority.ToString)

                        tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, False)


                    End If
                Else
                    Try
                        ' Handle 0 paints the caption and user data with no bitmap and skips the
                        ' glyphs, leaving a placeholder that a later call can fill.
                        PaintCell(cell, 0, tmpImage, tmpImage.lIndex, True)
                        DP.dpLog("SETCELL AFTER ELSE PAINTCELL: ", tmpImage.sFullPath, False)
                    Catch ex As Exception
                        dpEx(ex, "setting no bitmap in cell for image file: " + tmpImage.sFullPath, True)
                    End Try
                End If

            Catch ex As Exception
                dpEx(ex, "Setting Cell #: " & Str(cell), True)
            Finally

            End Try

        Catch ex As Exception
            dpEx(ex, "Setting Cell #: " & Str(cell), True)
        End Try
    End Function

    ''' <summary>
    ''' Colours a cell's caption background from the priority table: values 0 and 10 clear it, and
    ''' other values use the Color of the priority entry at that position.
    ''' </summary>
    Friend Sub PaintHighlight(ByRef cell As Integer, ByRef sTag As String)

        Try
            ' Val turns the tag into a number, so text that is not numeric becomes 0 and clears
            ' the highlight.
            If Val(sTag) = 0 Or Val(sTag) = 10 Then
                ImgList.SetCellTextBackgroundColor(cell, 0)
            Else

                ' The tag value is used directly as the position in DP.DPDB.priorities; a position
                ' outside that collection raises an exception that the Catch below logs.
                Dim btmp As imageDB.Priority = CType(DP.DPDB.priorities.[Object](CInt(Val(sTag))), imageDB.Priority)
                Dim rgb1 As Color = Nothing
                If btmp.Color <> 0 Then
                    rgb1 = Color.FromArgb(btmp.Color)
                    ' The stored ARGB value is turned into an OLE colour with RGB, dropping alpha
                    ' and swapping byte order, for example R &H33, G &H66, B &HCC becomes
                    ' &HCC6633.
                    ImgList.SetCellTextBackgroundColor(cell, RGB(rgb1.R, rgb1.G, rgb1.B))
                Else
                    ImgList.SetCellTextBackgroundColor(cell, 0)
                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Error painting highlight for cell: " & cell.ToString, True)
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds the grid. A non-empty sDir opens that folder; an empty sDir with bReSort rescans
    ''' and re-sorts the folder already open; an empty sDir without bReSort repaints the current
    ''' ImgCollection as it stands. The steps are: clear and stop background work, list the files,
    ''' sort them, load the matching catalog records, build entries, hide raw duplicates, renumber
    ''' into ImgCollection, then paint caption-only cells and hand bitmap filling to cell requests
    ''' and the light-table thread.
    ''' </summary>
    Friend Function DisplayFolder(ByRef sDir As String, ByRef bReSort As Boolean) As Boolean
        'Close out the current display
        'Open the folder specified in the path listed
        'Create thumbnails for the files

        Dim lErr As Integer
        Dim tmpImage As clImage
        Dim lCount As Integer
        Dim sFile As String
        Dim i As Integer
        Dim bRaw As Boolean
        Dim sTempFile As String

        Dim tmpCollection As New Collections.SortedList

        Dim tmpImage2 As clImage
        Dim bFound As Boolean

        Static lastSearch As String
        Static ImagesFound As Integer

        ' Either a path or a folder opened earlier is needed; with neither there is nothing to
        ' show.
        If sDir = "" AndAlso FileFolder Is Nothing Then
            Return False
        End If

        ' A display already in progress wins; this call returns False and leaves the grid alone.
        If bInShow Then
            Return False
        End If

        ' Every later exit path clears this flag again, including the Catch blocks and the Finally
        ' near the end.
        bInShow = True

        'clear it out
        Try

            ' Pending edits are saved before the collection they refer to is cleared.
            fMain.SaveChanges()

            Try
                ' The large preview is emptied so it does not keep showing an image from the
                ' previous folder.
                fMain.comImagePreview.Image = dpImaging.EmptyImage()
                fMain.comImagePreview.Refresh()
            Catch ex As Exception
                dpEx(ex, "Failed to clear the preview image", False)
            End Try

            Try

                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                DP.dpLog("Begin DisplayFolder for: " & sDir, "", False)

                bOkaytoDisplay = False

                ' Opening a new folder releases the "show marked" toggle, matching the reset of
                ' iPriorityFilter below.
                If sDir <> "" Then fMain.btnShowMarked.Down = False

                ' Resets the priority filter so GetAll returns every entry of the new folder.
                iPriorityFilter = 0

                DP.bBackgroundDisplay = False

                'Stop Light Table generation, and PreviewGeneration
                Background.backgroundLightTableAbort()
                ' Both background jobs are stopped before the cells are cleared, so they do not
                ' write into cells that are being rebuilt.
                Background.backgroundCreatePreviewFolderAbort()

                ' Forgets the last active cell on the main form, since cell numbers are about to
                ' change meaning.
                fMain.clearLastCell()

                fMain.ClearTrees()
                displayMode = "Folder"

                DP.dpLog("Cleared Image Collection in DisplayFolder for: " & sDir, "", False)

                ' Recomputes column count and cell size from the current control width before the
                ' cells are laid out.
                SetDisplayParameters()

            Catch ex As Exception
                dpEx(ex, "Initializing Folder Display", True)
            End Try

            Dim tArray As ArrayList = New ArrayList()
            ' The one-element array is a placeholder; it is resized to the file count once the
            ' folder is listed.
            Dim tFolderArray(0) As System.IO.FileInfo

            Dim objWait As DevExpress.Utils.WaitDialogForm

            ' The wait dialog shows the folder name for a new folder and a generic text for a
            ' re-display.
            If sDir <> "" Then
                objWait = New DevExpress.Utils.WaitDialogForm("Loading folder: " & System.IO.Path.GetFileName(sDir) & " ...")
            Else
                objWait = New DevExpress.Utils.WaitDialogForm("Re-Loading folder/collection")
            End If

            Try
                Dim lStart As Integer = 0

                ' Entries are rebuilt only for a new folder or a re-sort; a plain repaint keeps
                ' ImgCollection as it is and skips the scan.
                If sDir <> "" Or bReSort Then
                    ImgCollection.Clear()

                    tmpCollection.Clear()

                    objWait.AutoScale = True
                    objWait.Show()

                    ' A path equal to currentPath is treated as a re-display of the same folder,
                    ' reusing the DirectoryInfo already held.
                    If sDir <> "" AndAlso Not sDir = currentPath Then

                        currentPath = sDir

                        DP.dpLog("Getting dir info for: ", sDir, False)

                        'this is a new folder so retrieve new directory info
                        FileFolder = New System.IO.DirectoryInfo(sDir)
                        ' The placeholder array is reset in both branches before it is sized to
                        ' the file count.
                        ReDim tFolderArray(0)
                    Else
                        If FileFolder Is Nothing Then
                            bInShow = False
                            Return False
                        Else
                            ReDim tFolderArray(0)
                        End If
                    End If

                    Dim Q As Integer = 0
                    DP.dpLog("Before listing Getfiles for: ", sDir, False)

                    ' The file count sizes the array; for an empty folder c is 0 and ReDim(-1)
                    ' gives a zero-length array, so the loops below do nothing.
                    Dim c As Integer = FileFolder.GetFiles().Length

                    ' After the ReDim, slot Q receives the Q-th file returned by GetFiles in the
                    ' loop below.
                    ReDim tFolderArray(c - 1)

                    Dim pFile As System.IO.FileInfo

                    For Each pFile In FileFolder.GetFiles()
                        tFolderArray(Q) = pFile
                        ' Full paths are kept in tArray as well, so the capture-date orders can
                        ' find a catalog record's file by binary search after tArray is sorted.
                        tArray.Add(DP.LPath.GetFullPath(pFile.FullName))
                        Q += 1
                    Next

                    ' ImagesFound is Static and counts every file, images or not; it is the bound
                    ' of the file loop further down and also feeds the status text.
                    ImagesFound = Q
                    DP.dpLog("Getting fs Infos for: " & sDir, "", False)

                End If

                ' Reports the total file count, not the image count, since non-image files are
                ' still included at this point.
                Background.backSetStatus("Refreshing folder: " & sDir, " It contains: " & Str(ImagesFound) & " total files", "", False, False)


            Catch ex As Exception
                dpEx(ex, "Setting folders for Display Folder.", True)
                bInShow = False
                Return False
            Finally
                ' Closed in Finally so the dialog goes away on both success and failure.
                objWait.Close()
            End Try


            'sort these!

            If sDir <> "" Or bReSort Then

                Try

                    Dim objColumns() As DevExpress.Xpo.SortProperty
                    Dim objComparer As System.Collections.IComparer
                    Dim colID As DevExpress.Xpo.SortProperty
                    Dim colDate As DevExpress.Xpo.SortProperty
                    Dim colTitle As DevExpress.Xpo.SortProperty
                    Dim sSearch As String


                    ' Each case sets a comparer for the file array and sort columns for the
                    ' catalog query; the two must describe the same order because FindMeta walks
                    ' both lists together.
                    Select Case SortOrder
                        Case SortOrderValue.SORT_DATE_ASCENDING

                            ' Date orders sort catalog records by modified time and then
                            ' FileTitle, matching ModifiedDateComparer on the files.
                            colDate = New DevExpress.Xpo.SortProperty("FileModifiedUTC", DevExpress.Xpo.SortingDirection.Ascending)

                            colID = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.SortingDirection.Ascending)
                            objComparer = New ModifiedDateComparer("Ascending")

                            ReDim objColumns(1)

                            objColumns(0) = colDate
                            objColumns(1) = colID


                        Case SortOrderValue.SORT_DATE_DESCENDING

                            colDate = New DevExpress.Xpo.SortProperty("FileModifiedUTC", DevExpress.Xpo.SortingDirection.Descending)

                            colID = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.SortingDirection.Descending)
                            objComparer = New ModifiedDateComparer("Descending")

                            ReDim objColumns(1)

                            objColumns(0) = colDate
                            objColumns(1) = colID

                        ' Priority order is prepared exactly like name ascending; the priority
                        ' sort happens later, after raw filtering.
                        Case SortOrderValue.SORT_NAME_ASCENDING, SortOrderValue.SORT_PRIORITY_DESCENDING

                            'sort by filetitle
                            colTitle = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.SortingDirection.Ascending)

                            objComparer = New TitleComparer("Ascending")
                            ReDim objColumns(0)
                            objColumns(0) = colTitle

                        Case SortOrderValue.SORT_NAME_DESCENDING

                            colTitle = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.SortingDirection.Descending)

                            objComparer = New TitleComparer("Descending")
                            ReDim objColumns(0)
                            objColumns(0) = colTitle

                        ' Capture orders still sort the files by title, since the sequence shown
                        ' is taken from the catalog records' CaptureDate; files without a record
                        ' are appended afterwards.
                        Case SortOrderValue.SORT_CAPTURE_ASCENDING
                            'sort by capture date, then
                            colDate = New DevExpress.Xpo.SortProperty("CaptureDate", DevExpress.Xpo.SortingDirection.Ascending)
                            colTitle = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.SortingDirection.Ascending)
                            objComparer = New TitleComparer("Ascending")

                            ReDim objColumns(1)
                            objColumns(0) = colDate
                            objColumns(1) = colTitle

                        Case SortOrderValue.SORT_CAPTURE_DESCENDING
                            'sort by capture date, then
                            colDate = New DevExpress.Xpo.SortProperty("CaptureDate", DevExpress.Xpo.SortingDirection.Descending)

                            colTitle = New DevExpress.Xpo.SortProperty("FileTitle", DevExpress.Xpo.SortingDirection.Ascending)
                            objComparer = New TitleComparer("Ascending")
                            ReDim objColumns(1)
                            objColumns(0) = colDate
                            objColumns(1) = colTitle

                    End Select

                    ' Sorts the FileInfo array in place with the comparer chosen above; the file
                    ' loop below then visits files in display order.
                    Array.Sort(tFolderArray, objComparer)

                    DP.dpLog("Sorted ArrayFolder in DisplayFolder for: " & sDir, "", False)


                    'the Database images are never sorted
                    If sDir <> "" OrElse bReSort Then
                        'lets get it in the right folder

                        'don't add folders to the database query!
                        ' these won't match as the DB always returns fullpaths
                        If Not sDir = "" Then
                            ' A separator is appended so the LIKE pattern cannot match a sibling
                            ' folder whose name merely starts with the same text.
                            If Not Right(sDir, 1) = System.IO.Path.DirectorySeparatorChar Then
                                sDir = sDir & System.IO.Path.DirectorySeparatorChar
                            End If

                            'we don't want to stop at the end if there are child folders
                            sSearch = sDir & "%"


                        Else
                            'The folder is set already, so reuse the last search
                            sSearch = lastSearch
                        End If

                        ' For a re-sort without a path, the pattern from the previous call (kept
                        ' in the Static lastSearch) is reused because sDir is empty.
                        DP.dpLog("Pre timages for: " & sDir, "", False)

                        ' The records whose FullPath matches the pattern are requested in the
                        ' chosen order; with the trailing % this also takes in records from
                        ' subfolders, which the matching steps below do not pair with any file of
                        ' this folder.
                        p_Images = New DevExpress.Xpo.XPCollection(DP.DPDB.dbSession, GetType(imageDB.ImageMetaData), New DevExpress.Xpo.BinaryOperator("FullPath", sSearch, DevExpress.Xpo.BinaryOperatorType.Like), objColumns)

                        DP.dpLog("Post timages for: " & sDir, "", False)

                        DP.dpLog("Pre Load for: " & sDir, "", False)

                        Try
                            If Not p_Images Is Nothing Then
                                ' The counter is raised before taking MetaSaveLock and lowered in
                                ' Finally, so it is restored even when Load throws.
                                DP.MetaSaveCount += 1

                                ' Load runs while holding the same lock object as other code that
                                ' locks DP.MetaSaveLock.
                                SyncLock DP.MetaSaveLock
                                    Try
                                        p_Images.Load()
                                    Finally
                                        DP.MetaSaveCount -= 1
                                    End Try
                                End SyncLock
                            Else
                                DP.dpLog("p_images is nothing!", "", True)
                            End If

                        Catch ex As Exception
                            dpEx(ex, "Failed to load new image collection", True)
                        End Try

                        DP.dpLog("Post Load for: " & sDir, "", False)

                        ' Stored after the load so the next re-sort of this folder can rebuild the
                        ' same query.
                        lastSearch = sSearch

                    End If
                Catch ex As Exception

                    dpEx(ex, "Failure sorting Folder: " + sDir, True)
                End Try

            End If


            Try

                ' Entry building runs for a new folder or a re-sort; otherwise lCount is taken
                ' from tmpCollection in the Else branch below.
                If sDir <> "" Or bReSort Then

                    Dim r As Integer

                    Dim lStart As Integer = 0

                    ' tArray is sorted with the default comparer here and searched with the
                    ' default comparer (Nothing) below, which BinarySearch requires.
                    tArray.Sort()

                    'load up the leftover array with the raw files
                    'they are faster to get, but close enough to take the leftovers
                    'We'll now be able to preview the raw files and still be proactive 
                    'about generating previews

                    Dim bNext As Integer = 0
                    Dim m As Integer

                    Try

                        Select Case SortOrder

                            Case SortOrderValue.SORT_DATE_ASCENDING, SortOrderValue.SORT_DATE_DESCENDING, SortOrderValue.SORT_NAME_ASCENDING, SortOrderValue.SORT_NAME_DESCENDING, SortOrderValue.SORT_PRIORITY_DESCENDING


                                ' Walks the sorted files; r counts only files that are not
                                ' ignored, so entries are numbered 1, 2, 3 with no gaps for
                                ' skipped files.
                                For lStart = 0 To ImagesFound - 1

                                    sFile = tFolderArray(lStart).FullName

                                    ' Files classified dp_ignore get no entry and do not consume a
                                    ' number.
                                    If Not dpImaging.IsImageFile(sFile) = imgCode.eImageType.dp_ignore Then
                                        r += 1

                                        tmpImage = New clImage()

                                        'just init the very basic
                                        tmpImage.Init(sFile, True)

                                        ' FindMeta starts at bNext and returns where the next
                                        ' file's search should begin, so the catalog is walked
                                        ' once in total instead of once per file.
                                        tmpImage.lIndex = r

                                        'addimage to the collection
                                        bNext = FindMeta(p_Images, bNext, tmpImage)

                                        'last added database is the next to try for the imageindex
                                        dpImageAdd(tmpCollection, tmpImage, dpKey(r))
                                    End If

                                Next lStart

                            ' For capture orders the catalog records set the sequence: each record
                            ' whose file is in this folder becomes the next entry, for example
                            ' records for c.jpg then a.jpg give entries 1 and 2 in that order.
                            Case SortOrderValue.SORT_CAPTURE_DESCENDING, SortOrderValue.SORT_CAPTURE_ASCENDING

                                'we've got the array sorted by name, but now we need to also consider the capturedate
                                'so use p_Images for that
                                For lStart = 0 To p_Images.Count - 1
                                    'loop through the sorted libarary
                                    Dim tImage As imageDB.ImageMetaData = CType(p_Images.[Object](lStart), imageDB.ImageMetaData)

                                    ' Records from subfolders and for files deleted from disk give
                                    ' a negative BinarySearch result and are passed over.
                                    sFile = tImage.FullPath
                                    m = tArray.BinarySearch(0, tArray.Count, DP.LPath.GetFullPath(sFile), Nothing)
                                    ' A negative result from BinarySearch means the path is not in
                                    ' the folder listing.
                                    If m < 0 Then
                                        'this file not there

                                    Else
                                        ' The record is attached directly as Meta, so FindMeta is
                                        ' not needed for these orders.
                                        r += 1
                                        tmpImage = New clImage()

                                        tmpImage.Init(sFile, True)

                                        tmpImage.lIndex = r
                                        tmpImage.Meta = tImage
                                        dpImageAdd(tmpCollection, tmpImage, dpKey(r))
                                        ' Removing the matched path leaves in tArray only files
                                        ' with no catalog record; they are added after the
                                        ' catalog-ordered entries below.
                                        tArray.RemoveAt(m)
                                    End If

                                Next lStart

                        End Select
                    Catch ex As Exception
                        dpEx(ex, "Failed to sort files for folder: " + sDir, False)
                    End Try


                    ' Files left in tArray are appended in sorted path order, for example a folder
                    ' of a, b and c with records for c and a shows c, a, b.
                    Select Case SortOrder

                        Case SortOrderValue.SORT_CAPTURE_DESCENDING, SortOrderValue.SORT_CAPTURE_ASCENDING
                            ' Each leftover is checked against dp_ignore the same way as in the
                            ' file loop.
                            For i = 0 To tArray.Count - 1
                                DP.dpLog("DELAY for i: " & i.ToString, "", False)
                                sFile = CStr(tArray(i))

                                If Not dpImaging.IsImageFile(sFile) = imgCode.eImageType.dp_ignore Then
                                    r += 1
                                    tmpImage = New clImage()

                                    tmpImage.Init(sFile, True)

                                    tmpImage.lIndex = r
                                    'addimage to the collection
                                    dpImageAdd(tmpCollection, tmpImage, dpKey(r))
                                End If
                            Next i

                    End Select

                    DP.dpLog("Added files to Collection for: " & sDir, "", False)

                    ' lCount here is the number of entries built, before raw files are hidden.
                    lCount = r

                Else

                    lCount = tmpCollection.Count

                End If

                DP.dpLog("Before Filter out raw for: " & sDir, "", False)
                ' Runs on every path, including a plain repaint where tmpCollection is empty and
                ' the call has nothing to work on.
                FilterOutRawJPEG(tmpCollection)

                DP.dpLog("After Filter out raw for: " & sDir, "", False)

                If sDir <> "" Or bReSort Then

                    Try
                        Dim iIndex As Integer = 0

                        Select Case SortOrder
                            ' Entries are copied into ImgCollection renumbered from 1, so keys and
                            ' lIndex values match the position each entry will be shown at.
                            Case SortOrderValue.SORT_PRIORITY_DESCENDING

                                Dim objPriorityWait As DevExpress.Utils.WaitDialogForm

                                Try
                                    ' The values are copied into an ArrayList because a SortedList
                                    ' keeps key order and cannot be re-sorted by priority.
                                    Dim tList As ArrayList = New ArrayList(tmpCollection.Values)

                                    objPriorityWait = New DevExpress.Utils.WaitDialogForm("Checking image priorities...")
                                    objPriorityWait.AutoScale = True
                                    objPriorityWait.Show()

                                    DP.dpLog("Before Sorting tImage List for: " & sDir, "", False)
                                    ' comparePriority decides the order; entries are then
                                    ' renumbered in that order.
                                    tList.Sort(New comparePriority())
                                    DP.dpLog("After Sorting tImage List for: " & sDir, "", False)

                                    Dim iPriorityIndex As Integer = 1
                                    Dim sortedImages As New Collections.SortedList

                                    ' Hidden entries are skipped, so iIndex counts only shown
                                    ' entries and the new numbers run 1..n without gaps.
                                    For Each tmpImage2 In tList
                                        If Not tmpImage2.bHide Then
                                            iIndex += 1
                                            tmpImage2.lIndex = iIndex
                                            ImgCollection.Add(dpKey(iIndex), tmpImage2)
                                        End If
                                    Next

                                Catch ex As Exception
                                    dpEx(ex, "Error sorting by priority", False)
                                Finally
                                    If Not objPriorityWait Is Nothing Then objPriorityWait.Dispose()
                                End Try

                            Case Else

                                ' Without priority sorting, entries keep tmpCollection's key order
                                ' and are only renumbered.
                                For Each tmpImage2 In tmpCollection.Values
                                    If Not tmpImage2.bHide Then
                                        iIndex += 1
                                        tmpImage2.lIndex = iIndex
                                        ImgCollection.Add(dpKey(iIndex), tmpImage2)
                                    End If
                                Next

                        End Select

                    Catch ex As Exception
                        dpEx(ex, "Unable to sort for priority", False)
                    End Try

                End If

                ' From here on lCount is the number of entries actually shown, which is the number
                ' of cells created.
                lCount = ImgCollection.Count

                ' Clearing the control also drops its glyph table, which initGlyphs registers
                ' again a few lines below.
                ImgList.Clear()

                ImgList.CellTotal = lCount

                'get the glyph options
                Me.initGlyphs()


                ' An empty result resets the cursor and bInShow and leaves the function with its
                ' default False.
                If ImgList.CellTotal > 0 Then

                    ' The view is moved to the first cell before the cell dimensions are applied.
                    lErr = ImgList.GoToCell(0)


                    ImgList.SetDimensions(mvarHorizontal, mvarVertical)

                Else

                    fMain.Cursor = Cursors.Default

                    bInShow = False
                    Exit Function
                End If

                DP.dpLog("Before Paint Cells", "", False)

                Dim iPaint As Integer
                Dim btmp As String
                Try
                    ' Every entry gets a caption-only cell first; bitmaps arrive later through
                    ' cell requests and the light-table thread.
                    For iPaint = 0 To lCount - 1

                        tmpImage = CType(ImgCollection.GetByIndex(iPaint), clImage)

                        'it could be that the image that was filenamed to the cell, was then replaced with a different file with the SAME name
                        'the system still works, but we want to display a warning message

                        btmp = ImgList.GetCellUserString(iPaint)
                        ' A cell whose stored path differs from the entry's (compared without
                        ' case) is logged and left unpainted, with a message box when dpIsDJC
                        ' returns True.
                        If Not btmp = "" AndAlso Not LCase(btmp) = LCase(tmpImage.sFullPath) Then
                            'should never happen anymore
                            DP.dpLog("Mis-Match trying to display image: " & tmpImage.sFullPath, "", True)
                            If dpIsDJC() Then
                                MsgBox("Got a mis-match on: " & tmpImage.sFullPath)
                            End If
                        Else
                            ' The cell at position iPaint gets user data iPaint + 1, which equals
                            ' the entry's renumbered lIndex, and ClearCell False leaves existing
                            ' glyphs in place.
                            PaintCell(iPaint, 0, tmpImage, iPaint + 1, False)
                        End If

                    Next iPaint

                Catch ex As Exception
                    dpEx(ex, "Failed to paint all cells", False)
                Finally

                End Try


                DP.dpLog("All CELLS painted!", "", False)

                fMain.Cursor = Cursors.Default

                Try
                    ' Cell requests are switched on after every cell has its caption and user
                    ' data, so requests handled from now on find consistent cells.
                    ImgList.EnableCellRequests = True

                Catch ex As Exception
                    dpEx(ex, "Unable to turn on cell requests", False)
                End Try

                ' The window title includes the folder's full path, so FileFolder must be set by
                ' this point.
                fMain.Text = dpLicense_Renamed.AppName & ": Image files of " & dpLicense_Renamed.UserName & " in folder: " & FileFolder.FullName

                ' load Some Image's data up into the combo box
                InitImageGotoButton(m_mainform.btnGoto)

                ' The light-table thread receives the current cell count and size, which is why it
                ' starts after the grid is fully laid out.
                Background.backgroundCreateLightTableThread(ImgList, ImgList.CellTotal, ImgList.CellWidth, ImgList.CellHeight)

                Background.backSetStatus("Displaying: " & FileFolder.Name, "containing: " & lCount.ToString & " images", "", False, False)


                ' True means the grid was rebuilt and painted; the Finally below still runs and
                ' clears the busy flags.
                Return True

            Catch ex As Exception
                dpEx(ex, "Error in Display Folder.", True)

                Return False

            Finally

                System.Windows.Forms.Cursor.Current = Cursors.Default

                'LT has completed, so now we can turn this off because can only have on at a time
                bInShow = False
                ' Cleared together with bInShow so background code sees that the display has
                ' finished.
                DP.bBackgroundDisplaying = False

            End Try

        Catch ex As Exception
            dpEx(ex, "Failed to display folder: " & sDir, True)
            Me.bInShow = False
        End Try

    End Function

    ''' <summary>
    ''' Hides raw files whose JPEG partner is in the same list, when the bJPEGRaw setting is on, and
    ''' removes the hidden entries from the passed list. The list is changed in place, so ReDisplay
    ''' calling it on ImgCollection removes those entries from the displayed collection itself.
    ''' </summary>
    Private Sub FilterOutRawJPEG(ByRef tmpCollection As Collections.SortedList)


        ' hiddenCollection is emptied here and not refilled in this method.
        hiddenCollection.Clear()

        Try

            ' With the setting off, every entry is unhidden and nothing is removed.
            If Not dpSettings_Renamed.bJPEGRaw Then
                Dim tImage As clImage
                For Each tImage In tmpCollection.Values
                    tImage.bHide = False
                Next

                Exit Sub
            End If

            Dim mb As Integer

            Dim tmpRaw As New ArrayList
            Dim tmpImage As clImage, _sortedImages As ArrayList

            ' Pass one collects the full paths of raw files by extension so they can be
            ' binary-searched.
            For Each tmpImage In tmpCollection.Values
                'first pass is to get all of the raw images simply by extension
                If tmpImage.IsRaw Then
                    tmpRaw.Add(DP.LPath.GetFullPath(tmpImage.sFullPath))
                End If
            Next

            'sort the list so we can find the match using binary searches
            If tmpRaw.Count > 0 Then

                ' Sorted with the default comparer because the BinarySearch calls below use the
                ' default comparer too.
                tmpRaw.Sort()

                _sortedImages = New ArrayList()

                ' Pass two asks each JPEG for its raw partner with HasRaw(True); a partner path
                ' that is one of the collection's raw files is queued for hiding, so the raw entry
                ' is hidden and the JPEG stays.
                For Each tmpImage In tmpCollection.Values
                    Try
                        If tmpImage.IsJPEG Then
                            'is jpeg, so see if it has a matching raw file
                            Dim sTmp As String = tmpImage.HasRaw(True)
                            ' An empty string from HasRaw means the JPEG has no raw partner.
                            If Not sTmp = "" Then
                                'has a matching raw file
                                mb = tmpRaw.BinarySearch(0, tmpRaw.Count, DP.LPath.GetFullPath(sTmp), Nothing)
                                ' The partner must itself be an entry of this list; a raw file on
                                ' disk that is not in the list is not queued.
                                If mb >= 0 Then
                                    'has a matching raw file, so hide it!
                                    _sortedImages.Add(DP.LPath.GetFullPath(sTmp))

                                End If
                            End If

                        End If

                    Catch ex As Exception
                        dpEx(ex, "Failure hiding item: " & mb.ToString, False)
                    End Try
                Next

                ' Pass three marks entries whose path is in the hide list and unmarks all others,
                ' so flags left from an earlier call are replaced.
                If _sortedImages.Count > 0 Then
                    _sortedImages.Sort()
                    For Each tmpImage In tmpCollection.Values

                        Dim mImage As Integer = _sortedImages.BinarySearch(0, _sortedImages.Count, DP.LPath.GetFullPath(tmpImage.sFullPath), Nothing)
                        If mImage >= 0 Then
                            tmpImage.bHide = True

                        Else
                            tmpImage.bHide = False
                        End If

                    Next


                End If

                Dim i As Integer
                ' Removal runs from the end so earlier indexes stay valid while entries are
                ' removed.
                For i = tmpCollection.Count - 1 To 0 Step -1

                    tmpImage = tmpCollection.GetByIndex(i)

                    If tmpImage.bHide Then
                        tmpCollection.RemoveAt(i)
                    End If

                Next

                ' Remaining entries get their new positions, counted from 0, as display indexes.
                For i = 0 To tmpCollection.Count - 1
                    tmpImage = tmpCollection.GetByIndex(i)
                    tmpImage.lDisplayIndex = i
                Next

            End If


        Catch ex As Exception
            dpEx(ex, "Failed filtering out Raw files from Raw+JPEG", False)
        End Try

    End Sub

    ''' <summary>
    ''' Starting at imageIndex in the sorted catalog records, it looks for the record of pImage's
    ''' file and returns the index where the next file's search should begin. A match attaches the
    ''' record as Meta and returns the index after it; reaching a record that sorts after the file
    ''' marks the file Cataloged "No" and returns that record's index so the next file can still
    ''' match it.
    ''' </summary>
    Private Function FindMeta(ByVal pImages As DevExpress.Xpo.XPCollection, ByVal imageIndex As Integer, ByVal pImage As clImage) As Integer
        'lightweight function that walks through the DB recordset and finds the next matching record to this ImageFile item
        'since each are in order of FileName, and the Database is 'filtered down' to only 'the shown items' we don't need to start at the beginning, but only look at values greater than our current record number.  So when we're all done, we can just hand back a number for the next starting point iIndex for the next file in the loop.  The FindDBMeta function always returns the next INDEX value of the database where to start the next time called. We had already found the next file in the ImageFiles[] array, and wanted to now go find if the Meta info has been stored for it yet.


        Dim tmpImage As imageDB.ImageMetaData
        Dim i As Integer

        ' When SortOrder has no case below, the loop passes over every remaining record without
        ' attaching anything and returns pImages.Count.
        For i = imageIndex To pImages.Count - 1

            ' The record at position i is compared against the file under the rule of the current
            ' SortOrder.
            tmpImage = CType(pImages.[Object](i), imageDB.ImageMetaData)

            Select Case SortOrder


                ' Example for date ascending: records at 10:00, 10:05 (b.jpg) and 10:10, with file
                ' a.jpg at 10:02 not catalogued; record 0 is skipped, record 1 is not earlier than
                ' 10:02 so a.jpg is marked "No" and 1 is returned, then b.jpg matches record 1 and
                ' 2 is returned.
                Case SortOrderValue.SORT_DATE_ASCENDING
                    Dim objFile As New System.IO.FileInfo(pImage.sFullPath)

                    'same file check
                    If DP.LPath.GetFullPath(tmpImage.FullPath) = DP.LPath.GetFullPath(pImage.sFullPath) Then
                        ' The record becomes the entry's Meta and the file is marked catalogued.
                        pImage.Meta = tmpImage
                        pImage.Cataloged = "Yes"
                        'get the next database image
                        i += 1
                        ' i was raised by one before leaving, so the returned start skips the
                        ' record just used.
                        Exit For

                        'too far logically sorts head loop to next file
                        'The FileFolder array is sorted by PROPERTY, so sort Ascending by DATE
                    ElseIf tmpImage.FileModifiedUTC >= objFile.LastWriteTimeUtc Then

                        ' The record is left unconsumed: the returned index still points at it,
                        ' for the next file to try.
                        pImage.Cataloged = "No"
                        Exit For
                    Else
                        ' A record that sorts before the current file belongs to nothing shown
                        ' here, so the search moves past it.
                        Continue For
                    End If

                ' Same walk as date ascending with the comparison reversed, because both lists run
                ' newest first.
                Case SortOrderValue.SORT_DATE_DESCENDING
                    Dim objFile As New System.IO.FileInfo(pImage.sFullPath)

                    'same file check
                    If DP.LPath.GetFullPath(tmpImage.FullPath) = DP.LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = tmpImage
                        pImage.Cataloged = "Yes"
                        'get the next database image
                        i += 1

                        Exit For

                        'too far logically sorts head loop to next file
                    ElseIf tmpImage.FileModifiedUTC <= objFile.LastWriteTimeUtc Then

                        ' A record at or before this file's time means the file's own record would
                        ' already have been passed, so the file is marked "No".
                        pImage.Cataloged = "No"
                        Exit For
                    Else
                        Continue For
                    End If

                ' Name orders compare full paths as strings, which assumes the records' FileTitle
                ' order agrees with the files' path order.
                Case SortOrderValue.SORT_NAME_ASCENDING

                    'same file check
                    If DP.LPath.GetFullPath(tmpImage.FullPath) = DP.LPath.GetFullPath(pImage.sFullPath) Then
                        pImage.Meta = tmpImage
                        'get the next database image
                        pImage.Cataloged = "Yes"
                        i += 1
                        Exit For

                        'too far logically sorts head loop to next file
                        'if the Database FileName is greater than the ImageFile filename
                    ElseIf DP.LPath.GetFullPath(tmpImage.FullPath) > DP.LPath.GetFullPath(pImage.sFullPath) Then

                        ' A record path greater than the file's means the walk has gone past where
                        ' the file would be, so the file is marked "No" and the record is kept for
                        ' the next file.
                        pImage.Cataloged = "No"
                        Exit For
                    Else
                        Continue For
                    End If

                ' Mirror of name ascending for a descending walk.
                Case SortOrderValue.SORT_NAME_DESCENDING
                    'same file check
                    If DP.LPath.GetFullPath(tmpImage.FullPath) = DP.LPath.GetFullPath(pImage.sFullPath) Then
                        ' A match in this order sets Meta and advances the start index.
                        pImage.Meta = tmpImage
                        'get the next database image
                        i += 1

                        Exit For

                        'too far logically sorts head loop to next file
                        'if the Database FileName is less than the ImageFile filename
                    ElseIf DP.LPath.GetFullPath(tmpImage.FullPath) < DP.LPath.GetFullPath(pImage.sFullPath) Then

                        ' A record path smaller than the file's means the file's record would
                        ' already have been passed in descending order.
                        pImage.Cataloged = "No"
                        Exit For
                    Else
                        Continue For
                    End If
            End Select
        Next

        ' After a match this is one past the matched record; after a "No" it is the record that
        ' stopped the walk; if the loop ran out it is pImages.Count.
        Return i

    End Function

    ''' <summary>
    ''' Cell number -1 with value 1 makes SelectCells act on the whole grid and refresh
    ''' mSelectedImages.
    ''' </summary>
    Friend Sub SelectAll()
        'select all of the cells

        Try
            SelectCells(-1, 1)
        Catch ex As Exception
            dpEx(ex, "Selecting all cells", True)
        End Try
    End Sub

    ''' <summary>
    ''' Same call as SelectAll with value 0.
    ''' </summary>
    Friend Sub ClearSelected()

        Try
            SelectCells(-1, 0)
        Catch ex As Exception
            dpEx(ex, "Clearing selection for all cells", True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills tmpCollection with the entries of every selected cell, keyed as in ImgCollection, and
    ''' returns the first selected cell number. With no selection it returns 0, the Integer default,
    ''' and the collection stays empty; callers that test for 0 or more then go on with that empty
    ''' collection.
    ''' </summary>
    Public Function GetSelected(ByRef tmpCollection As Collections.SortedList) As Integer

        Dim tmpImage As clImage
        Dim _cellNum As Integer
        Dim tImages As New Collections.SortedList
        Dim _userdata As Integer
        Dim key As String

        Try
            ' The caller's list is emptied first so it holds only the current selection.
            tmpCollection.Clear()
            With ImgList
                ' The control hands out selected cells one at a time: FirstSelectedCell, then
                ' NextSelectedCell until -1.
                _cellNum = .FirstSelectedCell

                If _cellNum = -1 Then
                    Exit Function
                End If

                GetSelected = _cellNum

                ' The walk stops early on unreadable or invalid user data; entries gathered before
                ' that stay in the result.
                While _cellNum > -1
                    'first check to see if the cell's legit!

                    Try
                        _userdata = Background.backGetCellUserData(ImgList, _cellNum)
                    Catch ex As Exception
                        dpEx(ex, "Unable to get user data for cell: " & Format(_cellNum, ""), True)
                        Exit While
                    End Try

                    Try
                        ' User data of 0 or less is a cell without an entry; the user is told and
                        ' the walk ends.
                        If _userdata <= 0 Then
                            'wrong data in IMGLIST cell
                            MsgBox("Invalid data for cell: " & Format(_cellNum, ""))
                            Exit While
                        End If

                        'if it is, user data IS the index for the collection:
                        'store the LIST KEY in the entry
                        key = dpKey(_userdata)
                        ' User data is the entry's lIndex, so dpKey of it gives the key into
                        ' ImgCollection, and the same key is reused in the result.
                        tmpImage = ImgCollection.Item(key)
                        Try
                            If Not tmpImage Is Nothing Then
                                ' The display index is refreshed from the selection walk so
                                ' RotateSelected can find the cell again from the entry.
                                tmpImage.lDisplayIndex = _cellNum

                                dpImageAdd(tmpCollection, tmpImage, key)

                                If Not tmpImage.Meta Is Nothing Then
                                    ' Metadata from a database session other than the current one
                                    ' is dropped, so later code loads a fresh copy in the current
                                    ' session instead of mixing sessions.
                                    If Not DP.DPDB.dbSession Is tmpImage.Meta.Session Then
                                        tmpImage.Meta = Nothing
                                    End If
                                End If

                            End If
                        Catch ex As Exception
                            dpEx(ex, "Adding image: " & tmpImage.sFullPath & " with key: " & key, False)
                            'probably drive letter change
                        End Try
                    Catch ex As Exception
                        dpEx(ex, "getting selected image for cell: " & Format(_cellNum, "") & " data: " & Format(_userdata, ""), False)
                    End Try

                    ' Advances the walk; -1 ends the loop.
                    _cellNum = .NextSelectedCell

                End While

            End With

        Catch ex As Exception
            dpEx(ex, "You've selected a cell, # " & Str(_cellNum) & " with a thumbnail without a valid image. " & _
            "Please re-select and try again. If you continue to have problems, re-display the current folder.", True)
        End Try
    End Function

    ''' <summary>
    ''' Works out columns and cell size from the control width and the current image-area settings.
    ''' Example: width 800 with 5 area columns gives 800 \ 128 = 6, so 5 columns; cell width 800/5 -
    ''' 3 - 20/5 = 153; heights are 107 for Landscape, 153 for Square, 230 for Portrait and 38 for
    ''' Panoramic.
    ''' </summary>
    Private Sub SetDisplayParameters()

        If imgCode.pImageArea(imgCode.pcurrentImageArea).iAreaColumns > 0 Then
            ' Area columns are capped so that no cell is narrower than gMinSlideWidth, and
            ' Math.Max keeps at least one column on a narrow control.
            mvarCalcCols = CShort(Math.Max(1, Math.Min(CInt(imgCode.pImageArea(imgCode.pcurrentImageArea).iAreaColumns), (Me.ImgList.Width \ gMinSlideWidth))))
        Else
            'this doesn't enable you to change image size in preferences (just the area)
            mvarCalcCols = CShort(Math.Max(1, Me.ImgList.Width \ imgCode.pImageArea(imgCode.pcurrentImageArea).iWidth))
        End If

        ' Spacing is set before the width calculation, which subtracts it from each column.
        ImgList.CellSpacing = gDesiredHorizontalSpacing

        Dim lVert As Integer
        Dim lHor As Integer

        lHor = imgCode.imgPreviewHeight()
        lVert = imgCode.imgPreviewWidth()

        ' Width per column minus the spacing and an equal share of the scroll bar; CInt rounds the
        ' result.
        mvarHorizontal = CInt((Me.ImgList.Width / mvarCalcCols) - ImgList.CellSpacing - (SCROLL_BAR_WIDTH / mvarCalcCols))

        ' The aspect names are matched exactly; a value not listed leaves mvarVertical at what the
        ' previous call set.
        Select Case imgCode.pImageArea(imgCode.pcurrentImageArea).sAspect

            Case "Landscape"
                mvarVertical = CInt(Int(mvarHorizontal * 0.7))
            Case "Square"
                mvarVertical = mvarHorizontal
            Case "Portrait"
                mvarVertical = CInt(1.5 * mvarHorizontal)
            Case "Panoramic"
                ' Int truncates, so 0.25 * 153 = 38.25 gives 38.
                mvarVertical = CInt(Int(0.25 * mvarHorizontal))

        End Select

    End Sub

    ''' <summary>
    ''' Gathers the current selection and hands it to imgCode.imgMakePriority with the given value
    ''' and keyword.
    ''' </summary>
    Friend Sub TagSelected(ByVal iValue As Short, ByVal sKeyword As String)

        Try
            Dim c As New Collections.SortedList
            GetSelected(c)
            imgCode.imgMakePriority(c, iValue, sKeyword)


            c = Nothing

        Catch ex As Exception
            dpEx(ex, "Tagging selected cells", True)
        End Try

    End Sub

    ''' <summary>
    ''' Gathers the current selection and hands it to imgCode.imgMailCollection.
    ''' </summary>
    Friend Sub MailSelected()

        Try
            Dim c As New Collections.SortedList
            GetSelected(c)
            imgCode.imgMailCollection(c)

            c = Nothing

        Catch ex As Exception
            dpEx(ex, "Mailing selected cells", True)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the event form modally on the current selection; the form receives the list before
    ''' init runs.
    ''' </summary>
    Friend Sub RecordSelected()

        Try
            Dim c As New Collections.SortedList
            GetSelected(c)

            Dim tForm As frmEvent = New frmEvent

            tForm.Images = c
            tForm.init()

            tForm.ShowDialog()

            c = Nothing

        Catch ex As Exception
            dpEx(ex, "Creating Event for selected images", True)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the selected entries through DeleteCollection and then reselects the cell at the
    ''' first deleted position, which then holds the next image. DeleteCollection returns True for
    ''' an empty selection or a declined confirmation, and False otherwise.
    ''' </summary>
    Friend Sub DeleteSelected(ByVal bRecycle As Boolean, Optional ByVal bRawOnly As Boolean = False)

        Dim m As New Collections.SortedList
        Dim iCell As Integer

        Dim bLastDeleted As Boolean

        Try

            System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
            DP.dpLog("Delete Selected: BEGIN", "", False)

            ' The last-active-cell record on the main form is cleared first, since the cells it
            ' refers to may disappear.
            fMain.clearLastCell()

            ' The returned first selected cell is kept so selection can be restored at that
            ' position afterwards.
            iCell = GetSelected(m)
            DP.dpLog("Delete Selected: Got Selected", "", False)

            ' GetSelected returns 0 when nothing is selected, so an empty selection still reaches
            ' DeleteCollection, which reports that nothing was selected and returns True.
            If iCell >= 0 Then

                Try

                    bLastDeleted = DeleteCollection(m, bRecycle, bRawOnly)

                Catch ex As Exception
                    dpEx(ex, "Failed to delete collection", False)
                Finally
                    ' Redraw is switched back on in Finally, whether or not deletion threw.
                    ImgList.EnableRedraw = True
                End Try

                DP.dpLog("Delete Selected: Deleted Collection with Recycle: ", bRecycle.ToString, False)


                If Not bLastDeleted Then
                    ' Reselection happens only when that position still exists after the removal.
                    If ImgList.CellTotal > iCell Then

                        ImgList.GoToCell(CShort(iCell))

                        DP.dpLog("Delete Selected: Befor Goto Cell", "", False)

                        SelectCells(CShort(iCell), 1)

                    End If

                    DP.dpLog("Delete Selected: After Goto Cell", "", False)

                    ' Calls the form's selection handler directly so the rest of the main form
                    ' updates to the new selection.
                    fMain.ImgList_SelectionChanged(fMain.ImgList, New System.EventArgs)

                    DP.dpLog("Delete Selected: After Selection Changed", "", False)

                End If

            End If

        Catch ex As Exception
            dpEx(ex, "Deleting selected files.", True)
        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default


        End Try
    End Sub

    ''' <summary>
    ''' Rotates each selected image's preview, saves the preview back as JPEG, updates the rotation
    ''' tag, and repaints the cell colour-corrected. A degrees value of 90 rotates the workspace by
    ''' -90, and the main preview is turned by 360 minus degrees.
    ''' </summary>
    Public Sub RotateSelected(ByVal degrees As Short)

        Dim ic As New Collections.SortedList
        Dim dmCode As imgCode.imageFileType
        Dim iErr As Short
        Dim iBitmap As Integer
        Dim tmpinfo As New imgCode.imgDisplayInfo()
        Dim tmpWS As dpWorkspace = New dpWorkspace()
        Dim dData As DPEXIFLib.DPEXIFCtrl = New DPEXIFLib.DPEXIFCtrlClass
        Dim iCell As Integer
        Dim sPreview As String
        Dim tmpImage As clImage
        Dim iUserdata As Integer
        Dim tStrData As System.Text.StringBuilder
        Dim iCorrected As Integer
        Dim correctInfo As imgCode.imgDisplayInfo

        ' Rotation is refused while State.gHistograms is True.
        If State.gHistograms Then
            MsgBox("Can't rotate images while Histograms are turned on (yet).  Sorry")
            Exit Sub
        End If

        tmpinfo.outputType = ""

        Try

            ' Works on a snapshot of the selection taken once at the start.
            GetSelected(ic)

            Dim objEntry As DictionaryEntry
            Dim objEnum As IDictionaryEnumerator = ic.GetEnumerator()

            ' An entry that is Nothing ends the whole method, not just that entry.
            While objEnum.MoveNext

                objEntry = objEnum.Current
                tmpImage = CType(objEntry.Value, clImage)

                If tmpImage Is Nothing Then
                    Exit Sub
                End If

                ' lDisplayIndex was refreshed by GetSelected, so it names the cell showing this
                ' entry.
                iCell = tmpImage.lDisplayIndex

                ' Metadata is loaded so Meta.Rotation is available when the new rotation tag is
                ' computed below.
                tmpImage.MetaLoad(DP.DPDB.dbSession, False, True, False, True)

                sPreview = imgCode.imgPreviewPath(tmpImage.sFullPath)

                ' The preview file is preferred because it is larger than the cell bitmap and can
                ' be saved back after rotating.
                If Not sPreview = "" AndAlso System.IO.File.Exists(sPreview) Then
                    'we're okay to load the preview and then save it!

                    iErr = CShort(tmpWS.Load(sPreview, Atalasoft.Imaging.Codec.JpegScaleFactor.Full))
                    If iErr = 0 Then
                        'pass
                    Else
                        MsgBox("Unable to load preview to rotate image")
                        ' A preview that fails to load skips this entry and moves on to the next
                        ' one.
                        Continue While
                    End If

                Else
                    'get the cell bitmap
                    If ImgList.HasImage(CShort(iCell)) Then
                        ' Without a preview file, the bitmap already in the cell is wrapped in a
                        ' workspace and rotated instead.
                        iBitmap = ImgList.GetCellBitmap(CShort(iCell))

                        tmpWS = New dpWorkspace(iBitmap)
                    Else
                        ' A cell with no bitmap and no preview ends the loop for this and all
                        ' remaining entries.
                        Exit While
                    End If

                End If
                'this code should have an image in the tmpWS

                If tmpImage.sFullPath = fMain.sImageFileLoaded Then
                    'this is just for display purposes, so if the main image viewer
                    'doesn't work, then never mind!
                    Try
                        ' The main preview is rotated only when it shows this file; errors there
                        ' are logged and do not stop the cell update.
                        If imgCode.imgIsValid(fMain.comImagePreview.Image) Then
                            fMain.comImagePreview.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(360 - degrees, Atalasoft.Imaging.ImageProcessing.InterpolationMode.Bicubic))
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Unable to rotate main preview", True)
                    End Try

                End If

                Try

                    Select Case degrees
                        Case 90, -270
                            ' 90 and -270 are the same turn, as are 270 and -90; any other degrees
                            ' value leaves the image unrotated.
                            tmpWS.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(-90, Atalasoft.Imaging.ImageProcessing.InterpolationMode.Bicubic))
                        Case 270, -90
                            tmpWS.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(-270, Atalasoft.Imaging.ImageProcessing.InterpolationMode.Bicubic))
                        Case 180
                            tmpWS.ApplyCommand(New Atalasoft.Imaging.ImageProcessing.Transforms.RotateCommand(180, Atalasoft.Imaging.ImageProcessing.InterpolationMode.Bicubic))
                    End Select

                Catch ex As Exception
                    dpEx(ex, "Rotating the image control", True)
                End Try

                'save the PREVIEW
                Try
                    If Not sPreview = "" Then
                        ' Quality 40 keeps the saved preview small; with no preview path nothing
                        ' is written and only the cell changes.
                        tmpWS.Save(sPreview, New Atalasoft.Imaging.Codec.JpegEncoder(40))
                    End If

                    ' The new tag keeps the stored rotation within -270..270 by snapping a full
                    ' turn back to 0, for example Rotation 270 plus 90 is stored as 0 and Rotation
                    ' 180 plus 90 as 270.
                    Select Case degrees
                        Case 90, -270
                            'except if we're already at -90 we've gone below zero
                            'and need to go up
                            If tmpImage.Meta.Rotation = 270 Or tmpImage.Meta.Rotation = -90 Then
                                tStrData = New System.Text.StringBuilder("0")
                            Else
                                tStrData = New System.Text.StringBuilder(Str(tmpImage.Meta.Rotation + 90))
                            End If
                        Case -90, 270 'CW 90 again
                            If tmpImage.Meta.Rotation = 90 Or tmpImage.Meta.Rotation = -270 Then
                                tStrData = New System.Text.StringBuilder("0")
                            Else
                                tStrData = New System.Text.StringBuilder(Str(tmpImage.Meta.Rotation - 90))
                            End If
                        Case 180
                            ' 180 wraps with Mod 360, so 180 becomes 0 and 90 becomes 270.
                            tStrData = New System.Text.StringBuilder(Str((tmpImage.Meta.Rotation + 180) Mod 360))
                    End Select

                    ' Val of the StringBuilder text turns the Str result, which has a leading
                    ' space, back into a number for WriteTag.
                    tmpImage.WriteTag(imgCode.eExifTag.TAG_SEMA_ROTATION, CInt(Val(tStrData.ToString)), "", True, False)

                Catch ex As Exception
                    dpEx(ex, "Error saving rotated preview: " & sPreview, True)
                End Try

                '======
                ' Paint the Cell
                '===========================================================
                iErr = CShort(imgCode.imgBitmapSizeToFit(tmpWS, ImgList.CellWidth, ImgList.CellHeight, True, True, imgCode.imageType.dp_image_half, ""))

                ' The rotated workspace is sized to the cell with the half-size image type before
                ' the bitmap handle is taken.
                iBitmap = dpImaging.HBitmap(tmpWS)

                ' The entry is looked up again from the cell's user data so PaintCell receives the
                ' key that cell already carries.
                iUserdata = Background.backGetCellUserData(ImgList, iCell)
                tmpImage = CType(ImgCollection.Item(dpKey(iUserdata)), clImage)

                ' Correction goes from the working profile to the monitor profile with no proofing
                ' profile.
                correctInfo.inputProfile = dpSettings_Renamed.sICC_WORKING
                correctInfo.outputProfile = dpSettings_Renamed.sICC_MONITOR
                correctInfo.proofProfile = ""

                dmCode = imgCode.imageFileType.dp_image_file_JPEG

                ' The transform is set up for a JPEG file type, since the cell bitmap came from a
                ' JPEG preview or from the cell itself.
                Dim bTmp As Boolean = ICC.iccSetCorrectionTransform(dData, correctInfo, dmCode)

                Try

                    ' Correction runs only for images that report CanCorrect; a result of 0 falls
                    ' back to the uncorrected bitmap.
                    If tmpImage.CanCorrect Then
                        iCorrected = dData.ConvertColor(iBitmap, "", "", "")
                    Else
                        iCorrected = 0
                    End If

                    ' The corrected handle is painted when one was produced, otherwise the plain
                    ' rotated bitmap.
                    If iCorrected <> 0 Then
                        PaintCell(CShort(iCell), iCorrected, tmpImage, iUserdata, True)
                    Else
                        PaintCell(CShort(iCell), iBitmap, tmpImage, iUserdata, True)
                    End If

                Catch ex As Exception
                    dpEx(ex, "Error replacing rotated cell", True)
                End Try


            End While


        Catch ex As Exception
            dpEx(ex, "Error in Rotating Selected items", True)
        End Try

    End Sub

    ''' <summary>
    ''' Gives ImgCollection its first value: a synchronized wrapper around mvarpRawImages, so the
    ''' raw list is reached through the wrapper.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()

        Dim sTmp As String

        'initialize the AtalaImage scripting dictionary
        sTmp = "before creating the scripting dictionary"
        resCode.tracePrint(sTmp)

        mvarpRawImages = New Collections.SortedList
        ' Synchronized returns a thread-safe wrapper over the same list; DisplayCollection can
        ' later replace ImgCollection with a plain list.
        Me.ImgCollection = Collections.SortedList.Synchronized(mvarpRawImages)

    End Sub

    ''' <summary>
    ''' Construction errors are logged through dpEx rather than thrown to the caller.
    ''' </summary>
    Sub New()
        MyBase.New()

        Try

            Class_Initialize_Renamed()
        Catch ex As Exception
            dpEx(ex, "Error creating new image view class.", True)
        End Try


    End Sub

    ''' <summary>
    ''' Attaches this view to its list control and main form and sets up the control's fixed
    ''' appearance; it must run before DisplayFolder or any cell work.
    ''' </summary>
    Friend Sub BindToDisplay(ByRef ctlImageList As AxIMGLISTLib.AxImgList, ByVal fMain As frmMain)
        'call after you've arranged the folder

        Try

            'set the Image List of this class
            ImgList = ctlImageList

            ' The default grey is stored as an OLE colour: RGB(128,128,128) is 8421504, and Str
            ' turns it into " 8421504" for the registry default.
            gSlideBackground = RGB(128, 128, 128)
            ' The light-table colour is read from the registry under Colors, falling back to the
            ' grey above.
            Dim sTmp As String = GetSetting(dpLicense_Renamed.AppName, "Colors", "light_table", Str(gSlideBackground))


            ' Cell contents are requested asynchronously, and the grid starts empty with one
            ' caption line until DisplayFolder fills it.
            ImgList.AsynchCellRequests = True
            ImgList.CellTotal = 0
            ImgList.CaptionLines = 1

            ' The configured light-table font is used when present; otherwise a fixed font name
            ' and size 8.
            If Not dpSettings_Renamed.LTFont Is Nothing Then
                ImgList.CaptionFont = dpSettings_Renamed.LTFont.Name
                ImgList.CaptionFontSize = CShort(dpSettings_Renamed.LTFont.Size)
            Else
                ImgList.CaptionFont = "Microsoft San Serif"
                ImgList.CaptionFontSize = 8
            End If

            ' Val skips the leading space Str adds, and FromOle reads the number as an OLE colour.
            ImgList.BackgroundColor = ColorTranslator.FromOle(CInt(Val(sTmp)))

            ' References to the raster view and main form are kept for later use; m_mainform
            ' supplies the goto button in DisplayFolder.
            m_ctlRasterView = fMain.ctlRasterView
            m_mainform = fMain

        Catch ex As Exception
            dpEx(ex, "Error Binding image view to display.", True)
        End Try

    End Sub

    ''' <summary>
    ''' Re-displays the current collection limited to entries whose priority is at least iPriority,
    ''' 1 by default.
    ''' </summary>
    Friend Function ShowAllMarked(Optional ByVal iPriority As Integer = 1) As Short
        'redisplay the folder/or collection, but only those with hyperlinks

        Try

            ReDisplay(iPriority)

        Catch ex As Exception
            dpEx(ex, "Error showing all marked images.", True)
        End Try

    End Function

    ''' <summary>
    ''' Shows a caller-supplied list: pending edits are saved, the list becomes ImgCollection, and
    ''' ReDisplay lays it out.
    ''' </summary>
    Friend Sub DisplayCollection(ByVal cDisplay As Collections.SortedList, Optional ByVal iPriority As Integer = 0)


        fMain.SaveChanges()

        ' The reference itself is kept, so raw filtering in ReDisplay removes entries from the
        ' caller's list as well.
        ImgCollection = cDisplay

        ReDisplay(iPriority)

    End Sub

    ''' <summary>
    ''' Lays out cells for ImgCollection under a priority filter: it counts the qualifying entries,
    ''' sizes the grid, paints caption-only cells in order and restarts the light-table thread. Each
    ''' painted cell keeps the entry's own lIndex as user data, so lookups still work after cells
    ''' are compacted.
    ''' </summary>
    Private Sub ReDisplay(ByVal iPriority As Integer)
        'this routine takes the ImgCollection and filters it down, and then recreates the glyphs for this set of images


        Dim iTotal As Integer
        ' Counts qualifying entries; it becomes the cell total when a filter is set.
        Dim iCount As Integer = 0

        'set the current filter to this filter
        iPriorityFilter = iPriority

        Dim iGeneration As Integer
        Dim tmpImage As clImage

        Try

            Dim lIndex As Integer

            Try

                System.Windows.Forms.Cursor.Current = Cursors.WaitCursor

                fMain.clearLastCell()

                ' The running light-table job is stopped first, and the current generation is
                ' recorded so a newer request can be detected.
                Background.backgroundLightTableAbort()

                iGeneration = Background.GetLTGeneration()

                ' Raw partners are removed from ImgCollection itself before counting.
                Me.FilterOutRawJPEG(ImgCollection)

                ' With a filter above 0, each entry's priority is read through Priority(True);
                ' with no filter every remaining entry counts.
                If iPriority > 0 Then

                    Dim objWait As DevExpress.Utils.WaitDialogForm = New DevExpress.Utils.WaitDialogForm("Checking priorities / Cataloging images")

                    Try

                        objWait.AutoScale = True
                        objWait.Show()

                        For Each tmpImage In ImgCollection.Values
                            ' iPriority is above 0 in this branch, so the count depends on
                            ' Priority(True) being at least iPriority.
                            If (Not tmpImage.bHide AndAlso iPriority = 0) OrElse tmpImage.Priority(True) >= iPriority Then
                                iCount += 1
                            End If

                            objWait.Text = "Checking: " & tmpImage.sTitle & " cell: " & tmpImage.lIndex.ToString
                            ' Events are pumped so the wait dialog repaints and a newer display
                            ' request can change the generation.
                            DP.dpDoEvents()

                            ' A changed generation means a newer display was requested; this one
                            ' returns at once, and the Finally blocks still dispose the dialog and
                            ' reset the cursor.
                            If Background.CheckLTGeneration(iGeneration) = False Then
                                'cancel the light table process, b/c a new request came in
                                Exit Sub
                            End If

                        Next

                    Finally
                        objWait.Dispose()

                        iTotal = iCount

                    End Try
                Else
                    iTotal = ImgCollection.Count
                End If

                ' The cell total is set before the control is cleared here, and initGlyphs
                ' registers the glyph images again afterwards.
                ImgList.CellTotal = iTotal
                ImgList.Clear()
                'get the glyph options
                Me.initGlyphs()

                ' An empty result leaves an empty grid and restarts no light-table job.
                If iTotal = 0 Then

                    System.Windows.Forms.Cursor.Current = Cursors.Default

                    Exit Sub

                End If

                ' lIndex here is the next cell number, counted from 0.
                lIndex = 0

                Dim i As Integer
                Dim paintImage As clImage

                For i = 0 To ImgCollection.Count - 1

                    paintImage = ImgCollection.GetByIndex(i)

                    ' With no filter, a visible entry is painted without asking its priority;
                    ' otherwise entries whose Priority(True) is below the filter are skipped.
                    If Not paintImage.bHide AndAlso iPriority = 0 Then

                    ElseIf paintImage.Priority(True) < iPriority Then
                        Continue For
                    End If

                    ' Painted with ClearCell True and the entry's own lIndex as user data, so
                    ' GetSelected maps the cell back to this entry.
                    PaintCell(CShort(lIndex), 0, paintImage, paintImage.lIndex, True)

                    ' The generation is checked after each cell so a newer display request can
                    ' interrupt this one.
                    If Background.CheckLTGeneration(iGeneration) = False Then
                        'cancel the light table process, b/c a new request came in
                        Exit Sub
                    End If

                    lIndex += 1


                    ' Stops once the counted number of cells has been filled.
                    If lIndex = iTotal Then Exit For

                Next i

                ' The light-table thread receives the new cell total and cell size.
                Background.backgroundCreateLightTableThread(ImgList, ImgList.CellTotal, ImgList.CellWidth, ImgList.CellHeight)

            Catch ex As Exception
                dpEx(ex, "Error displaying collection.", True)
            End Try

        Finally
            System.Windows.Forms.Cursor.Current = Cursors.Default
        End Try


    End Sub

    ''' <summary>
    ''' Opens each selected image in an editor through clImage.Edit, passing the raw and
    ''' alternate-editor flags; with nothing selected the user gets a message instead.
    ''' </summary>
    Friend Function EditSelected(Optional ByVal bAlternate As Boolean = False, Optional ByVal bRaw As Boolean = False) As Integer

        Dim c As Integer
        Dim tmpImage As clImage

        Try
            c = ImgList.FirstSelectedCell()

            If c >= 0 Then
                ' The cell's user data gives the key of its entry, the same mapping GetSelected
                ' uses.
                tmpImage = CType(ImgCollection.Item(dpKey(Background.backGetCellUserData(ImgList, c))), clImage)

                'get an app to launch for imgActiveEditorLaunch function
                tmpImage.Edit(bRaw, bAlternate)

                c = ImgList.NextSelectedCell()
                ' Later selected cells are read with NextSelectedCell while the value is above 0.
                While (c > 0)
                    tmpImage = CType(ImgCollection.Item(dpKey(Background.backGetCellUserData(ImgList, c))), clImage)

                    tmpImage.Edit(bRaw, bAlternate)
                    c = ImgList.NextSelectedCell()
                End While
            Else
                MsgBox("Please select an image to edit.", vbInformation)
            End If

        Catch ex As Exception
            dpEx(ex, "Error #: " & Str(Err.Number) & " launching image editor.", True)
        End Try
    End Function


    ''' <summary>
    ''' Binds the goto lookup editor to the titles of pubImages.ImgCollection, so typing an image
    ''' name in it lists matching images.
    ''' </summary>
    Private Function InitImageGotoButton(ByVal cButton As DevExpress.XtraBars.BarEditItem) As Integer
        Dim btmp2 As DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit = New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit

        Try

            ' The editor object created in the declaration is replaced by the button's own editor,
            ' so the settings below change the editor the button actually shows.
            btmp2 = CType(cButton.Edit, DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit)

            btmp2.BeginUpdate()

            ' The data source is the live Values of the shared collection, so the list follows
            ' whatever that collection holds.
            btmp2.DataSource = imgCode.pubImages.ImgCollection.Values

            btmp2.PopulateColumns()
            ' Columns generated by PopulateColumns are cleared so only the single sTitle column
            ' added below is shown.
            btmp2.Columns.Clear()

            'set the 'caption' that displays
            'will be empty the text area until you type an image name
            btmp2.NullText = "(image name)"

            btmp2.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.Standard

            'Populate the 'list items'
            Dim c1 As New DevExpress.XtraEditors.Controls.LookUpColumnInfo()
            ' The title is used as column, value and display member, so a chosen item is
            ' identified by its title.
            c1.FieldName = "sTitle"
            c1.FormatString = "c"
            c1.FormatType = DevExpress.Utils.FormatType.None
            btmp2.Columns.Add(c1)

            btmp2.ValueMember = "sTitle"
            btmp2.DisplayMember = "sTitle"

            btmp2.PopupWidth = 250
            btmp2.BestFit()

            ' BeginUpdate and EndUpdate wrap the changes so the editor refreshes once.
            btmp2.EndUpdate()

        Catch ex As Exception
            dpEx(ex, "Error creating image goto button.", True)
        End Try

    End Function

    ''' <summary>
    ''' Scrolls the grid to the cell showing targetImage and, when bSelect is True, makes it the
    ''' only selected cell.
    ''' </summary>
    Friend Function SelectImage(ByVal targetImage As clImage, Optional ByVal bSelect As Boolean = True) As Object
        'when you select a goto item, find the image and goto and select it in the light table
        Dim c As Integer
        Dim lCell As Integer
        Dim iVal As Short

        Try
            ' find the image in the displayed collection, and goto that cell
            lCell = -1

            ' The cell numbered lIndex is checked first; if its user string is not this path,
            ' every cell is scanned for an exact path match.
            If Me.ImgList.GetCellUserString(targetImage.lIndex) = targetImage.sFullPath Then
                lCell = targetImage.lIndex
            Else
                iVal = Me.ImgList.CellTotal
                For c = 0 To iVal - 1
                    If Me.ImgList.GetCellUserString(c) = targetImage.sFullPath Then
                        lCell = c
                        Exit For
                    End If
                Next
            End If

            ' -1 means no cell shows this path, and nothing changes.
            If lCell >= 0 Then
                If lCell < imgCode.pubImages.ImgList.CellTotal Then
                    ' Navigation uses the shared pubImages control, which is this instance when
                    ' this view is the main one.
                    imgCode.pubImages.ImgList.GoToCell(CShort(lCell))
                    'select just this one item
                    If bSelect Then

                        'clear the currently selected cells
                        SelectCells(-1, 0)
                        ' Clearing and then selecting the single cell leaves that cell as the only
                        ' selection, and SelectCells refreshes mSelectedImages.
                        SelectCells(CShort(lCell), 1)
                    End If
                End If
            End If

        Catch ex As Exception
            dpEx(ex, "Error selecting image.", True)
        End Try

    End Function

    ''' <summary>
    ''' Scrolls to the first entry of the shared collection whose title contains sString and returns
    ''' its display index, or -1 when none matches; "Contains" is the only sMatch value handled.
    ''' </summary>
    Friend Function GotoImage(ByVal sString As String, ByVal sMatch As String) As Integer

        Try
            Dim tmppImage As clImage

            For Each tmppImage In imgCode.pubImages.ImgCollection.Values

                Select Case sMatch

                    Case "Contains"
                        ' InStr here uses the file's default text comparison, so the match is
                        ' case-sensitive unless Option Compare Text is set.
                        If InStr(1, tmppImage.sTitle, sString) > 0 Then

                            If tmppImage.lDisplayIndex >= 0 Then
                                imgCode.pubImages.ImgList.GoToCell(CShort(tmppImage.lDisplayIndex))
                            Else
                                ' Without a display index the 1-based lIndex is turned into a
                                ' 0-based cell number.
                                imgCode.pubImages.ImgList.GoToCell(CShort(tmppImage.lIndex - 1))
                            End If
                            ' The returned value is lDisplayIndex even when the jump used lIndex,
                            ' so a caller can receive a negative number after a jump.
                            Return tmppImage.lDisplayIndex

                        End If
                End Select
            Next

        Catch ex As Exception
            dpEx(ex, "Error navigating to image: " & sString, True)
        End Try

        Return -1
    End Function

    ''' <summary>
    ''' Turns the bitmap already shown for one image by 90 or 270 degrees and repaints that cell,
    ''' without touching the file or its preview.
    ''' </summary>
    Friend Function RotateAllDisplayed(ByVal targetImage As clImage, ByVal sKey As String, ByVal lAmount As Integer) As Object 'amount should be -1 or 1
        Dim i As Integer
        Dim iBitmap As Integer
        Dim lIndex As Integer
        Dim tmpImage As clImage
        Dim tmpWS As dpWorkspace
        Dim iCell As Short

        Try

            ' The numeric value of the key becomes the user data passed to PaintCell.
            lIndex = CInt(Val(sKey))

            tmpImage = Me.ImgCollection(sKey)

            If tmpImage Is Nothing Then Exit Function

            ' The key must still point at the same file as targetImage; otherwise nothing is
            ' repainted.
            If Not tmpImage.sFullPath = targetImage.sFullPath Then
                Exit Function
            End If

            iCell = ImgList.CellTotal
            ' Cells are scanned from the last one backwards, and the first cell showing the path
            ' is the one repainted.
            For i = iCell - 1 To 0 Step -1
                If ImgList.GetCellUserString(CShort(i)) = tmpImage.sFullPath Then

                    ' A cell with no bitmap is passed over and the scan continues.
                    iBitmap = ImgList.GetCellBitmap(CShort(i))
                    If iBitmap <> 0 Then

                        'patch display bitmap
                        tmpWS = New dpWorkspace(iBitmap)

                        ' 90 rotates by 90, -90 and 270 rotate by 270, and other amounts only
                        ' refit the bitmap.
                        Select Case lAmount
                            Case 90
                                tmpWS.Rotate(90)

                            Case (-90), (270)
                                tmpWS.Rotate(270)
                        End Select

                        ' The rotated bitmap is refitted to the cell because its width and height
                        ' have swapped.
                        imgCode.imgBitmapSizeToFit(tmpWS, ImgList.CellWidth, ImgList.CellHeight, True, False, imgCode.imageType.dp_image_half, "")

                        iBitmap = dpImaging.HBitmap(tmpWS)

                        Me.PaintCell(CShort(i), iBitmap, tmpImage, lIndex, True)

                        'patch the cell

                        Exit For

                    End If


                End If

            Next i


        Catch ex As Exception
            dpEx(ex, "Error rotating displayed images.", True)
        End Try

    End Function

    ''' <summary>
    ''' Copies into cImages every entry of ImgCollection that passes the current priority filter,
    ''' plus every entry without metadata, keyed by dpKey(lIndex).
    ''' </summary>
    Friend Sub GetAll(ByRef cImages As Collections.SortedList, Optional ByVal bFiltered As Boolean = True)
        'always return all for my purposes
        Dim iPic As Short
        Dim tImage As clImage

        ' Errors jump to the handler below, which reports them and resumes with the next
        ' statement.
        On Error GoTo None


        For Each tImage In Me.ImgCollection.Values

            ' An entry with metadata passes when its priority is at least iPriorityFilter; with
            ' the filter at 0 every entry with metadata passes.
            If Not tImage.Meta Is Nothing AndAlso tImage.Meta.Priority >= Me.iPriorityFilter Then
                cImages.Add(dpKey(tImage.lIndex), tImage)
            ElseIf tImage.Meta Is Nothing Then
                ' Entries without metadata are added whatever the filter is.
                cImages.Add(dpKey(tImage.lIndex), tImage)
            End If

        Next

        Exit Sub


None:

        MsgBox("Error: " & Str(Err.Number) & " getting all images: " & Err.Description)
        iPic = 1
        ' Resume Next goes on after the statement that failed, so a failed Add, such as a key
        ' already present in cImages, skips that one entry and the loop goes on.
        Resume Next

    End Sub
    ''' <summary>
    ''' Returns the position in tCollection of the first entry with the same path as sImage,
    ''' compared after both pass through DP.LPath.GetFullPath; no match leaves the result at 0.
    ''' </summary>
    Private Function FindImageByName(ByVal tCollection As Collections.SortedList, ByVal sImage As String) As Integer
        Dim i As Integer
        Dim tmpImage As clImage

        For i = 0 To tCollection.Count - 1
            tmpImage = tCollection.GetByIndex(i)

            If DP.LPath.GetFullPath(tmpImage.sFullPath) = DP.LPath.GetFullPath(sImage) Then
                FindImageByName = i
                Exit For
            End If

        Next

    End Function

    ''' <summary>
    ''' Shows catalog query results as a virtual collection: records become clImage entries numbered
    ''' from 1, skipping repeated paths and files missing on disk, and the list is shown through
    ''' pubImages.DisplayCollection.
    ''' </summary>
    Friend Function DisplayImages(ByVal cImages As DevExpress.Xpo.XPCollection) As Boolean
        'we need ICON functionality in the light table, so the grid isn't used here

        Dim tmpCollection As New Collections.SortedList
        Dim iIndex As Integer = 1
        ' Sorting by FullPath makes duplicate records adjacent, which lets the loop skip repeats
        ' by comparing with the previous path.
        cImages.Sorting.Add(New DevExpress.Xpo.SortProperty("FullPath", DevExpress.Xpo.SortingDirection.Ascending))

        Dim sLast As String = ""

        For Each objCatalog As imageDB.ImageMetaData In cImages
            'skip duplicates and files that are gone from disk

            If Not objCatalog.FullPath = sLast AndAlso System.IO.File.Exists(objCatalog.FullPath) Then

                ' sLast is updated only for accepted records, so a run of identical paths yields
                ' one entry.
                sLast = objCatalog.FullPath

                Dim tmpImage As New clImage()
                tmpImage.Init(objCatalog.FullPath, True)

                ' Entries get consecutive numbers, for example records a, a, b (missing) and c
                ' give a = 1 and c = 2, leaving iIndex at 3.
                tmpImage.lIndex = iIndex

                dpImageAdd(tmpCollection, tmpImage, dpKey(iIndex))

                iIndex += 1

            End If

        Next

        ' iIndex still 1 means no record produced an entry.
        If iIndex = 1 Then
            MsgBox("Images in collection weren't found on disk, so there is nothing to display")
            DisplayImages = False
        Else
            'be able to set the Light table from the WHERE statement of the query
            catalogCollection = cImages
            ' Marks the display as virtual so DeleteCollection offers a view-only removal.
            displayMode = "Virtual"
            ' The list is handed to the shared pubImages instance, which replaces its
            ' ImgCollection with it.
            imgCode.pubImages.DisplayCollection(tmpCollection, 0)
            DisplayImages = True
        End If
    End Function

    ''' <summary>
    ''' Writes one cell: optional glyph reset, long caption, bitmap handle, the key stored as user
    ''' data, and the full path stored as user string. Cells given handle 0 get caption and user
    ''' data only, with no glyphs.
    ''' </summary>
    Friend Function PaintCell(ByVal iCell As Short, ByVal hBitmap As Integer, ByRef tmpImage As clImage, ByVal lKey As Integer, Optional ByVal ClearCell As Boolean = True) As Object

        Try
            ' A negative cell or missing entry does nothing, and an entry with an empty path also
            ' leaves the cell untouched.
            If iCell >= 0 AndAlso Not tmpImage Is Nothing Then
                If Len(tmpImage.sFullPath) > 0 Then

                    ' Passing -1 to SetCellGlyph clears the cell's glyphs before new ones are
                    ' drawn.
                    If ClearCell Then
                        DP.dpLog("CLEARING CELL", "", False)
                        ImgList.SetCellGlyph(iCell, -1, -1, -1)
                    End If

                    ' The caption is rebuilt each time so it reflects the entry's current
                    ' metadata.
                    Dim sCaption As String = MakeCaptionLong(iCell, tmpImage)
                    '2nd Half - Set the cell
                    ImgList.SetCell(iCell, hBitmap, sCaption, lKey)
                    ' The stored path is what SelectImage, RotateAllDisplayed and DisplayFolder's
                    ' mismatch check compare against.
                    ImgList.SetCellUserString(iCell, tmpImage.sFullPath)

                    Try
                        ' Glyphs are drawn only over cells with a bitmap.
                        If Not hBitmap = 0 Then
                            '3rd Half - Draw the glyphs
                            PaintGlyphs(iCell, tmpImage)
                        End If
                    Catch ex As Exception
                        dpEx(ex, "Error displaying Glyph", True)

                    End Try

                End If
            End If
        Catch ex As Exception
            dpEx(ex, "Error Painting cell: " & iCell.ToString & " with image: " & tmpImage.sFullPath, True)

        End Try

    End Function

    ''' <summary>
    ''' Registers each image of fMain.lstGlyphs with the control as glyph number i; DisplayFolder
    ''' and ReDisplay call it after clearing the control.
    ''' </summary>
    Private Sub initGlyphs()

        Try

            Dim hbit As Integer
            Dim i As Integer
            Dim bm As Bitmap

            ' The glyph number is the image's position, which is what the GlyphNumber values refer
            ' to.
            For i = 0 To fMain.lstGlyphs.Images.Count - 1

                bm = CType(fMain.lstGlyphs.Images.Item(i), Bitmap)

                ' Each image is turned into a GDI handle and passed to SetGlyph with the same
                ' index.
                hbit = bm.GetHbitmap().ToInt32

                ImgList.SetGlyph(CShort(i), hbit, "ToolTip", CShort(i))

            Next
        Catch ex As Exception
            dpEx(ex, "Error initializing glyphs", True)
        End Try
    End Sub

    ''' <summary>
    ''' Draws the glyphs that apply to an image, each gated by its own setting; without metadata
    ''' nothing is drawn and the cell is only logged.
    ''' </summary>
    Friend Function PaintGlyphs(ByVal iCell As Short, ByVal tmpImage As clImage) As Object
        'this function displays the correct glyph over the cell
        'now paint the glyph for exif, iptc, gps, log, flash, tone, exposure compensation, audio and raw, as set in preferences

        If tmpImage Is Nothing OrElse iCell < 0 Then
            ' A missing entry or negative cell number is ignored.
            Exit Function
        End If
        Try

            If tmpImage.Meta IsNot Nothing Then

                If dpSettings_Renamed.bGlyphEXIF Then
                    ' The EXIF setting shows one of two glyphs, depending on whether the image
                    ' reports itself as catalogued.
                    If tmpImage.IsCataloged Then
                        PaintGlyph(iCell, GlyphNumber.glyph_exif, 1)
                    Else
                        PaintGlyph(iCell, GlyphNumber.glyph_no_exif, 1)
                    End If
                End If

                ' The IPTC glyph needs both the setting and IPTC data in the metadata.
                If dpSettings_Renamed.bGlyphIPTC AndAlso Not tmpImage.Meta.IPTC Is Nothing Then
                    PaintGlyph(iCell, GlyphNumber.glyph_iptc, 1)
                End If

                With tmpImage.Meta
                    Try

                        ' Errors inside this block are logged and stop only the remaining glyphs
                        ' for this cell.
                        If dpSettings_Renamed.bGlyphGPS AndAlso Not .GPS Is Nothing Then
                            PaintGlyph(iCell, GlyphNumber.glyph_gps, 1)
                        End If

                        If dpSettings_Renamed.bGlyphLog Then
                            ' The log glyph appears when the metadata holds at least one event log
                            ' record.
                            If .EventLog.Count > 0 Then PaintGlyph(iCell, GlyphNumber.glyph_log, 1)
                        End If

                        If dpSettings_Renamed.bGlyphFlash AndAlso Not .EXIF Is Nothing AndAlso .EXIF.FlashUsed Then
                            PaintGlyph(iCell, GlyphNumber.glyph_flash, 1)
                        End If

                        ' Tone is compared case-insensitively; "high" and "low" select different
                        ' glyphs, and other values draw neither.
                        If dpSettings_Renamed.bGlyphTone AndAlso Not .EXIF Is Nothing AndAlso LCase(.EXIF.Tone) = "high" Then
                            PaintGlyph(iCell, GlyphNumber.glyph_tone, 1)
                        ElseIf dpSettings_Renamed.bGlyphTone AndAlso Not .EXIF Is Nothing AndAlso LCase(tmpImage.Meta.EXIF.Tone) = "low" Then
                            PaintGlyph(iCell, GlyphNumber.glyph_low_tone, 1)
                        End If

                        ' The compensation glyph appears when the numerator is non-zero and
                        ' differs from the denominator, so 1/3 shows it while 0/1 and 1/1 do not.
                        If dpSettings_Renamed.bGlyphEComp AndAlso Not .EXIF Is Nothing AndAlso Not .EXIF.lEComp.Numerator = 0 AndAlso Not tmpImage.Meta.EXIF.lEComp.Numerator = tmpImage.Meta.EXIF.lEComp.Denominator Then
                            PaintGlyph(iCell, GlyphNumber.glyph_ecomp, 1)
                        End If

                        ' A non-empty HasAudio result is enough to show the audio glyph.
                        If dpSettings_Renamed.bGlyphAudio AndAlso Not tmpImage.HasAudio = "" Then
                            PaintGlyph(iCell, GlyphNumber.glyph_audio, 1)
                        End If

                        'raw support
                        If dpSettings_Renamed.bGlyphRaw AndAlso Not tmpImage.HasRaw(False) = "" Then
                            ' HasRaw(False) returning a path turns on the raw glyph.
                            PaintGlyph(iCell, GlyphNumber.glyph_raw, 1)
                        End If

                    Catch ex As Exception
                        dpEx(ex, "Failed displaying glyph for cell: " & iCell.ToString, False)
                    End Try

                End With
            Else
                DP.dpLog("no glyphs for: " & iCell.ToString, "", False)
            End If

        Catch ex As Exception
            dpEx(ex, "Failed Painting glyph for cell: " & iCell.ToString, False)
        End Try

    End Function

    ''' <summary>
    ''' Turns one glyph on a cell on or off by calling the control's SetCellGlyph with arguments
    ''' cell, state, glyph and glyph.
    ''' </summary>
    Friend Sub PaintGlyph(ByVal iCell As Short, ByVal eGlyph As GlyphNumber, ByVal iOnOff As Short)

        Try
            ' When InvokeRequired is True, SetCellGlyph is called through reflection instead of
            ' directly.
            If Me.ImgList.InvokeRequired Then

                ' The type, method info and argument array are Static, so they are built on the
                ' first reflective call of this instance and reused afterwards.
                Static ctlType As System.Type = Me.ImgList.GetType

                Static setGlyphMethod As System.Reflection.MethodInfo = ctlType.GetMethod("SetCellGlyph")

                ' The array is sized from SetCellGlyph's parameter count, and the lines below fill
                ' four slots.
                Static glyphArgs As Object() = New Object(setGlyphMethod.GetParameters.Length - 1) {}

                glyphArgs(0) = iCell
                glyphArgs(1) = iOnOff
                glyphArgs(2) = eGlyph
                glyphArgs(3) = eGlyph
                setGlyphMethod.Invoke(Me.ImgList, glyphArgs)

            Else
                ' The direct call converts the glyph to Short, matching the control's signature.
                ImgList.SetCellGlyph(iCell, iOnOff, CShort(eGlyph), CShort(eGlyph))
            End If


        Catch ex As Exception
            dpEx(ex, "Failed to paint glyph on cell: " & iCell.ToString, False)
        End Try


    End Sub

    ''' <summary>
    ''' Reacts to a glyph click: the EXIF, IPTC, GPS and log glyphs open the properties form at
    ''' pages 0, 1, 2 and 4, audio plays the selection, raw opens the raw editor, and any other
    ''' glyph opens page 0.
    ''' </summary>
    Friend Sub GlyphHit(ByVal fOwner As frmMain, ByVal iGlyph As Integer)
        ' The Hot spot notification
        'A glyph was moused over, and it was pressed.  hit the cell and do a proper action

        Dim m As Collections.SortedList

        ' The incoming number is cast to GlyphNumber, so the cases match the same values
        ' PaintGlyphs draws.
        Select Case CType(iGlyph, GlyphNumber)

            Case GlyphNumber.glyph_exif
                fOwner.DisplayPropsForm(0)

            Case GlyphNumber.glyph_iptc
                fOwner.DisplayPropsForm(1)

            Case GlyphNumber.glyph_gps
                fOwner.DisplayPropsForm(2)

            Case GlyphNumber.glyph_log
                'the log display is all inclusive, so show it by default
                fOwner.DisplayPropsForm(4)

            ' Audio is played for the current selection of the shared view, not only for the
            ' clicked cell.
            Case GlyphNumber.glyph_audio
                'play it
                m = New Collections.SortedList
                imgCode.pubImages.GetSelected(m)
                imgCode.imgPlayAudio(m)

            Case GlyphNumber.glyph_raw
                ' Raw editing also works on the current selection, through SelectedEditRaw.
                Me.SelectedEditRaw()

            Case Else
                fOwner.DisplayPropsForm(0)
        End Select

    End Sub

    ''' <summary>
    ''' Gathers the shared view's selection and passes it to imgCode.imgEditRaw.
    ''' </summary>
    Private Sub SelectedEditRaw()
        Dim m As New Collections.SortedList
        imgCode.pubImages.GetSelected(m)
        imgCode.imgEditRaw(m)
    End Sub

    ''' <summary>
    ''' Gathers the shared view's selection and passes it to imgCode.imgPlayAudio.
    ''' </summary>
    Private Sub SelectedPlayAudio()
        Dim m As New Collections.SortedList
        imgCode.pubImages.GetSelected(m)
        imgCode.imgPlayAudio(m)
    End Sub


    ''' <summary>
    ''' Removes the listed entries from the display and, depending on mode and the user's answers,
    ''' deletes or recycles their files and catalog records. It returns True when the list is empty
    ''' or the user declines, and False when the dialog is cancelled or after a confirmed deletion.
    ''' </summary>
    Public Function DeleteCollection(ByRef cTmpImages As Collections.SortedList, ByRef bRecycle As Boolean, Optional ByVal bRawOnly As Boolean = False) As Boolean
        'this assumes you HAVE a collection of images
        Dim images As String
        Dim sFiles As String
        Dim lErr As Short
        Dim uitags() As Integer
        Dim tmpImage As clImage

        Dim iResult As MsgBoxResult

        Dim bDispDelete As Boolean

        Try


            ' An empty list shows a message and returns True, which DeleteSelected reads as
            ' nothing deleted.
            If cTmpImages.Count = 0 Then
                MsgBox("No images selected, so none to delete")
                Return True
            End If


            'walk the collection
            Dim objEntry As DictionaryEntry
            ' Pass one collects titles for the confirmation text and null-separated paths; an
            ' entry that is Nothing ends the function.
            Dim objEnum As IDictionaryEnumerator = cTmpImages.GetEnumerator()

            While objEnum.MoveNext

                objEntry = objEnum.Current
                tmpImage = CType(objEntry.Value, clImage)

                If tmpImage Is Nothing Then

                    Exit Function

                End If

                'first get the list of FULL file path names that we want to delete
                images = images & tmpImage.sTitle & ", "
                sFiles = sFiles & tmpImage.sFullPath & vbNullChar

            End While

            ' The path list ends with a second null after the last separator.
            sFiles = sFiles & vbNullChar

            'If you are in virtual folder view, then don't delete the files, b/c we dunno if we want to delete the file
            'but you can delete the view!

            If displayMode = "Folder" Then

                ' Folder mode asks a yes/no question unless no_delete_confirm holds a non-zero
                ' number, in which case the answer is taken as Yes.
                Dim bNoDelAskSave As Short
                Dim sRawOnly As String = ""

                ' Val of the stored setting decides: an empty or zero value keeps the
                ' confirmation.
                bNoDelAskSave = CShort(Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "no_delete_confirm", "")))
                If bRawOnly Then
                    sRawOnly = " the raw images for "
                Else
                    sRawOnly = ""
                End If

                ' The wording differs for recycle and permanent delete; sRawOnly inserts "the raw
                ' images for" when only raw files are to be removed.
                If bRecycle Then
                    If bNoDelAskSave = 0 Then
                        iResult = MsgBox("Do you want to move " & sRawOnly & Str(cTmpImages.Count) & " images to the Recycle Bin?  They are: " & images, vbYesNo, "Confirm Delete")
                    Else
                        iResult = MsgBoxResult.Yes
                    End If
                Else

                    If bNoDelAskSave = 0 Then
                        iResult = MsgBox("Do you wish to delete " & sRawOnly & Str(cTmpImages.Count) & " images? They are: " & images, vbYesNo, "Confirm Delete")
                    Else
                        iResult = MsgBoxResult.Yes
                    End If
                End If

                ' In folder mode the files go along with the display entries.
                bDispDelete = True

            Else

                ' Virtual mode uses its own dialog with "view only" preselected, so the default
                ' removes entries from the view and leaves files alone.
                Dim objDelete As New dpConfirmDelete

                objDelete.radioViewOnly.Checked = True

                iResult = objDelete.ShowDialog(fMain)

                ' OK from the dialog is turned into Yes so one test below covers both modes.
                If iResult = MsgBoxResult.Ok Then
                    iResult = MsgBoxResult.Yes
                End If
                ' Cancel returns False at once with nothing removed.
                If iResult = MsgBoxResult.Cancel Then
                    objDelete.Dispose()
                    Return False
                End If
                ' The view-and-file option switches file deletion on for a virtual view.
                If objDelete.radioViewAndFile.Checked Then
                    bDispDelete = True
                Else
                    bDispDelete = False
                End If

                objDelete.Dispose()

            End If


            ' Any answer other than Yes skips deletion and returns True.
            If iResult = MsgBoxResult.Yes Then

                ' Pass two restarts the enumeration and removes entries one by one.
                objEnum = cTmpImages.GetEnumerator()

                While objEnum.MoveNext

                    objEntry = objEnum.Current
                    tmpImage = CType(objEntry.Value, clImage)

                    'delete this item from the image list
                    Dim oKey As Object = objEntry.Key

                    ' The statistic is counted for each entry before its path is checked.
                    gStats.ImageDelete(True)

                    ' The entry in ImgCollection under the same key must be for the same path;
                    ' otherwise the user is warned and no file or display step runs for it.
                    Dim tmpTImage As clImage = ImgCollection(oKey)
                    'make sure the userdata matches the imagepath
                    If Not tmpTImage Is Nothing AndAlso tmpTImage.sFullPath = tmpImage.sFullPath Then
                        'okay to delete

                        If displayMode = "Virtual" AndAlso bDispDelete = False Then
                            'we're in a virtual folder, so delete from the collection only
                            'delete the META from the current collection

                            Dim delImage As clImage = CType(objEntry.Value, clImage)

                            ' View-only removal in a virtual display drops the record from the
                            ' catalog query and saves the image's metadata.
                            If Not delImage.Meta Is Nothing Then
                                DP.dpLog("Delete Selected: Before Removing from Catalog Collection", "", False)
                                imgCode.pubImages.catalogCollection.Remove(delImage.Meta)
                                delImage.MetaSave()
                                DP.dpLog("Delete Selected: After Removing from Catalog", "", False)
                            End If

                        End If

                        DP.dpLog("Delete Selected: Before removing from ImgCollection", "", False)
                        ' The entry leaves this view's collection by its key.
                        Me.ImgCollection.Remove(oKey)
                        DP.dpLog("Delete Selected: After removing from ImgCollection", "", False)

                        ' When this view's collection is not the shared one, the same key is
                        ' removed there too; errors from that removal are ignored.
                        Try
                            'remove from the Pub ImgCollection by userdata
                            If Not Me.ImgCollection Is imgCode.pubImages.ImgCollection Then
                                DP.dpLog("Delete Selected: Before removing from Pubimages ImgCollection", "", False)
                                imgCode.pubImages.ImgCollection.Remove(oKey)
                                DP.dpLog("Delete Selected: After removing from Pubimages ImgCollection", "", False)
                            End If
                        Catch ex As Exception

                        End Try

                        DP.dpLog("Delete Selected: Before DELETE FILE", "", False)
                        ' Files are touched only in folder mode or when the virtual dialog asked
                        ' for files too.
                        If displayMode = "Folder" OrElse bDispDelete Then

                            ' With bRawOnly the main file is kept and only the raw partner step
                            ' below applies.
                            If Not bRawOnly Then

                                ' The file is recycled or deleted according to bRecycle, then
                                ' DeleteCleanup runs with the key.
                                tmpImage.DeleteFile(bRecycle)
                                DP.dpLog("Delete Selected: Before Cleanup", "", False)
                                ' A non-zero result from DeleteCleanup skips the status refresh.
                                lErr = CShort(tmpImage.DeleteCleanup(oKey, False, True))

                                If lErr <> 0 Then
                                    'messageboxe'd in the cleanup

                                Else

                                    imgCode.imgUpdateStatus(Nothing)

                                End If
                            End If

                        Else
                            'collection view
                            DP.dpLog("Delete Selected: Before Cleanup", "", False)
                            ' For view-only removal, DeleteCleanup runs with its last argument
                            ' False.
                            lErr = CShort(tmpImage.DeleteCleanup(oKey, False, False))

                        End If
                        DP.dpLog("Delete Selected: After DELETE FILE", "", False)

                        'delete RAW + JPEG
                        If dpSettings_Renamed.bJPEGRaw Then
                            ' With the bJPEGRaw setting on, the entry's raw partner from
                            ' HasRaw(False) is recycled or deleted when it exists on disk.
                            Dim sTmp As String = tmpImage.HasRaw(False)
                            If Not sTmp = "" Then
                                DP.dpLog("Delete Selected: Before DELETE/RECYCLE RAW", "", False)
                                ' Recycling goes through fileCode.fileRecycle; otherwise the raw
                                ' file is deleted outright with File.Delete.
                                If bRecycle AndAlso System.IO.File.Exists(sTmp) Then
                                    fileCode.fileRecycle(sTmp, False)
                                ElseIf System.IO.File.Exists(sTmp) Then
                                    'just delete it
                                    System.IO.File.Delete(sTmp)
                                End If
                                DP.dpLog("Delete Selected: After DELETE/RECYCLE RAW", "", False)

                            End If

                        End If


                    Else

                        ' The message names both paths so the mismatch between the key's entry and
                        ' the requested file can be seen.
                        MsgBox("Serious Error:  Tried to delete " & tmpTImage.sFullPath & " when meant to delete " & tmpImage.sFullPath)

                    End If

                    DP.dpLog("Delete Selected: Before DELETE META", "", False)
                    ' Runs once the file steps are done for entries whose file may be deleted, so
                    ' the catalog record goes even with bRawOnly.
                    If Not tmpImage.Meta Is Nothing AndAlso Not tmpTImage Is Nothing AndAlso tmpTImage.sFullPath = tmpImage.sFullPath AndAlso (displayMode = "Folder" OrElse bDispDelete) Then
                        ' CleanDelete(True) removes the catalog record once the file steps for
                        ' this entry are done.
                        tmpImage.Meta.CleanDelete(True)
                    End If

                    ' The link to the metadata object is dropped for every processed entry,
                    ' including view-only removals.
                    tmpImage.Meta = Nothing

                    DP.dpLog("Delete Selected: After DELETE META", "", False)

                End While

                ' After file deletion the status bar reports it, naming the shared view's folder
                ' when one is open.
                If displayMode = "Folder" OrElse bDispDelete Then

                    If Not imgCode.pubImages.FileFolder Is Nothing Then
                        Background.backSetStatus("Images Deleted.  Displaying: " & imgCode.pubImages.FileFolder.Name, "", "", False, False)
                    Else
                        Background.backSetStatus("Images Deleted.", "", "", False, False)
                    End If

                    Dim ib As Integer = -1
                    Dim ic As Integer = -1

                    ' imgDeletedImage is called with -1 for both arguments once deletion has
                    ' finished.
                    imgCode.imgDeletedImage(ib, ic)

                    ' False tells DeleteSelected that files were deleted, so it restores selection
                    ' at the same cell position.
                    DeleteCollection = False

                End If

            Else

                ' A declined confirmation returns True, and DeleteSelected then leaves the
                ' selection alone.
                DeleteCollection = True

            End If

        Catch ex As Exception
            dpEx(ex, "Unhandled error in Delete with file " & tmpImage.sFullPath, True)

        End Try

    End Function

End Class
