''' <summary>The catalog through clDB: the first open creates it, reopening finds its tables.</summary>
Public Class CatalogTests
    ''' <summary>
    ''' Each test constructs a new instance, so Program.Start runs before every test. The first
    ''' test's file check right away depends on that start having left the catalog file under
    ''' Program.Root/Catalogs.
    ''' </summary>
    Public Sub New()
        Program.Start()
    End Sub

    ''' <summary>
    ''' Matches on the exact FullPath string in the given session and gives Nothing when no row
    ''' matches. The tests read Nothing as "not cataloged".
    ''' </summary>
    Private Shared Function Find(ByVal session As Session, ByVal sPath As String) As imageDB.ImageMetaData
        Return session.FindObject(GetType(imageDB.ImageMetaData), New BinaryOperator("FullPath", sPath))
    End Function

    <Fact>
    Public Sub FirstOpenCreatesTheCatalogAndReopenFindsItsRows()
        Assert.True(File.Exists(Path.Combine(Program.Root, "Catalogs", "RalroMex_Catalog.mdb")))
        Dim row As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        row.FullPath = "/photos/catalog/kept.jpg"
        row.Save()
        ' The next start: the catalog is opened again and init finds its base rows.
        DP.DPDB.dbSession.Disconnect()
        ' A new clDB has its own dbSession, so the row has to come back from the catalog file, not
        ' from the session that was just disconnected.
        Dim reopened As New clDB()
        reopened.init()
        Assert.NotNull(Find(reopened.dbSession, row.FullPath))
        ' Exactly ten Priority rows must follow the reopen. If a reopen adds the base rows a
        ' second time, the count no longer equals ten.
        Assert.Equal(10, New XPCollection(reopened.dbSession, GetType(imageDB.Priority), Nothing).Count)
    End Sub

    <Fact>
    Public Sub CompactAndRepairLeavesACatalogWithItsRowsAndABackup()
        Dim row As New imageDB.ImageMetaData(DP.DPDB.dbSession)
        row.FullPath = "/photos/catalog/compacted.jpg"
        row.Save()
        Using boxes As New MessageBoxes
            DP.DPDB.CompactAndRepair()
            Assert.Contains("successfully compacted", boxes.Texts.Single())
        End Using
        Assert.NotNull(Find(DP.DPDB.dbSession, row.FullPath))
        ' Exactly one file may match the dash pattern in Catalogs. That one is the backup copy
        ' left beside the compacted catalog.
        Assert.Single(Directory.GetFiles(Path.Combine(Program.Root, "Catalogs"), "RalroMex_Catalog-*.mdb"))
    End Sub
    <Fact>
    Public Sub SetupWizardsCatalogingBeforeTheMainWindowCatalogsEachImage()
        ' The setup wizard queues the folder from IniInit, before Main makes the main window.
        Assert.Null(resCode.fMain)
        Dim sImage As String = Program.CopyData("IMG_0001.jpg", "wizard-catalog")
        DP.DPDB.CatalogFolder(Path.GetDirectoryName(sImage), True, True, False)
        ' Cataloging does not finish inside CatalogFolder, so the test polls every 100 ms and
        ' gives up after 20 seconds.
        Dim until As Date = Now.AddSeconds(20)
        Dim bFound As Boolean
        While Not bFound AndAlso Now < until
            Threading.Thread.Sleep(100)
            ' Each lookup takes DP.MetaSaveLock so it does not use the session while a save holds
            ' that lock.
            SyncLock DP.MetaSaveLock
                bFound = Find(DP.DPDB.dbSession, sImage) IsNot Nothing
            End SyncLock
        End While
        Assert.True(bFound)
        ' The half second lets log lines written after the row appeared reach dpevent.log before
        ' the log is read.
        Threading.Thread.Sleep(500)
        ' FileShare.ReadWrite lets the file open while another handle still has it open for
        ' writing.
        Using s As New FileStream(Path.Combine(Program.Root, "dpevent.log"), FileMode.Open, FileAccess.Read, FileShare.ReadWrite), r As New StreamReader(s)
            Assert.DoesNotContain("Failed to catalog image", r.ReadToEnd())
        End Using
    End Sub
End Class
