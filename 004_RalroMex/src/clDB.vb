' Keeps the image catalog in an XPO-managed Jet database. It opens and reopens the session, seeds
' the base categories, a sample keyword and ten priority records, and finds, adds, relocates and
' purges image metadata records keyed by FullPath. Sessions come from dbOpen, which records each
' one that connects in allSessions. Before the compact, backup and restore steps copy or replace
' the .mdb file, dbClose disconnects every session in that list, and dbSession is then reassigned
' from a fresh dbOpen. Folder cataloging is handed to a background thread, while orphan removal
' walks all records sorted by path so that each folder is judged once.
Imports DevExpress.Xpo
Imports system.IO
Imports RalroMex.dpUtil
Public Class clDB

#Region "Constants"

    Private Const APP_VERSION_TEST As Double = 3.11

    'Database Schema Constants
    Private Const db_file_name As String = "RalroMex_Catalog"
    Private Const db_file_suffix As String = ".mdb"
    Private Const db_folder_name As String = "Catalogs"

    Private Const db_id_len As Integer = 64

    Private Const db_short_text As Integer = 32
    Private Const db_mid_text As Integer = 128
    Private Const db_long_text As Integer = 255
    ''' <summary>
    ''' These public aliases expose the private text lengths to other code. The extended length on
    ''' the last line has no private counterpart.
    ''' </summary>
    Public Const db_text_short As Integer = db_short_text
    Public Const db_text_mid As Integer = db_mid_text
    Public Const db_text_long As Integer = db_long_text
    Public Const db_text_ext As Integer = 1024

    'Reserved Catalog Keys
    Public Const dp_Folder_ID As String = "Folder"
    Private Const dp_Locations_ID As String = "Locations"
    Private Const dp_Events_ID As String = "Events"
    Private Const dp_Behaviors_ID As String = "Behaviors"
    Private Const dp_Galleries_ID As String = "Galleries"
    Public Const dp_IPTC_ID As String = "IPTC"


    ''' <summary>
    ''' Keyword group value for keywords with no group: CreateKeyword and CreateKeywordGroup file
    ''' keywords under it, and CompactAndRepair deletes any keyword whose name equals it.
    ''' </summary>
    Public Const dp_Keyword_Root As String = "0"

    Private Const dp_TimeOfDay_ID As String = "TimeOfDay"
    ''' <summary>
    ''' Sub-identifiers use a backslash after the parent "TimeOfDay" identifier.
    ''' </summary>
    Private Const dp_TimeOfDay_AM_ID As String = "TimeOfDay\AM"
    Private Const dp_TimeOfDay_PM_ID As String = "TimeOfDay\PM"
    Private Const dp_TimeOfDay_Night_ID As String = "TimeOfDay\Night"

    Friend catMorning As imageDB.Category
    Friend catAfternoon As imageDB.Category
    Friend catNight As imageDB.Category

    Private Const dp_DateCaptured_ID As String = "DateCaptured"

    'Reserved Catalog Categories

    Public Const dp_Root_ID As Integer = 0 'Represents root to Data grid

    'Collections which automatically update with data additions
    Friend priorities As XPCollection
    ''' <summary>
    ''' RemoveOrphans declares a local of the same name, which hides this field inside that method.
    ''' </summary>
    Friend allImages As XPCollection

#End Region

    ''' <summary>
    ''' Backing field for dbSession. Reading the field directly does not trigger the lazy open that
    ''' the property performs.
    ''' </summary>
    Friend mvar_Session As Session
    ''' <summary>
    ''' Same character as the ESCAPE clause that sqlESC returns. In a LIKE pattern, a literal % or _
    ''' must be preceded by it.
    ''' </summary>
    Friend Const dbESC As String = "/"

