''' <summary>Catalog reports and utilities, the Projects pane, Travel and offline media behind the Pro check, window layouts.</summary>
Public Class CatalogWindowTests
    Implements IDisposable

    ''' <summary>
    ''' The window is made before each test and closed in Dispose, so every test gets its own
    ''' resCode.fMain.
    ''' </summary>
    Public Sub New()
        Program.StartMain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.CloseMain()
    End Sub

    ''' <summary>The text of the pages in a report preview.</summary>
    Friend Shared Function PreviewText(ByVal f As Form) As String
        ' The preview form is not walked through public members. Its private printingSystem field
        ' is read by reflection, then its Pages, then each page's Items. Each item's Key is tested
        ' for TextBrick, and only text bricks add a line, in page and item order. Bricks of any
        ' other kind leave no text.
        Const flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        Dim ps As Object = f.GetType().GetField("printingSystem", flags).GetValue(f)
        Dim sText As New Text.StringBuilder
        For Each page As Object In CType(ps.GetType().GetField("Pages", flags).GetValue(ps), IEnumerable)
            For Each item As Object In CType(page.GetType().GetProperty("Items", flags).GetValue(page), IEnumerable)
                Dim brick As DevExpress.XtraPrinting.TextBrick = TryCast(item.Key, DevExpress.XtraPrinting.TextBrick)
                If brick IsNot Nothing Then sText.AppendLine(brick.Text)
            Next
        Next
        Return sText.ToString()
    End Function

    ''' <summary>The text of the report previewed when item is clicked.</summary>
    Private Shared Function Report(ByVal item As DevExpress.XtraBars.BarItem) As String
        ' The result stays Nothing if the click opens no form, because only the OnForm callback
        ' sets it.
        Dim sText As String = Nothing
        Using boxes As New Dialogs
            ' The form's text is read before it is closed, since the bricks are taken from the
            ' open form's fields.
            boxes.OnForm = Sub(f)
                               sText = PreviewText(f)
                               f.Close()
                           End Sub
            Ui.Click(item)
            ' No message may come up on the way to the preview. This separates a real report from
            ' a "nothing to report" message.
            Assert.Empty(boxes.Texts)
        End Using
        Return sText
    End Function

    Private Shared Function CatalogFiles() As String()
        ' These dash-named copies sit beside the catalog in Catalogs. The restore test counts them
        ' to find the copy it made.
        Return Directory.GetFiles(Path.Combine(Program.Root, "Catalogs"), "RalroMex_Catalog-*.mdb")
    End Function

    <Fact>
    Public Sub EventLogReportListsTheImagesEvents()
        Dim img As clImage = StartTests.Catalogued("events")
        img.AddEvent("Shown at the club", "Club exhibit", New Date(2006, 8, 1))
        ' The event is saved before the report is asked for.
        img.Meta.Save()
        Dim sText As String = Report(resCode.fMain.btnReportEvents)
        ' The regex needs the file name and then the event's type, with only whitespace between
        ' them.
        Assert.Matches("IMG_0001.jpg\s+Club exhibit", sText)
    End Sub

    <Fact>
    Public Sub EventLogReportWithNoEventsSaysSo()
        ' Every DPEvent row is deleted, so the report finds no events at all.
        Dim events As New XPCollection(DP.DPDB.dbSession, GetType(imageDB.DPEvent), Nothing)
        DP.DPDB.dbSession.Delete(events)
        Using boxes As New Dialogs
            Ui.Click(resCode.fMain.btnReportEvents)
            Assert.Equal("RalroMex: No image events to report on.", boxes.Texts.Single())
            ' Seen stays empty, which shows the message came up instead of a preview form.
            Assert.Empty(boxes.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub KeywordListReportShowsKeywordsUnderTheirGroups()
        ' The group is made first with an empty group name, and the keyword is then made under it.
        DP.DPDB.CreateKeyword("Raptors", "")
        DP.DPDB.CreateKeyword("Osprey", "Raptors")
        Dim sText As String = Report(resCode.fMain.btnReportKeywords)
        Assert.Matches("Raptors\s+Osprey", sText)
        ' Running the report a second time must give the same text, so a repeat run adds no rows.
        Assert.Equal(sText, Report(resCode.fMain.btnReportKeywords))
    End Sub

    <Fact>
    Public Sub BackUpCopiesTheCatalogAndRefusesAnExistingFile()
        Dim sBackup As String = Path.Combine(Program.Root, "backups", "catalog.mdb")
        Directory.CreateDirectory(Path.GetDirectoryName(sBackup))
        Using boxes As New Dialogs
            ' The path is queued before the click so the backup location prompt gets it.
            boxes.Files.Enqueue(sBackup)
            Ui.Click(resCode.fMain.mnuDBBackup)
            Assert.Equal("Select a location to back up your RalroMex Catalog", boxes.Texts.Single())
        End Using
        ' Equal file lengths are taken as proof that the whole catalog was copied.
        Assert.Equal(New FileInfo(Path.Combine(Program.Root, "Catalogs", "RalroMex_Catalog.mdb")).Length, New FileInfo(sBackup).Length)
        ' The catalog is open again after the copy.
        Dim after As New imageDB.ImageMetaData(DP.DPDB.dbSession) With {.FullPath = "/photos/backup/after.jpg"}
        after.Save()
        ' This row is saved after the copy. The test checks it through StartTests.Stored as well
        ' as in the session.
        Assert.NotNull(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", after.FullPath)))
        ' The same place again: the existing backup is not overwritten.
        File.WriteAllText(sBackup, "older backup")
        Using boxes As New Dialogs
            boxes.Files.Enqueue(sBackup)
            Ui.Click(resCode.fMain.mnuDBBackup)
            Assert.Contains("already exists", boxes.Texts.Last())
        End Using
        ' The file still holds the text written just before the second backup, so that backup left
        ' it untouched.
        Assert.Equal("older backup", File.ReadAllText(sBackup))
    End Sub

    <Fact>
    Public Sub RestoreBringsBackABackupAndKeepsTheReplacedCatalog()
        Dim sBackup As String = Path.Combine(Program.Root, "backups", "restore.mdb")
        Directory.CreateDirectory(Path.GetDirectoryName(sBackup))
        ' The row saved before the backup must survive the restore. The row saved after the backup
        ' must not.
        Dim kept As New imageDB.ImageMetaData(DP.DPDB.dbSession) With {.FullPath = "/photos/restore/kept.jpg"}
        kept.Save()
        Using boxes As New Dialogs
            boxes.Files.Enqueue(sBackup)
            Ui.Click(resCode.fMain.mnuDBBackup)
        End Using
        Dim later As New imageDB.ImageMetaData(DP.DPDB.dbSession) With {.FullPath = "/photos/restore/later.jpg"}
        later.Save()
        ' Catalog copies another job left this minute are put aside, so the restore's own copy has its name.
        Dim sAside As String = Path.Combine(Program.Root, "aside")
        Directory.CreateDirectory(sAside)
        For Each sFile As String In CatalogFiles()
            File.Move(sFile, Path.Combine(sAside, Path.GetFileName(sFile)))
        Next
        Try
            Using boxes As New Dialogs
                boxes.Files.Enqueue(sBackup)
                Ui.Click(resCode.fMain.mnuDBRestore)
                Assert.Equal("Select a database backup to restore your Catalog", boxes.Texts.Single())
            End Using
            ' After the files were set aside, the only copy left is the one the restore made of
            ' the catalog it replaced.
            Assert.Single(CatalogFiles())
            Assert.NotNull(DP.DPDB.dbSession.FindObject(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", kept.FullPath)))
            ' The later row was saved after the backup was taken, so the restored catalog does not
            ' have it.
            Assert.Null(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", later.FullPath)))
        Finally
            ' The restore's copy is deleted, and the copies set aside are moved back. Catalogs
            ' then holds the same dash-named files as before the test.
            For Each sFile As String In CatalogFiles()
                File.Delete(sFile)
            Next
            For Each sFile As String In Directory.GetFiles(sAside)
                File.Move(sFile, Path.Combine(Program.Root, "Catalogs", Path.GetFileName(sFile)))
            Next
        End Try
    End Sub

    <Fact>
    Public Sub RemoveOrphansDropsEntriesOfMissingFiles()
        Dim gone As clImage = StartTests.Catalogued("orphans")
        Dim sGone As String = gone.Meta.FullPath
        ' The file is renamed away while its folder stays, so its entry points at a missing file.
        File.Move(gone.sFullPath, gone.sFullPath & ".moved")
        Dim present As clImage = StartTests.Catalogued("orphans-kept")
        Using boxes As New Dialogs
            boxes.Answer = DialogResult.No ' for folders of other jobs' entries that do not exist
            Ui.Click(resCode.fMain.btnCatalogUtilitiesOrphans)
        End Using
        Assert.Null(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sGone)))
        ' Only the missing file's entry goes. An image that still exists keeps its entry.
        Assert.NotNull(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", present.Meta.FullPath)))
    End Sub

    <Fact>
    Public Sub RemoveOrphansAsksBeforeDroppingAFolderThatIsGone()
        Dim img As clImage = StartTests.Catalogued("offline-disk")
        Dim sPath As String = img.Meta.FullPath
        ' The whole folder is moved, so the check finds a missing folder, not just a missing file.
        Directory.Move(Path.GetDirectoryName(img.sFullPath), Path.Combine(Program.Root, "offline-disk-away"))
        Using boxes As New Dialogs
            boxes.Answer = DialogResult.No
            Ui.Click(resCode.fMain.btnCatalogUtilitiesOrphans)
            Assert.Contains(boxes.Texts, Function(s) s.Contains("offline-disk is not accessible"))
        End Using
        ' Answering No to the folder prompt keeps that folder's entries.
        Assert.NotNull(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sPath)))
    End Sub

    <Fact>
    Public Sub ImportKeywordFileAddsKeywordsUnderTheirGroups()
        Dim sFile As String = Path.Combine(Program.Root, "keywords.txt")
        ' Three lines show the two ways to give a group. "Waders" alone is a group line, and the
        ' next line, tab then "Egret", puts Egret under Waders. "Birds", tab, "Heron" names the
        ' group on the same line, so Heron goes under Birds.
        File.WriteAllLines(sFile, New String() {"Waders", vbTab & "Egret", "Birds" & vbTab & "Heron"})
        Using boxes As New Dialogs
            boxes.Files.Enqueue(sFile)
            Ui.Click(resCode.fMain.btnImportKeywords)
            Assert.Equal("RalroMex3 Keyword Import", boxes.Texts.Single())
        End Using
        Assert.Equal("Birds", CType(StartTests.Stored(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", "Heron")), imageDB.Keyword).KeywordGroup)
        Assert.Equal("Waders", CType(StartTests.Stored(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", "Egret")), imageDB.Keyword).KeywordGroup)
    End Sub

    <Fact>
    Public Sub ImportKeywordFileThatIsMissingSaysSo()
        Using boxes As New Dialogs
            boxes.Files.Enqueue(Path.Combine(Program.Root, "no-such-keywords.txt"))
            Ui.Click(resCode.fMain.btnImportKeywords)
            ' Last is used because the missing-file message follows the file prompt's own text.
            Assert.Contains("does not exist", boxes.Texts.Last())
        End Using
    End Sub

    <Fact>
    Public Sub ProjectsLinkShowsTheShootFolder()
        Dim sShoot As String = Path.Combine(DP.dpSettings_Renamed.sShootDir, "2006-07-15 Egrets")
        ' The folder is made before the window is shown, so the Projects pane lists it.
        Directory.CreateDirectory(sShoot)
        Program.CopyData("IMG_0001.jpg", Path.Combine("shoots", "2006-07-15 Egrets"))
        Ui.ShowMain()
        Using boxes As New Dialogs
            Ui.ClickLink(resCode.fMain.cProjects, "2006-07-15 Egrets", MouseButtons.Left)
            Assert.Empty(boxes.Texts)
        End Using
        ' The link click has to change the dock caption to the folder name and fill pubImages.
        Assert.Equal("Folder: 2006-07-15 Egrets", resCode.fMain.cDockProjects.DockCaption)
        Dim shown As New SortedList
        imgCode.pubImages.GetAll(shown, False)
        ' Exactly one image is loaded, the copy placed in the shoot folder.
        Assert.Equal("IMG_0001.jpg", Path.GetFileName(shown.Values.Cast(Of clImage)().Single().sFullPath))
    End Sub

    <Fact>
    Public Sub ProjectsDeleteMovesTheShootToTheTrashAndDropsItsLink()
        ' The trash of the shell32 stand-in, under the working folder for this test.
        Dim sDataHome As String = Environment.GetEnvironmentVariable("XDG_DATA_HOME")
        ' XDG_DATA_HOME points under Program.Root, so the trash check below looks in the test's
        ' folder. The old value is restored in Finally.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(Program.Root, "xdg"))
        Dim sShoot As String = Path.Combine(DP.dpSettings_Renamed.sShootDir, "2006-07-16 Rejects")
        Directory.CreateDirectory(sShoot)
        File.WriteAllText(Path.Combine(sShoot, "blurred.jpg"), "blurred")
        Ui.ShowMain()
        Dim menu As ContextMenu = resCode.fMain.contextProjectMenu
        ' The user picks Delete on the menu the right click brings up.
        Dim pick As EventHandler = Sub(sender, e) resCode.fMain.BeginInvoke(New MethodInvoker(Sub()
                                                                                                  Dim tracker As Object = GetType(Menu).GetField("tracker", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(menu)
                                                                                                  tracker.GetType().GetMethod("Deactivate", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance, Nothing, Type.EmptyTypes, Nothing).Invoke(tracker, Nothing)
                                                                                                  resCode.fMain.cmnuProjectDelete.PerformClick()
                                                                                              End Sub))
        AddHandler menu.Popup, pick
        Try
            Using boxes As New Dialogs
                Ui.ClickLink(resCode.fMain.cProjects, "2006-07-16 Rejects", MouseButtons.Right)
                ' DoEvents runs the posted pick before the Dialogs block ends.
                Application.DoEvents()
                Assert.Empty(boxes.Texts)
            End Using
        Finally
            ' The handler is removed, so later pops of this shared menu are not picked for.
            RemoveHandler menu.Popup, pick
            Environment.SetEnvironmentVariable("XDG_DATA_HOME", sDataHome)
        End Try
        Assert.False(Directory.Exists(sShoot))
        Assert.True(File.Exists(Path.Combine(Program.Root, "xdg", "Trash", "files", "2006-07-16 Rejects", "blurred.jpg")))
        ' Groups(0) must no longer list the deleted shoot.
        Assert.DoesNotContain("2006-07-16 Rejects", Ui.Links(resCode.fMain.cProjects.Groups(0)))
    End Sub

    <Fact>
    Public Sub OldBackupsAreOfferedForDeletionAtLoad()
        Dim sArchives As String = Path.Combine(Program.Root, "Archives")
        Dim sOld As String = Path.Combine(sArchives, "card-2006-05-01"), sNew As String = Path.Combine(sArchives, "card-today")
        Directory.CreateDirectory(sOld)
        Directory.CreateDirectory(sNew)
        ' BackupDays is 30 below. A folder last written 60 days ago is past that limit, and one
        ' just made is not.
        Directory.SetLastWriteTime(sOld, Now.AddDays(-60))
        Dim gone As New imageDB.ImageMetaData(DP.DPDB.dbSession) With {.FullPath = Path.Combine(sOld, "a.jpg")}
        gone.Save()
        ' A folder whose name begins with the deleted one's keeps its catalog rows.
        Dim kept As New imageDB.ImageMetaData(DP.DPDB.dbSession) With {.FullPath = Path.Combine(sOld & "-b", "b.jpg")}
        kept.Save()
        ' Both settings are written before the window is shown, because the check runs while the
        ' window loads.
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "image_backup_folder", sArchives)
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "BackupDays", "30")
        Using boxes As New Dialogs
            Ui.ShowMain(boxes)
            Assert.Contains("delete backup folder: card-2006-05-01", boxes.Texts.Single())
        End Using
        Assert.False(Directory.Exists(sOld))
        ' Groups(2) must list only the folder that is still within the limit.
        Assert.Equal(New String() {"card-today"}, Ui.Links(resCode.fMain.cProjects.Groups(2)))
        Assert.Null(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", gone.FullPath)))
        Assert.NotNull(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", kept.FullPath)))
    End Sub

    <Fact>
    Public Sub OfflineMediaAndTravelAskForTheProEdition()
        Using boxes As New Dialogs
            Ui.Click(resCode.fMain.btnCatalogOfflineMediaforArchiving)
            Ui.Click(resCode.fMain.btnToolsTravelReturn)
            ' The two Pro-check messages come in click order, and neither click opens a form.
            Assert.Equal(2, boxes.Texts.Count)
            Assert.Contains("Offline Media Cataloging requires the Pro Edition", boxes.Texts(0))
            Assert.Contains("Travel & Return functionality requires the Pro Edition", boxes.Texts(1))
            Assert.Empty(boxes.Seen)
        End Using
    End Sub

    ''' <summary>Travel &amp; Return as its menu item opens it after the Pro check, with the server and notebook folders typed in.</summary>
    Private Shared Sub Travel(ByVal boxes As Dialogs, ByVal sServer As String, ByVal sNotebook As String, ByVal btn As Func(Of frmTravel, Button), Optional ByVal bCopy As Boolean = True)
        ' Seen is cleared, so each call starts without forms from an earlier call. OnForm types
        ' both folders, sets chkCopyReturn from bCopy, clicks the button chosen by btn, then
        ' closes. Any answers the run needs must be queued before the call, since init and
        ' ShowDialog run the whole exchange.
        boxes.Seen.Clear()
        boxes.OnForm = Sub(f)
                           Dim fTravel As frmTravel = CType(f, frmTravel)
                           fTravel.txtServerFolder.Text = sServer
                           fTravel.txtNotebookFolder.Text = sNotebook
                           fTravel.chkCopyReturn.Checked = bCopy
                           btn(fTravel).PerformClick()
                           fTravel.btnClose.PerformClick()
                       End Sub
        frmTravel.DefInstance.init()
        frmTravel.DefInstance.ShowDialog(resCode.fMain)
    End Sub

    <Fact>
    Public Sub TravelClonesTheServerFoldersAndReturnCopiesTheImagesBack()
        Dim sServer As String = Path.Combine(Program.Root, "server"), sNotebook As String = Path.Combine(Program.Root, "notebook")
        Directory.CreateDirectory(Path.Combine(sServer, "Birds", "Herons"))
        File.WriteAllText(Path.Combine(sServer, "Birds", "Herons", "old.jpg"), "filed before")
        Directory.CreateDirectory(sNotebook)
        Using boxes As New Dialogs
            boxes.Answers.Enqueue(DialogResult.Yes) ' copy the folders
            boxes.Answers.Enqueue(DialogResult.No) ' keep the File Cabinet where it is
            ' The clone makes the server's folder tree on the notebook but copies no files, as the
            ' old.jpg check shows.
            Travel(boxes, sServer, sNotebook, Function(f) f.btnClone)
            Assert.True(Directory.Exists(Path.Combine(sNotebook, "Birds", "Herons")))
            Assert.False(File.Exists(Path.Combine(sNotebook, "Birds", "Herons", "old.jpg")))
            ' A new image is placed in the cloned folder, so the return has exactly one file to
            ' copy.
            Program.CopyData("IMG_0001.jpg", Path.Combine("notebook", "Birds", "Herons"), "IMG_0100.jpg")
            boxes.Answers.Enqueue(DialogResult.Yes) ' copy the images
            boxes.Answers.Enqueue(DialogResult.No)
            Travel(boxes, sServer, sNotebook, Function(f) f.btnSync)
            ' Index 2 is the first text after the two texts from the clone run.
            Assert.Contains("About to Copy 1 files", boxes.Texts(2))
        End Using
        ' The return copied the notebook image into the matching server folder.
        Assert.True(File.Exists(Path.Combine(sServer, "Birds", "Herons", "IMG_0100.jpg")))
    End Sub

    <Fact>
    Public Sub ReturnByMovingAsksAgainAboutAConflictAnsweredInAnEarlierReturn()
        Dim sServer As String = Path.Combine(Program.Root, "server-back"), sNotebook As String = Path.Combine(Program.Root, "notebook-back")
        Dim sFiled As String = Program.CopyData("IMG_0001.jpg", "server-back", "IMG_0100.jpg")
        Dim sTaken As String = Program.CopyData("IMG_0001.jpg", "notebook-back", "IMG_0100.jpg")
        File.SetLastWriteTimeUtc(sFiled, File.GetLastWriteTimeUtc(sTaken).AddHours(1)) ' the server's file is newer: a conflict
        Using boxes As New Dialogs
            For Each answer As DialogResult In New DialogResult() {DialogResult.Yes, DialogResult.Yes, DialogResult.No} ' copy, rename, keep the File Cabinet
                boxes.Answers.Enqueue(answer)
            Next
            Travel(boxes, sServer, sNotebook, Function(f) f.btnSync)
            For Each answer As DialogResult In New DialogResult() {DialogResult.Yes, DialogResult.No, DialogResult.No} ' move, skip, keep the File Cabinet
                boxes.Answers.Enqueue(answer)
            Next
            ' False clears chkCopyReturn for the second return, the run answered with "move".
            Travel(boxes, sServer, sNotebook, Function(f) f.btnSync, False)
            ' The conflict is asked about in both returns, so the rename chosen in the first is
            ' not remembered.
            Assert.Equal(2, boxes.Texts.Where(Function(t) t.Contains("already exists")).Count())
        End Using
        ' The notebook file stays because the second return skipped it.
        Assert.True(File.Exists(sTaken))
    End Sub

    <Fact>
    Public Sub TravelToAMissingFolderSaysSoAndCopiesNothing()
        Dim sServer As String = Path.Combine(Program.Root, "server-only")
        Directory.CreateDirectory(Path.Combine(sServer, "Mammals"))
        Using boxes As New Dialogs
            ' The server folder has a subfolder, but the notebook folder is never made.
            Travel(boxes, sServer, Path.Combine(Program.Root, "no-notebook"), Function(f) f.btnClone)
            Assert.Contains(boxes.Texts, Function(t) t.Contains("no-notebook does not exist"))
        End Using
    End Sub

    <Fact>
    Public Sub WindowLayoutSavedAndLoadedBringsBackAHiddenWindow()
        Ui.ShowMain()
        Dim sLayout As String = Path.Combine(Program.Root, "layouts", "mine.layout3")
        Using boxes As New Dialogs
            ' The same path is queued once for each prompt: here for the save, and again below for
            ' the load.
            boxes.Files.Enqueue(sLayout)
            Ui.Click(resCode.fMain.btnWindowSave)
            Assert.True(File.Exists(sLayout))
            Ui.ClickMenu("Window", "Show / Hide Windows", "Projects")
            Assert.False(resCode.fMain.cDockProjects.DockWindowVisible)
            boxes.Files.Enqueue(sLayout)
            Ui.Click(resCode.fMain.btnWindowLoad)
            ' Only the two prompt titles appear, in save then load order, so neither step showed
            ' an error.
            Assert.Equal(New String() {"Save Layout", "Restore Layout"}, boxes.Texts.ToArray())
        End Using
        Assert.True(resCode.fMain.cDockProjects.DockWindowVisible)
    End Sub

    <Fact>
    Public Sub WindowUserDefaultIsSavedAndResetToAsIsTheSoftwareDefault()
        Ui.ShowMain()
        ' The user default is written in the layouts folder under the name dpUserLayoutName gives.
        ' Finally deletes it so later tests do not load it.
        Dim sUser As String = Path.Combine(Program.Root, "layouts", DP.dpUserLayoutName())
        Try
            Using boxes As New Dialogs
                Ui.ClickMenu("Window", "Show / Hide Windows", "Projects")
                Ui.Click(resCode.fMain.btnWindowSaveAsDefault)
                Assert.Equal("RalroMex: Saved layout as user default in: " & sUser, boxes.Texts.Single())
                ' Saving the default also stores the main window's width under DP2-MainWidth.
                Assert.Equal(CStr(resCode.fMain.Width), GetSetting(DP.dpLicense_Renamed.AppName, "Settings", "DP2-MainWidth", ""))
                ' The software default shows Projects, and the user default saved with Projects
                ' hidden hides it again.
                Ui.Click(resCode.fMain.btnWindowReset)
                Assert.True(resCode.fMain.cDockProjects.DockWindowVisible)
                Ui.Click(resCode.fMain.btnWindowResetUser)
                Assert.False(resCode.fMain.cDockProjects.DockWindowVisible)
            End Using
        Finally
            File.Delete(sUser)
        End Try
    End Sub

    <Fact>
    Public Sub WindowResetWithoutTheLayoutsFolderSaysSo()
        Ui.ShowMain()
        Dim sLayouts As String = Path.Combine(Program.Root, "layouts")
        ' The layouts folder is moved away and moved back in Finally, so later tests still find
        ' their layouts.
        Directory.Move(sLayouts, sLayouts & "-away")
        Try
            Using boxes As New Dialogs
                Ui.Click(resCode.fMain.btnWindowReset)
                Assert.Contains("Can not find the default layout folder", boxes.Texts.Single())
            End Using
        Finally
            Directory.Move(sLayouts & "-away", sLayouts)
        End Try
    End Sub
End Class
