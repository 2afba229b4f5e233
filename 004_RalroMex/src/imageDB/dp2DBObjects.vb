' Defines the catalog records for images, categories, keywords and events, which XPO maps to
' database tables. ImageMetaData is the hub. It holds the file path, size and dates, an EXIF
' record that loads only when asked for, and GPS, IPTC and user-data records that load on first
' use. It also links to many Keyword and Category rows and owns a log of events. Each Add method
' skips a name or path the image already has, then finds or creates the shared row through
' DP.DPDB.dbSession and links it. It can save under MetaSaveLock, and when bIPTCSync is on it
' writes the change back into the image file through DPEXIFCtrl. Category and Keyword use their
' path or name string as the key, and each clears its image links before deleting itself.
Imports System.IO
Imports DevExpress.Xpo
Imports ADODB
Imports RalroMex.ExifTools
Imports RalroMex.dpUtil
Imports RalroMex.DPUtils

Namespace imageDB

''' <summary>
''' One row per image file, with FullPath as a unique index, so two records cannot share a path.
''' </summary>
<MapTo("Images")> _
Public Class ImageMetaData : Inherits XPBaseObject

    ' Fields...
    <Key(AutoGenerate:=True)> Public OID As Integer
    <Indexed(unique:=True), Size(255)> Public FullPath As String

    <Indexed(unique:=False), Size(128)> Public FileTitle As String

    <Indexed(unique:=False)> Public CaptureDate As Date
    <Size(32)> Public MachineName As String

    Public Height, Width As Integer
    Public RawRotation, FileLength As Integer

    ''' <summary>
    ''' Loaded only when a query asks for it explicitly. Because it is aggregated it belongs to this
    ''' image, and BeforeSave saves it first if it is new.
    ''' </summary>
    <Persistent()><ExplicitLoading()> <Aggregated()> Public EXIF As EXIFData

    ''' <summary>
    ''' These holders back the delayed properties. Both constructors create them before any property
    ''' is read, and Copy gives the clone fresh ones.
    ''' </summary>
    Dim dGPSData As XPDelayedProperty
    Dim dIPTCData As XPDelayedProperty

    ''' <summary>
    ''' Zero means no priority was set. SortPriority turns zero into 10, and AfterLoad turns a
    ''' stored 10 back into zero.
    ''' </summary>
    Public Priority As Integer

    ''' <summary>
    ''' The GPS row is fetched from the database the first time this getter runs, not when the image
    ''' loads.
    ''' </summary>
    <Association("ImageMetaData_dGPSData")> <Aggregated()> <Delayed("dGPSData")> <Persistent()> Public Property GPS() As GPSData
        Get
            Return DirectCast(dGPSData.Value, GPSData)
        End Get
        Set(ByVal value As GPSData)
            dGPSData.Value = value
        End Set
    End Property

    <Association("ImageMetaData_dIPTCData")> <Persistent()> <Delayed("dIPTCData")> <Aggregated()> Public Property IPTC As IPTCData
        Get
            Return CType(dIPTCData.Value, IPTCData)
        End Get
        Set(ByVal value As IPTCData)
            dIPTCData.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Gives a sort value that never returns zero. For example, Priority 0 gives 10 and Priority 3
    ''' gives 3.
    ''' </summary>
    <NonPersistent()> Public ReadOnly Property SortPriority() As Integer
        Get
            If Priority = 0 Then
                Return 10
            Else
                Return Priority
            End If
        End Get
    End Property

    Dim dUserData As XPDelayedProperty

    <Association("ImageMetaData_dUserData")> <Persistent()> <Aggregated()> <Delayed("dUserData")> Public Property UserCustomData As UserData
        Get
            Return DirectCast(dUserData.Value, UserData)
        End Get
        Set(ByVal value As UserData)
            dUserData.Value = value
        End Set
    End Property

    Public Rotation As Integer
    <Indexed(unique:=False)> Public FileModifiedUTC As Date
    <Indexed(unique:=False)> Public FileCreated As Date

    ''' <summary>
    ''' An image made from another one points back to its source here; ProcessedImages is the other
    ''' end of this link.
    ''' </summary>
    <Association("OriginalImage")> Public OriginalImage As ImageMetaData
    ''' <summary>
    ''' Lists the images whose OriginalImage is this record.
    ''' </summary>
    <Association("OriginalImage", GetType(ImageMetaData))> Public ReadOnly Property ProcessedImages() As XPCollection
        Get
            Return GetCollection("ProcessedImages")
        End Get
    End Property

    <Association("ImageKeywords", GetType(Keyword))> Public ReadOnly Property Keywords() As XPCollection
        Get
            Return GetCollection("Keywords")
        End Get
    End Property

    <Association("ImageCategories", GetType(Category))> Public ReadOnly Property Categories() As XPCollection
        Get
            Return GetCollection("Categories")
        End Get
    End Property

    ''' <summary>
    ''' Aggregated, so the events belong to this image rather than being shared like keywords and
    ''' categories.
    ''' </summary>
    <Association("ImageEvents", GetType(DPEvent))> <Aggregated()> Public ReadOnly Property EventLog() As XPCollection
        Get
            Return GetCollection("EventLog")
        End Get
    End Property

    ''' <summary>
    ''' Makes a new catalog row from this one and returns it. The fields are copied shallowly, then
    ''' GPS and IPTC are rebuilt through their own Copy methods. FullPath and FileTitle change only
    ''' when a destination is given.
    ''' </summary>
    Friend Function Copy(Optional ByVal sDestination As String = "") As ImageMetaData
        Dim i As Integer

        Copy = CType(MemberwiseClone(), ImageMetaData)
        ' New holders are needed here: the shallow clone still points at this record's holders,
        ' and assigning IPTC or GPS on it would overwrite this record's values.
        Copy.dGPSData = New XPDelayedProperty()
        Copy.dIPTCData = New XPDelayedProperty()
        ' Reading IPTC and GPS on the source loads them if they were not loaded yet.
        If IPTC IsNot Nothing Then Copy.IPTC = IPTC.Copy()
        If GPS IsNot Nothing Then Copy.GPS = GPS.Copy
        Copy.OID = -1

        If sDestination = "" Then
            'no path specified, keep the current path
        Else
            'set to new path
            Copy.FullPath = sDestination
            Copy.FileTitle = Path.GetFileName(sDestination)
        End If
        ' The counter goes up before the lock is taken and down after the save, so it counts saves
        ' that are waiting or running. A failed save is logged, not thrown, and the clone is
        ' returned either way.
        DP.MetaSaveCount += 1 : SyncLock DP.MetaSaveLock
            Try
                Copy.Save()
            Catch err As Exception : DP.dpEx(err, "Failed to copy image info", False)
            End Try : DP.MetaSaveCount -= 1
        End SyncLock
    End Function


    ''' <summary>
    ''' Saves any new EXIF, IPTC and GPS children before the image row, so that they exist in the
    ''' database when this row refers to them.
    ''' </summary>
    Protected Overrides Sub BeforeSave()
        MyBase.BeforeSave()
        dbUtilities.TrimData(Me)
        ' IsNewObject limits this to children that were never saved; children that already exist
        ' are left to their own save.
        If EXIF IsNot Nothing AndAlso Session.IsNewObject(EXIF) Then EXIF.Save()
        If IPTC IsNot Nothing AndAlso Session.IsNewObject(IPTC) Then IPTC.Save()
        If GPS IsNot Nothing AndAlso Session.IsNewObject(GPS) Then GPS.Save()
        dpLog("Finished beforesave of: " & FullPath, ", with OID: " & CStr(OID), False)
    End Sub

    ''' <summary>
    ''' XPO uses this constructor when it loads a row. The holders must exist here, because the
    ''' delayed getters read them.
    ''' </summary>
    Public Sub New(ByVal session As Session)
        MyBase.New(session)

        dGPSData = New XPDelayedProperty()
        dIPTCData = New XPDelayedProperty()
        dUserData = New XPDelayedProperty()
    End Sub

    ''' <summary>
    ''' Builds a record for a file. Only the path and title are filled in; AfterConstruction sets
    ''' the machine name and the EXIF record.
    ''' </summary>
    Public Sub New(ByVal session As Session, ByVal tImage As clImage)
        MyBase.New(session)

        dGPSData = New XPDelayedProperty()
        dIPTCData = New XPDelayedProperty()
        dUserData = New XPDelayedProperty()

        ' FullPath keeps the path's case, which a case-sensitive file system needs; the catalog
        ' compares it without regard to case.
        FullPath = tImage.sFullPath
        FileTitle = Path.GetFileName(tImage.sFullPath)

    End Sub

    ''' <summary>
    ''' Each match argument left empty acts as a wildcard. Values are trimmed and compared without
    ''' regard to case, so MatchMake " canon " matches a Make of "Canon". EXIF must be set whenever
    ''' any argument is non-empty.
    ''' </summary>
    Friend Function IsCamera(ByVal MatchMake As String, ByVal MatchModel As String, Optional ByVal MatchVersion As String = "") As Boolean

        If MatchMake <> "" Then
            If UCase(Trim(EXIF.Make)) <> UCase(Trim(MatchMake)) Then Return False
        End If
        If MatchModel <> "" Then
            If UCase(Trim(EXIF.Model)) <> UCase(Trim(MatchModel)) Then Return False
        End If
        If MatchVersion <> "" Then
            If UCase(Trim(EXIF.CameraVersion)) <> UCase(Trim(MatchVersion)) Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Copies another image's keywords onto this one by name, with no save and no write to the
    ''' file.
    ''' </summary>
    Friend Sub UpdateKeywords(ByVal KeywordList As XPCollection)

        Dim i As Integer
        For i = 0 To KeywordList.Count - 1
            Dim cKeywordX As Keyword = DirectCast(KeywordList(i), Keyword)
            AddKeywordByName(cKeywordX.KeywordName, False, False)
        Next
    End Sub

    ''' <summary>
    ''' Copies categories by name and full path, with no save and no write to the file.
    ''' </summary>
    Friend Sub UpdateCategories(ByVal CategoryList As XPCollection)
        Dim i As Integer
        For i = 0 To CategoryList.Count - 1
            Dim cCatX As Category = DirectCast(CategoryList(i), Category)
            AddCategoryByName(cCatX.CategoryName, cCatX.FullPath, False, False)
        Next
    End Sub

    ''' <summary>
    ''' Does nothing for an empty name or a keyword the image already has. Otherwise it reuses the
    ''' keyword row stored under that name as its key, or creates one, then links it through
    ''' AddKeyword.
    ''' </summary>
    Friend Sub AddKeywordByName(ByVal sKeyword As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)

        Dim bFound As Boolean
        Dim cKeywordDB, cFoundKeyword As Keyword

        If sKeyword = "" Then Return

        For Each cFoundKeyword In Keywords
            If cFoundKeyword.KeywordName = sKeyword Then bFound = True
        Next

        Try
            If bFound = False Then

                If DP.DPDB.dbSession.GetObjectByKey(GetType(Keyword), sKeyword) IsNot Nothing Then
                    cKeywordDB = DirectCast(DP.DPDB.dbSession.GetObjectByKey(GetType(Keyword), sKeyword), Keyword)
                    ' The keyword already exists in the database, so bSave is set to False and
                    ' this image is not saved here, even if the caller asked for a save.
                    bSave = False
                Else : cKeywordDB = DP.DPDB.CreateKeyword(sKeyword, "")
                End If

                If cKeywordDB IsNot Nothing Then AddKeyword(cKeywordDB, bWrite, bSave)
            End If
        Catch err As Exception
            dpEx(err, "Error saving new keyword!", True)
        End Try

    End Sub

    ''' <summary>
    ''' Links the event and saves the image at once, without going through the MetaSaveLock counter.
    ''' </summary>
    Friend Sub AddEvent(ByVal tEvent As DPEvent)

        EventLog.Add(tEvent)
        Save()

    End Sub

    ''' <summary>
    ''' Does no duplicate check; AddCategoryByName and the other callers do that first. The file is
    ''' written only when the image has a path, bWrite is set and bIPTCSync is on.
    ''' </summary>
    Friend Sub AddCategory(ByVal cCat As Category, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)

        Categories.Add(cCat)
        If bSave = True Then Save()

        If FullPath = Nothing Then Return
        If FullPath = "" Then Return

        If bWrite = True AndAlso dpSettings_Renamed.bIPTCSync = True Then AddCategoryToImage(cCat)
    End Sub

    ''' <summary>
    ''' Returns early if the image already has a keyword of that name. In that case nothing is saved
    ''' and nothing is written to the file.
    ''' </summary>
    Friend Sub AddKeyword(ByRef cKeyword As Keyword, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)
        Try
            If cKeyword IsNot Nothing Then

                Dim cKeywordX As Keyword
                For Each cKeywordX In Keywords
                    If cKeywordX.KeywordName = cKeyword.KeywordName Then Return
                Next

                Keywords.Add(cKeyword)
                ' The Finally block lowers the counter even when Save throws; the exception then
                ' reaches the outer Catch and is logged.
                If bSave Then
                    DP.MetaSaveCount += 1
                    SyncLock DP.MetaSaveLock
                        Try
                            Save()
                        Finally
                            DP.MetaSaveCount -= 1
                        End Try
                    End SyncLock
                End If

                ' In VB a Nothing string equals "", so an image with no path stops at either
                ' check, since there is no file to write.
                If FullPath = Nothing Then Return
                If FullPath = "" Then Return

                If bWrite = True AndAlso dpSettings_Renamed.bIPTCSync = True Then UpdateKeywordsInImage(cKeyword)
            End If


        Catch e As Exception
            dpEx(e, "Error adding keyword", True)
        End Try

    End Sub

    ''' <summary>
    ''' Removes every keyword with the same name as cKeyword. Each match is saved and written to the
    ''' file separately.
    ''' </summary>
    Friend Sub RemoveKeyword(ByRef cKeyword As Keyword, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)

        Dim cKeywordX As Keyword
        Dim i As Integer
        ' Walks backward so that removing an item does not shift items still to be visited.
        For i = Keywords.Count - 1 To 0 Step -1
            cKeywordX = DirectCast(Keywords(i), Keyword)
            If cKeywordX.KeywordName = cKeyword.KeywordName Then
                Keywords.Remove(cKeywordX)
                If bSave = True Then
                    DP.MetaSaveCount += 1 : SyncLock DP.MetaSaveLock
                        Try
                            Save()
                        Finally
                            DP.MetaSaveCount -= 1
                        End Try
                    End SyncLock
                End If
                If bWrite = True AndAlso dpSettings_Renamed.bIPTCSync = True Then UpdateKeywordsInImage(cKeyword)
            End If
        Next
    End Sub

    ''' <summary>
    ''' DPEXIFCtrl.Open returns 0 when the file cannot be opened; that failure is logged and returns
    ''' False. Otherwise the categories are written from this record (Me) and the file is saved.
    ''' </summary>
    Private Function AddCategoryToImage(ByVal tCat As Category) As Boolean

        Dim fEXIF As New DPEXIFLib.DPEXIFCtrl
        Dim iResult As Integer : iResult = fEXIF.Open(FullPath)

        If iResult = 0 Then
            dpLog("Unable to open image: " & FullPath & " for adding category", "", False)
            Return False
        End If

        exifCode.IPTCUpdateCategories(fEXIF, Me, False, False, False, Nothing)
        exifCode.IPTCSaveFile(fEXIF, FullPath)

    End Function

    ''' <summary>
    ''' Rewrites the IPTC keywords from this record and saves the file. Open and write errors are
    ''' logged, not thrown.
    ''' </summary>
    Private Function UpdateKeywordsInImage(ByVal tKeyword As Keyword)

        Try
            Dim fEXIF As New DPEXIFLib.DPEXIFCtrl
            Dim iResult As Integer

            iResult = fEXIF.Open(FullPath)
            If iResult = 0 Then
                dpLog("Unable to open image: " & FullPath & " for changing keywords.", "", False)
                Return False
            End If

            exifCode.IPTCUpdateKeywords(fEXIF, Me, False, False, False, Nothing)
            exifCode.IPTCSaveFile(fEXIF, FullPath)

        Catch err As Exception : dpEx(err, "Failed to update Keywords in image: " & FullPath, False) : End Try

    End Function


    ''' <summary>
    ''' Does nothing for an empty name or a name already in the log. Otherwise it saves a new event
    ''' with the given type and date, then AddEvent links it and saves the image.
    ''' </summary>
    Friend Sub AddEventByName(ByVal sEvent As String, ByVal sType As String, ByVal dDate As Date)


        If sEvent = "" Then Return

        Dim bFound As Boolean
        Dim cEventDB, cFoundEvent As DPEvent

        For Each cFoundEvent In EventLog
            If cFoundEvent.EventName = sEvent Then bFound = True
        Next

        Try
            If bFound = False Then
                cEventDB = New DPEvent(DP.DPDB.dbSession, sEvent)
                cEventDB.EventType = sType : cEventDB.EventDate = dDate
                cEventDB.Save()
                AddEvent(cEventDB)
            End If
        Catch err As Exception
            dpEx(err, "Error saving new event!", True)
        End Try

    End Sub

    ''' <summary>
    ''' Duplicates are found by full path, not by name. AddCategoryPath must create the ancestor
    ''' categories first, and nothing is linked if it returns False. An existing category row turns
    ''' off bSave, as in AddKeywordByName.
    ''' </summary>
    Friend Sub AddCategoryByName(ByVal sCategory As String, ByVal sFullPath As String, Optional ByVal bWrite As Boolean = True, Optional ByVal bSave As Boolean = True)

        If sCategory = "" Then Return

        Dim bFound As Boolean
        Dim cCatDB, cFoundCat As Category

        For Each cFoundCat In Categories
            If cFoundCat.FullPath = sFullPath Then bFound = True
        Next

        Try
            If bFound = False Then
                If AddCategoryPath(sCategory, sFullPath) = True Then

                    If DP.DPDB.dbSession.GetObjectByKey(GetType(Category), sFullPath) IsNot Nothing Then
                        cCatDB = DirectCast(DP.DPDB.dbSession.GetObjectByKey(GetType(Category), sFullPath), Category)
                        bSave = False
                    Else
                        ' The parent is the directory part of the path. For example,
                        ' "Places\Europe\Rome" gets the parent "Places\Europe".
                        cCatDB = DP.DPDB.CreateCategory(sCategory, sFullPath, Path.GetDirectoryName(sFullPath), False)
                    End If

                    If cCatDB IsNot Nothing Then AddCategory(cCatDB, bWrite, bSave)
                End If
            End If
        Catch err As Exception
            dpEx(err, "Error saving new category!", True)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a category for every ancestor in the path, but not for the leaf. For "A\B\C" it
    ''' creates "B" with parent "A", then "A" with parent "". Path.GetDirectoryName("A") then
    ''' returns "", which ends the loop.
    ''' </summary>
    Private Function AddCategoryPath(ByVal sCategory As String, ByVal sFullPath As String) As Boolean
        Dim sPath As String
        Try
            sPath = Path.GetDirectoryName(sFullPath)
            ' A root path makes GetDirectoryName return Nothing; VB treats that as "", so the loop
            ' ends in that case too.
            Do While sPath <> "" AndAlso sPath.Length > 0
                If sPath IsNot Nothing Then
                    If sPath <> "" Then
                        DP.DPDB.CreateCategory(Path.GetFileName(sPath), sPath, Path.GetDirectoryName(sPath), False)
                    End If
                End If
                sPath = Path.GetDirectoryName(sPath)
            Loop
            Return True
        Catch err As Exception : dpEx(err, "Failed to get path component from: " & sPath, False) : Return False
        End Try

    End Function

    ''' <summary>
    ''' Changes only this record's path and title, saving under the lock when asked. The function
    ''' itself does not touch any file.
    ''' </summary>
    Friend Function MoveTo(ByVal sDestination As String, ByVal bSave As Boolean) As Integer

        FullPath = sDestination
        FileTitle = Path.GetFileName(sDestination)

        If bSave Then
            DP.MetaSaveCount += 1 : SyncLock DP.MetaSaveLock
                Try
                    Save()
                Finally
                    DP.MetaSaveCount -= 1
                End Try
            End SyncLock
        End If
    End Function

    ''' <summary>
    ''' Runs only for images whose path starts with sFileCabinetDir, compared without regard to
    ''' case. It walks up from the image's folder, creating any missing folder category, and links
    ''' only the nearest folder. For example, with cabinet "D:\Cab" and path
    ''' "D:\Cab\Trips\Rome\a.jpg", it first handles "D:\Cab\Trips\Rome", which gets parent
    ''' "D:\Cab\Trips" and is linked. Next comes "D:\Cab\Trips", which gets parent "Folder". The
    ''' walk stops at "D:\Cab".
    ''' </summary>
    Friend Function AddFolderCategories()

        Dim cCat As Category
        dpLog("Before Adding categories to image: " & FullPath, "", False)

        If LCase(Left(FullPath, Len(dpSettings_Renamed.sFileCabinetDir))) <> LCase(dpSettings_Renamed.sFileCabinetDir) Then Return Nothing

        Dim sDir As String
        Try
            sDir = Path.GetDirectoryName(FullPath)

            Dim ciDepth As Integer = 1
            Dim ciLoop As Integer

            ' The loop stops once sDir is no longer than the cabinet directory, so the cabinet
            ' folder never becomes a category.
            Do While Len(sDir) > Len(dpSettings_Renamed.sFileCabinetDir) AndAlso FullPath <> ""

                ciLoop = ciLoop + 1

                If sDir IsNot Nothing Then
                    If sDir <> "" Then
                        cCat = DirectCast(Session.GetObjectByKey(GetType(Category), sDir), Category)
                        If cCat IsNot Nothing Then
                        Else
                            If LCase(sDir) <> LCase(dpSettings_Renamed.sFileCabinetDir) Then
                                cCat = New Category(DP.DPDB.dbSession, Path.GetFileName(sDir), sDir)
                                cCat.FullPath = sDir
                                ' A folder whose parent is the cabinet directory gets the parent
                                ' name "Folder" instead of a path.
                                If Len(Path.GetDirectoryName(sDir)) <= Len(dpSettings_Renamed.sFileCabinetDir) Then
                                    cCat.ParentCategory = "Folder"
                                Else : cCat.ParentCategory = Path.GetDirectoryName(sDir)
                                End If
                                ' Category saves share CategorySaveLock, not MetaSaveLock.
                                SyncLock DP.CategorySaveLock : cCat.Save() : End SyncLock
                            End If
                        End If

                        ' With ciDepth at 1, only the first folder handled, the one holding the
                        ' image, is added to the image's categories.
                        If ciLoop <= ciDepth Then
                            Try
                                Dim bExists As Boolean : bExists = False
                                Dim cCatX As Category
                                ' This check compares CategoryName, not FullPath, so a category
                                ' with the same name from another folder counts as already
                                ' present.
                                For Each cCatX In Categories
                                    If cCatX.CategoryName = cCat.CategoryName Then bExists = True : Exit For
                                Next
                                If bExists = False Then
                                    dpLog("Adding category: " & cCat.CategoryName & " to image: " & FullPath, "", False)
                                    Categories.Add(cCat)
                                    dpLog("Added category: " & cCat.CategoryName & " to image: " & FullPath, "", False)
                                End If
                            Catch err As Exception
                                dpEx(err, "Failed to add new category. Possible duplicate.", False)
                            End Try
                        End If
                    End If
                End If
                sDir = Path.GetDirectoryName(sDir)
            Loop
        Catch err As Exception : dpEx(err, "Failed to get path component from: " & sDir, False) : End Try
    End Function

    ''' <summary>
    ''' Turns a stored 10 back into 0, so on reload an explicit 10 looks the same as "not set".
    ''' SortPriority still returns 10 for both.
    ''' </summary>
    Protected Overrides Sub AfterLoad()
        MyBase.AfterLoad()
        If Priority = 10 Then Priority = 0

    End Sub

    ''' <summary>
    ''' Clears the category, keyword, event and processed-image links and drops the child
    ''' references. It then deletes the row, or with bDelete False only saves it with the links
    ''' removed. Errors are logged, not thrown.
    ''' </summary>
    Public Sub CleanDelete(Optional ByVal bDelete As Boolean = True)

        Try

            dpLog("Before xpclear in delete", "", False)
            DP.DPDB.xpClear(Categories)
            dpLog("Before Keyword xpclear in delete", "", False)
            DP.DPDB.xpClear(Keywords)
            DP.DPDB.xpClear(EventLog)

            DP.DPDB.xpClear(ProcessedImages)
            dpLog("After xpclear in delete", "", False)

            GPS = Nothing
            EXIF = Nothing
            IPTC = Nothing
            OriginalImage = Nothing

            If bDelete = True Then
                MyBase.Delete()
            Else : Save()
            End If

        Catch err As Exception : dpEx(err, "Error deleting Image from database", False) : End Try

    End Sub

    ''' <summary>
    ''' Logs every change to a field of this record.
    ''' </summary>
    Private Sub ImageMetaData_Changed(ByVal sender As Object, ByVal args As ObjectChangeEventArgs) Handles MyBase.Changed
        dpLog("In ObjectChanged for: ", FullPath, False)
    End Sub

    ''' <summary>
    ''' XPO calls this for objects created in code, not for loaded ones. It stamps the current
    ''' machine name and gives the image an empty EXIF record in DP.DPDB.dbSession.
    ''' </summary>
    Public Overrides Sub AfterConstruction()
        MachineName = WNet.MachineName
        If EXIF Is Nothing Then
            EXIF = New EXIFData(DP.DPDB.dbSession)
        End If
    End Sub
End Class

''' <summary>
''' Category rows use their FullPath string as the key, which is why callers look them up with
''' GetObjectByKey and a path.
''' </summary>
<MapTo("Categories")> _
Public Class Category : Inherits XPBaseObject
    <Size(128)> Public CategoryName As String
    <Size(128)> Public ParentCategory As String
    <Key(), Size(255)> Public FullPath As String
    <Size(128)> Public Explanation As String
    <NonPersistent()> Public Selected As Boolean
    <NonPersistent()> Friend Checked As System.Windows.Forms.CheckState
    Public Permanent As Boolean
    ''' <summary>
    ''' A FullPath that starts with this prefix marks a category as an IPTC category rather than a
    ''' folder category.
    ''' </summary>
    Public Const IPTC_CATEGORY_PREFIX As String = "IPTC\"

    <Association("ImageCategories", GetType(ImageMetaData))> Public ReadOnly Property Images() As XPCollection
        Get
            Return GetCollection("Images")
        End Get
    End Property

    Public Sub New(ByVal session As Session)
        MyBase.New(session)
        ' This constructor is used when an object is loaded from a persistent storage.
        ' Do not place any code here.
    End Sub
    Public Sub New(ByVal session As Session, ByVal sName As String, ByVal sFull As String)
        MyBase.New(session)
        CategoryName = sName : FullPath = sFull
    End Sub

    ''' <summary>
    ''' Strips the five-character prefix from IPTC categories, so "IPTC\Sports" gives "Sports"; any
    ''' other path is returned unchanged. The setter ignores the value it is given.
    ''' </summary>
    <NonPersistent()> Public Property IPTCCategoryPath() As String

        Get
            If IsIPTC() = True Then
                Return FullPath.Substring(5)
            Else : Return FullPath
            End If

        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Unlinks every image and saves before deleting, so no image keeps a link to the removed row.
    ''' Errors are logged, not thrown.
    ''' </summary>
    Public Overrides Sub Delete()

        Try
            DP.DPDB.xpClear(Images)
            Save()
            MyBase.Delete()
        Catch err As Exception : dpEx(err, "Error deleting Category: " & CategoryName, False) : End Try

    End Sub

    ''' <summary>
    ''' A path shorter than the prefix returns False before Substring runs, since Substring would
    ''' throw on it. For example, "IPTC" alone returns False.
    ''' </summary>
    Friend Function IsIPTC() As Boolean
        If FullPath.Length < Len(IPTC_CATEGORY_PREFIX) Then Return False
        If FullPath.Substring(0, Len(IPTC_CATEGORY_PREFIX)) = IPTC_CATEGORY_PREFIX Then Return True Else Return False
    End Function

    Protected Overrides Sub BeforeSave()
        MyBase.BeforeSave()
        dbUtilities.TrimData(Me)
    End Sub

End Class

''' <summary>
''' Keyword rows use the name as the key, so each name is stored once and shared by all images that
''' carry it.
''' </summary>
<MapTo("Keywords")> _
Public Class Keyword : Inherits XPBaseObject
    <Key(), Size(128)> Public KeywordName As String
    <Size(128)> Public KeywordGroup As String
    <NonPersistent()> Public Selected As Boolean
    <NonPersistent()> Friend Checked As System.Windows.Forms.CheckState

    <Association("ImageKeywords", GetType(ImageMetaData))> Public ReadOnly Property Images() As XPCollection
        Get
            Return GetCollection("Images")
        End Get
    End Property

    Public Sub New(ByVal session As Session)
        MyBase.New(session)
        ' This constructor is used when an object is loaded from a persistent storage.
        ' Do not place any code here.
    End Sub
    ''' <summary>
    ''' When no group is given, the keyword is stored with the group "0".
    ''' </summary>
    Public Sub New(ByVal session As Session, ByVal sName As String, Optional ByVal sGroup As String = "0")
        MyBase.New(session)
        KeywordName = sName : KeywordGroup = sGroup
    End Sub

    ''' <summary>
    ''' Clears the image links and saves before deleting; errors are logged, not thrown.
    ''' </summary>
    Public Overrides Sub Delete()

        Try
            DP.DPDB.xpClear(Images)
            Save()
            MyBase.Delete()
        Catch err As Exception : dpEx(err, "Error deleting Keyword: " & KeywordName, False) : End Try

    End Sub

    Protected Overrides Sub BeforeSave()
        MyBase.BeforeSave()
        dbUtilities.TrimData(Me)
    End Sub

End Class

''' <summary>
''' A dated entry with its own generated key. It can point to an image, a customer and an event
''' list.
''' </summary>
<MapTo("Image_Events")> _
Public Class DPEvent : Inherits XPBaseObject
    <Key(AutoGenerate:=True)> Public OID As Integer
    <Size(32)> Public EventName As String
    <Size(32)> Public EventType As String
    <Size(128)> Public EventDescription As String
    Public EventDate As Date
    <Association("ImageEvents")> Public ImageUsed As ImageMetaData
    <Association("EventCustomer")> Public CustomerData As Customer
    <Association("ListOfEvents")> Public InEventList As EventList

    Public Sub New(ByVal session As Session)
        MyBase.New(session)
        ' This constructor is used when an object is loaded from a persistent storage.
        ' Do not place any code here.
    End Sub
    Public Sub New(ByVal session As Session, ByVal sName As String)
        MyBase.New(session)
        EventName = sName : EventDescription = ""
    End Sub


    ''' <summary>
    ''' XPO runs this for events created in code, so a new event starts with an empty name and
    ''' description instead of Nothing.
    ''' </summary>
    Public Overrides Sub AfterConstruction()
        EventName = ""
        EventDescription = ""
    End Sub
End Class

End Namespace