#Region "Data"

    ''' <summary>
    ''' The getter opens a session only when none is held. If dbOpen throws, the error is reported
    ''' and the getter returns Nothing. The setter replaces the reference without disconnecting the
    ''' previous session; dbClose does that.
    ''' </summary>
    Friend Property dbSession() As Session
        Get
            If Not (mvar_Session Is Nothing) Then Return mvar_Session
            Try
                dpLog("Creating new database session", "", True)
                mvar_Session = dbOpen()
                Return mvar_Session
            Catch ex As Exception
                dpEx(ex, "Failed to create new session!", True)
            End Try
        End Get

        Set(ByVal Value As Session)
            mvar_Session = Value
        End Set

    End Property

    ''' <summary>
    ''' Returns a collection of ImageMetaData for the folder and all its subfolders, queried through
    ''' DPDB.dbSession. Any failure is reported and the function returns Nothing.
    ''' </summary>
    Friend Function ListFolder(ByVal sFolder As String) As XPCollection
        Try
            ' Matches every FullPath under sFolder, subfolders included. The separator keeps a
            ' sibling folder whose name begins with the same text out.
            Dim uniFirst As New BinaryOperator("FullPath", sFolder & Path.DirectorySeparatorChar & "%", BinaryOperatorType.Like)
            Dim collection As XPCollection = New XPCollection(DPDB.dbSession, GetType(imageDB.ImageMetaData), uniFirst)
            Return collection
        Catch ex As Exception
            dpEx(ex, "Unable to find all images in folder: " & sFolder, False)
        End Try
    End Function

#End Region

#Region "Folders"

    ''' <summary>
    ''' Removes catalog records only, never files on disk. It uses the same LIKE pattern as
    ''' ListFolder, so records in subfolders are deleted too. Each record is deleted and saved
    ''' individually.
    ''' </summary>
    Friend Function DeleteFolder(ByVal sFolder As String)
        Try
            Dim uniFirst As New BinaryOperator("FullPath", sFolder & Path.DirectorySeparatorChar & "%", BinaryOperatorType.Like)
            Dim collection As XPCollection = New XPCollection(DPDB.dbSession, GetType(imageDB.ImageMetaData), uniFirst)
            If collection.Count > 0 Then
                Dim ImageMeta As imageDB.ImageMetaData
                For Each ImageMeta In collection
                    ImageMeta.Delete()
                    ImageMeta.Save()
                Next
            End If
        Catch ex As Exception
            dpEx(ex, "Failed to delete image catalog for folder: " & sFolder, False)
        End Try
    End Function

    ''' <summary>
    ''' Unless bSilent is set, asks for confirmation; answering No exits inside the Try, and Finally
    ''' still restores the cursor. The work itself runs on a background thread, so the function
    ''' returns at once without waiting for cataloging to finish. The return value is never
    ''' assigned, so callers get 0.
    ''' </summary>
    Friend Function CatalogFolder(ByVal sFolder As String, ByVal bRecursive As Boolean, Optional ByVal bSilent As Boolean = False, Optional ByVal bForce As Boolean = False) As Integer
        Dim bInside As Boolean = False
        If bInside Then Exit Function
        bInside = True
        Try
            If Not bSilent Then
                Select Case MsgBox("About to catalog all images in: " & sFolder & ". This will happen in the background so you can continue to use RalroMex. Do you wish to proceed?", vbYesNo)
                    Case vbNo
                        Exit Function
                End Select
            End If

            Cursor.Current = Cursors.WaitCursor
            ' bForce and bRecursive are passed through unchanged; how they are applied is decided
            ' by the background routine.
            Background.backgroundCreateCatalogThread(sFolder, bForce, bRecursive)
            Application.DoEvents()
        Catch ex As Exception
            dpEx(ex, "Error cataloging folder: " & sFolder, True)
        Finally
            Cursor.Current = Cursors.Default
            bInside = False
        End Try

    End Function

