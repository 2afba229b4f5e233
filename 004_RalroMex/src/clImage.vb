Imports System.IO
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.ImageProcessing
Imports RalroMex.imageDB

''' <summary>
''' One image file with its catalog record (Meta). The light table, the caches, the filing,
''' submission and catalog code all work through this object.
''' </summary>
Public Class clImage

    Public Enum eCameraMake
        CameraMake_Canon
        CameraMake_Nikon
        CameraMake_Other
    End Enum

    Public sFullPath As String
    Public Property sTitle As String
    Public lIndex As Integer
    Public lDisplayIndex As Integer = -1
    Public bHide As Boolean
    Public Meta As ImageMetaData
    ''' <summary>"Yes" once the image is in the catalog, "No" when it is not, "" when unknown.</summary>
    Public Cataloged As String = ""

    ' Sidecar extensions that travel with an image when it is moved, copied or deleted; cameras
    ' write them upper-case.
    Private Shared ReadOnly SidecarExtensions() As String = {".thm", ".wav", ".xmp", ".THM", ".WAV", ".XMP"}

    ''' <summary>
    ''' Points the object at sPath. With bReset the catalog record is dropped, so the next
    ''' MetaLoad reads it again.
    ''' </summary>
    Public Sub Init(ByVal sPath As String, Optional ByVal bReset As Boolean = True)
        sFullPath = sPath
        sTitle = Path.GetFileName(sPath)
        If bReset Then Meta = Nothing
    End Sub

    ''' <summary>
    ''' The priority of the image (the light-table rating). Setting it with bWrite True also saves
    ''' the catalog record and, with IPTC sync on, writes it into the file's IPTC urgency.
    ''' </summary>
    Default Public Property Priority(ByVal bWrite As Boolean) As Integer
        Get
            If Meta Is Nothing Then Return 0
            Return Meta.Priority
        End Get
        Set(ByVal Value As Integer)
            If Meta Is Nothing Then Meta = New ImageMetaData(DPDB.dbSession, Me)
            Meta.Priority = Value
            If bWrite Then
                MetaSave()
                ' The file keeps the priority as its IPTC urgency when Options save it as IPTC data.
                If dpSettings_Renamed.bIPTCSync Then exifCode.IPTCSetUrgency(sFullPath, CShort(Value))
            End If
        End Set
    End Property

    Public ReadOnly Property CameraMake() As eCameraMake
        Get
            If Meta Is Nothing OrElse Meta.EXIF Is Nothing OrElse Meta.EXIF.Make Is Nothing Then Return eCameraMake.CameraMake_Other
            Select Case Left(Trim(LCase(Meta.EXIF.Make)), 5)
                Case "canon" : Return eCameraMake.CameraMake_Canon
                Case "nikon" : Return eCameraMake.CameraMake_Nikon
                Case Else : Return eCameraMake.CameraMake_Other
            End Select
        End Get
    End Property

    ''' <summary>Colour correction applies to the images the program decodes itself: JPEG and TIFF.</summary>
    Public ReadOnly Property CanCorrect() As Boolean
        Get
            Return IsJPEG OrElse dpExt(sFullPath) = "tif"
        End Get
    End Property

    ''' <summary>The sound file recorded with the image, or "" when there is none.</summary>
    Public ReadOnly Property HasAudio() As String
        Get
            For Each sExt As String In {".wav", ".WAV"}
                If File.Exists(Path.ChangeExtension(sFullPath, sExt)) Then Return Path.ChangeExtension(sFullPath, sExt)
            Next
            Return ""
        End Get
    End Property

    Public ReadOnly Property IsJPEG() As Boolean
        Get
            Return dpImaging.IsJPEG(sFullPath)
        End Get
    End Property

    Public ReadOnly Property IsCataloged() As Boolean
        Get
            If Cataloged = "" Then MetaLoad(DPDB.dbSession, False, True, False, False)
            Return Cataloged = "Yes"
        End Get
    End Property

    Public Function IsRaw() As Boolean
        Return dpImaging.IsRawPath(sFullPath)
    End Function

    ''' <summary>
    ''' The raw file beside a JPEG (same name, a raw extension), or "" when there is none. With
    ''' bSelf, a raw image returns its own path.
    ''' </summary>
    Public Function HasRaw(ByVal bSelf As Boolean) As String
        If IsRaw() Then
            If bSelf Then Return sFullPath
            Return ""
        End If
        Dim sDir As String = Path.GetDirectoryName(sFullPath)
        If sDir = "" OrElse Not Directory.Exists(sDir) Then Return ""
        For Each fi As FileInfo In New DirectoryInfo(sDir).GetFiles(Path.GetFileNameWithoutExtension(sFullPath) & ".*")
            If dpImaging.IsRawPath(fi.FullName) Then Return fi.FullName
        Next
        Return ""
    End Function

    ''' <summary>The file the metadata is read from: the THM beside a Canon CRW, else the image itself.</summary>
    Public Function MetaPath() As String
        If dpImaging.IsCRW(sFullPath) AndAlso File.Exists(imgCode.imgTHMPath(sFullPath)) Then Return imgCode.imgTHMPath(sFullPath)
        Return sFullPath
    End Function

    ''' <summary>
    ''' Loads the catalog record. bForce rereads the file even when a record is held; bDB looks the
    ''' image up in the catalog first; bFile reads EXIF and IPTC from the file when the catalog has
    ''' no record (bCatalog then also saves it). Returns 0 when Meta is loaded, 1 when nothing was
    ''' found, or the error of the file read.
    ''' </summary>
    Public Function MetaLoad(ByVal session As DevExpress.Xpo.Session, Optional ByVal bForce As Boolean = False, Optional ByVal bDB As Boolean = True, Optional ByVal bCatalog As Boolean = False, Optional ByVal bFile As Boolean = True) As Integer
        ' The light-table thread and the window's cell requests load the same images at once: one
        ' load at a time, so a new keyword of the files is created in the catalog once.
        SyncLock MetaSaveLock
        Try
            If Meta IsNot Nothing AndAlso Not bForce Then Return 0
            If bDB Then
                If bForce Then Meta = Nothing
                If DPDB.LoadImageMetaData(session, Me) = 1 Then
                    Cataloged = "Yes"
                    If bFile AndAlso Meta.GPS IsNot Nothing AndAlso Meta.GPS.lGPSLattitude.Degrees.Denominator = 0 Then LoadGPS()
                    If Not bForce Then Return 0
                Else
                    Cataloged = "No"
                End If
            End If
            If Not bFile Then Return 1
            If Not File.Exists(sFullPath) Then Return 1
            Dim iRet As Integer = exifCode.exifLoad(Me, Nothing, False)
            If iRet = 0 AndAlso Meta.CaptureDate = Nothing AndAlso Meta.EXIF IsNot Nothing AndAlso Meta.EXIF.DateTime <> "" Then
                Meta.CaptureDate = dpMakeDate(Meta.EXIF.DateTime)
            End If
            If iRet = 0 AndAlso (bCatalog OrElse bDB) Then
                MetaSave()
                Cataloged = "Yes"
            End If
            Return iRet
        Catch ex As Exception
            dpEx(ex, "Loading image metadata: " & sFullPath, False)
            Return -10
        End Try
        End SyncLock
    End Function

    ' The catalog keeps a position as decimals only: the degrees, minutes and seconds that the map
    ' reads come from the file, as for a new image.
    Private Sub LoadGPS()
        Dim fromFile As New clImage
        fromFile.Init(sFullPath)
        If Not File.Exists(sFullPath) OrElse exifCode.exifLoad(fromFile, Nothing, False) <> 0 OrElse fromFile.Meta.GPS Is Nothing Then Return
        Meta.GPS.lGPSLattitude = fromFile.Meta.GPS.lGPSLattitude
        Meta.GPS.lGPSLongitude = fromFile.Meta.GPS.lGPSLongitude
        Meta.GPS.lGPSTime = fromFile.Meta.GPS.lGPSTime
    End Sub

    Public Function MetaSave() As Integer
        If Meta Is Nothing Then Return -1
        Try
            MetaSaveCount += 1
            SyncLock MetaSaveLock
                Meta.Save()
            End SyncLock
            Cataloged = "Yes"
            Return 0
        Catch ex As Exception
            dpEx(ex, "Saving image metadata: " & sFullPath, False)
            Return -10
        Finally
            MetaSaveCount -= 1
        End Try
    End Function

    ''' <summary>
    ''' Loads the image into ws: raw files through the workspace's raw path, all others through its
    ''' decoders; with bRotate the catalog rotation is applied; with bThumbnail the preview file is
    ''' written from it. Returns 0 when loaded.
    ''' </summary>
    Friend Function LoadFile(ByVal ws As dpWorkspace, ByVal lCell As Integer, ByVal eSize As imgCode.imageType, ByRef displayInfo As imgCode.imgDisplayInfo, ByVal bRotate As Boolean, ByVal bDontCache As Boolean, ByRef sizeMeta As ImageMetaData, ByVal bThumbnail As Boolean) As Integer
        Dim iRet As Integer
        If ws Is Nothing OrElse Not File.Exists(sFullPath) Then Return -301
        Try
            If IsRaw() Then
                If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, True)
                iRet = ws.LoadNEF(displayInfo, Meta, Me, eSize, bDontCache)
            Else
                iRet = ws.Load(sFullPath)
            End If
            If iRet = 0 AndAlso bRotate Then RotateBitmap(ws, True, sizeMeta, False)
            ' A thumbnail load keeps the preview file that the light table and rotations use.
            If iRet = 0 AndAlso bThumbnail Then
                SizeToFit(ws, dpSettings_Renamed.iPreviewWidth, dpSettings_Renamed.iPreviewHeight, True, False, eSize)
                ws.Save(imgCode.imgPreviewPath(sFullPath), New JpegEncoder(40))
            End If
            Return iRet
        Catch ex As Exception
            dpEx(ex, "Loading image: " & sFullPath, False)
            Return -10
        End Try
    End Function

    ''' <summary>Loads the cached preview of the image into ws. True when there was one.</summary>
    Public Function LoadThumbnail(ByRef ws As dpWorkspace) As Boolean
        Return imgCode.imgLoadPreview(ws, Me)
    End Function

    ''' <summary>
    ''' Turns the picture in ws by the rotation kept in the catalog (or in tMeta), the way
    ''' clImgView.RotateSelected turns a preview: a stored +90 is a turn of -90.
    ''' </summary>
    Public Function RotateBitmap(ByVal ws As dpWorkspace, ByVal bRotate As Boolean, ByVal tMeta As ImageMetaData, ByVal bPreview As Boolean) As Boolean
        If tMeta Is Nothing Then tMeta = Meta
        If Not bRotate OrElse tMeta Is Nothing OrElse tMeta.Rotation Mod 360 = 0 Then Return False
        ws.Rotate((360 - tMeta.Rotation Mod 360) Mod 360)
        Return True
    End Function

    Friend Function SizeToFit(ByVal ws As dpWorkspace, ByVal lWidth As Integer, ByVal lHeight As Integer, ByVal bAdjust As Boolean, ByVal bUpscale As Boolean, ByVal eSize As imgCode.imageType) As Integer
        Return CInt(imgCode.imgBitmapSizeToFit(ws, lWidth, lHeight, bAdjust, bUpscale, eSize, ""))
    End Function

    ''' <summary>The white-balance multipliers of the camera's colour bias for this image.</summary>
    Public Function GetWhiteBalance(ByVal eStruct As ImageMetaData, ByRef lRed As Single, ByRef lGreen As Single, ByRef lBlue As Single, ByRef lTint As Single) As Boolean
        If eStruct Is Nothing OrElse eStruct.EXIF Is Nothing Then Return False
        Dim bias As exifCode.BiasArray = exifCode.GetCameraColorBias(eStruct)
        lRed = bias.RDefault
        lGreen = bias.GDefault
        lBlue = bias.BDefault
        lTint = 0
        Return True
    End Function

    ''' <summary>A raw file's embedded JPEG can stand in for decoding when the catalog knows where it is.</summary>
    Public Function TurboOkay() As Boolean
        Return Meta IsNot Nothing AndAlso Meta.EXIF IsNot Nothing AndAlso Meta.EXIF.JPEGLen > 0 AndAlso Meta.EXIF.JPEGOff > 0
    End Function

    ''' <summary>Puts the decoded raw bitmap into ws. True when the workspace then holds an image.</summary>
    Friend Function ProcessNEF(ByVal ws As dpWorkspace, ByVal lBitmap As Integer, ByVal eStruct As ImageMetaData, ByVal bNoDemosaic As Boolean, ByVal bThumbnail As Boolean, ByRef imageProfiles As imgCode.imgDisplayInfo, ByVal iPreview As imgCode.imageType) As Boolean
        ws.LoadNEFBitmap(lBitmap)
        Return imgCode.imgIsValid(ws.Image)
    End Function

    ''' <summary>
    ''' Reads one of the program's tags: the priority and rotation come from the catalog record,
    ''' read from the file when the catalog has none. sData receives the value; sDefault is
    ''' returned when the tag is unknown.
    ''' </summary>
    Friend Function ReadTag(ByVal iTag As imgCode.eExifTag, ByRef sData As System.Text.StringBuilder, ByVal sDefault As String, ByVal bFile As Boolean) As Boolean
        If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, True)
        Dim sValue As String = sDefault
        If Meta IsNot Nothing Then
            Select Case CInt(iTag)
                Case imgCode.eExifTag.TAG_ACDSEE_RATING : sValue = CStr(Meta.Priority)
                Case imgCode.eExifTag.TAG_SEMA_ROTATION : sValue = CStr(Meta.Rotation)
            End Select
        End If
        sData = New System.Text.StringBuilder(sValue)
        Return Meta IsNot Nothing
    End Function

    ''' <summary>
    ''' Writes one of the program's tags into the catalog record: 1 the priority, 2 the rotation in
    ''' degrees, 3 the archive marker, 4 the volume serial, 5 the volume name, 6 the original
    ''' location (kept in the record's user fields of the same numbers). With bSave the record is
    ''' saved. Returns 0 when written (the callers test for 0).
    ''' </summary>
    Friend Function WriteTag(ByVal iTag As imgCode.eExifTag, ByVal lValue As Integer, ByVal sValue As String, ByVal bSave As Boolean, ByVal bFile As Boolean) As Integer
        If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, True)
        If Meta Is Nothing Then Return -1
        Select Case CInt(iTag)
            Case imgCode.eExifTag.TAG_ACDSEE_RATING : Meta.Priority = lValue
            Case imgCode.eExifTag.TAG_SEMA_ROTATION : Meta.Rotation = lValue
            Case Else
                If Meta.UserCustomData Is Nothing Then Meta.UserCustomData = New UserData(DPDB.dbSession)
                CallByName(Meta.UserCustomData, "User" & CInt(iTag), CallType.Set, CStr(IIf(sValue <> "", sValue, CStr(lValue))))
        End Select
        If bSave Then Return MetaSave()
        Return 0
    End Function

    ''' <summary>
    ''' Writes the changed IPTC fields, keywords and categories into the file and, with bSave, the
    ''' new values into the catalog.
    ''' </summary>
    Public Function WriteIPTC(ByVal oldMeta As ImageMetaData, ByVal newMeta As ImageMetaData, ByVal bBatchAdd As Boolean, ByVal bSave As Boolean, ByVal bSync As Boolean) As Integer
        Try
            Dim iRet As Integer = CInt(exifCode.IPTCWriteFile(oldMeta, newMeta, sFullPath, bBatchAdd, bSync))
            If bSave AndAlso Meta IsNot Nothing Then
                If bBatchAdd Then
                    ' A batch adds to each file's own caption: the catalog takes what the file now holds.
                    MetaLoad(DPDB.dbSession, True, True, False, True)
                ElseIf newMeta IsNot Nothing AndAlso Not newMeta Is Meta AndAlso newMeta.IPTC IsNot Nothing Then
                    Meta.IPTC = newMeta.IPTC.Copy()
                End If
                MetaSave()
            End If
            Return iRet
        Catch ex As Exception
            dpEx(ex, "Writing IPTC to: " & sFullPath, True)
            Return -10
        End Try
    End Function

    ''' <summary>Sets the priority (saved and tagged) and adds sKeyword to the image's keywords.</summary>
    Public Sub MakePriority(ByVal iPriority As Integer, ByVal sKeyword As String, ByVal bSave As Boolean)
        If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, True)
        If Meta Is Nothing Then Return
        Me(bSave) = iPriority
        If lDisplayIndex >= 0 AndAlso pubImages IsNot Nothing Then pubImages.PaintHighlight(lDisplayIndex, CStr(iPriority))
        If sKeyword <> "" Then Meta.AddKeywordByName(sKeyword, True, bSave)
    End Sub

    ''' <summary>Opens the image in the configured editor (the raw partner with bRaw).</summary>
    Public Function Edit(ByVal bRaw As Boolean, ByVal bAlternate As Boolean) As Short
        Dim sFile As String = sFullPath
        If bRaw AndAlso HasRaw(True) <> "" Then sFile = HasRaw(True)
        Dim iRotate As Short = 0
        If Meta IsNot Nothing Then iRotate = CShort(Meta.Rotation)
        Return dpImaging.EditImage(sFile, iRotate, bAlternate, dpImaging.IsRawPath(sFile))
    End Function

    ''' <summary>
    ''' Moves (or with bCopy copies) the file to sDest with its sidecars; a loaded catalog record
    ''' follows a moved file, and with bCatalog the record is looked up first and a copy gets a
    ''' record of its own. True when the file arrived.
    ''' </summary>
    Public Function MoveFile(ByVal sDest As String, ByVal bCopy As Boolean, ByVal bCatalog As Boolean, ByVal sNote As String) As Boolean
        Try
            If LCase(sDest) = LCase(sFullPath) Then Return True
            If Not File.Exists(sFullPath) OrElse File.Exists(sDest) Then Return False
            If Meta Is Nothing AndAlso bCatalog Then MetaLoad(DPDB.dbSession, False, True, False, False)
            If bCopy Then
                File.Copy(sFullPath, sDest)
            Else
                File.Move(sFullPath, sDest)
            End If
            MoveSidecars(sDest, bCopy)
            If bCopy Then
                If bCatalog AndAlso Meta IsNot Nothing Then
                    Dim cCopy As New clImage
                    cCopy.Init(sDest, True)
                    cCopy.MetaLoad(DPDB.dbSession, False, False, True, True)
                End If
            Else
                If Meta IsNot Nothing Then Meta.MoveTo(sDest, True)
                Init(sDest, False)
            End If
            Return True
        Catch ex As Exception
            dpEx(ex, "Moving: " & sFullPath & " to: " & sDest, True)
            Return False
        End Try
    End Function

    ''' <summary>Moves (or copies) the sidecar files of this image beside sDest, renamed to match it.</summary>
    Public Function MoveSidecars(ByVal sDest As String, ByVal bCopy As Boolean) As Integer
        Dim iCount As Integer
        For Each sExt As String In SidecarExtensions
            Dim sFrom As String = Path.ChangeExtension(sFullPath, sExt)
            Dim sTo As String = Path.ChangeExtension(sDest, sExt)
            If File.Exists(sFrom) AndAlso Not File.Exists(sTo) Then
                Try
                    If bCopy Then File.Copy(sFrom, sTo) Else File.Move(sFrom, sTo)
                    iCount += 1
                Catch ex As Exception
                    dpEx(ex, "Moving sidecar: " & sFrom, False)
                End Try
            End If
        Next
        Return iCount
    End Function

    ''' <summary>Renames the image within its folder; sNewName "" asks the user for the name.</summary>
    Public Function RenameImage(ByVal sNewName As String) As Boolean
        If sNewName = "" Then
            sNewName = InputBox("New name for " & sTitle & ":", "Rename Image", Path.GetFileNameWithoutExtension(sFullPath))
            If sNewName = "" Then Return False
        End If
        If Path.GetExtension(sNewName) = "" Then sNewName = sNewName & Path.GetExtension(sFullPath)
        If Not MoveFile(Path.Combine(Path.GetDirectoryName(sFullPath), sNewName), False, True, "") Then Return False
        ' The light table shows the new name.
        If lDisplayIndex >= 0 AndAlso pubImages IsNot Nothing Then pubImages.SetCell(lDisplayIndex, Me, True)
        Return True
    End Function

    ''' <summary>Deletes the file and its sidecars, to the recycle bin with bRecycle.</summary>
    Public Function DeleteFile(ByVal bRecycle As Boolean) As Short
        Try
            For Each sExt As String In SidecarExtensions
                Dim sSide As String = Path.ChangeExtension(sFullPath, sExt)
                If File.Exists(sSide) Then
                    If bRecycle Then fileCode.fileRecycle(sSide, False) Else File.Delete(sSide)
                End If
            Next
            If bRecycle Then Return fileCode.fileRecycle(sFullPath, False)
            File.Delete(sFullPath)
            Return 0
        Catch ex As Exception
            dpEx(ex, "Deleting: " & sFullPath, True)
            Return -10
        End Try
    End Function

    ''' <summary>
    ''' Removes the raw partner as Delete removes an image: to the Recycle Bin when the user setting
    ''' says so, with its cell and catalog record (its preview is the JPEG's, which stays). Returns
    ''' the index of the cell removed, or -1.
    ''' </summary>
    Public Function DeleteRaw() As Integer
        Dim sRaw As String = HasRaw(False)
        If sRaw = "" Then Return -1
        If dpSettings_Renamed.bUseRecycleBin Then fileCode.fileRecycle(sRaw, False) Else File.Delete(sRaw)
        Dim tRaw As New clImage
        tRaw.Init(sRaw)
        tRaw.DeleteCleanup(Nothing, True, False)
        Return imgCode.imgDeleteAllDisplayed(sRaw, "")
    End Function

    ''' <summary>
    ''' After a delete: drops the image's cells from the light table and its entry oKey from the
    ''' collection; with bView (the file is gone) its cached preview; with bCatalog the catalog record.
    ''' </summary>
    Public Function DeleteCleanup(ByVal oKey As Object, ByVal bCatalog As Boolean, ByVal bView As Boolean) As Integer
        Try
            If bView AndAlso File.Exists(imgCode.imgPreviewPath(sFullPath)) Then File.Delete(imgCode.imgPreviewPath(sFullPath))
            If bCatalog Then
                If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, False)
                If Meta IsNot Nothing Then Meta.CleanDelete(True)
                Meta = Nothing
                Cataloged = "No"
            End If
            If oKey IsNot Nothing Then imgCode.imgDeleteAllDisplayed(sFullPath, oKey)
            Return 0
        Catch ex As Exception
            dpEx(ex, "Cleaning up after deleting: " & sFullPath, True)
            Return -10
        End Try
    End Function

    ''' <summary>
    ''' Writes a copy of the image for a submission: resized to the settings' size, sharpened,
    ''' with the watermark text, as JPEG at the settings' quality (or TIFF/PNG). Returns the path
    ''' written, or "" on failure.
    ''' </summary>
    Friend Function ProcessImage(ByVal sDest As String, ByVal pSettings As Submissions.DP_Submission_Settings, ByVal viewer As Object, ByVal fontWatermark As Font, ByVal fontColor As Object) As String
        Dim ws As New dpWorkspace
        Dim displayInfo As imgCode.imgDisplayInfo = Nothing
        Try
            If LoadFile(ws, -1, imgCode.imageType.dp_image_full, displayInfo, True, True, Nothing, False) <> 0 Then Return ""
            Dim lWidth As Integer = ws.Image.Width, lHeight As Integer = ws.Image.Height
            Dim lMaxW As Integer = pSettings.MaxWidth, lMaxH As Integer = pSettings.MaxHeight
            If lMaxW <= 0 Then lMaxW = pSettings.lResize
            If lMaxH <= 0 Then lMaxH = pSettings.lResize
            If lMaxW > 0 AndAlso lMaxH > 0 AndAlso (lWidth > lMaxW OrElse lHeight > lMaxH) Then
                Dim fScale As Double = Math.Min(lMaxW / lWidth, lMaxH / lHeight)
                ws.ApplyCommand(New ImageProcessing.ResampleCommand(New Size(CInt(Math.Max(1, lWidth * fScale)), CInt(Math.Max(1, lHeight * fScale))), ImageProcessing.ResampleMethod.BiCubic))
            End If
            If pSettings.lSharpenAmount > 0 Then ws.SharpenNormal(imgCode.imageType.dp_image_full)
            If pSettings.sConvertToProfile <> "" Then ws.ConvertToSRGB()
            Dim lQuality As Integer = pSettings.lQuality
            If lQuality <= 0 OrElse lQuality > 100 Then lQuality = dpSettings_Renamed.JPEGQuality
            ' The callers open the name they built, so a camera's ".JPG" is kept as it is.
            Dim sOut As String = sDest
            If LCase(Path.GetExtension(sDest)) <> ".jpg" Then sOut = Path.ChangeExtension(sDest, ".jpg")
            ' The copy carries the image's EXIF and caption when Options says to preserve them.
            Dim jpOut As New JpegEncoder(lQuality)
            If Val(GetSetting(dpLicense_Renamed.AppName, "Settings", "preserve_tags", "0")) = 1 Then PreserveMetaData(jpOut, True)
            If pSettings.iEXIF > 0 Then
                ' "Add EXIF info as IPTC": the shooting data follows the caption, in the copy only.
                If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, True)
                Dim sCaption As String = ""
                If Meta.IPTC IsNot Nothing Then sCaption = Meta.IPTC.Caption
                If jpOut.Iptc Is Nothing Then jpOut.Iptc = New Atalasoft.Imaging.Metadata.IptcCollection
                exifCode.iptcUpdateATag(jpOut.Iptc, exifCode.IPTC_CAPTION, sCaption & exifCode.exifShowInfo(Meta, True))
            End If
            ws.Save(sOut, jpOut)
            ' Without "Convert to Format" the format is -1: the copy stays the JPEG written here.
            If pSettings.sWatermark <> "" OrElse pSettings.eFormat > Submissions.DP_Image_Format.DP_EXIF_JPEG Then
                sOut = ProcessOutput(sOut, pSettings, fontWatermark, fontColor, jpOut, ws.Image.ColorProfile)
            End If
            Return sOut
        Catch ex As Exception
            dpEx(ex, "Processing image: " & sFullPath & " to: " & sDest, True)
            Return ""
        End Try
    End Function

    ' Draws the watermark into the written copy and converts it to the chosen format.
    Private Function ProcessOutput(ByVal sOut As String, ByVal pSettings As Submissions.DP_Submission_Settings, ByVal fontWatermark As Font, ByVal fontColor As Object, ByVal jpOut As JpegEncoder, ByVal profile As Atalasoft.Imaging.ColorManagement.ColorProfile) As String
        Dim bmp As Bitmap
        Using src As Image = Image.FromFile(sOut)
            bmp = New Bitmap(src)
        End Using
        If pSettings.sWatermark <> "" Then
            Using g As Graphics = Graphics.FromImage(bmp)
                Dim f As Font = fontWatermark
                If f Is Nothing Then f = New Font(FontFamily.GenericSansSerif, Math.Max(8, bmp.Height \ 20), FontStyle.Bold, GraphicsUnit.Pixel)
                Dim c As Color = Color.White
                If TypeOf fontColor Is Color Then c = CType(fontColor, Color)
                Dim sz As SizeF = g.MeasureString(pSettings.sWatermark, f)
                Using b As New SolidBrush(Color.FromArgb(160, c))
                    g.DrawString(pSettings.sWatermark, f, b, bmp.Width - sz.Width - 4, bmp.Height - sz.Height - 4)
                End Using
            End Using
        End If
        Dim sFinal As String = sOut
        Select Case pSettings.eFormat
            Case Submissions.DP_Image_Format.DP_PNG
                sFinal = Path.ChangeExtension(sOut, ".png")
                bmp.Save(sFinal, Imaging.ImageFormat.Png)
            Case Submissions.DP_Image_Format.DP_TIFF_RGB, Submissions.DP_Image_Format.DP_TIFF_RGB_COMPRESSED, Submissions.DP_Image_Format.DP_TIFF_CMYK, Submissions.DP_Image_Format.DP_TIFF_CMYK_COMPRESSED
                sFinal = Path.ChangeExtension(sOut, ".tif")
                bmp.Save(sFinal, Imaging.ImageFormat.Tiff)
            Case Else
                File.Delete(sOut)
                Dim wsOut As New dpWorkspace With {.Image = AtalaImage.FromBitmap(bmp)}
                wsOut.Image.ColorProfile = profile
                wsOut.Save(sFinal, jpOut)
        End Select
        bmp.Dispose()
        If sFinal <> sOut Then File.Delete(sOut)
        Return sFinal
    End Function

    ''' <summary>
    ''' Copies this image's metadata into the encoder: the EXIF of its JPEG file and, with bIPTC,
    ''' the catalog's IPTC record.
    ''' </summary>
    Public Sub PreserveMetaData(ByVal encoder As JpegEncoder, ByVal bIPTC As Boolean)
        encoder.Exif = ExifRecord()
        If Not bIPTC Then Return
        If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, True)
        ' A record made from a file without captions has no IPTC record to copy.
        If Meta Is Nothing OrElse Meta.IPTC Is Nothing Then Return
        Dim tIptc As New Atalasoft.Imaging.Metadata.IptcCollection
        exifCode.exifTransferMetaData(Me, tIptc)
        encoder.Iptc = tIptc
    End Sub

    ' The EXIF record of this image's JPEG file (its APP1 "Exif" segment, less that name), or Nothing.
    Private Function ExifRecord() As Byte()
        Using fs As New FileStream(sFullPath, FileMode.Open, FileAccess.Read, FileShare.ReadWrite), br As New BinaryReader(fs)
            If br.ReadByte() <> &HFF OrElse br.ReadByte() <> &HD8 Then Return Nothing
            Do While fs.Position + 4 <= fs.Length
                Dim bHead As Byte() = br.ReadBytes(4)
                ' The image data starts at SOS; no metadata segment follows it.
                If bHead(0) <> &HFF OrElse bHead(1) = &HDA Then Return Nothing
                Dim bBody As Byte() = br.ReadBytes(bHead(2) * 256 + bHead(3) - 2)
                If bHead(1) = &HE1 AndAlso bBody.Length > 6 AndAlso Text.Encoding.ASCII.GetString(bBody, 0, 6) = "Exif" & vbNullChar & vbNullChar Then
                    Return bBody.Skip(6).ToArray()
                End If
            Loop
        End Using
        Return Nothing
    End Function

    ''' <summary>Writes the image's caption data as a text sidecar beside sDest for the Liberty archive.</summary>
    Public Function WriteLibertySideCar(ByVal sDest As String) As Boolean
        If Meta Is Nothing OrElse Meta.IPTC Is Nothing Then Return False
        Dim sFile As String = Path.ChangeExtension(sDest, ".txt")
        With Meta.IPTC
            File.WriteAllText(sFile, "Headline: " & .Headline & vbCrLf & "Caption: " & .Caption & vbCrLf & "Byline: " & .Byline & vbCrLf & _
                "Credit: " & .Credit & vbCrLf & "Copyright: " & .Copyright & vbCrLf & "City: " & .City & vbCrLf & "State: " & .State & vbCrLf)
        End With
        Return True
    End Function

    ''' <summary>Adds an event (name, type, date) to the image's catalog record.</summary>
    Public Sub AddEvent(ByVal sEvent As String, ByVal sType As String, ByVal dDate As Date)
        If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, True)
        If Meta IsNot Nothing Then Meta.AddEventByName(sEvent, sType, dDate)
    End Sub

    ''' <summary>Logs an event of this image for a customer.</summary>
    Public Sub RecordEvent(ByVal cust As Customer, ByVal sName As String, ByVal sDescription As String, ByVal sType As String, ByVal dDate As Date)
        Dim ev As New DPEvent(DPDB.dbSession, sName)
        RecordOn(ev, cust, sDescription, sType, dDate)
    End Sub

    ''' <summary>Logs a sale of this image to a customer, with its value and the rights sold.</summary>
    Public Sub RecordSale(ByVal cust As Customer, ByVal sName As String, ByVal sDescription As String, ByVal sType As String, ByVal dDate As Date, ByVal lValue As Integer, ByVal sRights As String)
        Dim sl As New Sale(DPDB.dbSession, sName)
        sl.SaleType = sType
        sl.Value = lValue
        sl.Rights = sRights
        RecordOn(sl, cust, sDescription, sType, dDate)
    End Sub

    Private Sub RecordOn(ByVal ev As DPEvent, ByVal cust As Customer, ByVal sDescription As String, ByVal sType As String, ByVal dDate As Date)
        If Meta Is Nothing Then MetaLoad(DPDB.dbSession, False, True, False, True)
        ev.EventDescription = sDescription
        ev.EventType = sType
        ev.EventDate = dDate
        ev.CustomerData = cust
        If Meta IsNot Nothing Then
            Meta.AddEvent(ev)
        Else
            ev.Save()
        End If
    End Sub
End Class
