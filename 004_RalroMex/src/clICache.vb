' Keeps a disk cache of preview images saved as JPEG files, with an in-memory index of them, and
' supplies a comparer that orders images by their metadata sort priority. The constructor resolves
' the cache folder from the settings and indexes the .jpg and .cmp files already there. Only after
' that does it set bInit; until then, lookups and stores do nothing. BackCacheImage writes a
' workspace image through StoreImage under a lock, evicting the entry with the oldest date once
' the index holds 1000 items. BackRetrieveImage opens the stored JPEG into a workspace when the
' cached quality and the source file dates still satisfy the request. Entries are keyed by the
' lowercase file name that cachePath builds from the source path, so renames, deletes and cleanup
' all depend on that mapping, and CleanCache reverses it through cacheTargetExists.
Option Explicit On
Option Strict Off

Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System
Imports System.Xml.XPath
Imports System.IO
Imports System.Object
Imports System.Diagnostics
Imports System.Runtime.CompilerServices
Imports Atalasoft.Imaging
Imports Atalasoft.Imaging.Codec
Imports Atalasoft.Imaging.Codec.Jpeg
Imports Atalasoft.Imaging.Codec.Tiff
Imports Microsoft.VisualBasic.Compatibility.VB6
Imports System.ComponentModel
Imports Atalasoft.Imaging.WinControls
Imports Atalasoft.Design
Imports Atalasoft.Shared


''' <summary>
''' IComparer over clImage objects, usable wherever a non-generic comparer is accepted, ordering
''' images by Meta.SortPriority in ascending order.
''' </summary>
Friend Class comparePriority
    Implements System.Collections.IComparer
    ''' <summary>
    ''' Reads metadata from the database session on each call, so sorting a list triggers a MetaLoad
    ''' for both sides of every comparison.
    ''' </summary>
    Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
#Region "   Comparer function"
        ' return values:  clImage x is greater than y
        If Not (TypeOf x Is clImage And TypeOf y Is clImage) Then
            Throw New ArgumentException _
            ("The objects to compare must be of type 'Image'")
        End If

        Dim iImage1 As clImage = CType(x, clImage)
        Dim iImage2 As clImage = CType(y, clImage)

        Try
            ' Identical objects short-circuit before any metadata load.
            If iImage1.Equals(iImage2) Then
                Return 0
            End If

            ' Loads metadata for both images so that Meta is available for the checks below;
            ' either may still be Nothing afterwards.
            iImage1.MetaLoad(DPDB.dbSession, False, True, False, False)
            iImage2.MetaLoad(DPDB.dbSession, False, True, False, False)

            If iImage1.Meta Is Nothing AndAlso iImage2.Meta Is Nothing Then
                Return 0
            End If
            If iImage1.Meta Is Nothing Then
                Return 1
            End If
            If iImage2.Meta Is Nothing Then
                Return -1
            End If

            ' Priorities 0 and 10 sort after all others, and two images at 0 or 10 are equal. An
            ' image without Meta sorts after one that has it.
            If (iImage1.Meta.SortPriority = 0 OrElse iImage1.Meta.SortPriority = 10) And (iImage2.Meta.SortPriority = 0 OrElse iImage2.Meta.SortPriority = 10) Then
                Return 0
            End If
            If iImage1.Meta.SortPriority = 0 OrElse iImage1.Meta.SortPriority = 10 Then
                Return 1
            End If
            If iImage2.Meta.SortPriority = 0 OrElse iImage2.Meta.SortPriority = 10 Then
                Return -1
            End If

            ' With priorities 3 and 5 the result is -1, so 3 sorts first; with 3 and 0 the result
            ' is also -1, because 0 was already pushed to the end above.
            If iImage1.Meta.SortPriority > iImage2.Meta.SortPriority Then
                Return 1
            ElseIf iImage1.Meta.SortPriority = iImage2.Meta.SortPriority Then
                Return 0
            Else
                Return -1
            End If

        Catch ex As Exception

            ' Logs both paths and leaves the function without an explicit Return value.
            dpEx(ex, "Error comparing priorities for: " & iImage1.sFullPath & " and " & iImage2.sFullPath, False)

        End Try
#End Region
    End Function 'Compare

End Class

''' <summary>
''' Only one method at a time can write into PreviewCache through the synchronized methods, but
''' BackRetrieveImage reads it without a lock.
''' </summary>
Public Class clICache

