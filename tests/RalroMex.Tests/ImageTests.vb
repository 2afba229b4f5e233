''' <summary>clImage, the image object: its metadata, catalog record, tags, files and output.</summary>
Public Class ImageTests
    ''' <summary>
    ''' xUnit builds a new instance for each test, so Program.Start runs before every test here.
    ''' </summary>
    Public Sub New()
        Program.Start()
    End Sub

    ''' <summary>
    ''' Each test passes its own folder name, so copies of the same test image never collide; the
    ''' path CopyData returns is what Init gets, and MetaLoad must return 0 before the image is
    ''' handed back.
    ''' </summary>
    Private Shared Function Loaded(ByVal sFolder As String) As clImage
        Dim img As New clImage
        img.Init(Program.CopyData("IMG_0001.jpg", sFolder), True)
        ' The calls that read a file back further down pass a different flag set (True, False,
        ' False, True) to MetaLoad than this first load does.
        Assert.Equal(0, img.MetaLoad(DP.DPDB.dbSession, False, True, True, True))
        Return img
    End Function

    <Fact>
    Public Sub LoadsCaptureDateAndCaptionIntoTheCatalog()
        ' Any message box shown inside this scope is closed and its text kept, and AssertNone at
        ' the end fails the test with that text.
        Using boxes As New MessageBoxes
            Dim img As clImage = Loaded("load")
            Assert.Equal(New Date(2006, 7, 14, 9, 30, 15), img.Meta.CaptureDate)
            Assert.Equal("Heron at dawn", img.Meta.IPTC.Caption)
            ' The catalog's file length must match the bytes on disk; FileLength is converted to
            ' Long for the comparison.
            Assert.Equal(New FileInfo(img.sFullPath).Length, CLng(img.Meta.FileLength))
            ' A second clImage on the same path finds the caption through the catalog, which shows
            ' the record was stored and not only held by img.
            Dim again As New clImage
            again.Init(img.sFullPath, True)
            Assert.True(again.IsCataloged)
            Assert.Equal("Heron at dawn", again.Meta.IPTC.Caption)
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub WritesCaptionAndPriorityIntoTheFile()
        Using boxes As New MessageBoxes
            Dim img As clImage = Loaded("caption")
            ' Starting from a copy of the loaded IPTC block means only caption and urgency change;
            ' the headline checked below must survive the write.
            Dim newMeta As New imageDB.ImageMetaData(DP.DPDB.dbSession)
            newMeta.IPTC = img.Meta.IPTC.Copy()
            newMeta.IPTC.Caption = "Heron taking off"
            newMeta.IPTC.Urgency = "3"
            img.WriteIPTC(img.Meta, newMeta, False, True, False)
            Dim fromFile As New clImage
            fromFile.Init(img.sFullPath, True)
            ' Read back from the file itself rather than from the catalog record.
            Assert.Equal(0, fromFile.MetaLoad(DP.DPDB.dbSession, True, False, False, True))
            Assert.Equal("Heron taking off", fromFile.Meta.IPTC.Caption)
            Assert.Equal("Heron", fromFile.Meta.IPTC.Headline)
            ' The default member read with False gives 3, the urgency written above as the text
            ' "3".
            Assert.Equal(3, fromFile(False))
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub RenamesAndMovesWithSidecarsAndCatalogRecord()
        Using boxes As New MessageBoxes
            Dim img As clImage = Loaded("move")
            Dim sDir As String = Path.GetDirectoryName(img.sFullPath)
            ' Two sidecars share the image's base name; after the rename the .thm must carry the
            ' new name too.
            File.WriteAllText(Path.Combine(sDir, "IMG_0001.thm"), "thumb")
            File.WriteAllText(Path.Combine(sDir, "IMG_0001.wav"), "note")
            Assert.True(img.RenameImage("Heron"))
            Assert.True(File.Exists(Path.Combine(sDir, "Heron.thm")))
            Dim sDest As String = Path.Combine(Program.Root, "filed")
            Directory.CreateDirectory(sDest)
            Assert.True(img.MoveFile(Path.Combine(sDest, "Heron.jpg"), False, True, ""))
            ' GetFiles gives no fixed order, so the names are sorted before comparing; all three
            ' files must arrive together.
            Assert.Equal(New String() {"Heron.jpg", "Heron.thm", "Heron.wav"}, Directory.GetFiles(sDest).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f).ToArray())
            ' Nothing may be left behind in the old folder.
            Assert.Empty(Directory.GetFiles(sDir))
            Dim moved As New clImage
            moved.Init(Path.Combine(sDest, "Heron.jpg"), True)
            ' The catalog record follows the file to its new path and keeps the caption.
            Assert.True(moved.IsCataloged)
            Assert.Equal("Heron at dawn", moved.Meta.IPTC.Caption)
            boxes.AssertNone()
        End Using
    End Sub

    <Fact>
    Public Sub ProcessesAResizedWatermarkedCopyForASubmission()
        ' preserve_tags is "1" while both copies are made and is set back to "0" afterwards; the
        ' caption checks at the end depend on copies made under "1".
        SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "preserve_tags", "1")
        Using boxes As New MessageBoxes
            Dim img As clImage = Loaded("submit")
            Dim settings As New Submissions.DP_Submission_Settings
            settings.bBatch = True
            ' A 200 limit turns the 4:3 test image into 200 by 150, the size asserted below.
            settings.lResize = 200
            settings.lQuality = 90
            settings.eFormat = Submissions.DP_Image_Format.DP_EXIF_JPEG
            Dim sPlain As String = img.ProcessImage(Path.Combine(Program.Root, "submit", "plain.jpg"), settings, Nothing, Nothing, Nothing)
            settings.sWatermark = "(c) RalroMex"
            ' Same settings as the plain copy plus the watermark text, so any difference between
            ' the two bitmaps comes from the watermark.
            Dim sMarked As String = img.ProcessImage(Path.Combine(Program.Root, "submit", "marked.jpg"), settings, Nothing, Nothing, Color.White)
            Using plain As New Bitmap(sPlain), marked As New Bitmap(sMarked)
                Assert.Equal(New Size(200, 150), marked.Size)
                ' The text is drawn in the bottom right corner.
                Dim iDiffer As Integer
                ' The band x 100..199, y 130..149 is the right half of the bottom 20 rows of the
                ' 200 by 150 copy: 2000 pixels, of which more than 20 must differ in brightness by
                ' over 0.15.
                For x As Integer = 100 To 199
                    For y As Integer = 130 To 149
                        If Math.Abs(plain.GetPixel(x, y).GetBrightness() - marked.GetPixel(x, y).GetBrightness()) > 0.15 Then iDiffer += 1
                    Next
                Next
                Assert.True(iDiffer > 20, "watermark pixels: " & iDiffer)
            End Using
            SaveSetting(DP.dpLicense_Renamed.AppName, "Settings", "preserve_tags", "0")
            ' With Options' "Preserve EXIF & IPTC Tags", both copies carry the image's caption.
            For Each sCopy As String In {sPlain, sMarked}
                Dim copy As New clImage
                copy.Init(sCopy, True)
                ' Each copy is read from its own file, so the caption must have been written into
                ' that file.
                Assert.Equal(0, copy.MetaLoad(DP.DPDB.dbSession, True, False, False, True))
                Assert.Equal("Heron at dawn", copy.Meta.IPTC.Caption)
            Next
            boxes.AssertNone()
        End Using
    End Sub
End Class