#End Region

    Private Function foregroundCatalogFolder(ByVal sFolder As String)
    End Function

    ''' <summary>
    ''' Fills in an empty FileTitle from the file name, then persists through the image's MetaSave.
    ''' With bSilent set, an exception is only logged, otherwise it is shown. The return value is
    ''' never assigned, so it is 0.
    ''' </summary>
    Friend Function AddImage(ByVal tmpImage As clImage, ByVal bSilent As Boolean) As Integer

        If tmpImage Is Nothing Then Exit Function
        Dim fiNew As New FileInfo(tmpImage.sFullPath)

        If LCase(System.IO.Path.GetExtension(tmpImage.sFullPath)) = ".cmp" Then
            MsgBox("Got Path: " & tmpImage.sFullPath)
        End If
        Dim path As String = tmpImage.sFullPath

        Try

            If tmpImage.Meta.FileTitle = "" Then tmpImage.Meta.FileTitle = System.IO.Path.GetFileName(tmpImage.sFullPath)

            Dim iHour As Integer
            ' This inner Try keeps an unparsable EXIF date from aborting the save that follows.
            Try
                Dim dtMake As DateTime = dpMakeDate(tmpImage.Meta.EXIF.DateTime)
                iHour = dtMake.Hour
            Catch ex As Exception
                dpEx(ex, "Categorizing by time of day", False)
            End Try

            dpLog("AddImage::Before Image Save: ", tmpImage.sFullPath, False)
            tmpImage.MetaSave()
            dpLog("AddImage::After Image Save: ", tmpImage.sFullPath, False)

        Catch ex As Exception
            If Not bSilent Then
                dpEx(ex, "Error adding image: " & tmpImage.sFullPath & " to database.", bSilent)
            Else
                dpLog("Exception in AddImage", ex.ToString, True)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns 1 when a record with exactly this FullPath is found and attached to tmpImage.Meta,
    ''' and 0 when none is found. It also returns 0 when tmpImage is Nothing or already has Meta, so
    ''' those cases look the same as not found. It returns -100 while a MetaSave is in progress
    ''' (MetaSaveCount &gt; 0), to avoid re-entering it.
    ''' </summary>
    Friend Function LoadImageMetaData(ByVal useSession As Session, ByRef tmpImage As clImage) As Integer

        If tmpImage Is Nothing Then Exit Function
        If Not tmpImage.Meta Is Nothing Then Exit Function

        dpLog("BEFORE FIND_AND_LOAD OF: ", tmpImage.sFullPath, False)
        If MetaSaveCount > 0 Then dpLog("Recurse in metasave for Load Image Meta Data", "", True) : Return -100 'Recursive call into metasave
        Dim ImageMD As imageDB.ImageMetaData
        ' The lookup holds MetaSaveLock, so it cannot run at the same time as any code that takes
        ' the same lock around a save.
        SyncLock MetaSaveLock
            ImageMD = useSession.FindObject(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", tmpImage.sFullPath))
        End SyncLock
        If ImageMD Is Nothing Then
            dpLog("AFTER FAILED FIND_AND_LOAD OF: ", tmpImage.sFullPath, False)
        Else
            dpLog("AFTER SUCCEEDED FIND_AND_LOAD OF: ", tmpImage.sFullPath, False)
        End If
        Try
            If ImageMD IsNot Nothing Then
                tmpImage.Meta = ImageMD
                Return 1
            Else
                Return 0
            End If
        Catch ex As Exception
            dpEx(ex, "Failure in Loading Image from Database: " & tmpImage.sFullPath, True)
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, e.g. O'Brien
    ''' becomes O''Brien.
    ''' </summary>
    Friend Function sqlString(ByVal sInput As String) As String
        'Fix SQL bug in XPO
        Return Replace(sInput, "'", "''")
    End Function

    ''' <summary>
    ''' Passes the input through unchanged. Every name given to CreateCategory and CreateKeyword
    ''' goes through here before reaching the database.
    ''' </summary>
    Friend Function DBString(ByVal sInput As String) As String
        Return sInput
    End Function

    Friend Function sqlESC() As String

        Return "ESCAPE '/'"

    End Function


    ''' <summary>
    ''' Joins a fixed prefix, the first 8 characters of the name and the current tick count, e.g.
    ''' IMG_1234.jpg gives the prefix, then IMG_1234, then the ticks. Shorter names are used whole.
    ''' Two calls within the same tick on names that share their first 8 characters give the same
    ''' value.
    ''' </summary>
    Private Function dpGenFingerprint(ByVal sFileName) As String
        Try
            Dim dtdate As DateTime
            dtdate = DateTime.Now
            Dim sFingerprint As String
            sFingerprint = "DP-ATELIER-" & Left(sFileName, 8) & "-" & dtdate.Ticks.ToString
            Return sFingerprint
        Catch ex As Exception
            dpEx(ex, "Error generating Fingerprint", True)
        End Try
    End Function

#Region "database object handlers"

    Public Sub New()
        ' Going through the property setter stores the new session in mvar_Session, so the first
        ' dbSession read reuses it instead of opening another.
        dbSession = dbOpen()
    End Sub

    ''' <summary>
    ''' Seeds the top-level categories with parent 0, marks only the IPTC one Permanent and adds a
    ''' sample keyword under the root group. CreateCategory and CreateKeyword are find-or-create, so
    ''' running init again does not duplicate these.
    ''' </summary>
    Friend Function init()
        Try
            'This creates the base structure of the filesystem
            CreateCategory(dp_Events_ID, dp_Events_ID, 0)
            CreateCategory(dp_Locations_ID, dp_Locations_ID, 0)
            CreateCategory(dp_Galleries_ID, dp_Galleries_ID, 0)
            CreateCategory("Categories (IPTC)", dp_IPTC_ID, 0, True)
            CreateKeyword("Sample Keyword")
        Catch ex As Exception
            dpEx(ex, "Creating base Categories", True)
        End Try

        Try
            'This creates the priority objects
            Dim xpcoll As New XPCollection(GetType(imageDB.Priority))
            ' When fewer than 10 priority records exist, values 0 through 9 are all written with
            ' fixed colors and labels, whichever of them already exist.
            If xpcoll.Count < 10 Then
                Dim dbpriority As New imageDB.Priority(DPDB.dbSession)
                For i As Integer = 0 To 10 - 1
                    dbpriority.Value = i
                    Select Case i
                        Case 0
                            dbpriority.Color = Color.LightGray.ToArgb
                            dbpriority.Label = ""
                        Case 1
                            dbpriority.Color = Color.Red.ToArgb
                            dbpriority.Label = "Urgent!"
                        Case 2
                            dbpriority.Color = Color.Orange.ToArgb
                            dbpriority.Label = "Important"
                        Case 3
                            dbpriority.Color = Color.Yellow.ToArgb
                            dbpriority.Label = "In Process"
                        Case 4
                            dbpriority.Color = Color.Blue.ToArgb
                            dbpriority.Label = "Flagged"
                        Case 5
                            dbpriority.Color = Color.Green.ToArgb
                            dbpriority.Label = "Normal"
                        Case 6
                            dbpriority.Color = Color.Transparent.ToArgb
                            dbpriority.Label = "Background"
                        Case 7
                            dbpriority.Color = Color.Gray.ToArgb
                            dbpriority.Label = ""
                        Case 8
                            dbpriority.Color = Color.Gray.ToArgb
                            dbpriority.Label = ""
                        Case 9
                            dbpriority.Color = Color.Gray.ToArgb
                            dbpriority.Label = ""
                    End Select
                    ' A new Priority is created only after a successful save. If a save throws,
                    ' the empty Catch skips that value and the next pass overwrites the same
                    ' unsaved object.
                    Try
                        dbpriority.Save()
                        dbpriority = New imageDB.Priority(DPDB.dbSession)
                    Catch ex As Exception
                    End Try
                Next

            End If
        Catch ex As Exception
            dpEx(ex, "Error creating priorities", True)
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing when the file is still at its recorded path or when no candidate is found.
    ''' Otherwise it returns the first record with the same FileTitle and CaptureDate whose FullPath
    ''' exists on disk. The record for the missing image matches the query too, but its file check
    ''' fails, so it is skipped.
    ''' </summary>
    Friend Function findOriginalImage(ByVal tmpimage As clImage) As imageDB.ImageMetaData

        Try
            If tmpimage Is Nothing Then Exit Function
            If System.IO.File.Exists(tmpimage.sFullPath) Then
                'The image is right where it should be - no changes are necessary
                Return Nothing
            End If
            ' Meta must be loaded before the query because the criteria read FileTitle and
            ' CaptureDate from it.
            If tmpimage.Meta Is Nothing Then tmpimage.MetaLoad(dbSession, , , , True)

            'Image is not in original directory, track down likely candidates
            Dim uniOp As New GroupOperator
            uniOp.Operands.Add(New BinaryOperator("FileTitle", tmpimage.Meta.FileTitle))
            uniOp.Operands.Add(New BinaryOperator("CaptureDate", tmpimage.Meta.CaptureDate))
            Dim xpcList As New XPCollection(GetType(imageDB.ImageMetaData), uniOp)
            If xpcList.Count > 0 Then
                For i As Integer = 0 To xpcList.Count - 1
                    Dim tmpMeta As imageDB.ImageMetaData = xpcList(i)
                    If System.IO.File.Exists(tmpMeta.FullPath) Then
                        'It found a candidate
                        Return tmpMeta
                    End If
                Next
            End If

        Catch ex As Exception
            dpEx(ex, "Error in find Original Image", False)
        End Try
    End Function

    ''' <summary>
    ''' Sorting by FullPath keeps each folder's records adjacent, so ThisFolder, deleteFolder and
    ''' checkFolder can carry one decision across a folder. Records are marked with CleanDelete and
    ''' collected, then removed in a single Session.Delete in the Finally. That delete also runs
    ''' when the scan is cancelled or throws partway.
    ''' </summary>
    Friend Sub RemoveOrphans()
        Dim d As Boolean = False
        If d Then Exit Sub
        d = True

        Dim sorter As New SortProperty("FullPath", SortingDirection.Ascending)
        Dim ThisFolder As String = ""
        Dim deleteFolder As Boolean = False
        Dim checkFolder As Boolean = True
        Dim deleteCollection As Collection = Nothing

        Try
            Background.backSetStatus("Loading Image Catalog", "Preparing to verify images...", "", False, True)
            Cursor.Current = Cursors.WaitCursor

            Dim allImages As New XPCollection(DPDB.dbSession, GetType(imageDB.ImageMetaData), Nothing, sorter)

            deleteCollection = New Collection
            Try
                Background.backSetStatus("Checking for orphan images", "Verifying Images...", "", False, False)
                For Each ImageMeta As imageDB.ImageMetaData In allImages
                    ' Exiting stops the scan early, but the orphans collected so far are still
                    ' deleted in the Finally.
                    If Exiting Then Exit For
                    Background.backSetStatus("Checking: " & ImageMeta.FileTitle, "", "", False, True)
                    ' A record with no path cannot be checked on disk, so it is always removed.
                    If ImageMeta.FullPath Is Nothing OrElse ImageMeta.FullPath = "" Then
                        ImageMeta.CleanDelete(False)
                        deleteCollection.Add(ImageMeta)
                        Continue For
                    End If
                    ' checkFolder stays True while the folder exists, so every record there comes
                    ' back here for its own file check. After a No on a missing folder,
                    ' checkFolder is False and the rest of that folder drops to the Else branch
                    ' without another prompt.
                    If LPath.GetDirectoryName(ImageMeta.FullPath) <> ThisFolder OrElse checkFolder Then
                        deleteFolder = False
                        checkFolder = True
                        ThisFolder = LPath.GetDirectoryName(ImageMeta.FullPath)
                        If Not Directory.Exists(Path.GetDirectoryName(ImageMeta.FullPath)) Then
                            checkFolder = False
                            Dim useraction As MsgBoxResult
                            ' The ThisFolder.StartsWith(LCase(...)) test compares the path from
                            ' LPath with the lower-cased setting. If either configured directory
                            ' is reachable and the missing folder lies under it, removal is chosen
                            ' with no prompt.
                            If (Directory.Exists(dpSettings_Renamed.sShootDir) AndAlso ThisFolder.StartsWith(LCase(dpSettings_Renamed.sShootDir))) _
                            OrElse (Directory.Exists(dpSettings_Renamed.sSubmissionDir) AndAlso ThisFolder.StartsWith(LCase(dpSettings_Renamed.sSubmissionDir))) Then
                                useraction = vbYes ' If the folder doesn't exist but our Ingest & Submit dirs are online, it needs to be removed.
                            Else
                                useraction = MsgBox("The folder: " & ThisFolder & " is not accessible. If it has been deleted, RalroMex can remove all catalog entries for images within it. Would you like to do that? (Note that if the folder is just offline or temporarily unavailable you should say no.", MsgBoxStyle.YesNoCancel)
                            End If
                            Select Case useraction
                                ' Yes sets deleteFolder, so later records in the same folder are
                                ' removed through the Else branch below. For example, with a
                                ' missing folder holding three records, one prompt removes all
                                ' three.
                                Case MsgBoxResult.Yes
                                    deleteFolder = True
                                    Background.backSetStatus("Removing orphan: " & ImageMeta.FileTitle, "", "", False, True)
                                    Cursor.Current = Cursors.WaitCursor
                                    ImageMeta.CleanDelete(False)
                                    deleteCollection.Add(ImageMeta)
                                Case MsgBoxResult.No
                                ' Cancel ends the whole scan. The Finally still deletes the
                                ' records collected before it.
                                Case MsgBoxResult.Cancel
                                    Exit For
                            End Select
                        Else
                            checkFolder = True
                            If Not File.Exists(ImageMeta.FullPath) Then
                                Background.backSetStatus("Removing orphan: " & ImageMeta.FileTitle, "", "", False, True)
                                Cursor.Current = Cursors.WaitCursor
                                dpLog("Before removing: " & ImageMeta.FullPath, "", False)
                                dpLog("After remove from collection", "", False)
                                ImageMeta.CleanDelete(False)
                                deleteCollection.Add(ImageMeta)
                            End If
                        End If
                    Else
                        If deleteFolder Then
                            Background.backSetStatus("Removing orphan: " & ImageMeta.FileTitle, "", "", False, True)
                            Cursor.Current = Cursors.WaitCursor
                            dpLog("Before removing: " & ImageMeta.FullPath, "", False)
                            dpLog("After remove from collection", "", False)
                            ImageMeta.CleanDelete(False)
                            deleteCollection.Add(ImageMeta)
                        End If
                    End If
                Next
            Catch ex As Exception
                dpEx(ex, "Error listing folders in Remove Orphan Images", True)
            Finally
                If deleteCollection.Count > 0 Then
                    dpLog("Before Deleting Orphan Collection", " with: " & deleteCollection.Count.ToString & " items.", True)
                    DPDB.dbSession.Delete(deleteCollection) ' Delete all orphans in one transaction -- much faster!
                    dpLog("After Deleting Orphan Collection", "", True)
                End If
                Background.backSetStatus("Finished removing Orphans", "Finished Verifying Images", "", False, True)
            End Try
        Catch ex As Exception
            dpEx(ex, "General error in removing orphans.", True)
        Finally
            d = False
            Background.backSetStatus("Finished verifying images", " ", "", False, True)
            Cursor.Current = Cursors.Default
        End Try

    End Sub

    ''' <summary>
    ''' Runs in this order: purge soft-deleted objects, drop the two placeholder keywords,
    ''' disconnect every session, back up the file, compact into a temporary file, then swap that
    ''' file in and reopen. A failure to clear the temp file or to delete the original reopens the
    ''' session and exits before the swap.
    ''' </summary>
    Friend Sub CompactAndRepair()
        ' This relative name resolves against the process's current directory, not the catalog
        ' folder.
        Dim tempFilePath As String = "output.mdb"
        Dim compact As New JRO.JetEngine
        Cursor.Current = Cursors.WaitCursor
        'First, remove Legacy Keyword Objects
        Try
            dpLog("About to Cleanup database: " & dbFilePath, "", True)
            DPDB.dbSession.PurgeDeletedObjects()
        Catch ex As Exception
            dpEx(ex, "Unable to Purge Deleted Objects due to legacy issues.", False)
        End Try
        Try
            ' The True argument makes FindObject include soft-deleted objects. The keyword named
            ' with the root value and the keyword with an empty name are removed.
            Dim keyToast As imageDB.Keyword = dbSession.FindObject(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", dp_Keyword_Root), True)
            If Not keyToast Is Nothing Then keyToast.Delete()
            keyToast = dbSession.FindObject(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", ""), True)
            If Not keyToast Is Nothing Then keyToast.Delete()
        Catch ex As Exception
            dpEx(ex, "Unable to remove old keyword objects. Proceeding to compact & repair database." & dbFilePath, True)
        End Try

        'Next, unload the database
        dbClose()

        'Next, stage the files to compact database
        Try
            Try
                ' Copy errors are ignored, so compaction goes ahead even when this backup was not
                ' written, e.g. when a backup with this minute's name already exists.
                File.Copy(dbFilePath(), dbBackupPath())
            Catch ex As Exception

            End Try
            Try
                ' The compact step writes to a file that must not already exist, so any leftover
                ' output file is removed first. File.Delete does not throw when the file is
                ' missing.
                File.Delete(tempFilePath)
            Catch ex As Exception
                dpEx(ex, "Unable to delete Output file: " & tempFilePath & " to allow compacting database. Please delete manually.", True)
                dbSession = dbOpen()
                Exit Sub
            End Try
            'Next compact the database
            dpLog("About to Compact database: " & dbFilePath() & " to: " & tempFilePath & " with backup: " & dbBackupPath(), "", True)
            ' The source and destination are given as connection strings. The source must be
            ' closed, which is why dbClose runs first.
            compact.CompactDatabase("User ID=Admin;Data Source=" & dbFilePath(), "Data Source=" & tempFilePath)
            dpLog("Finished Compacting database: " & dbFilePath() & " to: " & tempFilePath & " with backup: " & dbBackupPath(), "", True)
            'next, replace the original with the compacted version
            Try
                File.Delete(dbFilePath)
            Catch ex As Exception
                dpEx(ex, "Unable to delete old database: " & dbFilePath() & " after compacting. Compacted version is in: " & tempFilePath, True)
                dbSession = dbOpen()
                Exit Sub
            End Try
            File.Move(tempFilePath, dbFilePath())
            MsgBox("You have successfully compacted and repaired your Catalog database. A backup has been placed in: " & dbBackupPath() & ". You can delete it when you are confident the compacted version is working correctly.")
        Catch ex As Exception
            dpEx(ex, "Failed to compact database.", True)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        'Finally, load the database
        dbSession = dbOpen()
    End Sub

    ''' <summary>
    ''' Disconnects every session recorded by dbOpen but leaves them in allSessions. dbSession still
    ''' points at a disconnected session until the caller assigns a new one.
    ''' </summary>
    Private Sub dbClose()
        Dim sess As Session
        For Each sess In allSessions
            sess.Disconnect()

        Next
    End Sub

    ''' <summary>
    ''' Only sessions whose Connect succeeded are added, one per successful dbOpen.
    ''' </summary>
    Dim allSessions As New Collection

    ''' <summary>
    ''' bFirstRun is Static and is cleared only after a successful Connect. Until then each call
    ''' reuses Session.DefaultSession, and after that each call builds a new Session. If Connect
    ''' fails, the error is reported and the unconnected session is still returned.
    ''' </summary>
    Private Function dbOpen() As Session
        dpLog("Opening Catalog Database: ", dbFilePath(), True)
        Static bFirstRun As Boolean = True
        Dim s As Session
        If bFirstRun Then
            s = Session.DefaultSession
        Else
            s = New Session()
        End If
        'SERVER VERSION
        Dim Web As Boolean = False

        If Web Then
            Dim sWebUser As String = "Admin"
            Dim sWebPass As String = ""
            Dim sWebDSN As String = "dbserver.example"
            Dim sWebPort As String = "10"

            s.ConnectionString = "packet size=4096;data source=dbserver.example\SQLExpress;Integrated Security=SSPI;persist security info=True;initial catalog=DP3_Test"

            Try

                s.Connect()
                allSessions.Add(s)
                bFirstRun = False
            Catch ex As Exception
                dpEx(ex, "Failed to connect to DB, need to create.", False)
            End Try
            Return s
        End If

        'Embedded version
        s.ConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;User ID=Admin;Data Source=" & dbFilePath() & ";Mode=Share Deny None;"

        Try
            s.Connect()
            allSessions.Add(s)
            bFirstRun = False
        Catch ex As Exception
            dpEx(ex, "Failed to connect to DB, need to create.", False)
        End Try
        Return s

    End Function

    ''' <summary>
    ''' Each line is "group&lt;TAB&gt;keyword" or a bare keyword, and columns after the second are
    ''' ignored. A blank group column keeps sGroup from the line before, and a bare keyword becomes
    ''' the group for the lines after it. For example, "Animals", then "&lt;TAB&gt;Dog", then
    ''' "Pets&lt;TAB&gt;Cat" creates Animals under the root, Dog under Animals and Cat under Pets.
    ''' </summary>
    Friend Sub ImportKeywords()

        Dim sImportFile As String = Utility.InputBox("Specify Text file of Keywords & Keyword Groups to Import: ", "RalroMex3 Keyword Import", "", True)

        Dim chTabs(0) As Char
        chTabs(0) = Chr(9)
        Dim sRow() As String
        Dim sKeyword As String
        Dim sGroup As String

        If Not (sImportFile Is Nothing) Then
            If File.Exists(sImportFile) Then
                Dim objReader As New StreamReader(sImportFile)
                Try
                    Dim sLine As String = objReader.ReadLine()
                    Do Until sLine Is Nothing
                        'keyword:keyword group
                        sRow = sLine.Split(chTabs)
                        If UBound(sRow) = 0 OrElse sRow(1) Is Nothing Then
                            ' no delim found
                            If sRow(0) Is Nothing Then
                                sKeyword = Nothing
                            Else
                                sKeyword = sRow(0)
                                sGroup = Nothing
                            End If
                        Else
                            If sRow(0) Is Nothing OrElse sRow(0) = "" Then
                                sKeyword = sRow(1)
                            Else
                                'both keyword & group
                                sGroup = sRow(0)
                                sKeyword = sRow(1)
                            End If
                        End If
                        If Not (sKeyword Is Nothing) Then
                            If Not (sKeyword Is Nothing) Then
                                DPDB.CreateKeyword(sKeyword, sGroup)
                                If sGroup Is Nothing Then sGroup = sKeyword
                            End If
                        End If

                        sLine = objReader.ReadLine()
                    Loop
                Catch ex As Exception
                    dpEx(ex, "Error importing keywords from: " & sImportFile, True)
                Finally
                    ' The reader is closed and the keyword tree reloaded even when an import line
                    ' throws.
                    objReader.Close()
                    If Not (resCode.fMain.treeKeywords Is Nothing) Then
                        resCode.fMain.treeKeywords.ReLoad()
                    End If
                End Try
            Else
                MsgBox("Keyword file: " & sImportFile & " does not exist.", MsgBoxStyle.Information)
            End If
        End If

    End Sub

    Friend Sub ImportCategories()
    End Sub

    ''' <summary>
    ''' Refuses an existing destination instead of overwriting it. All sessions are disconnected
    ''' before File.Copy so the .mdb is not held open during the copy, then a new session is opened.
    ''' </summary>
    Friend Sub dbBackup()
        Dim fsBackup As New SaveFileDialog
        With fsBackup

            .CheckFileExists = False
            .AddExtension = True
            .ValidateNames = True
            .Filter = "Database files (*.mdb)|*.mdb"
            .FileName = "RalroMex-Backup"
            .Title = "Select a location to back up your RalroMex Catalog"
            .InitialDirectory = Path.GetDirectoryName(
                dbBackupPath)

        End With
        Dim dgAns As DialogResult
        dgAns = fsBackup.ShowDialog
        If dgAns = DialogResult.OK Then
            If File.Exists(fsBackup.FileName) Then
                MsgBox("Destination file: " & fsBackup.FileName & " already exists. Please choose another.")
                Exit Sub
            End If
            Try
                Cursor.Current = Cursors.WaitCursor
                dbClose()
                File.Copy(dbFilePath, fsBackup.FileName)
                dbSession = dbOpen()
            Catch ex As Exception
                dpEx(ex, "Failure making backup copy of catalog in: " & dbFilePath, True)
            Finally
                Cursor.Current = Cursors.Default
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Copies the current catalog to a timestamped backup, then overwrites it with the chosen file
    ''' and reopens. If a backup with this minute's name already exists, the first File.Copy throws
    ''' and the restore stops before the catalog is overwritten.
    ''' </summary>
    Friend Sub dbRestore()

        Dim fsRestore As New OpenFileDialog

        With fsRestore

            .CheckFileExists = True
            .AddExtension = True
            .ValidateNames = True
            .FileName = "imagedb.mdb"
            .InitialDirectory = Path.GetDirectoryName(
                dbBackupPath)
            .Filter = "Database Files (*.mdb)|*.mdb"
            .Title = "Select a database backup to restore your Catalog"

        End With

        Dim dgAns As DialogResult

        dgAns = fsRestore.ShowDialog
        If dgAns = DialogResult.OK Then
            Try
                Cursor.Current = Cursors.WaitCursor
                dbClose()
                File.Copy(dbFilePath, dbBackupPath)
                File.Copy(fsRestore.FileName, dbFilePath, True)
                dbSession = dbOpen()
                Cursor.Current = Cursors.WaitCursor
            Catch ex As Exception
                dpEx(ex, "Failure restoring catalog in: " & dbFilePath, True)
            End Try
        End If
    End Sub

    'generate dynamic paths
    Private Function dbFolder() As String
        ' The folder is created on every call if it is missing. The path is returned even when
        ' creating it failed.
        Dim sDir As String = dpSettings_Renamed.sWorkingDir & "\Catalogs\"
        Try
            If Not Directory.Exists(sDir) Then Directory.CreateDirectory(sDir)
        Catch ex As Exception
            dpEx(ex, "Failure creating Database Directory: " & sDir, True)
        End Try
        Return sDir
    End Function

    Private Function dbFilePath() As String
        ' Gives db_file_name plus db_file_suffix inside the catalog folder, and calling it ensures
        ' that folder exists.
        dbFilePath = Path.Combine(dbFolder, db_file_name & db_file_suffix)
    End Function

    Private Function dbBackupPath() As String
        ' The name changes once a minute and has no year or zero padding. For example, March 5 at
        ' 14:07 gives RalroMex_Catalog-3514-7.mdb.
        dbBackupPath = Path.Combine(dbFolder, db_file_name & "-" & Now.Month.ToString & Now.Day.ToString & Now.Hour.ToString & "-" & Now.Minute.ToString & db_file_suffix)
    End Function

#End Region

#Region "Catalog Functions"

#Region "Category"

    ''' <summary>
    ''' Lookup is by FullPath and includes soft-deleted objects. When a match exists, the function
    ''' returns Nothing rather than the existing category, unlike CreateKeyword. If the save throws,
    ''' the error is logged and the unsaved object is still returned. init passes the integer 0 for
    ''' sParent, which becomes "0".
    ''' </summary>
    Friend Function CreateCategory(ByVal sName As String, ByVal sFull As String, ByVal sParent As String, Optional ByVal Permanent As Boolean = False) As imageDB.Category
        Try
            Dim tmpCategory As imageDB.Category = dbSession.FindObject(GetType(imageDB.Category), New BinaryOperator("FullPath", DBString(sFull)), True)

            If tmpCategory Is Nothing Then
                Dim dbCategory As New imageDB.Category(DPDB.dbSession, DBString(sName), DBString(sFull))
                dbCategory.Permanent = Permanent
                dbCategory.ParentCategory = sParent

                Try
                    SyncLock CategorySaveLock
                        dbCategory.Save()
                    End SyncLock
                Catch ex As Exception
                    dpEx(ex, "Didn't save category, probably duplicate", False)
                End Try
                'Update UI
                If Not resCode.fMain Is Nothing AndAlso Not resCode.fMain.treeCategories Is Nothing Then resCode.fMain.treeCategories.RefreshTree(True)
                Return dbCategory
            End If
        Catch ex As Exception
            dpEx(ex, "Creating category: " & sName, True)
        End Try

    End Function

#End Region

#Region "Keyword"

    ''' <summary>
    ''' Lookup is by KeywordName alone, including soft-deleted objects, so an existing keyword is
    ''' returned unchanged whatever sGroup is given. An empty group files the new keyword under the
    ''' root. For example, on an empty catalog, ("Cat", "Animals") first creates the keyword Animals
    ''' under the root, then Cat under Animals.
    ''' </summary>
    Friend Function CreateKeyword(ByVal sName As String, Optional ByVal sGroup As String = "") As imageDB.Keyword
        Try
            Dim tmpKeyword As imageDB.Keyword = dbSession.FindObject(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", DBString(sName)), True)
            If tmpKeyword Is Nothing Then

                If sGroup = "" Then
                    sGroup = dp_Keyword_Root
                Else
                    If sGroup <> dp_Keyword_Root Then
                        'Force group to exist
                        CreateKeywordGroup(DBString(sGroup))
                    End If
                End If

                Dim dbKeyword As New imageDB.Keyword(DPDB.dbSession, DBString(sName), DBString(sGroup))

                Try
                    SyncLock KEYWORDSAVELOCK
                        dbKeyword.Save()
                    End SyncLock
                Catch ex As Exception
                    dpEx(ex, "Didn't save keyword, probably duplicate", False)
                End Try
                'Update UI
                If Not resCode.fMain Is Nothing AndAlso Not resCode.fMain.treeKeywords Is Nothing Then resCode.fMain.treeKeywords.RefreshTree(True)
                Return dbKeyword
            Else
                Return tmpKeyword
            End If
        Catch ex As Exception
            dpEx(ex, "Creating keyword: " & sName, True)
        End Try
    End Function

    ''' <summary>
    ''' A group is stored as a Keyword under the root group. When one with that name already exists,
    ''' nothing is created and the function returns Nothing. A save failure here reaches the outer
    ''' Catch instead of being logged as a duplicate.
    ''' </summary>
    Friend Function CreateKeywordGroup(ByVal sGroup As String)
        Try

            Dim tmpKeyword As imageDB.Keyword = dbSession.FindObject(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", sGroup), True)

            If tmpKeyword Is Nothing Then
                Dim dbKeyword As New imageDB.Keyword(DPDB.dbSession, DBString(sGroup), dp_Keyword_Root)

                SyncLock KEYWORDSAVELOCK
                    dbKeyword.Save()
                End SyncLock
                'Update UI
                If Not resCode.fMain Is Nothing AndAlso Not resCode.fMain.treeKeywords Is Nothing Then resCode.fMain.treeKeywords.RefreshTree(True)
                Return dbKeyword
            End If
        Catch ex As Exception
            dpEx(ex, "Creating keyword: " & sGroup, True)
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Removes items from the last index down so that removing one does not shift the index of
    ''' those still to be visited.
    ''' </summary>
    Friend Sub xpClear(ByVal xpCollect As XPCollection)
        Try
            If xpCollect Is Nothing Then Exit Sub
            Dim z As Integer
            For z = xpCollect.Count - 1 To 0 Step -1
                xpCollect.Remove(xpCollect(z))
            Next
        Catch ex As Exception
            dpEx(ex, "Failed clearing collection", False)
        End Try

    End Sub

#End Region

End Class