#Region "   Declarations"

    ''' <summary>
    ''' Caps the index size at load time and in BackCacheImage, and caps the number of files
    ''' CleanCache keeps.
    ''' </summary>
    Private Const DP_MAX_IMAGE_CACHE As Short = 1000
    Friend DP_CACHE_QUALITY As Integer = 70
    ''' <summary>
    ''' Shared encoder for every cache write; StoreImage sets its Quality to 90 before each save.
    ''' </summary>
    Friend DP_CACHE_FILE_TYPE As JpegEncoder = New JpegEncoder(DP_CACHE_QUALITY)
    ''' <summary>
    ''' Set to True only at the end of a successful constructor run; every public path checks it
    ''' first.
    ''' </summary>
    Private bInit As Boolean = False
    ''' <summary>
    ''' Maps a lowercase cache file name (CacheElement.sName) to a boxed CacheElement. Because
    ''' CacheElement is a Structure, reading an item yields a copy, so a changed entry must be
    ''' removed and added again.
    ''' </summary>
    Private PreviewCache As Hashtable = New Hashtable()

    ''' <summary>
    ''' String instance used purely as the SyncLock target in BackCacheImage.
    ''' </summary>
    Private CACHEWRITELOCK As String = "CACHELOCK"

    ''' <summary>
    ''' One index record per cache file: where the file lives, the quality it was stored at, and the
    ''' dates used for staleness and eviction.
    ''' </summary>
    Private Structure CacheElement
        Dim hBitmap As Integer 'windows bitmap handle to dispose and destroy
        Private _sPath As String
        Private _sName As String
        ReadOnly Property sName() As String
            Get
                Return _sName
            End Get
        End Property
        Dim lSize As Integer 'number of bytes in image
        Dim dDate As DateTime 'date this cache entry was added
        Dim iImageType As imgCode.imageFileType  ' image types; (JPG, GIF... see enums in imgCode)
        Dim iQuality As imgCode.imageType  '  full, large, half, thumb_large; (see enums in imgCode)
        Dim sProfile As String 'color profile source description 
        Dim dFileCreateDate As DateTime 'creation date of the image file in the cache
        Dim dFileModifiedDate As DateTime 'date in file system of source image
        Dim Bytes() As Byte
        ''' <summary>
        ''' Setting the path lowercases it and derives sName, which is the key in PreviewCache, so
        ''' the path and the key always change together.
        ''' </summary>
        Public Property CachedPath() As String
            Get
                Return _sPath
            End Get
            Set(ByVal Value As String)
                _sPath = LCase(Value)
                _sName = Path.GetFileName(_sPath)
            End Set
        End Property
    End Structure

#End Region

#Region "   Public Methods"


    ''' <summary>
    ''' Returns True only when a fresh enough cached copy exists; it then loads that copy into
    ''' ctlImage and reports the original file type through iImageType. With bCheckOnly it only
    ''' reports whether the cache could serve the request.
    ''' </summary>
    Friend Function BackRetrieveImage(ByVal sPath As String, ByRef ctlImage As dpWorkspace, ByRef iImageType As imgCode.imageFileType, ByVal iQuality As imgCode.imageType, ByVal bCheckOnly As Boolean) As Boolean
        Dim bLoad, bForce, bResult As Boolean
        Dim lRtnErr As Short
        Dim CachedImage As CacheElement
        Dim lFileSize, lReadErr As Integer
        Dim sFile, sTmpFile As String
        Dim fFileInfo As System.IO.FileInfo

        ' Before initialization, or when proof colour correction is on, the cache is bypassed
        ' entirely.
        If Not bInit Then Return False

        If dpSettings_Renamed.sColorCorrect = "Proof" Then
            Return False
        End If

        fFileInfo = New FileInfo(sPath)

        Try
            ' Lookup key: the lowercase file name of the mapped cache path, matching what
            ' StoreImage and the constructor add.
            Dim lFile As String = Path.GetFileName(cachePath(sPath))
            Dim o As Object = PreviewCache.Item(LCase(lFile))
            If o Is Nothing Then Return False
            CachedImage = CType(o, CacheElement)

            ' A cached entry serves requests whose iQuality value is equal to or greater than its
            ' own; a smaller requested value falls through to the default False.
            If CachedImage.iQuality <= iQuality Then

                ' Both the stored creation and modification dates must be no earlier than the
                ' source file's current ones; a newer source makes the entry stale and the call
                ' returns False. Entries indexed at startup carry the cache file's own timestamps.
                If CDate(CachedImage.dFileCreateDate) >= fFileInfo.CreationTime Then
                    If CDate(CachedImage.dFileModifiedDate) >= fFileInfo.LastWriteTime Then

                        ' The check-only path returns True from the index alone, without
                        ' confirming that the file is still on disk.
                        If Not bCheckOnly Then

                            Try
                                If System.IO.File.Exists(cachePath(sPath)) Then
                                    ' Full and large requests decode the JPEG at full scale; half
                                    ' and thumbnail requests decode at half scale. Any other
                                    ' iQuality value matches no case and returns False.
                                    Select Case iQuality
                                        Case imgCode.imageType.dp_image_full, imgCode.imageType.dp_image_large
                                            ' On a failed open the file is deleted but the index
                                            ' entry stays, so later calls fail at the File.Exists
                                            ' check instead.
                                            If ctlImage.OpenJPEG(cachePath(sPath), JpegScaleFactor.None) Then
                                                iImageType = CachedImage.iImageType
                                                Return True
                                            Else
                                                'kill the bad cache file so this won't fail again
                                                dpSafeDelete(cachePath(sPath))
                                                Return False
                                            End If


                                        Case imgCode.imageType.dp_image_half, imgCode.imageType.dp_image_thumb_any, imgCode.imageType.dp_image_thumb_large
                                            If ctlImage.OpenJPEG(cachePath(sPath), JpegScaleFactor.Half) Then
                                                iImageType = CachedImage.iImageType
                                                Return True
                                            Else
                                                'kill the bad cache file so this won't fail again
                                                dpSafeDelete(cachePath(sPath))
                                                Return False
                                            End If
                                    End Select

                                Else
                                    Return False
                                End If
                            Catch ex As Exception
                                lRtnErr = -20
                                Return False
                            End Try
                        Else
                            'image requested was found in the cache
                            Return True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            dpLog("Error reading image: " & sPath & " from cache with message: ", ex.Message, True)
            dpLog("Stack trace: " & ex.StackTrace, "", True)
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Stores the image when it is not yet indexed, or replaces it when bForce is set or a smaller
    ''' iQuality value is requested. It returns True even if StoreImage fails, and False only on an
    ''' exception here.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)> _
    Friend Function BackCacheImage(ByRef sImagePath As String, ByRef tImage As dpWorkspace, ByRef iImageType As imgCode.imageFileType, ByRef bForce As Boolean, ByRef iQuality As imgCode.imageType) As Boolean


        'Don't even use the cache?
        If Not bInit Then Return False

        ' Combines with the Synchronized attribute so that eviction, lookup and store happen as
        ' one step for concurrent callers.
        SyncLock CACHEWRITELOCK
            Dim ctlImage As dpWorkspace = tImage

            Try

                'Is cache too big, dump the oldest element
                If PreviewCache.Count >= DP_MAX_IMAGE_CACHE Then DeleteOldestImage(PreviewCache)

                'Is it already in the cache?
                Dim lFile As String = Path.GetFileName(cachePath(sImagePath))
                Dim o As Object = PreviewCache.Item(LCase(lFile))
                ' A new image is always stored; the return code of StoreImage is not checked.
                If o Is Nothing Then
                    Dim rtn As Integer
                    rtn = StoreImage(ctlImage, sImagePath, iImageType, iQuality)
                    Return True 'set bResult
                End If

                Dim CACHEREFERENCE As CacheElement = CType(o, CacheElement)

                ' Example: an entry cached at half quality is rewritten when a call asks for a
                ' quality whose enum value is lower than half's, but a thumbnail request leaves it
                ' alone.
                If bForce = True Or iQuality < CACHEREFERENCE.iQuality Then
                    Dim rtn As Integer
                    'force is used when an icc profile is changed to recache the image
                    'force is also used when a url document is being converted
                    rtn = StoreImage(ctlImage, sImagePath, iImageType, iQuality)
                End If
                Return True
            Catch ex As Exception
                Return False
            End Try

        End SyncLock


    End Function

    ''' <summary>
    ''' Linear scan for the entry with the earliest dDate; with entries dated 09:00 and 10:00, the
    ''' 09:00 one loses both its file and its key.
    ''' </summary>
    Private Sub DeleteOldestImage(ByVal pCache As Hashtable)
        Dim iEnum As System.Collections.IDictionaryEnumerator = PreviewCache.GetEnumerator()
        Dim CacheEntry, DeleteThisEntry As CacheElement
        Dim bFound As Boolean = False

        Do While iEnum.MoveNext
            Dim CachedImageEntry As DictionaryEntry = CType(iEnum.Current(), DictionaryEntry)
            CacheEntry = CType(CachedImageEntry.Value, CacheElement)
            ' The first entry seeds the minimum; later entries replace it only when strictly
            ' older, so ties keep the first one seen.
            If Not bFound OrElse CacheEntry.dDate < DeleteThisEntry.dDate Then
                DeleteThisEntry = CacheEntry
                bFound = True
            End If
        Loop

        If Not bFound Then Exit Sub

        ' The file is removed before the key, and both use the stored lowercase path and name.
        dpSafeDelete(DeleteThisEntry.CachedPath)
        PreviewCache.Remove(DeleteThisEntry.sName)

    End Sub

    ''' <summary>
    ''' Saves the workspace image as a JPEG at the mapped cache path and then indexes it. It returns
    ''' 0 on success and -11 when the save throws; a failed save leaves no index entry, even if an
    ''' earlier one was just removed.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)> _
    Private Function StoreImage(ByVal ctlImage As dpWorkspace, ByVal sPath As String, ByVal iImageType As imgCode.imageFileType, ByRef iQuality As imgCode.imageType) As Integer
        'The file does not exist in the cache or in the hash map so cache it:
        Dim bRtnVal As Integer
        Dim ciNewCache As clICache.CacheElement
        Dim fFileInfo As FileInfo


        If Not bInit Then
            Exit Function
        End If

        ciNewCache = New clICache.CacheElement

        ' Setting CachedPath here fills sName, which is needed for the duplicate check that
        ' follows.
        ciNewCache.CachedPath = cachePath(sPath)
        ' An existing entry under the same name is dropped and the file is written again.
        If Not PreviewCache.Item(ciNewCache.sName) Is Nothing Then
            PreviewCache.Remove(ciNewCache.sName)
        End If

        Try

            Dim sNewPath As String = cachePath(sPath)

            ' An embedded colour profile larger than 10,000 bytes is replaced by converting the
            ' image to the working space before saving; smaller or absent profiles are kept as
            ' they are.
            If ctlImage.Image.ColorProfile Is Nothing Then
            Else
                If ctlImage.Image.ColorProfile.GetProfileBytes.Length > 10000 Then
                    'An error will occur if profile size is larger than 10,000
                    ctlImage.ConvertToWorking()
                Else
                    If ctlImage.Image.ColorProfile Is Nothing Then
                    End If

                End If
            End If

            ' Overrides the 70 passed to the encoder at construction, so cache files are written
            ' at quality 90.
            DP_CACHE_FILE_TYPE.Quality = 90

            ' Creates the cache folder if it has gone missing since initialization, so Save does
            ' not fail on the path.
            If Not System.IO.Directory.Exists(Path.GetDirectoryName(sNewPath)) Then Directory.CreateDirectory(Path.GetDirectoryName(sNewPath))

            ' Forces the save to finish before the index entry is created, so the entry never
            ' points at a half-written file.
            ctlImage.Asynchronous = False
            ctlImage.Save(sNewPath, DP_CACHE_FILE_TYPE)

        Catch ex As Exception
            dpEx(ex, "Error in Cache Background Store routine", False)
            bRtnVal = -11
        End Try

        Try
            If bRtnVal = 0 Then

                ciNewCache.iImageType = iImageType
                ciNewCache.dDate = Now

                ' Explicit full, large and half requests are recorded as given. Any other request
                ' is classed by the saved image height: 150 gives thumb_any, 300 gives
                ' thumb_large, 500 gives half, and 1000 gives full.
                Select Case iQuality
                    Case imgCode.imageType.dp_image_full, imgCode.imageType.dp_image_large, imgCode.imageType.dp_image_half
                        ciNewCache.iQuality = iQuality
                    Case Else
                        Select Case ctlImage.Image.Height
                            Case Is <= 199
                                ciNewCache.iQuality = imgCode.imageType.dp_image_thumb_any
                            Case Is <= 399
                                ciNewCache.iQuality = imgCode.imageType.dp_image_thumb_large
                            Case Is <= 678
                                ciNewCache.iQuality = imgCode.imageType.dp_image_half
                            Case Else
                                ciNewCache.iQuality = imgCode.imageType.dp_image_full
                        End Select
                End Select

                ' The dates recorded are the source file's, which BackRetrieveImage later compares
                ' against the source again.
                fFileInfo = New FileInfo(sPath)

                ciNewCache.dFileCreateDate = fFileInfo.CreationTime
                ciNewCache.dFileModifiedDate = fFileInfo.LastWriteTime
                'Main add statement
                PreviewCache.Add(ciNewCache.sName, ciNewCache)

                Return bRtnVal
            Else
                Return bRtnVal
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to store image: " & sPath, False)
        End Try
    End Function

    ''' <summary>
    ''' Empties only the in-memory index; the cache files stay on disk and are not re-indexed by
    ''' this instance.
    ''' </summary>
    <MethodImpl(MethodImplOptions.Synchronized)> _
    Friend Sub FlushImages()
        PreviewCache.Clear()
    End Sub

    ''' <summary>
    ''' Picks the cache folder in order: an existing sCacheDir, creating sCacheDir if it is set but
    ''' absent, or image_cache under sPreviewDir. With none of these it logs an error and leaves
    ''' bInit False.
    ''' </summary>
    Public Sub New()
#Region "   Init"


        Dim lCount As Integer = 0
        Dim dir As DirectoryInfo
        Dim fStat As FileInfo
        Dim ciNewCache As clICache.CacheElement

        Try

            If dpSettings_Renamed.sCacheDir <> "" AndAlso System.IO.Directory.Exists(dpSettings_Renamed.sCacheDir) Then
                'cache folder is ready
            ElseIf dpSettings_Renamed.sCacheDir <> "" AndAlso Not Directory.Exists(dpSettings_Renamed.sCacheDir) Then
                Directory.CreateDirectory(dpSettings_Renamed.sCacheDir)
            ElseIf dpSettings_Renamed.sPreviewDir <> "" Then
                ' Writes the chosen folder back into the settings, so later cachePath calls use
                ' the same location.
                dpSettings_Renamed.sCacheDir = System.IO.Path.Combine(dpSettings_Renamed.sPreviewDir, "image_cache")
                If Not Directory.Exists(dpSettings_Renamed.sCacheDir) Then
                    Directory.CreateDirectory(dpSettings_Renamed.sCacheDir)
                End If
            Else
                dpError("No preview folder to use for cache files.")
                Exit Sub
            End If

            'Can we write cache files?
            If dpSettings_Renamed.sCacheDir <> "" And System.IO.Directory.Exists(dpSettings_Renamed.sCacheDir) Then
                dir = New DirectoryInfo(dpSettings_Renamed.sCacheDir)
                'look in file cache first - find image stream
                Dim entries() As FileInfo = dir.GetFiles
                Dim head As FileInfo
                Dim lFileSize As Long

                ' Only files with a jpg or cmp extension are indexed; others in the folder are
                ' ignored.
                For Each head In entries
                    Dim CacheEntry As New clICache.CacheElement
                    'What entries did we find in the cache?
                    ciNewCache = CacheEntry
                    If cachelegalpath(head) Then
                        ciNewCache.CachedPath = head.FullName
                        ciNewCache.dFileCreateDate = head.CreationTime
                        ciNewCache.dFileModifiedDate = head.LastWriteTime
                        ' Using the file's last write time as dDate makes the least recently
                        ' written files the first to be evicted.
                        ciNewCache.dDate = head.LastWriteTime
                        lFileSize = head.Length

                        ' Quality is guessed from the file size: 50,000 bytes gives half, 100,000
                        ' gives large, and anything under 20,000 or over 200,000,000 gives
                        ' thumb_large.
                        If lFileSize >= 80001 And lFileSize <= 200000000 Then
                            ciNewCache.iQuality = imgCode.imageType.dp_image_large
                        Else
                            If lFileSize >= 20000 And lFileSize <= 80000 Then
                                ciNewCache.iQuality = imgCode.imageType.dp_image_half
                            Else
                                ciNewCache.iQuality = imgCode.imageType.dp_image_thumb_large
                            End If
                        End If

                        ' limit cache init
                        If PreviewCache.Count >= DP_MAX_IMAGE_CACHE Then
                            ' Stops after 1000 entries; the remaining files stay on disk without
                            ' being indexed.
                            Exit For
                        End If
                        'Create the new entry
                        PreviewCache.Add(ciNewCache.sName, ciNewCache)
                    End If
                Next

                Dim sTrace As String = "After reading cache entries from disk"
                dpLog(sTrace, "", False)
            Else
                dpError("No preview folder to use for cache files.")
                Exit Sub
            End If

            Dim strDPBanner As String = "Finished creating cache"
            resCode.tracePrint(strDPBanner)
            ' Set last, so any exception above leaves the cache disabled.
            bInit = True

        Catch ex As Exception
            dpEx(ex, "Initialing File Cache", True)

        End Try
#End Region

    End Sub

    ''' <summary>
    ''' Maps a source path to its flat cache file path. It returns Nothing before initialization or
    ''' when no folder can be determined, and if sCacheDir is empty it falls back to sPreviewDir the
    ''' same way the constructor does.
    ''' </summary>
    Private Function cachePath(ByVal sImagePath As String, Optional ByVal sColorCorrect As String = "") As String
        Dim sCachePath As String
        Dim sTempImagePath As String

        If Not bInit Then Exit Function

        'Check if the cache folder has been initialized
        Try

            If dpSettings_Renamed.sCacheDir = "" AndAlso dpSettings_Renamed.sPreviewDir <> "" Then
                dpSettings_Renamed.sCacheDir = System.IO.Path.Combine(dpSettings_Renamed.sPreviewDir, "image_cache")
                If Not Directory.Exists(dpSettings_Renamed.sCacheDir) Then
                    Directory.CreateDirectory(dpSettings_Renamed.sCacheDir)
                End If
            ElseIf dpSettings_Renamed.sCacheDir = "" Then
                MsgBox("Cache path not set because Preview folder is not set.")
                Exit Function
            End If

            ' Each source path becomes one flat file name: the separator ("\") turns into "-+-", ":" into
            ' "-++-" and "." into "-+++-", then ".cmp" is added. C:\Pics\a.jpg gives
            ' C-++--+-Pics-+-a-+++-jpg.cmp. cacheTargetExists undoes this mapping, so both
            ' must change together.
            sTempImagePath = Replace(sImagePath, System.IO.Path.DirectorySeparatorChar, "-+-", 1, Len(sImagePath), CompareMethod.Text)
            sTempImagePath = Replace(sTempImagePath, ":", "-++-", 1, Len(sTempImagePath), CompareMethod.Text)
            sTempImagePath = Replace(sTempImagePath, ".", "-+++-", 1, Len(sTempImagePath), CompareMethod.Text)

            ' The colour-correct argument is cleared, so it has no effect on the resulting name.
            sColorCorrect = ""  'corrected image not stored in cache

            sCachePath = System.IO.Path.Combine(dpSettings_Renamed.sCacheDir, sTempImagePath & "." & "cmp")

        Catch ex As Exception
            dpEx(ex, "Getting Cache file Name", True)
            Exit Function
        End Try

        Return sCachePath


    End Function

    ''' <summary>
    ''' Tests the last three characters of the lowercased extension, so ".JPG" and ".cmp" both pass.
    ''' </summary>
    Public Function cachelegalpath(ByVal fFile As FileInfo) As Boolean

        Dim sExtension As String = Right(LCase(fFile.Extension), 3)

        If sExtension = "jpg" Or sExtension = "cmp" Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Moves a cache entry from one source path to another. If sFrom is not indexed, nothing on
    ''' disk or in the index changes.
    ''' </summary>
    Friend Function UpdateImagePath(ByVal sFrom As String, ByVal sTo As String) As Boolean


        Dim o As Object
        Dim ciNewCache As CacheElement

        Dim sFromCache As String = cachePath(sFrom)

        'Is it already in the cache?
        o = PreviewCache.Item(LCase(Path.GetFileName(sFromCache)))
        If Not o Is Nothing Then
            ciNewCache = CType(o, CacheElement)

            ' The index key and the cache file on disk both move to the new name. The
            ' stored dates stay as they were, and the function always returns False.
            PreviewCache.Remove(LCase(Path.GetFileName(sFromCache)))

            ciNewCache.CachedPath = cachePath(sTo)

            Try
                If System.IO.File.Exists(sFromCache) Then
                    ' An existing destination file is deleted first, because File.Move throws when
                    ' the target already exists.
                    If System.IO.File.Exists(ciNewCache.CachedPath) Then System.IO.File.Delete(ciNewCache.CachedPath)
                    System.IO.File.Move(sFromCache, ciNewCache.CachedPath)
                End If
            Catch ex As Exception
                dpEx(ex, "Failed to rename cache file: " & sFromCache, False)
            End Try

            Try
                PreviewCache.Add(ciNewCache.sName, ciNewCache)
            Catch ex As Exception
                dpEx(ex, "Failed to add new element: " & ciNewCache.sName & " to cache.", False)
            End Try
            Exit Function
        End If


    End Function

    ''' <summary>
    ''' Deletes the cache file for a source path but leaves its index entry, so BackRetrieveImage
    ''' then fails at its File.Exists check. Both cachePath calls resolve to the same file.
    ''' </summary>
    Friend Function DeleteImage(ByVal sPath As String) As Integer
        Dim sCacheFile As String
        Try
            sCacheFile = cachePath(sPath, "Off")
            If System.IO.File.Exists(sCacheFile) Then
                System.IO.File.Delete(sCacheFile)
            End If
            sCacheFile = cachePath(sPath, "ICM")
            If System.IO.File.Exists(sCacheFile) Then
                System.IO.File.Delete(sCacheFile)
            End If
        Catch ex As Exception
            dpEx(ex, "Failure in DeleteImage: " & sCacheFile, False)
        End Try
    End Function

    ''' <summary>
    ''' Deletes cache files whose source file no longer exists, plus every file after the first 1001
    ''' it keeps. It touches the disk only, not PreviewCache, and returns 0, or -1 when the folder
    ''' is missing or an error occurs.
    ''' </summary>
    Friend Function CleanCache() As Integer
        Dim dir As DirectoryInfo
        Dim fStat As FileInfo
        Dim lCount As Integer
        Try
            If Not System.IO.Directory.Exists(dpSettings_Renamed.sCacheDir) Then Return -1


            dir = New DirectoryInfo(dpSettings_Renamed.sCacheDir)
            'look in file cache first
            lCount = 0
            For Each fStat In dir.GetFiles
                ' lCount counts kept files, so deletion by count starts once 1001 files have been
                ' kept, in the order GetFiles returns them.
                If lCount > DP_MAX_IMAGE_CACHE Or Not cacheTargetExists(fStat.FullName) Then
                    Background.backSetStatus("", "Deleting preview for: " & fStat.FullName, "", False, False)
                    fStat.Delete()
                Else
                    lCount = lCount + 1
                End If

            Next

        Catch ex As Exception
            dpEx(ex, "Removing unused cache entries", False)
            Return -1
        End Try
        Return 0
    End Function
    ''' <summary>
    ''' Rebuilds the source path from a cache file name and reports whether that source still
    ''' exists; any exception yields False.
    ''' </summary>
    Private Function cacheTargetExists(ByVal sPath As Object) As Boolean
        Dim sChk As String

        Try
            sChk = Path.GetFileNameWithoutExtension(CStr(sPath))
            ' A trailing "-icm" marker is stripped before decoding, so such files map back to the
            ' same source.
            If Right(sChk, 4) = "-icm" Then
                sChk = Left(sChk, Len(sChk) - 4)
            End If
            ' Decodes the longest token first, reversing the encoding in cachePath:
            ' C-++--+-Pics-+-a-+++-jpg becomes C:\Pics\a.jpg.
            sChk = Replace(sChk, "-+++-", ".", 1, Len(sChk), CompareMethod.Text)
            sChk = Replace(sChk, "-++-", ":", 1, Len(sChk), CompareMethod.Text)
            sChk = Replace(sChk, "-+-", System.IO.Path.DirectorySeparatorChar, 1, Len(sChk), CompareMethod.Text)

            If File.Exists(sChk) Then
                Return True
            End If

            Return False
        Catch ex As Exception

        End Try

    End Function

#End Region

End Class
