''' <summary>Catalog reports and utilities, the Projects pane, Travel and offline media behind the Pro check, window layouts.</summary>
Public Class CatalogWindowTests
    Implements IDisposable

    Public Sub New()
        Program.StartMain()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Program.EndMain()
    End Sub

    ''' <summary>The text of the pages in a report preview.</summary>
    Private Shared Function PreviewText(ByVal f As Form) As String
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
        Dim sText As String = Nothing
        Using boxes As New Dialogs
            boxes.OnForm = Sub(f)
                               sText = PreviewText(f)
                               f.Close()
                           End Sub
            Ui.Click(item)
            Assert.Empty(boxes.Texts)
        End Using
        Return sText
    End Function

    Private Shared Function CatalogFiles() As String()
        Return Directory.GetFiles(Path.Combine(Program.Root, "Catalogs"), "RalroMex_Catalog-*.mdb")
    End Function

    <Fact>
    Public Sub EventLogReportListsTheImagesEvents()
        Dim img As clImage = StartTests.Catalogued("events")
        img.AddEvent("Shown at the club", "Club exhibit", New Date(2006, 8, 1))
        img.Meta.Save()
        Dim sText As String = Report(resCode.fMain.btnReportEvents)
        Assert.Matches("IMG_0001.jpg\s+Club exhibit", sText)
    End Sub

    <Fact>
    Public Sub EventLogReportWithNoEventsSaysSo()
        Dim events As New XPCollection(DP.DPDB.dbSession, GetType(imageDB.DPEvent), Nothing)
        DP.DPDB.dbSession.Delete(events)
        Using boxes As New Dialogs
            Ui.Click(resCode.fMain.btnReportEvents)
            Assert.Contains("No image events to report on.", boxes.Texts.Single())
            Assert.Empty(boxes.Seen)
        End Using
    End Sub

    <Fact>
    Public Sub KeywordListReportShowsKeywordsUnderTheirGroups()
        DP.DPDB.CreateKeyword("Raptors", "")
        DP.DPDB.CreateKeyword("Osprey", "Raptors")
        Dim sText As String = Report(resCode.fMain.btnReportKeywords)
        Assert.Matches("Raptors\s+Osprey", sText)
    End Sub

    <Fact>
    Public Sub BackUpCopiesTheCatalogAndRefusesAnExistingFile()
        Dim sBackup As String = Path.Combine(Program.Root, "backups", "catalog.mdb")
        Directory.CreateDirectory(Path.GetDirectoryName(sBackup))
        Using boxes As New Dialogs
            boxes.Files.Enqueue(sBackup)
            Ui.Click(resCode.fMain.mnuDBBackup)
            Assert.Equal("Select a location to back up your RalroMex Catalog", boxes.Texts.Single())
        End Using
        Assert.Equal(New FileInfo(Path.Combine(Program.Root, "Catalogs", "RalroMex_Catalog.mdb")).Length, New FileInfo(sBackup).Length)
        ' The catalog is open again after the copy.
        Dim after As New imageDB.ImageMetaData(DP.DPDB.dbSession) With {.FullPath = "/photos/backup/after.jpg"}
        after.Save()
        Assert.NotNull(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", after.FullPath)))
        ' The same place again: the existing backup is not overwritten.
        File.WriteAllText(sBackup, "older backup")
        Using boxes As New Dialogs
            boxes.Files.Enqueue(sBackup)
            Ui.Click(resCode.fMain.mnuDBBackup)
            Assert.Contains("already exists", boxes.Texts.Last())
        End Using
        Assert.Equal("older backup", File.ReadAllText(sBackup))
    End Sub

    <Fact>
    Public Sub RestoreBringsBackABackupAndKeepsTheReplacedCatalog()
        Dim sBackup As String = Path.Combine(Program.Root, "backups", "restore.mdb")
        Directory.CreateDirectory(Path.GetDirectoryName(sBackup))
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
            Assert.Single(CatalogFiles())
            Assert.NotNull(DP.DPDB.dbSession.FindObject(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", kept.FullPath)))
            Assert.Null(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", later.FullPath)))
        Finally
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
        File.Move(gone.sFullPath, gone.sFullPath & ".moved")
        Dim present As clImage = StartTests.Catalogued("orphans-kept")
        Using boxes As New Dialogs
            boxes.Answer = DialogResult.No ' for folders of other jobs' entries that do not exist
            Ui.Click(resCode.fMain.btnCatalogUtilitiesOrphans)
        End Using
        Assert.Null(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sGone)))
        Assert.NotNull(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", present.Meta.FullPath)))
    End Sub

    <Fact>
    Public Sub RemoveOrphansAsksBeforeDroppingAFolderThatIsGone()
        Dim img As clImage = StartTests.Catalogued("offline-disk")
        Dim sPath As String = img.Meta.FullPath
        Directory.Move(Path.GetDirectoryName(img.sFullPath), Path.Combine(Program.Root, "offline-disk-away"))
        Using boxes As New Dialogs
            boxes.Answer = DialogResult.No
            Ui.Click(resCode.fMain.btnCatalogUtilitiesOrphans)
            Assert.Contains(boxes.Texts, Function(s) s.Contains("offline-disk is not accessible"))
        End Using
        Assert.NotNull(StartTests.Stored(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sPath)))
    End Sub

    <Fact>
    Public Sub ImportKeywordFileAddsKeywordsUnderTheirGroups()
        Dim sFile As String = Path.Combine(Program.Root, "keywords.txt")
        File.WriteAllLines(sFile, New String() {"Waders", "Waders" & vbTab & "Heron", vbTab & "Egret"})
        Using boxes As New Dialogs
            boxes.Files.Enqueue(sFile)
            Ui.Click(resCode.fMain.btnImportKeywords)
            Assert.Equal("RalroMex3 Keyword Import", boxes.Texts.Single())
        End Using
        Assert.Equal("Waders", CType(StartTests.Stored(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", "Heron")), imageDB.Keyword).KeywordGroup)
        Assert.Equal("Waders", CType(StartTests.Stored(GetType(imageDB.Keyword), New BinaryOperator("KeywordName", "Egret")), imageDB.Keyword).KeywordGroup)
    End Sub

    <Fact>
    Public Sub ImportKeywordFileThatIsMissingSaysSo()
        Using boxes As New Dialogs
            boxes.Files.Enqueue(Path.Combine(Program.Root, "no-such-keywords.txt"))
            Ui.Click(resCode.fMain.btnImportKeywords)
            Assert.Contains("does not exist", boxes.Texts.Last())
        End Using
    End Sub
End Class
